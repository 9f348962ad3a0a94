Imports System.Data.OleDb

Partial Public Class ReportEssMfg

#Region "Stock evaluation without batch, sales and stock statements"

    ''' <summary>Stock of the main database summed per product over its batches, valued at each rate.</summary>
    Public Sub ar_StockStatusEvaluationWithOutBatch_Mfg(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim cn As New OleDbConnection(constring)
        cn.Open()
        Dim M As String = MfgMainDb(cn, constring)
        Dim dt As DataTable = MfgTable(cn, "Select Product.Pno1, Product.Pname, Product.Groupname, Sum(Stock.Quantity) As Qty, Sum(Stock.Quantity*Stock.Purchaserate) As PE, Sum(Stock.Quantity*Stock.Salerate) As SE, Sum(Stock.Quantity*Stock.Mrp) As ME," &
            " Sum(Stock.Quantity*Stock.Netrate) As NE, Sum(Stock.Quantity*Stock.Traderate) As TE, Sum(Stock.Quantity*Stock.Instrate) As IE From " & M & "Stock Inner Join " & M & "Product On Stock.Pno1 = Product.Pno1" &
            " Where Stock.Quantity > 0 Group By Product.Pno1, Product.Pname, Product.Groupname Order By Product.Pname")
        dtMain = MfgNewTable("No", "Name", "Group Name", "Qty", "P. Eva", "Sale Eva", "M.R.P. Eva", "Net Eva", "Trade Eva", "Inst. Eva")
        Dim Tot(6) As Double
        For Each r As DataRow In dt.Rows
            Dim v() As Double = {Val(r("Qty") & ""), Val(r("PE") & ""), Val(r("SE") & ""), Val(r("ME") & ""), Val(r("NE") & ""), Val(r("TE") & ""), Val(r("IE") & "")}
            For k As Integer = 0 To 6 : Tot(k) += v(k) : Next
            dtMain.Rows.Add(r("Pno1") & "", r("Pname") & "", r("Groupname") & "", v(0).ToString, Format(v(1), "0.00"), Format(v(2), "0.00"), Format(v(3), "0.00"), Format(v(4), "0.00"), Format(v(5), "0.00"), Format(v(6), "0.00"))
        Next
        dtMain.Rows.Add("", "TOTAL", "", Tot(0).ToString, Format(Tot(1), "0.00"), Format(Tot(2), "0.00"), Format(Tot(3), "0.00"), Format(Tot(4), "0.00"), Format(Tot(5), "0.00"), Format(Tot(6), "0.00"))
        MfgShow(myform, dtMain, "Evaluation All Without Item Wise", "Stock Evaluation Without Batch")
        cn.Close()
    End Sub

    Public Sub ar_StockReconciliationGroupDetail_Mfg(ByVal myform As Object, ByVal constring As String, ByVal Groups As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        MfgStockStatement(myform, constring, P_Dt1, P_Dt2, Groups, MfgPickedRow(1), MfgPickedRow(2) = 0, False, "Sales && Stock Statement Group Detail")
    End Sub

    Public Sub ar_StockReconciliationGroupGroupSummary_Mfg(ByVal myform As Object, ByVal constring As String, ByVal Groups As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        MfgStockStatement(myform, constring, P_Dt1, P_Dt2, Groups, MfgPickedRow(1), MfgPickedRow(2) = 0, True, "Sales && Stock Statement Group Summary")
    End Sub

    Public Sub ar_StockReconciliationAllDetail_Mfg(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal RateNo As Integer, ByVal WithoutFree As Object, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        MfgStockStatement(myform, constring, P_Dt1, P_Dt2, "", RateNo, Val(WithoutFree) = 1, False, "Sales && Stock Statement All Detail")
    End Sub

    Public Sub ar_StockReconciliationAllSummaryDetail_Mfg(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal RateNo As Integer, ByVal WithoutFree As Integer, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        MfgStockStatement(myform, constring, P_Dt1, P_Dt2, "", RateNo, WithoutFree = 1, True, "Sales && Stock Statement All Group Summary")
    End Sub

    ''' <summary>Ticked row of the pick list's grid 1 (rate list) or 2 (the "without free" box); 0 when none, -1 for grid 2 unticked.</summary>
    Private Function MfgPickedRow(ByVal Grid As Integer) As Integer
        Try
            Dim g As DataGridView = If(Grid = 1, SK_FrmCusparty.DataGridView1, SK_FrmCusparty.DataGridView2)
            For i As Integer = 0 To g.Rows.Count - 1
                If g.Rows(i).Cells(0).Value = True Then Return i
            Next
        Catch ex As Exception
        End Try
        Return If(Grid = 1, 0, -1)
    End Function

    ''' <summary>Summary line of the group just ended (group summaries only); the totals start again.</summary>
    Private Sub MfgGroupLine(ByVal dtMain As DataTable, ByVal ByGroup As Boolean, ByVal Grp As String, ByRef G() As Double)
        If ByGroup AndAlso Grp IsNot Nothing Then dtMain.Rows.Add(Grp, G(0).ToString, Format(G(1), "0.00"), G(2).ToString, Format(G(3), "0.00"), G(4).ToString, Format(G(5), "0.00"), G(6).ToString, Format(G(7), "0.00"))
        G = New Double(7) {}
    End Sub

    ''' <summary>
    ''' Sales and stock statement of the period: per product the opening stock, what came in
    ''' (purchase, stock transfer in, credit, production out) and went out (sale, stock transfer out,
    ''' debit, production in) and the closing stock, valued at the product's latest stock rate
    ''' (0 purchase, 1 sale, 2 trade, 3 inst, 4 net, 5 MRP). Groups ('A','B') limits the products;
    ''' ByGroup gives one summary line per group, else one detail line per product. WithoutFree leaves
    ''' free quantities out of the receipt and issue amounts.
    ''' </summary>
    Private Sub MfgStockStatement(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal Groups As String, ByVal RateNo As Integer, ByVal WithoutFree As Boolean, ByVal ByGroup As Boolean, ByVal Title As String)
        On Error Resume Next
        pmsConnectionString = constring
        Dim cn As New OleDbConnection(constring)
        cn.Open()
        Dim M As String = MfgMainDb(cn, constring)
        Dim d1 As Date = MfgDate(P_Dt1), d2 As Date = MfgDate(P_Dt2)
        ' caption | product column | quantity | free quantity | detail table | key | head table | date column | extra condition; the first four come in, the rest go out
        Dim Src() As String = {
            "PUR|pno1|qtybilled+qtyrepl|qtyfree|" & M & "purchasedetail|sno|" & M & "purchase|sdate|",
            "ST IN|pno1|qtybilled+qtyrepl|qtyfree|" & M & "transferindetail|sno|" & M & "transferin|sdate|",
            "CREDIT|pno1|quantity|quantityfree|" & M & "creditdetail|creditno|" & M & "credit|creditdate| and status='F'",
            "PROD OUT|outpno1|outpno1qty|0|processingoutdetail|processingname|processing|dateofprocessing|",
            "SALE|pno1|quantity+repqty|freequantity|" & M & "saledetail|invno|" & M & "sale|invdate|",
            "ST OUT|pno1|quantity+repqty|freequantity|" & M & "transferoutdetail|invno|" & M & "transferout|invdate|",
            "DEBIT|pno1|quantity|quantityfree|" & M & "debitdetail|creditno|" & M & "debit|creditdate| and status='F'",
            "PROD IN|inpno1|inpno1qty|0|processingindetail|processingname|processing|dateofprocessing|"}
        Dim Moves As New Dictionary(Of String, Double(,))
        For s As Integer = 0 To Src.Length - 1
            Dim f() As String = Src(s).Split("|"c)
            Dim dt As DataTable = MfgTable(cn, "Select " & f(1) & " As P, Sum(" & f(2) & ") As Q, Sum(" & f(3) & ") As F From " & f(4) & " Where " & f(5) & " In (Select " & f(5) & " From " & f(6) & " Where " & f(7) & " Between ? And ?)" & f(8) & " Group By " & f(1), d1, d2)
            For Each r As DataRow In dt.Rows
                If Not Moves.ContainsKey(r("P") & "") Then Moves(r("P") & "") = New Double(Src.Length - 1, 1) {}
                Moves(r("P") & "")(s, 0) = Val(r("Q") & "") + Val(r("F") & "")
                Moves(r("P") & "")(s, 1) = Val(r("F") & "")
            Next
        Next
        Dim RateCol As String = {"purchaserate", "salerate", "traderate", "instrate", "netrate", "mrp"}(RateNo)
        Dim Prods As DataTable = MfgTable(cn, "Select Pno1, Pname, Groupname From " & M & "Product" & If(Groups = "", "", " Where Groupname In (" & Groups & ")") & " Order By Groupname, Pname")
        Dim dtMain As DataTable
        If ByGroup Then
            dtMain = MfgNewTable("Group", "Op. Qty", "Op. Amt", "Rec. Qty", "Rec. Amt", "Issue Qty", "Issue. Amt", "Closing Qty", "Closing Amt")
        Else
            dtMain = MfgNewTable("No", "Name", "Rate", "Op. Qty", "Op. Amt")
            For s As Integer = 0 To Src.Length - 1
                dtMain.Columns.Add(Src(s).Split("|"c)(0) & " QTY")
            Next
            For Each h As String In {"TOTAL IN QTY", "TOTAL IN AMT", "TOTAL OUT QTY", "TOTAL OUT AMT", "Closing Qty", "Closing Amt"}
                dtMain.Columns.Add(h)
            Next
        End If
        Dim G(7) As Double, LastGroup As String = Nothing
        For i As Integer = 0 To Prods.Rows.Count - 1
            Dim Pno As String = Prods.Rows(i)("Pno1") & ""
            Dim Rt As DataTable = MfgTable(cn, "Select " & RateCol & " As R From " & M & "Stock Where Pno1 = ? Order By Pno2", Prods.Rows(i)("Pno1"))
            Dim Rate As Double = If(Rt.Rows.Count > 0, Val(Rt.Rows(Rt.Rows.Count - 1)("R") & ""), 0)
            Dim Op As Double = Val(ReturnOpeningStock_Mfg(CLng(Pno), d1) & "")
            Dim Mv(,) As Double = If(Moves.ContainsKey(Pno), Moves(Pno), New Double(Src.Length - 1, 1) {})
            Dim InQ As Double = 0, InF As Double = 0, OutQ As Double = 0, OutF As Double = 0
            For s As Integer = 0 To Src.Length - 1
                If s < 4 Then InQ += Mv(s, 0) : InF += Mv(s, 1) Else OutQ += Mv(s, 0) : OutF += Mv(s, 1)
            Next
            If Op = 0 AndAlso InQ = 0 AndAlso OutQ = 0 Then Continue For
            Dim Grp As String = Prods.Rows(i)("Groupname") & ""
            If Grp <> LastGroup Then
                MfgGroupLine(dtMain, ByGroup, LastGroup, G)
                If Not ByGroup Then dtMain.Rows.Add("", Grp)
                LastGroup = Grp
            End If
            Dim InAmt As Double = Rate * (InQ - If(WithoutFree, InF, 0)), OutAmt As Double = Rate * (OutQ - If(WithoutFree, OutF, 0))
            Dim Cl As Double = Op + InQ - OutQ
            If ByGroup Then
                Dim v() As Double = {Op, Rate * Op, InQ, InAmt, OutQ, OutAmt, Cl, Rate * Cl}
                For k As Integer = 0 To 7 : G(k) += v(k) : Next
            Else
                Dim Row As DataRow = dtMain.Rows.Add(Pno, Prods.Rows(i)("Pname") & "", Format(Rate, "0.00"), Op.ToString, Format(Rate * Op, "0.00"))
                For s As Integer = 0 To Src.Length - 1
                    Row(5 + s) = Mv(s, 0).ToString
                Next
                Row(5 + Src.Length) = InQ.ToString : Row(6 + Src.Length) = Format(InAmt, "0.00")
                Row(7 + Src.Length) = OutQ.ToString : Row(8 + Src.Length) = Format(OutAmt, "0.00")
                Row(9 + Src.Length) = Cl.ToString : Row(10 + Src.Length) = Format(Rate * Cl, "0.00")
            End If
        Next
        MfgGroupLine(dtMain, ByGroup, LastGroup, G)
        MfgShow(myform, dtMain, Title.Replace("&&", "&"), Title & " From : " & Format(d1, "dd/MM/yy") & " To " & Format(d2, "dd/MM/yy"))
        cn.Close()
    End Sub

#End Region

End Class
