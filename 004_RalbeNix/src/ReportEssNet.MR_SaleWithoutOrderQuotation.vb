Imports ADODB

Partial Public Class ReportEssNet
    Public Sub MR_SaleWithoutOrderQuotation(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD7 As String, ByVal P_TPROD8 As String, ByVal P_TPROD9 As String, ByVal chkval As Boolean, ByVal P_TPROD1 As String, ByVal trans As Integer, ByVal G_DWN1 As String, ByVal G_DWN2 As String, ByVal wtordqtn As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        '***** Variable Declaration Start *****
        Dim clsErr As New clsPmsErrorLog
        Dim conn As New ADODB.Connection
        conn.Open(constring)
        Dim RSR As New ADODB.Recordset
        Dim RST As New ADODB.Recordset
        Dim RSBT As Integer
        Dim RSPR As Integer
        Dim RSSupp As ADODB.Recordset
        Dim RSG1 As ADODB.Recordset
        Dim RSG As ADODB.Recordset
        Dim RSOPN As ADODB.Recordset
        Dim Rec As ADODB.Recordset
        Dim rowsp As Integer
        Dim col As Integer
        Dim Cols As Integer
        Dim rno As String
        Dim sqlstr As String
        Dim gdnacnt As Object
        Dim rsgdncnt As Long
        Dim gcol As Object
        Dim godwnname As Object
        Dim pverno1 As Object
        Dim RSG2 As New ADODB.Recordset
        RSG2 = Nothing
        RSG2 = New ADODB.Recordset
        RSG2.Open("select GodownName,GodownNo from Godown ORDER BY GodownName", conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If RSG2.RecordCount > 0 Then
            GdnACnt = 0
            GdnACnt = RSG2.RecordCount
        Else
            GdnACnt = 0
        End If
        If RSG2.State = 1 Then
            RSG2.Close()
        End If
        myform.text = "Sale Without Sale Order And Quotation "
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, Drawing.FontStyle.Bold)
        myform.Label3.text = " Sale Without Sale Order And Quotation From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        With myform
            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If
            If Val(gdnacnt) > 0 Then
                .MSHFlexGrid1.set_Cols(14)
            Else
                .MSHFlexGrid1.set_Cols(13)
            End If
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.FixedRows = 1
            Cols = 0
            .MSHFlexGrid1.set_TextMatrix(0, Cols, "INVNO")
            Cols = Cols + 1
            .MSHFlexGrid1.set_TextMatrix(0, Cols, "INV DATE")
            Cols = Cols + 1
            .MSHFlexGrid1.set_TextMatrix(0, Cols, "SRO NO")
            Cols = Cols + 1
            .MSHFlexGrid1.set_TextMatrix(0, Cols, "SRO DATE")
            Cols = Cols + 1
            .MSHFlexGrid1.set_TextMatrix(0, Cols, "MRO NO")
            Cols = Cols + 1
            .MSHFlexGrid1.set_TextMatrix(0, Cols, "MRO DATE")
            Cols = Cols + 1
            .MSHFlexGrid1.set_TextMatrix(0, Cols, "QRO NO")
            Cols = Cols + 1
            .MSHFlexGrid1.set_TextMatrix(0, Cols, "QRO DATE")
            Cols = Cols + 1
            .MSHFlexGrid1.set_TextMatrix(0, Cols, "PARTY NAME")
            Cols = Cols + 1
            .MSHFlexGrid1.set_TextMatrix(0, Cols, "PRODUCT")
            Cols = Cols + 1
            .MSHFlexGrid1.set_TextMatrix(0, Cols, "QR QTY")
            Cols = Cols + 1
            .MSHFlexGrid1.set_TextMatrix(0, Cols, "GROSS")
            Cols = Cols + 1
            .MSHFlexGrid1.set_TextMatrix(0, Cols, "REMARKS")
            Cols = Cols + 1
            If Val(gdnacnt) > 0 Then
                gcol = Cols
                .MSHFlexGrid1.set_TextMatrix(0, Cols, "GODOWN")
                Cols = Cols + 1
            End If
            Cols = 0
            .MSHFlexGrid1.set_ColAlignmentFixed(Cols, 1)
            .MSHFlexGrid1.set_ColWidth(Cols, 1000)
            .MSHFlexGrid1.set_ColAlignment(Cols, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(Cols, 1)
            Cols = Cols + 1
            .MSHFlexGrid1.set_ColWidth(Cols, 1300)
            .MSHFlexGrid1.set_ColAlignment(Cols, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(Cols, 1)
            Cols = Cols + 1
            .MSHFlexGrid1.set_ColWidth(Cols, 2500)
            .MSHFlexGrid1.set_ColAlignment(Cols, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(Cols, 1)
            Cols = Cols + 1
            .MSHFlexGrid1.set_ColWidth(Cols, 2500)
            .MSHFlexGrid1.set_ColAlignment(Cols, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(Cols, 1)
            Cols = Cols + 1
            .MSHFlexGrid1.set_ColWidth(Cols, 1200)
            .MSHFlexGrid1.set_ColAlignment(Cols, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(Cols, 7)
            Cols = Cols + 1
            .MSHFlexGrid1.set_ColWidth(Cols, 1300)
            .MSHFlexGrid1.set_ColAlignment(Cols, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(Cols, 7)
            Cols = Cols + 1
            .MSHFlexGrid1.set_ColWidth(Cols, 2500)
            .MSHFlexGrid1.set_ColAlignment(Cols, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(Cols, 1)
            Cols = Cols + 1
            .MSHFlexGrid1.set_ColWidth(Cols, 2500)
            .MSHFlexGrid1.set_ColAlignment(Cols, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(Cols, 1)
            Cols = Cols + 1
            Dim slineO As String
            If Val(gdnacnt) > 0 Then
                If wtordqtn = 1 Then
                    slineO = " Select Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname as party,Product.pname as Product,Sale.gross,Sale.remarks,godown.godownname,Sum(Saledetail.quantity+Saledetail.freequantity) as qty "
                    slineO = slineO & " from (((Sale left join Saledetail on Sale.invno=Saledetail.invno)left join party on Sale.pcode=party.pcode)left join product on Saledetail.pno1=Product.pno1)left join godown on SALEdetail.godownname=godown.godownname " _
                    & " where ((Sale.Orderno='' or Sale.Orderno is NULL) and (Sale.lrno='' or Sale.lrno is NULL)) and Saledetail.PNO1 IN(" & P_TPROD7 & ")  and godown.godownname in (" & G_DWN2 & ") and PARTY.PCODE in" & "(" & P_TPROD1 & ")" _
                    & " and  Sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#" _
                    & " group by Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname ,Product.pname ,Sale.gross,Sale.remarks,godown.godownname Order by Sale.invdate,Sale.csno,Product.pname"
                ElseIf wtordqtn = 2 Then
                    slineO = " Select Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname as party,Product.pname as Product,Sale.gross,Sale.remarks,godown.godownname,Sum(Saledetail.quantity+Saledetail.freequantity) as qty "
                    slineO = slineO & " from (((Sale left join Saledetail on Sale.invno=Saledetail.invno)left join party on Sale.pcode=party.pcode)left join product on Saledetail.pno1=Product.pno1)left join godown on SALEdetail.godownname=godown.godownname " _
                    & " where ((Sale.Orderno='' or Sale.Orderno is NULL)) and Saledetail.PNO1 IN(" & P_TPROD7 & ")  and godown.godownname in (" & G_DWN2 & ") and PARTY.PCODE in" & "(" & P_TPROD1 & ")" _
                    & " and  Sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#" _
                    & " group by Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname ,Product.pname ,Sale.gross,Sale.remarks,godown.godownname Order by Sale.invdate,Sale.csno,Product.pname"
                ElseIf wtordqtn = 3 Then
                    slineO = " Select Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname as party,Product.pname as Product,Sale.gross,Sale.remarks,godown.godownname,Sum(Saledetail.quantity+Saledetail.freequantity) as qty "
                    slineO = slineO & " from (((Sale left join Saledetail on Sale.invno=Saledetail.invno)left join party on Sale.pcode=party.pcode)left join product on Saledetail.pno1=Product.pno1)left join godown on SALEdetail.godownname=godown.godownname " _
                    & " where ((Sale.challanno='' or Sale.challanno is NULL)) and Saledetail.PNO1 IN(" & P_TPROD7 & ")  and godown.godownname in (" & G_DWN2 & ") and PARTY.PCODE in" & "(" & P_TPROD1 & ")" _
                    & " and  Sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#" _
                    & " group by Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname ,Product.pname ,Sale.gross,Sale.remarks,godown.godownname Order by Sale.invdate,Sale.csno,Product.pname"
                ElseIf wtordqtn = 4 Then
                    slineO = " Select Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname as party,Product.pname as Product,Sale.gross,Sale.remarks,godown.godownname,Sum(Saledetail.quantity+Saledetail.freequantity) as qty "
                    slineO = slineO & " from (((Sale left join Saledetail on Sale.invno=Saledetail.invno)left join party on Sale.pcode=party.pcode)left join product on Saledetail.pno1=Product.pno1)left join godown on SALEdetail.godownname=godown.godownname " _
                    & " where ((Sale.lrno='' or Sale.lrno is NULL)) and Saledetail.PNO1 IN(" & P_TPROD7 & ")  and godown.godownname in (" & G_DWN2 & ") and PARTY.PCODE in" & "(" & P_TPROD1 & ")" _
                    & " and  Sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#" _
                    & " group by Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname ,Product.pname ,Sale.gross,Sale.remarks,godown.godownname Order by Sale.invdate,Sale.csno,Product.pname"
                End If
            Else
                If wtordqtn = 1 Then
                    slineO = " Select Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname as party,Product.pname as Product,Sale.gross,Sale.remarks,Sum(Saledetail.quantity+Saledetail.freequantity) as qty "
                    slineO = slineO & " from ((Sale left join Saledetail on Sale.invno=Saledetail.invno)left join party on Sale.pcode=party.pcode)left join product on Saledetail.pno1=Product.pno1 " _
                    & " where ((Sale.Orderno='' or Sale.Orderno is NULL) and (Sale.lrno='' or Sale.lrno is NULL)) and Saledetail.PNO1 IN(" & P_TPROD7 & ") and PARTY.PCODE in" & "(" & P_TPROD1 & ")" _
                    & " and  Sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#" _
                    & " group by Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname ,Product.pname ,Sale.gross,Sale.remarks Order by Sale.invdate,Sale.csno,Product.pname"
                ElseIf wtordqtn = 2 Then
                    slineO = " Select Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname as party,Product.pname as Product,Sale.gross,Sale.remarks,Sum(Saledetail.quantity+Saledetail.freequantity) as qty "
                    slineO = slineO & " from ((Sale left join Saledetail on Sale.invno=Saledetail.invno)left join party on Sale.pcode=party.pcode)left join product on Saledetail.pno1=Product.pno1 " _
                    & " where ((Sale.Orderno='' or Sale.Orderno is NULL)) and Saledetail.PNO1 IN(" & P_TPROD7 & ") and PARTY.PCODE in" & "(" & P_TPROD1 & ")" _
                    & " and  Sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#" _
                    & " group by Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname ,Product.pname ,Sale.gross,Sale.remarks Order by Sale.invdate,Sale.csno,Product.pname"
                ElseIf wtordqtn = 3 Then
                    slineO = " Select Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname as party,Product.pname as Product,Sale.gross,Sale.remarks,Sum(Saledetail.quantity+Saledetail.freequantity) as qty "
                    slineO = slineO & " from ((Sale left join Saledetail on Sale.invno=Saledetail.invno)left join party on Sale.pcode=party.pcode)left join product on Saledetail.pno1=Product.pno1 " _
                    & " where ((Sale.challanno='' or Sale.challanno is NULL)) and Saledetail.PNO1 IN(" & P_TPROD7 & ") and PARTY.PCODE in" & "(" & P_TPROD1 & ")" _
                    & " and  Sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#" _
                    & " group by Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname ,Product.pname ,Sale.gross,Sale.remarks Order by Sale.invdate,Sale.csno,Product.pname"
                ElseIf wtordqtn = 4 Then
                    slineO = " Select Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname as party,Product.pname as Product,Sale.gross,Sale.remarks,Sum(Saledetail.quantity+Saledetail.freequantity) as qty "
                    slineO = slineO & " from ((Sale left join Saledetail on Sale.invno=Saledetail.invno)left join party on Sale.pcode=party.pcode)left join product on Saledetail.pno1=Product.pno1 " _
                    & " where ((Sale.lrno='' or Sale.lrno is NULL)) and Saledetail.PNO1 IN(" & P_TPROD7 & ") and PARTY.PCODE in" & "(" & P_TPROD1 & ")" _
                    & " and  Sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#" _
                    & " group by Sale.invno,Sale.csno,Sale.invdate,Sale.Orderno,Sale.Orderdate,Sale.challanno,Sale.challandate,Sale.lrno,Sale.lrdate,Product.noofcase,Party.pname ,Product.pname ,Sale.gross,Sale.remarks Order by Sale.invdate,Sale.csno,Product.pname"
                End If
            End If
            If slineO <> "" Then
                RSR = Nothing
                RSR = New ADODB.Recordset
                RSR.Open(slineO, conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            End If
            If RSR.RecordCount <= 0 Then
                MsgBox("NO Record Found!!, Exiting")
                If RSR.State = 1 Then
                    RSR.Close()
                End If
                conn.Close()
                Exit Sub
            End If
            Dim vrno As String
            Dim PRNO As String
            Dim prnocnt As String
            Dim Mno As Object
            rowsp = 1
            Dim pverno As String
            Dim rrow As Object
            Dim orow As String
            Dim cols1 As Integer
            Dim cols2 As Object
            Dim ind As Object
            Dim indt As Object
            Dim rrow1 As String
            Dim rec1 As String
            Dim gtnet As String
            Dim rrow2 As String
            Dim qty As Double
            Dim gtqty As Double
            Dim gtind As String
            Dim rsn As String
            Dim gsno As String
            Dim ganme As String
            Dim cnt As Integer
            Dim Totrnd As Double
            Dim qr As Double
            Dim pcqty As Object
            Dim pcgtqty As Object
            Dim Row1 As Integer
            Dim col1 As Integer
            Dim R3 As String
            Dim TotOrder As Double
            Dim TotOrder1 As Object
            Dim inv_no As Object
            Dim TotOrder2 As Double
            Dim Totnetamt As Object
            Dim Totnetamt1 As Object
            Dim TotZeroPrice As Double
            ind = 0
            If RSR.RecordCount > 0 Then
                RSR.MoveFirst()
                Dim totrec As Long
                totrec = RSR.RecordCount
                While Not RSR.EOF
                    If letterformat = 0 Then
                        RSPR = RSR.AbsolutePosition
                        Dim TC As Long
                        TC = RSPR
                        sqlstr = "Sale Without Order And Quotation From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If Val(TC) = 1 Then
                            RSBT = pmsSetProcess("Please Wait !!! Preparing Report.....", sqlstr)
                        Else
                            If pmsProcessStatus(RSBT, sqlstr) Then
                                If RSR.State = 1 Then
                                    RSR.Close()
                                End If
                                conn.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                    cols2 = 11
                    Mno = ""
                    Mno = LTrim(RTrim(RSR.Fields("remarks").Value))
                    godwnname = ""
                    godwnname = LTrim(RTrim(RSR.Fields("godownname").Value))
                    Cols = 0
                    rno = RSR.Fields("invno").Value & "" & RSR.Fields("invdate").Value
                    If rno <> pverno Then
                        If ind > 1 Then
                            rrow = rowsp - 1
                            .MSHFlexGrid1.row = rowsp
                            .MSHFlexGrid1.col = 9
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(rowsp, 9, "TOTAL:" & CStr(Val(ind)))
                            .MSHFlexGrid1.row = rowsp
                            .MSHFlexGrid1.col = 10
                            .MSHFlexGrid1.CellFontBold = True
                            If chkval = True Then
                                .MSHFlexGrid1.set_TextMatrix(rowsp, 10, Format(Val(indt), "########0.000"))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(rowsp, 10, Val(indt))
                            End If
                            rowsp = .MSHFlexGrid1.rows
                            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                        Else
                            If rowsp > 1 Then
                                rrow = rowsp - 1
                            Else
                                rrow = rowsp
                            End If
                        End If
                        .MSHFlexGrid1.set_TextMatrix(rowsp, Cols, RSR.Fields("invno").Value)
                        Cols = Cols + 1
                        .MSHFlexGrid1.set_TextMatrix(rowsp, Cols, Format(RSR.Fields("invdate").Value, "dd/MM/yy"))
                        Cols = Cols + 1
                        If Not IsDBNull(RSR.Fields("orderno").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(rowsp, Cols, RSR.Fields("orderno").Value)
                            Cols = Cols + 1
                        Else
                            Cols = Cols + 1
                        End If
                        If Not IsDBNull(RSR.Fields("orderdate").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(rowsp, Cols, Format(RSR.Fields("orderdate").Value, "dd/MM/yy"))
                            Cols = Cols + 1
                        Else
                            Cols = Cols + 1
                        End If
                        If Not IsDBNull(RSR.Fields("challanno").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(rowsp, Cols, RSR.Fields("challanno").Value)
                            Cols = Cols + 1
                        Else
                            Cols = Cols + 1
                        End If
                        If Not IsDBNull(RSR.Fields("challandate").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(rowsp, Cols, Format(RSR.Fields("challandate").Value, "dd/MM/yy"))
                            Cols = Cols + 1
                        Else
                            Cols = Cols + 1
                        End If
                        If Not IsDBNull(RSR.Fields("lrno").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(rowsp, Cols, RSR.Fields("lrno").Value)
                            Cols = Cols + 1
                        Else
                            Cols = Cols + 1
                        End If
                        If Not IsDBNull(RSR.Fields("lrdate").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(rowsp, Cols, Format(RSR.Fields("lrdate").Value, "dd/MM/yy"))
                            Cols = Cols + 1
                        Else
                            Cols = Cols + 1
                        End If
                        .MSHFlexGrid1.set_TextMatrix(rowsp, Cols, RSR.Fields("party").Value)
                        Cols = Cols + 1
                        ind = 0
                        indt = 0
                    Else
                        Cols = Cols + 9
                    End If
                    pverno = RSR.Fields("invno").Value & "" & RSR.Fields("invdate").Value
                    .MSHFlexGrid1.set_TextMatrix(rowsp, Cols, RSR.Fields("PRODUCT").Value)
                    Cols = Cols + 1
                    If Val(gdnacnt) > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(rowsp, gcol, LTrim(RTrim(RSR.Fields("godownname").Value)))
                    End If
                    If chkval = True Then
                        If Val(RSR.Fields("noofcase").Value) > 0 Then
                            .MSHFlexGrid1.set_TextMatrix(rowsp, Cols, Format(Val(RSR.Fields("qty").Value) / Val(RSR.Fields("noofcase").Value), "########0.000"))
                            pcgtqty = pcgtqty + (Val(RSR.Fields("qty").Value) / Val(RSR.Fields("noofcase").Value))
                            indt = indt + (Val(RSR.Fields("qty").Value) / Val(RSR.Fields("noofcase").Value))
                            Cols = Cols + 1
                        Else
                            .MSHFlexGrid1.set_TextMatrix(rowsp, Cols, "0.000")
                            Cols = Cols + 1
                        End If
                    Else
                        .MSHFlexGrid1.set_TextMatrix(rowsp, Cols, Val(RSR.Fields("qty").Value))
                        pcgtqty = pcgtqty + Val(RSR.Fields("qty").Value)
                        indt = indt + Val(RSR.Fields("qty").Value)
                        Cols = Cols + 1
                    End If
                    inv_no = RSR.Fields("invno").Value & "" & RSR.Fields("invdate").Value
                    If inv_no <> pverno1 Then
                        .MSHFlexGrid1.set_TextMatrix(rrow, cols2, Format(Val(totnetamt), "########0.00"))
                        Cols = Cols + 1
                        Cols = cols2 + 1
                        .MSHFlexGrid1.set_TextMatrix(rowsp, Cols, LTrim(RTrim(RSR.Fields("remarks").Value)))
                        totnetamt1 = totnetamt1 + Val(totnetamt)
                    Else
                        Cols = Cols + 1
                    End If
                    pverno1 = RSR.Fields("invno").Value & "" & RSR.Fields("invdate").Value
                    ind = ind + 1
                    TotOrder1 = TotOrder1 + 1
                    totnetamt = Val(RSR.Fields("gross").Value)
                    rowsp = .MSHFlexGrid1.rows
                    .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                    RSR.MoveNext()
                End While
                .MSHFlexGrid1.set_TextMatrix(rowsp - 1, cols2, Format(Val(totnetamt), "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(rowsp - 1, cols2 + 1, Mno)
                totnetamt1 = totnetamt1 + Val(totnetamt)
                If Val(gdnacnt) > 0 Then
                    .MSHFlexGrid1.set_TextMatrix(rowsp - 1, cols2 + 2, godwnname)
                End If
                If ind > 1 Then
                    .MSHFlexGrid1.row = rowsp
                    .MSHFlexGrid1.col = 9
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(rowsp, 9, "TOTAL:" & CStr(Val(ind)))
                    .MSHFlexGrid1.row = rowsp
                    .MSHFlexGrid1.col = 10
                    .MSHFlexGrid1.CellFontBold = True
                    If chkval = True Then
                        .MSHFlexGrid1.set_TextMatrix(rowsp, 10, Format(Val(indt), "########0.000"))
                    Else
                        .MSHFlexGrid1.set_TextMatrix(rowsp, 10, Val(indt))
                    End If
                    rowsp = .MSHFlexGrid1.rows
                    .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                End If
            End If
            rowsp = .MSHFlexGrid1.rows
            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
            .MSHFlexGrid1.row = rowsp
            .MSHFlexGrid1.col = 9
            .MSHFlexGrid1.cellBackColor = Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(rowsp, 9, "GRAND TOTAL:" & CStr(Val(TotOrder1)))
            .MSHFlexGrid1.row = rowsp
            .MSHFlexGrid1.col = 10
            .MSHFlexGrid1.cellBackColor = Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            If chkval = True Then
                .MSHFlexGrid1.set_TextMatrix(rowsp, 10, Format(Val(pcgtqty), "########0.000"))
            Else
                .MSHFlexGrid1.set_TextMatrix(rowsp, 10, Val(pcgtqty))
            End If
            .MSHFlexGrid1.row = rowsp
            .MSHFlexGrid1.col = 11
            .MSHFlexGrid1.cellBackColor = Drawing.Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(rowsp, 11, Format(Val(totnetamt1), "########0.00"))
            rowsp = .MSHFlexGrid1.rows
            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
            If IsNothing(RSR) = False Then
                If RSR.State = 1 Then
                    RSR.Close()
                End If
                RSR = Nothing
            End If
            Call pmsCloseProcess(RSBT)
            Call WriteUserlog(myform.Text, Mid((myform.Label3.Text), 1, 200), constring, LoginOperator)
            conn.Close()
            RSR = Nothing
            GC.Collect()
        End With
    End Sub
End Class
