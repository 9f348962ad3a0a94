Imports ADODB
Imports DMSEngLib
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Object

Partial Module Sk_ModSelection

    Public Function SK_MultiStrvalidate(ByRef P_Tbox As TextBox, ByRef P_Nbox As TextBox, ByRef P_Intfield As Object, ByRef P_Strfield As Object, ByRef P_Tbl As Object, ByRef ConS As ADODB.Connection) As Boolean
        On Error Resume Next
        Dim I, cVal, iVal, Rc As Object
        Dim rs As Recordset
        Dim cmd As ADODB.Command
        Dim zzz As Boolean
        Dim SQL, MyStr As Object

        Dim VBAArray As Object
        'THIS'S SUPPOSE TO BE USED TO VALIDATE THE SELECTION OF STRING ARRAY FROM AN ACESS 
        If LTrim(RTrim(P_Tbox.Text)) = "" Then
            SK_MultiStrvalidate = True
            Exit Function
        End If
        rs = New ADODB.Recordset
        cmd = New ADODB.Command
        cmd.ActiveConnection = ConS
        cmd.CommandType = CommandTypeEnum.adCmdText

        zzz = False
        VBAArray = Split(P_Tbox.Text, ",")

        For I = LBound(VBAArray) To UBound(VBAArray)
            If MyStr = "" Then
                MyStr = "?"
            Else
                MyStr = MyStr & ",?"
            End If
            ' Max keeps the size at least 1 so an empty entry, as between two commas, still gets a
            ' valid parameter. Entries are not trimmed.
            cmd.Parameters.Append(cmd.CreateParameter("", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(CStr(VBAArray(I)))), CStr(VBAArray(I))))
        Next I
        ' Field and table names are joined into the SQL as text; only the entries are parameters.
        ' "A,B,C" gives "In (?,?,?)".
        SQL = "Select " & P_Strfield & " , " & P_Intfield & " From " & P_Tbl & " Where " & P_Strfield & " In (" & MyStr & ")"
        cmd.CommandText = SQL
        rs.Open(cmd, , CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockUnspecified)
        ' A keyset cursor gives a real RecordCount rather than -1.
        Rc = rs.RecordCount

        If Rc > 0 Then

            Do While Not rs.EOF
                If iVal = "" Then
                    iVal = rs.Fields(0).Value
                Else
                    iVal = iVal & "," & rs.Fields(0).Value
                End If
                If cVal = "" Then
                    cVal = rs.Fields(1).Value
                Else
                    cVal = cVal & "," & rs.Fields(1).Value
                End If
                rs.MoveNext()
            Loop

            ' Names come back in recordset order, and entries with no match are dropped.
            P_Tbox.Text = iVal
            P_Nbox.Text = cVal
            zzz = True
            SK_MultiStrvalidate = zzz
            rs.Close()
            Exit Function
        End If
        rs.Close()

        SK_MultiStrvalidate = zzz
    End Function

End Module
