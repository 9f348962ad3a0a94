Option Strict Off
Option Explicit On

Imports ADODB
Partial Module PMSModMailSMS
    ''' <summary>
    ''' Seeds one template row per transaction type, each keyed by type, transactions and p_type=1.
    ''' A row is inserted only when its key has no match, so running this again adds nothing and
    ''' leaves existing or duplicate rows as they are.
    ''' </summary>
    Public Function rKSmsmessagetextsetting()
        ' Any failed open or insert is skipped and the next check still runs, so one missing row
        ' does not stop the rest from being seeded.
        On Error Resume Next
        Dim I As Short
        Dim rs As Recordset
        Dim Sql As String
        rs = New Recordset
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='Letter Master' And p_type=1"
        ' A static cursor is needed because it reports a true RecordCount. A forward-only cursor
        ' would return -1, the zero test would never pass, and no row would be inserted.
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            ' Only the three key columns are written, so all other columns, including the message
            ' text, start at the table's defaults.
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','Letter Master',1)"
            G_Con.Execute(Sql)
        End If
        ' The same Recordset is reused for each check, so it has to be closed before the next
        ' Open.
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='Sale' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','Sale',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='Purchase' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','Purchase',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='Transfer Out' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','Transfer Out',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='Transfer In' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','Transfer In',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='Credit Note' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','Credit Note',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='Debit Note' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','Debit Note',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='Money Receipt' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','Money Receipt',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        ' This is the only check with type 'Outstanding' instead of 'Entry'. It gives 'Sale' a
        ' second row next to the Entry one from the earlier check.
        Sql = "Select * from smsmessagetextsetting where " & " type='Outstanding' And transactions='Sale' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Outstanding','Sale',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='Voucher' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','Voucher',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='SaleImpExp' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','SaleImpExp',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='DWM REPORT' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','DWM REPORT',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='Test' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','Test',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='LRDISPATCH' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','LRDISPATCH',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='EMI Entry' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','EMI Entry',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='EMI Alert' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','EMI Alert',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='Quotation' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','Quotation',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
        Sql = ""
        Sql = "Select * from smsmessagetextsetting where " & " type='Entry' And transactions='Pack' And p_type=1"
        rs.Open(Sql, G_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        I = rs.RecordCount
        If I = 0 Then
            Sql = "insert into smsmessagetextsetting(type,transactions,p_type) values(" & "'Entry','Pack',1)"
            G_Con.Execute(Sql)
        End If
        rs.Close()
    End Function
    Function mkm_mailsetting()
        On Error Resume Next
        Dim found As Object
        Dim i As Object
        Dim rs As New Recordset
        found = _Frm_MailSMS
        ' UNION (not UNION ALL) removes duplicates. The second select returns 'Outstanding' once
        ' per table row, so it collapses to a single entry, and a name stored under both 'Entry'
        ' and 'Outstanding', such as 'Sale', is listed once. On an empty table neither select
        ' returns rows, so even 'Outstanding' is absent. The ORDER BY sorts the combined list, so
        ' 'Outstanding' sits alphabetically among the others.
        rs.Open("Select transactions From smsmessagetextsetting Where p_type =1 " & " union select 'Outstanding' as transactions from smsmessagetextsetting " & " order by transactions", G_Con, CursorTypeEnum.adOpenStatic)
        ' A static cursor is used here too, so RecordCount gives the real number of rows.
        i = rs.RecordCount
        With found
            ' The list is cleared first so that repeated calls do not add the items again.
            Call .invoicetypeComboBox.Items.Clear()
            ' When the query returns no rows, the box is left empty after the Clear.
            If i > 0 Then
                Do While Not rs.EOF
                    Call .invoicetypeComboBox.Items.Add(rs.Fields("transactions").Value)
                    rs.MoveNext()
                Loop
            End If
        End With
        rs.Close()
    End Function
End Module
