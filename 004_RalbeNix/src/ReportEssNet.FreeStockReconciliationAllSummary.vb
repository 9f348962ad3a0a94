Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Fills myform's MSHFlexGrid1 with a free-stock summary: one row per product with rates,
    ''' opening, free receipts, free issues and closing, followed by a totals row. It opens its own
    ''' connection from constring and closes it at the end. myform is late bound, so it must expose
    ''' MSHFlexGrid1, Label3, Frame2, Text, Show and Hide.
    ''' </summary>
    Public Sub FreeStockReconciliationAllSummary(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal LoginOperator As String)
        ' Any runtime error moves on to the next statement, so a failed query or grid call does
        ' not stop the report. Cells that depend on it may stay blank or zero.
        On Error Resume Next
        Dim showMode As Object
        Dim clsErrorLog As New clsPmsErrorLog
        Dim cn23 As New ADODB.Connection
        Dim eSql As String, sSql As String
        cn23.Open(constring)

        ' The grid is cleared before its columns and rows are rebuilt below.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        Dim status As String
        Dim pbar As Integer, nor As Integer
        Dim no As Long
        Dim itotqty As Double, itotrecqty As Double, holdamt As Double, brkgamt As Double, shortageamt As Double
        Dim recamtsurp As Double, cramt As Double, saleoutamtsam As Double, recamtto As Double, saleamt As Double
        Dim recamtcrp As Double, itotopamt As Double, recamt1 As Double, itotissqty As Double, itotclosedqty As Double
        Dim itotcls As Double, itotopqty As Double, itotclstqty As Double, recamtsr As Double, recamttr As Double
        Dim itotissamt As Double, recamt As Double
        Dim syear As Date
        Dim temp1 As Double, replaceoutamt As Double, toutamt As Double, packamt As Double, relamt As Double
        Dim recamtretp As Double, itotrecamt As Double, opqty As Double, purdis As Double, tcommv4 As Double, temp2 As Double
        Dim irow As Integer
        Dim headings(30) As String

        Dim rsfreegrp1 As New ADODB.Recordset
        Dim rsPurc As New ADODB.Recordset
        Dim rspurcout As New ADODB.Recordset
        Dim rsCredit As New ADODB.Recordset
        Dim rsCredit1 As New ADODB.Recordset
        Dim rsCreditout As New ADODB.Recordset
        Dim rsTin As New ADODB.Recordset
        Dim rsTinnew As New ADODB.Recordset
        Dim rsNew As New ADODB.Recordset
        Dim rsSale As New ADODB.Recordset
        Dim rsToutNew As New ADODB.Recordset
        Dim rsSampleOutNew As New ADODB.Recordset
        Dim rsDebit As New ADODB.Recordset
        Dim rsShortage As New ADODB.Recordset
        Dim rsBreakage1 As New ADODB.Recordset
        Dim rsHold1 As New ADODB.Recordset
        Dim rsPayment As New ADODB.Recordset
        Dim rsSaleRet1 As New ADODB.Recordset
        Dim rsToutRet1 As New ADODB.Recordset
        Dim rsRelOut1 As New ADODB.Recordset
        Dim rsReplaceIn As New ADODB.Recordset
        Dim rsPack As New ADODB.Recordset
        Dim rsReplaceOut As New ADODB.Recordset
        Dim rsPNo As New ADODB.Recordset
        Dim rsrate As New ADODB.Recordset
        Dim rsrate1 As New ADODB.Recordset

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.text = "Sales & Stock Statement Free Statement[Summary]"
        myform.Label3.text = "Free Statement[Summary], Sales && Stock Statement From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        If showMode = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        itotrecqty = 0
        itotissqty = 0
        itotopamt = 0
        recamt1 = 0
        recamtto = 0
        recamtcrp = 0
        recamtsurp = 0
        saleamt = 0
        saleoutamtsam = 0
        cramt = 0
        shortageamt = 0
        brkgamt = 0
        holdamt = 0
        recamt = 0
        itotissamt = 0
        itotclstqty = 0
        itotcls = 0
        itotopqty = 0
        itotclosedqty = 0
        ' ReDim replaces the array with indexes 0-50, and only 1-15 are filled below.
        ReDim headings(50)
        Dim special As Double
        Dim i As Integer
        cdt1 = CType(cddt1, Date)
        cdt2 = CType(cddt2, Date)


        'active date range
        If UseReportDateUniv = False Then
            Dim rsdtst As New ADODB.Recordset
            With rsdtst
                eSql = "SELECT yearfrom, yearto,prefix From company"
                .Open(eSql, cn23, ADODB.CursorTypeEnum.adOpenStatic)
                ' A date equal to the bare midnight value counts as not chosen. In that case both
                ' ends of the range are taken from the company's yearfrom and yearto.
                If Not IsDate(cdt1) Or cdt1 = CType("12:00:00 AM", Date) Or _
                    Not IsDate(cdt2) Or cdt2 = CType("12:00:00 AM", Date) Then
                    cdt1 = .Fields("yearfrom").Value
                    Call cdt1.AddDays(-1)
                    cdt2 = .Fields("yearto").Value
                    Call cdt1.AddDays(1)
                    syear = .Fields("yearfrom").Value
                    Call cdt1.AddDays(-1)
                Else
                    cdt1 = cddt1
                    cdt2 = cddt2
                End If
                .Close()
            End With
            ' With UseReportDateUniv False the date dialog is always shown, and a return of 5
            ' leaves without building the report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                Exit Sub
            End If
        Else
            ' With UseReportDateUniv True the given dates are kept, and the dialog appears only
            ' when one of them is missing.
            If Not IsDate(cdt1) Or cdt1 = CType("12:00:00 AM", Date) Or _
                    Not IsDate(cdt2) Or cdt2 = CType("12:00:00 AM", Date) Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    Exit Sub
                End If
            End If
        End If
        Dim dd1 As String = Format(cdt1, "MM/dd/yyyy")
        Dim dd2 As String = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        Dim CEDate1 As Date
        Dim CEDate2 As Date
        Dim CEDifference
        Dim tdt As Date

        CEDate1 = cdt1
        CEDate2 = cdt2
        CEDifference = CEDate2 - CEDate1
        tdt = Format(cdt1.AddDays(-15), "dd/MM/yyyy")

        Dim prod As Integer
        rsPNo = Nothing
        rsPNo = New ADODB.Recordset
        ' The product count sizes the grid before the product rows are read.
        rsPNo.Open("select count(*) as ppno from  product ", cn23, ADODB.CursorTypeEnum.adOpenStatic)
        prod = rsPNo.Fields("ppno").Value
        rsPNo = Nothing
        rsPNo = New ADODB.Recordset
        rsPNo.Open("select product.* from  product order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)


        'free statement
        myform.text = "Sales & Stock Statement Free Statement[Summary]"
        ' The label is set again because the dates may have changed above. This text, cut to 200
        ' characters, is what the user log records.
        myform.Label3.text = "Sales && Stock Statement, Free Statement[Summary] From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        If rsPNo.RecordCount > 0 Then rsPNo.MoveFirst()
        special = 0
        i = 1
        ' Headings are 1-based. i ends at 15, which gives 15 columns, and heading n goes to column
        ' n - 1.
        headings(i) = "NO" : i = i + 1
        headings(i) = "PRODUCT NAME" : i = i + 1
        headings(i) = "COMPANY NAME" : i = i + 1
        headings(i) = "PACKING" : i = i + 1
        headings(i) = "MRP" : i = i + 1
        headings(i) = "S RATE" : i = i + 1
        headings(i) = "P RATE" : i = i + 1
        headings(i) = "OP QTY" : i = i + 1
        headings(i) = "OP AMT" : i = i + 1
        headings(i) = "REC QTY" : i = i + 1
        headings(i) = "REC AMT" : i = i + 1
        headings(i) = "ISSUE QTY" : i = i + 1
        headings(i) = "ISSUE AMT" : i = i + 1
        headings(i) = "CL QTY" : i = i + 1
        headings(i) = "CL AMT"
        myform.Frame2.Visible = True
        ' The grid needs one header row, one row per product, one spare row and the totals row.
        ' Example: 10 products give 13 rows, with the header on row 0, products on rows 1-10, row
        ' 11 blank and the totals on row 12.
        myform.MSHFlexGrid1.rows = prod + 3
        myform.MSHFlexGrid1.set_cols(i)
        myform.mshflexgrid1.fixedrows = 1
        For irow = 1 To i
            myform.MSHFlexGrid1.set_TextMatrix(0, irow - 1, headings(irow))
        Next
        myform.mshflexgrid1.set_ColWidth(0, 900)
        myform.mshflexgrid1.set_ColWidth(1, 3000)
        myform.mshflexgrid1.set_ColWidth(2, 2500)
        myform.MSHFlexGrid1.set_ColWidth(3, 1200)
        myform.MSHFlexGrid1.set_ColWidth(4, 1200)
        myform.mshflexgrid1.set_ColWidth(5, 1200)
        myform.mshflexgrid1.set_ColWidth(6, 1200)
        myform.mshflexgrid1.set_ColWidth(7, 1200)
        myform.mshflexgrid1.set_ColWidth(8, 1200)
        myform.mshflexgrid1.set_ColWidth(9, 1200)
        myform.mshflexgrid1.set_ColWidth(10, 1200)
        myform.mshflexgrid1.set_ColWidth(11, 1200)
        myform.mshflexgrid1.set_ColWidth(12, 1200)
        myform.mshflexgrid1.set_ColWidth(13, 1200)
        myform.mshflexgrid1.set_ColWidth(14, 1500)

        ' Alignment 1 is left-centre for the text columns, and 7 is right-centre for every number
        ' column.
        myform.mshflexgrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

        myform.mshflexgrid1.set_ColAlignment(1, 1) '1->Left Align
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

        myform.mshflexgrid1.set_ColAlignment(2, 1) '1->Left Align
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)

        myform.mshflexgrid1.set_ColAlignment(3, 1) '1->Left Align
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)

        myform.mshflexgrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)

        myform.mshflexgrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

        myform.mshflexgrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

        myform.mshflexgrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)

        myform.mshflexgrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)

        myform.mshflexgrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)

        myform.mshflexgrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)

        myform.mshflexgrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)

        myform.mshflexgrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)

        myform.mshflexgrid1.set_ColAlignment(13, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)

        myform.mshflexgrid1.set_ColAlignment(14, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(14, 7)

        Dim ppno As Long
        irow = 1


        'free purchase
        rsfreegrp1 = Nothing
        rsfreegrp1 = New ADODB.Recordset
        ' The date literal is month-first #MM-dd-yyyy#. Between includes both ends of the range.
        ' Every movement query below repeats this pattern.
        rsfreegrp1.Open("select pno1,sum(qtyfree) as m1ss2,sum(qtyfree*purchaserate) as m1ss4" _
        & " from  purchasedetail where sno in (select purchase.sno from  purchase" _
        & " where sdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)

        'free transferin
        rsTinnew = Nothing
        rsTinnew = New ADODB.Recordset
        rsTinnew.Open("select pno1,sum(qtyfree) as m8ss2,sum(qtyfree*purchaserate) as m8ss4" _
      & " from  transferindetail where sno in (select transferin.sno from  transferin" _
      & " where (sdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) )" _
      & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)

        'free Return
        rsCredit = Nothing
        rsCredit = New ADODB.Recordset
        ' Only detail rows with status 'F' are counted here. The same filter is applied to debit,
        ' sales return, transfer-out return and replace-in.
        rsCredit.Open("select pno1,sum(quantityfree) as m4ss3,sum(quantityfree*rate1) as m4ss2" _
        & " from  creditdetail where (creditno in (select credit.creditno from  credit" _
        & " where creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and status='F')" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)

        'free surplus
        rsNew = Nothing
        rsNew = New ADODB.Recordset
        rsNew.Open("select pno1,sum(freequantity) as m9ss2,sum(freequantity*rate) as m9ss3" _
        & " from  surplusdetail where invno in (select surplus.invno from  surplus" _
        & " where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)


        'free sale
        rsSale = Nothing
        rsSale = New ADODB.Recordset
        rsSale.Open("select pno1,sum(freequantity) as m10ss2,sum(freequantity*rate) as m10ss4" _
        & " from  saledetail where invno in (select sale.invno from  sale" _
        & " where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)

        'free transferout
        rsToutNew = Nothing
        rsToutNew = New ADODB.Recordset
        rsToutNew.Open("select pno1,sum(freequantity) as m11ss2,sum(freequantity*rate) as m11ss4" _
        & " from  transferoutdetail where invno in (select transferout.invno from  transferout" _
        & " where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)


        'free sampleout
        rsSampleOutNew = Nothing
        rsSampleOutNew = New ADODB.Recordset
        rsSampleOutNew.Open("select pno1,sum(freequantity) as m12ss2,sum(freequantity*rate) as m12ss4" _
        & " from  sampledetail where invno in (select sample.invno from  sample" _
        & " where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)

        'free debit
        rsDebit = Nothing
        rsDebit = New ADODB.Recordset
        rsDebit.Open("select pno1,sum(quantityfree) as m13ss3,sum(quantityfree*rate1) as m13ss2" _
        & " from  debitdetail where (creditno in (select debit.creditno from  debit" _
         & " where creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and status='F')" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)

        'free shortage
        rsShortage = Nothing
        rsShortage = New ADODB.Recordset
        rsShortage.Open("select pno1,sum(freequantity) as m14ss1,sum(freequantity*rate) as m14ss3" _
        & " from  shortagedetail where invno in (select shortage.invno from  shortage" _
        & " where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)



        'free breakage
        rsBreakage1 = Nothing
        rsBreakage1 = New ADODB.Recordset
        rsBreakage1.Open("select pno1,sum(freequantity) as m15ss2,sum(freequantity*rate) as m15ss3" _
         & " from  breakagedetail where invno in (select breakage.invno from  breakage" _
         & " where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)


        'free hold
        rsHold1 = Nothing
        rsHold1 = New ADODB.Recordset
        rsHold1.Open("select pno1,sum(freequantity) as m16ss2,sum(freequantity*rate) as m16ss3" _
      & " from  holddetail where invno in (select hold.invno from  hold" _
      & " where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" _
      & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)


        'free salreturn
        rsSaleRet1 = Nothing
        rsSaleRet1 = New ADODB.Recordset
        rsSaleRet1.Open("select pno1,sum(quantityfree) as m19ss3,sum(quantityfree*rate1) as m19ss2" _
        & " from  salesreturndetail where (creditno in (select sale.invno from  sale" _
        & " where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and status='F')" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)


        'free trasferout return
        rsToutRet1 = Nothing
        rsToutRet1 = New ADODB.Recordset
        rsToutRet1.Open("select pno1,sum(quantityfree) as m20ss3,sum(quantityfree*rate1) as m20ss2" _
        & " from  toutreturndetail where (creditno in (select transferout.invno from  transferout" _
         & " where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and status='F')" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)


        'free release
        rsRelOut1 = Nothing
        rsRelOut1 = New ADODB.Recordset
        rsRelOut1.Open("select pno1,sum(freequantity) as m21ss2,sum(freequantity*rate) as m21ss3" _
        & " from  releasedetail where invno in (select release.invno from  release" _
        & " where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)

        'free replacein
        rsReplaceIn = Nothing
        rsReplaceIn = New ADODB.Recordset
        rsReplaceIn.Open("select pno1,sum(quantityfree) as m22ss3,sum(quantityfree*rate1) as m22ss2" _
        & " from  replaceindetail where (creditno in (select replacein.creditno from  replacein" _
        & " where creditdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and status='F')" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)

        'free pack
        rsPack = Nothing
        rsPack = New ADODB.Recordset
        ' Pack rows are counted only when the pack header has convert set to false.
        rsPack.Open("select pno1,sum(freequantity) as m23ss2,sum(freequantity*rate) as m23ss4" _
        & " from  packdetail where invno in (select pack.invno from  pack" _
        & " where (invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#) and convert=false)" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)

        'free replaceout
        rsReplaceOut = Nothing
        rsReplaceOut = New ADODB.Recordset
        rsReplaceOut.Open("select pno1,sum(freequantity) as m24ss2,sum(freequantity*rate) as m24ss4" _
        & " from  replaceoutdetail where invno in (select replaceout.invno from  replaceout" _
        & " where invdate between #" & Format(cdt1, "MM-dd-yyyy") & "# and #" & Format(cdt2, "MM-dd-yyyy") & "#)" _
        & " group by pno1 order by pno1", cn23, ADODB.CursorTypeEnum.adOpenStatic)

        ' Every cursor starts at its first row before the walk. An empty result is left at EOF, so
        ' its section is passed over for every product.
        If rsfreegrp1.RecordCount > 0 Then rsfreegrp1.MoveFirst()
        If rsCredit.RecordCount > 0 Then rsCredit.MoveFirst()
        If rsNew.RecordCount > 0 Then rsNew.MoveFirst()
        If rsSale.RecordCount > 0 Then rsSale.MoveFirst()
        If rsToutNew.RecordCount > 0 Then rsToutNew.MoveFirst()
        If rsSampleOutNew.RecordCount > 0 Then rsSampleOutNew.MoveFirst()
        If rsDebit.RecordCount > 0 Then rsDebit.MoveFirst()
        If rsShortage.RecordCount > 0 Then rsShortage.MoveFirst()
        If rsBreakage1.RecordCount > 0 Then rsBreakage1.MoveFirst()
        If rsHold1.RecordCount > 0 Then rsHold1.MoveFirst()
        If rsPNo.RecordCount > 0 Then rsPNo.MoveFirst()
        If rsSaleRet1.RecordCount > 0 Then rsSaleRet1.MoveFirst()
        If rsToutRet1.RecordCount > 0 Then rsToutRet1.MoveFirst()
        If rsRelOut1.RecordCount > 0 Then rsRelOut1.MoveFirst()
        If rsReplaceIn.RecordCount > 0 Then rsReplaceIn.MoveFirst()
        If rsPack.RecordCount > 0 Then rsPack.MoveFirst()
        If rsReplaceOut.RecordCount > 0 Then rsReplaceOut.MoveFirst()
        tcommv4 = 0

        ' Every movement recordset and the product list are sorted by pno1, and this loop walks
        ' them together. A movement cursor moves forward only when its current row matches the
        ' product being written. Each grouped query gives at most one row per pno1, so one check
        ' per source per product is enough. A movement pno1 with no row in product never matches,
        ' and that cursor stays on it for the rest of the walk.
        Do While rsPNo.EOF = False
            nor = rsPNo.AbsolutePosition
            no = nor
            Dim stcriteria As String = "Sales & Stock Statement, Free Statement[Summary] From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            ' The first product opens the progress window and later products update it. A True
            ' result from pmsProcessStatus ends the sub at once, before the totals row and the
            ' user log are written.
            If Val(no) = 1 Then
                pbar = pmsSetProcess("Please Wait !!! Preparing Report.....", stcriteria)
            Else
                If pmsProcessStatus(pbar, "") Then Exit Sub
            End If
            'Product No.,  Name, Company,  Pack Size.
            status = "Gathering Information....."
            ' Per-product figures are cleared here; without this each row would carry the previous
            ' product's quantities and amounts. temp1, temp2, itotopamt, itotopqty and itotcls are
            ' not cleared, because they build the totals row across all products.
            itotqty = 0
            itotrecqty = 0
            itotissqty = 0
            recamt = 0
            itotissamt = 0
            tcommv4 = 0
            ' ppno is the product number that every movement row is matched against for this
            ' product.
            ppno = rsPNo.Fields("pno1").Value

            myform.MSHFlexGrid1.set_TextMatrix(irow, 0, Str(rsPNo.Fields("pno1").Value))
            myform.MSHFlexGrid1.set_TextMatrix(irow, 1, rsPNo.Fields("pname").Value)

            ' The company code is joined into the query text. If no party row matches, the company
            ' column stays blank.
            eSql = "select * from party where pcode=" & rsPNo.Fields("company").Value
            rsrate = Nothing
            rsrate = New ADODB.Recordset
            rsrate.Open(eSql, cn23, ADODB.CursorTypeEnum.adOpenStatic)
            If rsrate.RecordCount > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(irow, 2, LTrim(RTrim(rsrate.Fields("pname").Value)))
            End If

            ' Str puts a leading space on positive numbers, so both parts are trimmed. Example:
            ' pack1 10 and pack2 1 give "10 X 1".
            myform.MSHFlexGrid1.set_TextMatrix(irow, 3, LTrim(RTrim(Str(rsPNo.Fields("pack1").Value))) & " X " & LTrim(RTrim(Str(rsPNo.Fields("pack2").Value))))

            ' LAST picks one stock row's values per product out of all its stock rows. MRP, sale
            ' rate and purchase rate are all taken from that pick.
            sSql = "select LAST(STOCK.PURCHASERATE) AS PURCHASERATE,LAST(STOCK.MRP) AS MRP,LAST(STOCK.SALERATE) AS SALERATE,LAST(STOCK.traderate) AS traderate,LAST(STOCK.instrate) AS instrate,LAST(STOCK.netrate) AS netrate from stock WHERE pno1=" & LTrim(RTrim(Str(ppno)))
            rsrate1 = Nothing
            rsrate1 = New ADODB.Recordset
            rsrate1.Open(sSql, cn23, ADODB.CursorTypeEnum.adOpenStatic)
            If rsrate1.RecordCount > 0 Then
                ' A null rate leaves its cell empty. The format shows two decimals with at least
                ' one digit before the point, and quantities below use one decimal.
                If Not IsDBNull(rsrate1.Fields("mrp").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(irow, 4, Format(rsrate1.Fields("mrp").Value, "########0.00"))
                End If
                If Not IsDBNull(rsrate1.Fields("salerate").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(irow, 5, Format(rsrate1.Fields("salerate").Value, "########0.00"))
                End If
                If Not IsDBNull(rsrate1.Fields("purchaserate").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(irow, 6, Format(rsrate1.Fields("purchaserate").Value, "########0.00"))
                End If
            Else
                myform.MSHFlexGrid1.set_TextMatrix(irow, 4, "0.00")
                myform.MSHFlexGrid1.set_TextMatrix(irow, 5, "0.00")
                myform.MSHFlexGrid1.set_TextMatrix(irow, 6, "0.00")
            End If
            'Opening Qty
            opqty = ReturnOpeningStockFree(rsPNo.Fields("pno1").Value, cdt1, constring)
            ' itotqty starts from the opening quantity and becomes the closing quantity after all
            ' receipts and issues.
            itotqty = itotqty + Val(opqty)
            itotopqty = Val(itotopqty) + Val(opqty)
            purdis = 0

            If rsrate1.RecordCount > 0 Then
                If Not IsDBNull(rsrate1.Fields("purchaserate").Value) Then
                    purdis = rsrate1.Fields("purchaserate").Value
                End If
            End If
            'Opening Amt
            myform.MSHFlexGrid1.set_TextMatrix(irow, 7, Format(Val(opqty), "########0.0"))
            ' Opening value is the opening quantity times purdis. purdis stays 0 when the stock
            ' lookup gives a null purchase rate, and then the value shows 0.00. Example: 10 × 4.50
            ' = 45.00.
            myform.MSHFlexGrid1.set_TextMatrix(irow, 8, Format(purdis * Val(opqty), "########0.00"))
            itotopamt = Val(itotopamt) + purdis * Val(opqty)
            tcommv4 = Val(tcommv4) + purdis * Val(opqty)

            'Purchase
            If Not rsfreegrp1.EOF Then
                If rsfreegrp1.Fields("pno1").Value = ppno Then
                    ' Only a positive sum is counted; a zero or negative sum adds nothing.
                    ' Quantity and amount are checked separately, so one can be counted without
                    ' the other.
                    If rsfreegrp1.Fields("m1ss2").Value > 0 Then
                        itotqty = itotqty + rsfreegrp1.Fields("m1ss2").Value
                        itotrecqty = itotrecqty + rsfreegrp1.Fields("m1ss2").Value
                    End If
                    If rsfreegrp1.Fields("m1ss4").Value > 0 Then
                        recamt1 = recamt1 + rsfreegrp1.Fields("m1ss4").Value
                        recamt = recamt + rsfreegrp1.Fields("m1ss4").Value
                        temp1 = temp1 + rsfreegrp1.Fields("m1ss4").Value
                        itotrecamt = itotrecamt + rsfreegrp1.Fields("m1ss4").Value
                        tcommv4 = tcommv4 + rsfreegrp1.Fields("m1ss4").Value
                    End If
                    rsfreegrp1.MoveNext()
                End If
            End If
            'Transfer In
            If Not rsTinnew.EOF Then
                If rsTinnew.Fields("pno1").Value = ppno Then
                    If rsTinnew.Fields("m8ss2").Value > 0 Then
                        itotqty = itotqty + rsTinnew.Fields("m8ss2").Value
                        itotrecqty = itotrecqty + rsTinnew.Fields("m8ss2").Value
                    End If
                    If rsTinnew.Fields("m8ss4").Value > 0 Then
                        recamtto = recamtto + rsTinnew.Fields("m8ss4").Value
                        itotrecamt = itotrecamt = rsTinnew.Fields("m8ss4").Value
                        recamt = recamt + rsTinnew.Fields("m8ss4").Value
                        temp1 = temp1 + rsTinnew.Fields("m8ss4").Value
                        tcommv4 = tcommv4 + rsTinnew.Fields("m8ss4").Value
                    End If
                    rsTinnew.MoveNext()
                End If
            End If

            'free Replace Receipt
            If Not rsReplaceIn.EOF Then
                If rsReplaceIn.Fields("pno1").Value = ppno Then
                    If rsReplaceIn.Fields("m22ss3").Value > 0 Then
                        itotqty = itotqty + rsReplaceIn.Fields("m22ss3").Value
                        itotrecqty = itotrecqty + rsReplaceIn.Fields("m22ss3").Value
                    End If
                    If rsReplaceIn.Fields("m22ss2").Value > 0 Then
                        recamtretp = recamtretp + rsReplaceIn.Fields("m22ss2").Value
                        recamt = recamt + rsReplaceIn.Fields("m22ss2").Value
                        itotrecamt = itotrecamt = rsReplaceIn.Fields("m22ss2").Value
                        temp1 = temp1 + rsReplaceIn.Fields("m22ss2").Value
                        tcommv4 = tcommv4 + rsReplaceIn.Fields("m22ss2").Value
                    End If
                    rsReplaceIn.MoveNext()
                End If
            End If

            'free Release
            If Not rsRelOut1.EOF Then
                If rsRelOut1.Fields("pno1").Value = ppno Then
                    If rsRelOut1.Fields("m21ss2").Value > 0 Then
                        itotqty = itotqty + rsRelOut1.Fields("m21ss2").Value
                        itotrecqty = itotrecqty + rsRelOut1.Fields("m21ss2").Value
                    End If
                    If rsRelOut1.Fields("m21ss3").Value > 0 Then
                        relamt = relamt + rsRelOut1.Fields("m21ss3").Value
                        recamt = recamt + rsRelOut1.Fields("m21ss3").Value
                        itotrecamt = itotrecamt = rsRelOut1.Fields("m21ss3").Value
                        temp1 = temp1 + rsRelOut1.Fields("m21ss3").Value
                        tcommv4 = tcommv4 + rsRelOut1.Fields("m21ss3").Value
                    End If
                    rsRelOut1.MoveNext()
                End If
            End If

            'Credit
            If Not rsCredit.EOF Then
                If rsCredit.Fields("pno1").Value = ppno Then
                    If rsCredit.Fields("m4ss3").Value > 0 Then
                        itotqty = itotqty + rsCredit.Fields("m4ss3").Value
                        itotrecqty = itotrecqty + rsCredit.Fields("m4ss3").Value
                    End If
                    If rsCredit.Fields("m4ss2").Value > 0 Then
                        recamt = recamt + rsCredit.Fields("m4ss2").Value
                        recamtcrp = recamtcrp + rsCredit.Fields("m4ss2").Value
                        itotrecamt = itotrecamt = rsCredit.Fields("m4ss2").Value
                        temp1 = temp1 + rsCredit.Fields("m4ss2").Value
                        tcommv4 = tcommv4 + rsCredit.Fields("m4ss2").Value
                    End If
                    rsCredit.MoveNext()
                End If
            End If

            'Sales Return
            If Not rsSaleRet1.EOF Then
                If rsSaleRet1.Fields("pno1").Value = ppno Then
                    If rsSaleRet1.Fields("m19ss3").Value > 0 Then
                        itotqty = itotqty + rsSaleRet1.Fields("m19ss3").Value
                        itotrecqty = itotrecqty + rsSaleRet1.Fields("m19ss3").Value
                    End If
                    If rsSaleRet1.Fields("m19ss2").Value > 0 Then
                        recamt = recamt + rsSaleRet1.Fields("m19ss2").Value
                        recamtsr = recamtsr + rsSaleRet1.Fields("m19ss2").Value
                        itotrecamt = itotrecamt = rsSaleRet1.Fields("m19ss2").Value
                        temp1 = temp1 + rsSaleRet1.Fields("m19ss2").Value
                        tcommv4 = tcommv4 + rsSaleRet1.Fields("m19ss2").Value
                    End If
                    rsSaleRet1.MoveNext()
                End If
            End If

            'Transfer Out Return
            If Not rsToutRet1.EOF Then
                If rsToutRet1.Fields("pno1").Value = ppno Then
                    If rsToutRet1.Fields("m20ss3").Value > 0 Then
                        itotqty = itotqty + rsToutRet1.Fields("m20ss3").Value
                        itotrecqty = itotrecqty + rsToutRet1.Fields("m20ss3").Value
                    End If
                    If rsToutRet1.Fields("m20ss2").Value > 0 Then
                        recamt = recamt + rsToutRet1.Fields("m20ss2").Value
                        recamttr = recamttr + rsToutRet1.Fields("m20ss2").Value
                        itotrecamt = itotrecamt = rsToutRet1.Fields("m20ss2").Value
                        temp1 = temp1 + rsToutRet1.Fields("m20ss2").Value
                        tcommv4 = tcommv4 + rsToutRet1.Fields("m20ss2").Value
                    End If
                    rsToutRet1.MoveNext()
                End If
            End If

            'Surplus
            If Not rsNew.EOF Then
                If rsNew.Fields("pno1").Value = ppno Then
                    If rsNew.Fields("m9ss2").Value > 0 Then
                        itotqty = itotqty + rsNew.Fields("m9ss2").Value
                        itotrecqty = itotrecqty + rsNew.Fields("m9ss2").Value
                    End If
                    If rsNew.Fields("m9ss3").Value > 0 Then
                        recamtsurp = recamtsurp + rsNew.Fields("m9ss3").Value
                        recamt = recamt + rsNew.Fields("m9ss3").Value
                        itotrecamt = itotrecamt = rsNew.Fields("m9ss3").Value
                        temp1 = temp1 + rsNew.Fields("m9ss3").Value
                        tcommv4 = tcommv4 + rsNew.Fields("m9ss3").Value
                    End If
                    rsNew.MoveNext()
                End If
            End If

            ' The receipt columns are written here, after every receipt source has been merged and
            ' before any issue is subtracted. A receipt block moved below this point would still
            ' count in the closing quantity but would be left out of these columns.
            myform.MSHFlexGrid1.set_TextMatrix(irow, 9, itotrecqty)
            ' The receipt quantity is written without Format, so it shows as the number's default
            ' text.
            myform.MSHFlexGrid1.set_TextMatrix(irow, 10, Format(recamt, "########0.00"))

            'Pack
            If Not rsPack.EOF Then
                If rsPack.Fields("pno1").Value = ppno Then
                    If rsPack.Fields("m23ss2").Value > 0 Then
                        ' Each issue source lowers the running closing quantity and adds to the
                        ' issue columns.
                        itotqty = itotqty - rsPack.Fields("m23ss2").Value
                        itotissqty = itotissqty + rsPack.Fields("m23ss2").Value
                    End If
                    If rsPack.Fields("m23ss4").Value > 0 Then
                        packamt = packamt + rsPack.Fields("m23ss4").Value
                        temp2 = temp2 + rsPack.Fields("m23ss4").Value
                        itotissamt = itotissamt + rsPack.Fields("m23ss4").Value
                        tcommv4 = tcommv4 - rsPack.Fields("m23ss4").Value
                    End If
                    rsPack.MoveNext()
                End If
            End If

            'Sale
            If Not rsSale.EOF Then
                If rsSale.Fields("pno1").Value = ppno Then
                    If rsSale.Fields("m10ss2").Value > 0 Then
                        itotqty = itotqty - rsSale.Fields("m10ss2").Value
                        itotissqty = itotissqty + rsSale.Fields("m10ss2").Value
                    End If
                    If rsSale.Fields("m10ss4").Value > 0 Then
                        saleamt = saleamt + rsSale.Fields("m10ss4").Value
                        temp2 = temp2 + rsSale.Fields("m10ss4").Value
                        itotissamt = itotissamt + rsSale.Fields("m10ss4").Value
                        tcommv4 = tcommv4 - rsSale.Fields("m10ss4").Value
                    End If
                    rsSale.MoveNext()
                End If
            End If

            'Transfer Out
            If Not rsToutNew.EOF Then
                If rsToutNew.Fields("pno1").Value = ppno Then
                    If rsToutNew.Fields("m11ss2").Value > 0 Then
                        itotqty = itotqty - rsToutNew.Fields("m11ss2").Value
                        itotissqty = itotissqty + rsToutNew.Fields("m11ss2").Value
                    End If
                    If rsToutNew.Fields("m11ss4").Value > 0 Then
                        toutamt = toutamt + rsToutNew.Fields("m11ss4").Value
                        temp2 = temp2 + rsToutNew.Fields("m11ss4").Value
                        itotissamt = itotissamt + rsToutNew.Fields("m11ss4").Value
                        tcommv4 = tcommv4 - rsToutNew.Fields("m11ss4").Value
                    End If
                    rsToutNew.MoveNext()
                End If
            End If

            'Replace Out
            If Not rsReplaceOut.EOF Then
                If rsReplaceOut.Fields("pno1").Value = ppno Then
                    If rsReplaceOut.Fields("m24ss2").Value > 0 Then
                        itotqty = itotqty - rsReplaceOut.Fields("m24ss2").Value
                        itotissqty = itotissqty + rsReplaceOut.Fields("m24ss2").Value
                    End If
                    If rsReplaceOut.Fields("m24ss4").Value > 0 Then
                        replaceoutamt = replaceoutamt + rsReplaceOut.Fields("m24ss4").Value
                        toutamt = toutamt + rsReplaceOut.Fields("m24ss4").Value
                        temp2 = temp2 + rsReplaceOut.Fields("m24ss4").Value
                        itotissamt = itotissamt + rsReplaceOut.Fields("m24ss4").Value
                        tcommv4 = tcommv4 - rsReplaceOut.Fields("m24ss4").Value
                    End If
                    rsReplaceOut.MoveNext()
                End If
            End If

            'Sample
            If Not rsSampleOutNew.EOF Then
                If rsSampleOutNew.Fields("pno1").Value = ppno Then
                    If rsSampleOutNew.Fields("m12ss2").Value > 0 Then
                        itotqty = itotqty - rsSampleOutNew.Fields("m12ss2").Value
                        itotissqty = itotissqty + rsSampleOutNew.Fields("m12ss2").Value
                    End If
                    If rsSampleOutNew.Fields("m12ss4").Value > 0 Then
                        saleoutamtsam = saleoutamtsam + rsSampleOutNew.Fields("m12ss4").Value
                        temp2 = temp2 + rsSampleOutNew.Fields("m12ss4").Value
                        itotissamt = itotissamt + rsSampleOutNew.Fields("m12ss4").Value
                        tcommv4 = tcommv4 - rsSampleOutNew.Fields("m12ss4").Value
                    End If
                    rsSampleOutNew.MoveNext()
                End If
            End If


            'Debit
            If Not rsDebit.EOF Then
                If rsDebit.Fields("pno1").Value = ppno Then
                    If rsDebit.Fields("m13ss3").Value > 0 Then
                        itotqty = itotqty - rsDebit.Fields("m13ss3").Value
                        itotissqty = itotissqty + rsDebit.Fields("m13ss3").Value
                    End If
                    If rsDebit.Fields("m13ss2").Value > 0 Then
                        cramt = cramt + rsDebit.Fields("m13ss2").Value
                        temp2 = temp2 + rsDebit.Fields("m13ss2").Value
                        itotissamt = itotissamt + rsDebit.Fields("m13ss2").Value
                        tcommv4 = tcommv4 - rsDebit.Fields("m13ss2").Value
                    End If
                    rsDebit.MoveNext()
                End If
            End If

            'Shortage
            If Not rsShortage.EOF Then
                If rsShortage.Fields("pno1").Value = ppno Then
                    If rsShortage.Fields("m14ss1").Value > 0 Then
                        itotqty = itotqty - rsShortage.Fields("m14ss1").Value
                        itotissqty = itotissqty + rsShortage.Fields("m14ss1").Value
                    End If
                    If rsShortage.Fields("m14ss3").Value > 0 Then
                        shortageamt = shortageamt + rsShortage.Fields("m14ss3").Value
                        temp2 = temp2 + rsShortage.Fields("m14ss3").Value
                        itotissamt = itotissamt + rsShortage.Fields("m14ss3").Value
                        tcommv4 = tcommv4 - rsShortage.Fields("m14ss3").Value
                    End If
                    rsShortage.MoveNext()
                End If
            End If

            'Breakage
            If Not rsBreakage1.EOF Then
                If rsBreakage1.Fields("pno1").Value = ppno Then
                    If rsBreakage1.Fields("m15ss2").Value > 0 Then
                        itotqty = itotqty - rsBreakage1.Fields("m15ss2").Value
                        itotissqty = itotissqty + rsBreakage1.Fields("m15ss2").Value
                    End If
                    If rsBreakage1.Fields("m15ss3").Value > 0 Then
                        brkgamt = brkgamt + rsBreakage1.Fields("m15ss3").Value
                        temp2 = temp2 + rsBreakage1.Fields("m15ss3").Value
                        itotissamt = itotissamt + rsBreakage1.Fields("m15ss3").Value
                        tcommv4 = tcommv4 - rsBreakage1.Fields("m15ss3").Value
                    End If
                    rsBreakage1.MoveNext()
                End If
            End If

            'Hold
            If Not rsHold1.EOF Then
                If rsHold1.Fields("pno1").Value = ppno Then
                    If rsHold1.Fields("m16ss2").Value > 0 Then
                        itotqty = itotqty - rsHold1.Fields("m16ss2").Value
                        itotissqty = itotissqty + rsHold1.Fields("m16ss2").Value
                    End If
                    If rsHold1.Fields("m16ss3").Value > 0 Then
                        holdamt = holdamt + rsHold1.Fields("m16ss3").Value
                        temp2 = temp2 + rsHold1.Fields("m16ss3").Value
                        itotissamt = itotissamt + rsHold1.Fields("m16ss3").Value
                        tcommv4 = itotqty * rsPNo.Fields("purchaserate").Value
                    End If
                    rsHold1.MoveNext()
                End If
            End If

            ' rsrate and rsrate1 are reopened for every product, so they are closed at the end of
            ' each pass instead of being kept open across the walk.
            If Not IsNothing(rsrate) Then
                If rsrate.State = 1 Then rsrate.Close()
                rsrate = Nothing
            End If
            If Not IsNothing(rsrate1) Then
                If rsrate1.State = 1 Then rsrate1.Close()
                rsrate1 = Nothing
            End If


            'closing
            myform.MSHFlexGrid1.set_TextMatrix(irow, 11, Format(itotissqty, "########0.0"))
            myform.MSHFlexGrid1.set_TextMatrix(irow, 12, Format(itotissamt, "########0.00"))
            ' Closing quantity is opening plus all free receipts minus all free issues. Example:
            ' opening 10, receipts 5 and issues 3 give 12.
            myform.MSHFlexGrid1.set_TextMatrix(irow, 13, Format(itotqty, "########0.0"))
            ' Closing value uses the product's purchase rate from the stock lookup (purdis), as
            ' the opening value does. Receipt and issue amounts use each transaction's own rate,
            ' so opening plus receipts minus issues in value need not equal this column. Example:
            ' 12 × 4.50 = 54.00.
            myform.MSHFlexGrid1.set_TextMatrix(irow, 14, Format(itotqty * purdis, "########0.00"))
            itotcls = itotcls + itotqty * purdis
            irow = irow + 1
            rsPNo.MoveNext()

        Loop

        ' The movement recordsets are closed only after the last product, because the merge needs
        ' them open for the whole walk.
        If Not IsNothing(rsfreegrp1) Then
            If rsfreegrp1.State = 1 Then rsfreegrp1.Close()
            rsfreegrp1 = Nothing
        End If

        If Not IsNothing(rsCredit) Then
            If rsCredit.State = 1 Then rsCredit.Close()
            rsCredit = Nothing
        End If

        If Not IsNothing(rsTinnew) Then
            If rsTinnew.State = 1 Then rsTinnew.Close()
            rsTinnew = Nothing
        End If

        If Not IsNothing(rsNew) Then
            If rsNew.State = 1 Then rsNew.Close()
            rsNew = Nothing
        End If

        If Not IsNothing(rsSale) Then
            If rsSale.State = 1 Then rsSale.Close()
            rsSale = Nothing
        End If

        If Not IsNothing(rsToutNew) Then
            If rsToutNew.State = 1 Then rsToutNew.Close()
            rsToutNew = Nothing
        End If

        If Not IsNothing(rsSampleOutNew) Then
            If rsSampleOutNew.State = 1 Then rsSampleOutNew.Close()
            rsSampleOutNew = Nothing
        End If

        If Not IsNothing(rsDebit) Then
            If rsDebit.State = 1 Then rsDebit.Close()
            rsDebit = Nothing
        End If

        If Not IsNothing(rsShortage) Then
            If rsShortage.State = 1 Then rsShortage.Close()
            rsShortage = Nothing
        End If

        If Not IsNothing(rsBreakage1) Then
            If rsBreakage1.State = 1 Then rsBreakage1.Close()
            rsBreakage1 = Nothing
        End If

        If Not IsNothing(rsHold1) Then
            If rsHold1.State = 1 Then rsHold1.Close()
            rsHold1 = Nothing
        End If

        If Not IsNothing(rsSaleRet1) Then
            If rsSaleRet1.State = 1 Then rsSaleRet1.Close()
            rsSaleRet1 = Nothing
        End If

        If Not IsNothing(rsToutRet1) Then
            If rsToutRet1.State = 1 Then rsToutRet1.Close()
            rsToutRet1 = Nothing
        End If

        If Not IsNothing(rsRelOut1) Then
            If rsRelOut1.State = 1 Then rsRelOut1.Close()
            rsRelOut1 = Nothing
        End If

        If Not IsNothing(rsReplaceIn) Then
            If rsReplaceIn.State = 1 Then rsReplaceIn.Close()
            rsReplaceIn = Nothing
        End If

        If Not IsNothing(rsPack) Then
            If rsPack.State = 1 Then rsPack.Close()
            rsPack = Nothing
        End If

        If Not IsNothing(rsReplaceOut) Then
            If rsReplaceOut.State = 1 Then rsReplaceOut.Close()
            rsReplaceOut = Nothing
        End If

        If Not IsNothing(rsrate1) Then
            If rsrate1.State = 1 Then rsrate1.Close()
            rsrate1 = Nothing
        End If

        ' One row is skipped so the totals sit below a blank line.
        irow = irow + 1
        myform.MSHFlexGrid1.row = irow
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        ' irow now equals the product count plus 2, so irow - 2 is the number of product rows
        ' written. Example: 10 products leave irow at 12 and show "TOTAL : 10".
        myform.MSHFlexGrid1.set_TextMatrix(irow, 1, "TOTAL : " & Val(irow - 2))

        myform.MSHFlexGrid1.row = irow
        myform.MSHFlexGrid1.col = 8
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(irow, 8, Format(itotopamt, "########0.00"))

        myform.MSHFlexGrid1.row = irow
        myform.MSHFlexGrid1.col = 10
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        ' The receipt and issue totals come from temp1 and temp2, which add up only the positive
        ' amounts counted in each product's rows. The quantity columns get no total.
        myform.MSHFlexGrid1.set_TextMatrix(irow, 10, Format(temp1, "########0.00"))

        myform.MSHFlexGrid1.row = irow
        myform.MSHFlexGrid1.col = 12
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(irow, 12, Format(temp2, "########0.00"))

        myform.MSHFlexGrid1.row = irow
        myform.MSHFlexGrid1.col = 14
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(irow, 14, Format(itotcls, "########0.00"))

        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1


        irow = irow + 1
        pmsCloseProcess(pbar)

        ' The log entry uses the form title and the first 200 characters of the label.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        If Not IsNothing(rsPNo) Then
            If rsPNo.State = 1 Then rsPNo.Close()
            rsPNo = Nothing
        End If
        ' The recordsets opened on this connection are closed before the connection itself.
        cn23.Close()
        rsfreegrp1 = Nothing
        rsPurc = Nothing
        rspurcout = Nothing
        rsCredit = Nothing
        rsCredit1 = Nothing
        rsCreditout = Nothing
        rsTin = Nothing
        rsTinnew = Nothing
        rsNew = Nothing
        rsSale = Nothing
        rsToutNew = Nothing
        rsSampleOutNew = Nothing
        rsDebit = Nothing
        rsShortage = Nothing
        rsBreakage1 = Nothing
        rsSaleRet1 = Nothing
        rsToutRet1 = Nothing
        rsRelOut1 = Nothing
        rsReplaceIn = Nothing
        rsPack = Nothing
        rsReplaceOut = Nothing
        rsHold1 = Nothing
        rsPNo = Nothing
        rsrate1 = Nothing
        rsrate = Nothing
        GC.Collect()

    End Sub

End Class
