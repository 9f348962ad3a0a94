Imports System.Data.OleDb
Imports System.Collections.Specialized

Partial Public Class ReportEssMfg

#Region "Production reports"

    Public Function ProcessingReportDateWisePlanProduct(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal ConstringMain As String = "", Optional ByVal FileMain As String = "", Optional ByVal MainFileP As String = "") As Object
        On Error Resume Next
        If Not MfgBegin(myform, constring) Then Return Nothing
        Dim cn As New OleDbConnection
        pmsOpenConnection(cn)
        Dim Plans As String = MfgPickNames("SELECT batchtablename From batchtable Order By Batchtablename", " Batch Table Name", "Batch Table Name Selection", cn)
        cn.Close()
        If Plans Is Nothing Then Return Nothing
        Dim Ret As ListDictionary = MfgPush("Production-Plan Product Wise", myform, constring, DispStack, dispRecord, Plans)
        ar_ProcessingReportDateWisePlanProduct(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, Plans, New DataTable, LoginOperator, "", "", 0)
        Return Ret
    End Function

    ''' <summary>One line per processing of the period for the given plans ('A','B'): its serial, date, plan, batch, total in and out quantity.</summary>
    Public Sub ar_ProcessingReportDateWise(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal P_TName As String, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim cn As New OleDbConnection(constring)
        cn.Open()
        Dim dt As DataTable = MfgTable(cn, "Select Processingname, Dateofprocessing, Planforprocessing, BatchNo, Naration, Remarks, (Select Sum(Inpno1qty) From ProcessingInDetail Where ProcessingInDetail.Processingname = Processing.Processingname) As InQty," &
            " (Select Sum(Outpno1qty) From ProcessingOutDetail Where ProcessingOutDetail.Processingname = Processing.Processingname) As OutQty From Processing" &
            " Where Dateofprocessing Between ? And ? And Planforprocessing In (" & P_TName & ") Order By Dateofprocessing, Processingname", MfgDate(P_Dt1), MfgDate(P_Dt2))
        dtMain = MfgNewTable("Prod Serial", "Prod Date", "Plan For Pr.", "Batch No", "In Qty", "Out Qty", "Narration", "Remarks")
        Dim TIn, TOut As Double
        For Each r As DataRow In dt.Rows
            TIn += Val(r("InQty") & "") : TOut += Val(r("OutQty") & "")
            dtMain.Rows.Add(r("Processingname") & "", Format(r("Dateofprocessing"), "dd/MM/yyyy"), r("Planforprocessing") & "", r("BatchNo") & "", Val(r("InQty") & "").ToString, Val(r("OutQty") & "").ToString, r("Naration") & "", r("Remarks") & "")
        Next
        dtMain.Rows.Add("Total-" & dt.Rows.Count, "", "", "", TIn.ToString, TOut.ToString, "", "")
        MfgShow(myform, dtMain, "Date Plan Wise", "Production Report Date Wise From " & Format(MfgDate(P_Dt1), "dd/MM/yy") & " To " & Format(MfgDate(P_Dt2), "dd/MM/yy"))
        cn.Close()
    End Sub

    ''' <summary>Products made in the period (processing out detail), ordered by date (chktype3 0) or by product (1).</summary>
    Public Sub ar_MainProcessingReport(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal chktype3 As Integer, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim cn As New OleDbConnection(constring)
        cn.Open()
        Dim M As String = MfgMainDb(cn, constring)
        Dim dt As DataTable = MfgTable(cn, "Select Processing.Dateofprocessing, Processing.Processingname, Processing.Planforprocessing, ProcessingOutDetail.BatchNo, Product.Pname, ProcessingOutDetail.Outpno1qty, ProcessingOutDetail.Rate" &
            " From (Processing Inner Join ProcessingOutDetail On Processing.Processingname = ProcessingOutDetail.Processingname) Left Join " & M & "Product On ProcessingOutDetail.Outpno1 = Product.Pno1" &
            " Where Processing.Dateofprocessing Between ? And ? Order By " & If(chktype3 = 0, "Processing.Dateofprocessing, Processing.Processingname", "Product.Pname, Processing.Dateofprocessing"), MfgDate(P_Dt1), MfgDate(P_Dt2))
        dtMain = MfgNewTable("Prod Date", "Prod Serial", "Plan For Pr.", "Batch No", "Product Name", "Out Qty", "Rate", "Amount")
        Dim TQty, TAmt As Double
        For Each r As DataRow In dt.Rows
            Dim q As Double = Val(r("Outpno1qty") & ""), rt As Double = Val(r("Rate") & "")
            TQty += q : TAmt += q * rt
            dtMain.Rows.Add(Format(r("Dateofprocessing"), "dd/MM/yyyy"), r("Processingname") & "", r("Planforprocessing") & "", r("BatchNo") & "", r("Pname") & "", q.ToString, Format(rt, "0.00"), Format(q * rt, "0.00"))
        Next
        dtMain.Rows.Add("Total", "", "", "", "", TQty.ToString, "", Format(TAmt, "0.00"))
        MfgShow(myform, dtMain, "Production Report " & If(chktype3 = 0, "By Date", "By Product"), "Production Report From " & Format(MfgDate(P_Dt1), "dd/MM/yy") & " To " & Format(MfgDate(P_Dt2), "dd/MM/yy"))
        cn.Close()
    End Sub

    ''' <summary>
    ''' Production plan (stock status) of the picked protocols ('A','B'): each input material of the
    ''' protocol with the quantity the batch needs, the stock in the main database and the shortage.
    ''' </summary>
    Public Sub ar_ProductionPlan(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal P_TName As String, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim cn As New OleDbConnection(constring)
        cn.Open()
        Dim M As String = MfgMainDb(cn, constring)
        Dim dt As DataTable = MfgTable(cn, "Select Batchtable.Batchtablename, Batchtable.BatchSizeUnit, Batchtabledetail1.Pno, Product.Pname, Batchtabledetail1.Quantity, (Select Sum(Quantity) From " & M & "Stock Where Stock.Pno1 = Batchtabledetail1.Pno) As StockQty" &
            " From (Batchtable Inner Join Batchtabledetail1 On Batchtable.Batchtablename = Batchtabledetail1.Batchtablename) Left Join " & M & "Product On Batchtabledetail1.Pno = Product.Pno1" &
            " Where Batchtable.Batchtablename In (" & P_TName & ") Order By Batchtable.Batchtablename, Product.Pname")
        dtMain = MfgNewTable("PROTOCOL / PRODUCT", "BATCH SIZE / REQ. QTY", "STOCK", "SHORTAGE")
        Dim Last As String = Nothing
        For Each r As DataRow In dt.Rows
            If r("Batchtablename") & "" <> Last Then dtMain.Rows.Add(r("Batchtablename") & "", r("BatchSizeUnit") & "", "", "")
            Last = r("Batchtablename") & ""
            Dim Req As Double = Val(r("Quantity") & ""), Stk As Double = Val(r("StockQty") & "")
            dtMain.Rows.Add("   " & r("Pname"), Req.ToString, Stk.ToString, If(Req > Stk, (Req - Stk).ToString, ""))
        Next
        MfgShow(myform, dtMain, "Production Plan (Stock Status)", "Production Plan (Stock Status) As On " & Format(Now, "dd/MM/yy"))
        cn.Close()
    End Sub

#End Region

End Class
