Imports ADODB
Partial Public Class ReportEssNet


    Public Sub MR_AdvancepaymentReceipt(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal stype1 As Object, ByVal stype2 As Object, ByVal stype3 As Object, ByVal artype As Object, ByVal P_TCOM As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim myerror As New clsPmsErrorLog
        Dim mCn As New ADODB.Connection
        Dim mqrystr, mqrystr1, mopno2, mref, mname, t_salesmanname, t_save, tSpl_Where, tSql, mtqty As String
        Dim mtpo As String, ccoldisp As Integer, mtamt As Double
        Dim msr, j, I, mcoldisp As Integer
        Dim mac, mamt1 As Double
        Dim mmno1, mmno2 As Long
        Dim mstr, mstr1, mstr2, mstr3, mstr4, mstr5, mstr6, mstr7, mstr8, mstr9, mstr10 As String
        Dim mcsh, mchq, mdft, mecs, mcrd, crcsh, crchq, crdft, crecs, crcrd, vtpaymentamt As Double
        Dim tPAmount, tAmount, tcrchq, tcrcrd, tcrecs, tcrdft As Double
        Dim mtramt As Long
        Dim tProcess_Id As Integer
        Dim mtitle, tcmd As String
        Dim compcode As String
        Dim ProcId As Integer
        mCn.Open(constring)
        Dim a() As Object = New Object(25) {}
        Dim MR As New ADODB.Recordset
        Dim MR1 As New ADODB.Recordset
        Dim MR2 As New ADODB.Recordset
        Dim MR3 As New ADODB.Recordset

        Dim i1 As Integer
        myform.Show()
        If P_TCOM <> "" Then
            tSpl_Where = " and  VOUCHER.SalesPersonNo in (" & P_TCOM & ")" + _
                            " order by  PARTY1.PNAME,VOUCHERDETAIL.[mdate],val(VOUCHERDETAIL.mno) "
        Else
            tSpl_Where = " order by VOUCHERDETAIL.[mdate],val(VOUCHERDETAIL.mno) "
        End If

        If artype = 1 Then
            tSql = "SELECT VOUCHERdetail.*, VOUCHER.MOP, VOUCHER.MOPNO, VOUCHER.MOPDATE, PARTY.PNAME,VOUCHER.salespersonno,VOUCHER.narration, PARTY1.PNAME AS SALESMAN,'' as MRECNO FROM ((VOUCHERdetail LEFT JOIN VOUCHER ON VOUCHER.MNO=VOUCHERDETAIL.MNO) LEFT JOIN PARTY ON VOUCHERDETAIL.PCODE=PARTY.PCODE) LEFT JOIN PARTY AS PARTY1 ON VOUCHER.salespersonno=PARTY1.PCODE " +
                   "where VOUCHER.isAdvancePayment=1 and VOUCHERDETAIL.mdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND VOUCHERDETAIL.acctype='Dr' and VOUCHERdetail.paid>0 " & tSpl_Where & ""
        ElseIf artype = 2 Then
            tSql = "SELECT VOUCHERdetail.*, VOUCHER.MOP, VOUCHER.MOPNO, VOUCHER.MOPDATE, PARTY.PNAME,VOUCHER.salespersonno,VOUCHER.narration , PARTY1.PNAME AS SALESMAN,'' as MRECNO FROM ((VOUCHERdetail LEFT JOIN VOUCHER ON VOUCHER.MNO=VOUCHERDETAIL.MNO) LEFT JOIN PARTY ON VOUCHERDETAIL.PCODE=PARTY.PCODE) LEFT JOIN PARTY AS PARTY1 ON VOUCHER.salespersonno=PARTY1.PCODE " +
                  "where VOUCHER.isAdvancePayment=1 and VOUCHERDETAIL.mdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND VOUCHERDETAIL.acctype='Dr' and VOUCHERdetail.paid=0 " & tSpl_Where & " "
        Else
            tSql = "SELECT VOUCHERdetail.*, VOUCHER.MOP, VOUCHER.MOPNO, VOUCHER.MOPDATE, PARTY.PNAME,VOUCHER.salespersonno,VOUCHER.narration , PARTY1.PNAME AS SALESMAN,'' as MRECNO FROM ((VOUCHERdetail LEFT JOIN VOUCHER ON VOUCHER.MNO=VOUCHERDETAIL.MNO) LEFT JOIN PARTY ON VOUCHERDETAIL.PCODE=PARTY.PCODE) LEFT JOIN PARTY AS PARTY1 ON VOUCHER.salespersonno=PARTY1.PCODE " +
                "where VOUCHER.isAdvancePayment=1 and VOUCHERDETAIL.mdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND VOUCHERDETAIL.acctype='Dr' " & tSpl_Where & " "
        End If

        MR = Nothing
        MR = New ADODB.Recordset
        MR.Open(tSql, mCn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        ccoldisp = 18
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.Text = "Advance Payment Receipt Report"
        myform.Label3.Text = "Advance Payment Receipt Report From : " & Format(cdt1, "dd/MM/yy") & " To : " & Format(cdt2, "dd/MM/yy")
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.set_Cols(ccoldisp)
        myform.mshflexgrid1.fixedrows = 1
        If MR.RecordCount > 0 Then MR.MoveFirst()
        a(1) = "DATE"
        a(2) = "PARTICULARS"
        a(3) = "MNO"
        a(4) = "AMT"
        a(5) = "PAY MODE"
        a(6) = "DD/CH NO"
        a(7) = "DD/CH DATE"
        a(8) = "AGT INV"
        a(9) = "INV DATE"
        a(10) = "INV AMT"
        a(11) = "NARRATION"
        a(12) = "BANK NAME"
        a(13) = "MBOOK NO"
        a(14) = "CASH AMT"
        a(15) = "CHQ AMT"
        a(16) = "CARD AMT"
        a(17) = "ESC AMT"
        a(18) = "DRAFT AMT"
        For j = 0 To ccoldisp - 1
            myform.MSHFlexGrid1.set_TextMatrix(0, j, a(j + 1))
            myform.MSHFlexGrid1.set_ColWidth(j, 1500)
        Next

        myform.MSHFlexGrid1.set_ColWidth(0, 1200)
        myform.MSHFlexGrid1.set_ColWidth(1, 3500)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1500)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(10, 3000)
        myform.MSHFlexGrid1.set_ColWidth(11, 3000)
        myform.MSHFlexGrid1.set_ColWidth(12, 2500)

        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 1)
        myform.MSHFlexGrid1.set_ColAlignment(7, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 1)
        myform.MSHFlexGrid1.set_ColAlignment(8, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 1)
        myform.MSHFlexGrid1.set_ColAlignment(10, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 1)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 1)
        myform.MSHFlexGrid1.set_ColAlignment(12, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
        myform.MSHFlexGrid1.set_ColAlignment(13, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(14, 7)
        myform.MSHFlexGrid1.set_ColAlignment(14, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(15, 7)
        myform.MSHFlexGrid1.set_ColAlignment(15, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(16, 7)
        myform.MSHFlexGrid1.set_ColAlignment(16, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(17, 7)
        myform.MSHFlexGrid1.set_ColAlignment(17, 7)

        j = 1
        tPAmount = 0
        mmno1 = MR.RecordCount
        While Not MR.EOF
            If P_TCOM <> "" Then
                t_salesmanname = CStr(MR.Fields("SALESMAN").Value)
                If t_salesmanname <> mname Then
                    If mtramt > 1 Then
                        myform.MSHFlexGrid1.set_TextMatrix(j, 1, "S. TOTAL")
                        myform.MSHFlexGrid1.set_TextMatrix(j, 3, Format(tAmount, "######0.00"))
                        j = j + 1
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    End If
                    tAmount = 0
                    mtramt = 0
                    myform.MSHFlexGrid1.set_TextMatrix(j, 1, t_salesmanname)
                    myform.MSHFlexGrid1.Row = j
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    j = j + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                End If
                mname = CStr(MR.Fields("SALESMAN").Value)
            End If
            mtpo = CStr(MR.AbsolutePosition)
            mmno2 = CLng(mtpo)
            mtitle = "Advance Payment Report From: " & Format(cdt1, "dd/MM/yy") & " To: " & Format(cdt2, "dd/MM/yy")
            If Val(mmno2) = 1 Then
                tProcess_Id = pmsSetProcess("Please Wait !!! Preparing Report.....", mtitle)
            Else
                If pmsProcessStatus(tProcess_Id, "") Then
                    If MR.State = 1 Then MR.Close()
                    mCn.Close()
                    Exit Sub
                End If
            End If
            tcmd = "Gathering Information....."
            myform.MSHFlexGrid1.set_TextMatrix(j, 0, Format(MR.Fields("mdate").Value, "dd/MM/yy"))
            mref = CStr(MR.Fields("mno").Value)
            If MR.Fields("acctype").Value = "Dr" Then
                myform.MSHFlexGrid1.set_TextMatrix(j, 1, MR.Fields("pname").Value)
                mstr = "select sum(Cramount) as qa from VOUCHERdetail where  (mdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and (pcode in (select party.pcode from party where (accounttype=16 or accounttype=17)) and mno='" & Replace(LTrim(RTrim(mref)), "'", "''") & "')) AND VOUCHERDETAIL.acctype='Cr'"

                MR2 = Nothing
                MR2 = New ADODB.Recordset
                MR2.Open(mstr, mCn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                If IsDBNull(MR2.Fields("QA").Value) = False Then
                    myform.MSHFlexGrid1.set_TextMatrix(j, 3, Format(MR2.Fields("qa").Value, "########0.00"))
                    tPAmount = tPAmount + Val(MR2.Fields("qa").Value)
                    tAmount = tAmount + Val(MR2.Fields("qa").Value)
                End If
                If Not IsNothing(MR2) Then
                    If MR2.State = 1 Then MR2.Close()
                    MR2 = Nothing
                End If
            End If
            myform.MSHFlexGrid1.set_TextMatrix(j, 2, "VCH-" & LTrim(RTrim(MR.Fields("mno").Value)))
            If MR.Fields("mop").Value = "C" Then
                myform.MSHFlexGrid1.set_TextMatrix(j, 4, "Cash")
            ElseIf MR.Fields("mop").Value = "D" Then
                myform.MSHFlexGrid1.set_TextMatrix(j, 4, "Draft")
                myform.MSHFlexGrid1.set_TextMatrix(j, 5, MR.Fields("mopno").Value)
                myform.MSHFlexGrid1.set_TextMatrix(j, 6, Format(MR.Fields("mopdate").Value, "dd/MM/yy"))
            ElseIf MR.Fields("mop").Value = "H" Then
                myform.MSHFlexGrid1.set_TextMatrix(j, 4, "Chq.")
                myform.MSHFlexGrid1.set_TextMatrix(j, 5, MR.Fields("mopno").Value)
                myform.MSHFlexGrid1.set_TextMatrix(j, 6, Format(MR.Fields("mopdate").Value, "dd/MM/yy"))
            ElseIf MR.Fields("mop").Value = "E" Then
                myform.MSHFlexGrid1.set_TextMatrix(j, 4, "ECS")
                myform.MSHFlexGrid1.set_TextMatrix(j, 5, MR.Fields("mopno").Value)
                myform.MSHFlexGrid1.set_TextMatrix(j, 6, Format(MR.Fields("mopdate").Value, "dd/MM/yy"))
            ElseIf MR.Fields("mop").Value = "R" Then
                myform.MSHFlexGrid1.set_TextMatrix(j, 4, "Card")
                myform.MSHFlexGrid1.set_TextMatrix(j, 5, MR.Fields("mopno").Value)
                myform.MSHFlexGrid1.set_TextMatrix(j, 6, Format(MR.Fields("mopdate").Value, "dd/MM/yy"))
            End If


            If (MR.Fields("paid").Value) > 0 Then
                mstr1 = ""
                mstr5 = ""
                mstr2 = ""
                mstr = "select adjustvalue.* from adjustvalue where ((tono ='" & Replace(LTrim(RTrim(mref)), "'", "''") & "' and type=7) or (fromno ='" & Replace(LTrim(RTrim(mref)), "'", "''") & "' and type=4)) order by orderby"

                MR1 = Nothing
                MR1 = New ADODB.Recordset
                MR1.Open(mstr, mCn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                If MR1.RecordCount > 0 Then MR1.MoveFirst()
                While Not MR1.EOF
                    If MR1.Fields("type").Value = 7 Then
                        If Len(LTrim(RTrim(mstr1))) > 0 Then
                            mstr1 = mstr1 & ","
                        End If
                        If Len(LTrim(RTrim(mstr2))) > 0 Then
                            mstr2 = mstr2 & ","
                        End If
                        If MR1.Fields("totype").Value.ToString = "Opening" Then
                            mstr1 = mstr1 & "O" & LTrim(RTrim(MR1.Fields("fromno").Value))
                            mstr3 = MR1.Fields("fromno").Value
                            mstr = "select openingbalance.* from openingbalance where no1='" & Replace(LTrim(RTrim(mstr3)), "'", "''") & "' and type='Purchase'"
                            MR3 = Nothing
                            MR3 = New ADODB.Recordset
                            MR3.Open(mstr, mCn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                            If MR3.RecordCount > 0 Then
                                MR3.MoveFirst()
                                mstr2 = mstr2 & Format(CDate(MR3.Fields("date").Value), "dd/MM/yy")
                            End If
                            If Not IsNothing(MR3) Then
                                If MR3.State = 1 Then MR3.Close()
                                MR3 = Nothing
                            End If
                        ElseIf MR1.Fields("totype").Value.ToString = "" Or IsDBNull(MR1.Fields("totype").Value.ToString) Then
                            mstr1 = mstr1 & "D" & LTrim(RTrim(MR1.Fields("fromno").Value))
                            mstr = "SELECT * FROM PURCHASE WHERE PURCHASE.SNO='" & Replace(MR1.Fields("fromno").Value & "", "'", "''") & "'"
                            MR3 = Nothing
                            MR3 = New ADODB.Recordset
                            MR3.Open(mstr, mCn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                            If MR3.RecordCount > 0 Then
                                MR3.MoveFirst()
                                mstr2 = mstr2 & Format(CDate(MR3.Fields("Sdate").Value), "dd/MM/yy")
                            End If
                            If Not IsNothing(MR3) Then
                                If MR3.State = 1 Then MR3.Close()
                                MR3 = Nothing
                            End If
                        Else
                            mstr1 = mstr1 & LTrim(RTrim(MR1.Fields("fromno").Value))
                        End If
                        If Len(LTrim(RTrim(mstr5))) > 0 Then
                            mstr5 = mstr5 & ","
                        End If
                        mstr5 = mstr5 & Format(Val(MR1.Fields("amount").Value), "########0.00")
                    Else
                        If MR1.Fields("type").Value = 4 Then
                            If Len(LTrim(RTrim(mstr1))) > 0 Then
                                mstr1 = mstr1 & ","
                            End If
                            If Len(LTrim(RTrim(mstr2))) > 0 Then
                                mstr2 = mstr2 & ","
                            End If
                            If MR1.Fields("totype").Value = "Opening" Then
                                mstr1 = mstr1 & "O" & LTrim(RTrim(MR1.Fields("tono").Value))
                                mstr3 = MR1.Fields("tono").Value
                                mstr = "select openingbalance.* from openingbalance where no1='" & Replace(LTrim(RTrim(mstr3)), "'", "''") & "' and type='Purchase'"
                                MR3 = Nothing
                                MR3 = New ADODB.Recordset
                                MR3.Open(mstr, mCn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                                If MR3.RecordCount > 0 Then
                                    MR3.MoveFirst()
                                    mstr2 = mstr2 & Format(CDate(MR3.Fields("date").Value), "dd/MM/yy")
                                End If
                                If Not IsNothing(MR3) Then
                                    If MR3.State = 1 Then MR3.Close()
                                    MR3 = Nothing
                                End If
                            Else
                                If LTrim(RTrim(MR1.Fields("totype").Value)) = "Purchase" Then
                                    mstr1 = mstr1 & "D" & LTrim(RTrim(MR1.Fields("tono").Value))
                                    mstr = "SELECT * FROM PURCHASE WHERE PURCHASE.SNO ='" & Replace(MR1.Fields("tono").Value & "", "'", "''") & "'"
                                    MR3 = Nothing
                                    MR3 = New ADODB.Recordset
                                    MR3.Open(mstr, mCn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                                    If MR3.RecordCount > 0 Then
                                        MR3.MoveFirst()
                                        mstr2 = mstr2 & Format(CDate(MR3.Fields("Sdate").Value), "dd/MM/yy")
                                    End If
                                    If Not IsNothing(MR3) Then
                                        If MR3.State = 1 Then MR3.Close()
                                        MR3 = Nothing
                                    End If
                                Else
                                    mstr1 = mstr1 & LTrim(RTrim(MR1.Fields("tono").Value))
                                End If
                            End If
                            If Len(LTrim(RTrim(mstr5))) > 0 Then
                                mstr5 = mstr5 & ","
                            End If
                            mstr5 = mstr5 & Format(Val(MR1.Fields("amount").Value), "########0.00")
                        End If
                    End If
                    MR1.MoveNext()
                End While
                If Not IsNothing(MR1) Then
                    If MR1.State = 1 Then MR1.Close()
                    MR1 = Nothing
                End If
                If Not IsNothing(MR1) Then
                    If MR1.State = 1 Then MR1.Close()
                    MR1 = Nothing
                End If
                myform.MSHFlexGrid1.set_TextMatrix(j, 7, mstr1)
                myform.MSHFlexGrid1.set_TextMatrix(j, 8, mstr2)
                myform.MSHFlexGrid1.set_TextMatrix(j, 9, mstr5)
            End If
            If Not IsDBNull(MR.Fields("narration").Value) Then
                myform.MSHFlexGrid1.set_TextMatrix(j, 10, MR.Fields("narration").Value)
            End If

            mstr = "select sum(Cramount) as qa from VOUCHERdetail where  (mdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and (pcode in (select party.pcode from party where (accounttype=16 or accounttype=17)) and mno='" & Replace(LTrim(RTrim(mref)), "'", "''") & "'))"
            MR2 = Nothing
            MR2 = New ADODB.Recordset
            MR2.Open(mstr, mCn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            myform.MSHFlexGrid1.set_TextMatrix(j, 3, Format(MR2.Fields("qa").Value, "########0.00"))
            If Not IsNothing(MR2) Then
                If MR2.State = 1 Then MR2.Close()
                MR2 = Nothing
            End If
            myform.MSHFlexGrid1.set_TextMatrix(j, 12, IIf(IsDBNull(MR.Fields("mrecno").Value) = True, "", MR.Fields("mrecno").Value))
            MR.MoveNext()
            j = j + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            mtramt = mtramt + 1
        End While
        If P_TCOM <> "" And mtramt > 1 Then
            myform.MSHFlexGrid1.set_TextMatrix(j, 1, "S. TOTAL")
            myform.MSHFlexGrid1.set_TextMatrix(j, 3, Format(tAmount, "######0.00"))
            j = j + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        End If
        If Not IsNothing(MR) Then
            If MR.State = 1 Then MR.Close()
            MR = Nothing
        End If
        j = j + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.row = j
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(j, 1, "Total-" & LTrim(RTrim(Str(mmno1))))
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.row = j
        myform.MSHFlexGrid1.col = 3
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(j, 3, Format(tPAmount, "########0.00"))
        tPAmount = 0
        tcrchq = 0
        Dim tpos As Integer = 1
        tcrecs = 0
        tcrdft = 0
        For tpos = 1 To myform.MSHFlexGrid1.Rows - 1

            If myform.MSHFlexGrid1.get_TextMatrix(tpos, 4) = "Cash" Then
                myform.MSHFlexGrid1.set_TextMatrix(tpos, 13, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(tpos, 3)), "########0.00"))
                tPAmount = tPAmount + Val(myform.MSHFlexGrid1.get_TextMatrix(tpos, 3))

            Else
                If myform.MSHFlexGrid1.get_TextMatrix(tpos, 4) = "Card" Then
                    myform.MSHFlexGrid1.set_TextMatrix(tpos, 15, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(tpos, 3)), "########0.00"))
                    tcrcrd = tcrcrd + Val(myform.MSHFlexGrid1.get_TextMatrix(tpos, 3))
                Else
                    If myform.MSHFlexGrid1.get_TextMatrix(tpos, 4) = "ECS" Then
                        myform.MSHFlexGrid1.set_TextMatrix(tpos, 16, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(tpos, 3)), "########0.00"))
                        tcrecs = tcrecs + Val(myform.MSHFlexGrid1.get_TextMatrix(tpos, 3))
                    ElseIf myform.MSHFlexGrid1.get_TextMatrix(tpos, 4) = "Draft" Then
                        myform.MSHFlexGrid1.set_TextMatrix(tpos, 17, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(tpos, 3)), "########0.00"))
                        tcrdft = tcrdft + Val(myform.MSHFlexGrid1.get_TextMatrix(tpos, 3))
                    Else
                        If Left(myform.MSHFlexGrid1.get_TextMatrix(tpos, 1), 6) = "Total-" Then
                            myform.MSHFlexGrid1.row = tpos
                            myform.MSHFlexGrid1.col = 13
                            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
                            myform.MSHFlexGrid1.set_TextMatrix(tpos, 13, Format(Val(tPAmount), "########0.00"))

                            myform.MSHFlexGrid1.row = j
                            myform.MSHFlexGrid1.col = 14
                            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
                            myform.MSHFlexGrid1.set_TextMatrix(tpos, 14, Format(Val(tcrchq), "########0.00"))

                            myform.MSHFlexGrid1.row = j
                            myform.MSHFlexGrid1.col = 15
                            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
                            myform.MSHFlexGrid1.set_TextMatrix(tpos, 15, Format(Val(tcrcrd), "########0.00"))

                            myform.MSHFlexGrid1.row = j
                            myform.MSHFlexGrid1.col = 16
                            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
                            myform.MSHFlexGrid1.set_TextMatrix(tpos, 16, Format(Val(tcrecs), "########0.00"))

                            myform.MSHFlexGrid1.row = j
                            myform.MSHFlexGrid1.col = 17
                            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
                            myform.MSHFlexGrid1.set_TextMatrix(tpos, 17, Format(Val(tcrdft), "########0.00"))

                            tPAmount = 0
                            tcrchq = 0
                            tcrcrd = 0
                            tcrecs = 0
                            tcrdft = 0

                        Else
                            If myform.MSHFlexGrid1.get_TextMatrix(tpos, 4) <> "" Then
                                myform.MSHFlexGrid1.set_TextMatrix(tpos, 14, Format(Val(myform.MSHFlexGrid1.get_TextMatrix(tpos, 3)), "########0.00"))
                                tcrchq = tcrchq + Val(myform.MSHFlexGrid1.get_TextMatrix(tpos, 3))
                            End If
                        End If
                    End If
                End If
            End If

        Next
        pmsCloseProcess(tProcess_Id)
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        myform = Nothing
        mCn.Close()
        MR = Nothing
        MR1 = Nothing
        MR2 = Nothing
        MR3 = Nothing
        System.GC.Collect()
    End Sub

End Class
