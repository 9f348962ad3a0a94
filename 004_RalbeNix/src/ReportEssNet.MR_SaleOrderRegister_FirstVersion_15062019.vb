Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class ReportEssNet
    Public Sub MR_SaleOrderRegister_FirstVersion_15062019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD7 As String, ByVal P_TPROD8 As String, ByVal P_TPROD9 As String, ByVal chkval As Boolean, ByVal P_TPROD1 As String, ByVal trans As Integer, ByVal G_DWN1 As String, ByVal G_DWN2 As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        On Error Resume Next
        Dim rsrep As ADODB.Recordset
        Dim clsError As clsPmsErrorLog
        Dim cnrep As ADODB.Connection
        Dim sqlrep As String
        Dim frec As ADODB.Recordset
        Dim NoOfRec As Object
        Dim rsproduct As New ADODB.Recordset
        Dim NoOfProd As Object
        Dim rsparty As ADODB.Recordset
        Dim NoOfParty As Object
        Dim ProdArr(,) As Object
        Dim ProductCode As String
        Dim PackProductCode As Object
        Dim NoOfArray As Object
        Dim PartyArr(,) As Object
        Dim NoOfCol As Object
        Dim SNo As Object
        Dim j As Object
        Dim ArrVal As Object
        Dim MyCol As Integer
        Dim ArrVal1 As Object
        Dim ReportHead As String
        Dim ProdOffset As Object
        '*************************
        Dim rsorderin As New ADODB.Recordset
        Dim razz As Integer
        Dim tmpArr() As String
        Dim razzz As Object
        Dim KL As Object
        Dim x2 As Object
        Dim ZZZ As Object
        Dim ZZZA As Object
        Dim ZZZB As Object
        Dim ZZZC As Object
        Dim ZZZD As Object
        Dim a As Object
        Dim b As Object
        Dim s As Object
        Dim c As Object
        Dim d As Object
        Dim e As Object
        Dim ZZZE As String
        Dim ZZZF As Object
        Dim s1 As Object
        Dim e1 As Object
        Dim j1 As Object
        Dim s2 As String
        Dim completed As Long
        Dim BGcolor As Integer
        Dim procId As Integer
        Dim rsgodown As New ADODB.Recordset
        Dim rstemp As New ADODB.Recordset
        Dim NoOfgodown As Object
        Dim NoOfTotGodown As Object

        clsError = New clsPmsErrorLog

        cnrep = New ADODB.Connection
        cnrep.Open(constring)

        Dim qtyty As Double

        Dim productqty() As Double
        Dim productamt() As Double
        Dim GrossCol As Object
        Dim gcnt, gfcnt As Object
        Dim ProdArr1(15) As String
        ReportHead = "Sale Order Register "
        myform.text = ReportHead
        With myform
            .Label3.Font = New Font(.Label3.Font.Name.ToString, CType(.Label3.Font.size, Single), Drawing.FontStyle.Bold)
            .Label3.text = " Sale Order Register From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End With

        '*****************   Select Godown  *********************
        rsgodown = Nothing
        rsgodown = New ADODB.Recordset
        rsgodown.Open("select GodownName,GodownNo from Godown ORDER BY GodownName", cnrep, ADODB.CursorTypeEnum.adOpenStatic)
        If rsgodown.RecordCount > 0 Then
            rstemp = Nothing
            rstemp = New ADODB.Recordset
            rstemp.Open("select Orderindetail.GodownName from Orderin left join Orderindetail on Orderin.sno=Orderindetail.sno where (GodownName<>'' and GodownName is not null) and Orderin.date between #" & p_Dt1 & "# and #" & p_Dt2 & "# ORDER BY GodownName", cnrep, ADODB.CursorTypeEnum.adOpenStatic)
            If rstemp.RecordCount > 0 Then
                NoOfgodown = 0
                NoOfgodown = rsgodown.RecordCount
            Else
                NoOfgodown = 0
            End If
        Else
            NoOfgodown = 0
        End If
        If rsgodown.State = 1 Then rsgodown.Close()
        '*******************************************************************
        With myform
            If letterformat = 0 Then
                .Show()
            Else
                .Hide()
            End If
            .MSHFlexGrid1.set_Cols(9)
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.FixedRows = 1
            MyCol = 0
            .MSHFlexGrid1.set_TextMatrix(0, MyCol, "SRO NO") : MyCol = MyCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, MyCol, "SRO DATE") : MyCol = MyCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, MyCol, "MRO NO") : MyCol = MyCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, MyCol, "MRO DATE") : MyCol = MyCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, MyCol, "PARTY") : MyCol = MyCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, MyCol, "DISTRICT") : MyCol = MyCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, MyCol, "QTY")
        End With

        If trans = 0 Then
            ProductCode = "Select product.pname,Product.pno1,Product.noofcase from Product where  Product.PNO1 IN(" & P_TPROD7 & ") order by product.pname"
        Else
            ProductCode = "Select distinct product.pname,Product.pno1,Product.noofcase from ((((((orderin left join orderindetail on orderin.sno=orderindetail.sno)left join quotation on cstr(orderin.sno)=QUOTATION.ORDERNO)left join sale on quotation.invno=sale.lrno)  left join saledetail on sale.invno=saledetail.invno)left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode)left join district on party.partydistrict=district.districtno where saledetail.PNO1 IN(" & P_TPROD7 & ") and PARTY.PCODE in(" & P_TPROD1 & ") and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
            PackProductCode = "Select distinct product.pname,Product.pno1,Product.noofcase from ((((((orderin left join orderindetail on orderin.sno=orderindetail.sno)left join quotation on cstr(orderin.sno)=QUOTATION.ORDERNO)left join pack on quotation.invno=pack.lrno)  left join packdetail on pack.invno=packdetail.invno)left join product on packdetail.pno1=product.pno1)left join party on pack.pcode=party.pcode)left join district on party.partydistrict=district.districtno where packdetail.PNO1 IN(" & P_TPROD7 & ") and PARTY.PCODE in(" & P_TPROD1 & ") and pack.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
            ProductCode = ProductCode & " union " & PackProductCode & " order by product.pname "
        End If

        rsproduct = Nothing
        rsproduct = New ADODB.Recordset
        rsproduct.Open(ProductCode, cnrep, ADODB.CursorTypeEnum.adOpenStatic)

        If rsproduct.RecordCount > 0 Then
            NoOfProd = Val(rsproduct.RecordCount)
            ReDim ProdArr(NoOfProd, 2)
            ReDim Preserve ProdArr1(ProdOffset + 1 + NoOfProd)
        Else
            MsgBox("No Transaction Found!, Exiting")
            rsproduct.Close()
            cnrep.Close()
            Exit Sub
        End If

        NoOfArray = 0
        NoOfCol = 9

        NoOfTotGodown = MyCol + 1

        SNo = NoOfTotGodown
        Dim s11 As Long

        While Not rsproduct.EOF
            MyCol = MyCol + 1
            NoOfCol = NoOfCol + 1
            With myform
                .MSHFlexGrid1.set_Cols(NoOfCol)
                .MSHFlexGrid1.set_TextMatrix(0, MyCol, rsproduct.Fields("pname").Value)
                .MSHFlexGrid1.set_Colwidth(MyCol, 2500)
                .MSHFlexGrid1.set_ColAlignment(MyCol, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(MyCol, 7)
            End With
            ProdArr(NoOfArray, 0) = MyCol
            ProdArr(NoOfArray, 1) = rsproduct.Fields("pno1").Value
            NoOfArray = NoOfArray + 1
            SNo = SNo + 1
            rsproduct.MoveNext()
        End While
        SNo = SNo - 1
        ReDim productqty(MyCol)
        MyCol = MyCol + 1
        GrossCol = MyCol

        With myform
            .MSHFlexGrid1.set_Cols(MyCol + 1)
            .MSHFlexGrid1.set_ColAlignment(MyCol, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(MyCol, 7)
            .MSHFlexGrid1.set_Colwidth(MyCol, 1300)
            .MSHFlexGrid1.set_TextMatrix(0, MyCol, "GROSS") : MyCol = MyCol + 1
            .MSHFlexGrid1.set_Cols(MyCol + 1)
            .MSHFlexGrid1.set_ColAlignment(MyCol, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(MyCol, 1)
            .MSHFlexGrid1.set_Colwidth(MyCol, 1300)
            .MSHFlexGrid1.set_TextMatrix(0, MyCol, "REMARKS")
        End With
        With myform
            If Val(NoOfgodown) > 0 Then
                MyCol = MyCol + 1
                .MSHFlexGrid1.set_Cols(MyCol + 1)
                .MSHFlexGrid1.set_ColAlignment(MyCol, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(MyCol, 1)
                .MSHFlexGrid1.set_Colwidth(MyCol, 1300)
                .MSHFlexGrid1.set_TextMatrix(0, MyCol, "GODOWN")
            End If
        End With

        MyCol = 0
        With myform
            .MSHFlexGrid1.set_ColAlignmentFixed(MyCol, 1) : .MSHFlexGrid1.set_ColWidth(MyCol, 1000) : .MSHFlexGrid1.set_ColAlignment(MyCol, 1) : .MSHFlexGrid1.set_ColAlignmentfixed(MyCol, 1) : MyCol = MyCol + 1
            .MSHFlexGrid1.set_ColWidth(MyCol, 1300) : .MSHFlexGrid1.set_ColAlignment(MyCol, 1) : .MSHFlexGrid1.set_ColAlignmentfixed(MyCol, 1) : MyCol = MyCol + 1
            .MSHFlexGrid1.set_ColWidth(MyCol, 1000) : .MSHFlexGrid1.set_ColAlignment(MyCol, 1) : .MSHFlexGrid1.set_ColAlignmentfixed(MyCol, 1) : MyCol = MyCol + 1
            .MSHFlexGrid1.set_ColWidth(MyCol, 1300) : .MSHFlexGrid1.set_ColAlignment(MyCol, 1) : .MSHFlexGrid1.set_ColAlignmentfixed(MyCol, 1) : MyCol = MyCol + 1
            .MSHFlexGrid1.set_ColWidth(MyCol, 2800) : .MSHFlexGrid1.set_ColAlignment(MyCol, 1) : .MSHFlexGrid1.set_ColAlignmentfixed(MyCol, 1) : MyCol = MyCol + 1
            .MSHFlexGrid1.set_ColWidth(MyCol, 1300) : .MSHFlexGrid1.set_ColAlignment(MyCol, 1) : .MSHFlexGrid1.set_ColAlignmentfixed(MyCol, 1) : MyCol = MyCol + 1
            .MSHFlexGrid1.set_ColWidth(MyCol, 1300)
        End With

        If Val(NoOfgodown) > 0 Then
            sqlrep = " Select Orderin.sno,Orderin.date,Orderin.refno,Orderin.validdate,Party.pname as party,district.districtname,Product.pno1,Product.pname as Product,Product.noofcase,Orderin.gross,Orderin.narration as remarks,godown.godownname,Sum(Orderindetail.quantity+Orderindetail.free) as qty  from ((((Orderin left join Orderindetail on Orderin.sno=Orderindetail.sno)left join party on Orderin.pcode=party.pcode)left join district on party.partydistrict=district.districtno)left join product on Orderindetail.pno1=Product.pno1)left join godown on Orderindetail.godownname=godown.godownname  where Orderindetail.PNO1 IN(" & P_TPROD7 & ")  and godown.godownname in (" & G_DWN2 & ") and PARTY.PCODE in(" & P_TPROD1 & ") and Orderin.date between #" & p_Dt1 & "# and #" & p_Dt2 & "# group by Orderin.sno,Orderin.date,Orderin.refno,Orderin.validdate,Party.pname,district.districtname,Product.pno1,Product.pname,Product.noofcase ,Orderin.gross,Orderin.narration,godown.godownname Order by Orderin.date,Orderin.sno,Product.pname"
        Else
            sqlrep = " Select Orderin.sno,Orderin.date,Orderin.refno,Orderin.validdate,Party.pname as party,district.districtname,Product.pno1,Product.pname as Product,Product.noofcase,Orderin.gross,Orderin.narration as remarks,Sum(Orderindetail.quantity+Orderindetail.free) as qty  from ((((Orderin left join Orderindetail on Orderin.sno=Orderindetail.sno)left join party on Orderin.pcode=party.pcode)left join district on party.partydistrict=district.districtno)left join product on Orderindetail.pno1=Product.pno1)  where Orderindetail.PNO1 IN(" & P_TPROD7 & ") and PARTY.PCODE in(" & P_TPROD1 & ")  and Orderin.date between #" & p_Dt1 & "# and #" & p_Dt2 & "# group by Orderin.sno,Orderin.date,Orderin.refno,Orderin.validdate,Party.pname,district.districtname,Product.pno1,Product.pname,Product.noofcase ,Orderin.gross,Orderin.narration Order by Orderin.date,Orderin.sno,Product.pname"
        End If

        If sqlrep <> "" Then
            rsorderin = Nothing
            rsorderin = New ADODB.Recordset
            rsorderin.Open(sqlrep, cnrep, ADODB.CursorTypeEnum.adOpenStatic)
        End If

        If rsorderin.RecordCount <= 0 Then
            MsgBox("NO Record Found!!, Exiting")
            rsorderin.Close()
            cnrep.Close()
            Exit Sub
        End If


        razz = 1
        razzz = 0

        Const frmprocess = 0

        If rsorderin.RecordCount > 0 Then
            rsorderin.MoveFirst()
            completed = rsorderin.RecordCount
            Do While Not rsorderin.EOF

                If letterformat = 0 Then
                    BGcolor = rsorderin.AbsolutePosition
                    s11 = BGcolor
                    s2 = "Quotation Without Sale Order From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(s11) = 1 Then
                        procId = pmsSetProcess("Please Wait !!! Preparing Report.....", s2)
                    Else
                        If pmsProcessStatus(procId, s2) Then
                            rsorderin.Close()
                            cnrep.Close()
                            Exit Sub
                        End If
                    End If
                End If

                ZZZD = ""
                ZZZD = LTrim(RTrim(rsorderin.Fields("remarks").Value))

                MyCol = 0

                ZZZE = (rsorderin.Fields("sno").Value) & "" & rsorderin.Fields("date").Value

                With myform
                    .MSHFlexGrid1.set_TextMatrix(razz, MyCol, rsorderin.Fields("sno").Value)
                End With
                MyCol = MyCol + 1

                With myform
                    .MSHFlexGrid1.set_TextMatrix(razz, MyCol, Format(rsorderin.Fields("date").Value, "dd/MM/yy"))
                End With
                MyCol = MyCol + 1

                With myform
                    .MSHFlexGrid1.set_TextMatrix(razz, MyCol, rsorderin.Fields("refno").Value)
                End With
                MyCol = MyCol + 1

                With myform
                    .MSHFlexGrid1.set_TextMatrix(razz, MyCol, Format(rsorderin.Fields("validdate").Value, "dd/MM/yy"))
                End With
                MyCol = MyCol + 1
                With myform
                    .MSHFlexGrid1.set_TextMatrix(razz, MyCol, rsorderin.Fields("party").Value)
                End With
                MyCol = MyCol + 1

                If Not IsDBNull(rsorderin.Fields("districtname").Value) Then
                    With myform
                        .MSHFlexGrid1.set_TextMatrix(razz, MyCol, rsorderin.Fields("districtname").Value)
                    End With
                End If

                MyCol = MyCol + 1

                If (chkval = True) Then
                    If Val(rsorderin.Fields("noofcase").Value) > 0 Then
                        With myform
                            .MSHFlexGrid1.set_TextMatrix(razz, MyCol, Format(Val(rsorderin.Fields("qty").Value) / Val(rsorderin.Fields("noofcase").Value), "########0.000"))
                        End With
                        MyCol = MyCol + 1
                        gcnt = gcnt + (Val(rsorderin.Fields("qty").Value) / Val(rsorderin.Fields("noofcase").Value))
                        gfcnt = gfcnt + (Val(rsorderin.Fields("qty").Value) / Val(rsorderin.Fields("noofcase").Value))
                    Else
                        With myform
                            .MSHFlexGrid1.set_TextMatrix(razz, MyCol, "0.000")
                        End With
                        MyCol = MyCol + 1
                    End If
                Else
                    With myform
                        .MSHFlexGrid1.set_TextMatrix(razz, MyCol, Val(rsorderin.Fields("qty").Value))
                    End With
                    MyCol = MyCol + 1
                    gcnt = gcnt + Val(rsorderin.Fields("qty").Value)
                    gfcnt = gfcnt + Val(rsorderin.Fields("qty").Value)
                End If
                MyCol = MyCol + 1

                For j = 0 To UBound(ProdArr, 1)
                    ArrVal = 0

                    If (ProdArr(j, 1) = rsorderin.Fields("pno1").Value) Then
                        ArrVal = ProdArr(j, 0)
                        Exit For
                    End If

                Next

                If ArrVal > 6 Then
                    If (chkval = True) Then
                        If Val(rsorderin.Fields("noofcase").Value) > 0 Then
                            With myform
                                .MSHFlexGrid1.set_TextMatrix(razz, ArrVal, Format(Val(rsorderin.Fields("QTY").Value) / Val(rsorderin.Fields("noofcase").Value), "########0.000"))
                            End With
                            productqty(ArrVal) = productqty(ArrVal) + Val(Val(rsorderin.Fields("QTY").Value) / Val(rsorderin.Fields("noofcase").Value))
                        Else
                            With myform
                                .MSHFlexGrid1.set_TextMatrix(razz, ArrVal, "0.000")
                            End With
                        End If
                    Else
                        With myform
                            .MSHFlexGrid1.set_TextMatrix(razz, ArrVal, Val(rsorderin.Fields("QTY").Value))
                        End With
                        productqty(ArrVal) = productqty(ArrVal) + CType((Val(rsorderin.Fields("QTY").Value)), Double)
                    End If
                End If

                With myform
                    .MSHFlexGrid1.set_TextMatrix(razz, GrossCol, Format(Val(rsorderin.Fields("gross").Value), "########0.00"))
                End With

                MyCol = GrossCol + 1

                With myform
                    .MSHFlexGrid1.set_TextMatrix(razz, MyCol, LTrim(RTrim(rsorderin.Fields("remarks").Value)))
                End With

                If ZZZF <> ZZZE Then x2 = x2 + Val(rsorderin.Fields("gross").Value)
                ZZZF = ZZZE
                MyCol = GrossCol + 2

                If Val(NoOfgodown) > 0 Then
                    If Not IsDBNull(rsorderin.Fields("godownname").Value.ToString) Then
                        With myform
                            .MSHFlexGrid1.set_TextMatrix(razz, MyCol, rsorderin.Fields("godownname").Value.ToString)
                        End With
                    End If
                End If
                razzz = razzz + 1
                s = s + 1
                b = Val(rsorderin.Fields("gross").Value)
                razz = myform.MSHFlexGrid1.rows
                myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                rsorderin.MoveNext()

            Loop

        End If

        razz = myform.MSHFlexGrid1.rows
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1

        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
        myform.MSHFlexGrid1.row = razz
        myform.MSHFlexGrid1.col = 5

        myform.MSHFlexGrid1.cellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True

        myform.MSHFlexGrid1.set_TextMatrix(razz, 5, "GRAND TOTAL:" & Val(s))

        myform.MSHFlexGrid1.row = razz
        myform.MSHFlexGrid1.col = 6
        myform.MSHFlexGrid1.cellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True

        myform.MSHFlexGrid1.set_TextMatrix(razz, 6, Format(Val(gfcnt), "########0.00"))

        myform.MSHFlexGrid1.row = razz
        myform.MSHFlexGrid1.col = GrossCol
        myform.MSHFlexGrid1.cellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True

        myform.MSHFlexGrid1.set_TextMatrix(razz, GrossCol, Format(Val(x2), "########0.00"))
        razz = myform.MSHFlexGrid1.rows
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1

        If Not IsNothing(rsorderin) Then
            If rsorderin.State = 1 Then rsorderin.Close()
            rsorderin = Nothing
        End If

        Call pmsCloseProcess(procId)
        myform = Nothing
        cnrep.Close()
        rsorderin = Nothing
        GC.Collect()
    End Sub
End Class
