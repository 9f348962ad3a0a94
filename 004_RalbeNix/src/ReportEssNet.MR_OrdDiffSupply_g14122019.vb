Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math

Partial Public Class ReportEssNet

    Public Sub MR_OrdDiffSupply_g14122019(ByVal myform As System.Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal pnmee As String, ByVal Rsource1 As String, ByVal NeVal As Object)
        On Error Resume Next

        Dim Mycn As ADODB.Connection
        Mycn = New ADODB.Connection
        Mycn.Open(constring)

        Dim irow As Integer
        Dim jcol As Integer

        Dim NoLast As Object
        Dim snnn, k As Object
        Dim pend, pendtot, isQty, ordqty, ordqtyOrg, difff01, GTotordqty, GTotisQty, GTotPend As Double
        Dim strSql, strBuyerS, strBuyerT, strPname, sstype, sstt, deldate, prName, Partyy, pcode, prnee, strSno, pname, pnameS, paddnewOrd, paddnewTrf, paddnewSal, zzdif As String
        Dim PrintHeader, TPrintHeader, pmflag, Pcheck, varrr As Boolean
        Dim qty4, dnri, lncnt, ncnt As Integer

        Dim orsFinal As New ADODB.Recordset
        Dim orsStmt As New ADODB.Recordset

        irow = 0
        jcol = 0

        pendtot = 0
        isQty = 0

        myform.MSHFlexGrid1.ClearStructure()
        myform.MSHFlexGrid1.Clear()
        myform.MSHFlexGrid1.Rows = 3

        myform.MSHFlexGrid1.set_Cols(6)

        myform.MSHFlexGrid1.FixedRows = 1
        'headers
        myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, "PARTY / ORDER / S NO")
        myform.MSHFlexGrid1.set_ColWidth(jcol, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(jcol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(jcol, 1)
        jcol = jcol + 1
        myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, "ORD / S DATE")
        myform.MSHFlexGrid1.set_ColWidth(jcol, 1700)
        myform.MSHFlexGrid1.set_ColAlignment(jcol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(jcol, 1)
        jcol = jcol + 1
        myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, "HQtr / PRODUCT")
        myform.MSHFlexGrid1.set_ColWidth(jcol, 3000)
        myform.MSHFlexGrid1.set_ColAlignment(jcol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(jcol, 1)
        jcol = jcol + 1
        myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, "ORD QTY")
        myform.MSHFlexGrid1.set_ColWidth(jcol, 1500)

        myform.MSHFlexGrid1.set_ColAlignment(jcol, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(jcol, 7)

        jcol = jcol + 1
        myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, "ISSUE QTY")
        myform.MSHFlexGrid1.set_ColWidth(jcol, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(jcol, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(jcol, 7)
        jcol = jcol + 1
        myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, "PENDING")
        myform.MSHFlexGrid1.set_ColWidth(jcol, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(jcol, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(jcol, 7)

        jcol = jcol + 1

        myform.Text = "Sale Order, Order VS Sale Difference"
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.Name.ToString, myform.Label3.Font.Size, Drawing.FontStyle.Bold)
        myform.Label3.Text = "Order VS Sale Difference From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        JK_Modprogress.JK_ShowProgressbar("Order VS Sale Difference ", "Preparing...", myform, 0, 0, "")

        Pcheck = False
        PrintHeader = False
        TPrintHeader = False
        strSql = "select distinct orderin.sno,orderin.date,orderindetail.pno1,product.pname," & _
                        "sum(orderindetail.quantity)as quantity,party.pname as partyy,Party.pcode, party.city,district.districtname " & _
                        "from (((orderin left join orderindetail on orderin.sno=orderindetail.sno)" & _
                        "left join product on orderindetail.pno1=product.pno1)" & _
                        "left join party on orderin.pcode=party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno " & _
                        "where orderindetail.pno1 in(" & Rsource1 & ") and orderin.pcode in(" & pnmee & ")" & _
                        " and orderin.date  between # " & p_Dt1 & "# and # " & p_Dt2 & " # " & _
                        "group by orderin.sno,orderin.date,product.pname,orderindetail.pno1,party.pname ,Party.pcode, party.city,district.districtname " & _
                        "order by party.pname,orderin.sno,product.pname"
        ' Order date must lie between the from date and the to date.
        ' Issue date: sale date or transfer out date.
        orsFinal = Nothing
        orsFinal = New ADODB.Recordset
        Err.Clear()
        orsFinal.Open(strSql, Mycn, 3, ADODB.LockTypeEnum.adLockUnspecified)
        If Err.Number <> 0 Then GoTo EndReport
        sstype = "" : sstt = "" : strBuyerT = "" : strBuyerS = "" : prnee = "" : strSno = "" : pname = "" : pnameS = ""

        ncnt = 0 : lncnt = 0
        paddnewOrd = ""
        paddnewTrf = ""
        paddnewSal = ""
        zzdif = ""

        irow = 2

        varrr = False
        pmflag = False

        Do While Not orsFinal.EOF
            deldate = "" : prName = "" : Partyy = "" : pcode = ""
            deldate = Format(CDate(orsFinal.Fields("date").Value), "MM/dd/yy")
            prName = orsFinal.Fields("sno").Value
            Partyy = orsFinal.Fields("pno1").Value
            pcode = orsFinal.Fields("pcode").Value

            If JK_Modprogress.JK_ReSetProgressbar("Order VS Sale Difference ", "Preparing...", 0, 0, "", -1) Then GoTo EndReport

            strSql = ("select sale.invno,sale.invdate,product.pname,sale.type,sum(saledetail.quantity) as quantity,party.pname as pparty from ((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1)left join party on sale.pcode=party.pcode where sale.orderno = '" & LTrim(RTrim(Str(orsFinal.Fields("sno").Value))) & "' and product.pno1 in (" & orsFinal.Fields("pno1").Value & ") and party.pcode in (" & pcode & ") group by sale.invno,sale.invdate,product.pname,party.pname,sale.type  " & _
               " union select transferout.invno,transferout.invdate,product.pname,transferout.type,sum(transferoutdetail.quantity) as quantity,party.pname as pparty from ((transferout left join transferoutdetail on transferout.invno=transferoutdetail.invno) left join product on transferoutdetail.pno1=product.pno1)left join party on transferout.pcode=party.pcode where transferout.orderno = '" & LTrim(RTrim(Str(orsFinal.Fields("sno").Value))) & "' and product.pno1 in (" & orsFinal.Fields("pno1").Value & ") and party.pcode in (" & pcode & ") group by transferout.invno,transferout.invdate,product.pname,party.pname,transferout.type order by pname,invno,type")

            orsStmt = Nothing
            orsStmt = New ADODB.Recordset

            Err.Clear()
            orsStmt.Open(strSql, Mycn, 3, ADODB.LockTypeEnum.adLockUnspecified)
            If Err.Number <> 0 Then GoTo EndReport
            If Not orsStmt.EOF Then
                pmflag = True
            End If

            If Not orsFinal.EOF Then
                strBuyerT = orsFinal.Fields("partyy").Value
                If UCase(strBuyerT) <> UCase(strBuyerS) Then

                    If qty4 > 1 And ordqtyOrg > 0 Then
                        ' clear the pending column of the previous party's rows
                        If snnn <= irow - 2 Then
                            While snnn <= irow - 2 And snnn > 1
                                myform.MSHFlexGrid1.set_TextMatrix(snnn, 5, "")
                                snnn += 1
                            End While
                        End If
                        snnn = 0 : NoLast = 0
                        myform.MSHFlexGrid1.Row = irow
                        myform.MSHFlexGrid1.Col = 1
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(irow, 1, "Total : ")

                        myform.MSHFlexGrid1.Row = irow
                        myform.MSHFlexGrid1.Col = 3
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(irow, 3, ordqtyOrg)

                        myform.MSHFlexGrid1.Row = irow
                        myform.MSHFlexGrid1.Col = 4
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(irow, 4, ordqty)
                        GTotisQty += ordqty

                        myform.MSHFlexGrid1.Row = irow
                        myform.MSHFlexGrid1.Col = 5
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(irow, 5, ordqtyOrg - ordqty)

                        GTotPend += Val(myform.MSHFlexGrid1.get_TextMatrix(irow, 5).ToString)

                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        irow = irow + 1

                    Else
                        GTotisQty += ordqty
                        GTotPend += Val(ordqtyOrg - ordqty)
                    End If

                    qty4 = 0
                    ordqtyOrg = 0.0
                    ordqty = 0.0
                    pend = 0.0
                    dnri = irow + 1
                    lncnt = 0
                    myform.MSHFlexGrid1.Row = irow
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(irow, 0, orsFinal.Fields("partyy").Value)

                    myform.MSHFlexGrid1.Row = irow
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellFontBold = True

                    myform.MSHFlexGrid1.set_TextMatrix(irow, 1, orsFinal.Fields("city").Value)

                    myform.MSHFlexGrid1.Row = irow
                    myform.MSHFlexGrid1.Col = 2
                    myform.MSHFlexGrid1.CellFontBold = True

                    myform.MSHFlexGrid1.set_TextMatrix(irow, 2, IIf(IsDBNull(orsFinal.Fields("districtname").Value), "", orsFinal.Fields("districtname").Value))


                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    irow = irow + 1

                End If
                strBuyerS = orsFinal.Fields("partyy").Value
            End If
            If JK_Modprogress.JK_ReSetProgressbar("Order VS Sale Difference ", "Preparing...", 0, 0, "", -1) Then GoTo EndReport
            sstype = ""
            sstt = ""
            Pcheck = False

            If Not orsStmt.EOF Then
                Do While Not orsStmt.EOF
                    If JK_Modprogress.JK_ReSetProgressbar("Order VS Sale Difference ", "Preparing...", 0, 0, "", -1) Then GoTo EndReport
                    jcol = 0
                    sstype = orsFinal.Fields("pname").Value
                    If UCase(sstype) <> UCase(sstt) Then

                        NoLast = irow
                        Pcheck = False
                        myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, "S-ORDER:" & orsFinal.Fields("sno").Value)
                        jcol = jcol + 1
                        myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, Format(orsFinal.Fields("date").Value, "dd/MM/yy")) 'order date
                        jcol = jcol + 1
                        myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, orsFinal.Fields("pname").Value) 'product name
                        jcol = jcol + 1
                        myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, orsFinal.Fields("quantity").Value) 'ordered quantity

                        ordqtyOrg = ordqtyOrg + Val(orsFinal.Fields("quantity").Value)
                        GTotordqty = GTotordqty + Val(orsFinal.Fields("quantity").Value)


                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        irow = irow + 1

                        If snnn <= NoLast - 2 Then
                            While snnn <= NoLast - 2 And snnn > 1
                                myform.MSHFlexGrid1.set_TextMatrix(snnn, 5, "")
                                snnn += 1

                            End While
                        End If

                        snnn = irow

                    End If
                    sstt = orsFinal.Fields("pname").Value
                    If JK_Modprogress.JK_ReSetProgressbar("Order VS Sale Difference ", "Preparing...", 0, 0, "", -1) Then GoTo EndReport
                    If Pcheck = False Then
                        qty4 = qty4 + 1
                        jcol = 0
                        prnee = orsStmt.Fields("invno").Value
                        pname = orsStmt.Fields("pname").Value
                        myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, orsStmt.Fields("type").Value & ":" & orsStmt.Fields("invno").Value) 'invoice type and number
                        jcol = jcol + 1

                        myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, Format(orsStmt.Fields("invdate").Value, "dd/MM/yy")) 'invoice date
                        jcol = jcol + 1


                        myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, orsStmt.Fields("pname").Value) 'product name
                        jcol = jcol + 2

                        strPname = ""
                        strPname = orsStmt.Fields("pname").Value
                        lncnt = 0
                        Pcheck = False
                        For k = dnri To irow - 1

                            If UCase(LTrim(RTrim(myform.MSHFlexGrid1.get_TextMatrix(k, jcol - 2).ToString))) = UCase(LTrim(RTrim(strPname))) Then

                                lncnt = lncnt + 1
                                Pcheck = True

                            End If
                        Next
                        If lncnt = 0 And Pcheck = False Then
                            myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, orsStmt.Fields("quantity").Value) 'issued quantity
                            jcol = jcol + 1
                            If NeVal = 1 Then
                                ordqty = ordqty + orsStmt.Fields("quantity").Value
                            ElseIf Val(orsFinal.Fields("quantity").Value) >= Val(orsStmt.Fields("quantity").Value) Then
                                ordqty = ordqty + orsStmt.Fields("quantity").Value
                            ElseIf Val(orsStmt.Fields("quantity").Value) > Val(orsFinal.Fields("quantity").Value) Then
                                ordqty = ordqty + orsFinal.Fields("quantity").Value
                            End If
                            lncnt = 0
                        ElseIf lncnt = 1 And Pcheck = True Then

                            myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, orsStmt.Fields("quantity").Value) 'issued quantity
                            jcol = jcol + 1
                            If NeVal = 1 Then
                                ordqty = ordqty + orsStmt.Fields("quantity").Value
                            ElseIf Val(orsFinal.Fields("quantity").Value) >= Val(orsStmt.Fields("quantity").Value) Then
                                ordqty = ordqty + orsStmt.Fields("quantity").Value
                            ElseIf Val(orsStmt.Fields("quantity").Value) > Val(orsFinal.Fields("quantity").Value) Then
                                ordqty = ordqty + orsFinal.Fields("quantity").Value
                            End If
                            lncnt = 0
                            Pcheck = False
                        ElseIf lncnt > 1 And Pcheck = True And prnee <> strSno Then

                            myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, orsStmt.Fields("quantity").Value) 'issued quantity
                            jcol = jcol + 1
                            If NeVal = 1 Then
                                ordqty = ordqty + orsStmt.Fields("quantity").Value
                            ElseIf Val(orsFinal.Fields("quantity").Value) >= Val(orsStmt.Fields("quantity").Value) Then
                                ordqty = ordqty + orsStmt.Fields("quantity").Value
                            ElseIf Val(orsStmt.Fields("quantity").Value) > Val(orsFinal.Fields("quantity").Value) Then
                                ordqty = ordqty + orsFinal.Fields("quantity").Value
                            End If
                            lncnt = 0
                            Pcheck = False

                        ElseIf lncnt > 1 And Pcheck = True And prnee = strSno And pname <> pnameS Then

                            myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, orsStmt.Fields("quantity").Value) 'issued quantity
                            jcol = jcol + 1
                            If NeVal = 1 Then
                                ordqty = ordqty + orsStmt.Fields("quantity").Value
                            ElseIf Val(orsFinal.Fields("quantity").Value) >= Val(orsStmt.Fields("quantity").Value) Then
                                ordqty = ordqty + orsStmt.Fields("quantity").Value
                            ElseIf Val(orsStmt.Fields("quantity").Value) > Val(orsFinal.Fields("quantity").Value) Then
                                ordqty = ordqty + orsFinal.Fields("quantity").Value
                            End If
                            lncnt = 0
                            Pcheck = False

                        End If

                        strSno = orsStmt.Fields("invno").Value
                        pnameS = orsStmt.Fields("pname").Value
                        myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, Val(myform.MSHFlexGrid1.get_TextMatrix(irow - 1, jcol - 2).ToString) - Val(orsStmt.Fields("quantity").Value)) 'pending

                        If Not IsDBNull(myform.MSHFlexGrid1.get_TextMatrix(irow - 1, jcol - 2)) And myform.MSHFlexGrid1.get_TextMatrix(irow - 1, jcol - 2) <> "" Then

                            If NeVal = 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, IIf(Val(myform.MSHFlexGrid1.get_TextMatrix(irow - 1, jcol - 2).ToString) <= Val(orsStmt.Fields("quantity").Value), 0, Val(myform.MSHFlexGrid1.get_TextMatrix(irow - 1, jcol - 2).ToString) - orsStmt.Fields("quantity").Value)) 'pending

                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, Val(myform.MSHFlexGrid1.get_TextMatrix(irow - 1, jcol - 2).ToString) - orsStmt.Fields("quantity").Value) 'pending

                            End If
                        Else
                            If NeVal = 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, IIf(Val(myform.MSHFlexGrid1.get_TextMatrix(irow - 1, jcol).ToString) <= Val(myform.MSHFlexGrid1.get_TextMatrix(irow, jcol - 1).ToString), 0, Val(myform.MSHFlexGrid1.get_TextMatrix(irow - 1, jcol).ToString) - Val(myform.MSHFlexGrid1.get_TextMatrix(irow, jcol - 1).ToString))) 'pending

                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, Val(myform.MSHFlexGrid1.get_TextMatrix(irow - 1, jcol).ToString) - Val(myform.MSHFlexGrid1.get_TextMatrix(irow, jcol - 1).ToString)) 'pending

                            End If

                        End If

                        If Val(myform.MSHFlexGrid1.get_TextMatrix(irow, jcol).ToString) <= 0 Then
                            Pcheck = True
                        End If
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        irow = irow + 1

                    End If
                    orsStmt.MoveNext()
                Loop

            Else
                jcol = 0
                myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, "S-ORDER:" & orsFinal.Fields("sno").Value)
                jcol = jcol + 1
                myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, Format(orsFinal.Fields("date").Value, "dd/MM/yy")) 'order date
                jcol = jcol + 1
                myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, orsFinal.Fields("pname").Value) 'product name
                jcol = jcol + 1
                myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, orsFinal.Fields("quantity").Value) 'ordered quantity

                ordqtyOrg = ordqtyOrg + Val(orsFinal.Fields("quantity").Value)
                GTotordqty = GTotordqty + Val(orsFinal.Fields("quantity").Value)
                jcol = jcol + 2
                myform.MSHFlexGrid1.set_TextMatrix(irow, jcol, orsFinal.Fields("quantity").Value)

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                irow = irow + 1
                qty4 = 2
                snnn = irow

            End If

            If JK_Modprogress.JK_ReSetProgressbar("Order VS Sale Difference ", "Preparing...", 0, 0, "", -1) Then GoTo EndReport

            If pmflag = True Then
                pend += Val(myform.MSHFlexGrid1.get_TextMatrix(irow - 1, 5).ToString)
                If Not orsStmt.EOF Then
                    difff01 = difff01 + (Val(myform.MSHFlexGrid1.get_TextMatrix(irow, 5)) - Val(orsStmt.Fields("quantity").Value))
                Else
                    difff01 = difff01 + Val(myform.MSHFlexGrid1.get_TextMatrix(irow, 5))
                End If
            End If

            If Not IsNothing(orsStmt) Then
                If orsStmt.State = ADODB.ObjectStateEnum.adStateOpen Then orsStmt.Close()
                orsStmt = Nothing
            End If
            pmflag = False

            qty4 = qty4 + 1

            orsFinal.MoveNext()
        Loop

        If JK_Modprogress.JK_ReSetProgressbar("Order VS Sale Difference ", "Preparing...", 0, 0, "", -1) Then GoTo EndReport

        If qty4 > 1 Then
            If snnn <= irow - 2 Then
                While snnn <= irow - 2 And snnn > 1
                    myform.MSHFlexGrid1.set_TextMatrix(snnn, 5, "")
                    snnn += 1
                End While
            End If
            myform.MSHFlexGrid1.Row = irow
            myform.MSHFlexGrid1.Col = 1
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(irow, 1, "Total : ")

            myform.MSHFlexGrid1.Row = irow
            myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(irow, 3, ordqtyOrg)

            myform.MSHFlexGrid1.Row = irow
            myform.MSHFlexGrid1.Col = 4
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(irow, 4, ordqty)
            GTotisQty += ordqty

            myform.MSHFlexGrid1.Row = irow
            myform.MSHFlexGrid1.Col = 5
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(irow, 5, ordqtyOrg - ordqty)

            GTotPend = GTotPend + Val(myform.MSHFlexGrid1.get_TextMatrix(irow, 5).ToString)

            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            irow = irow + 1

        Else
            GTotisQty += ordqty
            GTotPend += Val(ordqtyOrg - ordqty)
        End If
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        irow = irow + 1


        myform.MSHFlexGrid1.Row = irow
        myform.MSHFlexGrid1.Col = 1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(irow, 1, "G Total : ")

        myform.MSHFlexGrid1.Row = irow
        myform.MSHFlexGrid1.Col = 3
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(irow, 3, GTotordqty)

        myform.MSHFlexGrid1.Row = irow
        myform.MSHFlexGrid1.Col = 4
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(irow, 4, GTotisQty)

        myform.MSHFlexGrid1.Row = irow
        myform.MSHFlexGrid1.Col = 5
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(irow, 5, GTotPend)
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

        JK_Modprogress.JK_CloseProgressbar()
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        If Not IsNothing(orsFinal) Then
            If orsFinal.State = ADODB.ObjectStateEnum.adStateOpen Then orsFinal.Close()
            orsFinal = Nothing
        End If
        myform.Show()

        Mycn.Close()
        orsFinal = Nothing
        orsStmt = Nothing

        GC.Collect()
        Exit Sub

EndReport:
        JK_Modprogress.JK_CloseProgressbar()
        CloseRecordsetsAndConnection(Mycn, orsFinal, orsStmt)

    End Sub


End Class
