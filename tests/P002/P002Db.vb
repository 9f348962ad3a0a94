''' <summary>
''' 002's tests run on a company database made from schema/pms.sql in a fresh folder, opened as the
''' host opens it (an ADODB connection and the DAO database of the same file) and handed to Main.
''' </summary>
Friend Class P002Db
    Public ReadOnly Con As New ADODB.Connection
    Public ReadOnly Db As Microsoft.Office.Interop.Access.Dao.Database
    Public ReadOnly Dir As String
    Public ReadOnly M As New PmsAcFrNet4.Main

    Public Sub New(ParamArray sql() As String)
        ' Windows a failed test left open would block the next one.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Dir = IO.Path.Combine(IO.Path.GetTempPath(), "p002" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Dir)
        ' A backslash before the file name: LoadMain takes the working folder up to the last "\".
        Dim file As String = Dir & "\pms1.accdb"
        JetStandIn.Jet.CreateDatabase(file, SchemaScript("pms.sql"))
        Con.Open("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & file)
        For Each s As String In sql
            Con.Execute(s)
        Next
        Db = Microsoft.Office.Interop.Access.Dao.DBEngine.OpenHostDatabase(file)
        M.main(Db, Con)
    End Sub

    ''' <summary>The first value of a query, "" for none.</summary>
    Public Function Value(ByVal sql As String) As String
        Dim rs As New ADODB.Recordset
        rs.Open(sql, Con, ADODB.CursorTypeEnum.adOpenStatic)
        Value = If(rs.EOF, "", rs.Fields(0).Value & "")
        rs.Close()
    End Function

    ''' <summary>Answers the next message box with the given button (the waiting timer is given back).</summary>
    Public Shared Function Answer(ByVal result As DialogResult) As Timer
        Return Modal.WhenShown("MessageBoxForm", Sub(f) f.DialogResult = result)
    End Function

    ''' <summary>Raises a key on a control as the keyboard would (KeyDown, or KeyPress for a character).</summary>
    Public Shared Sub Key(ByVal c As Control, ByVal k As Object)
        Dim name As String = If(TypeOf k Is Char, "OnKeyPress", "OnKeyDown")
        Dim args As Object = If(TypeOf k Is Char, CObj(New KeyPressEventArgs(CChar(k))), New KeyEventArgs(CType(k, Keys)))
        Raise(c, name, args)
    End Sub

    ''' <summary>Calls a control's protected On... method, as the event would (OnDoubleClick, OnValidating, ...).</summary>
    Public Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal args As Object)
        c.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {args})
    End Sub

    Public Shared Function OpenForm(ByVal name As String) As Form
        Return Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Name = name)
    End Function
End Class
