Partial Public Class ReportEssNet

    Sub PriceListBatchAll(ByVal myform As Object, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim str1, strBook As String
        Dim SrNo As Integer
        Dim lngTrackHwnd As Integer
        Dim strColumns(15) As String
        Dim i, ncol As Integer
        Dim M_Pro As Double
        Dim RS1 As New ADODB.Recordset
        Dim strMsg As String
        Dim lngTotRec As Long

        If letterformat = 0 Then myform.Show() Else myform.Hide()
        str1 = "SELECT stock.*, product.pname AS PRODUCT, product.pack1, product.pack2, product.groupname, party.pname AS COMPANY1 FROM (stock INNER JOIN product ON product.pno1=stock.pno1) LEFT JOIN party ON party.pcode=product.company WHERE PRODUCT.COMPANY IN (" & P_TPROD1 & ") ORDER BY PRODUCT.PNAME, STOCK.BATCHNO"
        RS1 = Nothing
        RS1 = New ADODB.Recordset
        RS1.Open(str1, cn, ADODB.CursorTypeEnum.adOpenStatic)
        i = 0
        myform.MSHFlexGrid1.FixedCols = 0
        myform.MSHFlexGrid1.Fixedrows = 1
        ncol = 1
        strColumns(ncol) = "NO"
        ncol = ncol + 1
        strColumns(ncol) = "PRODUCT NAME"
        ncol = ncol + 1
        strColumns(ncol) = "PACKING"
        ncol = ncol + 1
        strColumns(ncol) = "GROUP NAME"
        ncol = ncol + 1
        strColumns(ncol) = "COMPANY NAME"
        ncol = ncol + 1
        strColumns(ncol) = "BATCH NAME"
        ncol = ncol + 1
        strColumns(ncol) = "EXPIRY"
        ncol = ncol + 1
        strColumns(ncol) = "MRP"
        ncol = ncol + 1
        strColumns(ncol) = "PUR RATE"
        ncol = ncol + 1
        strColumns(ncol) = "SALE RATE"
        ncol = ncol + 1
        strColumns(ncol) = "TRADE RATE"
        ncol = ncol + 1
        strColumns(ncol) = "INST RATE"
        ncol = ncol + 1
        strColumns(ncol) = "NET RATE"
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.set_Cols(ncol)
        myform.MSHFlexGrid1.fixedRows = 1
        For i = 0 To ncol - 1
            myform.MSHFlexGrid1.set_TextMatrix(0, i, strColumns(i + 1))
        Next i
        myform.MSHFlexGrid1.set_ColWidth(0, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.mshflexgrid1.set_colalignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColWidth(1, 2800)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.mshflexgrid1.set_colalignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColWidth(2, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.mshflexgrid1.set_colalignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.mshflexgrid1.set_colalignmentfixed(3, 1)
        myform.MSHFlexGrid1.set_ColWidth(4, 2800)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.mshflexgrid1.set_colalignmentfixed(4, 1)
        myform.MSHFlexGrid1.set_ColWidth(5, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.mshflexgrid1.set_colalignmentfixed(5, 1)
        myform.MSHFlexGrid1.set_ColWidth(6, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(6, 1)
        myform.mshflexgrid1.set_colalignmentfixed(6, 1)
        myform.MSHFlexGrid1.set_ColWidth(7, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.mshflexgrid1.set_colalignmentfixed(7, 7)
        myform.MSHFlexGrid1.set_ColWidth(8, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.mshflexgrid1.set_colalignmentfixed(8, 7)
        myform.MSHFlexGrid1.set_ColWidth(9, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.mshflexgrid1.set_colalignmentfixed(9, 7)
        myform.MSHFlexGrid1.set_ColWidth(10, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.mshflexgrid1.set_colalignmentfixed(10, 7)
        myform.MSHFlexGrid1.set_ColWidth(11, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.mshflexgrid1.set_colalignmentfixed(11, 7)
        myform.MSHFlexGrid1.set_ColWidth(12, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.mshflexgrid1.set_colalignmentfixed(12, 7)
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, Drawing.FontStyle.Bold)
        myform.Text = "Price List Batch Wise"

        myform.Label3.Text = "Price List Batch Wise As On : " & Format(Now.Date, "dd/MM/yy")

        ncol = 1
        i = 0
        If RS1.RecordCount > 0 Then RS1.MoveFirst()
        M_Pro = 0
        lngTotRec = RS1.RecordCount
        While RS1.EOF = False

            If letterformat = 0 Then
                lngTrackHwnd = RS1.AbsolutePosition

                Dim B As Long
                B = lngTrackHwnd
                B = lngTrackHwnd
                strBook = "Price List Batch Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

                If Val(B) = 1 Then
                    SrNo = pmsSetProcess("Please Wait !!! Preparing Report.....", strBook)
                Else
                    If pmsProcessStatus(SrNo, "") Then
                        If RS1.State() = 1 Then RS1.Close()
                        RS1 = Nothing
                        cn.Close()
                        Exit Sub
                    End If
                End If
                strMsg = "Gathering Information....."

            End If
            If M_Pro <> RS1.Fields("pno1").Value Then
                M_Pro = RS1.Fields("pno1").Value
                myform.MSHFlexGrid1.set_TextMatrix(ncol, 0, LTrim(Str(RS1.Fields("pno1").Value)))
                myform.MSHFlexGrid1.set_TextMatrix(ncol, 1, RS1.Fields("PRODUCT").Value)
                myform.MSHFlexGrid1.set_TextMatrix(ncol, 2, LTrim(Str(RS1.Fields("pack1").Value)) & " * " & LTrim(Str(RS1.Fields("pack2").Value)))
                myform.MSHFlexGrid1.set_TextMatrix(ncol, 3, RS1.Fields("groupname").Value)
                myform.MSHFlexGrid1.set_TextMatrix(ncol, 4, RS1.Fields("COMPANY1").Value)
            End If
            myform.MSHFlexGrid1.set_TextMatrix(ncol, 5, RS1.Fields("batchno").Value)
            If IsDBNull(RS1.Fields("expdate").Value) = False Then

                myform.MSHFlexGrid1.set_TextMatrix(ncol, 6, Format(RS1.Fields("expdate").Value, "MM/yy"))
            End If

            myform.MSHFlexGrid1.set_TextMatrix(ncol, 7, Format(RS1.Fields("mrp").Value, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(ncol, 12, Format(RS1.Fields("netrate").Value, "########0.00"))
            If RS1.Fields("actualrate").Value > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(ncol, 8, DecimalUpto24Num(RS1.Fields("actualrate").Value))
            Else
                myform.MSHFlexGrid1.set_TextMatrix(ncol, 8, DecimalUpto24Num(RS1.Fields("purchaserate").Value))
            End If
            myform.MSHFlexGrid1.set_TextMatrix(ncol, 9, DecimalUpto24Num(RS1.Fields("salerate").Value))
            myform.MSHFlexGrid1.set_TextMatrix(ncol, 10, DecimalUpto24Num(RS1.Fields("traderate").Value))
            myform.MSHFlexGrid1.set_TextMatrix(ncol, 11, DecimalUpto24Num(RS1.Fields("instrate").Value))
            myform.MSHFlexGrid1.set_TextMatrix(ncol, 12, DecimalUpto24Num(RS1.Fields("netrate").Value))
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            ncol = ncol + 1
            RS1.MoveNext()

        End While
        If IsNothing(RS1) = False Then

            If RS1.State() = 1 Then
                RS1.Close()
            End If
            RS1 = Nothing
        End If
        Call pmsCloseProcess(SrNo)
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        cn.Close()
        RS1 = Nothing
        GC.Collect()
    End Sub

End Class
