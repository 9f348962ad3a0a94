Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Imports System.Data.SqlClient

Partial Public Class ReportEssNet


    Public Function SK_SaleTransferHQRCOMPReport_150208_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' With Resume Next every failing statement is skipped and the next one runs, so later
        ' steps still run if the connection or a query fails.
        On Error Resume Next
        Dim i, RowInput As Integer
        Dim RowOutput
        Dim SqlCompanyno, SqlHQQtrno, sqlstr, SqlStrDialog As String
        Dim SqlQcode, FieldLength, FieldDecimal As String
        Dim Sqlstr2, Sqlstr3, Sqlstr4 As String
        Dim SqlStrDialog_150208, Sqlstr2_150208, Sqlstr3_150208, Sqlstr4_150208 As String
        Dim InvType As Integer
        Dim Subtitle As String

        Dim locclserr As New clsPmsErrorLog

        Dim cn5 As New ADODB.Connection

        cn5.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        cdt1 = cddt1
        cdt2 = cddt2


        '-----------------------------------------
        If UseReportDateUniv = False Then

            Dim rscomp As New ADODB.Recordset
            sqlstr = "SELECT yearfrom, yearto,prefix From company"
            rscomp.Open(sqlstr, cn5, ADODB.CursorTypeEnum.adOpenStatic)

            ' An unset Date converts to "12:00:00 AM", so this check treats dates the caller never
            ' filled in as missing, along with values that are not dates.
            If (Not IsDate(cdt1) = True) Or (cdt1 = "12:00:00 AM") Or (Not IsDate(cdt2) = True) Or (cdt2 = "12:00:00 AM") Then
                cdt1 = rscomp.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rscomp.Fields("yearto").Value
                cdt1.AddDays(1)
                Dim cdtfdate As Date = rscomp.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rscomp.Close()

            ' A result of 5 ends the report before anything is pushed on the report stack.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn5.Close()
                Exit Function
            End If


        Else
            If (Not IsDate(cdt1) = True) Or (cdt1 = "12:00:00 AM") Or (Not IsDate(cdt2) = True) Or (cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn5.Close()
                    Exit Function
                End If
            End If
        End If


        Dim dt1 As String
        Dim dt2 As String
        ' The dates go between # marks in the queries below, so they are always written month
        ' first, whatever the user's locale is.
        dt1 = Format(cdt1, "MM'/'dd'/'yyyy")
        dt2 = Format(cdt2, "MM'/'dd'/'yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        '----------------------------
        sqlstr = "|SL|SALE,TRANSFEROUT"



        '----------------------------
        SqlQcode = "SELECT TYPE"
        FieldLength = "3000"
        FieldDecimal = "1"



        Dim SqlstrSale, SqlstrTransferOut, SqlstrSaleHQR, SqlstrTransferOutHQR As String

        ' Only companies whose products appear on a sale invoice in the date range are offered.
        SqlstrSale = "Select Distinct Party.Pname As Company ,party.pcode From " & _
                    "Sale , Saledetail,Party,Product Where Sale.Invno = Saledetail.Invno And " & _
                    "Saledetail.Pno1 = Product.Pno1 And Product.Company = Party.Pcode And " & _
                    "Sale.Invdate between #" & dt1 & "# And #" & dt2 & "#"

        SqlstrTransferOut = "Select Distinct Party.Pname As Company,party.pcode From " & _
                            "Transferout , Transferoutdetail,Party,Product Where Transferout.Invno = Transferoutdetail.Invno And " & _
                            "Transferoutdetail.Pno1 = Product.Pno1 And Product.Company = Party.Pcode And " & _
                            "Transferout.Invdate between #" & dt1 & "# And #" & dt2 & "#"

        ' A headquarters is found through the invoice party's district, so only districts with
        ' invoices in the range are listed.
        SqlstrSaleHQR = "Select Distinct District.Districtname As HQR,District.districtno From " & _
                        "Sale ,Party,District Where Sale.Pcode = Party.Pcode And " & _
                        "Party.Partydistrict = District.Districtno And " & _
                        "Sale.Invdate between #" & dt1 & "# And #" & dt2 & "#"

        SqlstrTransferOutHQR = "Select Distinct District.Districtname As HQR,District.districtno From " & _
                                "Transferout ,Party,District Where Transferout.Pcode = Party.Pcode And " & _
                                "Party.Partydistrict = District.Districtno And " & _
                                "Transferout.Invdate between #" & dt1 & "# And #" & dt2 & "#"


        ' Union drops duplicate rows, so a company with both sales and transfers out is listed
        ' once.
        SqlStrDialog = SqlstrSale + " Union " + SqlstrTransferOut + " Order By Company"


        Sqlstr2 = "COMPANY NAME, COMPANY NO"
        Sqlstr3 = "3000,2000"
        Sqlstr4 = "1,1"

        SqlStrDialog_150208 = SqlstrSaleHQR + " Union " + SqlstrTransferOutHQR + " Order By HQR"


        Sqlstr2_150208 = "HQtr Name, HQtr No"
        Sqlstr3_150208 = "3000,2000"
        Sqlstr4_150208 = "1,1"

        Subtitle = "Select Invoice Type Company / HQtr Wise"

        Call Sk_LoadCusparty(sqlstr, 1, SqlQcode, FieldLength, FieldDecimal, 1, cn5, 0, _
                   "", "", SqlStrDialog, 0, Sqlstr2, Sqlstr3, Sqlstr4, _
                   1, cn5, SqlStrDialog_150208, 0, Sqlstr2_150208, Sqlstr3_150208, Sqlstr4_150208, 1, cn5, "", 0, _
                   "", "", "", 0, _
                    Nothing, "", 0, _
                   0, 0, 0, 0, 0, 0, False, Subtitle, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
        Else

            ' A grid holding only its header row has no choices to read, so the report is
            ' cancelled.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
            Else

                ' Row 1 ticked alone gives 1 and row 2 ticked alone gives 2. Both ticked, or
                ' neither, gives 3.
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                        InvType = 3
                    Else : InvType = 1
                    End If
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                        InvType = 2
                    Else : InvType = 3
                    End If
                End If

                RowInput = 0


                If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                    cn5.Close()
                    Exit Function
                End If
                ' Ticked codes are quoted and joined with commas, for example 'A1','B2', ready for
                ' an SQL IN list.
                For RowOutput = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(RowOutput, 1) = 1 Then
                        If SqlCompanyno = "" Then
                            SqlCompanyno = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(RowOutput, 2) & "'"
                        Else : SqlCompanyno = SqlCompanyno & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(RowOutput, 2) & "'"
                        End If
                        i = i + 1
                        RowInput = RowInput + 1
                    End If
                Next RowOutput

                ' If no company is ticked, every listed company is used, so the list is never
                ' empty.
                If RowInput = 0 Then
                    For RowOutput = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If SqlCompanyno = "" Then
                            SqlCompanyno = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(RowOutput, 2) & "'"
                        Else : SqlCompanyno = SqlCompanyno & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(RowOutput, 2) & "'"
                        End If
                        i = i + 1
                    Next RowOutput
                End If



                RowInput = 0
                If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
                    cn5.Close()
                    Exit Function
                End If
                For RowOutput = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(RowOutput, 1) = 1 Then
                        If SqlHQQtrno = "" Then
                            SqlHQQtrno = "'" & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(RowOutput, 2) & "'"
                        Else : SqlHQQtrno = SqlHQQtrno & "," & "'" & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(RowOutput, 2) & "'"
                        End If
                        i = i + 1
                        RowInput = RowInput + 1
                    End If
                Next RowOutput


                ' Headquarters follow the same rule: none ticked means all listed.
                If RowInput = 0 Then
                    For RowOutput = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                        If SqlHQQtrno = "" Then
                            SqlHQQtrno = "'" & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(RowOutput, 2) & "'"
                        Else : SqlHQQtrno = SqlHQQtrno & "," & "'" & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(RowOutput, 2) & "'"
                        End If
                        i = i + 1
                    Next RowOutput
                End If
                ' The stack depth is passed by value, so the new depth reaches the caller only
                ' through retval11 key "1".
                DispStack += 1
                ' Column 0 keeps the report name and the module code separated by "|". Columns 1
                ' to 9 hold the arguments needed to run the same report again.
                DispRecord(DispStack, 0) = "Sale Report, HQtr Wise Company Summary |PMS|" & 5 ' *** Report Name |Module code
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = dt1
                DispRecord(DispStack, 4) = dt2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = CStr(InvType)
                DispRecord(DispStack, 8) = SqlCompanyno
                DispRecord(DispStack, 9) = SqlHQQtrno
                Call SK_SaleTransferHQRCOMPReport_150208(myform, constring, dt1, dt2, cdt1, cdt2, InvType, SqlCompanyno, SqlHQQtrno, LoginOperator, RptMenuPath, RptLegend, letterformat)


                ' Key "1" holds the new stack depth and key "2" holds the record array.
                retval11.Clear()
                retval11.Add("1", DispStack)
                retval11.Add("2", DispRecord)

                cn5.Close()

                Return retval11
            End If
        End If

        cn5.Close()

    End Function

End Class
