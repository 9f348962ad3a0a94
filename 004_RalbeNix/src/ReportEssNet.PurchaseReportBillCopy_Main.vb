Imports System.Data.SqlClient
Imports System.Collections.Specialized
Imports RalbeNix.ModGlobal
Imports RalbeNix.ModDeclare
Imports RalbeNix.clsPmsIniFile
Imports RalbeNix.clsPmsErrorLog
Imports RalbeNix.ModGlobal2
Imports RalbeNix.ModEssReportNet
Imports RalbeNix.ImlReportsCode
Imports RalbeNix.SK_ModGlobal
Imports RalbeNix.SK_ModCusparty
Imports RalbeNix.SK_ModCustomer
Imports RalbeNix.SK_ModDefaultgroup
Imports RalbeNix.SK_FrmSalesReport
Imports RalbeNix.MatrixSKReports
Imports RalbeNix.FrmRptEngine
Imports RalbeNix.PmsReportEngineSqlNet4
Partial Public Class ReportEssNet

    Function PurchaseReportBillCopy_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any failing statement is skipped and execution carries on, so a failed query or grid
        ' call does not stop the report.
        On Error Resume Next
        Dim I As Object
        Const constFunName = "PurchaseReportBillCopy_Main"
        Dim clsError As clsPmsErrorLog = New clsPmsErrorLog
        Dim conn As New ADODB.Connection
        Dim RecN1 As ADODB.Recordset

        conn.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim findtext As String
        Dim chardate1 As String
        Dim chardate2 As String
        Dim RecMy5 As ADODB.Recordset
        Dim sqlstring, sqlstring1, sqlstring2, sqlstring3 As String
        Dim PrePropertyList As String
        Dim PreHeadingList As String
        Dim PreWidthList As String
        Dim PreAlignList As String
        Dim PrePrintList As String
        Dim PreHeading1 As String
        Dim PreSql As String
        Dim calltypeval, counttypeval As Integer
        Dim j, h As Integer
        Dim k As Integer
        Dim aCount As Integer
        Dim wherepartyvalue As String
        Dim valuefrom, valueto As Double
        Dim prefixfrom, prefixto As String
        Dim invbytype As Integer
        Dim partyscode As String
        Dim RecD As ADODB.Recordset
        Dim wherepartyname As String
        Dim PrePropertyList1, PreHeadingList1, PreWidthList1, PreAlignList1, PrePrintList1 As String
        Dim whereclause, whereclause1, whereclause2, whereclause3, whereforreject, whereforcancel, whereconVNoField As String
        Dim RecT, RecN As ADODB.Recordset
        Dim RecFY As ADODB.Recordset
        Dim wherepartyselect As String
        Dim choosetype, choosecategory As Integer
        Dim chooseinvbytype As Integer
        Dim CountRec, Nos As Integer
        Dim codefrom As String
        Dim codeto As String
        Dim startdate As Date
        Dim enddate As Date
        Dim storemonths As Integer
        Dim chk As Integer
        Dim companyCodestr As String
        Dim CountRec123 As Integer
        Dim XtnField, ProceedOk, W, Y As Integer
        Dim MainFile1, MainFile2, MainFile3, MainFile4 As String
        Dim whereclauseLRType As String
        Dim whereclauseiforCS, whereclausefooter, whereclausefromto As String
        Dim reportname As String
        Dim legend As String
        '-------------------------
        Dim RecComp, RecSelect As ADODB.Recordset
        Dim whereSelectedCompany, SelectComp As String
        '-------------------------

        RecT = New ADODB.Recordset

        Module1.cdt1 = cddt1
        Module1.cdt2 = cddt2

        If Not UseReportDateUniv Then
            RecFY = New ADODB.Recordset
            sqlstring = "SELECT yearfrom, yearto,prefix From company"
            RecFY.Open(sqlstring, conn, ADODB.CursorTypeEnum.adOpenStatic)
            ' A date equal to midnight on the default date counts as unset. If either end is
            ' unset, the period falls back to the first company row's yearfrom to yearto.
            If Not IsDate(Module1.cdt1) Or Module1.cdt1 = CDate("12:00:00 AM") Or (Not IsDate(Module1.cdt2) Or Module1.cdt2 = CDate("12:00:00 AM")) Then
                Module1.cdt1 = RecFY.Fields("yearfrom").Value
                Module1.cdt1.AddDays(-1)
                Module1.cdt2 = RecFY.Fields("yearto").Value
                Module1.cdt1.AddDays(1)
                ' startdate is set only on this fallback path. Otherwise it stays at its default
                ' and is still stored in slot 9 and passed on.
                startdate = RecFY.Fields("yearfrom").Value
                Module1.cdt1.AddDays(-1)
            Else
                Module1.cdt1 = cddt1
                Module1.cdt2 = cddt2
            End If
            RecFY.Close()
            ' A dialog result of 5 abandons the report and returns Nothing. On this path the
            ' dialog is always shown; on the other path it is shown only when a date is unset.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                PurchaseReportBillCopy_Main = Nothing
                Exit Function
            End If
        Else
            If Not IsDate(Module1.cdt1) Or Module1.cdt1 = CDate("12:00:00 AM") Or (Not IsDate(Module1.cdt2) Or Module1.cdt2 = CDate("12:00:00 AM")) Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    PurchaseReportBillCopy_Main = Nothing
                    Exit Function
                End If
            End If
        End If

        ' The fixed MM/dd/yyyy pattern keeps these strings the same whatever the machine's
        ' culture.
        chardate1 = Format(Module1.cdt1, "MM/dd/yyyy")
        chardate2 = Format(Module1.cdt2, "MM/dd/yyyy")
        cddt1 = CDate(Module1.cdt1)
        cddt2 = CDate(Module1.cdt2)

        sqlstring = "select party.pname as company,party.pcode as pcode from party party where accounttype=2 order by pname"

        PreSql = "SELECT COMPANY,PCODE"
        PreWidthList = "3000,1500"
        PreAlignList = "1,1"
        findtext = "Select Invoice Type Company Wise"
        Sk_LoadCusparty("|SL|PURCHASE, TRANSFERIN", 1, "SELECT TYPE", "2000", "1", 1, conn, 0, "", "", sqlstring, 0, PreSql, PreWidthList, PreAlignList, 1, conn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, findtext, "", "", False)
        ' When cbCheckReject is ticked, no report is produced and the function returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked Then

        Else

            ' Rows = 1 means only the header row exists, so there is no type to choose from.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                PurchaseReportBillCopy_Main = Nothing
                Exit Function
            End If

            ' Ticking both type rows or neither gives 1. Only row 1 ticked gives 2, and only row 2
            ' ticked gives 3.
            If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1) And (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0) And (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
                invbytype = 1  '//All
            Else
                If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1) Then
                    invbytype = 2               '//Ledger Invoice
                Else
                    If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Then
                        invbytype = 3           'Local Invoice
                    End If
                End If

            End If

            aCount = 0

            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                PurchaseReportBillCopy_Main = Nothing
                Exit Function
            End If
            ' Column 3 codes of the ticked companies are joined with commas. For example, ticked
            ' rows with codes C01 and C07 give "C01,C07".
            For I = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If (SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I, 1) = 1) Then
                    If wherepartyvalue = "" Then
                        wherepartyvalue = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I, 3)

                    Else
                        wherepartyvalue = wherepartyvalue & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I, 3)

                    End If

                    counttypeval = counttypeval + 1
                    aCount = aCount + 1
                End If
            Next
            ' If no company is ticked, every listed company is used.
            If aCount = 0 Then
                For I = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If wherepartyvalue = "" Then
                        wherepartyvalue = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I, 3)
                    Else
                        wherepartyvalue = wherepartyvalue & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(I, 3)
                    End If
                    counttypeval = counttypeval + 1
                Next
            End If
            SK_FrmCusparty.Close()

            If wherepartyvalue = "" Then
                PurchaseReportBillCopy_Main = Nothing
                Exit Function
            End If

            ' DispStack is passed ByVal, so the caller sees the new depth only through retval11
            ' key "1".
            DispStack = DispStack + 1

            ' Slots 0 to 9 hold everything needed to run this report again with the same period,
            ' type and companies.
            DispRecord(DispStack, 0) = "Purchase Report Bill Copy, Bill By Company|PMS|" & CStr(5)
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = chardate1
            DispRecord(DispStack, 4) = chardate2
            DispRecord(DispStack, 5) = CStr(Module1.cdt1)
            DispRecord(DispStack, 6) = CStr(Module1.cdt2)
            DispRecord(DispStack, 7) = CStr(invbytype)
            DispRecord(DispStack, 8) = wherepartyvalue
            DispRecord(DispStack, 9) = CStr(startdate)
            PurchaseReportBillCopy(myform, constring, chardate1, chardate2, Module1.cdt1, Module1.cdt2, invbytype, wherepartyvalue, startdate, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ' retval11 must already be created by the caller. It is cleared so it holds only this
            ' call's stack depth and records.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            conn.Close()
            Return retval11
        End If

    End Function

End Class
