Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility

Partial Module P_ModVoucher
    ''' <summary>
    ''' Removes a voucher being modified: reverses each detail line on its party's debit and credit
    ''' totals, then deletes the adjustments, details and header. Runs only while the form is in
    ''' "&amp;Modify" mode.
    ''' </summary>
    Sub VoucherDelete(ByRef frmVhr As Form7JK)
        ' Errors are skipped, so a failed step does not stop the steps after it.
        On Error Resume Next
        Dim TVNO As String
        Mytable11.Index = "voucher1"
        Mytable.Index = "purchase1"
        Mytable3.Index = "party2"
        ' Only the last Index assignment takes effect, so party lookups below use "party1".
        Mytable3.Index = "party1"
        Mytable13.Index = "voucherdetail1"
        If frmVhr.Command1.Text = "&Modify" Then
            TVNO = frmVhr.Text1.Text
            'RevVhr Tax Entry For Delete
            Db.Execute("delete * from voucherrevchargedetail Where sno = '" & Replace(TVNO, "'", "''") & "' and invtype='VHR'")
            'advancetax Delete
            Db.Execute("Delete * from advancetax where invtype='VHR' AND MNO='" & Replace(TVNO, "'", "''") & "'")

            Mytable11.Index = "voucher1"
            Mytable11.Seek("=", TVNO)
            If Mytable11.NoMatch = True Then
                MsgBox("No. Not Found")
                Exit Sub
            End If

            Mytable11.Edit()
            Call SK_SendToRecycle(TVNO, "mno", 0, "VOUCHER", "VOUCHER", "voucherdetail", "mno", "", "", "", "", "", "", "", "", "", "")
            'delete from VOUCHERDETAL and adjting amount from party
            mytemp = Db.OpenRecordset("select voucherdetail.* from voucherdetail where mno ='" & Replace(LTrim(RTrim(TVNO)), "'", "''") & "'", 2)
            Dim code2
            Dim code
            code2 = 0
            If mytemp.RecordCount > 0 Then
                mytemp.MoveFirst()
                Do While mytemp.EOF = False
                    code = mytemp.Fields("pcode").Value
                    Mytable3.Index = "party1"
                    Mytable3.Seek("=", mytemp.Fields("pcode").Value)
                    If Mytable3.NoMatch = False Then
                        Mytable3.Edit()
                        ' Subtracting the detail amounts reverses the voucher on the party. For
                        ' example, debit 500 with dramount 200 leaves 300.
                        Mytable3.Fields("debit").Value = Mytable3.Fields("debit").Value - mytemp.Fields("dramount").Value
                        Mytable3.Fields("credit").Value = Mytable3.Fields("credit").Value - mytemp.Fields("cramount").Value
                        Mytable3.Update()
                    End If
                    ' Adjustments are keyed by voucher number, not by detail row. The first detail
                    ' row clears them all and later passes find none.
                    mytempadj = Db.OpenRecordset("select voucherheadadj.* from voucherheadadj where mno ='" & Replace(LTrim(TVNO), "'", "''") & "'", 2)
                    If mytempadj.RecordCount > 0 Then
                        mytempadj.MoveFirst()
                        Do While mytempadj.EOF = False
                            mytempadj.Delete()
                            mytempadj.MoveNext()
                        Loop
                    End If
                    ' Delete leaves no current record, so MoveNext is needed before EOF is tested
                    ' again.
                    mytemp.Delete()
                    mytemp.MoveNext()
                Loop
            End If
            'delete from VOUCHERDETAL and adjting amount from party
            If frmVhr.Command1.Text = "&Modify" Then
                frmVhr.LabelAdj.Text = SK_ModAdjustBillDAO.Sk_DeleteBillAdjDetailDAO(TVNO, SK_ModAdjustBill.ADJ_TYPE.ADJ_VHR, Db)
                ' The header row is deleted last, after its details and adjustments are gone.
                Mytable11.Delete()
                frmVhr.Text1.Text = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns 0 when the voucher may be saved and 2 when it is rejected. Each rejection shows a
    ''' message and exits early.
    ''' </summary>
    Function VoucherCheck(ByRef frmVhr As Form7JK)
        On Error Resume Next
        Dim TVNO, tpname, tpcode, ctvno
        Dim tempamt As Object
        Dim tvdate, TVALUE As Object
        VoucherCheck = 0
        Mytable11.Index = "voucher1"
        ' A DateCheck result of 1 is mapped to the reject code 2.
        VoucherCheck = DateCheck(frmVhr.Text2)
        If VoucherCheck = 1 Then
            VoucherCheck = 2
            Exit Function
        End If
        '*************************** for check in multiuser
        If asCheckUsedInvoice("voucher" & frmVhr.Text1.Text, frmVhr.Handle.ToInt32) = True Then
            MsgBox("Current Invoice is being used by another window or another user!" & Chr(13) & "Operation denied.", MsgBoxStyle.Information, "Invalid Operation")
            VoucherCheck = 2
            Exit Function
        End If

        ' Bill adjustment checks apply only when AdjustLock is 1.
        If Mytable328.Fields("AdjustLock").Value = 1 Then
            Dim rslt
            rslt = BillAdjDetailCheck(frmVhr.Text1.Text, 9, G_Con)
            If rslt <> "" Then
                MsgBox(rslt & Chr(13) & "Adjustment Exists Can Not Be Modified", MsgBoxStyle.Information)
                VoucherCheck = 2
                Exit Function
            End If
        End If
        '***************************************************
        If frmVhr.Command1.Text = "&Modify" Then
            ctvno = frmVhr.Text1.Text
            Mytable3.Index = "party2"
            Dim iev
            ' Finds the first grid row whose party, looked up by name in column 1, has accounttype
            ' 2. It takes that row's amount from column 3.
            For iev = 0 To frmVhr.MSHFlexGrid1.Rows - 1
                Mytable3.Seek("=", LTrim(RTrim(frmVhr.MSHFlexGrid1.TextMatrix(iev, 1))))
                If Mytable3.NoMatch = False Then
                    If Mytable3.Fields("accounttype").Value = 2 Then
                        tpname = Mytable3.Fields("pname").Value
                        tempamt = Val(frmVhr.MSHFlexGrid1.TextMatrix(iev, 3))
                        Exit For
                    End If
                End If
            Next
            Mytable3.Seek("=", tpname)
            If Mytable3.NoMatch = False Then
                If Mytable3.Fields("accounttype").Value = 2 Then
                    tpcode = Mytable3.Fields("pcode").Value
                End If
            End If
            ' tvdate holds the column 3 amount, not a date, when passed to the adjustment
            ' validation.
            tvdate = tempamt
            Mytable3.Index = "party1"
            TVALUE = SK_ModAdjustBillDAO.Sk_BillAdjValidateDAO(ctvno, SK_ModAdjustBill.ADJ_TYPE.ADJ_VHR, Db, 1, tvdate)
            If TVALUE = True Then
                MsgBox("Adjustment Present ! Please Check")
                VoucherCheck = 2
                Exit Function
            End If
        End If
        ' A new voucher number must not exist yet; a modified one must already exist.
        If frmVhr.Command1.Text = "&Accept" Then
            TVNO = LTrim(RTrim(frmVhr.Text1.Text))
            Mytable11.Seek("=", TVNO)
            If Mytable11.NoMatch = False Then
                MsgBox("Duplicate No. Not Allowed")
                frmVhr.Text1.Focus()
                VoucherCheck = 2
                Exit Function
            End If
        ElseIf frmVhr.Command1.Text = "&Modify" Then
            TVNO = LTrim(RTrim(frmVhr.Text1.Text))
            Mytable11.Seek("=", TVNO)
            If Mytable11.NoMatch = True Then
                MsgBox("Entry No. Not Found")
                frmVhr.Text1.Focus()
                VoucherCheck = 2
                Exit Function
            End If
        End If

        TVALUE = frmVhr.Text2.Text
        If IsDate(TVALUE) = False Then
            MsgBox("Wrong Date Or Date Not Found")
            frmVhr.Text2.Focus()
            VoucherCheck = 2
            Exit Function
        End If
        ' Val returns 0 for blank text, so empty totals fail. Totals of 1000 and 1000 pass; 0 and
        ' 0 fail.
        If Val(frmVhr.Text6.Text) <> Val(frmVhr.Text8.Text) Or Val(frmVhr.Text6.Text) = 0 Then
            MsgBox("Dr/Cr Amount Should Same & Amount Should > 0 ")
            frmVhr.Combo3.Focus()
            VoucherCheck = 2
        End If

    End Function

    Function VoucherComboAdd(ByRef frmVhr As Form7JK)
        On Error Resume Next
        frmVhr.Combo1.Items.Clear()
        frmVhr.Combo1.Items.Add("Cash")
        frmVhr.Combo1.Items.Add("Cheque")
        frmVhr.Combo1.Items.Add("D.Draft")
        frmVhr.Combo1.Items.Add("ECS")
        frmVhr.Combo1.Items.Add("CARD")
        frmVhr.Combo1.Text = "Cash"

        frmVhr.Combo3.Items.Add("Dr")
        frmVhr.Combo3.Items.Add("Cr")
        frmVhr.Combo3.Text = "Dr"

        '*********************INITIAL***** DETAIL
        frmVhr.MSHFlexGrid1.Cols = 4
        frmVhr.MSHFlexGrid1.ColWidth(0) = 400
        frmVhr.MSHFlexGrid1.ColWidth(1) = 4100
        frmVhr.MSHFlexGrid1.ColWidth(2) = 2000
        frmVhr.MSHFlexGrid1.ColWidth(3) = 2000
        frmVhr.Text3.Text = ""
    End Function

    ''' <summary>
    ''' An empty entMode opens the form for a new entry. Any other value sets it up for deletion
    ''' when Menu7 matches.
    ''' </summary>
    Sub VoucherLoad(ByRef frmVhr As Form7JK, Optional ByRef frmAdvPmnt As frmMoneyDetailJK = Nothing, Optional ByRef pmsFrmRevChargeVHR As pmsFrmRevChargeVhrObjJK = Nothing, Optional ByRef entMode As String = "")
        On Error GoTo PartyEntryLoadErr
        If entMode = "" Then
            frmVhr.Show()
        End If

        frmVhr.MSHFlexGrid2.Visible = False
        frmVhr.MSHFlexGrid3.Visible = False

        If Mytable328.Fields("ShowCurrentBal").Value = True Then
            frmVhr.Label23.Visible = True
            frmVhr.Label24.Visible = True
        Else
            frmVhr.Label23.Visible = False
            frmVhr.Label24.Visible = False
        End If

        Call VoucherClear(frmVhr, frmAdvPmnt, pmsFrmRevChargeVHR)

        If entMode = "" Then
            frmVhr.Text1.Visible = True
            frmVhr.Text = "Voucher Entry"
            frmVhr.Command1.Text = "&Accept"
            frmVhr.Command3.Visible = True
            frmVhr.Command3.Text = "Accept &Print"

            If Mytable1000.Fields("prodid").Value = 1 Then
                frmVhr.Text10.Visible = False
                frmVhr.Label9.Visible = False
                frmVhr.Combo1.Focus()
            ElseIf Mytable1000.Fields("prodid").Value = 2 Then
                frmVhr.Text1.Visible = False
                frmVhr.Text10.Visible = True
                frmVhr.Label9.Visible = True
                frmVhr.Label1.Visible = False
                ' This numbering mode continues from the highest numberd across all vouchers. For
                ' example, a maximum of 41 gives 42; otherwise numbering starts at 1.
                mytemp = Db.OpenRecordset("select max(numberd) as pw from voucher", 2)
                If Not IsDBNull(mytemp.Fields("pw").Value) AndAlso mytemp.Fields("pw").Value > 0 Then
                    frmVhr.Text10.Text = mytemp.Fields("pw").Value + 1
                Else
                    frmVhr.Text10.Text = "1"
                End If
                frmVhr.Text2.Focus()
            ElseIf Mytable1000.Fields("prodid").Value = 3 Then
                frmVhr.Text1.Visible = False
                frmVhr.Text10.Visible = True
                frmVhr.Label9.Visible = True
                frmVhr.Label1.Visible = False
                frmVhr.Text2.Text = Format(Date.Now, "dd/MM/yyyy")
                Dim sdate2
                sdate2 = VB6.Format(CDate(frmVhr.Text2.Text), "dd/MM/yyyy")
                ' The dd/MM/yyyy text is rearranged to MM-dd-yyyy, the month-first order of a Jet
                ' # date literal. Numbering restarts for each voucher date.
                mytemp = Db.OpenRecordset("select max(numberd) as pw from voucher where (mdate=#" & Mid(sdate2, 4, 2) & "-" & Mid(sdate2, 1, 2) & "-" & Mid(sdate2, 7, 4) & "#)", 2)

                If Not IsDBNull(mytemp.Fields("pw").Value) AndAlso mytemp.Fields("pw").Value > 0 Then
                    frmVhr.Text10.Text = mytemp.Fields("pw").Value + 1
                Else
                    frmVhr.Text10.Text = "1"
                End If
                frmVhr.Text2.Focus()
            ElseIf Mytable1000.Fields("prodid").Value = 4 Then
                frmVhr.Text1.Visible = False
                frmVhr.Text10.Visible = True
                frmVhr.Label9.Visible = True
                frmVhr.Text2.Focus()
                frmVhr.Label1.Visible = False
            End If

        Else
            If Menu7 = 8013 Then
                frmVhr.Text1.Text = ""
                frmVhr.Text = "Voucher Delete"
                frmVhr.Command1.Text = "&Delete"
                frmVhr.Frame3.Enabled = False
                frmVhr.Command3.Visible = False
                frmVhr.Command1.Enabled = True
                frmVhr.Frame1.Enabled = False
                frmVhr.Frame3.Enabled = False
                frmVhr.Text1.Focus()
            End If
        End If
        ' VoucherSerial clears Text1, so the new number must be assigned after this call.
        Call VoucherSerial(frmVhr)
        If frmVhr.Text = "Voucher Entry" Then
            Dim vno As Object
            vno = SK_NewMultiSeriesNoDAO("", "mno", "voucher", Db, frmVhr.Text2.Text, "mdate", 0, frmVhr.Handle.ToInt32)
            frmVhr.Text1.Text = vno
        End If
' Every error resumes at the statement after the failing one, so loading continues past failures.
PartyEntryLoadErr:
        Resume Next

    End Sub
    Sub VoucherSerial(ByRef frmVhr As Form7JK)
        On Error Resume Next
        Mytable11.Index = "voucher1"
        Dim rsVch As Access.Dao.Recordset
        Dim vno
        If frmVhr.Command1.Text = "&Accept" Then
            rsVch = Db.OpenRecordset("select max(val(voucher.mno)) as aa1 from voucher", 2)
            If Not IsDBNull(rsVch.Fields("aa1").Value) Then
                vno = rsVch.Fields("aa1").Value + 1
                vno = SK_NewMultiSeriesNoDAO("", "mno", "voucher", Db, frmVhr.Text2.Text, "mdate", 0, frmVhr.Handle.ToInt32)
            Else
                vno = "1"
            End If
        End If
        frmVhr.Text1.Text = ""
        frmVhr.Text3.Text = ""
        frmVhr.Text4.Text = ""
        frmVhr.Text5.Text = ""
        frmVhr.Text6.Text = ""
        frmVhr.Text7.Text = ""
        frmVhr.Text8.Text = ""
        frmVhr.Text11.Text = ""
        ' The mask is removed before blanking and restored afterwards, so the masked field can be
        ' set to empty.
        frmVhr.Text12.Mask = ""
        frmVhr.Text12.Text = ""
        frmVhr.Text12.Mask = "##/##/####"
        frmVhr.Text20.Mask = ""
        frmVhr.Text20.Text = ""
        frmVhr.Text20.Mask = "##/##/####"
        frmVhr.Text13.Text = ""
        frmVhr.Text14.Text = ""
        frmVhr.Text15.Text = ""
        ' vno is still empty unless the form is in "&Accept" mode, so Text1 is blank in other
        ' modes.
        frmVhr.Text1.Text = vno
        frmVhr.Command1.Enabled = False
        frmVhr.Command3.Enabled = False
        frmVhr.MSHFlexGrid1.ClearStructure()
        frmVhr.MSHFlexGrid1.Rows = 0
        frmVhr.Combo6.Items.Clear()

        frmVhr.Text17.Text = ""
        frmVhr.Text18.Text = ""
        frmVhr.Text19.Text = ""
        frmVhr.LabelAdj.Text = ""
        frmVhr.List1.Items.Clear()
        frmVhr.List2.Items.Clear()

        frmVhr.Frame8.Visible = False

        frmVhr.Text15.Text = LTrim(RTrim(Mytable327.Fields("voucherremarks").Value))

    End Sub

End Module
