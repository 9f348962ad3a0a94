Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Partial Module Module2

    ''' <summary>
    ''' Returns 1 only when every enabled check passes; each lock exit leaves the default 0.
    ''' distlock: 1 no action, 2 warn and continue, 3 block on credit limit, 4 block on days, 5
    ''' block on bill count, 6 all three blocking.
    ''' </summary>
    Public Function PartyLockAmtCheck() As Integer
        On Error Resume Next
        Dim r4 As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim r1 As Object
        Dim invdate As Date
        Dim cr As Object
        Dim duedate As Date
        Dim rs As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim rsbal As Object
        Dim r2, frm, r3, creditlimit, Lockingdays, billsforlock, Locking2, Length, Locking3 As Object
        Dim pcode As Short

        frm = Form328

        Locking2 = frm.TextParty.Text
        If Locking2 = "" Then
            Exit Function
        End If

        ' The party code is the text after the last space, so "ABC TRADERS 125" gives pcode 125.
        ' With no space the loop ends at 0 and the whole text is read.
        For Length = Len(Locking2) To 1 Step -1
            If Mid$(Locking2, Length, 1) = " " Then Exit For
            'searching the space in the locking2 i.e the code no.and party name textbox
        Next
        pcode = Val(Mid$(Locking2, Length + 1, Len(Locking2)))

        cr = 0
        invdate = VB6.Format(frm.Text6.Text, "dd/MM/yyyy")
        Mytable3.Index = "party1"
        Mytable3.Seek("=", pcode)
        creditlimit = Mytable3.Fields("creditlimit").Value
        Lockingdays = Mytable3.Fields("LockingDays").Value
        billsforlock = Mytable3.Fields("billsforlock").Value

        ' With a series chosen and a partycreditdetail row for it, that row's limits replace the
        ' party master limits. Later sums and counts then cover only invoices whose number starts
        ' with the series name.
        If Len(VB.LTrim(VB.RTrim(frm.Combo17.Text))) > 0 Then
            Locking3 = Replace(VB.LTrim(VB.RTrim(frm.Combo17.Text)), "'", "''")
            r4 = Db.OpenRecordset("select partycreditdetail.* from partycreditdetail where seriesno in (select billseries.serialno from billseries where seriesname='" & Locking3 & "') and pcode = " & VB.LTrim(Str(pcode)), Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
            If r4.RecordCount > 0 Then
                creditlimit = r4.Fields("Creditlimit").Value
                Lockingdays = r4.Fields("Lockingdays").Value
                billsforlock = r4.Fields("billsforlocking").Value

            End If

        End If

        If creditlimit <> 0 Then
            cr = 0
            invdate = VB6.Format(frm.Text6.Text, "dd/MM/yyyy")
            r1 = 0
            If r4.RecordCount = 0 Then
                r1 = Sk_ModGlobalForDAO.ReturnBalance(pcode, System.DateTime.FromOADate(invdate.ToOADate + 1), 1, 1) + Val(frm.Text14.Text)
            Else
                ' The sum is null when the series has no sales, so the total falls back to Text14
                ' alone.
                rsbal = Db.OpenRecordset("select sum(gross-paid) as cr1 from sale where pcode = " & VB.LTrim(Str(pcode)) & " and invno like '" & VB.LTrim(Locking3) & "*'", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                If IsDBNull(rsbal.Fields("cr1").Value) = False Then
                    r1 = rsbal.Fields("cr1").Value + Val(frm.Text14.Text)
                Else
                    r1 = Val(frm.Text14.Text)
                End If
            End If
            ' The check is strictly greater, so a total equal to the limit still passes.
            If r1 > creditlimit Then
                If (Mytable328.Fields("distlock").Value) = 1 Then
                    'continue
                ElseIf (Mytable328.Fields("distlock").Value) = 2 Then
                    MsgBox("Credit Limit Of The Party Has Been Exceeded. Please Check It.")
                    'continue
                ElseIf (Mytable328.Fields("distlock").Value = 3) Or (Mytable328.Fields("distlock").Value = 6) Then
                    MsgBox("Credit Limit Of The Party Has Been Exceeded. It Has Been Locked.")
                    frm.TextParty.SetFocus()
                    CloseLockSets(r4, rsbal, rs, r2)
                    Exit Function
                End If


            End If
        End If

        ' Only the oldest unpaid bill is measured, since rows are ordered by invdate. Its due date
        ' is used, or its invoice date when there is none. Example: LockingDays 30 and oldest due
        ' date 30 or more days before the invoice date means blocked. Zero LockingDays turns the
        ' check off.
        If (Mytable328.Fields("distlock").Value = 4) Or (Mytable328.Fields("distlock").Value = 6) Then

            If r4.RecordCount = 0 Then
                ' Without a series, unpaid opening balances of type DISTRIBUTION also count as
                ' open bills.
                rs = Db.OpenRecordset("select sale.duedate as duedate,sale.invdate as invdate from sale where ((paid < gross) and (pcode =" & VB.LTrim(VB.RTrim(Str(pcode))) & ")) union (select openingbalance.date as invdate,openingbalance.duedate as duedate from openingbalance where ((paid < dramount) and (pcode =" & VB.LTrim(VB.RTrim(Str(pcode))) & ")and ucase(type)='DISTRIBUTION'))   order by invdate", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
            Else
                rs = Db.OpenRecordset("select sale.duedate as duedate,sale.invdate as invdate from sale where ((paid < gross) and (pcode =" & VB.LTrim(VB.RTrim(Str(pcode))) & ") and invno like '" & VB.LTrim(Locking3) & "*')    order by invdate", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
            End If

            ' The days check is skipped when the party is not found.
            Mytable3.Seek("=", pcode)
            If Not Mytable3.NoMatch Then
                r3 = Lockingdays
                If rs.RecordCount > 0 Then
                    rs.MoveFirst()
                    If IsDBNull(rs.Fields("duedate").Value) = False Then
                        duedate = CDate(rs.Fields("duedate").Value)
                    Else
                        duedate = CDate(rs.Fields("invdate").Value)
                    End If

                    If invdate.ToOADate - duedate.ToOADate >= r3 And r3 <> 0 Then
                        MsgBox("Locking Days Of The Party Has Been Exceeded. It Has Been Locked.")
                        frm.TextParty.SetFocus()
                        CloseLockSets(r4, rsbal, rs, r2)
                        Exit Function
                    End If
                End If
            End If
            CloseLockSets(rs)



        End If

        ' Blocked once the open bill count reaches billsforlock, so a limit of 5 with 5 unpaid
        ' bills blocks. Zero turns the check off.
        If (Mytable328.Fields("distlock").Value = 5) Or (Mytable328.Fields("distlock").Value = 6) Then
            'no of bills check
            If r4.RecordCount = 0 Then
                rs = Db.OpenRecordset("select count(*) as aaa from sale where ((paid < gross) and (pcode =" & VB.LTrim(VB.RTrim(Str(pcode))) & "))", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                r2 = Db.OpenRecordset("select count(*) as aaa from openingbalance where ((paid < dramount) and (pcode =" & VB.LTrim(VB.RTrim(Str(pcode))) & ") and ucase(type)='DISTRIBUTION')", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)

            Else
                rs = Db.OpenRecordset("select count(*) as aaa from sale where ((paid < gross) and (pcode =" & VB.LTrim(VB.RTrim(Str(pcode))) & ") and invno like '" & VB.LTrim(Locking3) & "*')", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
            End If

            Mytable3.Seek("=", pcode)
            If Not Mytable3.NoMatch Then
                r3 = billsforlock
                r1 = 0
                If IsDBNull(rs.Fields("AAA").Value) = False Then
                    r1 = rs.Fields("AAA").Value
                End If

                If IsDBNull(r2.Fields("AAA").Value) = False Then
                    r1 = r1 + r2.Fields("AAA").Value
                End If

                If r1 >= r3 And r3 > 0 Then
                    MsgBox("No. Of Bills In Credit Of The Party Has Been Exceeded. It Has Been Locked.")
                    frm.TextParty.SetFocus()
                    CloseLockSets(r4, rsbal, rs, r2)
                    Exit Function
                End If
            End If
        End If



        CloseLockSets(r4, rsbal, rs, r2)
        PartyLockAmtCheck = 1

    End Function

    Private Sub CloseLockSets(ByVal ParamArray sets() As Object)
        On Error Resume Next
        For Each s As Object In sets
            If s IsNot Nothing Then s.Close()
        Next
    End Sub


    ''' <summary>
    ''' Returns the book a number falls in, with Bookno numbers per book, rounded up. With Bookno
    ''' 50, 100 gives 2, 101 gives 3 and 0 gives 0. P_Size 3 on "AB0120" reads "0120", which gives
    ''' 3. Returns 0 when parameter has no row or Bookno is not above 0.
    ''' </summary>
    Public Function Sk_CheckDtBSize(ByRef P_No As Object, Optional ByRef P_Size As Int32 = 0) As Object
        On Error Resume Next
        Dim BokNo As Object
        Dim Rs As New Recordset

        'open Connection 1
        Dim Conn As New ADODB.Connection
        Conn.Open(ADOStrcnn)
        'get the bookno
        'open the recordset
        Rs.Open("Select bookno From parameter", Conn, 3, -1)
        If Rs.RecordCount > 0 Then
            BokNo = Rs.Fields("Bookno").Value
        Else
            BokNo = 0
        End If

        If BokNo > 0 Then
            Dim InVNo, InvNoSize
            Dim iNTVAL As Double
            If P_Size > 0 Then
                InvNoSize = Mid$(P_No, P_Size)
            Else
                InvNoSize = P_No
            End If
            InVNo = Val(InvNoSize) / Val(BokNo)
            If Int(InVNo) = InVNo Then
                iNTVAL = Fix(InVNo)
            Else
                iNTVAL = Fix(InVNo) + 1
            End If
            Sk_CheckDtBSize = iNTVAL
        Else
            Sk_CheckDtBSize = 0
        End If
        'close the connection
        Rs.Close()
        Conn.Close()
    End Function
End Module
