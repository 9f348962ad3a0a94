Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Builds the bill-wise profit grid on myform for the invoices listed in the picker grid of
    ''' SK_FrmCusparty, then writes one user log entry. A column 1 value of 1 marks a picker row as
    ''' chosen, column 3 holds the invoice number and column 4 the type, "SALE" or "TOUT". If no row
    ''' is chosen, every picker row is reported instead.
    ''' </summary>
    Public Sub SK_SaleTransferInvReportSub(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal m_check As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' With Resume Next a failing statement is skipped and the run goes on. A field that cannot
        ' be read or converted leaves its target unchanged, so the per-line values are reset
        ' before each line is read.
        On Error Resume Next
        Dim ErrLog As New clsPmsErrorLog
        ''**************************************
        ''* OPEN THE DATABASE
        ''**************************************
        Dim cn As ADODB.Connection
        cn = New ADODB.Connection
        cn.Open(constring)
        Dim flag As Integer
        Dim CloseFlag As Integer
        Dim SQLSTR As String
        Dim Invno1 As String
        Dim j As Integer
        Dim rsTemp1 As New ADODB.Recordset
        Dim cmdInv As ADODB.Command
        Dim flag1 As Integer
        Dim K As Integer
        Dim Dummy As String
        'Billwiseprofit
        Dim P_Qty As Double
        Dim P_Free As Double
        Dim P_Repl As Double
        Dim P_Net As Double
        Dim P_Sale As Double
        Dim P_Amount As Double
        Dim S_Amount As Double
        Dim MarginTotal As Double
        Dim MarginPer As Double
        Dim TotRate As Double
        Dim TotQty As Double
        Dim ST_Qty As Double
        Dim TotFre As Double
        Dim ST_Fre As Double
        Dim TotRepl As Double
        Dim ST_Repl As Double
        Dim P_SaleTotal As Double
        Dim ST_MarginPer As Double
        Dim ST_SaleTotal As Double
        Dim S_SaleTotal As Double
        Dim TotMarginPer As Double
        Dim ST_S_SaleTotal As Double
        Dim Margin_Total As Double
        Dim ST_Margin_Total As Double
        ' This title is also the action text passed to WriteUserlog at the end.
        myform.Text = "|| Bill Wise Detail Profit Report ||"
        ' A nonzero letterformat builds the grid with the form hidden.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.Name.ToString, myform.Label3.Font.Size, FontStyle.Bold)
        If cdt1 = h_cdt1 Then
            myform.Label3.Text = "Bill Wise Detail Profit Report From : " & Format(cdt1, "dd/MM/yy") & " to " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Text = "Bill Wise Detail Profit Report From : " & Format(cdt1, "dd/MM/yy") & " to " & Format(cdt2, "dd/MM/yy")
        End If
        Dim K4 As Integer
        Dim Invarr1 As String
        Dim OldTckeyNo As String
        Dim SaleCount As Integer
        Dim OldTRNo As String
        Dim TText As String
        ' Cutting the grid to one row clears any earlier output and keeps only the header row.
        myform.MSHFlexGrid1.Rows = 1
        myform.MSHFlexGrid1.set_Cols(15)
        myform.MSHFlexGrid1.set_ColWidth(0, 1000)
        myform.MSHFlexGrid1.set_ColWidth(1, 1100)
        myform.MSHFlexGrid1.set_ColWidth(2, 2500)
        myform.MSHFlexGrid1.set_ColWidth(3, 2500)
        myform.MSHFlexGrid1.set_ColWidth(4, 1000)
        myform.MSHFlexGrid1.set_ColWidth(5, 1000)
        myform.MSHFlexGrid1.set_ColWidth(6, 1000)
        myform.MSHFlexGrid1.set_ColWidth(7, 1000)
        myform.MSHFlexGrid1.set_ColWidth(8, 1000)
        myform.MSHFlexGrid1.set_ColWidth(9, 1000)
        myform.MSHFlexGrid1.set_ColWidth(10, 1650)
        myform.MSHFlexGrid1.set_ColWidth(11, 1400)
        myform.MSHFlexGrid1.set_ColWidth(12, 1400)
        myform.MSHFlexGrid1.set_ColWidth(13, 1400)
        myform.MSHFlexGrid1.set_ColWidth(14, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 1)
        'Billwiseprofit
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(13, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
        myform.MSHFlexGrid1.set_ColAlignment(14, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(14, 7)
        'Billwiseprofit End
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "INV NO")
        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "INV DATE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "PARTY NAME")
        myform.MSHFlexGrid1.set_TextMatrix(0, 3, "PRODUCT")
        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "BATCH NO")
        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "RATE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 6, "DISC %")
        myform.MSHFlexGrid1.set_TextMatrix(0, 7, "TAX %")
        'Billwiseprofit
        myform.MSHFlexGrid1.set_TextMatrix(0, 8, "P NET")
        myform.MSHFlexGrid1.set_TextMatrix(0, 9, "S NET")
        myform.MSHFlexGrid1.set_TextMatrix(0, 10, "QTY+FREE+RPL")
        myform.MSHFlexGrid1.set_TextMatrix(0, 11, "P AMT")
        myform.MSHFlexGrid1.set_TextMatrix(0, 12, "S AMT")
        myform.MSHFlexGrid1.set_TextMatrix(0, 13, "MARGIN")
        myform.MSHFlexGrid1.set_TextMatrix(0, 14, "MARGIN %")
        'Billwiseprofit End
        If m_check = 0 Then
            ' A zero width hides the margin and margin % columns when m_check is 0. The cells are
            ' still filled.
            myform.MSHFlexGrid1.set_ColWidth(13, 0)
            myform.MSHFlexGrid1.set_ColWidth(14, 0)
        End If
        ' An empty picker grid has only its header row, so there is nothing to report.
        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            cn.Close()
            Exit Sub
        End If
        For K4 = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(K4, 1) = 1 Then
                Invarr1 = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(K4, 3)
                OldTRNo = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(K4, 4)
                Dummy = Invarr1
                '*********************** 26/06/2006 *******************************
                If OldTRNo = "SALE" Then
                    ' The joins are inner joins on party, product and stock. A detail line with no
                    ' matching stock row for its product and batch is left out, and each matching
                    ' stock row gives its own output line. Pnet is the stock net rate of that
                    ' batch.
                    SQLSTR = "Select Sale.Invno As Invno , " _
                        & "Sale.Invdate As Invdate , Party.Pname As Party , " _
                        & "Product.Pname As Product , " _
                        & "Saledetail.Batchno As Batchno , " _
                        & "Saledetail.Rate As Rate , Saledetail.Discountper As Discper ,Saledetail.Taxper As Taxper ,Stock.Netrate As Pnet , " _
                        & "Saledetail.Netrate As Snet , Saledetail.Quantity As Qty , Saledetail.freequantity As Free,Saledetail.repqty As Repl " _
                        & "From Sale , Saledetail , Product , Party , Stock " _
                        & "Where Sale.Invno = Saledetail.Invno" _
                        & " And Sale.Pcode = Party.Pcode" _
                        & " And Saledetail.Pno1 = Product.Pno1" _
                        & " And Saledetail.Pno1 = Stock.Pno1" _
                        & " And Saledetail.Batchno = Stock.Batchno" _
                        & " And Sale.Invno = ?"
                ElseIf OldTRNo = "TOUT" Then
                    ' This has the same column aliases as the SALE query, so the loop below reads
                    ' either result the same way.
                    SQLSTR = "Select Transferout.Invno As Invno , Transferout.Invdate As Invdate , Party.Pname As Party , Product.Pname As Product , Transferoutdetail.Batchno As " _
                                     & "Batchno , Transferoutdetail.Rate As Rate , Transferoutdetail.Discountper As Discper ,Transferoutdetail.Taxper As Taxper , Stock.Netrate As Pnet , " _
                        & "Transferoutdetail.Netrate As Snet , Transferoutdetail.Quantity As Qty , Transferoutdetail.freequantity As Free,Transferoutdetail.repqty As Repl " _
                        & "From Transferout , Transferoutdetail , Product , Party , Stock " _
                        & "Where Transferout.Invno = Transferoutdetail.Invno" _
                        & " And Transferout.Pcode = Party.Pcode" _
                        & " And Transferoutdetail.Pno1 = Product.Pno1" _
                        & " And Transferoutdetail.Pno1 = Stock.Pno1" _
                        & " And Transferoutdetail.Batchno = Stock.Batchno" _
                        & " And Transferout.Invno = ?"
                End If
                '*********************** 26/06/2006 *******************************
                rsTemp1 = Nothing
                rsTemp1 = New ADODB.Recordset
                cmdInv = New ADODB.Command
                cmdInv.ActiveConnection = cn
                cmdInv.CommandText = SQLSTR
                ' The invoice number is bound as a varchar parameter of up to 255 characters, not
                ' spliced into the SQL text.
                cmdInv.Parameters.Append(cmdInv.CreateParameter("Invno", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Dummy))
                ' Cursor type 3 is adOpenStatic. A static cursor gives a real RecordCount, where a
                ' forward-only cursor would report -1.
                SaleCount = 0
                rsTemp1.Open(cmdInv, , 3)
                SaleCount = rsTemp1.RecordCount
                If SaleCount > 0 Then
                    While Not rsTemp1.EOF
                        ' TText is a String, so this stores "0".
                        TText = 0
                        'Billwiseprofit
                        P_Qty = 0
                        P_Free = 0
                        P_Repl = 0
                        P_Net = 0
                        P_Sale = 0
                        P_Amount = 0
                        S_Amount = 0
                        MarginTotal = 0
                        MarginPer = 0
                        ' TotRate counts the detail lines of the current invoice. It is reset
                        ' after each invoice and drives the subtotal row.
                        TotRate = Val(TotRate) + 1
                        j = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = j + 1
                        OldTckeyNo = rsTemp1.Fields("Invno").Value
                        ' The number, date and party are written only on the first line of each
                        ' invoice; later lines leave those cells blank. Invno1 is cleared after
                        ' each invoice, so a sale and a transfer of one number both get them.
                        If OldTckeyNo <> Invno1 Then
                            ' The number is shown with its type in front, for example "SALE"
                            ' followed by the invoice number.
                            myform.MSHFlexGrid1.set_TextMatrix(j, 0, OldTRNo & rsTemp1.Fields("InvNO").Value)
                            myform.MSHFlexGrid1.set_TextMatrix(j, 1, Format(rsTemp1.Fields("Invdate").Value, "dd/MM/yy"))
                            myform.MSHFlexGrid1.set_TextMatrix(j, 2, rsTemp1.Fields("Party").Value)
                        End If
                        Invno1 = rsTemp1.Fields("Invno").Value
                        myform.MSHFlexGrid1.set_TextMatrix(j, 3, rsTemp1.Fields("Product").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(j, 4, rsTemp1.Fields("Batchno").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(j, 5, Format(rsTemp1.Fields("Rate").Value, "######0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(j, 6, Format(rsTemp1.Fields("Discper").Value, "######0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(j, 7, rsTemp1.Fields("Taxper").Value)
                        'Billwiseprofit
                        myform.MSHFlexGrid1.set_TextMatrix(j, 8, Format(rsTemp1.Fields("Pnet").Value, "######0.00"))
                        P_Net = rsTemp1.Fields("Pnet").Value
                        myform.MSHFlexGrid1.set_TextMatrix(j, 9, Format(rsTemp1.Fields("Snet").Value, "######0.00"))
                        P_Sale = rsTemp1.Fields("Snet").Value
                        'Billwiseprofit
                        P_Qty = rsTemp1.Fields("Qty").Value
                        P_Free = rsTemp1.Fields("Free").Value
                        P_Repl = rsTemp1.Fields("Repl").Value
                        ' Column 10 reads as quantity+free+replacement, for example "10+2+0".
                        TText = Val(P_Qty) & "+" & Val(P_Free) & "+" & Val(P_Repl)
                        myform.MSHFlexGrid1.set_TextMatrix(j, 10, TText)
                        'Billwiseprofit
                        TotQty = Val(TotQty) + Val(P_Qty)
                        ST_Qty = Val(ST_Qty) + Val(P_Qty)

                        TotFre = Val(TotFre) + Val(P_Free)
                        ST_Fre = Val(ST_Fre) + Val(P_Free)

                        TotRepl = Val(TotRepl) + Val(P_Repl)
                        ST_Repl = Val(ST_Repl) + Val(P_Repl)
                        ' Only the billed quantity is priced. Free and replacement quantities add
                        ' nothing to either amount. For example, Pnet 8.00 and Qty 10 give a
                        ' purchase amount of 80.00. Snet 10.00 gives a sale amount of 100.00 and a
                        ' margin of 20.00.
                        P_Amount = Val(P_Net) * Val(P_Qty)
                        P_SaleTotal = Val(P_SaleTotal) + Val(P_Amount)
                        ST_SaleTotal = Val(ST_SaleTotal) + Val(P_Amount)

                        S_Amount = Val(P_Sale) * Val(P_Qty)
                        S_SaleTotal = Val(S_SaleTotal) + Val(S_Amount)
                        ST_S_SaleTotal = Val(ST_S_SaleTotal) + Val(S_Amount)

                        MarginTotal = Val(S_Amount) - Val(P_Amount)
                        Margin_Total = Val(Margin_Total) + Val(MarginTotal)
                        ST_Margin_Total = Val(ST_Margin_Total) + Val(MarginTotal)

                        MarginPer = 0
                        ' The margin % is taken on the purchase amount, so 20.00 / 80.00 * 100 =
                        ' 25.00. A purchase amount of zero or less shows 0.00 and avoids dividing
                        ' by zero.
                        If P_Amount > 0 Then
                            MarginPer = Val(MarginTotal) / Val(P_Amount) * 100
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(j, 11, Format(P_Amount, "######0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(j, 12, Format(S_Amount, "######0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(j, 13, Format(MarginTotal, "######0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(j, 14, Format(MarginPer, "######0.00"))
                        'Billwiseprofit END.
                        rsTemp1.MoveNext()
                    End While
                    '**************************************************************************
                    'Insert a Row 6/27/95 12:07PM
                    If TotRate > 1 Then
                        j = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = j + 1
                        ' cellfontbold acts on the current cell only, so row and col are set
                        ' before each cell that is made bold.
                        myform.MSHFlexGrid1.row = j
                        myform.MSHFlexGrid1.col = 3
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(j, 3, "TOTAL : " & TotRate)

                        myform.MSHFlexGrid1.row = j
                        myform.MSHFlexGrid1.col = 10
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(j, 10, Val(TotQty) & "+" & Val(TotFre) & "+" & Val(TotRepl))
                        myform.MSHFlexGrid1.row = j
                        myform.MSHFlexGrid1.col = 11
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(j, 11, Format(P_SaleTotal, "######0.00"))

                        myform.MSHFlexGrid1.row = j
                        myform.MSHFlexGrid1.col = 12
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(j, 12, Format(S_SaleTotal, "######0.00"))

                        myform.MSHFlexGrid1.row = j
                        myform.MSHFlexGrid1.col = 13
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(j, 13, Format(Margin_Total, "######0.00"))

                        myform.MSHFlexGrid1.row = j
                        myform.MSHFlexGrid1.col = 14
                        myform.MSHFlexGrid1.cellfontbold = True
                        TotMarginPer = 0
                        If P_SaleTotal > 0 Then
                            TotMarginPer = Val(Margin_Total) / Val(P_SaleTotal) * 100
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(j, 14, Format(TotMarginPer, "######0.00"))
                    End If
                    ' These sums are cleared even when no subtotal row was written, so the next
                    ' invoice starts from zero.
                    TotRate = 0
                    Invno1 = ""
                    TotQty = 0
                    TotFre = 0
                    TotRepl = 0
                    P_SaleTotal = 0
                    S_SaleTotal = 0
                    Margin_Total = 0
                    TotMarginPer = 0
                    ' An empty row separates each invoice that returned lines. An invoice with no
                    ' lines adds no rows at all.
                    j = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = j + 1
                End If
                ' The recordset is closed and dropped each time because a new one is made for the
                ' next picker row.
                If Not IsNothing(rsTemp1) Then
                    If rsTemp1.State = 1 Then rsTemp1.Close()
                    rsTemp1 = Nothing
                End If
                ' flag counts the chosen rows. If it stays 0, the pass below reports every picker
                ' row.
                flag = flag + 1
            End If
        Next
        'Grand Total
        If flag = 0 Then
            ' Every picker row is taken here without checking column 1, since none was chosen.
            For K4 = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                Invarr1 = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(K4, 3)
                OldTRNo = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(K4, 4)
                Dummy = Invarr1
                '*********************** 26/06/2006 *******************************
                If OldTRNo = "SALE" Then
                    SQLSTR = "Select Sale.Invno As Invno , " _
                        & "Sale.Invdate As Invdate , Party.Pname As Party , " _
                        & "Product.Pname As Product , " _
                        & "Saledetail.Batchno As Batchno , " _
                        & "Saledetail.Rate As Rate , Saledetail.Discountper As Discper ,Saledetail.Taxper As Taxper ,Stock.Netrate As Pnet , " _
                        & "Saledetail.Netrate As Snet , Saledetail.Quantity As Qty , Saledetail.freequantity As Free,Saledetail.repqty As Repl " _
                        & "From Sale , Saledetail , Product , Party , Stock " _
                        & "Where Sale.Invno = Saledetail.Invno" _
                        & " And Sale.Pcode = Party.Pcode" _
                        & " And Saledetail.Pno1 = Product.Pno1" _
                        & " And Saledetail.Pno1 = Stock.Pno1" _
                        & " And Saledetail.Batchno = Stock.Batchno" _
                        & " And Sale.Invno = ?"
                ElseIf OldTRNo = "TOUT" Then
                    SQLSTR = "Select Transferout.Invno As Invno , Transferout.Invdate As Invdate , Party.Pname As Party , Product.Pname As Product , Transferoutdetail.Batchno As " _
                                     & "Batchno , Transferoutdetail.Rate As Rate , Transferoutdetail.Discountper As Discper ,Transferoutdetail.Taxper As Taxper , Stock.Netrate As Pnet , " _
                        & "Transferoutdetail.Netrate As Snet , Transferoutdetail.Quantity As Qty , Transferoutdetail.freequantity As Free,Transferoutdetail.repqty As Repl " _
                        & "From Transferout , Transferoutdetail , Product , Party , Stock " _
                        & "Where Transferout.Invno = Transferoutdetail.Invno" _
                        & " And Transferout.Pcode = Party.Pcode" _
                        & " And Transferoutdetail.Pno1 = Product.Pno1" _
                        & " And Transferoutdetail.Pno1 = Stock.Pno1" _
                        & " And Transferoutdetail.Batchno = Stock.Batchno" _
                        & " And Transferout.Invno = ?"
                End If
                '*********************** 26/06/2006 *******************************
                rsTemp1 = Nothing
                rsTemp1 = New ADODB.Recordset
                cmdInv = New ADODB.Command
                cmdInv.ActiveConnection = cn
                cmdInv.CommandText = SQLSTR
                cmdInv.Parameters.Append(cmdInv.CreateParameter("Invno", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Dummy))
                SaleCount = 0
                rsTemp1.Open(cmdInv, , 3)
                SaleCount = rsTemp1.RecordCount
                If SaleCount > 0 Then
                    While Not rsTemp1.EOF
                        TText = 0
                        'Billwiseprofit
                        P_Qty = 0
                        P_Free = 0
                        P_Repl = 0
                        P_Net = 0
                        P_Sale = 0
                        P_Amount = 0
                        S_Amount = 0
                        MarginTotal = 0
                        MarginPer = 0
                        TotRate = Val(TotRate) + 1
                        j = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = j + 1
                        OldTckeyNo = rsTemp1.Fields("Invno").Value
                        If OldTckeyNo <> Invno1 Then
                            ' In this pass the invoice number is shown without the type in front.
                            myform.MSHFlexGrid1.set_TextMatrix(j, 0, rsTemp1.Fields("InvNo").Value)
                            myform.MSHFlexGrid1.set_TextMatrix(j, 1, Format(rsTemp1.Fields("Invdate").Value, "dd/MM/yy"))
                            myform.MSHFlexGrid1.set_TextMatrix(j, 2, rsTemp1.Fields("Party").Value)
                        End If
                        Invno1 = rsTemp1.Fields("Invno").Value
                        myform.MSHFlexGrid1.set_TextMatrix(j, 3, rsTemp1.Fields("Product").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(j, 4, rsTemp1.Fields("Batchno").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(j, 5, Format(rsTemp1.Fields("Rate").Value, "######0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(j, 6, Format(rsTemp1.Fields("Discper").Value, "######0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(j, 7, rsTemp1.Fields("Taxper").Value)
                        'Billwiseprofit
                        myform.MSHFlexGrid1.set_TextMatrix(j, 8, Format(rsTemp1.Fields("Pnet").Value, "######0.00"))
                        P_Net = rsTemp1.Fields("Pnet").Value
                        myform.MSHFlexGrid1.set_TextMatrix(j, 9, Format(rsTemp1.Fields("Snet").Value, "######0.00"))
                        P_Sale = rsTemp1.Fields("Snet").Value
                        'Billwiseprofit
                        P_Qty = rsTemp1.Fields("Qty").Value
                        P_Free = rsTemp1.Fields("Free").Value
                        P_Repl = rsTemp1.Fields("Repl").Value
                        TText = Val(P_Qty) & "+" & Val(P_Free) & "+" & Val(P_Repl)
                        myform.MSHFlexGrid1.set_TextMatrix(j, 10, TText)
                        'Billwiseprofit
                        TotQty = Val(TotQty) + Val(P_Qty)
                        ST_Qty = Val(ST_Qty) + Val(P_Qty)

                        TotFre = Val(TotFre) + Val(P_Free)
                        ST_Fre = Val(ST_Fre) + Val(P_Free)

                        TotRepl = Val(TotRepl) + Val(P_Repl)
                        ST_Repl = Val(ST_Repl) + Val(P_Repl)
                        P_Amount = Val(P_Net) * Val(P_Qty)
                        P_SaleTotal = Val(P_SaleTotal) + Val(P_Amount)
                        ST_SaleTotal = Val(ST_SaleTotal) + Val(P_Amount)

                        S_Amount = Val(P_Sale) * Val(P_Qty)
                        S_SaleTotal = Val(S_SaleTotal) + Val(S_Amount)
                        ST_S_SaleTotal = Val(ST_S_SaleTotal) + Val(S_Amount)

                        MarginTotal = Val(S_Amount) - Val(P_Amount)
                        Margin_Total = Val(Margin_Total) + Val(MarginTotal)
                        ST_Margin_Total = Val(ST_Margin_Total) + Val(MarginTotal)

                        MarginPer = 0
                        If P_Amount > 0 Then
                            MarginPer = Val(MarginTotal) / Val(P_Amount) * 100
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(j, 11, Format(P_Amount, "######0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(j, 12, Format(S_Amount, "######0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(j, 13, Format(MarginTotal, "######0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(j, 14, Format(MarginPer, "######0.00"))

                        'Billwiseprofit END.
                        rsTemp1.MoveNext()
                    End While
                    '**************************************************************************
                    'Insert a Row 6/27/95 12:07PM
                    If TotRate > 1 Then
                        j = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = j + 1
                        myform.MSHFlexGrid1.row = j
                        myform.MSHFlexGrid1.col = 3
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(j, 3, "TOTAL : " & TotRate)

                        myform.MSHFlexGrid1.row = j
                        myform.MSHFlexGrid1.col = 10
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(j, 10, Val(TotQty) & "+" & Val(TotFre) & "+" & Val(TotRepl))
                        myform.MSHFlexGrid1.row = j
                        myform.MSHFlexGrid1.col = 11
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(j, 11, Format(P_SaleTotal, "######0.00"))

                        myform.MSHFlexGrid1.row = j
                        myform.MSHFlexGrid1.col = 12
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(j, 12, Format(S_SaleTotal, "######0.00"))

                        myform.MSHFlexGrid1.row = j
                        myform.MSHFlexGrid1.col = 13
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(j, 13, Format(Margin_Total, "######0.00"))

                        If P_SaleTotal > 0 Then
                            TotMarginPer = Val(Margin_Total) / Val(P_SaleTotal) * 100
                        End If
                        myform.MSHFlexGrid1.row = j
                        myform.MSHFlexGrid1.col = 14
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(j, 14, Format(TotMarginPer, "######0.00"))

                    End If
                    TotRate = 0
                    Invno1 = ""
                    TotQty = 0
                    TotFre = 0
                    TotRepl = 0
                    P_SaleTotal = 0
                    S_SaleTotal = 0
                    Margin_Total = 0
                    TotMarginPer = 0
                    j = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = j + 1
                End If
                If Not IsNothing(rsTemp1) Then
                    If rsTemp1.State = 1 Then rsTemp1.Close()
                    rsTemp1 = Nothing
                End If
                ' flag1 counts the picker rows covered by this pass. It stays 0 when rows were
                ' chosen.
                flag1 = flag1 + 1
            Next
        End If
        ' The grand total row is written when either pass covered more than one picker row.
        If flag1 > 1 Or flag > 1 Then
            K = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = K + 1
            ' cellbackcolor colours only the current cell, so row and col are set before each
            ' yellow cell.
            myform.MSHFlexGrid1.row = K
            myform.MSHFlexGrid1.col = 3
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K, 3, "GRAND TOTAL : ")

            myform.MSHFlexGrid1.row = K
            myform.MSHFlexGrid1.col = 10
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K, 10, Val(ST_Qty) & "+" & Val(ST_Fre) & "+" & Val(ST_Repl))
            myform.MSHFlexGrid1.row = K
            myform.MSHFlexGrid1.col = 11
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K, 11, Format(ST_SaleTotal, "######0.00"))

            myform.MSHFlexGrid1.row = K
            myform.MSHFlexGrid1.col = 12
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K, 12, Format(ST_S_SaleTotal, "######0.00"))

            myform.MSHFlexGrid1.row = K
            myform.MSHFlexGrid1.col = 13
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K, 13, Format(ST_Margin_Total, "######0.00"))

            If ST_SaleTotal > 0 Then
                ST_MarginPer = Val(ST_Margin_Total) / Val(ST_SaleTotal) * 100
            End If
            myform.MSHFlexGrid1.row = K
            myform.MSHFlexGrid1.col = 14
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K, 14, Format(ST_MarginPer, "######0.00"))
            ' One empty row is left below the grand total.
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            K = K + 1
        End If
        ' The header row stays fixed while the grid scrolls.
        myform.MSHFlexGrid1.FixedRows = 1
        If m_check = 0 Then
            myform.MSHFlexGrid1.set_ColWidth(13, 0)
            myform.MSHFlexGrid1.set_ColWidth(14, 0)
        End If
        Call pmsCloseProcess(CloseFlag)
        ' Only the first 200 characters of the heading go into the log entry.
        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        ' myform is passed ByVal, so this clears only the local reference. The caller's form stays
        ' open.
        myform = Nothing

        cn.Close()
        rsTemp1 = Nothing
        GC.Collect()

    End Sub

End Class
