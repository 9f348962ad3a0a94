Imports ADODB
Imports System.Data.OleDb

Partial Public Class ReportEssNet
    Function DispatchRegister(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal OTYPE As Object, ByVal STYPE As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal h_cdt1 As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal rShowWithOutOPbill As Integer = 0, Optional ByVal rPcode As String = "")
        On Error Resume Next
        Dim ErrObj As New clsPmsErrorLog

        Dim str1 As String
        Dim str2 As String
        Dim strSql As String
        Dim CONN As New ADODB.Connection
        Dim RSTT As New ADODB.Recordset
        Dim RstSalery As New ADODB.Recordset
        Dim ReportDate As String
        str1 = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & (Mid(p_Dt1, 9, 2))
        str2 = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & (Mid(p_Dt2, 9, 2))

        Dim rCnt As Integer
        Dim Colm As Integer
        Dim strProgressMessage As String
        Dim lngProcessBar As Integer

        CONN.Open(constring)
        Dim RstBasePartyMaster As New ADODB.Recordset
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "|| Dispatch Register ||"
        If h_cdt1 = cdt1 Then
            myform.Label3.Text = "Dispatch Register  From " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Text = "Dispatch Register  From " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        With myform
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(32)
            .mshflexgrid1.fixedrows = 1
            .MSHFlexGrid1.FixedCols = 1

            Dim colheading(33) As String
            colheading(1) = "INV NO"
            colheading(2) = "INV DATE"
            colheading(3) = "PARTY NAME"
            colheading(4) = "PLACE"
            colheading(5) = "HQTR"
            colheading(6) = "CH No"
            colheading(7) = "CH DATE"
            colheading(8) = "ORDER NO"
            colheading(9) = "ORDER DATE"
            colheading(10) = "TRANSPORT"
            colheading(11) = "PERMEET NO"
            colheading(12) = "CASES"
            colheading(13) = "PVT MARKS"
            colheading(14) = "LR NO"
            colheading(15) = "LR DATE"
            colheading(16) = "BANK"
            colheading(17) = "TOTAL"
            colheading(18) = "DISCOUNT"
            colheading(19) = "TAX"
            colheading(20) = "CASH DIS"
            colheading(21) = "FREIGHT"
            colheading(22) = "GROSS"
            colheading(23) = "PAID"
            colheading(24) = "BALANCE"
            colheading(25) = "REMARKS"
            colheading(26) = "PAYMENT MODE"
            colheading(27) = "DD/CH NO"
            colheading(28) = "DD/CH DATE"
            colheading(29) = "COURIER NAME"
            colheading(30) = "CN No"
            colheading(31) = "COURIER DATE"
            colheading(32) = "DUE DATE"
            For Colm = 0 To 31
                .MSHFlexGrid1.set_TextMatrix(0, Colm, colheading(Colm + 1))

            Next Colm

            .MSHFlexGrid1.set_ColWidth(0, 1600)
            .MSHFlexGrid1.set_ColWidth(1, 1200)
            .MSHFlexGrid1.set_ColWidth(2, 2500)
            .MSHFlexGrid1.set_ColWidth(3, 1500)
            .MSHFlexGrid1.set_ColWidth(4, 1500)
            .MSHFlexGrid1.set_ColWidth(5, 1200)
            .MSHFlexGrid1.set_ColWidth(6, 1200)
            .MSHFlexGrid1.set_ColWidth(7, 1200)
            .MSHFlexGrid1.set_ColWidth(8, 1200)
            .MSHFlexGrid1.set_ColWidth(9, 1800)
            .MSHFlexGrid1.set_ColWidth(10, 1800)
            .MSHFlexGrid1.set_ColWidth(11, 1200)
            .MSHFlexGrid1.set_ColWidth(12, 1200)
            .MSHFlexGrid1.set_ColWidth(13, 1200)
            .MSHFlexGrid1.set_ColWidth(14, 1200)
            .MSHFlexGrid1.set_ColWidth(15, 1500)
            .MSHFlexGrid1.set_ColWidth(16, 1200)
            .MSHFlexGrid1.set_ColWidth(17, 1500)
            .MSHFlexGrid1.set_ColWidth(18, 1500)
            .MSHFlexGrid1.set_ColWidth(19, 1500)
            .MSHFlexGrid1.set_ColWidth(20, 1500)
            .MSHFlexGrid1.set_ColWidth(21, 1500)
            .MSHFlexGrid1.set_ColWidth(22, 1500)
            .MSHFlexGrid1.set_ColWidth(23, 1500)
            .MSHFlexGrid1.set_ColWidth(24, 3000)
            .MSHFlexGrid1.set_ColWidth(25, 2000)
            .MSHFlexGrid1.set_ColWidth(26, 1500)
            .MSHFlexGrid1.set_ColWidth(27, 1300)
            .MSHFlexGrid1.set_ColWidth(28, 2200)
            .MSHFlexGrid1.set_ColWidth(29, 1800)
            .MSHFlexGrid1.set_ColWidth(30, 1500)
            .MSHFlexGrid1.set_ColWidth(31, 1400)

            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignment(5, 1)
            .MSHFlexGrid1.set_ColAlignment(6, 1)
            .MSHFlexGrid1.set_ColAlignment(7, 1)
            .MSHFlexGrid1.set_ColAlignment(8, 1)
            .MSHFlexGrid1.set_ColAlignment(9, 1)
            .MSHFlexGrid1.set_ColAlignment(10, 1)
            .MSHFlexGrid1.set_ColAlignment(11, 1)
            .MSHFlexGrid1.set_ColAlignment(12, 1)
            .MSHFlexGrid1.set_ColAlignment(13, 1)
            .MSHFlexGrid1.set_ColAlignment(14, 1)
            .MSHFlexGrid1.set_ColAlignment(15, 1)
            .MSHFlexGrid1.set_ColAlignment(16, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(16, 7)
            .MSHFlexGrid1.set_ColAlignment(17, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(17, 7)
            .MSHFlexGrid1.set_ColAlignment(18, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(18, 7)
            .MSHFlexGrid1.set_ColAlignment(19, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(19, 7)
            .MSHFlexGrid1.set_ColAlignment(20, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(20, 7)
            .MSHFlexGrid1.set_ColAlignment(21, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(21, 7)
            .MSHFlexGrid1.set_ColAlignment(22, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(22, 7)
            .MSHFlexGrid1.set_ColAlignment(23, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(23, 7)
            .MSHFlexGrid1.set_ColAlignment(24, 1)
            .MSHFlexGrid1.set_ColAlignment(25, 1)
            .MSHFlexGrid1.set_ColAlignment(26, 1)
            .MSHFlexGrid1.set_ColAlignment(27, 1)
            .MSHFlexGrid1.set_ColAlignment(28, 1)
            .MSHFlexGrid1.set_ColAlignment(29, 1)
            .MSHFlexGrid1.set_ColAlignment(30, 1)
            .MSHFlexGrid1.set_ColAlignment(31, 1)
        End With

        Dim srno As Integer
        Dim vNarration As String
        srno = 1
        Dim VpayMode As String
        Dim vgtotal As Double
        Dim vgdiscount As Double
        Dim vgtax As Double
        Dim vgcashdisc As Double
        Dim vgfreight As Double
        Dim vggross As Double
        Dim vgpaid As Double
        Dim vgbal As Double
        Dim rFilterPcodeQuery As String = String.Empty

        If rPcode <> "" Then
            rFilterPcodeQuery = "And Party.Pcode In(" & rPcode & ")"
        End If

        If rShowWithOutOPbill <> 1 Then
            Dim Rst_opbill As New ADODB.Recordset

            strSql = "select openingbalance.*,party.pname as pname,party.city as city,district.districtname from  ((openingbalance left join party on party.pcode=openingbalance.pcode)left join district on district.districtno=party.partydistrict) where openingbalance.[type]='Distribution' " & rFilterPcodeQuery & " order by openingbalance.[date],openingbalance.no1"
            If RstSalery.State = 1 Then RstSalery.Close()
            RstSalery.Open(strSql, CONN, 3, -1)
            If RstSalery.RecordCount > 0 Then
                RstSalery.MoveFirst()

                While Not RstSalery.EOF
                    If Rst_opbill.State = 1 Then Rst_opbill.Close()
                    Dim vsrest As String
                    Dim vdramt As Double
                    Dim vamount As Double
                    vsrest = "select sum(adjustvalue.amount) as amt from (adjustvalue left join [money] on [money].mno=adjustvalue.fromno) where adjustvalue.type=15 and ucase(adjustvalue.totype)=ucase('opening') and money.mdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and adjustvalue.tono ='" & Replace(RstSalery.Fields("no1").Value & "", "'", "''") & "' union all select sum(adjustvalue.amount) as amt from (adjustvalue left join journal on journal.mno=adjustvalue.fromno) where adjustvalue.type=20 and ucase(adjustvalue.totype)=ucase('opening') and journal.mdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and adjustvalue.tono ='" & Replace(RstSalery.Fields("no1").Value & "", "'", "''") & "' union all select sum(adjustvalue.amount) as amt from adjustvalue left join credit on credit.creditno=adjustvalue.fromno where adjustvalue.type=3 and ucase(adjustvalue.totype)=ucase('opening') and credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and adjustvalue.tono ='" & Replace(RstSalery.Fields("no1").Value & "", "'", "''") & "'"
                    strSql = "select sum(amt) as amt1 from (" & vsrest & ") "
                    If Rst_opbill.State = 1 Then Rst_opbill.Close()
                    Rst_opbill.Open(strSql, CONN, 3, -1)
                    Rst_opbill.MoveFirst()
                    If OTYPE = 2 Then

                        If Not IsDBNull(Rst_opbill.Fields("AMT1").Value) Then
                            vamount = Rst_opbill.Fields("AMT1").Value
                        Else
                            vamount = 0
                        End If
                        If Not IsDBNull(RstSalery.Fields("dramount").Value) Then
                            vdramt = RstSalery.Fields("dramount").Value
                        Else
                            vdramt = 0
                        End If
                        If vamount = vdramt Then
                            ReportDate = RstSalery.Fields("no1").Value
                            With myform
                                .MSHFlexGrid1.set_TextMatrix(srno, 0, "Opn-" & LTrim(RTrim(RstSalery.Fields("no1").Value)))
                                If Not IsDBNull(RstSalery.Fields("date").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(srno, 1, Format(RstSalery.Fields("date").Value, "dd/MM/yy"))
                                End If
                                .MSHFlexGrid1.set_TextMatrix(srno, 2, RstSalery.Fields("pname").Value)
                                If Not IsDBNull(RstSalery.Fields("city").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(srno, 3, RstSalery.Fields("city").Value)
                                End If
                                If Not IsDBNull(RstSalery.Fields("districtname").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(srno, 4, RstSalery.Fields("districtname").Value)
                                End If

                                .MSHFlexGrid1.set_TextMatrix(srno, 21, Format(RstSalery.Fields("dramount").Value, "########0.00"))
                                vggross = vggross + RstSalery.Fields("dramount").Value
                                .MSHFlexGrid1.set_TextMatrix(srno, 22, Format(RstSalery.Fields("paid").Value, "########0.00"))
                                vgpaid = vgpaid + RstSalery.Fields("paid").Value
                                .MSHFlexGrid1.set_TextMatrix(srno, 23, Format(RstSalery.Fields("dramount").Value - RstSalery.Fields("paid").Value, "########0.00"))
                                vgbal = vgbal + RstSalery.Fields("dramount").Value - RstSalery.Fields("paid").Value
                                If Not IsDBNull(RstSalery.Fields("narration").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(srno, 24, RstSalery.Fields("narration").Value)
                                End If
                                If Not IsDBNull(RstSalery.Fields("couriername").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(srno, 28, RstSalery.Fields("couriername").Value)
                                End If
                                If Not IsDBNull(RstSalery.Fields("consgno").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(srno, 29, RstSalery.Fields("consgno").Value)
                                End If
                                If Not IsDBNull(RstSalery.Fields("consgdate").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(srno, 30, Format(CDate(RstSalery.Fields("consgdate").Value), "dd/MM/yyyy"))
                                End If
                                If Not IsDBNull(RstSalery.Fields("duedate").Value) Then
                                    .MSHFlexGrid1.set_TextMatrix(srno, 31, Format(CDate(RstSalery.Fields("duedate").Value), "dd/MM/yyyy"))
                                End If

                                srno = srno + 1
                                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                                Colm = Colm + 1
                            End With
                        End If
                    Else
                        ReportDate = RstSalery.Fields("no1").Value
                        With myform
                            .MSHFlexGrid1.set_TextMatrix(srno, 0, "Opn-" & LTrim(RTrim(RstSalery.Fields("no1").Value)))

                            If Not IsDBNull(RstSalery.Fields("date").Value) Then
                                .MSHFlexGrid1.set_TextMatrix(srno, 1, Format(RstSalery.Fields("date").Value, "dd/MM/yy"))
                            End If
                            .MSHFlexGrid1.set_TextMatrix(srno, 2, RstSalery.Fields("pname").Value)

                            If Not IsDBNull(RstSalery.Fields("city").Value) Then
                                .MSHFlexGrid1.set_TextMatrix(srno, 3, RstSalery.Fields("city").Value)
                            End If
                            If Not IsDBNull(RstSalery.Fields("districtname").Value) Then
                                .MSHFlexGrid1.set_TextMatrix(srno, 4, RstSalery.Fields("districtname").Value)
                            End If

                            .MSHFlexGrid1.set_TextMatrix(srno, 21, Format(RstSalery.Fields("dramount").Value, "########0.00"))
                            vggross = vggross + RstSalery.Fields("dramount").Value
                            .MSHFlexGrid1.set_TextMatrix(srno, 22, Format(RstSalery.Fields("paid").Value, "########0.00"))
                            vgpaid = vgpaid + RstSalery.Fields("paid").Value
                            .MSHFlexGrid1.set_TextMatrix(srno, 23, Format(RstSalery.Fields("dramount").Value - RstSalery.Fields("paid").Value, "########0.00"))
                            vgbal = vgbal + RstSalery.Fields("dramount").Value - RstSalery.Fields("paid").Value
                            If Not IsDBNull(RstSalery.Fields("narration").Value) Then
                                .MSHFlexGrid1.set_TextMatrix(srno, 24, RstSalery.Fields("narration").Value)
                            End If
                            If Not IsDBNull(RstSalery.Fields("couriername").Value) Then
                                .MSHFlexGrid1.set_TextMatrix(srno, 28, RstSalery.Fields("couriername").Value)
                            End If
                            If Not IsDBNull(RstSalery.Fields("consgno").Value) Then
                                .MSHFlexGrid1.set_TextMatrix(srno, 29, RstSalery.Fields("consgno").Value)
                            End If
                            If Not IsDBNull(RstSalery.Fields("consgdate").Value) Then
                                .MSHFlexGrid1.set_TextMatrix(srno, 30, Format(CDate(RstSalery.Fields("consgdate").Value), "dd/MM/yyyy"))
                            End If
                            If Not IsDBNull(RstSalery.Fields("duedate").Value) Then
                                .MSHFlexGrid1.set_TextMatrix(srno, 31, Format(CDate(RstSalery.Fields("duedate").Value), "dd/MM/yyyy"))
                            End If
                            srno = srno + 1
                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            Colm = Colm + 1
                        End With
                    End If


                    RstSalery.MoveNext()
                End While
                RstSalery.Close()
            End If
        End If

        Dim iCount As Long, lngAns As Long
        If STYPE = 2 Then
            strSql = "(select sale.invno, sale.invdate, sale.duedate, sale.[type],sale.challanno,sale.challandate,sale.orderno,sale.orderdate,sale.transport,sale.rdpermit,sale.nofcases,sale.privatemark,sale.lrno,sale.lrdate,sale.bank,sale.total,sale.prodwisediscount,sale.prodwisetax,sale.cashdiscount,sale.frieght,sale.gross,sale.paid,sale.remarks,sale.couriername,sale.consgno,sale.consgdate,party.pname,party.city,district.districtname from (sale LEFT JOIN party ON party.pcode=sale.pcode) LEFT JOIN district ON party.partydistrict=district.districtno where sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # AND sale.paid=SALE.GROSS " & rFilterPcodeQuery & ") union"
            strSql = strSql & "(select transferout.invno,transferout.invdate,transferout.duedate,transferout.[type],transferout.challanno,transferout.challandate,transferout.orderno,transferout.orderdate, transferout.transport,transferout.rdpermit,transferout.nofcases,transferout.privatemark,transferout.lrno,transferout.lrdate,transferout.bank,transferout.total,transferout.prodwisediscount,transferout.prodwisetax,transferout.cashdiscount,transferout.frieght,transferout.gross,transferout.paid,transferout.remarks,transferout.couriername,transferout.consgno,transferout.consgdate,party.pname,party.city,district.districtname from  (transferout left join party on party.pcode=transferout.pcode)left join district on party.partydistrict=district.districtno where (transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and postinginaccount=true AND TRANSFEROUT.paid=TRANSFEROUT.GROSS " & rFilterPcodeQuery & ")) order by invdate,invno"
        Else
            strSql = "(select sale.invno, sale.invdate, sale.duedate, sale.[type],sale.challanno,sale.challandate,sale.orderno,sale.orderdate,sale.transport,sale.rdpermit,sale.nofcases,sale.privatemark,sale.lrno,sale.lrdate,sale.bank,sale.total,sale.prodwisediscount,sale.prodwisetax,sale.cashdiscount,sale.frieght,sale.gross,sale.paid,sale.remarks,sale.couriername,sale.consgno,sale.consgdate,party.pname,party.city,district.districtname from (sale LEFT JOIN party ON party.pcode=sale.pcode) LEFT JOIN district ON party.partydistrict=district.districtno where sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # " & rFilterPcodeQuery & ") union"
            strSql = strSql & "(select transferout.invno,transferout.invdate,transferout.duedate,transferout.[type],transferout.challanno,transferout.challandate,transferout.orderno,transferout.orderdate, transferout.transport,transferout.rdpermit,transferout.nofcases,transferout.privatemark,transferout.lrno,transferout.lrdate,transferout.bank,transferout.total,transferout.prodwisediscount,transferout.prodwisetax,transferout.cashdiscount,transferout.frieght,transferout.gross,transferout.paid,transferout.remarks,transferout.couriername,transferout.consgno,transferout.consgdate,party.pname,party.city,district.districtname from  (transferout left join party on party.pcode=transferout.pcode)left join district on party.partydistrict=district.districtno where (transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # and postinginaccount=true " & rFilterPcodeQuery & ")) order by invdate,invno"
        End If

        If RstBasePartyMaster.State = 1 Then RstSalery.Close()
        RstBasePartyMaster.Open(strSql, CONN, 3, -1)
        If RstBasePartyMaster.RecordCount > 0 Then
            RstBasePartyMaster.MoveFirst()
        End If
        iCount = RstBasePartyMaster.RecordCount
        Dim ACCMonth As Integer
        While Not RstBasePartyMaster.EOF
            If letterformat = 0 Then
                ACCMonth = ACCMonth + 1
                rCnt = RstBasePartyMaster.AbsolutePosition
                lngAns = rCnt
                strProgressMessage = "Dispatch Register From " & str1 & " To " & str2
                If (Val(lngAns) = 1) Then
                    lngProcessBar = pmsSetProcess("Please Wait !!! Preparing Report.....", strProgressMessage)
                ElseIf (pmsProcessStatus(lngProcessBar, strProgressMessage) = True) Then
                    RstBasePartyMaster.Close()
                    If CONN.State = 1 Then CONN.Close()
                    Exit Function
                End If
            End If
            ReportDate = RstBasePartyMaster.Fields("invno").Value
            With myform
                .MSHFlexGrid1.set_TextMatrix(srno, 0, RstBasePartyMaster.Fields("type").Value + "-" + LTrim(RTrim(RstBasePartyMaster.Fields("invno").Value)))
                .MSHFlexGrid1.set_TextMatrix(srno, 1, Format(RstBasePartyMaster.Fields("invdate").Value, "dd/MM/yy"))
                .MSHFlexGrid1.set_TextMatrix(srno, 2, RstBasePartyMaster.Fields("pname").Value)

                If Not IsDBNull(RstBasePartyMaster.Fields("city").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 3, RstBasePartyMaster.Fields("city").Value)
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("districtname").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 4, RstBasePartyMaster.Fields("districtname").Value)
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("challanno").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 5, RstBasePartyMaster.Fields("challanno").Value)
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("challandate").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 6, Format(RstBasePartyMaster.Fields("challandate").Value, "dd/MM/yy"))
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("orderno").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 7, RstBasePartyMaster.Fields("orderno").Value)
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("orderdate").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 8, Format(RstBasePartyMaster.Fields("orderdate").Value, "dd/MM/yy"))
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("transport").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 9, RstBasePartyMaster.Fields("transport").Value)
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("rdpermit").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 10, RstBasePartyMaster.Fields("rdpermit").Value)
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("nofcases").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 11, RstBasePartyMaster.Fields("nofcases").Value)
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("privatemark").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 12, RstBasePartyMaster.Fields("privatemark").Value)
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("lrno").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 13, RstBasePartyMaster.Fields("lrno").Value)
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("lrdate").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 14, Format(RstBasePartyMaster.Fields("lrdate").Value, "dd/MM/yy"))
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("bank").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 15, RstBasePartyMaster.Fields("bank").Value)
                End If
                .MSHFlexGrid1.set_TextMatrix(srno, 16, Format(RstBasePartyMaster.Fields("total").Value, "########0.00"))
                vgtotal = vgtotal + RstBasePartyMaster.Fields("total").Value
                .MSHFlexGrid1.set_TextMatrix(srno, 17, Format(RstBasePartyMaster.Fields("prodwisediscount").Value, "########0.00"))
                vgdiscount = vgdiscount + RstBasePartyMaster.Fields("prodwisediscount").Value

                .MSHFlexGrid1.set_TextMatrix(srno, 18, Format(RstBasePartyMaster.Fields("prodwisetax").Value, "########0.00"))
                vgtax = vgtax + RstBasePartyMaster.Fields("prodwisetax").Value
                .MSHFlexGrid1.set_TextMatrix(srno, 19, Format(RstBasePartyMaster.Fields("cashdiscount").Value, "########0.00"))
                vgcashdisc = vgcashdisc + RstBasePartyMaster.Fields("cashdiscount").Value
                .MSHFlexGrid1.set_TextMatrix(srno, 20, Format(RstBasePartyMaster.Fields("frieght").Value, "########0.00"))
                vgfreight = vgfreight + RstBasePartyMaster.Fields("frieght").Value
                .MSHFlexGrid1.set_TextMatrix(srno, 21, Format(RstBasePartyMaster.Fields("gross").Value, "########0.00"))
                vggross = vggross + RstBasePartyMaster.Fields("gross").Value
                .MSHFlexGrid1.set_TextMatrix(srno, 22, Format(RstBasePartyMaster.Fields("paid").Value, "########0.00"))
                vgpaid = vgpaid + RstBasePartyMaster.Fields("paid").Value
                .MSHFlexGrid1.set_TextMatrix(srno, 23, Format(RstBasePartyMaster.Fields("gross").Value - RstBasePartyMaster.Fields("paid").Value, "########0.00"))
                vgbal = vgbal + RstBasePartyMaster.Fields("gross").Value - RstBasePartyMaster.Fields("paid").Value
                If Not IsDBNull(RstBasePartyMaster.Fields("remarks").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 24, RstBasePartyMaster.Fields("remarks").Value)
                End If
                'DD
                VpayMode = ""
                vNarration = ""
                Dim CIDate As String
                CIDate = ""
                strSql = "select adjustvalue.[type],[money].mop,[money].mopdate,[money].mdate,[money].mopno from  (adjustvalue left join [money] on adjustvalue.fromno =[money].mno) where adjustvalue.tono='" & Replace(LTrim(RTrim(ReportDate)), "'", "''") & "' and adjustvalue.totype='Distribution' "

                If RSTT.State = 1 Then RSTT.Close()

                RSTT.Open(strSql, CONN, 3, -1)
                If RSTT.RecordCount > 0 Then

                    RSTT.MoveFirst()
                    While Not RSTT.EOF
                        If Not IsDBNull(RSTT.Fields("mop").Value) Then
                            If RSTT.Fields("mop").Value = "C" Then
                                VpayMode = VpayMode + "CASH, "
                            ElseIf RSTT.Fields("mop").Value = "H" Then
                                VpayMode = VpayMode + "CHEQUE, "
                            ElseIf RSTT.Fields("mop").Value = "D" Then
                                VpayMode = VpayMode + "DD, "
                            ElseIf RSTT.Fields("mop").Value = "R" Then
                                VpayMode = VpayMode + "CARD, "
                            ElseIf RSTT.Fields("mop").Value = "E" Then
                                VpayMode = VpayMode + "ECS, "
                            End If
                        End If
                        vNarration = vNarration & RSTT.Fields("mopno").Value + ", "
                        If RSTT.Fields("mop").Value <> "C" Then
                            If Not IsDBNull(RSTT.Fields("mopdate").Value) Then
                                CIDate = CIDate & CStr(RSTT.Fields("mopdate").Value) & ", "
                            End If
                        Else
                            If Not IsDBNull(RSTT.Fields("mdate").Value) Then
                                CIDate = CIDate & Format(RSTT.Fields("mdate").Value, "dd/MM/yy") + ", "
                            End If
                        End If
                        RSTT.MoveNext()
                    End While
                End If
                RSTT.Close()
                .MSHFlexGrid1.set_TextMatrix(srno, 25, VpayMode)
                .MSHFlexGrid1.set_TextMatrix(srno, 26, vNarration)
                .MSHFlexGrid1.set_TextMatrix(srno, 27, CIDate)
                If Not IsDBNull(RstBasePartyMaster.Fields("couriername").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 28, RstBasePartyMaster.Fields("couriername").Value)
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("consgno").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 29, RstBasePartyMaster.Fields("consgno").Value)
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("consgdate").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 30, Format(CDate(RstBasePartyMaster.Fields("consgdate").Value), "dd/MM/yyyy"))
                End If
                If Not IsDBNull(RstBasePartyMaster.Fields("duedate").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(srno, 31, Format(CDate(RstBasePartyMaster.Fields("duedate").Value), "dd/MM/yyyy"))
                End If
                srno = srno + 1
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                Colm = Colm + 1
            End With
            RstBasePartyMaster.MoveNext()
        End While
        RstBasePartyMaster.Close()

        srno = srno + 2
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
        myform.MSHFlexGrid1.set_TextMatrix(srno, 1, "Total-" + LTrim(RTrim(Str(srno - 3))))

        myform.MSHFlexGrid1.set_TextMatrix(srno, 16, Format(vgtotal, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(srno, 17, Format(vgdiscount, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(srno, 18, Format(vgtax, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(srno, 19, Format(vgcashdisc, "########0.00"))

        myform.MSHFlexGrid1.set_TextMatrix(srno, 20, Format(vgfreight, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(srno, 21, Format(vggross, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(srno, 22, Format(vgpaid, "########0.00"))
        myform.MSHFlexGrid1.set_TextMatrix(srno, 23, Format(vgbal, "########0.00"))
        pmsCloseProcess(lngProcessBar)
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        If CONN.State = 1 Then CONN.Close()
    End Function

End Class
