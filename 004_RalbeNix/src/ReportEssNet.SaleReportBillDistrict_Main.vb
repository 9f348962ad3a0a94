Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet


        ''' <summary>
        ''' Collects the report dates, invoice type and districts, records them on the display
        ''' stack, then runs the district bill report.
        ''' </summary>
        Function SaleReportBillDistrict_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
            ' Any failing step is skipped and the next line still runs.
            On Error Resume Next
            Dim obj As New clsPmsErrorLog
            Dim mycn As New ADODB.Connection
            Dim myrs As ADODB.Recordset
            mycn.Open(constring)
            myform.Mshflexgrid1.Rows = 0
            myform.Mshflexgrid1.set_cols(0)
            Dim prefixno As Date
            Dim fromdate, todate, sqlstr, str, str1, str2, str3, str4, str5, str6, str7, str8, str9 As String
            Dim selectdistrictstr As String = ""
            cdt1 = cddt1
            cdt2 = cddt2
            Dim typeindex As Integer
            Dim districtcounter, distrcounter As Integer
            Dim distrcounter1 As Object

            If UseReportDateUniv = False Then
                myrs = New Recordset
                sqlstr = "SELECT yearfrom, yearto,prefix From company"
                myrs.Open(sqlstr, mycn, CursorTypeEnum.adOpenStatic)

                ' A Date left at its default compares equal to "12:00:00 AM", so an unset date
                ' falls back to the company's financial year.
                If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then

                    cdt1 = myrs("yearfrom").Value
                    cdt1.AddDays(-1)
                    cdt2 = myrs("yearto").Value
                    cdt1.AddDays(1)
                    prefixno = myrs("yearfrom").Value
                    cdt1.AddDays(-1)
                Else
                    cdt1 = cddt1 'datefrom
                    cdt2 = cddt2 'dateto
                End If
                myrs.Close()
                ' A dialog result of 5 ends the function before anything is pushed onto the stack
                ' or the report runs.
                If Sk_CallDateDialog(constring, 0) = 5 Then mycn.Close() : Exit Function
            Else

                If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                    If Sk_CallDateDialog(constring, 0) = 5 Then mycn.Close() : Exit Function 'date is fetched in class module for call dialog with date purpose
                End If
            End If

            ' Dates go to the report as month first, e.g. 1 April 2023 becomes "04/01/2023".
            fromdate = Format(cdt1, "MM/dd/yyyy")
            todate = Format(cdt2, "MM/dd/yyyy")
            cddt1 = cdt1
            cddt2 = cdt2
            str = "|SL|Sale, Transferout"
            str1 = "Select type"
            str2 = "2000"
            str3 = "1"
            str4 = "select district.districtname,district.districtno from district order by district.districtname "
            str5 = "HQtr Name, HQtr No"
            str6 = "6000,2000"
            str7 = "1,1"

            Dim msg1 As String = "Select Invoice Type / HQtr Wise Report"
            Sk_LoadCusparty(str, 1, str1, str2, str3, 1, mycn, 0, "", "", str4, 0, str5, str6, str7, 1, mycn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, msg1, "", "", False)
            If SK_FrmCusparty.cbCheckReject.Checked = True Then
                mycn.Close()
                Exit Function
            End If

            ' A grid with only its header row means there was nothing to choose.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                mycn.Close()
                Exit Function
            End If
            ' Both rows ticked or neither ticked gives 1, only row 1 ticked gives 2, and only row
            ' 2 ticked gives 3.
            If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
                typeindex = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    typeindex = 2
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                        typeindex = 3
                    End If
                End If
            End If

            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                mycn.Close()
                Exit Function
            Else
                For distrcounter1 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                    ' Column 1 holds the tick flag, and column 3 is the value joined into the
                    ' list.
                    If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(distrcounter1, 1) = 1 Then

                        If selectdistrictstr = "" Then
                            selectdistrictstr = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(distrcounter1, 3)
                        Else
                            selectdistrictstr = selectdistrictstr + "," + SK_FrmCusparty.MSHFlexGrid2.TextMatrix(distrcounter1, 3)
                        End If
                        districtcounter = districtcounter + 1
                        distrcounter = distrcounter + 1
                    End If

                Next
            End If
            ' When no district is ticked, every row is used, e.g. rows holding 3 and 7 give "3,7".
            If distrcounter = 0 Then
                For distrcounter1 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                    If selectdistrictstr = "" Then
                        selectdistrictstr = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(distrcounter1, 3)
                    Else
                        selectdistrictstr = selectdistrictstr + "," + SK_FrmCusparty.MSHFlexGrid2.TextMatrix(distrcounter1, 3)
                    End If
                    districtcounter = districtcounter + 1
                Next
            End If
            ' The picker form is closed only after both of its grids have been read.
            SK_FrmCusparty.Close()
            DispStack = DispStack + 1
            ' Slots 0 to 9 of this stack entry hold the title, form, connection string, dates,
            ' type, districts and prefix.
            DispRecord(DispStack, 0) = "Sale Report, HQtr BillWise Report|PMS|" & CStr(5)
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = fromdate
            DispRecord(DispStack, 4) = todate
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(typeindex)
            DispRecord(DispStack, 8) = CStr(selectdistrictstr)
            DispRecord(DispStack, 9) = CStr(prefixno)


            If selectdistrictstr = "" Then
                mycn.Close()
                Exit Function
            End If
            SaleReportBillDistrict(myform, constring, fromdate, todate, cdt1, cdt2, typeindex, selectdistrictstr, prefixno, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ' The result is refilled on each call, with key "1" holding the stack position and key
            ' "2" holding the records.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            mycn.Close()
            Return retval11
        End Function

        
End Class
