Option Strict Off
Option Explicit On
Imports AxMSHierarchicalFlexGridLib
Imports System.Drawing.ColorTranslator
Imports System.Drawing
Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.VisualBasic.Compatibility
Partial Module Module3
    ''' <summary>
    ''' Replaces any saved layout for the form's caption with the columns currently marked red in
    ''' row 1, storing each marked column's index and its display position.
    ''' </summary>
    Function SaveReport(ByRef tar As Object)
        On Error Resume Next
        GrdPrint = 0

        Dim r, c, MaxSno As Integer
        Dim rs, RsDet, mx As Recordset
        Dim sno As Integer
        Dim Nwstr As String
        Dim tx As Object

        Dim grd As AxMSHFlexGrid
        grd = tar

        ' The trimmed form caption is the report key; quotes are doubled so it can sit inside the
        ' SQL string literals.
        Nwstr = Replace(LTrim(RTrim(grd.FindForm.Text)), "'", "''")

        rs = Db.OpenRecordset("select report.* from report where reportname = '" & Nwstr & "'", RecordsetTypeEnum.dbOpenDynaset)

        ' Saved rows for this caption, and their detail rows, are deleted first so a save replaces
        ' the old layout.
        If rs.RecordCount > 0 Then
            rs.MoveFirst()
            Do While rs.EOF = False
                sno = rs.Fields("sno").Value
                RsDet = Db.OpenRecordset("select reportdetail.* from reportdetail where sno = " & LTrim(Str(sno)), RecordsetTypeEnum.dbOpenDynaset)
                If RsDet.RecordCount > 0 Then
                    RsDet.MoveFirst()
                    Do While RsDet.EOF = False
                        RsDet.Delete()
                        RsDet.MoveNext()
                    Loop
                End If
                RsDet.Close()
                rs.Delete()
                rs.MoveNext()
            Loop

        End If
        rs.Close()

        MaxSno = 0
        mx = Db.OpenRecordset("select max(report.sno) as mx from report ", RecordsetTypeEnum.dbOpenDynaset)
        If Not IsDBNull(mx.Fields("mx").Value) Then
            MaxSno = mx.Fields("mx").Value
        Else
            MaxSno = 0
        End If

        ' An empty table gives sno 1.
        MaxSno = MaxSno + 1
        Nwstr = "insert into report values (" & LTrim(Str(MaxSno)) & ",'" & Nwstr & "','" & Nwstr & "')"

        Db.Execute(Nwstr)


        ' Positions start after the fixed columns: with 1 fixed column, marked columns get
        ' positions 1, 2, 3.
        c = 0
        For r = 0 To grd.FixedCols - 1
            c = c + 1
        Next

        For r = 0 To grd.Cols - 1
            grd.Row = 1
            grd.Col = r
            If grd.CellBackColor.Equals(Color.Red) Then
                tx = "insert into reportdetail values (" & LTrim(Str(MaxSno)) & "," & LTrim(Str(r)) & "," & LTrim(Str(c)) & ")"
                Db.Execute(tx)
                c = c + 1
            End If
        Next

        Exit Function
Err_Handler:
        MsgBox(Err.Description)
        Resume Next
    End Function

    Function PrintReport(ByRef tar As Object)

        On Error Resume Next
        GrdPrint = 0

        Dim c, sno As Object
        Dim rs, RsDet As Recordset

        Dim grd As AxMSHFlexGrid
        grd = tar
        ' Existing red marks are cleared first so only the saved columns end up marked.
        For c = 0 To grd.Cols - 1
            grd.Row = 1
            grd.Col = c
            If grd.CellBackColor.Equals(Color.Red) Then
                grd.CellBackColor = FromOle(&HFFFFFF)
            End If
        Next

        Dim Nwstr As Object

        Nwstr = Replace(LTrim(RTrim(grd.FindForm.Text)), "'", "''")

        rs = Db.OpenRecordset("select report.* from report where reportname = '" + Nwstr + "'", RecordsetTypeEnum.dbOpenDynaset)

        If rs.RecordCount > 0 Then
            rs.MoveFirst()
            Do While rs.EOF = False
                sno = rs.Fields("sno").Value
                RsDet = Db.OpenRecordset("select reportdetail.* from reportdetail where sno = " & LTrim(Str(sno)), RecordsetTypeEnum.dbOpenDynaset)
                If RsDet.RecordCount > 0 Then
                    RsDet.MoveFirst()
                    Do While RsDet.EOF = False
                        grd.Row = 1
                        grd.Col = RsDet.Fields("columnno").Value
                        grd.CellBackColor = Color.Red
                        ' Moves the saved column index to its stored display position.
                        grd.ColPosition(RsDet.Fields("columnno").Value) = RsDet.Fields("ColumnPos").Value
                        RsDet.MoveNext()
                    Loop
                End If
                RsDet.Close()
                rs.MoveNext()
            Loop
        End If
        rs.Close()

        Exit Function
Err_Handler:
        MsgBox(Err.Description)
        Resume Next
    End Function

End Module
