Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet

    Public Sub IncomeReportParty(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As Object, ByVal h_cdt1 As Date, ByVal QTYPE1 As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        Call cn.Open(constring)
        Dim agtdues As Double
        Dim agtbill As Double
        Dim agtcnno As String
        Dim cnnoa As String
        Dim cnadate As String
        Dim CNNO As String
        Dim rpname As String
        Dim rpcode As Double
        Dim ProcessId As Integer
        Dim i, j, x As Integer
        Dim h As String
        Dim CITY As String
        Dim TransId As Integer
        Dim y As Integer
        Dim q As Integer
        Dim QTYPE As Integer
        Dim UserId As Long
        Dim dqty As Double
        Dim rs As New ADODB.Recordset
        Dim tmp As String
        Dim rs2 As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset
        Dim tmqty As Double
        Dim tagtqty As Double
        Dim tcuqty As Double
        Dim prt_dt1 As String
        Dim p_mno As Double
        Dim prt_dt As String
        Dim ge As Long
        Dim gcaqty As Double
        Dim gmrtqty As Double
        Dim ggrnqty As Double
        Dim c As Object
        Dim d As Integer
        Dim n As Double
        Dim m As Double
        Dim h9 As Long
        Dim ARR(20) As String
        Dim tcolinv As String
        Dim tcoldate As String
        Dim p_adjtype As String
        Dim p_adjno As Double
        Dim p_adjdate As String
        Dim rs7 As New ADODB.Recordset
        Dim srno As Integer
        Dim lastcol As Integer
        Dim p_orderno As Double
        Dim p_invdate As String
        Dim totocol As Integer
        Dim Q10 As String
        Dim totsqty As Double
        Dim agtacode As Double
        Dim totsdue As Double
        Dim strr As String
        Dim rr2 As Double
        Dim rr5 As Double
        Dim tr5 As Double
        Dim tr2 As Double
        Dim Totale As Double
        Dim p_agent As Double
        Dim rs17 As New ADODB.Recordset
        Dim bnkname As String
        Dim p_adjname As String
        Dim recno As String
        Dim cashchq As String

        Dim qa As Double
        Dim orglevel As Integer
        Dim smandetail As Integer
        Dim transtype As Integer
        Dim temp2 As String
        Dim totalamount As Double

        Dim rs10 As New ADODB.Recordset
        Dim cashamt As Double
        Dim chqamt As Double



        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If


        lastcol = q + 4


        y = 14


        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.Name.ToString, CType(myform.Label3.Font.Size, Single), System.Drawing.FontStyle.Bold)
        myform.text = "|| Analysis Collection Report Party Wise ||"

        If h_cdt1 = cdt1 Then
            myform.Label3.text = "Collection Report Party Wise" + " From : " + Format(cdt1, "dd/MM/yy") + " To  " + Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.text = "Collection Report Party Wise" + " From : " + Format(cdt1, "dd/MM/yy") + " To : " + Format(cdt2, "dd/MM/yy")
        End If
        myform.MSHFlexGrid1.Rows = 2

        myform.MSHFlexGrid1.set_Cols(y)

        myform.MSHFlexGrid1.Fixedrows = 1


        ARR(1) = "DATE"
        ARR(2) = "PARTY / MNO"
        ARR(3) = "AMT"
        ARR(4) = "PAY MODE"
        ARR(5) = "DD/CH NO"
        ARR(6) = "DD/CH DATE"
        ARR(7) = "AGT INV"
        ARR(8) = "INV DATE"
        ARR(9) = "INV AMT"
        ARR(10) = "NARRATION"
        ARR(11) = "BANK NAME"
        ARR(12) = "REC NO "
        ARR(13) = "CASH AMT"
        ARR(14) = "CHEQUE AMT"


        For c = 0 To y - 1
            myform.MSHFlexGrid1.set_TextMatrix(0, c, ARR(c + 1))

            myform.MSHFlexGrid1.set_ColWidth(c, 1500)
            myform.MSHFlexGrid1.set_ColAlignment(c, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(c, 7)
        Next

        myform.MSHFlexGrid1.set_ColWidth(0, 1100)
        myform.MSHFlexGrid1.set_ColWidth(1, 2400)
        myform.MSHFlexGrid1.set_ColWidth(2, 1500)
        myform.MSHFlexGrid1.set_ColWidth(3, 1200)

        myform.MSHFlexGrid1.set_ColWidth(4, 1300)

        myform.MSHFlexGrid1.set_ColWidth(5, 1300)
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)

        myform.MSHFlexGrid1.set_ColWidth(7, 1100)
        myform.MSHFlexGrid1.set_ColWidth(8, 1500)
        myform.MSHFlexGrid1.set_ColWidth(9, 2500)
        myform.MSHFlexGrid1.set_ColWidth(10, 2500)
        myform.MSHFlexGrid1.set_ColWidth(11, 1500)
        myform.MSHFlexGrid1.set_ColWidth(12, 1500)
        myform.MSHFlexGrid1.set_ColWidth(13, 1500)


        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)

        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 1)
        myform.MSHFlexGrid1.set_ColAlignment(7, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 1)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 1)
        myform.MSHFlexGrid1.set_ColAlignment(10, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 1)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 1)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(13, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)

        d = 1
        agtdues = 0
        totalamount = tr5 = rr5 = tr2 = rr2 = 0


        tmp = "SELECT " & _
            " party.pname, party.pcode" & _
            " FROM" & _
            " party" & _
            " WHERE PARTY.PCODE IN(" & _
            P_TCOM & ")" & _
            " ORDER BY PARTY.PNAME"


        Dim rsp As New ADODB.Recordset
        rsp = Nothing
        rsp = New ADODB.Recordset
        rsp.Open(tmp, cn, 3)
        With rsp

            If .RecordCount > 0 Then
                .MoveFirst()
                h9 = .RecordCount
                Do While Not .EOF
                    If letterformat = 0 Then
                        x = .AbsolutePosition
                        ge = x
                        prt_dt1 = "Collection Report Party Wise From : " + Format(cdt1, "dd/MM/yy") + " To " + Format(cdt2, "dd/MM/yy")
                        If Val(ge) = 1 Then
                            ProcessId = pmsSetProcess("Please Wait !!! Preparing Report.....", prt_dt1)
                        Else
                            If pmsProcessStatus(ProcessId, "") = True Then
                                If rsp.State = 1 Then rsp.Close()
                                Call cn.Close()
                                Exit Sub
                            End If
                        End If
                        prt_dt = "Gathering Information....."
                    End If


                    rpcode = .Fields("pcode").Value

                    If QTYPE1 = 1 Then
                        tmp = "select moneydetail.*,[money].MNO AS MNO,[money].mdate AS MDATE,[money].mop AS MOP,[money].mopno AS MOPNO,[money].narration AS narration,[money].mopdate AS MOPDATE,[money].MRecno from moneydetail LEFT JOIN [money] ON [money].mno=moneydetail.[mno] where  (moneydetail.mdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and moneydetail.pcode =" & LTrim(RTrim(Str(rpcode))) & ") and moneydetail.paid >0 order by moneydetail.mdate,val(moneydetail.mno)"

                    ElseIf QTYPE1 = 2 Then
                        tmp = "select moneydetail.*,[money].MNO AS MNO,[money].mdate AS MDATE,[money].mop AS MOP,[money].mopno AS MOPNO,[money].narration AS narration,[money].mopdate AS MOPDATE,[money].MRecno from moneydetail LEFT JOIN [money] ON [money].mno=moneydetail.[mno] where  (moneydetail.mdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and moneydetail.pcode =" & LTrim(RTrim(Str(rpcode))) & ") and moneydetail.paid =0 order by moneydetail.mdate,val(moneydetail.mno)"


                    Else
                        tmp = "select moneydetail.*,[money].MNO AS MNO,[money].mdate AS MDATE,[money].mop AS MOP,[money].mopno AS MOPNO,[money].narration AS narration,[money].mopdate AS MOPDATE,[money].MRecno from moneydetail LEFT JOIN [money] ON [money].mno=moneydetail.[mno] where  (moneydetail.mdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and moneydetail.pcode =" & LTrim(RTrim(Str(rpcode))) & ") order by moneydetail.mdate,val(moneydetail.mno)"
                    End If
                    rs4 = Nothing
                    rs4 = New ADODB.Recordset
                    rs4.Open(tmp, cn, 3)
                    With rs4
                        If .RecordCount > 0 Then
                            .MoveFirst()
                            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                            d = d + 1
                            myform.MSHFlexGrid1.Row = d
                            myform.MSHFlexGrid1.col = 1
                            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                            myform.MSHFlexGrid1.set_TextMatrix(d, 1, rsp.Fields("PNAME").Value)
                            d = d + 1
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            Do While Not .EOF
                                agtdues = agtdues + 1
                                myform.MSHFlexGrid1.set_TextMatrix(d, 0, Format(.Fields("mdate").Value, "dd/MM/yy"))
                                agtcnno = .Fields("mno").Value

                                tmp = "select sum(dramount) as qa from moneydetail where  (mdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and (pcode in (select party.pcode from party where (accounttype=16 or accounttype=17)) and mno='" & LTrim(RTrim(agtcnno)) & "'))"

                                rs10 = Nothing
                                rs10 = New ADODB.Recordset
                                rs10.Open(tmp, cn, 3)
                                myform.MSHFlexGrid1.set_TextMatrix(d, 2, Format(rs10.Fields("qa").Value, "########0.00"))
                                agtbill = agtbill + rs10.Fields("qa").Value
                                If Not IsNothing(rs10) Then
                                    If rs10.State = 1 Then rs10.Close()
                                    rs10 = Nothing
                                End If
                                myform.MSHFlexGrid1.set_TextMatrix(d, 1, "MRT -" + LTrim(RTrim(.Fields("mno").Value)))

                                If .Fields("mop").Value = "C" Then

                                    myform.MSHFlexGrid1.set_TextMatrix(d, 3, "Cash")
                                ElseIf .Fields("mop").Value = "D" Then

                                    myform.MSHFlexGrid1.set_TextMatrix(d, 3, "Draft")
                                    myform.MSHFlexGrid1.set_TextMatrix(d, 4, .Fields("mopno").Value)
                                    myform.MSHFlexGrid1.set_TextMatrix(d, 5, Format(.Fields("mopdate").Value, "dd/MM/yy"))
                                ElseIf .Fields("mop").Value = "H" Then

                                    myform.MSHFlexGrid1.set_TextMatrix(d, 3, "Chq.")
                                    myform.MSHFlexGrid1.set_TextMatrix(d, 4, .Fields("mopno").Value)
                                    myform.MSHFlexGrid1.set_TextMatrix(d, 5, Format(.Fields("mopdate").Value, "dd/MM/yy"))
                                End If

                                If .Fields("paid").Value > 0 Then

                                    CNNO = ""
                                    cnnoa = ""
                                    cnadate = ""

                                    tmp = "select adjustvalue.* from adjustvalue where ((tono ='" & LTrim(RTrim(agtcnno)) & "' and type=11) or (fromno ='" & LTrim(RTrim(agtcnno)) & "' and type=15)) order by orderby"

                                    rs = Nothing
                                    rs = New ADODB.Recordset
                                    rs.Open(tmp, cn, 3)
                                    If rs.RecordCount > 0 Then rs.MoveFirst()
                                    Do While Not rs.EOF

                                        If rs.Fields("type").Value = 11 Then
                                            If Len(LTrim(RTrim(CNNO))) > 0 Then CNNO = CNNO & ","
                                            If Len(LTrim(RTrim(cnadate))) > 0 Then cnadate = cnadate & ","
                                            If rs.Fields("totype").Value = "Opening" Then
                                                CNNO = CNNO & "O" & LTrim(RTrim(rs.Fields("fromno").Value))
                                                p_mno = rs.Fields("fromno").Value
                                                tmp = "select openingbalance.* from openingbalance where no1='" & LTrim(RTrim(p_mno)) & "' and type='Distribution'"
                                                rs2 = Nothing
                                                rs2 = New ADODB.Recordset
                                                rs2.Open(tmp, cn, 3)
                                                If rs2.RecordCount > 0 Then rs2.MoveFirst()
                                                cnadate = cnadate & Format(rs2.Fields("date").Value, "dd/MM/yy")
                                                If Not IsNothing(rs2) Then
                                                    If rs2.State = 1 Then rs2.Close()
                                                    rs2 = Nothing
                                                End If
                                            ElseIf rs.Fields("totype").Value = "Distribution" Then
                                                CNNO = CNNO & "D" & LTrim(RTrim(rs.Fields("fromno").Value))

                                                tmp = "SELECT SALE.* FROM SALE WHERE INVNO ='" & rs.Fields("fromno").Value & "'"

                                                rs7 = Nothing
                                                rs7 = New ADODB.Recordset
                                                rs7.Open(tmp, cn, 3)
                                                If rs7.RecordCount > 0 Then
                                                    rs7.MoveFirst()
                                                    cnadate = cnadate & Format(rs7.Fields("invdate").Value, "dd/MM/yy")
                                                End If
                                                If Not IsNothing(rs7) Then
                                                    If rs7.State = 1 Then rs7.Close()
                                                    rs7 = Nothing
                                                End If

                                            Else
                                                CNNO = CNNO & LTrim(RTrim(rs.Fields("fromno").Value))
                                            End If
                                            If Len(LTrim(RTrim(cnnoa))) > 0 Then cnnoa = cnnoa & ","
                                            cnnoa = cnnoa & Format(rs.Fields("amount").Value, "########0.00")
                                        ElseIf rs.Fields("type").Value = 15 Then
                                            If Len(LTrim(RTrim(CNNO))) > 0 Then CNNO = CNNO & ","
                                            If Len(LTrim(RTrim(cnadate))) > 0 Then cnadate = cnadate & ","
                                            If rs.Fields("totype").Value = "Opening" Then
                                                CNNO = CNNO & "O" & LTrim(RTrim(rs.Fields("tono").Value))
                                                p_mno = rs.Fields("tono").Value
                                                tmp = "select openingbalance.* from openingbalance where no1='" & LTrim(RTrim(p_mno)) & "' and type='Distribution'"
                                                rs2 = Nothing
                                                rs2 = New ADODB.Recordset
                                                rs2.Open(tmp, cn, 3)
                                                If rs2.RecordCount > 0 Then rs2.MoveFirst()
                                                cnadate = cnadate & Format(rs2.Fields("date").Value, "dd/MM/yy")
                                                If Not IsNothing(rs2) Then
                                                    If rs2.State = 1 Then rs2.Close()
                                                    rs2 = Nothing
                                                End If
                                            ElseIf rs.Fields("totype").Value = "Distribution" Then
                                                CNNO = CNNO & "D" & LTrim(RTrim(rs.Fields("tono").Value))

                                                tmp = "SELECT SALE.* FROM SALE WHERE INVNO ='" & rs.Fields("tono").Value & "'"

                                                rs7 = Nothing
                                                rs7 = New ADODB.Recordset
                                                rs7.Open(tmp, cn, 3)
                                                If rs7.RecordCount > 0 Then
                                                    cnadate = cnadate & Format(rs7.Fields("invdate").Value, "dd/MM/yy")
                                                End If
                                                If Not IsNothing(rs7) Then
                                                    If rs7.State = 1 Then rs7.Close()
                                                    rs7 = Nothing
                                                End If

                                            Else
                                                CNNO = CNNO & LTrim(RTrim(rs.Fields("tono").Value))
                                            End If
                                            If Len(LTrim(RTrim(cnnoa))) > 0 Then cnnoa = cnnoa & ","
                                            cnnoa = cnnoa & Format(rs.Fields("amount").Value, "########0.00")
                                        End If

                                        rs.MoveNext()
                                    Loop
                                    If Not IsNothing(rs) Then
                                        If rs.State = 1 Then rs.Close()
                                        rs = Nothing
                                    End If

                                    myform.MSHFlexGrid1.set_TextMatrix(d, 6, CNNO)
                                    myform.MSHFlexGrid1.set_TextMatrix(d, 7, cnadate)
                                    myform.MSHFlexGrid1.set_TextMatrix(d, 8, cnnoa)

                                End If

                                If Not IsDBNull(.Fields("narration").Value) Then
                                    myform.MSHFlexGrid1.set_TextMatrix(d, 9, .Fields("narration").Value)
                                End If

                                tmp = "select moneydetail.*,PARTY.PNAME from moneydetail LEFT JOIN PARTY ON PARTY.PCODE=MONEYDETAIL.PCODE where (mno ='" & LTrim(RTrim(agtcnno)) & "' and moneydetail.pcode in (select party.pcode from party where accounttype=17))"
                                rs17 = Nothing
                                rs17 = New ADODB.Recordset
                                rs17.Open(tmp, cn, 3)
                                If rs17.RecordCount > 0 Then
                                    If Not IsDBNull(rs17.Fields("pname").Value) Then
                                        myform.MSHFlexGrid1.set_TextMatrix(d, 10, rs17.Fields("pname").Value)
                                    End If
                                End If
                                If Not IsNothing(rs17) Then
                                    If rs17.State = 1 Then rs17.Close()
                                    rs17 = Nothing
                                End If

                                recno = ""
                                If Not IsDBNull(.Fields("mrecno").Value) Then
                                    recno = .Fields("mrecno").Value
                                End If
                                myform.MSHFlexGrid1.set_TextMatrix(d, 11, recno)

                                If .Fields("mop").Value = "C" Then

                                    myform.MSHFlexGrid1.set_TextMatrix(d, 12, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(d, 2)), "########0.00"))
                                    tr5 = tr5 + Val(myform.MSHFlexGrid1.get_TextMatrix(d, 2))
                                    tr2 = tr2 + Val(myform.MSHFlexGrid1.get_TextMatrix(d, 2))
                                Else
                                    myform.MSHFlexGrid1.set_TextMatrix(d, 13, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(d, 2)), "########0.00"))

                                    rr5 = rr5 + Val(myform.MSHFlexGrid1.get_TextMatrix(d, 2))
                                    rr2 = rr2 + Val(myform.MSHFlexGrid1.get_TextMatrix(d, 2))

                                End If
                                d = d + 1

                                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

                                .MoveNext()
                            Loop
                        End If
                    End With
                    If Not IsNothing(rs4) Then
                        If rs4.State = 1 Then rs4.Close()
                        rs4 = Nothing
                    End If

                    If agtdues > 0 Then
                        myform.MSHFlexGrid1.row = d
                        myform.MSHFlexGrid1.col = 1
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(d, 1, "TOTAL : " + LTrim(RTrim(Str(agtdues))))
                        myform.MSHFlexGrid1.row = d
                        myform.MSHFlexGrid1.col = 2
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(d, 2, Format(agtbill, "#########0.00"))
                        myform.MSHFlexGrid1.row = d
                        myform.MSHFlexGrid1.col = 12
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(d, 12, Format((tr5), "#########0.00"))

                        myform.MSHFlexGrid1.row = d
                        myform.MSHFlexGrid1.col = 13
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(d, 13, Format(rr5, "#########0.00"))
                        d = d + 1
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1


                    End If
                    totalamount = totalamount + agtbill
                    agtdues = 0
                    agtbill = 0
                    tr5 = 0
                    rr5 = 0
                    .MoveNext()
                Loop
            End If
        End With
        If Not IsNothing(rsp) Then
            If rsp.State = 1 Then rsp.Close()
            rsp = Nothing
        End If

        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
        d = d + 1
        myform.MSHFlexGrid1.Row = d
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(d, 1, "GRAND TOTAL : ")

        myform.MSHFlexGrid1.Row = d
        myform.MSHFlexGrid1.col = 2
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(d, 2, Format(totalamount, "#########0.00"))
        myform.MSHFlexGrid1.Row = d
        myform.MSHFlexGrid1.col = 12
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(d, 12, Format(tr2, "#########0.00"))
        myform.MSHFlexGrid1.Row = d
        myform.MSHFlexGrid1.col = 13
        myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(d, 13, Format(rr2, "#########0.00"))

        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1


        d = d + 1

        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        Call pmsCloseProcess(ProcessId)

        myform = Nothing
        Call cn.Close()

        rs = Nothing
        rs7 = Nothing
        rs2 = Nothing
        rs17 = Nothing
        rs10 = Nothing
        rs4 = Nothing
        rsp = Nothing


        GC.Collect()

    End Sub
End Class
