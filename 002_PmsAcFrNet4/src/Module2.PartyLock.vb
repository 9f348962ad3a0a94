Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Imports DAO = Microsoft.Office.Interop.Access.Dao


Partial Module Module2


    ''' <summary>
    ''' Returns 1 when the party is blocked, after showing the message and focusing the party box,
    ''' else 0. A blank party returns 0 at once.
    ''' </summary>
    Public Function PartyLock(ByRef asFrm As Object) As Short
        'this function is to check whether the party has balance to cross his quotah or not
        Dim Lb As Date
        Dim NSBARef As Object
        Dim Nduedate As Date
        Dim Ntotalcreditlimit As Object
        Dim sField, S As Object
        Dim Nlockingdays, Nocinvoice As Object
        Dim Nbbspl As Short
        Dim asStr As Object
        Dim npcode As Short
        Dim Strr As Object
        Dim Mtable, Mtable2 As DAO.Recordset
        Dim Mtable1, Mtable4 As Object
        Dim NInvNo As Object
        Dim K As Object

        asStr = asFrm.TextParty.Text
        If asStr = "" Then
            PartyLock = 0
            Exit Function
        End If
        ' Scan back to the last space; the party code is the number after it. With no space K ends
        ' at 0 and the whole text goes to Val.
        For K = Len(asStr) To 1 Step -1
            If Mid(CStr((asStr)), K, 1) = " " Then
                Exit For
            End If
        Next
        npcode = Val(Mid(CStr((asStr)), K + 1, Len(asStr)))
        NInvNo = 0
        Lb = VB6.Format(asFrm.Text6.Text, "dd/MM/yyyy")
        System.Windows.Forms.Application.DoEvents()

        '******* here first we will check the auto locking of party
        Mytable3.Index = "party1"

        Mytable3.Seek("=", CShort(npcode))
        If Not Mytable3.NoMatch Then
            Ntotalcreditlimit = Mytable3.Fields("creditlimit").Value
            Nlockingdays = Mytable3.Fields("LockingDays").Value
        Else
            Ntotalcreditlimit = 0
            Nlockingdays = 0
        End If
        Nbbspl = 0
        If Not Mytable3.NoMatch Then
            Nocinvoice = Mytable3.Fields("billsforlock").Value
        Else
            Nocinvoice = 0
        End If
        ' A partycreditdetail row for the chosen series and party overrides the party's credit
        ' limit, locking days and bill count; only the first row is read.
        If Len(LTrim(RTrim(asFrm.Combo17.Text))) > 0 Then
            Strr = LTrim(RTrim(asFrm.Combo17.Text))
            Mtable = Db.OpenRecordset("select partycreditdetail.* from partycreditdetail where seriesno in (select billseries.serialno from billseries where seriesname='" + Replace(CStr(Strr), "'", "''") + "') and pcode = " + LTrim(Str(npcode)), DAO.RecordsetTypeEnum.dbOpenDynaset)
            Nbbspl = Mtable.RecordCount
            If Nbbspl > 0 Then
                Ntotalcreditlimit = Mtable.Fields("Creditlimit").Value
                Nlockingdays = Mtable.Fields("Lockingdays").Value
                Nocinvoice = Mtable.Fields("billsforlocking").Value
            End If
        End If
        ' A credit limit of 0 turns off the credit check.
        If Ntotalcreditlimit <> 0 Then
            NInvNo = 0
            Lb = VB6.Format(asFrm.Text6.Text, "dd/MM/yyyy")
            NSBARef = 0
            If Nbbspl = 0 Then
                ' The balance is taken as at the day after the invoice date, so a 10/05 invoice
                ' asks for the balance at 11/05.
                NSBARef = ReturnBalance(CInt(npcode), System.Date.FromOADate(Lb.ToOADate + 1), 1, 1)
            Else
                ' Series outstanding is gross minus paid over sales whose invoice number starts
                ' with the series name ("*" is the DAO wildcard).
                Mtable1 = Db.OpenRecordset("select sum(gross-paid) as cr1 from sale where pcode = " & LTrim(Str(npcode)) & " and invno like '" & Replace(LTrim(Strr), "'", "''") & "*'", DAO.RecordsetTypeEnum.dbOpenDynaset)
                If Not IsDBNull(Mtable1.Fields("cr1").Value) Then NSBARef = Mtable1.Fields("cr1").Value
            End If
            ' In distlock, 1 ignores the credit limit, 2 only warns, and 3 or 6 blocks.
            If NSBARef > Ntotalcreditlimit Then
                If Mytable328.Fields("distlock").Value = 1 Then
                    'do nothing
                ElseIf Mytable328.Fields("distlock").Value = 2 Then
                    MsgBox("Credit Limit Of The Party Has Been Exceeded. Please Check It.")
                ElseIf Mytable328.Fields("distlock").Value = 3 Or Mytable328.Fields("distlock").Value = 6 Then
                    MsgBox("Credit Limit Of The Party Has Been Exceeded. It Has Been Locked.")
                    asFrm.TextParty.SetFocus()
                    PartyLock = 1
                    Exit Function
                End If
            End If
        End If

        ' Modes 4 and 6 check overdue days on the oldest unpaid item. Opening-balance distribution
        ' rows count only when no series row applies.
        If Mytable328.Fields("distlock").Value = 4 Or Mytable328.Fields("distlock").Value = 6 Then
            If Nbbspl = 0 Then
                Mtable2 = Db.OpenRecordset("select sale.duedate as duedate,sale.invdate as invdate from sale where ((paid < gross) and (pcode =" & LTrim(RTrim(Str(npcode))) & ")) union " & "(select openingbalance.duedate as duedate,openingbalance.date as invdate from openingbalance where ((paid < dramount) and (pcode =" & LTrim(RTrim(Str(npcode))) & ")and ucase(type)='DISTRIBUTION'))   order by invdate", DAO.RecordsetTypeEnum.dbOpenDynaset)
            Else
                Mtable2 = Db.OpenRecordset("select sale.duedate as duedate,sale.invdate as invdate from sale where ((paid < gross) and (pcode =" & LTrim(RTrim(Str(npcode))) & ") and invno like '" & Replace(LTrim(Strr), "'", "''") & "*')" & "    order by invdate", DAO.RecordsetTypeEnum.dbOpenDynaset)
            End If

            Mytable3.Seek("=", CShort(npcode))
            If Not Mytable3.NoMatch Then
                sField = Nlockingdays
                If Mtable2.RecordCount > 0 Then
                    ' Rows are sorted by invoice date, so the first row is the oldest. With no due
                    ' date, the invoice date is used.
                    Mtable2.MoveFirst()
                    If Not IsDBNull(Mtable2.Fields("duedate").Value) Then
                        Nduedate = VB6.Format(Mtable2.Fields("duedate").Value, "dd/MM/yyyy")
                    Else
                        Nduedate = VB6.Format(Mtable2.Fields("invdate").Value, "dd/MM/yyyy")
                    End If
                    ' With a due date of 01/05 and an invoice date of 31/05, the gap is 30 days,
                    ' which blocks when locking days is 30. Zero locking days disables this check.
                    If (Lb.ToOADate - Nduedate.ToOADate) >= sField And sField <> 0 Then
                        MsgBox("Locking Days Of The Party Has Been Exceeded. It Has Been Locked.")
                        asFrm.TextParty.SetFocus()
                        PartyLock = 1
                        Exit Function
                    End If
                End If
            End If
        End If
        ' Modes 5 and 6 block on the number of unpaid bills.
        If Mytable328.Fields("distlock").Value = 5 Or Mytable328.Fields("distlock").Value = 6 Then
            'do it here
            If Nbbspl = 0 Then
                Mtable2 = Db.OpenRecordset("select count(*) as aaa from sale where ((paid < gross) and (pcode =" & LTrim(RTrim(Str(npcode))) & "))", DAO.RecordsetTypeEnum.dbOpenDynaset)
                Mtable4 = Db.OpenRecordset("select count(*) as aaa from openingbalance where ((paid < dramount) and (pcode =" & LTrim(RTrim(Str(npcode))) & ") and ucase(type)='DISTRIBUTION')", DAO.RecordsetTypeEnum.dbOpenDynaset)
            Else
                Mtable2 = Db.OpenRecordset("select count(*) as aaa from sale where ((paid < gross) and (pcode =" & LTrim(RTrim(Str(npcode))) & ") and invno like '" & Replace(LTrim(Strr), "'", "''") & "*')", DAO.RecordsetTypeEnum.dbOpenDynaset)
            End If

            Mytable3.Seek("=", CShort(npcode))
            If Not Mytable3.NoMatch Then
                sField = Nocinvoice
                S = 0
                If Not IsDBNull(Mtable2.Fields("AAA").Value) Then S = Mtable2.Fields("AAA").Value
                ' Mtable4 stays Nothing when a series row applies, so opening balances are left
                ' out. For example, 3 unpaid sales plus 2 opening items make 5, which blocks when
                ' billsforlock is 5.
                If Mtable4 IsNot Nothing AndAlso Not IsDBNull(Mtable4.Fields("AAA").Value) Then S = S + Mtable4.Fields("AAA").Value

                ' A bill limit of 0 or less disables this check.
                If S >= sField And sField > 0 Then
                    MsgBox("No. Of Bills In Credit Of The Party Has Been Exceeded. It Has Been Locked.")
                    PartyLock = 1
                    asFrm.TextParty.SetFocus()
                    Exit Function
                End If
            End If
        End If

        PartyLock = 0
        System.Windows.Forms.Application.DoEvents()
    End Function

    ''' <summary>
    ''' Expands a typed prefix to a full payment mode. An unrecognised entry returns False and
    ''' leaves the text as typed.
    ''' </summary>
    Public Function Sk_MOPValidate(ByRef P_Nbox As System.Windows.Forms.TextBox) As Boolean
        On Error Resume Next
        Dim Vl As Object
        Sk_MOPValidate = False
        If Trim(Trim(P_Nbox.Text)) <> "" Then
            Vl = Trim(Trim(P_Nbox.Text))
            If Vl = "CASH/" Or Vl = "CASH/C" Or Vl = "CASH/CH" Or Vl = "CASH/CHE" Or Vl = "CASH/CHEQ" Or Vl = "CASH/CHEQU" Or Vl = "CASH/CHEQUE" Then
                P_Nbox.Text = "CASH/CHEQUE" : Sk_MOPValidate = True
            End If
            If Vl = "C" Or Vl = "CA" Or Vl = "CAS" Or Vl = "CASH" Then
                P_Nbox.Text = "CASH" : Sk_MOPValidate = True
            End If
            If Vl = "H" Or Vl = "CH" Or Vl = "CHE" Or Vl = "CHEQ" Or Vl = "CHEQU" Or Vl = "CHEQUE" Then
                P_Nbox.Text = "CHEQUE" : Sk_MOPValidate = True
            End If
            If Vl = "D" Or Vl = "DD" Or Vl = "DR" Or Vl = "DRA" Or Vl = "DRAF" Or Vl = "DRAFT" Then
                P_Nbox.Text = "DRAFT" : Sk_MOPValidate = True
            End If
            If Vl = "E" Or Vl = "EC" Or Vl = "ECS" Then
                P_Nbox.Text = "ECS" : Sk_MOPValidate = True
            End If
            If Vl = "CARD" Or Vl = "CAR" Then
                P_Nbox.Text = "CARD" : Sk_MOPValidate = True
            End If

            Exit Function
        End If
        ' An empty box is accepted.
        Sk_MOPValidate = True
    End Function

End Module
