Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Data.OleDb

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with one row per product plus a totals row. qtype picks the stock
    ''' filter, schless=1 adds the actual-rate columns, and letterformat 0 shows the form while any
    ''' other value hides it.
    ''' </summary>
    Public Sub StockStatusEvaluationWithOutBatch_Original(ByVal myform As Object, ByVal constring As String, ByVal qtype As Integer, ByVal schless As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' From here on, any failing statement is skipped and the next one runs. A failed open of
        ' the connection or of the report query shows its error and ends the method.
        On Error Resume Next
        Dim adoConn As New ADODB.Connection
        Dim mPseud As String, ii As Object
        Dim Pstring As String, mpstring As String
        Dim Rechave_stock5 As New Recordset
        adoConn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Dim Row As Integer, flag As Long
        Dim ProcessName As String
        Dim Process As Integer
        Dim ProcessNo As Integer
        Dim sqlstring As String
        Dim decstring As String
        Dim tag As String
        Dim final_dis_amt As Double
        Dim vatpercent As Double
        Dim finaltaxable, finalgst, CST_PER, scheme_ded, final_dis_amt_col As Double
        Dim totalgross, sum_totalgross, sum_scheme_ded, final_vattaxable, final_vat, finaltotalamount As Double
        Dim mGroup As String
        Dim pur_eval As Double, sale_eval As Double, mrp_eval As Double
        Dim net_eval As Double, trade_eval As Double, MSR_eval As Double
        Dim Inst_eval As Double, Rechave1 As New Recordset, No_of_case As String
        Dim totalcases As Double, totalPCS As Double, cases_pcs As String
        Dim sqlstr1 As String, Row1 As Integer, ii1 As Integer
        Dim PcsPkg As String, StockEntryCase As Integer, stkcase As Integer
        Dim min_cases, min_pcs, Max_cases, Max_pcs, OptQty, PPack As Integer
        Dim a, act_eval As Double, packing(95) As String, active_non_active As Integer
        Dim totalnoofcase As Double
        Dim totalpcsCount As Long
        Dim order_cases As String, order_qty As Integer
        Dim ii4 As Integer, remarks As String
        Dim min As Integer, max As Integer
        Dim looseqty As Integer, SCOTTER As Integer
        Dim Order_balance As Integer
        Dim PROD_CODE As String
        Dim noofcase1 As Integer
        Dim newqty1 As Integer
        Dim newcase1 As Integer
        Dim groupname As String
        Dim cdatt As String
        Dim totalcase As Double
        Dim STOCKvalue As String
        Dim decpoints As Integer

        'decimal settings
        decpoints = 0 'default display
        decstring = "SELECT decimalupto FROM parameter"
        Rechave_stock5 = Nothing
        Rechave_stock5 = New Recordset
        ' A decimalupto of 2, 3 or 4 sets the places shown in the rate columns. Any other value,
        ' or no parameter row, keeps 2. Eval columns always use 2 places.
        Rechave_stock5.Open(decstring, adoConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        decstring = ",'########0.00'" 'display 2 points after '.'
        If Rechave_stock5.RecordCount > 0 Then
            If Rechave_stock5.Fields("decimalupto").Value = 4 Then
                decstring = ",'########0.0000'" 'display 4 points after '.'
            ElseIf Rechave_stock5.Fields("decimalupto").Value = 3 Then
                decstring = ",'########0.000'" 'display 3 points after '.'
            ElseIf Rechave_stock5.Fields("decimalupto").Value = 2 Then
                decstring = ",'########0.00'" 'display 2 points after '.'
            End If
        End If
        If Not IsNothing(Rechave_stock5) Then
            If Rechave_stock5.State = 1 Then Rechave_stock5.Close()
            Rechave_stock5 = Nothing
        End If
        ' The filter tests the summed quantity per product. A product with no stock rows gets a
        ' NULL sum from the LEFT JOIN, and NULL fails every HAVING test. So such products show
        ' only for qtype 6, 7 or a value outside 1 to 7, which also leaves tag empty.
        If qtype = 7 Then
            tag = "" ' all
        ElseIf qtype = 6 Then
            tag = ""

        ElseIf qtype = 5 Then
            tag = " HAVING sum(STOCK.quantity) >=0 "

        ElseIf qtype = 4 Then
            tag = " HAVING sum(STOCK.quantity) >0 "

        ElseIf qtype = 3 Then
            tag = " HAVING sum(STOCK.quantity) <=0 "

        ElseIf qtype = 2 Then
            tag = " HAVING sum(STOCK.quantity) <0 "

        ElseIf qtype = 1 Then
            tag = " HAVING sum(STOCK.quantity) =0 "

        End If
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "||Stock Evaluation All WithoutBatch||"
        myform.Label3.Text = "All Without Batch Wise, Stock Evaluation As On : " & Format(Now.Date, "dd/MM/yy")

        ' Rates are the maximum over the product's stock rows, and each eval is that rate times
        ' the total quantity. Rows of 10 at 5 and 20 at 6 give PUR EVAL 6*30=180, not 170. This
        ' variant takes PUR from Actualrate when it is above zero, else from purchaserate.
        If schless = 1 Then
            ' The column order fixes the indexes used below: 3 is QTY, the odd columns 5 to 17 are
            ' the evals and 18 is CASES. NOOFCASE lands at 24 here and at 22 in the other branch.
            sqlstring = "SELECT PNO, PNAME as [PRODUCT NAME],[GROUP NAME],FORMAT(QTY,'##########0.00') AS QTY,FORMAT([PUR RT]" & decstring & ") AS [PUR RATE]," & _
                "FORMAT([PUR RT]*[PUR QTY],'########0.00') AS [PUR EVAL],FORMAT([SALE RT]" & decstring & ") AS [SALE RATE]," & _
                "FORMAT([SALE RT]*[SALE QTY],'########0.00') AS [SALE EVAL],FORMAT(MRP" & decstring & ") AS MRP," & _
                "FORMAT(MRP*[MRP QTY],'########0.00') AS [MRP EVAL],FORMAT([NET RT]" & decstring & ") AS [NET RATE],FORMAT([NET RT]*[NET QTY],'########0.00') AS [NET EVAL]," & _
                "FORMAT([TRADE RT]" & decstring & ") AS [TRADE RATE],FORMAT([TRADE RT]*[TRADE QTY],'########0.00') AS [TRADE EVAL],FORMAT([MSR RT]" & decstring & ") AS [MSR RATE]," & _
                "FORMAT([MSR RT]*[MSR QTY],'########0.00') AS [MSR EVAL],FORMAT([INST RT] " & decstring & ")AS [INST RATE]," & _
                "FORMAT([INST RT]*[INST QTY],'########0.00') AS [INST EVAL],CASES,SCHEME, FORMAT([DIS]" & decstring & ") AS [DISC],FORMAT([ACTUAL RT]" & decstring & ") AS [ACTUAL RATE],FORMAT([ACTUAL RT]*[ACTUAL QTY],'########0.00') AS [ACTUAL EVAL],TYPE1,NOOFCASE  FROM (SELECT PRODUCT.pno1 AS PNO, PRODUCT.PNAME AS PNAME,product.groupname AS [GROUP NAME], " & _
                " sum(STOCK.quantity) AS QTY,iif(max(STOCK.Actualrate) > 0, max(STOCK.Actualrate),max(STOCK.purchaserate)) AS [PUR RT],sum(quantity) AS [PUR QTY], " & _
                "max(STOCK.salerate) AS [SALE RT], sum(quantity) AS [SALE QTY], " & _
                " max(STOCK.mrp) AS MRP, sum(quantity) AS [MRP QTY], max(STOCK.netrate) AS [NET RT], sum(quantity) AS [NET QTY], " & _
                "max(STOCK.traderate) AS [TRADE RT], sum(quantity) AS [TRADE QTY], " & _
                "max(STOCK.msrrate) AS [MSR RT], sum(quantity) AS [MSR QTY], " & _
                " max(STOCK.instrate) AS [INST RT], sum(quantity) AS [INST QTY],'' AS CASES,max(stock.scheme) as SCHEME,FORMAT(max(stock.discount),'####0.0') as DIS,max(STOCK.Actualrate) AS [ACTUAL RT], sum(quantity) AS [ACTUAL QTY], 1 AS TYPE1," & _
                "PRODUCT.noofcase AS NOOFCASE " & _
        " FROM  product LEFT JOIN stock  ON PRODUCT.PNO1=STOCK.PNO1 " & _
        "GROUP BY PRODUCT.pno1, PRODUCT.PNAME,product.groupname,PRODUCT.noofcase " & tag & " ORDER BY PRODUCT.PNAME) AS DD  ORDER BY PNAME "
        Else
            sqlstring = "SELECT PNO, PNAME as [PRODUCT NAME],[GROUP NAME],FORMAT(QTY,'##########0.00') AS QTY,FORMAT([PUR RT]" & decstring & ") AS [PUR RATE]," & _
                "FORMAT([PUR RT]*[PUR QTY],'########0.00') AS [PUR EVAL],FORMAT([SALE RT]" & decstring & ") AS [SALE RATE]," & _
                "FORMAT([SALE RT]*[SALE QTY],'########0.00') AS [SALE EVAL],FORMAT(MRP" & decstring & ") AS MRP," & _
                "FORMAT(MRP*[MRP QTY],'########0.00') AS [MRP EVAL],FORMAT([NET RT]" & decstring & ") AS [NET RATE],FORMAT([NET RT]*[NET QTY],'########0.00') AS [NET EVAL]," & _
                "FORMAT([TRADE RT]" & decstring & ") AS [TRADE RATE],FORMAT([TRADE RT]*[TRADE QTY],'########0.00') AS [TRADE EVAL],FORMAT([MSR RT]" & decstring & ") AS [MSR RATE]," & _
                "FORMAT([MSR RT]*[MSR QTY],'########0.00') AS [MSR EVAL],FORMAT([INST RT] " & decstring & ")AS [INST RATE]," & _
                "FORMAT([INST RT]*[INST QTY],'########0.00') AS [INST EVAL],CASES,SCHEME,FORMAT([DIS] " & decstring & ") AS [DISC],TYPE1,NOOFCASE  FROM (SELECT PRODUCT.pno1 AS PNO, PRODUCT.PNAME AS PNAME,product.groupname AS [GROUP NAME], " & _
                " sum(STOCK.quantity) AS QTY," & _
                "max(STOCK.purchaserate) AS [PUR RT], sum(quantity) AS [PUR QTY], " & _
                "max(STOCK.salerate) AS [SALE RT], sum(quantity) AS [SALE QTY], " & _
                " max(STOCK.mrp) AS MRP, sum(quantity) AS [MRP QTY], max(STOCK.netrate) AS [NET RT], sum(quantity) AS [NET QTY], " & _
                "max(STOCK.traderate) AS [TRADE RT], sum(quantity) AS [TRADE QTY], " & _
                "max(STOCK.msrrate) AS [MSR RT], sum(quantity) AS [MSR QTY], " & _
                " max(STOCK.instrate) AS [INST RT], sum(quantity) AS [INST QTY],'' AS CASES,max(stock.scheme) as SCHEME,FORMAT(max(stock.discount),'####0.0') as DIS, 1 AS TYPE1," & _
                "PRODUCT.noofcase AS NOOFCASE " & _
       " FROM  product LEFT JOIN stock  ON PRODUCT.PNO1=STOCK.PNO1 " & _
       "GROUP BY PRODUCT.pno1, PRODUCT.PNAME,product.groupname,PRODUCT.noofcase " & tag & " ORDER BY PRODUCT.PNAME) AS DD  ORDER BY PNAME "
        End If

        Rechave_stock5 = Nothing
        Rechave_stock5 = New Recordset
        Err.Clear()
        Rechave_stock5.Open(sqlstring, adoConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            adoConn.Close()
            Exit Sub
        End If
        If Rechave_stock5.RecordCount > 0 Then
            ' Right after a nonempty recordset opens, the cursor is on record 1. So flag is 1 and
            ' the progress process is started here.
            Process = Rechave_stock5.AbsolutePosition
            flag = Process
            ProcessName = "Stock Evaluation All Without Batchwise "
            If Val(flag) = 1 Then  'TO SHOW A PARTICULAR PROCESS ONLY ONE TIME.....
                ProcessNo = pmsSetProcess("Please Wait !!! Preparing Report.....", ProcessName)
            Else
                If pmsProcessStatus(ProcessNo, "") = True Then Exit Sub
            End If

            tag = "Gathering Information....."
            ' This is the header row plus one blank row. Each record fills the last row and then
            ' adds one, so one empty row always trails the data.
            myform.MSHFlexGrid1.rows = 2
            myform.MSHFlexGrid1.set_Cols(Rechave_stock5.Fields.Count)
            For Row = 0 To Rechave_stock5.Fields.Count - 1 '"COL" THE HEADER NAME EX  PNO.PNAME
                myform.MSHFlexGrid1.set_TextMatrix(0, Row, Rechave_stock5.Fields(Row).Name)
            Next
            Row = 1
            Do While Rechave_stock5.EOF = False
                For ii = 0 To Rechave_stock5.Fields.Count - 1
                    ' A NULL field leaves its cell empty, and Val reads that as 0 in the totals.
                    If Not IsDBNull(Rechave_stock5.Fields(ii).Value) Then
                        With Rechave_stock5.Fields(ii)
                            myform.MSHFlexGrid1.set_TextMatrix(Row, ii, .Value)

                        End With
                    End If
                Next
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1 'add
                Row = Row + 1
                Rechave_stock5.MoveNext()
            Loop
            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If
        End If
        myform.MSHFlexGrid1.Fixedrows = 1
        Dim maxRow As Integer
        maxRow = myform.MSHFlexGrid1.Rows - 1
        ' The trailing empty row is included here and adds nothing. On an empty result the grid
        ' was not refilled, so this runs over whatever rows it already held.
        For Row = 1 To maxRow
            remarks = ""
            If (schless = 1) Then
                ' NOOFCASE and QTY go to CaseConv, and its result replaces the empty CASES column
                ' 18. This must run before the columns are dropped below, because that removes
                ' NOOFCASE.
                remarks = CaseConv(Val(myform.MSHFlexGrid1.get_TextMatrix(Row, 24)), Val(myform.MSHFlexGrid1.get_TextMatrix(Row, 3)), 0)
            Else
                remarks = CaseConv(Val(myform.MSHFlexGrid1.get_TextMatrix(Row, 22)), Val(myform.MSHFlexGrid1.get_TextMatrix(Row, 3)), 0)
            End If
            myform.MSHFlexGrid1.set_TextMatrix(Row, 18, remarks)

            ' totalcase sums column 3, the QTY column. Val reads these formatted strings whole
            ' only because the formats have no thousands separator; Val stops at the first comma.
            totalcase = totalcase + Val(myform.MSHFlexGrid1.get_TextMatrix(Row, 3))
            pur_eval = pur_eval + Val(myform.MSHFlexGrid1.get_TextMatrix(Row, 5))
            sale_eval = sale_eval + Val(myform.MSHFlexGrid1.get_TextMatrix(Row, 7))
            mrp_eval = mrp_eval + Val(myform.MSHFlexGrid1.get_TextMatrix(Row, 9))
            net_eval = net_eval + Val(myform.MSHFlexGrid1.get_TextMatrix(Row, 11))
            trade_eval = trade_eval + Val(myform.MSHFlexGrid1.get_TextMatrix(Row, 13))
            MSR_eval = MSR_eval + Val(myform.MSHFlexGrid1.get_TextMatrix(Row, 15))
            Inst_eval = Inst_eval + Val(myform.MSHFlexGrid1.get_TextMatrix(Row, 17))

        Next
        ' After the loop, Row is maxRow + 1, which is this new row, so the totals land on the last
        ' row.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        ' This must run before the recordset is closed just below.
        myform.MSHFlexGrid1.set_TextMatrix(Row, 1, "TOTAL : " & Val(Rechave_stock5.RecordCount))
        If Not IsNothing(Rechave_stock5) Then
            If Rechave_stock5.State = 1 Then Rechave_stock5.Close()
            Rechave_stock5 = Nothing
        End If


        If schless = 1 Then
            ' This drops the trailing columns so both variants end with 21. Here it removes ACTUAL
            ' RATE, ACTUAL EVAL, TYPE1 and NOOFCASE; the other branch removes TYPE1 and NOOFCASE.
            ' The widths and alignments below assume columns 0 to 20.
            myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols - 4)

            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 4, 1200)

            myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 4, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_Cols - 4, 7)
        Else
            myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.get_Cols - 2)

            myform.MSHFlexGrid1.set_ColWidth(myform.MSHFlexGrid1.get_Cols - 2, 1200)

            myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 2, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(myform.MSHFlexGrid1.get_Cols - 2, 7)
        End If

        ' The column 3 total is written unformatted, unlike the eval totals.
        myform.MSHFlexGrid1.set_TextMatrix(Row, 3, totalcase)
        myform.MSHFlexGrid1.set_TextMatrix(Row, 5, Format(pur_eval, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(Row, 7, Format(sale_eval, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(Row, 9, Format(mrp_eval, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(Row, 11, Format(net_eval, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(Row, 13, Format(trade_eval, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(Row, 15, Format(MSR_eval, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(Row, 17, Format(Inst_eval, "########0.00"))


        'mshflexgrid format
        Row1 = Row
        ' With 21 columns this colours columns 1, 3, ... 17 of the totals row: the label, QTY and
        ' every eval.
        For Row = 1 To myform.MSHFlexGrid1.get_Cols - 3 Step 2
            ' CellBackColor applies to the current cell, so Row and Col are set first.
            myform.MSHFlexGrid1.Row = Row1
            myform.MSHFlexGrid1.Col = Row
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        Next

        myform.MSHFlexGrid1.set_ColWidth(0, 1000)
        myform.MSHFlexGrid1.set_ColWidth(1, 3000)
        myform.MSHFlexGrid1.set_ColWidth(2, 2000)
        myform.MSHFlexGrid1.set_ColWidth(3, 1200)
        myform.MSHFlexGrid1.set_ColWidth(4, 1200)
        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColWidth(6, 1200)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1200)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColWidth(11, 1500)
        myform.MSHFlexGrid1.set_ColWidth(12, 1500)
        myform.MSHFlexGrid1.set_ColWidth(13, 1500)
        myform.MSHFlexGrid1.set_ColWidth(14, 1500)
        myform.MSHFlexGrid1.set_ColWidth(15, 1500)
        myform.MSHFlexGrid1.set_ColWidth(16, 1500)
        myform.MSHFlexGrid1.set_ColWidth(17, 1500)
        myform.MSHFlexGrid1.set_ColWidth(18, 1200)
        myform.MSHFlexGrid1.set_ColWidth(19, 1200)
        myform.MSHFlexGrid1.set_ColWidth(20, 1200)

        ' Alignment 1 is left-centre and 7 is right-centre, so text columns sit left and numbers
        ' sit right.
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 7)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(13, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(13, 7)
        myform.MSHFlexGrid1.set_ColAlignment(14, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(14, 7)
        myform.MSHFlexGrid1.set_ColAlignment(15, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(15, 7)
        myform.MSHFlexGrid1.set_ColAlignment(16, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(16, 7)
        myform.MSHFlexGrid1.set_ColAlignment(17, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(17, 7)
        myform.MSHFlexGrid1.set_ColAlignment(18, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(18, 7)
        myform.MSHFlexGrid1.set_ColAlignment(19, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(19, 7)
        myform.MSHFlexGrid1.set_ColAlignment(20, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(20, 7)
        '----------------------------------------------------------------

        Row = Row + 1
        ' This leaves one blank row after the totals.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

        ' ProcessNo stays 0 when no rows came back.
        Call pmsCloseProcess(ProcessNo)

        adoConn.Close()
        Rechave_stock5 = Nothing
        GC.Collect()

    End Sub
End Class
