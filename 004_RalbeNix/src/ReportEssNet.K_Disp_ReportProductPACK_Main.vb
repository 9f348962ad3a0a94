Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Collections.Specialized
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Imports TorreTra_NameSpace

Partial Public Class ReportEssNet

    Function K_Disp_ReportProductPACK_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date,
ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any runtime error from here on moves straight to the next statement. The function
        ' therefore stops early only at the explicit Exit Function checks below.
        On Error Resume Next

        Dim sx1 As clsPmsErrorLog
        sx1 = New clsPmsErrorLog
        Dim mycn As ADODB.Connection = New ADODB.Connection
        mycn.Open(constring)

        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        Dim z1 As Integer
        Dim cnt1 As Integer
        Dim i_acc As Object
        Dim i_item As Object

        Dim zadvsearch As String = ""

        'For Customer Selection
        Dim xPrintRep As String
        Dim xdatasource_Account As String
        Dim xwidth_account As String
        Dim xOrder_Account As String
        Dim xcondstr As String
        Dim xfieldName_Account As String
        Dim xDataSource_Sorting As String
        Dim xwidth_sorting As String
        Dim xOrder_Sorting As String
        Dim xfieldName_Sorting As String

        Dim SalesChallanCond As String = ""
        Dim ColumnWidth As String
        Dim cAlignment As String
        Dim ssalesman As String = ""
        Dim desc1 As String = ""
        Dim desc2 As String = ""
        Dim changedate As Date
        Dim AlignCol As Integer = 0
        Dim pcode As String = ""

        '//Receive date from function call
        cdt1 = cddt1
        cdt2 = cddt2

        '********** Date creteria selection
        If UseReportDateUniv = False Then
            Dim rsCompany As ADODB.Recordset = New ADODB.Recordset
            Dim prefix As String
            prefix = "SELECT yearfrom, yearto,prefix From company"
            rsCompany.Open(prefix, mycn, ADODB.CursorTypeEnum.adOpenStatic)
            'If Date is blank next function will ask to the user    
            If IsDate(cdt1) <> True Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) <> True Or cdt2 = "12:00:00 AM") Then
                ' Blank dates fall back to the company year range. changedate is set only on this
                ' path and stays unset when UseReportDateUniv is True.
                cdt1 = rsCompany.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsCompany.Fields("yearto").Value
                cdt1.AddDays(1)
                changedate = rsCompany.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsCompany.Close()

            ' A dialog result of 5 ends the function with no report and no history entry.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                mycn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) <> True Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) <> True Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    mycn.Close()
                    Exit Function
                End If
            End If
        End If

        ' These strings go inside # # date literals in the queries below, which read dates month
        ' first. For example, 5 March 2024 becomes 03/05/2024.
        Dim d1 As String = Format(cdt1, "MM\/dd\/yyyy")
        Dim d2 As String = Format(cdt2, "MM\/dd\/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2


        'Initialize the variable which are required for passing the parrametre to the customer form
        xdatasource_Account = "|SL|PENDING, ALL"

        xfieldName_Account = "SELECT TYPE"
        xwidth_account = "1,1"
        xOrder_Account = "2000"
        xcondstr = "select distinct party.pname,party.pcode from pack left join party on pack.pcode=party.pcode where pack.invdate between # " & d1 & "# and # " & d2 & "#  order by pname"

        xfieldName_Sorting = "SELECT PARTY, PCODE"
        xOrder_Sorting = "3500,1500"
        xwidth_sorting = "1,1"
        Dim rscus1 As ADODB.Recordset = New ADODB.Recordset
        ' Salespersons are party rows matched through pack.salespersonno. Only those with packs in
        ' the date range are listed.
        xDataSource_Sorting = "SELECT DISTINCT party.pname, party.pcode FROM  pack inner join party ON pack.salespersonno=party.pcode where pack.invdate between # " & d1 & "# and # " & d2 & "# ORDER BY party.pname"
        rscus1 = Nothing
        rscus1 = New Recordset
        rscus1.Open(xDataSource_Sorting, mycn, ADODB.CursorTypeEnum.adOpenStatic)
        SalesChallanCond = "SELECT SALESMAN, NO"
        ColumnWidth = "3500,1500"
        cAlignment = "1,1"
        ' The salesman grid is offered only when some salesperson has packs in the range.
        ' Otherwise no salesman choice is asked for.
        If rscus1.RecordCount > 0 Then

            xPrintRep = "Select Invoice Type/ Party/ Salesman Wise"
            Sk_LoadCusparty(xdatasource_Account, 1, xfieldName_Account, desc1, desc2, 2, mycn, 0, "", "SALES MAN WISE REPORT", xcondstr, 0, xfieldName_Sorting, xOrder_Sorting, xwidth_sorting, 1, mycn, xDataSource_Sorting, 0, SalesChallanCond, ColumnWidth, cAlignment, 1, mycn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, xPrintRep)
        Else

            xPrintRep = "Select Invoice Type"
            Sk_LoadCusparty(xdatasource_Account, 1, xfieldName_Account, desc1, desc2, 2, mycn, 0, "", "", xcondstr, 0, xfieldName_Sorting, xOrder_Sorting, xwidth_sorting, 1, mycn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, xPrintRep)
        End If

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            mycn.Close()
            Exit Function
        End If

        If SK_FrmCusparty.MSHFlexGrid1.Row = -1 Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Prepation Cancel")
            SK_FrmCusparty.Close()
            mycn.Close()
            Exit Function
        End If

        ' A tick in invoice-type row 1 keeps only packs not yet converted. A tick in row 2 applies
        ' no filter. With neither ticked, zadvsearch stays empty and AlignCol stays 0.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            AlignCol = 1
            zadvsearch = " and convert=0 and convert_tout=0 "
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            AlignCol = 0
            zadvsearch = " "
        End If
        z1 = 0
        ' A grid with one row holds only its header, so there is no party to report on.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            SK_FrmCusparty.Close()
            mycn.Close()
            Exit Function
        Else
            For i_acc = 1 To (SK_FrmCusparty.MSHFlexGrid2.Rows - 1)
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i_acc, 1) = 1 Then
                    If pcode = "" Then
                        pcode = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i_acc, 3)
                    Else
                        pcode = pcode & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i_acc, 3)
                    End If
                    cnt1 = cnt1 + 1
                    z1 = z1 + 1
                End If
            Next
        End If
        ' When no party is ticked, every listed party is used. For example, codes A1 and B2 give
        ' pcode "A1,B2".
        If z1 = 0 Then
            For i_acc = 1 To (SK_FrmCusparty.MSHFlexGrid2.Rows - 1)
                If pcode = "" Then
                    pcode = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i_acc, 3)
                Else
                    pcode = pcode & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i_acc, 3)
                End If
                cnt1 = cnt1 + 1
            Next
        End If

        Dim chkItemStat As Boolean = False
        Dim chkSelMan As Integer = 0

        ' The salesman grid is read only when it was offered. Otherwise ssalesman stays empty.
        If rscus1.RecordCount > 0 Then
            If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
                SK_FrmCusparty.Close()
                mycn.Close()
                Exit Function
            Else
                For i_item = 1 To (SK_FrmCusparty.MSHFlexGrid3.Rows - 1)
                    If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i_item, 1) = 1 Then
                        If ssalesman = "" Then
                            ssalesman = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i_item, 3)
                        Else
                            ssalesman = ssalesman & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i_item, 3)
                        End If
                        cnt1 = cnt1 + 1
                        chkSelMan = chkSelMan + 1
                    End If

                Next

                ' When no salesman is ticked, every listed salesman is used, joined the same way
                ' as pcode.
                If chkSelMan = 0 Then
                    For i_item = 1 To (SK_FrmCusparty.MSHFlexGrid3.Rows - 1)

                        If ssalesman = "" Then
                            ssalesman = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i_item, 3)
                        Else
                            ssalesman = ssalesman & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i_item, 3)
                        End If
                        cnt1 = cnt1 + 1
                    Next
                End If

                If SK_FrmCusparty.Check1.Checked Then
                    chkItemStat = True
                Else
                    chkItemStat = False
                End If
            End If
        End If
        ' The form is closed only after all three grids and Check1 have been read, because every
        ' choice comes from its controls.
        SK_FrmCusparty.Close()

        'Adding function name to the Report.
        DispStack = DispStack + 1
        Const RptName As String = "Sale Report, Pack Challan Sale Challan, Product Wise From"
        DispRecord(DispStack, 0) = RptName & "|PMS|" & 5
        'Adding Parameters to the Report.
        DispRecord(DispStack, 1) = myform    'FormName
        DispRecord(DispStack, 2) = constring    'COnnectcionString
        DispRecord(DispStack, 3) = d1              'From Date
        DispRecord(DispStack, 4) = d2             'To Date
        DispRecord(DispStack, 5) = CStr(cdt1)        'From Date
        DispRecord(DispStack, 6) = CStr(cdt2)        'To Date
        DispRecord(DispStack, 7) = pcode
        DispRecord(DispStack, 8) = zadvsearch
        DispRecord(DispStack, 9) = CStr(AlignCol)
        DispRecord(DispStack, 10) = ssalesman
        DispRecord(DispStack, 11) = CStr(chkItemStat)
        DispRecord(DispStack, 12) = CStr(changedate)

        Call K_Disp_ReportProductPACK(myform, constring, d1, d2, cdt1, cdt2, pcode, zadvsearch, AlignCol, ssalesman, chkItemStat, changedate, LoginOperator, RptMenuPath, RptLegend, letterformat)
        retval11.Clear()
        ' Key "1" carries the stack depth and key "2" the history array.
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        mycn.Close()

        Return retval11

    End Function
End Class
