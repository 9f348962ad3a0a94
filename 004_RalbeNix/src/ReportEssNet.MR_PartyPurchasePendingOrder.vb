Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports ADODB
Imports System.Data.SqlClient
Partial Public Class ReportEssNet


    Public Function MR_PartyPurchasePendingOrder(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal Rsource1 As String, ByVal pwise As Integer, Optional ByVal pmsUseFastMode As Boolean = False)
        On Error Resume Next
        Dim o As New clsPmsErrorLog, fhand As Object

        Dim Db As New ADODB.Connection
        Db.Open(constring)

        Dim rs As New ADODB.Recordset, rsd As New ADODB.Recordset, rsT As New ADODB.Recordset, rs1 As New ADODB.Recordset
        Dim line As String, procheading As String, tcode As String, tname As String
        Dim tempstr As String, avl As Double, prevRelQty As Double, gttpqty As Double, gtprvqty As Double
        Dim OrdDate As String, tsno As String, Tpcode As String, Tpd As String
        Dim rec As Integer, rqty1 As Integer, part As Integer
        Dim recCount As Long

        myform.Text = "Sale Report, Order IN Report"
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.Text = "Purchage Order Vs Purchage Difference(Pending) From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        If fhand = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        myform.MSHFlexGrid1.set_Cols(7)
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.Fixedrows = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "ORDERNO[PARTY/SALESMAN]")
        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "ORDER DATE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "PRODUCT")
        myform.MSHFlexGrid1.set_TextMatrix(0, 3, "ORDER QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "ISSUE QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "PENDING QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 6, "ORDER RATE")
        myform.MSHFlexGrid1.set_ColWidth(0, 2800)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColWidth(1, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColWidth(2, 3200)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColWidth(3, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
        myform.MSHFlexGrid1.set_ColWidth(4, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        myform.MSHFlexGrid1.set_ColWidth(6, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)

        If pmsUseFastMode = True Then
            myform.MSHFlexGrid1.Redraw = False
        End If

        Dim vcnt As Integer = 2, cnt As Integer = 0, TOtOrdQty As Double = 0, TOtRelQty As Double = 0, gtrqty As Double = 0, gtrvqty As Double = 0, ttpqty As Double = 0, trvqty As Double = 0, tpqty As Double = 0, rvqty As Double = 0

        If pwise = 1 Then
            tempstr = "SELECT Product.pno1,Product.pname,companyorder.sno, companyorder.date,party.pcode, party.pname as partyy, Sum(companyorderdetail.quantity) AS qty, Sum(companyorderdetail.ReleaseQty) AS relqty, Sum(companyorderdetail.amount) AS amt, Sum(companyorderdetail.rate*companyorderdetail.ReleaseQty) AS RelAmt, party.city,district.districtname FROM (((companyorder LEFT JOIN companyorderdetail ON companyorder.sno = companyorderdetail.sno) LEFT JOIN party ON companyorder.salespersonno = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno)left join product on companyorderdetail.pno1=product.pno1 WHERE companyorder.date BETWEEN #" & p_Dt1 & "# AND #" & p_Dt2 & "# AND party.pcode in (" & P_TPROD1 & ")  and companyorderdetail.pno1 in(" & Rsource1 & ")" & "GROUP BY Product.pno1,Product.pname,companyorder.sno, companyorder.date,party.pcode, party.pname, party.city,district.districtname ORDER BY party.pname, companyorder.date, companyorder.sno, Product.pno1"
        Else
            tempstr = "SELECT Product.pno1,Product.pname,companyorder.sno, companyorder.date,party.pcode, party.pname as partyy, Sum(companyorderdetail.quantity) AS qty, Sum(companyorderdetail.ReleaseQty) AS relqty, Sum(companyorderdetail.amount) AS amt, Sum(companyorderdetail.rate*companyorderdetail.ReleaseQty) AS RelAmt, party.city,district.districtname FROM (((companyorder LEFT JOIN companyorderdetail ON companyorder.sno = companyorderdetail.sno) LEFT JOIN party ON companyorder.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno)left join product on companyorderdetail.pno1=product.pno1 WHERE companyorder.date BETWEEN #" & p_Dt1 & "# AND #" & p_Dt2 & "# AND party.pcode in (" & P_TPROD1 & ")  and companyorderdetail.pno1 in(" & Rsource1 & ")" & "GROUP BY Product.pno1,Product.pname,companyorder.sno, companyorder.date,party.pcode, party.pname, party.city,district.districtname ORDER BY party.pname, companyorder.date, companyorder.sno, Product.pno1"
        End If

        rsT = Nothing
        rsT = New ADODB.Recordset
        rsT.Open(tempstr, Db, 3)

        If pwise = 1 Then
            tempstr = "SELECT Product.pno1,Product.pname,companyorder.sno, companyorder.date,party.pcode, party.pname as partyy, party.city,district.districtname,last(companyorderdetail.rate) as ratee FROM (((companyorder LEFT JOIN companyorderdetail ON companyorder.sno = companyorderdetail.sno) LEFT JOIN party ON companyorder.salespersonno = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno)left join product on companyorderdetail.pno1=product.pno1 WHERE companyorder.date BETWEEN #" & p_Dt1 & "# AND #" & p_Dt2 & "# AND party.pcode in (" & P_TPROD1 & ")  and companyorderdetail.pno1 in(" & Rsource1 & ")" & "GROUP BY Product.pno1,Product.pname,companyorder.sno, companyorder.date,party.pcode, party.pname, party.city,district.districtname ORDER BY party.pname, companyorder.date, companyorder.sno, Product.pno1"
        Else
            tempstr = "SELECT Product.pno1,Product.pname,companyorder.sno, companyorder.date,party.pcode, party.pname as partyy, party.city,district.districtname,last(companyorderdetail.rate) as ratee FROM (((companyorder LEFT JOIN companyorderdetail ON companyorder.sno = companyorderdetail.sno) LEFT JOIN party ON companyorder.pcode = party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno)left join product on companyorderdetail.pno1=product.pno1 WHERE companyorder.date BETWEEN #" & p_Dt1 & "# AND #" & p_Dt2 & "# AND party.pcode in (" & P_TPROD1 & ")  and companyorderdetail.pno1 in(" & Rsource1 & ")" & "GROUP BY Product.pno1,Product.pname,companyorder.sno, companyorder.date,party.pcode, party.pname, party.city,district.districtname ORDER BY party.pname, companyorder.date, companyorder.sno, Product.pno1"
        End If

        rs1 = Nothing
        rs1 = New ADODB.Recordset
        rs1.Open(tempstr, Db, 3)
        rqty1 = rs1.RecordCount
        Dim dic As Object = Nothing
        Dim rsSTK As New ADODB.Recordset
        Dim Pqty As String = ""
        If pmsUseFastMode = True Then
            dic = CreateObject("Scripting.Dictionary")

            If pwise = 1 Then
                tempstr = "select companyorder.sno,companyorderdetail.pno1,party.pcode, sum(ReleaseQty) as qty from ((companyorderdetail left join product on product.pno1=companyorderdetail.pno1)left join companyorder on companyorder.sno=companyorderdetail.sno)left join party on companyorder.salespersonno=party.pcode where companyorder.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & Rsource1 & ") and party.pcode in (" & P_TPROD1 & ") group by companyorder.sno,companyorderdetail.pno1,party.pcode"
            Else
                tempstr = "select companyorder.sno,companyorderdetail.pno1,party.pcode, sum(ReleaseQty) as qty from ((companyorderdetail left join product on product.pno1=companyorderdetail.pno1)left join companyorder on companyorder.sno=companyorderdetail.sno)left join party on companyorder.pcode=party.pcode where companyorder.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & Rsource1 & ") and party.pcode in (" & P_TPROD1 & ") group by companyorder.sno,companyorderdetail.pno1,party.pcode"
            End If
            rsSTK.Open(tempstr, Db, 3)
            While rsSTK.EOF = False
                Pqty = Val(rsSTK.Fields("sno").Value) & "|" & Val(rsSTK.Fields("pno1").Value) & "|" & Val(rsSTK.Fields("pcode").Value)

                If dic.Exists(Pqty) = False Then 'item does not exist
                    dic.Add(Pqty, IIf(IsDBNull(rsSTK.Fields("qty").Value), 0, rsSTK.Fields("qty").Value))
                End If

                rsSTK.MoveNext()
            End While
            If rsSTK.State = 1 Then rsSTK.Close()
        End If

        cnt = 0
        While rsT.EOF = False
            rec = rsT.AbsolutePosition
            recCount = rec

            procheading = "Purchage Order Vs Purchage Difference(Pending) From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

            If Val(recCount) = 1 Then
                part = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", procheading)
            Else
                If pmsUseFastMode = False OrElse Val(recCount) Mod 25 = 0 OrElse Val(recCount) = Val(rsT.RecordCount) Then
                    If pmsProcessStatus(part, "") Then
                        If pmsUseFastMode = True Then
                            myform.MSHFlexGrid1.Redraw = True
                        End If
                        Db.Close()
                        Exit Function
                    End If
                End If
            End If

            line = "Gathering Information....."
            OrdDate = ""
            tsno = ""
            tname = ""
            Tpcode = ""
            OrdDate = Format(rsT.Fields("date").Value, "MM/dd/yy")
            tsno = rsT.Fields("sno").Value
            tname = rsT.Fields("pname").Value
            Tpcode = rsT.Fields("pcode").Value
            avl = 0
            If pmsUseFastMode = True Then
                rs = Nothing
                Pqty = Val(rsT.Fields("sno").Value) & "|" & Val(rsT.Fields("pno1").Value) & "|" & Val(Tpcode)
                If IsNothing(dic) = False AndAlso dic.Exists(Pqty) Then
                    avl = Val(dic(Pqty))
                End If
            End If
            If pmsUseFastMode = False OrElse Val(avl) < 1 Then
                If pwise = 1 Then
                    tempstr = "select top 1 companyorder.sno,companyorder.date from ((companyorder left join companyorderdetail on companyorder.sno=companyorderdetail.sno)left join product on companyorderdetail.pno1=product.pno1)left join party on companyorder.salespersonno=party.pcode where companyorder.sno <>" & rsT.Fields("sno").Value & " and companyorder.sno > " & rsT.Fields("sno").Value & " and companyorderdetail.pno1 in(" & Rsource1 & ")  and companyorder.salespersonno in(" & Tpcode & ")group by companyorder.sno,companyorder.date  order by companyorder.sno"
                Else
                    tempstr = "select top 1 companyorder.sno,companyorder.date from ((companyorder left join companyorderdetail on companyorder.sno=companyorderdetail.sno)left join product on companyorderdetail.pno1=product.pno1)left join party on companyorder.pcode=party.pcode where companyorder.sno <>" & rsT.Fields("sno").Value & " and companyorder.sno > " & rsT.Fields("sno").Value & " and companyorderdetail.pno1 in(" & Rsource1 & ")  and companyorder.pcode in(" & Tpcode & ")group by companyorder.sno,companyorder.date  order by companyorder.sno"
                End If

                rsd = Nothing : rsd = New ADODB.Recordset : rsd.Open(tempstr, Db, 3)

            End If

            If pmsUseFastMode = False Then
                If pwise = 1 Then
                    tempstr = "select companyorder.sno,product.pname, sum(ReleaseQty) as qty from ((companyorderdetail left join product on product.pno1=companyorderdetail.pno1)left join companyorder on companyorder.sno=companyorderdetail.sno)left join party on companyorder.salespersonno=party.pcode where companyorder.sno in ( " & rsT.Fields("sno").Value & ") and companyorder.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & rsT.Fields("pno1").Value & ") and party.pcode in (" & Tpcode & ") group by companyorder.sno,product.pname order by product.pname,companyorder.sno"
                Else
                    tempstr = "select companyorder.sno,product.pname, sum(ReleaseQty) as qty from ((companyorderdetail left join product on product.pno1=companyorderdetail.pno1)left join companyorder on companyorder.sno=companyorderdetail.sno)left join party on companyorder.pcode=party.pcode where companyorder.sno in ( " & rsT.Fields("sno").Value & ") and companyorder.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & rsT.Fields("pno1").Value & ") and party.pcode in (" & Tpcode & ") group by companyorder.sno,product.pname order by product.pname,companyorder.sno"
                End If

                rs = Nothing : rs = New ADODB.Recordset : rs.Open(tempstr, Db, 3)

                If IsDBNull(rs.Fields("qty").Value) = False And Val(rs.Fields("qty").Value) > 0 Then
                    avl = IIf(IsDBNull(rs.Fields("qty").Value), 0, rs.Fields("qty").Value)
                End If
            End If
            If Val(avl) < 1 Then
                If rsd.EOF = False Then
                    If pwise = 1 Then
                        tempstr = "select purchase.sno,purchase.invdate,product.pname,sum(purchasedetail.qtybilled) as qty,party.pname as pparty from ((purchase left join purchasedetail on purchase.sno=purchasedetail.sno) left join product on purchasedetail.pno1=product.pno1)left join party on purchase.salespersonno=party.pcode where purchase.orderno = '" & LTrim(RTrim(Str(tsno))) & "' and  purchase.invdate >= #" & OrdDate & "# and purchase.invdate <=#" & Format(CDate(rsd.Fields("date").Value), "MM/dd/yyyy") & "# and product.pno1 in (" & rsT.Fields("PNO1").Value & ") and party.pcode in (" & Tpcode & ") group by purchase.sno,purchase.invdate,product.pname,party.pname   order by product.pname,purchase.sno "
                    Else
                        tempstr = "select purchase.sno,purchase.invdate,product.pname,sum(purchasedetail.qtybilled) as qty,party.pname as pparty from ((purchase left join purchasedetail on purchase.sno=purchasedetail.sno) left join product on purchasedetail.pno1=product.pno1)left join party on purchase.pcode=party.pcode where purchase.orderno = '" & LTrim(RTrim(Str(tsno))) & "' and  purchase.invdate >= #" & OrdDate & "# and purchase.invdate <=#" & Format(CDate(rsd.Fields("date").Value), "MM/dd/yyyy") & "# and product.pno1 in (" & rsT.Fields("PNO1").Value & ") and party.pcode in (" & Tpcode & ") group by purchase.sno,purchase.invdate,product.pname,party.pname   order by product.pname,purchase.sno "
                    End If
                    rs = Nothing : rs = New ADODB.Recordset : rs.Open(tempstr, Db, 3)

                    If IsDBNull(rs.Fields("qty").Value) = False Then
                        avl = IIf(IsDBNull(rs.Fields("qty").Value), 0, rs.Fields("qty").Value)
                    End If
                Else
                    If pwise = 1 Then
                        tempstr = "select purchase.sno,purchase.invdate,product.pname,sum(purchasedetail.qtybilled) as qty,party.pname as pparty from ((purchase left join purchasedetail on purchase.sno=purchasedetail.sno) left join product on purchasedetail.pno1=product.pno1)left join party on purchase.salespersonno=party.pcode where purchase.orderno = '" & LTrim(RTrim(Str(tsno))) & "' and  product.pno1 in (" & rsT.Fields("PNO1").Value & ") and party.pcode in (" & Tpcode & ") group by purchase.sno,purchase.invdate,product.pname,party.pname   order by product.pname,purchase.sno "
                    Else
                        tempstr = "select purchase.sno,purchase.invdate,product.pname,sum(purchasedetail.qtybilled) as qty,party.pname as pparty from ((purchase left join purchasedetail on purchase.sno=purchasedetail.sno) left join product on purchasedetail.pno1=product.pno1)left join party on purchase.pcode=party.pcode where purchase.orderno = '" & LTrim(RTrim(Str(tsno))) & "' and  product.pno1 in (" & rsT.Fields("PNO1").Value & ") and party.pcode in (" & Tpcode & ") group by purchase.sno,purchase.invdate,product.pname,party.pname   order by product.pname,purchase.sno "
                    End If
                    rs = Nothing : rs = New ADODB.Recordset : rs.Open(tempstr, Db, 3)
                    If IsDBNull(rs.Fields("qty").Value) = False Then
                        avl = IIf(IsDBNull(rs.Fields("qty").Value), 0, rs.Fields("qty").Value)
                    End If
                End If
            End If

            If pmsUseFastMode = False Then
                If rs.EOF = True Then
                    avl = 0
                Else
                    avl = IIf(IsDBNull(rs.Fields("qty").Value), 0, rs.Fields("qty").Value)
                End If
            Else
                If IsNothing(rs) = False AndAlso rs.State = 1 Then
                    If rs.EOF = False Then
                        avl = IIf(IsDBNull(rs.Fields("qty").Value), 0, rs.Fields("qty").Value)
                    End If
                End If
            End If
            If Val(rsT.Fields("qty").Value) > Val(avl) Then

                Tpd = rsT.Fields("partyy").Value

                If Tpd <> tcode Then
                    If cnt > 1 Then
                        myform.MSHFlexGrid1.Row = vcnt
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(vcnt, 0, "TOTAL : " & Val(cnt))
                        myform.MSHFlexGrid1.Row = vcnt
                        myform.MSHFlexGrid1.Col = 3
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(vcnt, 3, TOtOrdQty)
                        myform.MSHFlexGrid1.Row = vcnt
                        myform.MSHFlexGrid1.Col = 4
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(vcnt, 4, TOtRelQty)
                        myform.MSHFlexGrid1.Row = vcnt
                        myform.MSHFlexGrid1.Col = 5
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(vcnt, 5, IIf(TOtOrdQty - TOtRelQty >= 0, TOtOrdQty - TOtRelQty, 0))
                        vcnt = vcnt + 1
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    End If
                    myform.MSHFlexGrid1.Row = vcnt
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(vcnt, 0, rsT.Fields("partyy").Value)
                    myform.MSHFlexGrid1.Row = vcnt
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(vcnt, 1, IIf(IsDBNull(rsT.Fields("districtname").Value), "", rsT.Fields("districtname").Value))
                    myform.MSHFlexGrid1.Row = vcnt
                    myform.MSHFlexGrid1.Col = 2
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(vcnt, 2, rsT.Fields("city").Value)
                    vcnt = vcnt + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                    gttpqty = gttpqty + cnt
                    cnt = 0
                    TOtOrdQty = 0
                    TOtRelQty = 0
                    ttpqty = 0
                    trvqty = 0

                End If
                tcode = rsT.Fields("partyy").Value
            End If
            prevRelQty = IIf((Val(avl) > Val(rsT.Fields("qty").Value)), 0, rsT.Fields("qty").Value - avl)
            If Val(rsT.Fields("qty").Value) > Val(avl) Then
                myform.MSHFlexGrid1.set_TextMatrix(vcnt, 0, "PORDER - " & rsT.Fields("sno").Value)
                myform.MSHFlexGrid1.set_TextMatrix(vcnt, 1, Format(rsT.Fields("date").Value, "dd/MM/yy"))
                myform.MSHFlexGrid1.set_TextMatrix(vcnt, 2, rsT.Fields("pname").Value)
                myform.MSHFlexGrid1.set_TextMatrix(vcnt, 3, rsT.Fields("qty").Value)
                TOtOrdQty = TOtOrdQty + rsT.Fields("qty").Value
                gtrqty = gtrqty + rsT.Fields("qty").Value
                myform.MSHFlexGrid1.set_TextMatrix(vcnt, 4, avl)
                TOtRelQty = TOtRelQty + avl
                gtrvqty = gtrvqty + avl
                myform.MSHFlexGrid1.set_TextMatrix(vcnt, 5, prevRelQty)
                gtprvqty = gtprvqty + Val(prevRelQty)

                If IsDBNull(rs1.Fields("ratee").Value) = False Then
                    myform.MSHFlexGrid1.set_TextMatrix(vcnt, 6, Val(rs1.Fields("ratee").Value))
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(vcnt, 6, 0)
                End If

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                vcnt = vcnt + 1
                cnt = cnt + 1
            End If

            rsT.MoveNext()
            If rqty1 > 0 Then
                rs1.MoveNext()
            End If

        End While


        If IsNothing(rsd) = False Then
            If rsd.State = 1 Then rsd.Close()
            rsd = Nothing
        End If
        If IsNothing(rs) = False Then
            If rs.State = 1 Then rs.Close()
            rs = Nothing
        End If
        gttpqty = gttpqty + cnt


        If cnt > 1 Then
            myform.MSHFlexGrid1.Row = vcnt
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(vcnt, 0, "TOTAL : " & Val(cnt))

            myform.MSHFlexGrid1.Row = vcnt
            myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(vcnt, 3, TOtOrdQty)
            myform.MSHFlexGrid1.Row = vcnt
            myform.MSHFlexGrid1.Col = 4
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(vcnt, 4, TOtRelQty)
            myform.MSHFlexGrid1.Row = vcnt
            myform.MSHFlexGrid1.Col = 5
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(vcnt, 5, IIf(TOtOrdQty - TOtRelQty >= 0, TOtOrdQty - TOtRelQty, 0))

            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            vcnt = vcnt + 1
        End If

        If IsNothing(rs1) = False Then
            If rs1.State = 1 Then rs1.Close()
            rs1 = Nothing
        End If
        vcnt = vcnt + 1


        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.Row = vcnt
        myform.MSHFlexGrid1.Col = 0
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(vcnt, 0, "GRAND TOTAL : " & Val(gttpqty))
        myform.MSHFlexGrid1.Row = vcnt
        myform.MSHFlexGrid1.Col = 3
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(vcnt, 3, gtrqty)
        myform.MSHFlexGrid1.Row = vcnt
        myform.MSHFlexGrid1.Col = 4
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(vcnt, 4, gtrvqty)
        myform.MSHFlexGrid1.Row = vcnt
        myform.MSHFlexGrid1.Col = 5
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(vcnt, 5, gtprvqty)

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.mshflexgrid1.fixedrows = 1


        If pmsUseFastMode = True Then
            myform.MSHFlexGrid1.Redraw = True
        End If


        If IsNothing(rsT) = False Then
            If rsT.State = 1 Then rsT.Close()
            rsT = Nothing
        End If


        pmsCloseProcess(part)

        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        Db.Close()

        rsT = Nothing
        rs = Nothing
        rsd = Nothing
        rs1 = Nothing

        GC.Collect()

    End Function

End Class
