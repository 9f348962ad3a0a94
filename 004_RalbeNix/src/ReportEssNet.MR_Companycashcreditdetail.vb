Partial Public Class ReportEssNet

    Public Sub MR_Companycashcreditdetail(ByVal myform As Object, ByVal constring As String, ByVal pcCode As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String)
        ' On Error Resume Next
        Dim ErrLog As New clsPmsErrorLog
        Dim mCon As New ADODB.Connection
        mCon.Open(constring)

        Dim mCaption As Integer
        Dim i As Integer, j As Integer, mrow As Integer
        Dim mProcessTitle As String, mTitle As String, prevname As String, pname As String, mQRY As String
        Dim amttotalg As Double, pages As Double, amttotalgc As Double, amttotalgcr As Double, amttotalcr As Double, amttotalc As Double
        Dim rst As New ADODB.Recordset
        myform.MSHFlexGrid1.Clear()
        myform.MSHFlexGrid1.set_Cols(15)
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.fixedRows = 1

        j = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "INV NO")
        myform.MSHFlexGrid1.set_ColWidth(j, 900)
        myform.MSHFlexGrid1.set_ColAlignment(j, 1)
        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "INV DATE")
        myform.MSHFlexGrid1.set_ColWidth(j, 1100)
        myform.MSHFlexGrid1.set_ColAlignment(j, 1)

        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "PNO")
        myform.MSHFlexGrid1.set_ColWidth(j, 800)
        myform.MSHFlexGrid1.set_ColAlignment(j, 1)

        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "COMPANY / PRODUCT ")
        myform.MSHFlexGrid1.set_ColWidth(j, 3000)
        myform.MSHFlexGrid1.set_ColAlignment(j, 1)

        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "BATCH")
        myform.MSHFlexGrid1.set_ColWidth(j, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(j, 1)

        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "GROUP")
        myform.MSHFlexGrid1.set_ColWidth(j, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(j, 1)

        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "QTY")
        myform.MSHFlexGrid1.set_ColWidth(j, 900)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(j, 7)
        myform.MSHFlexGrid1.set_ColAlignment(j, 7)

        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "MRP")
        myform.MSHFlexGrid1.set_ColWidth(j, 1100)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(j, 7)
        myform.MSHFlexGrid1.set_ColAlignment(j, 7)

        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "RATE")
        myform.MSHFlexGrid1.set_ColWidth(j, 1200)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(j, 7)
        myform.MSHFlexGrid1.set_ColAlignment(j, 7)

        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "TAX %")
        myform.MSHFlexGrid1.set_ColWidth(j, 1100)
        myform.MSHFlexGrid1.set_ColAlignment(j, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(j, 7)

        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "TAX AMT")
        myform.MSHFlexGrid1.set_ColWidth(j, 1300)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(j, 7)
        myform.MSHFlexGrid1.set_ColAlignment(j, 7)

        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "NET RATE")
        myform.MSHFlexGrid1.set_ColWidth(j, 1200)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(j, 7)
        myform.MSHFlexGrid1.set_ColAlignment(j, 7)

        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "CASH")
        myform.MSHFlexGrid1.set_ColWidth(j, 1400)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(j, 7)
        myform.MSHFlexGrid1.set_ColAlignment(j, 7)

        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "CREDIT")
        myform.MSHFlexGrid1.set_ColWidth(j, 1400)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(j, 7)
        myform.MSHFlexGrid1.set_ColAlignment(j, 7)

        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "MFG")
        myform.MSHFlexGrid1.set_ColWidth(j, 2500)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(j, 1)
        myform.MSHFlexGrid1.set_ColAlignment(j, 1)


        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "Company Wise Cash/Credit"
        myform.Label3.Text = "Company Wise Cash/Credit, Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.Show()

        amttotalg = 0
        mrow = 2
        j = 0
        mQRY = "select party.pname,Product.pno1,Product.pname as product,Product.mfg,product.groupname,sale.invno,sale.invdate,sale.invoicetype," _
            & "saledetail.batchno,saledetail.quantity,saledetail.mrp,saledetail.rate,saledetail.netrate,saledetail.taxper,saledetail.tax,saledetail.netamount" _
            & " from (((sale left join saledetail on sale.invno=saledetail.invno)left join product on saledetail.pno1=product.pno1)left join party on product.company=party.pcode)left join stock on saledetail.pno1=stock.pno1 and saledetail.batchno=stock.batchno" _
            & " where party.pcode in(" & pcCode & ") and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " #" _
            & " order by party.pname,sale.invdate,Product.pname"
        rst = Nothing
        rst = New ADODB.Recordset
        rst.Open(mQRY, mCon, 3, -1)
        If rst.RecordCount > 0 Then rst.MoveFirst()

        pname = ""
        prevname = ""
        pages = 0
        Do While rst.EOF = False
            i = rst.AbsolutePosition
            Dim arlng As Long = i
            mProcessTitle = "Company Wise Cash/Credit, Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(arlng) = 1 Then
                mCaption = pmsSetProcess("Please Wait !!! Preparing Report.....", mProcessTitle)
            Else
                If pmsProcessStatus(mCaption, "") = True Then
                    If rst.State = 1 Then rst.Close()
                    rst = Nothing
                    mCon.Close()
                    Exit Sub
                End If
            End If
            mTitle = "Gathering Information....."
            j = 0
            pname = rst.Fields("pname").Value
            If UCase(pname) <> UCase(prevname) Then
                If pages > 1 Then
                    myform.MSHFlexGrid1.Row = mrow
                    myform.MSHFlexGrid1.Col = 3
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(mrow, 3, "Total : " & Val(pages))
                    myform.MSHFlexGrid1.Row = mrow
                    myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols - 3
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(mrow, myform.MSHFlexGrid1.get_Cols - 3, Format((amttotalc), "########0.00"))
                    myform.MSHFlexGrid1.Row = mrow
                    myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols - 2
                    myform.MSHFlexGrid1.Cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(mrow, myform.MSHFlexGrid1.get_Cols - 2, Format((amttotalcr), "########0.00"))
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    mrow = mrow + 1
                End If
                pages = 0
                amttotalc = 0
                amttotalcr = 0
                myform.MSHFlexGrid1.Row = mrow
                myform.MSHFlexGrid1.Col = 3
                myform.MSHFlexGrid1.Cellfontbold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(mrow, 3, rst.Fields("pname").Value)
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                mrow = mrow + 1
            End If
            prevname = rst.Fields("pname").Value
            myform.MSHFlexGrid1.set_TextMatrix(mrow, j, rst.Fields("invno").Value)
            j = j + 1
            myform.MSHFlexGrid1.set_TextMatrix(mrow, j, Format(rst.Fields("invdate").Value, "dd/MM/yy"))
            j = j + 1
            myform.MSHFlexGrid1.set_TextMatrix(mrow, j, rst.Fields("pno1").Value)
            j = j + 1
            myform.MSHFlexGrid1.set_TextMatrix(mrow, j, rst.Fields("product").Value)
            j = j + 1
            myform.MSHFlexGrid1.set_TextMatrix(mrow, j, rst.Fields("batchno").Value)
            j = j + 1
            myform.MSHFlexGrid1.set_TextMatrix(mrow, j, rst.Fields("groupname").Value)
            j = j + 1
            myform.MSHFlexGrid1.set_TextMatrix(mrow, j, rst.Fields("quantity").Value)
            j = j + 1
            myform.MSHFlexGrid1.set_TextMatrix(mrow, j, Format(rst.Fields("mrp").Value, "########0.00"))
            j = j + 1
            myform.MSHFlexGrid1.set_TextMatrix(mrow, j, Format(rst.Fields("rate").Value, "########0.00"))
            j = j + 1
            myform.MSHFlexGrid1.set_TextMatrix(mrow, j, rst.Fields("taxper").Value)
            j = j + 1
            myform.MSHFlexGrid1.set_TextMatrix(mrow, j, Format(rst.Fields("tax").Value, "########0.00"))
            j = j + 1
            myform.MSHFlexGrid1.set_TextMatrix(mrow, j, Format(rst.Fields("netrate").Value, "########0.00"))
            j = j + 1
            If rst.Fields("invoicetype").Value = 1 Then
                myform.MSHFlexGrid1.set_TextMatrix(mrow, j, Format(rst.Fields("netamount").Value, "########0.00"))
                j = j + 1
                myform.MSHFlexGrid1.set_TextMatrix(mrow, j, "0.00")
                amttotalc += Val(rst.Fields("netamount").Value)
                amttotalgc += Val(rst.Fields("netamount").Value)
            Else
                myform.MSHFlexGrid1.set_TextMatrix(mrow, j, "0.00")
                j = j + 1
                myform.MSHFlexGrid1.set_TextMatrix(mrow, j, Format(rst.Fields("netamount").Value, "########0.00"))
                j = j + 1
                amttotalcr += Val(rst.Fields("netamount").Value)
                amttotalgcr += Val(rst.Fields("netamount").Value)
            End If
            myform.MSHFlexGrid1.set_TextMatrix(mrow, myform.MSHFlexGrid1.get_Cols - 1, rst.Fields("mfg").Value.ToString)
            j = j + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            mrow = mrow + 1
            pages = pages + 1
            rst.MoveNext()
        Loop

        If pages > 1 Then
            myform.MSHFlexGrid1.Row = mrow
            myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.Cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(mrow, 3, "Total : " & Val(pages))
            myform.MSHFlexGrid1.Row = mrow
            myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols - 3
            myform.MSHFlexGrid1.Cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(mrow, myform.MSHFlexGrid1.get_Cols - 3, Format((amttotalc), "########0.00"))
            myform.MSHFlexGrid1.Row = mrow
            myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols - 2
            myform.MSHFlexGrid1.Cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(mrow, myform.MSHFlexGrid1.get_Cols - 2, Format((amttotalcr), "########0.00"))
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            mrow = mrow + 1
        End If
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        mrow = mrow + 1

        myform.MSHFlexGrid1.Row = mrow
        myform.MSHFlexGrid1.Col = 3
        myform.MSHFlexGrid1.Cellfontbold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(mrow, 3, "Grand Total : ")

        myform.MSHFlexGrid1.Row = mrow
        myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols - 3
        myform.MSHFlexGrid1.Cellfontbold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(mrow, myform.MSHFlexGrid1.get_Cols - 3, Format((amttotalgc), "########0.00"))

        myform.MSHFlexGrid1.Row = mrow
        myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols - 2
        myform.MSHFlexGrid1.Cellfontbold = True
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(mrow, myform.MSHFlexGrid1.get_Cols - 2, Format((amttotalgcr), "########0.00"))
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        mrow = mrow + 1

        If IsNothing(rst) = False Then
            If rst.State = 1 Then rst.Close()
            rst = Nothing

        End If
        pmsCloseProcess(mCaption)
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        mCon.Close()
        rst = Nothing
        GC.Collect()
    End Sub

End Class
