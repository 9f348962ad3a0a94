#Region "Imports..."
Option Strict Off
Option Explicit On


Imports ADODB

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.Compatibility.VB6

#End Region
Partial Public Class ReportEssNet

    ''' <summary>
    ''' The function asks for the period, the transaction type, the companies or groups and the
    ''' rate, then runs the detailed stock report. It returns retval11 holding the stack depth and
    ''' the record array. If any dialog is rejected or offers no rows, it ends without a return
    ''' value, so the caller gets Nothing.
    ''' </summary>
    Public Function MR_StockReport_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' From here on, any line that fails is skipped. Later steps then run with whatever values
        ' the variables already hold.
        On Error Resume Next
#Region "Dimensions..."
        Dim pccr As String
        Dim mday As String
        Dim syear As Object
        Dim kcrdate As Object
        Dim optget As Object
        Dim opti As Object
        Dim OP_Cl_Amt As Object
        Dim rptype As Object
        Dim OPPCCR As Object
        Dim optnetrate As Object
        Dim optstrate As Object
        Dim ONLYPCCR As Object
        Dim optinc As Object
        Dim Optno As Object
        Dim optcal As Object
        Dim optfreec As Object
        Dim Selection As String
        Dim optconsumer, FreeMatType As Object
        Dim Rslt As Object
        Dim pf As Object
        Dim CrDate As Object
        Dim crdate1 As Object
        Dim Stok As Object
        Dim rs As ADODB.Recordset
        Dim rsyear As ADODB.Recordset
        Dim qry As Object
        Dim obj As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        Dim rsetstk As Object
        Dim flg As Boolean
        Dim grpname As Object
        Dim SelectCmp As Object
        Dim GetRptHeader As Object
        Dim GetAddStk As Object
        Dim GetFY As Object
        Dim adjstockcal As Object
        Dim GetGR As Object
        Dim AllValue As Object
        Dim nexpFlg As Object

        Dim columndetail As Object
        Dim Addcmpcon As String
        Dim Name As String
        Dim RqField As Object


        Dim cmpcode, grpcode, fromgrpcode, togrpcode As Object
        Dim lastrecdate As Object
        Dim netvalue As Object
        Dim calexpirydt As Object
        Dim reorderqty As Object
        Dim sorttype, isreject As Object
        Dim detcal As Object
        Dim catcede As Object
        Dim compwisegrp, orderby, tabletype As Object
        Dim reportexp As Object
        Dim sql As String
        Dim logreportque As Object
        Dim lblShowQty As Object
        Dim cbShowQty As Object
        Dim GsCmpSumFilename As Object
        Dim FileNo As Object
        Dim LblDis As Object
        Dim TblDis As Object
        Dim txtperinc As String
        Dim lblperinc As String
        Dim Gs_det_Sum As Object
        Dim Putdot As Long
        Dim Paraval As Object
        Dim opticedetail As Object
        Dim stockonlastPurchaherate As Object
        Dim productwise As Object
        Dim splitrate, setrate, inst As Object
        Dim BASERATE, bSaleRate, BTRADERATE, BMRPRATE, BEXPDTRATE, BINSTRATE, BNETRATE, BLASTRATE, SSCHME As Object
        Dim RETE, PSALERATE, PTRADERATE, PINSTRATE, PNETRATE, PLASTRATE, PMRPRATE, PEXPDTRATE As String
        Dim strqryright As String
        Dim reslt As Object
        Dim Gs_DeptWiseUser As Object
        Dim GoDepartmentWise As Object
        Dim ReportExpDt As Object
        Dim gocomtot As Object
        Dim GoCinohide As Object
        Dim SK_Godeptcancel1 As Object
        Dim idx1 As Object
        Dim ListCols, ListWidth As Object
        Dim OptList, OptCols, OptWidth, OptTitle As Object
        Dim RateList, RateTitle, RateCols, RateWidth As Object
        Dim RateCaption, RateFormula, RateSel, ExpRateFormula, NearExpDays As Object

#End Region

        cn.Open(constring)

        ' The grid is emptied first, so an earlier report does not remain visible if this one
        ' stops early.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        Dim Firstexp As Boolean = False '//1427

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            rsyear = New ADODB.Recordset
            qry = "SELECT yearfrom, yearto,prefix From company"
            rsyear.Open(qry, cn, 3, -1)
            ' A Date with no time or day set reads as "12:00:00 AM", so that value counts as
            ' missing, just like a non-date.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                cdt1 = rsyear.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsyear.Fields("yearto").Value
                cdt1.AddDays(1)
                h_cdt1 = rsyear.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsyear.Close()
            ' A dialog result of 5 ends the function before any report is built.
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then cn.Close() : Exit Function
            End If
        End If

        ' Both strings are month first, built from the period chosen above.
        kcrdate = Format(cdt1, "MM/dd/yyyy")
        syear = Format(cdt2, "MM/dd/yyyy")
        ' These parameters are ByVal, so only the local copies change. The caller's dates are not
        ' updated.
        cddt1 = cdt1
        cddt2 = cdt2
        rptype = 2


        rs = New ADODB.Recordset
        rs.Open("Select * From Parameter", cn, 3, -1)


        ' If nearexpirydays is null, 180 days is used.
        If Not IsDBNull(rs.Fields("nearexpirydays").Value) Then
            Sk_ModCusparty.SK_FrmCusparty.Text1.Text = rs.Fields("nearexpirydays").Value
        Else
            Sk_ModCusparty.SK_FrmCusparty.Text1.Text = 180
        End If
        If rs.Fields("Useexpdate").Value = True Then 'for expiry in expiry mgt'
            nexpFlg = 1
        Else
            nexpFlg = 0
        End If

        NearExpDays = Sk_ModCusparty.SK_FrmCusparty.Text1.Text
        rs.Close()


        ' The dialog lists the items in the order written. Row 1 is SALE and row 2 is TRANSFEROUT,
        ' which is what the row tests below rely on.
        qry = "|SL|SALE,TRANSFEROUT"
        ListCols = "1"
        ListWidth = "3000"
        RqField = "SELECT TYPE"
        OptList = "|SL|COMPANY WISE, GROUP WISE"
        OptCols = "1"
        OptWidth = "3000"
        OptTitle = "SELECT GROUP"
        Call Sk_ModCusparty.Sk_LoadCusparty(qry, 1, RqField, ListWidth, ListCols, 1, cn, False, "", "", OptList, 1, OptTitle, OptWidth, OptCols, 2, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
        Else

            ' A grid with one row holds only the header, so there is nothing to choose and no
            ' report is run.
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                Sk_ModCusparty.SK_FrmCusparty.Close()
            Else
                ' If both types are ticked, or neither is, both are reported (3). Otherwise only
                ' SALE gives 1 and only TRANSFEROUT gives 2.
                If (Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
                    tabletype = 3
                ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    tabletype = 1
                ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    tabletype = 2
                End If
                ' Row 1 of the option grid is COMPANY WISE (1) and row 2 is GROUP WISE (2).
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
                    compwisegrp = 1
                Else
                    compwisegrp = 2
                End If


                detcal = 1
                catcede = 1
                reportexp = 0
                ' The same dialog form is reused for the second question. Clearing the grids keeps
                ' the first answers out of the row tests that follow.
                Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Clear()
                Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Clear()
                Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.Clear()
                Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid4.Clear()

                If compwisegrp = 1 Then
                    If ReportExpDt = False Then
                        ' Only products whose producttype is 'G', empty or null are listed.
                        qry = "Select Distinct Party.pname As Name,PARTY.PCODE From Product INNER JOIN Party On Product.Company = Party.Pcode where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  ORDER BY PARTY.PNAME"
                        RqField = "SELECT COMPAMY, PCODE"
                    Else
                        ' This form keeps only parties whose status reads Continue, ignoring case
                        ' and surrounding spaces.
                        qry = "Select Distinct Party.pname As Name,PARTY.PCODE From Product INNER JOIN Party On Product.Company = Party.Pcode where ucase(ltrim(rtrim(Party.status)))=ucase('Continue') and (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL )  ORDER BY PARTY.PNAME"
                        RqField = "SELECT COMPAMY, PCODE"
                    End If

                ElseIf compwisegrp = 2 Then
                    qry = "Select Distinct Groupname As Name From Product where (Product.producttype ='G' or Product.producttype ='' or Product.producttype is NULL ) Order By Groupname"
                    RqField = "SELECT GROUPNAME"
                End If

                ListCols = "1"
                ListWidth = "4000"
                Sk_ModCusparty.SK_FrmCusparty.Close()
                OptList = "|SL|FREE VALUE IN QTY,OP/CL AMT WITHOUT FREE,WITHOUT COMPANY/GROUP HEADING,FREE VALUE IN AMT,ALL PRODUCTS,ASK FOR INCREASE/DECREASE PER,INCLUDE FREE COL"
                If detcal = 1 Then
                    OptList = OptList & "SHOW PRODUCT TOTAL,USE NET RATE FOR SALE/TOUT,SHOW CASE,WITH TAX COL,WITH FREE OP AMT"
                Else
                    OptList = OptList & "STOCK VALUE ON LAST RATE,USE NET RATE FOR SALE/TOUT,SHOW CASE,WITH TAX COL,WITH FREE OP AMT"
                End If
                OptTitle = "SELECT OPTION"
                OptWidth = "4000"
                OptCols = "1"
                RateList = "|SL|PURCHASE RATE,SALE RATE,TRADE RATE,INST RATE,NET RATE,MRP RATE"
                RateTitle = "SELECT RETE"
                RateCols = "1"
                RateWidth = "4000"
                ' The dialog fills the box from its textBoxValue argument, so the value set from
                ' nearexpirydays at the start is passed there, and NearExpDays later reads whatever
                ' the box holds.
                Call Sk_ModCusparty.Sk_LoadCusparty(qry, 0, RqField, ListWidth, ListCols, 1, cn, False, "", "", RateList, 1, RateTitle, RateWidth, RateCols, 2, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", CStr(NearExpDays), "", False)

                ' A rejected second dialog ends without a report.
                If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then cn.Close() : Exit Function
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    Sk_ModCusparty.SK_FrmCusparty.Close()
                Else
                    Paraval = 0

                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                        Exit Function
                    Else

                        CrDate = ""
                        crdate1 = ""
                        ' Column 1 holds the tick, column 2 the first field of the list query and
                        ' column 3 the second. Row 0 is the header, so the loop starts at 1.
                        For idx1 = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 1) = 1 Then
                                If compwisegrp = 1 Then
                                    If grpcode = "" Then
                                        ' Single quotes are doubled before the name goes into the
                                        ' filter, so A'B becomes 'A''B'.
                                        grpcode = "Company = '" + Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2), "'", "''") + "'"
                                    Else
                                        ' Ticking A and B gives "Company = 'A' Or Company = 'B'".
                                        grpcode = grpcode & " Or Company = '" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2), "'", "''") & "'"
                                    End If

                                    If CrDate = "" Then
                                        CrDate = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 3)
                                    Else
                                        CrDate = CrDate & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 3)
                                    End If

                                Else
                                    If grpcode = "" Then
                                        grpcode = "GroupName = '" + Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2), "'", "''") + "'"
                                    Else
                                        grpcode = grpcode & " Or GroupName = '" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2), "'", "''") & "'"
                                    End If

                                    If crdate1 = "" Then
                                        crdate1 = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2) & "'"
                                    Else
                                        crdate1 = crdate1 & ",'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2) & "'"
                                    End If

                                End If
                                If fromgrpcode = "" Then
                                    fromgrpcode = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2)
                                Else
                                    ' The display list joins the names with "::", for example
                                    ' "A::B".
                                    fromgrpcode = fromgrpcode & "::" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2)
                                End If
                                Paraval = Paraval + 1
                            End If
                        Next idx1
                        ' When nothing is ticked, every listed row is taken, exactly as if all had
                        ' been ticked.
                        If Paraval = 0 Then
                            For idx1 = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                                If compwisegrp = 1 Then
                                    If grpcode = "" Then
                                        grpcode = "Company = '" + Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2), "'", "''") + "'"
                                    Else
                                        grpcode = grpcode & " Or Company = '" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2), "'", "''") & "'"
                                    End If

                                    If CrDate = "" Then
                                        CrDate = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 3)
                                    Else
                                        CrDate = CrDate & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 3)
                                    End If

                                Else
                                    If grpcode = "" Then
                                        grpcode = "GroupName = '" + Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2), "'", "''") + "'"
                                    Else
                                        grpcode = grpcode & " Or GroupName = '" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2), "'", "''") & "'"
                                    End If

                                    If crdate1 = "" Then
                                        crdate1 = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2) & "'"
                                    Else
                                        crdate1 = crdate1 & ",'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2) & "'"
                                    End If

                                End If
                                If fromgrpcode = "" Then
                                    fromgrpcode = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2)
                                Else
                                    fromgrpcode = fromgrpcode & "::" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(idx1, 2)
                                End If
                                Paraval = Paraval + 1
                            Next idx1
                        End If
                    End If
                    '************************************ From for rate,with free,cancel,setups,etc

                    optcal = 0
                    optget = 1
                    opticedetail = 2
                    stockonlastPurchaherate = 2
                    productwise = 2
                    ONLYPCCR = 2 'setups
                    optinc = 0
                    sorttype = 2
                    optcal = 0

                    setrate = ""
                    ' The rate expression always starts with four parts joined by ':$:' in a fixed
                    ' order: purchase, sale, MRP and net rate. Each ticked rate then appends one
                    ' more part. For example, ticking SALE and MRP gives six parts, with caption
                    ' "M.R.P.", because the last ticked row sets the caption and setrate.
                    RateFormula = "Format(First(Stock.Purchaserate),'########0.00#####') + ':$:' + Format(First(Stock.Salerate),'########0.00#####') + ':$:' + Format(First(Stock.MRP),'########0.00#####') + ':$:' + Format(First(Stock.Netrate),'########0.00#####')"
                    ' Rows 1 to 6 of the second grid follow the order of RateList: purchase, sale,
                    ' trade, inst, net, MRP.
                    If CBool(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1)) Then
                        setrate = "purchaserate"
                        RateCaption = "PUR RATE"
                        RateFormula = "" & RateFormula & " + ':$:' + Format(First(Stock.Purchaserate),'########0.00##')"
                        RateSel = 5
                    End If
                    If CBool(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1)) Then
                        setrate = "salerate"
                        RateCaption = "SALE RATE"
                        RateFormula = "" & RateFormula & " + ':$:' + Format(First(Stock.SaleRate),'########0.00##')"
                        RateSel = 5
                    End If
                    If CBool(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1)) Then
                        setrate = "traderate"
                        RateCaption = "TRADE RATE"
                        RateFormula = "" & RateFormula & " + ':$:' + Format(First(Stock.Traderate),'########0.00##')"
                        RateSel = 5
                    End If
                    If CBool(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(4, 1)) Then
                        setrate = "instrate"
                        RateCaption = "INST RATE"
                        RateFormula = "" & RateFormula & " + ':$:' + Format(First(Stock.InstRate),'########0.00##')"
                        RateSel = 5
                    End If
                    If CBool(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(5, 1)) Then
                        setrate = "netrate"
                        RateCaption = "NET RATE"
                        RateFormula = "" & RateFormula & " + ':$:' + Format(First(Stock.NetRate),'########0.00##')"
                        RateSel = 5
                    End If
                    If CBool(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(6, 1)) Then
                        setrate = "mrp"
                        RateCaption = "M.R.P."
                        RateFormula = "" & RateFormula & " + ':$:' + Format(First(Stock.Mrp),'########0.00##')"
                        RateSel = 5
                    End If
                    ' If no rate row was ticked, RateSel is still unset. In that case the purchase
                    ' rate becomes the appended part and the caption is PUR RATE.
                    If Val(RateSel) = 0 Then
                        RateCaption = "PUR RATE"
                        RateFormula = "" & RateFormula & " + ':$:' + Format(First(Stock.Purchaserate),'########0.00##')"
                    End If
                    ' This wraps RateFormula so that an expiry date, formatted dd/MM/yyyy, can
                    ' follow the rates. The test on the first expdate chooses between the form
                    ' with the date and the form without it.
                    ExpRateFormula = "iif(Not IsNull(First(Stock.expdate))," & RateFormula & " + ':$:' + Format(First(Stock.expdate),'dd/MM/yyyy')," & RateFormula & ")"
                    ' The day count is stored as a negative number, so 60 in the box gives -60.
                    ' The box is read here, after the dialog has closed. It was set from
                    ' nearexpirydays before the second dialog.
                    NearExpDays = 0 - Val(Sk_ModCusparty.SK_FrmCusparty.Text1.Text)
                    ' The connection is closed here. The detail report receives only the
                    ' connection string.
                    cn.Close()
                    If setrate = "" Then
                        setrate = "purchaserate"
                    End If


                    ' DispStack is passed ByVal, so this increment stays local. The caller gets
                    ' the new depth only through key "1" of the returned collection. DispRecord is
                    ' an array, so the element writes below do land in the caller's array.
                    DispStack = DispStack + 1
                    ' Column 0 holds the title and report id, column 1 the form and column 2 the
                    ' connection string. The later columns hold the values passed to
                    ' MR_StockReportDetail.
                    DispRecord(DispStack, 0) = "Stock Report " & "|PMS|" & 5 'REPORTID
                    DispRecord(DispStack, 1) = myform
                    DispRecord(DispStack, 2) = constring
                    DispRecord(DispStack, 3) = CStr(kcrdate)
                    DispRecord(DispStack, 4) = CStr(syear)
                    DispRecord(DispStack, 5) = CStr(cdt1)
                    DispRecord(DispStack, 6) = CStr(cdt2)
                    DispRecord(DispStack, 7) = CStr(rptype)
                    DispRecord(DispStack, 8) = CStr(tabletype) 'OPTION
                    DispRecord(DispStack, 9) = CStr(compwisegrp) 'OPTION
                    DispRecord(DispStack, 10) = CStr(detcal)
                    DispRecord(DispStack, 11) = CStr(catcede)
                    DispRecord(DispStack, 12) = CStr(reportexp)
                    DispRecord(DispStack, 14) = CStr(grpcode)
                    DispRecord(DispStack, 15) = CStr(fromgrpcode)
                    DispRecord(DispStack, 16) = CStr(optget)
                    DispRecord(DispStack, 17) = CStr(opticedetail)
                    DispRecord(DispStack, 18) = CStr(stockonlastPurchaherate)
                    DispRecord(DispStack, 19) = CStr(productwise)
                    DispRecord(DispStack, 20) = CStr(ONLYPCCR) 'setups
                    DispRecord(DispStack, 21) = CStr(optfreec)
                    DispRecord(DispStack, 22) = CStr(sorttype)
                    DispRecord(DispStack, 23) = CStr(optcal)
                    DispRecord(DispStack, 24) = CStr(Firstexp)
                    DispRecord(DispStack, 25) = CStr(SK_Godeptcancel1)
                    DispRecord(DispStack, 26) = CStr(RateCaption)
                    DispRecord(DispStack, 27) = CStr(RateFormula)
                    DispRecord(DispStack, 28) = CStr(RateSel)
                    DispRecord(DispStack, 29) = CStr(ExpRateFormula)
                    DispRecord(DispStack, 30) = CStr(NearExpDays)
                    DispRecord(DispStack, 13) = CStr(reslt)

                    MR_StockReportDetail(myform, constring, kcrdate, syear, cdt1, cdt2, rptype, tabletype, compwisegrp, detcal, catcede, reportexp, grpcode, fromgrpcode, optget, opticedetail, stockonlastPurchaherate, productwise, ONLYPCCR, optfreec, optinc, sorttype, optcal, Firstexp, SK_Godeptcancel1, RateCaption, RateFormula, RateSel, ExpRateFormula, NearExpDays, reslt, LoginOperator, RptMenuPath, RptLegend)
                    ' The dialog form is closed only after the detail report has been called.
                    Sk_ModCusparty.SK_FrmCusparty.Close()

#Region "CMS files create for VB2008"
                    ' retval11 is cleared on every call. Key "1" holds the stack depth and key "2"
                    ' the record array.
                    retval11.Clear()
                    retval11.Add("1", DispStack)
                    retval11.Add("2", DispRecord)
#End Region
                    Return retval11

                End If
            End If
        End If
        cn.Close()
    End Function
End Class
