Imports Microsoft.VisualBasic.ControlChars
Imports ADODB
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.WordApplication
Imports System.Drawing.Printing
Imports ClsPmsServerConfiguration
Imports System.Data.SqlClient
Imports System.Text.Encoding
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Runs the stock report through three option dialogs on the shared SK_FrmCusparty form. It
    ''' turns the ticks into filter strings and flags, and pushes one record onto DispRecord so
    ''' the report can be reopened. It then calls the summary, detail or HSN routine. On the
    ''' summary, detail and HSN wise paths it returns retval11; every other early exit returns Nothing.
    ''' </summary>
    Public Function SK_StockReport_100909_MAIN_G19032021(myform As Object, constring As String, UseReportDateUniv As Object, cddt1 As Date, cddt2 As Date, DispStack As Object, DispRecord As Object(,), LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "", Optional letterformat As Integer = 0) As Object
        ' Any failing statement is skipped and the next one runs. A failed query or a grid row
        ' that is not there leaves the affected variable at its earlier value instead of
        ' raising.
        On Error Resume Next
        Dim clsObjErrorLog1 As New clsPmsErrorLog
        Dim RdoCon3 As New ADODB.Connection
        RdoCon3.Open(constring)
        ' The output grid, label and caption are blanked first, so a cancelled run leaves no
        ' stale report on screen.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim i As Object
        Dim Strdate As String
        Dim Enddate As String
        Dim Rgparty As String
        Dim startselect As String
        Dim Rgwidth As String
        Dim taxtypes As String
        Dim RGCompanyWise As String
        Dim Rggroup As String
        Dim text1 As String
        Dim RGCate As String
        Dim RGBatchWise As String
        Dim Rggroup1 As String
        Dim length1 As String
        Dim StrProduct As String
        Dim vv11 As String
        Dim empcode1 As String
        Dim qtyStringser As String
        Dim Rgcurr1 As String
        Dim RgBranchwise As String
        Dim RgSalePurchase As Integer
        Dim RgWithEXPDate As Integer
        Dim RgGoodsetting As Integer
        Dim RGOrder As Integer
        Dim RGGrCategory As Integer
        Dim RgGoodBit As Integer
        Dim RgLesOrZero As Object
        Dim PartyName As String
        Dim PartyCode As String
        Dim RGIncDec As String
        Dim RgWholesale As Integer
        Dim RGSearchItemname As Integer
        Dim RGWithMake As Integer
        Dim RGSearchMake As Integer
        Dim RGTotal As Integer
        Dim RgInlcudefreecol As Integer
        Dim RgProductTotal As Integer
        Dim RGStockOnLastRate As Integer
        Dim RgCase As Integer
        Dim RgTaxColums As Integer
        Dim Rate1 As String
        Dim cost1 As String
        Dim uptoDate As String
        Dim uptoDate1 As String
        Dim RgWithTaxColumn As Object
        Dim Rgrate As Object
        Dim rst As New ADODB.Recordset
        Dim RGNetRate As Boolean = False

        ' From here on the method reads cdt1 and cdt2, not the parameters, including after the
        ' date dialog.
        cdt1 = cddt1
        cdt2 = cddt2
        ' When UseReportDateUniv is False, missing dates fall back to the company year and the
        ' date dialog is always shown. Otherwise the dialog appears only when a date is
        ' missing.
        If UseReportDateUniv = False Then
            Dim rscompany1 As New ADODB.Recordset
            Rgparty = "SELECT yearfrom, yearto,prefix From company"
            rscompany1.Open(Rgparty, RdoCon3, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' A Date left at its default value compares equal to "12:00:00 AM", so it counts
            ' as not chosen.
            If IsDate(cdt1) = False Or (cdt1 = "12:00:00 AM") Or IsDate(cdt2) = False Or (cdt2 = "12:00:00 AM") Then
                cdt1 = rscompany1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rscompany1.Fields("yearto").Value
                cdt1.AddDays(1)
                Dim yearfrom1 As Date
                yearfrom1 = rscompany1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rscompany1.Close()
            ' A dialog result of 5 ends the run with no report.
            If Sk_CallDateDialog(constring, 0) = 5 Then RdoCon3.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or (cdt1 = "12:00:00 AM") Or IsDate(cdt2) = False Or (cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then RdoCon3.Close() : Exit Function
            End If
        End If

        ' US month-first text for the query strings. Day 5 of month 4 becomes "04/05/"
        ' followed by the four-digit year.
        Strdate = Format(cdt1, "MM/dd/yyyy")
        Enddate = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        'Stock Report
        RGCompanyWise = "|SL|SUMMARY, DETAIL"
        Rggroup = "SELECT TYPE"
        text1 = "3000"
        RGCate = "1"
        RGBatchWise = "Show only Continue(supplier),Exclude Less or Zero Stock"
        Rggroup1 = "SELECT:"
        length1 = "3500"
        StrProduct = "1"
        RgBranchwise = "Select Summary OR Detail Wise Report"

        ' First dialog. Grid 1, row 1 is SUMMARY and row 2 is DETAIL. Grid 2, row 1 is "Show
        ' only Continue(supplier)" and row 2 is "Exclude Less or Zero Stock".
        Call Sk_LoadCusparty(RGCompanyWise, 1, Rggroup, text1, RGCate, 2, RdoCon3, 0, "", "", RGBatchWise, 1, Rggroup1, length1, StrProduct, 1, RdoCon3, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, RgBranchwise, "", "", False)

        ' A ticked reject box means the user cancelled.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            RdoCon3.Close()
            Exit Function
        End If
        If SK_FrmCusparty.Check1.Checked Then

        End If
        ' A single row is only the heading row, so there is nothing to choose from.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            SK_FrmCusparty.Close()
            RdoCon3.Close()
            Exit Function
        Else
            ' SUMMARY wins when both are ticked. If neither is ticked, RgSalePurchase stays 0,
            ' no report branch runs, and only the return collection is built.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                RgSalePurchase = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    RgSalePurchase = 2
                End If
            End If
        End If
        Dim cmpnycstk As Boolean = False
        Dim cmpnygrpstk As Boolean = False
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            cmpnycstk = True
        Else
            cmpnycstk = False
        End If
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
            cmpnygrpstk = True
        Else
            cmpnygrpstk = False
        End If
        SK_FrmCusparty.Close()
        rst = Nothing
        rst = New ADODB.Recordset
        ' The first Parameter row seeds the near-expiry days box before the second dialog
        ' opens. A null value gives 180.
        rst.Open("Select * From Parameter", RdoCon3, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If IsDBNull(rst.Fields("nearexpirydays").Value) = False Then
            SK_FrmCusparty.Text1.Text = CStr(rst.Fields("nearexpirydays").Value)
        Else
            SK_FrmCusparty.Text1.Text = CStr(180)
        End If
        If rst.Fields("Useexpdate").Value = True Then
            RgWithEXPDate = 1
        Else
            RgWithEXPDate = 0
        End If
        If Not IsNothing(rst) Then
            ' State 1 is adStateOpen; the recordset is closed only if it actually opened.
            If rst.State = 1 Then rst.Close()
            rst = Nothing
        End If


        ' Second dialog. Grid 1 holds SALE/TRANSFEROUT, grid 2 holds COMPANY/GROUP WISE, grid
        ' 3 holds the four layouts, and grid 4 holds the rate basis. The row positions in
        ' these lists are what the TextMatrix reads below depend on.
        Rgparty = "|SL|SALE,TRANSFEROUT"
        taxtypes = "1"
        Rgwidth = "3000"
        startselect = "SELECT TYPE"
        RGCompanyWise = "|SL|COMPANY WISE, GROUP WISE"

        RGCate = "1"
        text1 = "3000"
        Rggroup = "SELECT GROUP"

        RGBatchWise = "|SL|BATCH WISE, PRODUCT SUMMARY,COMPANY/GROUP SUMMARY,HSN WISE"

        StrProduct = "1"
        length1 = "3000"
        Rggroup1 = "SELECT GROUP"

        vv11 = "|SL|TRANSACTED RATE, ON RATE"

        Rgcurr1 = "1"
        qtyStringser = "3000"
        empcode1 = "SELECT RATE"
        RgBranchwise = "Select Invoice Type Selection Wise Report"

        Call Sk_LoadCusparty(Rgparty, 1, startselect, Rgwidth, taxtypes, 1, RdoCon3, 0, "NEAR EXPIRY STOCK DAYS", "", RGCompanyWise, 1, Rggroup, text1, RGCate, 2, RdoCon3, RGBatchWise, 1, Rggroup1, length1, StrProduct, 2, RdoCon3, vv11, 1, empcode1, qtyStringser, Rgcurr1, 2, RdoCon3, "", 0, 0, 0, 0, 0, 0, 0, False, RgBranchwise, SK_FrmCusparty.Text1.Text, "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            RdoCon3.Close()
            Exit Function
        End If


        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            SK_FrmCusparty.Close()
            RdoCon3.Close()
            Exit Function
        Else

            ' Ticking both boxes or neither gives 3, meaning both movements. One tick gives 1
            ' for SALE or 2 for TRANSFEROUT.
            If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
                RgGoodBit = 3
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    RgGoodBit = 1

                Else
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                        RgGoodBit = 2
                    End If
                End If
            End If

            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
                RGGrCategory = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
                    RGGrCategory = 2
                End If
            End If
            ' RGOrder is 1 for batch wise, 2 for product summary, 3 for company/group summary
            ' and 4 for HSN wise. It stays 0 if nothing is ticked.
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
                RGOrder = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
                    RGOrder = 2
                Else
                    If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
                        RGOrder = 3
                    Else
                        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
                            RGOrder = 4
                        End If
                    End If
                End If
            End If
            ' RgGoodsetting is 1 for transacted rate and 2 for on rate.
            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
                RgGoodsetting = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then
                    RgGoodsetting = 2
                End If
            End If
            ' Val keeps only the leading number, so "180" gives 180 and non-numeric text gives
            ' 0.
            RgLesOrZero = Val((SK_FrmCusparty.Text1.Text))
            ' The same form is reused for the third dialog, so the old ticks are wiped before
            ' it is loaded again.
            SK_FrmCusparty.MSHFlexGrid1.Clear()
            SK_FrmCusparty.MSHFlexGrid2.Clear()
            SK_FrmCusparty.MSHFlexGrid3.Clear()
            SK_FrmCusparty.MSHFlexGrid4.Clear()
            ' The list for the third dialog holds only goods products, meaning producttype
            ' 'G', empty or null.
            If RGGrCategory = 1 Then
                If Not cmpnycstk Then
                    Rgparty = "Select Distinct Party.pname As Name,PARTY.PCODE From Product INNER JOIN Party On Product.Company = Party.Pcode where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  ORDER BY PARTY.PNAME"
                    startselect = "SELECT COMPAMY, PCODE"

                Else
                    ' With "Show only Continue" ticked, companies are limited to status
                    ' Continue, ignoring case and surrounding spaces.
                    Rgparty = "Select Distinct Party.pname As Name,PARTY.PCODE From Product INNER JOIN Party On Product.Company = Party.Pcode where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  ORDER BY PARTY.PNAME"
                    startselect = "SELECT COMPAMY, PCODE"

                End If

            Else

                If RGGrCategory = 2 Then
                    Rgparty = "Select Distinct Groupname As Name From Product where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) Order By Groupname"
                    startselect = "SELECT GROUPNAME"
                End If
            End If



            taxtypes = "1"
            Rgwidth = "4000"



            SK_FrmCusparty.Close()

            ' The position of each option sets the grid-2 row read later: 1 free in qty, 2
            ' op/cl without free, 3 without heading, 4 free in amt, 5 all products, 6 inc/dec,
            ' 7 free column, 8 depends on layout, 9 net rate, 10 case, 11 tax column.
            ' Inserting an option shifts every later row.
            RGCompanyWise = "|SL|FREE VALUE IN QTY,OP/CL AMT WITHOUT FREE,WITHOUT COMPANY/GROUP HEADING,FREE VALUE IN AMT,ALL PRODUCTS,ASK FOR INCREASE/DECREASE PER,INCLUDE FREE COL,"


            ' Row 8 means SHOW PRODUCT TOTAL only for the batch-wise layout. For every other
            ' layout it means STOCK VALUE ON LAST RATE, and it is read the same way further
            ' down.
            If RGOrder = 1 Then

                RGCompanyWise = RGCompanyWise & "SHOW PRODUCT TOTAL,USE NET RATE FOR SALE/TOUT,SHOW CASE,WITH TAX COL,WITH FREE OP AMT"

            Else

                RGCompanyWise = RGCompanyWise & "STOCK VALUE ON LAST RATE,USE NET RATE FOR SALE/TOUT,SHOW CASE,WITH TAX COL,WITH FREE OP AMT"
            End If

            Rggroup = "SELECT OPTION"
            text1 = "4000"

            RGCate = "1"
            ' Grid 3, rows 1 to 6, pick the valuation rate in this order.
            RGBatchWise = "|SL|PURCHASE RATE,SALE RATE,TRADE RATE,INST RATE,NET RATE,MRP RATE"
            Rggroup1 = "SELECT RETE"

            StrProduct = "1"
            length1 = "4000"

            ' The default slow-moving period is 60 days.
            SK_FrmCusparty.Text1.Text = "60"


            RgBranchwise = "Select Company / Rate Wise / HSN Summary "

            ' Third dialog. Grid 1 lists the companies or groups from Rgparty, and grid 4, row
            ' 1 is ALL HSN SUMMARY.
            Call Sk_LoadCusparty(Rgparty, 0, startselect, Rgwidth, taxtypes, 1, RdoCon3, 0, "SLOW MOVING PRODUCTS FOR DAYS", "", RGCompanyWise, 1, Rggroup, text1, RGCate, 1, RdoCon3, RGBatchWise, 1, Rggroup1, length1, StrProduct, 2, RdoCon3, "ALL HSN SUMMARY", 1, "", "2000", "1", 2, RdoCon3, "", 0, 0, 0, 0, 0, 0, 0, False, RgBranchwise, SK_FrmCusparty.Text1.Text, "", False)
            If SK_FrmCusparty.cbCheckReject.Checked = True Then
                RdoCon3.Close()
                Exit Function
            End If

            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                SK_FrmCusparty.Close()
                RdoCon3.Close()
                Exit Function
            Else
                Dim RgNonMovingItem As Integer
                RgNonMovingItem = 0


                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    RdoCon3.Close()
                    Exit Function
                End If

                Dim RGPartyNonMoving As String
                Dim RGPartyNonMoving1053 As String
                PartyName = ""
                RGPartyNonMoving1053 = ""
                ' Each ticked row adds one OR term, for example "Company = 'A' Or Company =
                ' 'B'". Quotes are doubled, so a value of O'Neil becomes 'O''Neil'.
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                        If RGGrCategory = 1 Then
                            If RGPartyNonMoving = "" Then
                                RGPartyNonMoving = "Company = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                            Else
                                RGPartyNonMoving = RGPartyNonMoving & " Or Company = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                            End If
                            ' Display names come from column 3 and are joined with commas. The
                            ' filter uses the column 2 value.
                            If PartyName = "" Then
                                PartyName = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                            Else
                                PartyName = PartyName & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                            End If
                        Else
                            If RGPartyNonMoving = "" Then
                                RGPartyNonMoving = "GroupName = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                            Else
                                RGPartyNonMoving = RGPartyNonMoving & " Or GroupName = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                            End If
                            ' The group branch also builds an IN-style list, for example
                            ' 'G1','G2', for the HSN routines.
                            If RGPartyNonMoving1053 = "" Then
                                RGPartyNonMoving1053 = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                            Else
                                RGPartyNonMoving1053 = RGPartyNonMoving1053 & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                            End If
                        End If
                        ' Column 2 values are also joined with "::" in both modes, for example
                        ' A::B.
                        If PartyCode = "" Then
                            PartyCode = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)
                        Else
                            PartyCode = PartyCode & "::" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)
                        End If
                        RgNonMovingItem = RgNonMovingItem + 1
                    End If
                Next i
                ' No selection means every listed company or group, so the same strings are
                ' rebuilt over all rows.
                If RgNonMovingItem = 0 Then
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If RGGrCategory = 1 Then
                            If RGPartyNonMoving = "" Then
                                RGPartyNonMoving = "Company = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                            Else
                                RGPartyNonMoving = RGPartyNonMoving & " Or Company = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                            End If
                            If PartyName = "" Then
                                PartyName = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                            Else
                                PartyName = PartyName & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                            End If
                        Else
                            If RGPartyNonMoving = "" Then
                                RGPartyNonMoving = "GroupName = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                            Else
                                RGPartyNonMoving = RGPartyNonMoving & " Or GroupName = '" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                            End If
                            If RGPartyNonMoving1053 = "" Then
                                RGPartyNonMoving1053 = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                            Else
                                RGPartyNonMoving1053 = RGPartyNonMoving1053 & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                            End If
                        End If
                        If PartyCode = "" Then
                            PartyCode = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)
                        Else
                            PartyCode = PartyCode & "::" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)
                        End If
                        RgNonMovingItem = RgNonMovingItem + 1
                    Next

                End If

                RGStockOnLastRate = 0
                ' For these five options an unticked row gives 2, not 0.
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
                    RgWholesale = 1
                Else
                    RgWholesale = 2
                End If
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
                    RGSearchItemname = 1
                Else
                    RGSearchItemname = 2
                End If
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1) = 1 Then
                    RGWithMake = 1
                Else
                    RGWithMake = 2
                End If
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(4, 1) = 1 Then
                    RGSearchMake = 1
                Else
                    RGSearchMake = 2
                End If
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(5, 1) = 1 Then
                    RGTotal = 1
                Else
                    RGTotal = 2
                End If

                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(6, 1) = 1 Then

                    ' The answer stays as text. A cancelled InputBox gives an empty string,
                    ' and an unticked row leaves RGIncDec empty.
                    RGIncDec = InputBox("Please Enter Increase/Decrease Percent", "INC/DEC", 0)
                End If

                ' For the free column, case and tax options, an unticked row gives 0.
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(7, 1) = 1 Then
                    RgInlcudefreecol = 1
                Else
                    RgInlcudefreecol = 0
                End If
                If RGOrder = 1 Then
                    If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(8, 1) = 1 Then
                        RgProductTotal = 1
                    Else
                        RgProductTotal = 2
                    End If
                Else
                    If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(8, 1) = 1 Then
                        RGStockOnLastRate = 1
                    Else
                        RGStockOnLastRate = 0
                    End If
                End If
                ' Net rate is taken only together with the transacted-rate basis.
                If RgGoodsetting = 1 Then
                    If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(9, 1) = 1 Then
                        RGNetRate = True
                    End If
                End If

                Rate1 = ""
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(10, 1) = 1 Then
                    RgCase = 1
                Else
                    RgCase = 0

                End If
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(11, 1) = 1 Then
                    RgTaxColums = 1
                Else
                    RgTaxColums = 0

                End If

                ' Query expression that packs the first stock row's rates into one string,
                ' separated by ':$:'. For example, purchase 10, sale 12.5, MRP 15 and a null
                ' net rate give "10.00:$:12.50:$:15.00:$:0". The format keeps at least two
                ' decimals and at most seven.
                uptoDate = "Format(First(Stock.Purchaserate),'########0.00#####') & ':$:' & Format(First(Stock.Salerate),'########0.00#####') & ':$:' & Format(First(Stock.MRP),'########0.00#####') & ':$:' & iif(isnull(First(Stock.Netrate)),0,First(Stock.Netrate))"
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
                    Rate1 = "purchaserate"
                    cost1 = "PUR RATE"
                    ' The chosen valuation rate is appended as a fifth field, with at most
                    ' four decimals.
                    uptoDate = uptoDate & " & ':$:' & Format(First(Stock.Purchaserate),'########0.00##')"
                    RgWithTaxColumn = 5


                End If
                ' If several rates are ticked, each one appends a field, and Rate1 and cost1
                ' keep the last one ticked.
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
                    Rate1 = "salerate"
                    cost1 = "SALE RATE"
                    uptoDate = uptoDate & " & ':$:' & Format(First(Stock.SaleRate),'########0.00##')"
                    RgWithTaxColumn = 5

                End If


                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
                    Rate1 = "traderate"
                    cost1 = "TRADE RATE"
                    uptoDate = uptoDate & " & ':$:' & Format(First(Stock.Traderate),'########0.00##')"
                    RgWithTaxColumn = 5

                End If
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
                    Rate1 = "instrate"
                    cost1 = "INST RATE"
                    uptoDate = uptoDate & " & ':$:' & Format(First(Stock.InstRate),'########0.00##')"
                    RgWithTaxColumn = 5

                End If

                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(5, 1) = 1 Then
                    Rate1 = "netrate"
                    cost1 = "NET RATE"
                    uptoDate = uptoDate & " & ':$:' & First(iif(isnull(Stock.Netrate),0,Stock.Netrate))"
                    RgWithTaxColumn = 5


                End If
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(6, 1) = 1 Then
                    Rate1 = "mrp"
                    cost1 = "M.R.P."
                    uptoDate = uptoDate & " & ':$:' & Format(First(Stock.Mrp),'########0.00##')"
                    RgWithTaxColumn = 5


                End If
                ' RgWithTaxColumn is still Nothing when no rate was ticked, so Val gives 0 and
                ' purchase rate becomes the valuation field and label.
                If Val(RgWithTaxColumn) = 0 Then
                    cost1 = "PUR RATE"

                    uptoDate = uptoDate & " & ':$:' & Format(First(Stock.Purchaserate),'########0.00##')"
                End If
                ' Variant of uptoDate that appends the first expiry date, formatted
                ' dd/MM/yyyy.
                uptoDate1 = "iif(not isnull(First(Stock.expdate))," & uptoDate & " & ':$:' & Format(First(Stock.expdate),'dd/MM/yyyy')," & uptoDate & ")"
                ' The slow-moving days are negated; the default 60 becomes -60.
                Rgrate = 0 - Val(SK_FrmCusparty.Text1.Text)
                If Rate1 = "" Then
                    Rate1 = "purchaserate"
                End If


                ' ALL HSN SUMMARY overrides the summary/detail choice and pushes no reopen
                ' record.
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then 'USE HSN CODE WISE COMBOAN
                    Call RG_HSN_WiseSalesAndStockStatement_Main(Strdate, Enddate, 3, Rate1, constring, cmpnygrpstk, myform, "")
                Else
                    If RgSalePurchase = 1 Then
                        If RGOrder = 4 Then
                            If RGGrCategory = 1 Then
                                ' DispStack is incremented before the write, so it always
                                ' points at the last filled record. Column 0 carries the title
                                ' and the "|PMS|" number that selects the layout of the
                                ' remaining columns.
                                DispStack = DispStack + 1
                                DispRecord(DispStack, 0) = "STOCK REPORT DETAIL|PMS|" & 8
                                DispRecord(DispStack, 1) = Strdate
                                DispRecord(DispStack, 2) = Enddate
                                DispRecord(DispStack, 3) = CStr(1)
                                DispRecord(DispStack, 4) = Rate1
                                DispRecord(DispStack, 5) = constring
                                DispRecord(DispStack, 6) = myform
                                DispRecord(DispStack, 7) = PartyName
                                DispRecord(DispStack, 8) = CStr(cdt1)
                                DispRecord(DispStack, 9) = CStr(cdt2)

                                Call RG_HSN_WiseSalesAndStockStatement_Main(Strdate, Enddate, 1, Rate1, constring, cmpnygrpstk, myform, PartyName)
                                ' Returns the stack count and records from here, as the
                                ' summary and detail paths do.
                                retval11.Clear()
                                retval11.Add("1", DispStack)
                                retval11.Add("2", DispRecord)
                                RdoCon3.Close()
                                Return retval11


                            Else
                                If RGGrCategory = 2 Then
                                    DispStack = DispStack + 1
                                    ' This layout starts its fields at column 3, and column 2
                                    ' stays unset.
                                    DispRecord(DispStack, 0) = "STOCK REPORT DETAIL|PMS|" & 9
                                    DispRecord(DispStack, 1) = Strdate
                                    DispRecord(DispStack, 3) = Enddate
                                    DispRecord(DispStack, 4) = CStr(2)
                                    DispRecord(DispStack, 5) = Rate1
                                    DispRecord(DispStack, 6) = constring
                                    DispRecord(DispStack, 7) = myform
                                    DispRecord(DispStack, 8) = RGPartyNonMoving1053
                                    DispRecord(DispStack, 9) = CStr(cdt1)
                                    DispRecord(DispStack, 10) = CStr(cdt2)

                                    Call RG_HSN_WiseSalesAndStockStatement_Main(Strdate, Enddate, 2, Rate1, constring, cmpnygrpstk, myform, RGPartyNonMoving1053)
                                    retval11.Clear()
                                    retval11.Add("1", DispStack)
                                    retval11.Add("2", DispRecord)
                                    RdoCon3.Close()
                                    Return retval11
                                End If
                            End If
                        End If

                        ' The summary record stores the call arguments below in the same
                        ' order, columns 1 to 32, so it can be replayed positionally. Columns
                        ' 31 and 32 are the two first-dialog flags.
                        DispStack = DispStack + 1
                        DispRecord(DispStack, 0) = "STOCK REPORT DETAIL|PMS|" & 5
                        DispRecord(DispStack, 1) = myform
                        DispRecord(DispStack, 2) = constring
                        DispRecord(DispStack, 3) = Strdate
                        DispRecord(DispStack, 4) = Enddate
                        DispRecord(DispStack, 5) = CStr(cdt1)
                        DispRecord(DispStack, 6) = CStr(cdt2)
                        DispRecord(DispStack, 7) = CStr(RgSalePurchase)
                        DispRecord(DispStack, 8) = CStr(RgGoodBit)
                        DispRecord(DispStack, 9) = CStr(RGGrCategory)
                        DispRecord(DispStack, 10) = CStr(RGOrder)
                        DispRecord(DispStack, 11) = CStr(RgGoodsetting)
                        DispRecord(DispStack, 12) = CStr(RgLesOrZero)
                        DispRecord(DispStack, 13) = RGPartyNonMoving
                        DispRecord(DispStack, 14) = PartyCode
                        DispRecord(DispStack, 15) = CStr(RgWholesale)
                        DispRecord(DispStack, 16) = CStr(RGSearchItemname)
                        DispRecord(DispStack, 17) = CStr(RGWithMake)
                        DispRecord(DispStack, 18) = CStr(RGSearchMake)
                        DispRecord(DispStack, 19) = CStr(RGTotal)
                        DispRecord(DispStack, 20) = RGIncDec
                        DispRecord(DispStack, 21) = CStr(RgInlcudefreecol)
                        DispRecord(DispStack, 22) = CStr(RgProductTotal)
                        DispRecord(DispStack, 23) = CStr(RGStockOnLastRate)
                        DispRecord(DispStack, 24) = CStr(RGNetRate)
                        DispRecord(DispStack, 25) = CStr(RgCase)
                        DispRecord(DispStack, 26) = cost1
                        DispRecord(DispStack, 27) = uptoDate
                        DispRecord(DispStack, 28) = CStr(RgWithTaxColumn)
                        DispRecord(DispStack, 29) = uptoDate1
                        DispRecord(DispStack, 30) = CStr(Rgrate)
                        DispRecord(DispStack, 31) = CStr(cmpnycstk)
                        DispRecord(DispStack, 32) = CStr(cmpnygrpstk)

                        Call SK_StockReportSummary_100909(myform, constring, Strdate, Enddate, cdt1, cdt2, RgSalePurchase, RgGoodBit, RGGrCategory, RGOrder, RgGoodsetting, RgLesOrZero, RGPartyNonMoving, PartyCode, RgWholesale, RGSearchItemname, RGWithMake, RGSearchMake, RGTotal, RGIncDec, RgInlcudefreecol, RgProductTotal, RGStockOnLastRate, RGNetRate, RgCase, cost1, uptoDate, RgWithTaxColumn, uptoDate1, Rgrate, cmpnycstk, cmpnygrpstk, LoginOperator, RptMenuPath, RptLegend)
                    Else

                        If RgSalePurchase = 2 Then
                            If RGOrder = 4 Then
                                If RGGrCategory = 1 Then
                                    DispStack = DispStack + 1
                                    DispRecord(DispStack, 0) = "COMPANY/HSN WISE STOCK DETAIL|PMS|" & 7
                                    DispRecord(DispStack, 1) = Strdate
                                    DispRecord(DispStack, 2) = Enddate
                                    ' The detail HSN record keeps a different column order
                                    ' from the summary HSN record, with the company names in
                                    ' column 3 and the group list in column 4.
                                    DispRecord(DispStack, 3) = PartyName
                                    DispRecord(DispStack, 4) = ""
                                    DispRecord(DispStack, 5) = myform
                                    DispRecord(DispStack, 6) = constring
                                    DispRecord(DispStack, 7) = CStr(cdt1)
                                    DispRecord(DispStack, 8) = CStr(cdt2)

                                    Call RG_HSN_WiseStockDetail(Strdate, Enddate, PartyName, "", myform, constring)

                                    retval11.Clear()
                                    retval11.Add("1", DispStack)
                                    retval11.Add("2", DispRecord)
                                    RdoCon3.Close()
                                    Return retval11
                                Else
                                    If RGGrCategory = 2 Then
                                        DispStack = DispStack + 1
                                        DispRecord(DispStack, 0) = "COMPANY/HSN WISE STOCK DETAIL|PMS|" & 7
                                        DispRecord(DispStack, 1) = Strdate
                                        DispRecord(DispStack, 2) = Enddate
                                        DispRecord(DispStack, 3) = ""
                                        DispRecord(DispStack, 4) = RGPartyNonMoving1053
                                        DispRecord(DispStack, 5) = myform
                                        DispRecord(DispStack, 6) = constring
                                        DispRecord(DispStack, 7) = CStr(cdt1)
                                        DispRecord(DispStack, 8) = CStr(cdt2)

                                        Call RG_HSN_WiseStockDetail(Strdate, Enddate, "", RGPartyNonMoving1053, myform, constring)

                                        retval11.Clear()
                                        retval11.Add("1", DispStack)
                                        retval11.Add("2", DispRecord)
                                        RdoCon3.Close()
                                        Return retval11
                                    End If
                                End If
                            End If

                            ' The detail record matches the summary one up to column 30.
                            ' Column 31 here is RgTaxColums.
                            DispStack = DispStack + 1
                            DispRecord(DispStack, 0) = "Stock Report Detail|PMS|" & 5
                            DispRecord(DispStack, 1) = myform
                            DispRecord(DispStack, 2) = constring
                            DispRecord(DispStack, 3) = Strdate
                            DispRecord(DispStack, 4) = Enddate
                            DispRecord(DispStack, 5) = CStr(cdt1)
                            DispRecord(DispStack, 6) = CStr(cdt2)
                            DispRecord(DispStack, 7) = CStr(RgSalePurchase)
                            DispRecord(DispStack, 8) = CStr(RgGoodBit)
                            DispRecord(DispStack, 9) = CStr(RGGrCategory)
                            DispRecord(DispStack, 10) = CStr(RGOrder)
                            DispRecord(DispStack, 11) = CStr(RgGoodsetting)
                            DispRecord(DispStack, 12) = CStr(RgLesOrZero)
                            DispRecord(DispStack, 13) = RGPartyNonMoving
                            DispRecord(DispStack, 14) = PartyCode
                            DispRecord(DispStack, 15) = CStr(RgWholesale)
                            DispRecord(DispStack, 16) = CStr(RGSearchItemname)
                            DispRecord(DispStack, 17) = CStr(RGWithMake)
                            DispRecord(DispStack, 18) = CStr(RGSearchMake)
                            DispRecord(DispStack, 19) = CStr(RGTotal)
                            DispRecord(DispStack, 20) = RGIncDec
                            DispRecord(DispStack, 21) = CStr(RgInlcudefreecol)
                            DispRecord(DispStack, 22) = CStr(RgProductTotal)
                            DispRecord(DispStack, 23) = CStr(RGStockOnLastRate)
                            DispRecord(DispStack, 24) = CStr(RGNetRate)
                            DispRecord(DispStack, 25) = CStr(RgCase)
                            DispRecord(DispStack, 26) = cost1
                            DispRecord(DispStack, 27) = uptoDate
                            DispRecord(DispStack, 28) = CStr(RgWithTaxColumn)
                            DispRecord(DispStack, 29) = uptoDate1
                            DispRecord(DispStack, 30) = CStr(Rgrate)
                            DispRecord(DispStack, 31) = CStr(RgTaxColums)

                            Call SK_StockReportDetail_100909(myform, constring, Strdate, Enddate, cdt1, cdt2, RgSalePurchase, RgGoodBit, RGGrCategory, RGOrder, RgGoodsetting, RgLesOrZero, RGPartyNonMoving, PartyCode, RgWholesale, RGSearchItemname, RGWithMake, RGSearchMake, RGTotal, RGIncDec, RgInlcudefreecol, RgProductTotal, RGStockOnLastRate, RGNetRate, RgCase, cost1, uptoDate, RgWithTaxColumn, uptoDate1, Rgrate, RgTaxColums, LoginOperator, RptMenuPath, RptLegend)
                        End If
                    End If
                End If

                SK_FrmCusparty.Close()

                ' retval11 is emptied first, so nothing from an earlier run is carried into
                ' this result.
                retval11.Clear()
                retval11.Add("1", DispStack)
                retval11.Add("2", DispRecord)
                RdoCon3.Close()
                Return retval11
            End If
        End If


    End Function


End Class
