Partial Public Class ReportEssNet

    Public Function ProductWiseSalePackReport(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal BSERIES As Object, ByVal p_tprod As Object, ByVal P_TPROD1 As Object, ByVal p_tprod3 As Object, ByVal nobillsvalue As Object, ByVal bilff As Object, ByVal p_tprod4 As String, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        Dim Strh(17) As String

        On Error Resume Next
        Dim ERobj As New clsPmsErrorLog
        Dim ESSCn As New ADODB.Connection

        ESSCn.Open(constring)
        Dim RsRetT As New ADODB.Recordset
        Dim RsPro As New ADODB.Recordset
        Dim RsRet As New ADODB.Recordset
        Dim RsSale As New ADODB.Recordset
        Dim RsSaleP As New ADODB.Recordset
        Dim RsBillp As New ADODB.Recordset
        Dim RsSaleP1 As New ADODB.Recordset
        Dim RsPara As New ADODB.Recordset
        Dim RsSaleS1 As New ADODB.Recordset

        Dim r As Integer
        Dim Sln As Integer
        Dim Bills_Usedp As String
        Dim bdistname As String

        Dim TQty1 As Double
        Dim TQty2 As Double
        Dim TQty3 As Double
        Dim TDisc As Double
        Dim TTax As Double
        Dim TWeight As Double
        Dim SQty As Double
        Dim SQty1 As Double
        Dim FQty As Double
        Dim FQty1 As Double
        Dim RQty As Double
        Dim RQty1 As Double
        Dim Wt As Double, amt As Double
        Dim CS As Double
        Dim bnstr As String, brstr As String
        Dim pcs As Double, pcs2 As String
        Dim CsQty As Object, PcQty As Object
        Dim TCsQty As Double, TPcQty As Double
        Dim p_Sln As Integer, AvgR As Double

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.Text = "|| Product Wise Sale Pack Challan ||"

        If cdt1 = h_cdt1 Then
            myform.Label3.Text = "Product Wise Sale Pack Challan From : " & Format$(cdt1, "dd/MM/yy") & " To " & Format$(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Text = "Product Wise Sale Pack Challan From : " & Format$(cdt1, "dd/MM/yy") & " To " & Format$(cdt2, "dd/MM/yy")
        End If

        If letterformat = 0 Then
            myform.Show()

        Else
            myform.Hide()

        End If

        Dim dayr As Double

        TQty1 = 0
        TDisc = 0
        TTax = 0

        p_Sln = 1


        Dim strsql As String
        Dim pr As String

        strsql = "select parameter.* from parameter"
        RsPara = Nothing

        RsPara = New ADODB.Recordset
        RsPara.Open(strsql, ESSCn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        bnstr = "'S' as a1,val(mid(invno," & LTrim(RTrim(Str(p_Sln))) & ")) as a2,"
        pr = RsPara.Fields("BillSeriesSize").Value


        Sln = 1
        bnstr = "'S' as a1, val(mid(invno," & LTrim(RTrim(Str(pr))) & ")) as a2,"
        brstr = "'T' as a1, val(mid(invno," & LTrim(RTrim(Str(Sln))) & ")) as a2,"


        strsql = "select type,invno,invdate,pcode,gross from  sale where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# " & _
                " order by [invdate],val(mid(invno," & LTrim(RTrim(Str(pr))) & "))  "

        RsBillp = Nothing
        RsBillp = New ADODB.Recordset
        RsBillp.Open(strsql, ESSCn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

        Dim rIn As String
        Dim rNm As String
        Dim rs As Integer
        Dim bpartyname As String

        bpartyname = ""
        r = 0
        rIn = ""
        rs = 0
        rNm = ""

        rIn = CStr(p_tprod3)
        rNm = CStr(p_tprod)

        bilff = Sk_ListItemsAsString(p_tprod4, 1)

        Strh(1) = "PNO"
        Strh(2) = "HQtr / SALESMAN / PRODUCT"
        Strh(3) = "MRP"
        Strh(4) = "QTY"
        Strh(5) = "FREE"
        Strh(6) = "RPL"
        Strh(7) = "ISSUE(Q)"
        Strh(8) = "CASES"
        Strh(9) = "UPC"
        Strh(10) = "WEIGHT"
        Strh(11) = "Qty"
        Strh(12) = "RETURN"
        Strh(13) = "DAMAGE"
        Strh(14) = "REMARKS"
        Strh(15) = "NET AMT"
        Strh(16) = "AVG RATE"
        Strh(17) = "AMT(Q*R)"

        myform.MSHFlexGrid1.Rows = 4
        myform.MSHFlexGrid1.set_Cols(17)
        myform.MSHFlexGrid1.Fixedrows = 1

        If pmsUseFastMode Then
            myform.MSHFlexGrid1.Redraw = False
        End If

        For r = 1 To 17
            myform.MSHFlexGrid1.set_TextMatrix(0, r - 1, Strh(r))
        Next

        myform.MSHFlexGrid1.set_ColWidth(0, 1000)
        myform.MSHFlexGrid1.set_ColWidth(1, 4000)
        myform.MSHFlexGrid1.set_ColWidth(2, 1100)
        myform.MSHFlexGrid1.set_ColWidth(3, 1100)
        myform.MSHFlexGrid1.set_ColWidth(4, 1100)
        myform.MSHFlexGrid1.set_ColWidth(5, 1100)
        myform.MSHFlexGrid1.set_ColWidth(6, 1100)
        myform.MSHFlexGrid1.set_ColWidth(7, 1100)
        myform.MSHFlexGrid1.set_ColWidth(8, 1100)
        myform.MSHFlexGrid1.set_ColWidth(9, 1100)
        myform.MSHFlexGrid1.set_ColWidth(10, 1100)
        myform.MSHFlexGrid1.set_ColWidth(11, 1100)
        myform.MSHFlexGrid1.set_ColWidth(12, 1100)
        myform.MSHFlexGrid1.set_ColWidth(13, 2500)
        myform.MSHFlexGrid1.set_ColWidth(14, 1500)
        myform.MSHFlexGrid1.set_ColWidth(15, 1200)
        myform.MSHFlexGrid1.set_ColWidth(16, 1500)

        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
        myform.MSHFlexGrid1.set_ColAlignment(12, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(13, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(13, 1)
        myform.MSHFlexGrid1.set_ColAlignment(14, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(14, 7)
        myform.MSHFlexGrid1.set_ColAlignment(15, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(15, 7)
        myform.MSHFlexGrid1.set_ColAlignment(16, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(16, 7)

        If Not pmsUseFastMode Then JK_ShowProgressbar("Product Wise Sale Pack Challan ", "Preparing...", myform, 0, 0, "")

        strsql = "select salesreturndetail.*, product.pname,product.pno1 from salesreturndetail inner join product on salesreturndetail.pno1 = product.pno1 " & _
                " where creditno in (" & p_tprod4 & ") order by product.pname"


        RsRet = Nothing
        RsRet = New ADODB.Recordset
        RsRet.Open(strsql, ESSCn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

        If Not pmsUseFastMode Then
            If JK_ReSetProgressbar("Product Wise Sale Pack Challan ", "Preparing...", 0, 0, "", -1) Then
                If ESSCn.State = 1 Then ESSCn.Close()
                Exit Function
            End If

        End If

        Dim pno1 As String
        Dim l As Integer

        bdistname = ""
        strsql = "select distinct district.districtname as districtname from ((district left join party on party.partydistrict=district.districtno)left join sale on sale.pcode=party.pcode) " & _
                  "where (" & p_tprod & ") AND DISTRICT.DISTRICTNO IN(" & p_tprod3 & ")"
        RsSaleP = Nothing
        RsSaleP = New ADODB.Recordset

        RsSaleP.Open(strsql, ESSCn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If RsSaleP.RecordCount > 0 Then
            RsSaleP.MoveFirst()
            Do While Not RsSaleP.EOF
                If bdistname = "" Then
                    bdistname = RsSaleP.Fields("districtname").Value
                Else
                    bdistname = bdistname & "," & RsSaleP.Fields("districtname").Value
                End If
                RsSaleP.MoveNext()
            Loop
        End If
        If Not IsNothing(RsSaleP) Then
            If RsSaleP.State = 1 Then RsSaleP.Close()
            RsSaleP = Nothing
        End If
        strsql = "select party.* from party where pcode in (" & P_TPROD1 & ")"
        RsSaleP = Nothing
        RsSaleP = New ADODB.Recordset

        RsSaleP.Open(strsql, ESSCn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

        If RsSaleP.RecordCount > 0 Then
            RsSaleP.MoveFirst()
            Do While Not RsSaleP.EOF
                If bpartyname = "" Then
                    bpartyname = RsSaleP.Fields("PNAME").Value
                Else
                    bpartyname = bpartyname & "," & RsSaleP.Fields("PNAME").Value
                End If
                RsSaleP.MoveNext()
            Loop
        End If

        If Not IsNothing(RsSaleP) Then
            If RsSaleP.State = 1 Then RsSaleP.Close()
            RsSaleP = Nothing
        End If

        r = 1

        myform.MSHFlexGrid1.row = r
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(r, 1, "Route Name : " & bdistname)

        r = r + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.row = r
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(r, 1, "Sales Man: " & bpartyname)

        r = r + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.row = r
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(r, 1, "Delivery Man:")

        r = r + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.row = r
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(r, 1, "Vehicle No.:")

        r = r + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.row = r
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(r, 1, "Series: " & BSERIES)

        r = r + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

        strsql = "select sale.invno from sale where invno in(" & p_tprod4 & ")"


        RsSaleP = Nothing
        RsSaleP = New ADODB.Recordset

        RsSaleP.Open(strsql, ESSCn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

        If RsSaleP.RecordCount > 0 Then
            RsSaleP.MoveFirst()
            If Bills_Usedp = "" Then
                Bills_Usedp = RsSaleP.Fields("invno").Value
            Else
                Bills_Usedp = Bills_Usedp & "-" & RsSaleP.Fields("invno").Value
            End If
            RsSaleP.MoveLast()
            If Bills_Usedp = "" Then
                Bills_Usedp = RsSaleP.Fields("invno").Value
            Else
                Bills_Usedp = Bills_Usedp & "-" & RsSaleP.Fields("invno").Value
            End If
        End If

        If Not IsNothing(RsSaleP) Then
            If RsSaleP.State = 1 Then RsSaleP.Close()
            RsSaleP = Nothing
        End If

        myform.MSHFlexGrid1.row = r
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellfontbold = True

        myform.MSHFlexGrid1.set_TextMatrix(r, 1, "Bills Used : " & Bills_Usedp)
        r = r + 1


        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

        TQty1 = 0
        TQty2 = 0
        TQty3 = 0
        amt = 0
        TWeight = 0
        dayr = 0

        strsql = "select product.pname,product.pno1,product.noofcase,product.weight from (product inner join party on product.company = party.pcode) order by party.pname, product.pname asc"


        RsPro = Nothing
        RsPro = New ADODB.Recordset
        RsPro.Open(strsql, ESSCn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)



        If RsPro.RecordCount > 0 Then
            RsPro.MoveFirst()
        End If

        Dim nc As Long

        nc = RsPro.RecordCount()

        Do While Not RsPro.EOF

            If Not pmsUseFastMode Then
                If JK_ReSetProgressbar("Product Wise Sale Pack Challan ", "Preparing...", 0, 0, "", -1) Then
                    If ESSCn.State = 1 Then ESSCn.Close()
                    Exit Function
                End If

            End If

            pno1 = RsPro.Fields("pno1").Value

            strsql = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl, sum(amount+tax-discount) as ssnetamt, sum(Amount) as ssamt from  saledetail " & _
                  "where invno in (" & p_tprod4 & ") and pno1= " & LTrim(RTrim(Str(pno1)))

            RsSaleS1 = Nothing
            RsSaleS1 = New ADODB.Recordset
            RsSaleS1.Open(strsql, ESSCn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            SQty = IIf(IsDBNull(RsSaleS1.Fields("ss").Value), 0, RsSaleS1.Fields("ss").Value)
            FQty = IIf(IsDBNull(RsSaleS1.Fields("ssfree").Value), 0, RsSaleS1.Fields("ssfree").Value)
            RQty = IIf(IsDBNull(RsSaleS1.Fields("ssrepl").Value), 0, RsSaleS1.Fields("ssrepl").Value)

            If SQty > 0 Or FQty > 0 Or RQty > 0 Then

                strsql = "select mrp,sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl, sum(amount+tax-discount) as ssnetamt, sum(Amount) as ssamt from  saledetail " & _
                    "where invno in (" & p_tprod4 & ") and pno1= " & LTrim(RTrim(Str(pno1))) & " group by mrp"


                RsSaleP1 = Nothing
                RsSaleP1 = New ADODB.Recordset
                RsSaleP1.Open(strsql, ESSCn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If RsSaleP1.RecordCount > 0 Then
                    Do While Not RsSaleP1.EOF

                        If Not pmsUseFastMode Then
                            If JK_ReSetProgressbar("Product Wise Sale Pack Challan ", "Preparing...", 0, 0, "", -1) Then
                                If ESSCn.State = 1 Then ESSCn.Close()
                                Exit Function
                            End If

                        End If

                        dayr = dayr + 1
                        myform.MSHFlexGrid1.set_TextMatrix(r, 0, RsPro.Fields("pno1").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(r, 1, RsPro.Fields("pname").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(r, 2, Format$(RsSaleP1.Fields("mrp").Value, "########0.00"))
                        CS = RsPro.Fields("noofcase").Value
                        Wt = RsPro.Fields("weight").Value

                        SQty1 = 0
                        If IIf(IsDBNull(RsSaleP1.Fields("ss").Value), 0, RsSaleP1.Fields("ss").Value) > 0 Then
                            SQty1 = RsSaleP1.Fields("ss").Value
                            If Int(RsSaleP1.Fields("ss").Value) - RsSaleP1.Fields("ss").Value <> 0 Then
                                SQty1 = Format$(RsSaleP1.Fields("ss").Value, "########0.0")
                            End If
                            myform.MSHFlexGrid1.set_TextMatrix(r, 3, SQty1)
                            TQty1 = TQty1 + SQty1
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(r, 3, 0)
                        End If

                        FQty1 = 0
                        If IIf(IsDBNull(RsSaleP1.Fields("ssfree").Value), 0, RsSaleP1.Fields("ssfree").Value) Then
                            FQty1 = RsSaleP1.Fields("ssfree").Value
                            If Int(RsSaleP1.Fields("ssfree").Value) - RsSaleP1.Fields("ssfree").Value <> 0 Then
                                FQty1 = Format$(RsSaleP1.Fields("ssfree").Value, "########0.0")
                            End If
                            myform.MSHFlexGrid1.set_TextMatrix(r, 4, FQty1)
                            TQty2 = TQty2 + FQty1
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(r, 4, 0)
                        End If
                        RQty1 = 0
                        If IIf(IsDBNull(RsSaleP1.Fields("ssrepl").Value), 0, RsSaleP1.Fields("ssrepl").Value) Then
                            RQty1 = RsSaleP1.Fields("ssrepl").Value
                            If Int(RsSaleP1.Fields("ssrepl").Value) - RsSaleP1.Fields("ssrepl").Value <> 0 Then
                                RQty1 = Format$(RsSaleP1.Fields("ssrepl").Value, "########0.0")
                            End If
                            myform.MSHFlexGrid1.set_TextMatrix(r, 5, RQty1)
                            TQty3 = TQty3 + RQty1
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(r, 5, 0)
                        End If

                        pcs = SQty1 + FQty1 + RQty1
                        If Int(pcs) - pcs <> 0 Then
                            pcs = Format$(pcs, "########0.0")
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(r, 6, pcs)

                        pcs2 = ""
                        pcs2 = CaseConv(CS, pcs, 0)
                        CsQty = CaseConv(CS, pcs, 1)
                        PcQty = CaseConv(CS, pcs, 2)
                        TCsQty = TCsQty + Val(CsQty)
                        TPcQty = TPcQty + Val(PcQty)
                        myform.MSHFlexGrid1.set_TextMatrix(r, 7, pcs2)

                        myform.MSHFlexGrid1.set_TextMatrix(r, 8, CS)
                        myform.MSHFlexGrid1.set_TextMatrix(r, 9, Format$(Wt * pcs, "########0.0##"))
                        TWeight = TWeight + Format$(Wt * pcs, "########0.0##")

                        myform.MSHFlexGrid1.set_TextMatrix(r, 14, Format$(RsSaleP1.Fields("ssnetamt").Value, "########0.00"))
                        amt = amt + Format(RsSaleP1.Fields("ssnetamt").Value, "########0.00")

                        AvgR = 0
                        If RsSaleP1.Fields("ssamt").Value <> 0 Then
                            AvgR = RsSaleP1.Fields("ssamt").Value / Val(myform.MSHFlexGrid1.get_TextMatrix(r, 3))
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(r, 15, Format$(AvgR, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(r, 16, Format$(RsSaleP1.Fields("mrp").Value * SQty1, "#####0.00"))


                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        r = r + 1
                        RsSaleP1.MoveNext()

                    Loop
                End If


                If Not IsNothing(RsSaleP1) Then
                    If RsSaleP1.State = 1 Then RsSaleP1.Close()
                    RsSaleP1 = Nothing
                End If

            End If
            If Not IsNothing(RsSaleS1) Then
                If RsSaleS1.State = 1 Then RsSaleS1.Close()
                RsSaleS1 = Nothing
            End If
            RsPro.MoveNext()
        Loop

        If Not IsNothing(RsPro) Then
            If RsPro.State = 1 Then RsPro.Close()
            RsPro = Nothing
        End If

        myform.MSHFlexGrid1.row = r + 1
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellfontbold = True

        myform.MSHFlexGrid1.row = r + 1
        myform.MSHFlexGrid1.col = 7
        myform.MSHFlexGrid1.cellfontbold = True

        myform.MSHFlexGrid1.row = r + 1
        myform.MSHFlexGrid1.col = 9
        myform.MSHFlexGrid1.cellfontbold = True


        myform.MSHFlexGrid1.row = r + myform.MSHFlexGrid1.set_TextMatrix(r + 1, 1, "Total : " & CStr(dayr))

        myform.MSHFlexGrid1.set_TextMatrix(r + 1, 7, CStr(TCsQty) & "-" & CStr(TPcQty))

        myform.MSHFlexGrid1.set_TextMatrix(r + 1, 9, Format$(TWeight, "########0.0##"))

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        r = r + 1

        myform.MSHFlexGrid1.Row = r + 1
        myform.MSHFlexGrid1.Col = 13
        myform.MSHFlexGrid1.Cellfontbold = True

        myform.MSHFlexGrid1.set_TextMatrix(r + 1, 13, "Net Total:")
        myform.MSHFlexGrid1.set_TextMatrix(r + 1, 14, Format$(amt, "########0.00"))

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 5

        strsql = "select sum(gross) as g1,sum(cashdiscount) as g2,sum(frieght) as g3,sum(roundedoff) as g4 from  sale " & _
                "where invno in (" & p_tprod4 & ")"

        RsSale = Nothing
        RsSale = New ADODB.Recordset
        RsSale.Open(strsql, ESSCn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

        If RsSale.RecordCount > 0 Then

            myform.MSHFlexGrid1.Row = r + 2
            myform.MSHFlexGrid1.Col = 13
            myform.MSHFlexGrid1.Cellfontbold = True


            myform.MSHFlexGrid1.set_TextMatrix(r + 2, 13, "Cash Disc:")

            If Not IsDBNull(RsSale.Fields("g2").Value) Then
                myform.MSHFlexGrid1.set_TextMatrix(r + 2, 14, Format$(RsSale.Fields("g2").Value, "########0.00"))
            End If

            myform.MSHFlexGrid1.Row = r + 3
            myform.MSHFlexGrid1.Col = 13
            myform.MSHFlexGrid1.Cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(r + 3, 13, "Other Adj.")
            If Not IsDBNull(RsSale.Fields("g3").Value) Then
                myform.MSHFlexGrid1.set_TextMatrix(r + 3, 14, Format$(RsSale.Fields("g3").Value, "########0.00"))
            End If

            myform.MSHFlexGrid1.Row = r + 4
            myform.MSHFlexGrid1.Col = 13
            myform.MSHFlexGrid1.Cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(r + 4, 13, "Round Off:")

            If Not IsDBNull(RsSale.Fields("g4").Value) Then
                myform.MSHFlexGrid1.set_TextMatrix(r + 4, 14, Format$(RsSale.Fields("g4").Value, "########0.00"))
            End If

            myform.MSHFlexGrid1.Row = r + 5
            myform.MSHFlexGrid1.Col = 13
            myform.MSHFlexGrid1.Cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(r + 5, 13, "Gross:")

            If Not IsDBNull(RsSale.Fields("g1").Value) Then
                myform.MSHFlexGrid1.set_TextMatrix(r + 5, 14, Format$(RsSale.Fields("g1").Value, "########0.00"))
            End If

        End If

        l = 0
        If RsRet.RecordCount > 0 Then
            RsRet.MoveFirst()
            r = r + 2
            myform.MSHFlexGrid1.Row = r
            myform.MSHFlexGrid1.Col = 1
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(r, 1, "Sales Return")

            myform.MSHFlexGrid1.Col = 2
            myform.MSHFlexGrid1.Cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(r, 2, "Mrp")

            myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.Cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(r, 3, "Qty")

            myform.MSHFlexGrid1.Col = 4
            myform.MSHFlexGrid1.Cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(r, 4, "Free")
            r = r + 1

            Do While Not RsRet.EOF

                If Not pmsUseFastMode Then
                    If JK_ReSetProgressbar("Product Wise Sale Pack Challan ", "Preparing...", 0, 0, "", -1) Then
                        If ESSCn.State = 1 Then ESSCn.Close()
                        Exit Function
                    End If

                End If
                myform.MSHFlexGrid1.set_TextMatrix(r, 1, RsRet.Fields("pname").Value)
                myform.MSHFlexGrid1.set_TextMatrix(r, 2, Format$(RsRet.Fields("mrp").Value, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(r, 3, RsRet.Fields("quantity").Value)
                myform.MSHFlexGrid1.set_TextMatrix(r, 4, RsRet.Fields("quantityfree").Value)

                l = l + 1
                If l >= 5 Then
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                End If
                r = r + 1
                RsRet.MoveNext()
            Loop

        End If

        If Not IsNothing(RsRet) Then
            If RsRet.State = 1 Then RsRet.Close()
            RsRet = Nothing
        End If
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 7

        r = r + 7
        myform.MSHFlexGrid1.Row = r - 1
        myform.MSHFlexGrid1.Col = 1
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(r - 1, 1, "Sale Bill No Used : ")

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 3

        r = r + 3

        Dim s As Integer
        Dim k As Integer
        Dim p
        Dim BillNos As Object
        If nobillsvalue = 1 Then
            s = 2
            k = 1
            If p_tprod4 <> "" Then
                p_tprod4 = p_tprod4 & ","
                BillNos = Split(p_tprod4, ",")
                For p = 1 To UBound(BillNos) - 1
                    myform.MSHFlexGrid1.set_TextMatrix(r - s, k, BillNos(p))
                    k = k + 1
                    If k > 8 Then
                        k = 0
                        k = k + 1
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        If s > 0 Then
                            s = s - 1
                        Else
                            r = r + 1
                        End If
                    End If
                Next
            End If
        End If


        If pmsUseFastMode Then
            myform.MSHFlexGrid1.Redraw = True
        End If
        If Not pmsUseFastMode Then
            JK_CloseProgressbar()
        End If
        WriteUserlog(myform.Text, Mid(CStr(myform.Label3.Text), 1, 200), constring, LoginOperator)
        If ESSCn.State = 1 Then ESSCn.Close()
    End Function


End Class
