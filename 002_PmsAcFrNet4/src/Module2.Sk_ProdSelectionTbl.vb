Partial Module Module2

    Public Function Sk_ProdSelectionTbl() As Object
        '*** Tests if table ProdSelection exists in database
        On Error Resume Next

        Dim rs As ADODB.Recordset
        Dim Msg As Object
        Dim ret As Object

        ret = False
        ' Reset first so a failed check leaves the flag False, not a result from an earlier call.
        G_PRODSELECTIONTABLE = False

        rs = New ADODB.Recordset
        ret = False
        ' If the table is missing this fails silently, leaving the field-name test to decide.
        rs.Open("Select * From ProdSelection", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
        If rs.Fields(0).Name <> "" Then

            Msg = rs.Fields(0).Name
        Else
            Msg = ""
        End If
        rs.Close()

        If LTrim(RTrim(Msg)) <> "" Then
            ret = True
            G_PRODSELECTIONTABLE = True
        End If

        Sk_ProdSelectionTbl = ret
    End Function
End Module
