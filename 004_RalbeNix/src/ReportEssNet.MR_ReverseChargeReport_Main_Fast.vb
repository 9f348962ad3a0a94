Imports ADODB
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic

Partial Public Class ReportEssNet


    ''' <summary>
    ''' Wraps the main report with grid repainting turned off. Under On Error Resume Next the
    ''' restore line still runs if the inner call raises an error.
    ''' </summary>
    Function MR_ReverseChargeReport_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date _
                                , ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next
        myform.MSHFlexGrid1.Redraw = False
        Dim Retval As Object
        Retval = MR_ReverseChargeReport_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
        myform.MSHFlexGrid1.Redraw = True
        MR_ReverseChargeReport_Main_Fast = Retval
    End Function

    ''' <summary>
    ''' Returns Nothing when a date or list dialog is cancelled or a list is empty. Otherwise it
    ''' returns retval11 with key "1" for the new DispStack and key "2" for DispRecord.
    ''' </summary>
    Function MR_ReverseChargeReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date _
                                , ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False) As Object
        On Error Resume Next
        Dim errstring, cwhere, pWhere, pname, repname, RepStDt, RepEdDT, RepName1, ReportDateUniv, ListColWidth, ListColType, ListTitle As String
        Dim CalculateLC As Integer
        Dim TransactedTax As Integer, iLoop As Object, TtlLoop As Integer
        Dim cdate1, cdate2, RepStDt1, RepEdDt1 As Date
        Dim ErrorLog As New clsPmsErrorLog

        Dim ConERP As New ADODB.Connection
        ConERP.Open(constring)
        If Err.Number <> 0 Then Exit Function
        myform.MSHFlexGrid1.Rows() = 0
        myform.MSHFlexGrid1.set_Cols(0)
        myform.Label3.Text = ""


        myform.Text = ""

        Dim rs As New ADODB.Recordset
        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim rsCompany As New ADODB.Recordset
            errstring = "SELECT yearfrom, yearto,prefix From company"
            Err.Clear()
            rsCompany.Open(errstring, ConERP, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If Err.Number <> 0 Then ConERP.Close() : Exit Function
            ' A Date that was never set equals midnight on its default day, so comparing with
            ' "12:00:00 AM" detects an unset date.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsCompany("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsCompany("yearto").Value
                cdt1.AddDays(1)
                RepStDt1 = rsCompany("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rsCompany.Close()

            If Sk_CallDateDialog(constring, 0) = 5 Then ConERP.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then ConERP.Close() : Exit Function
            End If
        End If
        ' The fixed MM/dd/yyyy pattern keeps these strings independent of the machine culture.
        RepStDt = Format(cdt1, "MM/dd/yyyy")
        RepEdDT = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        errstring = "|SL|PURCHASE, VOUCHER,MJOURNAL"

        RepName1 = "PURCHASE TYPE"
        ListColWidth = "2000"
        ListColType = "1"
        ListTitle = "Select Invoice Type Report "
        Call Sk_LoadCusparty(errstring, 1, "SELECT TYPE", "3000", "1", 1, ConERP, 0 _
                             , "", "", "", 0 _
                             , "", "", "", 0, Nothing _
                             , "", 0, "", "", "", 0, Nothing _
                             , "", 0, "", "", "", 0, Nothing _
                             , "", 0, 0, 0, 0, 0, 0, 0, False, ListTitle, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            ConERP.Close()
            Exit Function
        Else
            ' Rows = 1 means only the header row is present, so there is nothing to choose from.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                SK_FrmCusparty.Close()
                ConERP.Close()
                Exit Function

            Else
                Dim incluDecrecordtype, TCount As Integer
                incluDecrecordtype = 1

                ' Rows 1 to 3 follow the list order and are weighted 4, 2 and 1, and
                ' incluDecrecordtype is their sum. For example, rows 1 and 3 give 4 + 1 = 5.
                ' Ticking no row gives 7, the same as ticking all three.
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                            incluDecrecordtype = 7
                        Else
                            incluDecrecordtype = 6
                        End If
                    Else
                        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                            incluDecrecordtype = 5
                        Else
                            incluDecrecordtype = 4
                        End If
                    End If
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                            incluDecrecordtype = 3
                        Else
                            incluDecrecordtype = 2
                        End If
                    Else
                        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
                            incluDecrecordtype = 1
                        Else
                            incluDecrecordtype = 7
                        End If
                    End If
                End If

                ReportDateUniv = "Invdate"
                ' Only parties with accounttype 20 are offered. Column 3 of the returned grid
                ' supplies the values joined into pWhere.
                errstring = "SELECT party.pname,party.pcode FROM party  WHERE party.accounttype=20 ORDER BY party.pname"
                ListTitle = "Select Tax Wise Report"

                Call Sk_LoadCusparty(errstring, 0, "TAX, Code", "3000,800", "1,1", 1, ConERP, 0 _
                              , "", "", "Transacted Tax", 1 _
                              , "Select", "1800", "1", 1, ConERP _
                              , "", 0, "", "", "", 0, Nothing _
                              , "", 0, "", "", "", 0, Nothing _
                              , "", 0, 0, 0, 0, 0, 0, 0, False, ListTitle, "", "", False)

                If SK_FrmCusparty.cbCheckReject.Checked = True Then
                    SK_FrmCusparty.Close()
                    ConERP.Close()
                    Exit Function
                End If

                TCount = 0
                If SK_FrmCusparty.MSHFlexGrid1.Rows() = 1 Then
                    SK_FrmCusparty.Close()
                    ConERP.Close()
                    Exit Function
                End If
                ' pWhere becomes an unquoted comma-separated list, for example "A,B".
                For iLoop = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows() - 1
                    If CDbl(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(iLoop, 1)) = 1 Then
                        If pWhere = "" Then
                            pWhere = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(iLoop, 3)
                        Else
                            pWhere = pWhere & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(iLoop, 3)
                        End If
                        TtlLoop = TtlLoop + 1
                        TCount = TCount + 1
                    End If
                Next iLoop

                ' If no tax account is ticked, every listed account is included.
                If TCount = 0 Then
                    For iLoop = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows() - 1

                        If pWhere = "" Then
                            pWhere = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(iLoop, 3)
                        Else
                            pWhere = pWhere & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(iLoop, 3)
                        End If
                        TtlLoop = TtlLoop + 1

                    Next iLoop
                End If

                CalculateLC = 0


                ' True stored in an Integer is -1, so DispRecord slot 10 holds "0" or "-1".
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
                    CalculateLC = True
                End If

                ' The list form is closed only after both of its grids have been read.
                SK_FrmCusparty.Close()
                ConERP.Close()

                ' DispStack is passed ByVal, so the caller receives the new value only through
                ' retval11 key "1". Slots 1 to 10 hold the same values that are passed to
                ' MR_ReverseChargeReport below.
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Self Invoice Register A/c|PMS|" & CStr(5)
                DispRecord(DispStack, 1) = (myform)
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = RepStDt
                DispRecord(DispStack, 4) = RepEdDT
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = CStr(incluDecrecordtype)
                DispRecord(DispStack, 8) = ReportDateUniv

                DispRecord(DispStack, 9) = pWhere

                DispRecord(DispStack, 10) = CStr(CalculateLC)

                Call MR_ReverseChargeReport(myform, constring, RepStDt, RepEdDT, cdt1, cdt2, incluDecrecordtype _
                                     , ReportDateUniv, pWhere, CalculateLC, LoginOperator, pmsUseFastMode)
                retval11.Clear()
                retval11.Add("1", (DispStack))
                retval11.Add("2", (DispRecord))
                MR_ReverseChargeReport_Main = retval11
            End If
        End If

    End Function


End Class
