Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' Four independent BackgroundWorkers, each with its own party or product code, connection string
''' and target grid. DoWork runs off the UI thread and only queries the database. Each
''' RunWorkerCompleted fills its grid on the thread that started the worker.
''' </summary>
Public Class pmsPartyProductInformation

    WithEvents bg As BackgroundWorker

    Private gObj1 As Object

    Private asPartyCode As Long
    Private asConnectionString As String

    Private asPendingTop As Boolean = False
    Private gPending1 As Object
    Private asPendingPartyCode As Long
    Private asPendingConnectionString As String

    Private gMostFrequent As Object

    Private asPartyCodeMostFrequent As Long
    Private asConnectionStringMostFrequent As String

    WithEvents bgMostFrequentProducts As BackgroundWorker

    Private OBJ2 As Object

    Private asProductCode2 As Long
    Private asConnectionString2 As String

    WithEvents bg2 As BackgroundWorker


    WithEvents bg4 As BackgroundWorker

    Private asPartyCode4 As Long
    Private gObj4 As Object
    Private gObjTop4 As Object
    Private asConnectionString4 As String
    ''' <summary>
    ''' Set to 1 once bg4's result has been drawn. This stops a second drawing until the next call.
    ''' </summary>
    Private CHK4 As Integer = 0
    Public Sub New()
        ' WorkerSupportsCancellation must be True for CancelAsync to be allowed on each worker.
        On Error Resume Next
        bg = New BackgroundWorker
        bg.WorkerSupportsCancellation = True

        bgMostFrequentProducts = New BackgroundWorker
        bgMostFrequentProducts.WorkerSupportsCancellation = True

        bg2 = New BackgroundWorker
        bg2.WorkerSupportsCancellation = True

        bg4 = New BackgroundWorker
        bg4.WorkerSupportsCancellation = True


    End Sub


#Region " TOP INVOICES OF PARTY BACKGROUND WORKER CODE "
    Private Sub bg_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg.DoWork
        ' Errors are skipped in every DoWork. A failed connection or query leaves an empty table
        ' as the result, which draws as a header plus one blank row.
        On Error Resume Next
        ' Cancellation is checked once, before any query. A request made after this point has no
        ' effect on the running work.
        If bg.CancellationPending Then
            ' Code to handle the cancellation, 
            ' cleanup etc.
            e.Cancel = True
            If bg.WorkerSupportsCancellation Then
                bg.CancelAsync()
            End If
            Exit Sub
        End If

        Dim CON As OleDb.OleDbConnection
        Dim RowsCount As Integer
        Dim SQLstring As String
        Dim DA As OleDb.OleDbDataAdapter
        Dim DT As DataTable
        Dim asSaleMan As String
        Dim RTable As DataTable = New DataTable

        asSaleMan = ""
        SQLstring = ""
        CON = New OleDb.OleDbConnection()
        CON.ConnectionString = asConnectionString
        CON.Open()

        DA = New OleDb.OleDbDataAdapter()
        SQLstring = "select * from parameter2 where ucase(fieldname1)='CUSTINFO'"
        Dim dt10 As New DataTable()
        DA = New OleDb.OleDbDataAdapter(SQLstring, CON)
        DA.Fill(dt10)

        RowsCount = 10
        If dt10.Rows.Count > 0 Then
            If Not IsDBNull(dt10.Rows(0)("FiledUsedName")) Then
                ' FiledUsedName holds a comma list: item 0 is the invoice count and item 1 is the
                ' product count. For "15,20" this worker shows 15 invoices. A missing, zero or
                ' non-numeric item keeps the default of 10.
                Dim asArr() As String = Split(dt10.Rows(0)("FiledUsedName"), ",")
                Dim RCnt As Integer = 0
                If asArr.Length > 0 Then
                    RCnt = Val(asArr(0))
                End If
                If RCnt > 0 Then
                    RowsCount = RCnt
                End If

            End If

        End If

        ' The count always ends within 1..99 before it goes into TOP.
        If RowsCount > 99 Then
            RowsCount = 99
        ElseIf RowsCount < 1 Then
            RowsCount = 10
        End If

        ' TOP takes the newest invoices because of INVDATE DESC. FORMAT, IIF and UCASE are Jet/ACE
        ' SQL, so the connection must use that provider. Only invoicetype 1 shows as CASH; every
        ' other value shows CREDIT.
        SQLstring = "SELECT TOP " & RowsCount.ToString & " sale.invno, FORMAT(sale.invdate,'dd/MM/yy') as idate, " & _
                        " format(sale.gross,'########0.00') as grs, sale.noitem, " & _
                        " format(sale.prodwisetax,'#######0.00##') as STax," & _
                        "format(sale.prodwisediscount,'#######0.00##') as SDisc, " & _
                        " iif(sale.invoicetype=1,'CASH','CREDIT') AS ITYPE " & _
                        "FROM sale " & _
                        " WHERE PCODE = " & asPartyCode.ToString & _
                        " ORDER BY INVDATE DESC,SERIESNAME,CSNO DESC"


        DT = New DataTable
        DT.TableName = "aa"
        DA = New OleDb.OleDbDataAdapter(SQLstring, CON)
        DA.Fill(DT)

        CON.Close()
        e.Result = DT

    End Sub
    ''' <summary>
    ''' If bg is still busy, the new request is kept and started when the running work completes;
    ''' the older result is then not drawn.
    ''' </summary>
    Public Sub asShowTopInvoices(ByVal PartyCode As String, ByVal ConnectionString As String, ByVal GridObj As Object)
        On Error Resume Next
        If bg.IsBusy Then
            gPending1 = GridObj
            asPendingPartyCode = Val(PartyCode)
            asPendingConnectionString = ConnectionString
            asPendingTop = True
            Exit Sub
        End If
        gObj1 = GridObj
        asPartyCode = Val(PartyCode)
        asConnectionString = ConnectionString
        bg.RunWorkerAsync()
    End Sub
    Private Sub bg_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg.RunWorkerCompleted
        On Error Resume Next
        If bg.IsBusy() Then Exit Sub
        If asPendingTop Then
            asPendingTop = False
            gObj1 = gPending1
            asPartyCode = asPendingPartyCode
            asConnectionString = asPendingConnectionString
            bg.RunWorkerAsync()
            Exit Sub
        End If
        Dim DT1 As DataTable

        ' Keeps an empty table when e.Result cannot be read, as happens after a cancelled run.
        DT1 = New DataTable
        DT1 = e.Result

        ' Clearing rows and columns first removes any earlier contents before the layout is
        ' rebuilt.
        gObj1.rows = 0
        gObj1.set_cols(0)

        gObj1.rows = 1
        gObj1.set_cols(7)
        gObj1.set_TextMatrix(0, 0, "INVNO")
        gObj1.set_TextMatrix(0, 1, "DATE")
        gObj1.set_TextMatrix(0, 2, "GROSS")
        gObj1.set_TextMatrix(0, 3, "ITM")
        gObj1.set_TextMatrix(0, 4, "TAX")
        gObj1.set_TextMatrix(0, 5, "DISC")
        gObj1.set_TextMatrix(0, 6, "TYPE")

        gObj1.set_ColWidth(0, 1000)
        gObj1.set_ColWidth(1, 900)
        gObj1.set_ColWidth(2, 1300)
        gObj1.set_ColWidth(3, 500)
        gObj1.set_ColWidth(4, 800)
        gObj1.set_ColWidth(5, 800)
        gObj1.set_ColWidth(6, 800)


        gObj1.set_ColAlignmentFixed(0, 3)
        gObj1.set_ColAlignmentFixed(1, 3)
        gObj1.set_ColAlignmentFixed(2, 3)
        gObj1.set_ColAlignmentFixed(3, 3)
        gObj1.set_ColAlignmentFixed(4, 3)
        gObj1.set_ColAlignmentFixed(5, 3)
        gObj1.set_ColAlignmentFixed(6, 3)

        gObj1.set_ColAlignment(0, 1)
        gObj1.set_ColAlignment(1, 1)
        gObj1.set_ColAlignment(2, 7)
        gObj1.set_ColAlignment(3, 1)
        gObj1.set_ColAlignment(4, 7)
        gObj1.set_ColAlignment(5, 7)
        gObj1.set_ColAlignment(6, 1)

        Dim ii As Integer

        ii = 1
        Dim irow As Integer
        If DT1.Rows.Count > 0 Then

            For irow = 0 To DT1.Rows.Count - 1
                gObj1.rows = gObj1.rows + 1
                gObj1.set_TextMatrix(ii, 0, DT1.Rows(irow).Item(0))
                gObj1.set_TextMatrix(ii, 1, DT1.Rows(irow).Item(1))
                gObj1.set_TextMatrix(ii, 2, DT1.Rows(irow).Item(2))
                gObj1.set_TextMatrix(ii, 3, DT1.Rows(irow).Item(3))
                gObj1.set_TextMatrix(ii, 4, DT1.Rows(irow).Item(4))
                gObj1.set_TextMatrix(ii, 5, DT1.Rows(irow).Item(5))
                gObj1.set_TextMatrix(ii, 6, DT1.Rows(irow).Item(6))
                ii = ii + 1
            Next
        Else
            ' Adds one blank row so that a non-fixed row exists when FixedRows = 1 is set below.
            gObj1.rows = gObj1.rows + 1
        End If


        gObj1.FixedRows = 1
        gObj1.BackColorFixed = Color.FromArgb(0, 192, 0)
        gObj1.ForeColorFixed = Color.White

    End Sub
#End Region

#Region " TOP PRODUCTS FOR PARTY BACKGROUND WORKER CODE "
    Private Sub bgMostFrequentProducts_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgMostFrequentProducts.DoWork
        On Error Resume Next
        If bgMostFrequentProducts.CancellationPending Then
            ' Code to handle the cancellation, 
            ' cleanup etc.
            e.Cancel = True
            If bgMostFrequentProducts.WorkerSupportsCancellation Then
                bgMostFrequentProducts.CancelAsync()
            End If
            Exit Sub
        End If

        Dim CON As OleDb.OleDbConnection
        Dim RowsCount As Integer
        Dim SQLstring As String
        Dim DA As OleDb.OleDbDataAdapter
        Dim DT As DataTable
        Dim asSaleMan As String
        Dim RTable As DataTable = New DataTable

        asSaleMan = ""
        SQLstring = ""
        CON = New OleDb.OleDbConnection()
        CON.ConnectionString = asConnectionStringMostFrequent
        CON.Open()

        DA = New OleDb.OleDbDataAdapter()
        SQLstring = "select * from parameter2 where ucase(fieldname1)='CUSTINFO'"
        Dim dt10 As New DataTable()
        DA = New OleDb.OleDbDataAdapter(SQLstring, CON)
        DA.Fill(dt10)

        RowsCount = 10
        If dt10.Rows.Count > 0 Then
            If Not IsDBNull(dt10.Rows(0)("FiledUsedName")) Then
                Dim asArr() As String = Split(dt10.Rows(0)("FiledUsedName"), ",")
                Dim RCnt As Integer = 0
                If asArr.Length > 1 Then
                    RCnt = Val(asArr(1))
                End If
                If RCnt > 0 Then
                    RowsCount = RCnt
                End If

            End If

        End If

        If RowsCount > 99 Then
            RowsCount = 99
        ElseIf RowsCount < 1 Then
            RowsCount = 10
        End If

        SQLstring = "SELECT TOP " & RowsCount.ToString & " K.PNO1,P.PNAME,K.TOT, LTRIM(RTRIM(P.PACK1))+'X'+LTRIM(RTRIM(PACK2)) AS PACKING, SUM(ST.QUANTITY) AS totStock," & _
                        "K.AA AS RATE, " & _
                        " K.SCHEME,K.DISC,K.QTY,K.FREE,K.TAX,k.orgrate " & _
                        " FROM  (((select a.pno1, a.tot," & _
                        " LAST(s.RATE) AS AA, LAST(S.DISCOUNTPER) AS dISC, LAST(S.SCHEME) AS sCHEME, LAST(S.QUANTITY) AS QTY, " & _
                        " LAST(S.FREEQUANTITY) AS FREE,LAST(S.TAXPER) AS TAX,last(s.orgrate) as orgrate " & _
                        " from (select  pno1, sum(tot) as tot " & _
                        " from   (SELECT 'SALE' AS T,PNO1, SUM(QUANTITY+FREEQUANTITY+REPQTY) AS TOT " & _
                        " FROM SALEDETAIL where invno in (select invno from sale where pcode=" & asPartyCodeMostFrequent.ToString & ") " & _
                        "   GROUP BY PNO1  " & _
                        "   UNION " & _
                        " SELECT 'TOUT' AS T,PNO1," & _
                        "   SUM(QUANTITY+FREEQUANTITY+REPQTY) AS TOT FROM TRANSFEROUTDETAIL " & _
                        " where invno in (select invno from transferout where pcode=" & asPartyCodeMostFrequent.ToString & ")" & _
                        " " & _
                        " GROUP BY PNO1)  group by pno1) as a left join saledetail s on a.pno1=s.pno1 GROUP BY  a.pno1, a.tot) AS K LEFT JOIN PRODUCT P" & _
                        " ON K.PNO1=P.PNO1) LEFT JOIN STOCK ST ON P.PNO1=ST.PNO1) group by K.PNO1,P.PNAME,K.TOT," & _
                        " LTRIM(RTRIM(P.PACK1))+'X'+LTRIM(RTRIM(PACK2)),K.AA ,K.SCHEME,K.DISC,K.QTY, K.FREE,K.TAX,k.orgrate ORDER BY K.TOT DESC"


        DT = New DataTable
        DT.TableName = "tblMostFrequentProducts"
        DA = New OleDb.OleDbDataAdapter(SQLstring, CON)
        DA.Fill(DT)

        CON.Close()
        e.Result = DT

    End Sub
    ''' <summary>
    ''' The number of products comes from item 1 of the CUSTINFO list and follows the same 1..99
    ''' range and default of 10 as the invoices.
    ''' </summary>
    Public Sub asShowMostFrequentProducst(ByVal PartyCode As String, ByVal ConnectionString As String, ByVal GridObj As Object)
        On Error Resume Next
        gMostFrequent = GridObj
        asPartyCodeMostFrequent = Val(PartyCode)
        asConnectionStringMostFrequent = ConnectionString
        bgMostFrequentProducts.RunWorkerAsync()
    End Sub

    Private Sub bgMostFrequentProducts_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgMostFrequentProducts.RunWorkerCompleted
        On Error Resume Next
        If bgMostFrequentProducts.IsBusy() Then Exit Sub
        Dim DT2 As DataTable

        DT2 = New DataTable
        DT2 = e.Result

        gMostFrequent.rows = 0
        gMostFrequent.set_cols(0)

        gMostFrequent.rows = 1
        gMostFrequent.set_cols(5)
        gMostFrequent.set_TextMatrix(0, 0, "CODE")
        gMostFrequent.set_TextMatrix(0, 1, "PRODUCT")
        gMostFrequent.set_TextMatrix(0, 2, "TOTAL")
        gMostFrequent.set_TextMatrix(0, 3, "STOCK")
        gMostFrequent.set_TextMatrix(0, 4, "PACK")

        gMostFrequent.set_ColWidth(0, 900)
        gMostFrequent.set_ColWidth(1, 1900)
        gMostFrequent.set_ColWidth(2, 800)
        gMostFrequent.set_ColWidth(3, 1000)
        gMostFrequent.set_ColWidth(4, 800)

        gMostFrequent.set_ColAlignmentFixed(0, 3)
        gMostFrequent.set_ColAlignmentFixed(1, 3)
        gMostFrequent.set_ColAlignmentFixed(2, 3)
        gMostFrequent.set_ColAlignmentFixed(3, 3)
        gMostFrequent.set_ColAlignmentFixed(4, 3)


        gMostFrequent.set_ColAlignment(0, 1)
        gMostFrequent.set_ColAlignment(1, 1)
        gMostFrequent.set_ColAlignment(2, 7)
        gMostFrequent.set_ColAlignment(3, 7)
        gMostFrequent.set_ColAlignment(4, 1)


        Dim ii As Integer

        ii = 1
        Dim irow As Integer
        If DT2.Rows.Count > 0 Then

            For irow = 0 To DT2.Rows.Count - 1
                gMostFrequent.rows = gMostFrequent.rows + 1
                ' Values are read by column name. The rate, scheme, discount, quantity, free and
                ' tax columns of the query are not placed in the grid.
                gMostFrequent.set_TextMatrix(ii, 0, DT2.Rows.Item(irow).Item("PNO1"))
                gMostFrequent.set_TextMatrix(ii, 1, DT2.Rows.Item(irow).Item("PNAME"))
                gMostFrequent.set_TextMatrix(ii, 2, DT2.Rows.Item(irow).Item("TOT"))
                gMostFrequent.set_TextMatrix(ii, 3, DT2.Rows.Item(irow).Item("TOTSTOCK"))
                gMostFrequent.set_TextMatrix(ii, 4, DT2.Rows.Item(irow).Item("PACKING"))
                ii = ii + 1
            Next
        Else
            gMostFrequent.rows = gMostFrequent.rows + 1
        End If


        gMostFrequent.FixedRows = 1
        gMostFrequent.BackColorFixed = Color.FromArgb(0, 192, 0)
        gMostFrequent.ForeColorFixed = Color.White

    End Sub
#End Region


#Region "SIMILAR PRODUCTS BY COMPOSITION BACKGROUND WORKER CODE"
    Private Sub bg2_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg2.DoWork
        On Error Resume Next
        If bg2.CancellationPending Then
            ' Code to handle the cancellation, 
            ' cleanup etc.
            e.Cancel = True
            If bg2.WorkerSupportsCancellation Then
                bg2.CancelAsync()
            End If
            Exit Sub
        End If

        Dim CON As OleDb.OleDbConnection
        Dim SQLstring, SQL22 As String
        Dim DA As OleDb.OleDbDataAdapter
        Dim DT, DT22 As DataTable

        Dim RTable As DataTable = New DataTable
        Dim ii As Integer
        Dim asCompNos As String
        asCompNos = ""

        SQLstring = ""
        CON = New OleDb.OleDbConnection()
        CON.ConnectionString = asConnectionString2
        CON.Open()

        SQL22 = "SELECT COMPNO " & _
            "FROM PRODCOMPDETAIL WHERE PNO=" & asProductCode2
        DT22 = New DataTable
        DA = New OleDb.OleDbDataAdapter
        DA = New OleDb.OleDbDataAdapter(SQL22, CON)
        DA.Fill(DT22)
        asCompNos = ""
        ' Builds the IN list from the chosen product's composition numbers. For example, rows 4
        ' and 9 give "4,9".
        For ii = 0 To DT22.Rows.Count - 1
            If asCompNos = "" Then
                asCompNos = DT22.Rows.Item(ii).Item("COMPNO")
            Else
                asCompNos = asCompNos & "," & DT22.Rows.Item(ii).Item("COMPNO")
            End If
        Next
        SQLstring = ""

        SQLstring = "SELECT distinct product.pno1,product.pname, party.pname as [Company], max(stock.salerate) as SaleR, " & _
                    " max(stock.mrp) as MRPR, sum(stock.quantity) as stockQty FROM ((product INNER JOIN prodcompdetail ON product.pno1 = prodcompdetail.pno) " & _
                    " LEFT JOIN party ON product.company = party.pcode) INNER JOIN stock ON product.pno1 = stock.pno1 " & _
                    " where prodcompdetail.compno in (" & asCompNos & ") and product.pno1<>" & asProductCode2.ToString & _
                    " group by product.pno1,product.pname, party.pname order by product.pname"


        DT = New DataTable
        DT.TableName = "tbl2"
        DA = New OleDb.OleDbDataAdapter()
        DA = New OleDb.OleDbDataAdapter(SQLstring, CON)
        DA.Fill(DT)

        CON.Close()
        e.Result = DT

    End Sub
    ''' <summary>
    ''' ProductCode goes through Val, so a non-numeric code becomes 0. The chosen product itself is
    ''' excluded from the result.
    ''' </summary>
    Public Sub asSimilarProductsByComposition(ByVal ProductCode As String, ByVal ConnectionString As String, ByVal GridObj As Object)
        On Error Resume Next
        OBJ2 = GridObj
        asProductCode2 = Val(ProductCode)
        asConnectionString2 = ConnectionString
        bg2.RunWorkerAsync()
    End Sub

    Private Sub bg2_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg2.RunWorkerCompleted
        On Error Resume Next
        If bg2.IsBusy() Then Exit Sub
        Dim DT2 As DataTable

        DT2 = New DataTable
        DT2 = e.Result

        OBJ2.rows = 0
        OBJ2.set_cols(0)

        OBJ2.rows = 1
        OBJ2.set_cols(5)
        OBJ2.set_TextMatrix(0, 0, "SIMILAR PRODUCTS")
        OBJ2.set_TextMatrix(0, 1, "COMPANY")
        OBJ2.set_TextMatrix(0, 2, "STOCK")
        OBJ2.set_TextMatrix(0, 3, "RATE")
        OBJ2.set_TextMatrix(0, 4, "MRP")

        OBJ2.set_ColWidth(0, 3000)
        OBJ2.set_ColWidth(1, 1900)
        OBJ2.set_ColWidth(2, 900)
        OBJ2.set_ColWidth(3, 1000)
        OBJ2.set_ColWidth(4, 1000)


        OBJ2.set_ColAlignmentFixed(0, 1)
        OBJ2.set_ColAlignmentFixed(1, 3)
        OBJ2.set_ColAlignmentFixed(2, 3)
        OBJ2.set_ColAlignmentFixed(3, 3)
        OBJ2.set_ColAlignmentFixed(4, 3)

        OBJ2.set_ColAlignment(0, 1)
        OBJ2.set_ColAlignment(1, 1)
        OBJ2.set_ColAlignment(2, 7)
        OBJ2.set_ColAlignment(3, 7)
        OBJ2.set_ColAlignment(4, 7)

        Dim ii As Integer

        ii = 1
        Dim irow As Integer
        If DT2.Rows.Count > 0 Then

            For irow = 0 To DT2.Rows.Count - 1
                OBJ2.rows = OBJ2.rows + 1
                OBJ2.set_TextMatrix(ii, 0, DT2.Rows(irow).Item("PNAME"))
                OBJ2.set_TextMatrix(ii, 1, DT2.Rows(irow).Item("COMPANY"))
                OBJ2.set_TextMatrix(ii, 2, DT2.Rows(irow).Item("STOCKQTY"))
                OBJ2.set_TextMatrix(ii, 3, DT2.Rows(irow).Item("SALER"))
                OBJ2.set_TextMatrix(ii, 4, DT2.Rows(irow).Item("mrpr"))
                ii = ii + 1
            Next
        Else
            OBJ2.rows = OBJ2.rows + 1
        End If


        OBJ2.FixedRows = 1
        OBJ2.BackColorFixed = Color.FromArgb(0, 192, 0)
        OBJ2.ForeColorFixed = Color.White

    End Sub

#End Region

#Region " Unadjusted Credits Of Party Backgroundworker code"

    Private Sub bg4_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg4.DoWork
        On Error Resume Next
        If bg4.CancellationPending Then
            ' Code to handle the cancellation, 
            ' cleanup etc.
            e.Cancel = True
            If bg4.WorkerSupportsCancellation Then
                bg4.CancelAsync()
            End If
            Exit Sub
        End If

        Dim RTable As DataTable = New DataTable
        Dim SQL1, TMPStr As String
        Dim DT1 As DataTable
        Dim asResTable As ArrayList
        Dim DA As OleDb.OleDbDataAdapter
        Dim CON2 As OleDb.OleDbConnection
        Dim j As Integer
        TMPStr = ""
        asResTable = New ArrayList
        SQL1 = ""
        CON2 = New OleDb.OleDbConnection()
        CON2.ConnectionString = asConnectionString4
        CON2.Open()
        ' Credits are listed only when a SHOWDUEADJ row with FIELDVALUE1 > 0 exists. Otherwise the
        ' result list holds just the marker "1".
        SQL1 = "select * from parameter2 where ucase(fieldname1)='SHOWDUEADJ' AND FIELDVALUE1>0"
        DT1 = New DataTable
        DT1.TableName = "tbl1"
        DA = New OleDb.OleDbDataAdapter
        DA = New OleDb.OleDbDataAdapter
        DA = New OleDb.OleDbDataAdapter(SQL1, CON2)
        DA.Fill(DT1)

        If DT1.Rows.Count > 0 Then
            ' Each unsettled credit becomes one string "CDT|no|date|gross|due", where due = gross
            ' - paid. For gross 1500 and paid 1100 the last two parts are "1500.00|400.00", and
            ' the grid shows "1500.00/400.00". STR puts a leading space before positive numbers.
            SQL1 = "SELECT 'CDT|' +STR(CREDITNO) +'|'+format(CREDITDATE,'dd/MM/yy')+'|'+format(gross,'#######0.00')+'|'+format(gross-paid,'#######0.00') as tt " & _
                " FROM CREDIT " & _
                " WHERE PAID<GROSS " & _
                " AND CREDIT.Pcode = (" & asPartyCode4.ToString & ") ORDER BY SERIESNAME, CSNO"
            DT1 = New DataTable
            DA = New OleDb.OleDbDataAdapter(SQL1, CON2)
            DA.Fill(DT1)
            CON2.Close()
            Dim asNo, asDate As String
            Dim asParty As String
            asNo = ""
            asDate = ""
            asParty = ""
            asResTable.Clear()
            For j = 0 To DT1.Rows.Count - 1
                asResTable.Add(DT1.Rows(j).Item("tt"))
            Next
            e.Result = asResTable
        Else
            CON2.Close()
            asResTable.Clear()
            asResTable.Add("1")
            e.Result = asResTable
        End If

    End Sub
    ''' <summary>
    ''' asGrd receives the credit list. asTopGrd is used only for positioning and width.
    ''' </summary>
    Public Sub asShowUnadjustedCredits(ByVal asPartyCode As Object, ByVal asConnectionString As Object, ByVal asGrd As Object, ByVal asTopGrd As Object)
        On Error Resume Next
        asPartyCode4 = Val(asPartyCode)
        gObj4 = asGrd
        gObjTop4 = asTopGrd
        asConnectionString4 = asConnectionString.ToString
        CHK4 = 0
        bg4.RunWorkerAsync()
    End Sub

    Private Sub bg4_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg4.RunWorkerCompleted
        On Error Resume Next
        If bg4.IsBusy() Then Exit Sub
        Dim t As String
        Dim ArResult As ArrayList
        Dim dArr() As String

        ArResult = New ArrayList
        ArResult.Clear()
        ArResult = e.Result

        ' "1" is the marker for the SHOWDUEADJ setting being off. Real entries always start with
        ' "CDT|", so they cannot equal it. The grid is emptied and hidden in that case.
        If ArResult(0) = "1" Then
            gObj4.ROWS = 0
            gObj4.set_COLS(0)
            gObj4.Visible = False

            Exit Sub
        End If


        ' Blocks the UI thread for two seconds before drawing. CHK4 is reset to 0 by each
        ' asShowUnadjustedCredits call and set to 1 here, so after the first drawing any further
        ' completion exits until the next call.
        Threading.Thread.Sleep(2000)
        If CHK4 = 1 Then Exit Sub
        CHK4 = 1

        gObj4.ROWS = 2
        gObj4.set_COLS(3)

        ' The count in this header includes entries that the loop below skips as repeats.
        gObj4.set_TextMatrix(1, 0, "NO [" & (ArResult.Count).ToString & "]")
        gObj4.set_TextMatrix(1, 1, "DATE")
        gObj4.set_TextMatrix(1, 2, "GROSS/DUE")

        gObj4.set_COLWIDTH(0, "500")
        gObj4.set_COLWIDTH(1, "850")
        gObj4.set_COLWIDTH(2, "1500")
        t = ""
        Dim pp As Integer = 0
        For pp = 0 To ArResult.Count - 1
            ' Skips an entry only when it equals the one just before it. Because of the ORDER BY,
            ' equal entries arrive together.
            If pp > 0 Then
                If t = ArResult(pp) Then Continue For
            End If
            ' Rows are appended after the two header rows, to which the grid is cut back above.
            ' Rows 0 and 1 become fixed below, and the headers go in row 1.
            gObj4.ROWS = gObj4.ROWS + 1
            Dim iii As Integer = 0
            iii = gObj4.ROWS - 1

            dArr = Split(ArResult(pp), "|")
            gObj4.set_TextMatrix(iii, 0, dArr(1))
            gObj4.set_TextMatrix(iii, 1, dArr(2))

            gObj4.set_TextMatrix(iii, 2, dArr(3) & "/" & dArr(4))
            t = ArResult(pp)
        Next

        ' After the loop pp equals ArResult.Count, so this runs when more than three entries came
        ' back.
        If pp > 3 Then
            gObj4.set_COLWIDTH(2, "1500")
        End If

        gObj4.FIXEDROWS = 2
        gObj4.FIXEDCOLS = 0
        gObj4.set_ColAlignmentFixed(0, 3)
        gObj4.Visible = True

        ' Places this grid 20 units below the top grid when that grid is shown, otherwise at 45.
        ' The width is always copied from the top grid.
        If gObjTop4.visible = True Then
            gObj4.top = gObjTop4.top + gObjTop4.height + 20
        Else
            gObj4.top = 45
        End If
        gObj4.WIDTH = gObjTop4.WIDTH

    End Sub

#End Region

End Class
