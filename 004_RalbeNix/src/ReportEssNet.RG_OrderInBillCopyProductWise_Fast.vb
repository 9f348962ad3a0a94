Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Imports System.Data.SqlClient
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Same as RG_OrderInBillCopyProductWise, with pmsUseFastMode set to True.
    ''' </summary>
    Function RG_OrderInBillCopyProductWise_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        RG_OrderInBillCopyProductWise_Fast = RG_OrderInBillCopyProductWise(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function
    ''' <summary>
    ''' Asks for dates and choices, runs the report and stores its settings at the next DispRecord
    ''' slot. It returns retval11 holding key "1" = DispStack and key "2" = DispRecord. It returns
    ''' Nothing when the dialog is cancelled, rejected or has no rows.
    ''' </summary>
    Function RG_OrderInBillCopyProductWise(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        ' No error stops this function. A failing statement is skipped and the next one runs.
        On Error Resume Next

        Dim Errlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        Dim rs As ADODB.Recordset

        cn.Open(constring)
        Dim sql, sjall7, sjall6 As String
        Dim yarec, i As Integer
        Dim ytcrvoucher As Integer = 0
        ' Clears the output grid and captions so an earlier report does not stay on screen.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.lebel3.text = ""
        myform.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2
        ' When the universal report date is off, the date dialog is always shown. If either
        ' incoming date is empty, the company year is used.
        If UseReportDateUniv = False Then
            rs = New ADODB.Recordset
            sql = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenStatic)
            ' An unset Date prints as "12:00:00 AM", so this treats it as no date given.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs.Fields("yearfrom").value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").value
                cdt1.AddDays(1)

                cddt1 = rs.Fields("yearfrom").value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rs.Close()
            Dim retval As Integer
            retval = Sk_CallDateDialog(constring, 0)
            ' A dialog result of 5 ends with no report.
            If retval = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            ' With the universal date on, the dialog is shown only when a date is missing.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                Dim retval As Integer
                retval = Sk_CallDateDialog(constring, 0)
                If retval = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If

        Dim std1, std2 As String
        ' Month-first text dates, passed on to the report as std1 and std2.
        std1 = Format(cdt1, "MM'/'dd'/'yyyy")
        std2 = Format(cdt2, "MM'/'dd'/'yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Dim vschk, reportlegendline As String


        Dim ListKeys(7) As String
        Dim ArrWidth(7) As String
        Dim Operators(4) As String
        Dim ssqlary(4) As String

        sql = "SELECT pname,pcode from party where accounttype=1 order by pname"

        ' For each list, the odd index holds column flags, the even index holds its query, and
        ' ListKeys and ArrWidth hold the headings and widths.
        ssqlary(1) = "1,1"
        ArrWidth(1) = "3000,1000"
        ListKeys(1) = "PARTY,CODE"

        ssqlary(2) = sql


        sql = "SELECT pname,pno1 from product order by pname"

        ssqlary(3) = "1,1"
        ArrWidth(3) = "3000,1000"
        ListKeys(3) = "PRODUCT,CODE"

        ssqlary(4) = sql


        reportlegendline = "Select Invoice Type / Party / Product Wise Report"


        Operators(1) = "|SL|Order Date,Order Validity Date"
        Sk_LoadCusparty("|SL|Pending,All", 1, "", "3000", "1", 2, cn, 0, "", "", ssqlary(2), 0, ListKeys(1), ArrWidth(1), ssqlary(1), 1, cn, ssqlary(4), 0, ListKeys(3), ArrWidth(3), ssqlary(3), 1, cn, Operators(1), 1, "", "3000", "1", 2, cn, "", 0, 0, 0, 0, 0, 0, 0, False, reportlegendline, "", "", False)

        ' A rejected dialog ends with no report.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
        Else

            ' One row is only the header, so there is nothing to choose.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                cn.Close()
                Exit Function
            Else

                vschk = 0
                ' If both rows are ticked, row 2 wins because it is checked last.
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    vschk = 1
                End If
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    vschk = 2
                End If

                yarec = 0
                sjall7 = ""
                ' Column 1 holds the tick and column 3 the code. Ticking codes A and B gives
                ' "A,B".
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                        If sjall7 = "" Then
                            sjall7 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                        Else
                            sjall7 = sjall7 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                        End If
                        yarec = yarec + 1
                    End If
                Next
                ' When nothing is ticked, every row's code is used.
                If yarec = 0 Then
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If sjall7 = "" Then
                            sjall7 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                        Else
                            sjall7 = sjall7 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                        End If
                    Next
                End If

                yarec = 0
                sjall6 = ""
                For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 1) = 1 Then
                        If sjall6 = "" Then
                            sjall6 = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                        Else
                            sjall6 = sjall6 & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                        End If
                        yarec = yarec + 1
                    End If
                Next
                If yarec = 0 Then
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                        If sjall6 = "" Then
                            sjall6 = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                        Else
                            sjall6 = sjall6 & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                        End If
                    Next
                End If
                ' 1 means row 1 and 2 means row 2 of the date-basis list. 0 means neither, and row
                ' 2 wins if both are ticked.
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
                    ytcrvoucher = 1
                End If
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then
                    ytcrvoucher = 2
                End If
                ' The form is closed only after all its grids have been read.
                SK_FrmCusparty.Close()

                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Pending Order Product Wise|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = std1
                DispRecord(DispStack, 4) = std2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)

                DispRecord(DispStack, 7) = vschk
                DispRecord(DispStack, 8) = sjall7
                DispRecord(DispStack, 9) = sjall6

                Call RG_OrderInBillCopyPrdWise(myform, constring, std1, std2, cdt1, cdt2, vschk, sjall7, sjall6, LoginOperator, ytcrvoucher, pmsUseFastMode)
                ' retval11 is shared across calls, so it is cleared to hold only this call's two
                ' entries.
                retval11.Clear()

                retval11.Add("1", DispStack)
                retval11.Add("2", DispRecord)
                cn.Close()
                Return retval11
            End If

        End If

    End Function

End Class
