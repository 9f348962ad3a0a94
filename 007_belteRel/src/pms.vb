Imports System.Data.OleDb

''' <summary>
''' Invoice numbers come from invnolist on G_OleCon2 (pmsvat1.mdb). Reservations are written to XXX
''' and sales are read from sale, both on G_OleCon (pms1.mdb). LoadMain must have opened both
''' connections before any lookup here runs.
''' </summary>
Module pms
    Public ADOStrcnn As String = "", ADOStrcnn2 As String = ""
    Public WArea As String = "", FILE As String = ""
    Public G_OleCon As OleDbConnection
    Public G_OleCon2 As OleDbConnection
    Public D_pwd As String = ""
    Public RunFromNode = False
    Public P_Cmp As String


    ''' <summary>
    ''' Connection strings are built only while empty, so setting ADOStrcnn or ADOStrcnn2 beforehand
    ''' points the module at another file. Both files use the same password D_pwd. Errors are
    ''' suppressed, so a failed open leaves no trace beyond the connection state.
    ''' </summary>
    Public Sub LoadMain()
        On Error Resume Next

        If Trim(ADOStrcnn) = "" Then
            WArea = My.Application.Info.DirectoryPath()
            FILE = WArea & "\pms1"
            ADOStrcnn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FILE & ".mdb;Persist Security Info=False;Jet OLEDB:Database Password=" & D_pwd
        End If
        If Trim(ADOStrcnn2) = "" Then
            WArea = My.Application.Info.DirectoryPath()
            FILE = WArea & "\pmsvat1"
            ADOStrcnn2 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FILE & ".mdb;Persist Security Info=False;Jet OLEDB:Database Password=" & D_pwd
        End If

        ' An open connection is reused; otherwise a new connection to the same file replaces it.
        If G_OleCon.State <> ConnectionState.Open Then

            G_OleCon = New OleDbConnection(ADOStrcnn)
            G_OleCon.Open()
        End If
        If G_OleCon2.State <> ConnectionState.Open Then
            G_OleCon2 = New OleDbConnection(ADOStrcnn2)
            G_OleCon2.Open()
        End If

    End Sub
    Private P_Dn As String = ""
    Public NOMISSINGINVONCLIENT As Integer = 0
    Public LoginOperator As String = ""
    Public rNoOfRecord As Integer = 0
    Public raWindowID As String = ""
    Public jkinvno As String = ""

    Public JKLoginDate As Date
    Public JKLoginTime As Date
    Public rBillSeries As String
    Public rP_Date As String
    Public rOldInvNo As String

    ''' <summary>
    ''' OLE DB parameters are positional, so the order of calls must match the order of "?" marks. A
    ''' Nothing value is sent as an empty string rather than as a null parameter.
    ''' </summary>
    Private Sub AddSqlParam(ByVal Cmd As OleDbCommand, ByVal Value As String)
        Cmd.Parameters.AddWithValue("?", If(Value, ""))
    End Sub

    ''' <summary>
    ''' Returns the trimmed invoice number as a string inside an Object. LoginOperator, JKLoginDate
    ''' and JKLoginTime should be set first, because they are written into the reservation row.
    ''' </summary>
    Function JK_NewMultiSeriesNo(ByVal BillSeries As String, ByVal P_Date As String, ByVal OldInvNo As String, Optional ByVal asNoOfRecord As Integer = 0, Optional ByVal jkWindowID As String = "") As Object
        Dim WSeries As String = ""
        Dim OInv As Integer
        Dim gFld As String, G_SQLCS As String, BInvNo As Long
        Dim D_Cmd As OleDbCommand, Dr As OleDbDataReader
        Dim InvLen As Long

        Dim Inv As String = ""

        P_Cmp = My.Computer.Name
        BillSeries = LTrim(RTrim(BillSeries))
        WSeries = LTrim(RTrim(BillSeries)) & "%"
        InvLen = Len(Trim(BillSeries))
        InvLen = InvLen + 1
        Dim FD As String
        FD = "sale" & Inv
        Dim Dn As String = "sale"
        BInvNo = Nothing
        gFld = "invdate"
        '1. series wise max date grab
        Dim D As Date
        Dim ClsNmb As Long
        Dim ClsD As Date
        Dim ArDt() As String
        ArDt = Split(P_Date, "/")
        ' P_Date needs at least three "/"-separated parts or the indexing throws outside any
        ' handler. The string-to-Date conversion follows the current culture.
        D = ArDt(0) & "/" & ArDt(1) & "/" & ArDt(2)
        OInv = asNoOfRecord
        If LTrim(RTrim(gFld)) <> "" Then
            If IsDate(D) Then
                'grab max date allow
                Try
                    If BillSeries <> "" Then
                        G_SQLCS = "SELECT  max(CSNO) , max(invdate) FROM (select csno,invdate from invnolist where invdate is not null and UCase(SeriesName)=?)"
                    Else
                        G_SQLCS = "SELECT  max(CSNO) , max(invdate) FROM (select csno,invdate from invnolist where invdate is not null )"
                    End If
                    D_Cmd = New OleDbCommand(G_SQLCS, G_OleCon2)
                    If BillSeries <> "" Then AddSqlParam(D_Cmd, UCase(BillSeries))
                    Dr = D_Cmd.ExecuteReader
                    ' Only a non-null date sets ClsNmb and ClsD. With no dated entries, ClsNmb
                    ' stays 0 and ClsD keeps the Date default, so the purge below removes only
                    ' csno <= 0.
                    If Dr.HasRows Then Dr.Read() : If IsDBNull(Dr(1)) = False Then If IsDate(Dr(1)) Then ClsNmb = Dr(0) : ClsD = Dr(1)
                    Dr.Close() : D_Cmd.Dispose()

                Catch ex As Exception
                    ClsD = D
                End Try
                ' On the first call for a date later than the last used one, every list entry at
                ' or below the highest used csno is deleted, whether dated or not.
                If ClsD < D Then
                    Try
                        If BillSeries <> "" Then
                            G_SQLCS = "delete * from invnolist where val(csno) <=" & Val(ClsNmb) & " and  UCase(SeriesName)=?"
                        Else
                            G_SQLCS = "delete * from invnolist where val(csno) <=" & Val(ClsNmb) & ""
                        End If
                        Dim trns As OleDbTransaction = G_OleCon2.BeginTransaction(IsolationLevel.ReadUncommitted)
                        D_Cmd = New OleDbCommand(G_SQLCS, G_OleCon2)
                        If BillSeries <> "" Then AddSqlParam(D_Cmd, UCase(BillSeries))
                        D_Cmd.Transaction = trns
                        D_Cmd.ExecuteNonQuery()
                        trns.Commit()
                        D_Cmd.Dispose()
                    Catch ex As Exception
                    End Try
                End If
            Else
                GoTo 3
            End If
            If IsDate(ClsD) Then
                If ClsD > D Then
                    D = ClsD
                End If
            End If
        Else
            GoTo 3
        End If
2:
        If LTrim(RTrim(Inv)) = "" Then
            If LTrim(RTrim(Inv)) = "" Then
                ' The candidate is kept only if it passes the checks after label 3.
                Inv = JK_MissingStrSnoOnly(ClsD, "invdate", BillSeries, "invno", "sale")
            End If
        End If
3:

        Try
            FD = "sale" & Inv
            D_Cmd = New OleDbCommand("Select * from XXX Where UCase(Sno) = ?", G_OleCon)
            AddSqlParam(D_Cmd, UCase(FD))
            Dr = D_Cmd.ExecuteReader
            Dim Ins As String = ""
            Dim UpdateStr As String = "" ' CHANGE 19/10/2014 
            If Dr.HasRows = False Then

                Dr.Close() : D_Cmd.Dispose()
                ' The date and time values are inlined as literals. The six parameters that follow
                ' fill Sno, No, Name, CL, loggedinuser and windowid, in that order.
                Ins = "insert into xxx (Sno,[No],[Name],[CL],[Date],[Time],loggedinuser,loggedindatetime,[windowid]) values(?,?,?,?,#" & Format(DateTime.Now, "dd/MM/yyyy") & "#,#" & Format(DateTime.Now, "hh:mm:ss tt") & "#,?,#" & Format(CDate(JKLoginDate.ToShortDateString & " " & JKLoginTime.ToShortTimeString), "dd/MM/yyyy hh:mm:ss tt") & "#,?)"
                D_Cmd = New OleDbCommand(Ins, G_OleCon)
                AddSqlParam(D_Cmd, FD)
                AddSqlParam(D_Cmd, Inv)
                AddSqlParam(D_Cmd, Dn)
                AddSqlParam(D_Cmd, P_Cmp)
                AddSqlParam(D_Cmd, LoginOperator)
                AddSqlParam(D_Cmd, jkWindowID)
                'Add following 19/10/2014   
                UpdateStr = "update invnolist set usingstatus=2 , [windowid]=? where invno=?"

                ' A reservation row for this Sno, or an invnolist entry already marked 1 or 2,
                ' discards the candidate and jumps back to label 2 for a new one.
                If SK_StrSnoExistDAO(FD, "sno", "XXX") = True Then
                    Inv = "" : GoTo 2
                Else
                    If SK_StrSnoExistDAO(FD, "sno", "XXX") = True Then 'Resave Invoice Record
                        Inv = "" : GoTo 2
                    Else
                        If SK_StrSnoExistDAO(FD, "sno", "XXX") = True Then 'Resave Invoice Record
                            Inv = "" : GoTo 2
                        Else 'If No Record Is Exist Then
                            If SK_StrSnoExist(Inv) Then Inv = "" : GoTo 2
                            ' The reservation is committed on G_OleCon first. Only then is the
                            ' number marked usingstatus 2 on G_OleCon2, in a separate transaction.
                            Dim D_Trans As OleDbTransaction = G_OleCon.BeginTransaction(IsolationLevel.ReadUncommitted)
                            D_Cmd.Transaction = D_Trans
                            D_Cmd.ExecuteNonQuery()
                            D_Trans.Commit()
                            D_Cmd.Dispose()

                            ' Add Following 19/10/2014 
                            Dim D_Trans1 As OleDbTransaction = G_OleCon2.BeginTransaction(IsolationLevel.ReadUncommitted)
                            D_Cmd = New OleDbCommand(UpdateStr, G_OleCon2)
                            AddSqlParam(D_Cmd, jkWindowID)
                            AddSqlParam(D_Cmd, Inv)
                            D_Cmd.Transaction = D_Trans1
                            D_Cmd.ExecuteNonQuery() 'ADD FOLLOWING 19/10/2014
                            D_Trans1.Commit()
                            D_Cmd.Dispose()

                            ' This is the only exit. Every other path jumps back to label 2, with
                            ' no limit on attempts.
                            JK_NewMultiSeriesNo = LTrim(RTrim(Inv))
                            Exit Function
                        End If 'Close 
                    End If  'Close 
                End If  'Close 
            Else
                ' Another window already holds this Sno, so pick again.
                Inv = ""
                If Dr.IsClosed = False Then Dr.Close()
            End If

        Catch ex As Exception
            Inv = ""
        End Try
        GoTo 2

    End Function
    ''' <summary>
    ''' Tbl and Fd are concatenated into the SQL, so they must be fixed identifiers; only P_No is a
    ''' parameter. The match ignores case.
    ''' </summary>
    Public Function SK_StrSnoExistDAO(ByVal P_No As String, ByVal Fd As String, ByVal Tbl As String) As Boolean
        On Error Resume Next

        ' this function return true if record is exist ' 
        Dim Rd As OleDbCommand = New OleDbCommand
        Dim Dr As OleDbDataReader
        Rd = New OleDbCommand("Select *  from " & Tbl & " Where UCase(" & Fd & ") = ?", G_OleCon)
        AddSqlParam(Rd, UCase(P_No))
        Dr = Rd.ExecuteReader
        If Dr.HasRows Then SK_StrSnoExistDAO = True Else SK_StrSnoExistDAO = False
        Dr.Close() : Rd.Dispose()
    End Function

    ''' <summary>
    ''' True when the number is marked in use (usingstatus 1 or 2) in invnolist.
    ''' </summary>
    Function SK_StrSnoExist(ByVal P_No As String) As Boolean
        On Error Resume Next
        ' this function return true if record is exist ' 
        Dim D_Cmd As OleDbCommand = New OleDbCommand
        Dim Dr As OleDbDataReader
        D_Cmd = New OleDbCommand("Select * From invnolist Where invno = ? and  usingstatus in(1,2)", G_OleCon2)
        AddSqlParam(D_Cmd, P_No)
        Dr = D_Cmd.ExecuteReader
        If Dr.HasRows Then SK_StrSnoExist = True Else SK_StrSnoExist = False
        Dr.Close() : D_Cmd.Dispose() : Exit Function
    End Function

    ''' <summary>
    ''' Looks for a gap in the sale csno sequence between the highest csno before invDate and the
    ''' highest on invDate. Returns the first series-plus-number that has neither a sale nor a
    ''' reservation, or "" when none is found.
    ''' </summary>
    Public Function JK_MissingInvoiceForSaleOnly(ByVal r_OleCon As OleDbConnection, InvType As String, ByVal BillSeries As String, invDate As Date) As String
        On Error Resume Next
        Dim rs As Boolean
        Dim g_sql As String
        Dim d_Cmd As OleDbCommand
        Dim fd As String
        Dim Startno As Long
        Dim maxno As Long
        Dim Cnt As Long
        Dim TotalNo As Long
        Dim MissingInv As Long
        Dim ActualInv As Object
        Dim Dr As OleDbDataReader
        Dim S As String
        Dim Inv As Integer

        Cnt = 0

        If Trim(BillSeries) <> "" Then
            ' Jet reads #...# literals month first, hence the MM/dd/yyyy format.
            g_sql = " Select max(csno)  as csnono,'SALE' AS ITYPE  From sale Where invdate< #" & Format(invDate, "MM/dd/yyyy") & "# And seriesname =? Union " & _
             " Select max(csno) as csnono,'SALE' AS ITYPE    From sale Where invdate= #" & Format(invDate, "MM/dd/yyyy") & "#  And seriesname =?"
        Else
            g_sql = " Select max(csno)  as csnono,'SALE' AS ITYPE   From sale Where invdate< #" & Format(invDate, "MM/dd/yyyy") & "# Union " & _
           " Select max(csno) as csnono,'SALE' AS ITYPE   From sale Where invdate= #" & Format(invDate, "MM/dd/yyyy") & "#"
        End If

        d_Cmd = New OleDbCommand(g_sql, r_OleCon)
        ' The same series value fills both halves of the UNION.
        If Trim(BillSeries) <> "" Then AddSqlParam(d_Cmd, BillSeries) : AddSqlParam(d_Cmd, BillSeries)
        Dim da As New OleDb.OleDbDataAdapter(d_Cmd)
        Dim Rs1 As New DataTable
        da.Fill(Rs1)
        rs = False
        rs = Rs1.Rows.Count
        ' rs is True for any nonzero row count. VB's True is -1, so -rs > 0 means at least one
        ' row.
        If -rs > 0 Then
            If (Rs1.Rows(0)("itype") <> "") Then
                Startno = Rs1.Rows(0)("csnono")
                ''''''' CHANGES 25/02/08
                If (Val(Startno) = 0) Then
                    Rs1.Dispose()
                    d_Cmd.Dispose()
                    da.Dispose()
                    JK_MissingInvoiceForSaleOnly = ""
                    Exit Function
                End If
                maxno = Rs1.Rows(0)("csnono")
                maxno = Rs1.Rows(Rs1.Rows.Count - 1)("csnono")
                Cnt = Rs1.Rows.Count
            Else
                Rs1.Dispose()
                d_Cmd.Dispose()
                da.Dispose()
                Exit Function
            End If
        Else
            Rs1.Dispose()
            d_Cmd.Dispose()
            da.Dispose()
            GoTo 2
        End If
        ' Cnt is the UNION row count, at most 2. With start 10 and max 11, TotalNo is 2 and equals
        ' Cnt, so "" is returned. With start 10 and max 15, TotalNo is 6 and numbers 10 to 15 are
        ' scanned.
        TotalNo = Val(maxno) - Val(Startno) + 1
        MissingInv = Cnt
        If Val(MissingInv) = Val(TotalNo) Then
            JK_MissingInvoiceForSaleOnly = "" : Exit Function
        Else
            Do While Startno <> maxno + 1
                ' The candidate is the series followed by the number, upper-cased, for example
                ' series A and 12 give "A12". Its reservation key is "SALE" plus that text.
                fd = Trim(UCase(BillSeries & Trim(CStr(Startno))))
                S = "SALE" & fd
                g_sql = "select invno from sale where invno=?"
                d_Cmd = New OleDbCommand(g_sql, r_OleCon)
                AddSqlParam(d_Cmd, fd)
                Dr = d_Cmd.ExecuteReader
                rs = False
                rs = Dr.HasRows
                Startno = Startno + 1 : Inv = Inv + 1
                Dr.Close()
                d_Cmd.Dispose()

                If rs = False Then

                    g_sql = "Select COUNT(*) AS TOT From XXX Where ucase(Sno) = ?"
                    d_Cmd = New OleDbCommand(g_sql, r_OleCon)
                    AddSqlParam(d_Cmd, UCase(S))
                    ActualInv = d_Cmd.ExecuteScalar

                    If IsNothing(ActualInv) = False Then
                        If Val(ActualInv) = 0 Then
                            ActualInv.Close()
                            d_Cmd.Dispose()
                            JK_MissingInvoiceForSaleOnly = fd
                            JK_MissingInvoiceForSaleOnly = JK_MissingInvoiceForSaleOnly

                            Exit Function
                        End If
                    End If

                End If

            Loop

        End If
2:
        JK_MissingInvoiceForSaleOnly = "" : Exit Function

    End Function

    ''' <summary>
    ''' Returns the lowest invoice number that is free in invnolist and not reserved in XXX, topping
    ''' up the list when no free entry is left. P_Prf is the series name and Tbl is the reservation
    ''' prefix.
    ''' </summary>
    Public Function JK_MissingStrSnoOnly(ByVal P_Date As Date, Dfd As String, ByVal P_Prf As String, ByVal Fd As String, Tbl As String, Optional ByVal SeriesFd As String = "") As String
        On Error Resume Next
        Dim D_Cmd As OleDbCommand
        Dim Rs As New DataTable
        Dim Da As OleDbDataAdapter
        Dim S As String = ""
        Dim D As String = ""
        Dim SwP_No As String = ""
        Dim Js As String
        Dim JkMinNo As String
        Dim JP_No As String = ""
        Dim JsLen As Long = 0
        Dim JsTblLen As Long = 0
        Dim JsTbl As String = ""
        Dim JsSql As String = ""

        ' this function return true if missing is found & return missing invoice no


        Do
            ' Each pass asks for the smallest csno with no date and usingstatus 0. When there is
            ' none, the list is regenerated and the query repeats until an entry appears.
            SwP_No = P_Prf

            JP_No = LTrim(RTrim(P_Prf)) & "%"
            JsLen = Len(Trim(P_Prf))
            JsLen = JsLen + 1
            JsTbl = LTrim(RTrim(Tbl)) & "%"
            JsTblLen = Len(Trim(Tbl))
            JsTblLen = JsLen + JsTblLen

            ' An empty series searches all series together.
            If SwP_No = "" Then
                JsSql = "select min(p.csno)  as start from invnolist as p where p.invdate is null and p.usingstatus=0 "
            Else
                JsSql = "select min(p.csno)  as start from invnolist as p where p.invdate is null and p.SeriesName = ? and p.usingstatus=0 "
            End If

            D_Cmd = New OleDbCommand(JsSql, G_OleCon2)
            If SwP_No <> "" Then AddSqlParam(D_Cmd, SwP_No)
            Dim rsDate As Object
            rsDate = D_Cmd.ExecuteScalar
            If IsDBNull(rsDate) = True Then
                rsDate = Nothing
            End If
            If IsNothing(rsDate) = False Then
                Js = CStr(rsDate)
                JkMinNo = CStr(rsDate)
                Exit Do
            Else
                D_Cmd.Dispose()
                rsDate = Nothing
                ''''AUTO GEN
                JK_GenerateListOfInvAuto(SwP_No)
            End If


        Loop

        Rs = Nothing


        ' Js starts at the smallest free csno. Each taken number moves both Js and JkMinNo up by
        ' one, so the loop walks upward until it finds a free number. For example, if 12 is taken,
        ' Js becomes 13 and the test is 13 <> 14.
        Do While Val(Js) <> Val(JkMinNo) + 1

            ' This relies on invnolist storing invno as SeriesName followed by csno, which is how
            ' CreatelistOfInvoiceSerieswise builds it.
            S = P_Prf & Js
            ' This matches the Sno key JK_NewMultiSeriesNo writes, "sale" plus the invoice number.
            D = Tbl & S
            Dim Lup As Long
            Lup = 0
            Dim Sup As Long
            Sup = 0
            D_Cmd = New OleDbCommand("Select * From invnolist Where invno = ? and  usingstatus in(1,2)", G_OleCon2)
            AddSqlParam(D_Cmd, S)
            Da = New OleDbDataAdapter(D_Cmd)
            Rs.Clear()
            Rs = New DataTable
            Da.Fill(Rs) : Lup = Rs.Rows.Count
            Rs.Dispose() : Da.Dispose() : D_Cmd.Dispose()
            D_Cmd = New OleDbCommand("Select * From XXX Where ucase(Sno) = ?", G_OleCon)
            AddSqlParam(D_Cmd, UCase(D))
            Da = New OleDbDataAdapter(D_Cmd)
            Rs.Clear()
            Rs = New DataTable
            Da.Fill(Rs) : Sup = Rs.Rows.Count
            Rs.Dispose() : Da.Dispose() : D_Cmd.Dispose()

            If Lup = 0 And Sup = 0 Then
                JK_MissingStrSnoOnly = S : Exit Do
            Else
                ' Js is a string. Adding 1 converts it to a number, so "12" becomes 13.
                Js = Js + 1
                If Val(Js) >= Val(JkMinNo) Then JkMinNo = JkMinNo + 1
            End If
        Loop

        JK_MissingStrSnoOnly = JK_MissingStrSnoOnly
        Exit Function
        MsgBox(Err.Description & "err", MsgBoxStyle.Information)
        Resume Next
    End Function

    ''' <summary>
    ''' Returns one row per series: column 0 is the next csno (max + 1), column 1 is the series
    ''' name, and column 2 is the largest number of sales on any single day. invnolist is read
    ''' first. sale is read only if invnolist has no rows, and "1" is used when sale is empty too.
    ''' </summary>
    Public Function LastInvNoAndCountMaxInvListForADaySerieswise(Optional ByVal SeriesName As String = "") As String(,)
        Dim MaxInvArray(,) As String
        Dim MaxListoFInvCmd As OleDbCommand
        Dim MaxListoFInvReader As OleDbDataReader
        Dim RecCntr As Integer = 0


        Dim IsRecordFoundOnInvNoListTbl As Boolean = False
        Dim InvNoListQry As String
        If SeriesName = "" Then
            InvNoListQry = "SELECT max(csno)+1 as lastinv,SeriesName FROM invnolist GROUP BY SeriesName order by SeriesName "
        Else
            InvNoListQry = "SELECT max(csno)+1 as lastinv,SeriesName FROM invnolist WHERE  (SeriesName = ?) GROUP BY SeriesName order by SeriesName "
        End If
        Try
            MaxListoFInvCmd = New OleDbCommand(InvNoListQry, G_OleCon2)
            If SeriesName <> "" Then AddSqlParam(MaxListoFInvCmd, SeriesName)
            MaxListoFInvReader = MaxListoFInvCmd.ExecuteReader
            MaxListoFInvCmd.Dispose()
            If MaxListoFInvReader.HasRows Then
                IsRecordFoundOnInvNoListTbl = MaxListoFInvReader.HasRows
                RecCntr = 0
                While MaxListoFInvReader.Read
                    Dim TempArray As Object = MaxInvArray
                    If MaxListoFInvReader.VisibleFieldCount > 1 Then
                        ReDim MaxInvArray(RecCntr, 2)
                        ' ReDim discards the old contents. The column count stays at 3 and
                        ' Array.Copy runs in row-major order, so copying the old length restores
                        ' the earlier rows.
                        If IsArray(TempArray) Then Array.Copy(TempArray, MaxInvArray, TempArray.Length)
                        MaxInvArray(RecCntr, 0) = CStr(MaxListoFInvReader.Item(0))
                        MaxInvArray(RecCntr, 1) = CStr(MaxListoFInvReader.Item(1))
                    Else
                        ReDim MaxInvArray(RecCntr, 1)
                        If IsArray(TempArray) Then Array.Copy(TempArray, MaxInvArray, TempArray.Length)
                        MaxInvArray(RecCntr, 0) = CStr(MaxListoFInvReader.Item(0))
                    End If
                    RecCntr += 1
                End While
            End If
            MaxListoFInvReader.Close()

        Catch ex As Exception
        End Try
        If IsRecordFoundOnInvNoListTbl = False Then
            If SeriesName = "" Then
                InvNoListQry = "SELECT max(csno)+1 as lastinv,SeriesName FROM sale GROUP BY SeriesName order by SeriesName "
            Else
                InvNoListQry = "SELECT max(csno)+1 as lastinv,SeriesName FROM sale WHERE  (SeriesName = ?) GROUP BY SeriesName order by SeriesName "
            End If
            Try
                MaxListoFInvCmd = New OleDbCommand(InvNoListQry, G_OleCon)
                If SeriesName <> "" Then AddSqlParam(MaxListoFInvCmd, SeriesName)
                MaxListoFInvReader = MaxListoFInvCmd.ExecuteReader
                MaxListoFInvCmd.Dispose()
                If MaxListoFInvReader.HasRows Then
                    RecCntr = 0
                    While MaxListoFInvReader.Read
                        Dim TempArray As Object = MaxInvArray
                        If MaxListoFInvReader.VisibleFieldCount > 1 Then
                            ReDim MaxInvArray(RecCntr, 2)
                            If IsArray(TempArray) Then Array.Copy(TempArray, MaxInvArray, TempArray.Length)
                            MaxInvArray(RecCntr, 0) = CStr(MaxListoFInvReader.Item(0))
                            MaxInvArray(RecCntr, 1) = CStr(MaxListoFInvReader.Item(1))
                        Else
                            ReDim MaxInvArray(RecCntr, 1)
                            If IsArray(TempArray) Then Array.Copy(TempArray, MaxInvArray, TempArray.Length)
                            MaxInvArray(RecCntr, 0) = CStr(MaxListoFInvReader.Item(0))
                        End If
                        RecCntr += 1
                    End While
                Else
                    ReDim MaxInvArray(0, 2)
                    MaxInvArray(0, 0) = "1"
                    MaxInvArray(0, 1) = SeriesName
                End If
                MaxListoFInvReader.Close()

            Catch ex As Exception
            End Try
        End If

        ' Counts are written into rows by position. Both queries order by SeriesName, so the rows
        ' line up only when both return the same set of series.
        If SeriesName = "" Then
            InvNoListQry = "SELECT MAX(maxinv) as maxinv,SeriesName from (SELECT COUNT(*) AS maxinv, SeriesName, invdate FROM sale GROUP BY SeriesName, invdate ORDER BY COUNT(*) DESC) GROUP BY SeriesName order by SeriesName "
        Else
            InvNoListQry = "SELECT MAX(maxinv) as maxinv,SeriesName from (SELECT COUNT(*) AS maxinv, max(csno) as csno, SeriesName, invdate FROM sale WHERE  (SeriesName = ?) GROUP BY SeriesName, invdate ORDER BY COUNT(*) DESC) GROUP BY SeriesName order by SeriesName"
        End If
        Try
            MaxListoFInvCmd = New OleDbCommand(InvNoListQry, G_OleCon)
            If SeriesName <> "" Then AddSqlParam(MaxListoFInvCmd, SeriesName)
            MaxListoFInvReader = MaxListoFInvCmd.ExecuteReader
            MaxListoFInvCmd.Dispose()
            If MaxListoFInvReader.HasRows Then
                RecCntr = 0
                While MaxListoFInvReader.Read
                    If MaxListoFInvReader.VisibleFieldCount > 1 Then
                        MaxInvArray(RecCntr, 2) = CStr(MaxListoFInvReader.Item(0))
                    Else
                        MaxInvArray(RecCntr, 1) = CStr(MaxListoFInvReader.Item(0))
                    End If
                    RecCntr += 1
                End While
            Else
                ' With no sales at all, a peak of 200 per day is assumed.
                MaxInvArray(0, 2) = "200"
            End If
            MaxListoFInvReader.Close()

        Catch ex As Exception
        End Try

        LastInvNoAndCountMaxInvListForADaySerieswise = MaxInvArray


    End Function
    ''' <summary>
    ''' For each series, inserts a new block of numbers when the free entries have run low.
    ''' </summary>
    Function CreatelistOfInvoiceSerieswise(ByVal SeriesWiseLastInvAndMaxinv(,) As String)
        On Error Resume Next
        Dim D_Cmd, D_Cmd1 As OleDbCommand
        Dim InvFilled As Object
        Dim Str As String = ""
        Dim AutoGenNo As Long = 0
        Dim MaxInv As Long = 0
        Dim Series As String = ""
        Dim FirstSno As Long = 0
        Dim LstSno As String = ""
        Dim FromNo As Long = 0
        Dim IsMaxCntGrtThn100 As Boolean = False

        For FirstSno = 0 To SeriesWiseLastInvAndMaxinv.GetUpperBound(0)
            IsMaxCntGrtThn100 = False

            FromNo = SeriesWiseLastInvAndMaxinv(FirstSno, 0)
            MaxInv = SeriesWiseLastInvAndMaxinv(FirstSno, 2)
            Series = SeriesWiseLastInvAndMaxinv(FirstSno, 1)
            If Series.Trim = "" Then
                D_Cmd1 = New OleDbCommand("select count(*) from invnolist where invdate is null and usingstatus=0", G_OleCon2)
            Else
                D_Cmd1 = New OleDbCommand("select count(*) from invnolist where SeriesName =? and invdate is null and usingstatus=0", G_OleCon2)
                AddSqlParam(D_Cmd1, Series)
            End If
            InvFilled = D_Cmd1.ExecuteScalar
            If IsNothing(InvFilled) = False Then
                ' The refill threshold is a quarter of the daily peak. A peak of 200 triggers a
                ' refill at 50 or fewer free entries.
                If Val(InvFilled) <= Val((MaxInv * 25) / 100) Then
                    IsMaxCntGrtThn100 = True
                End If
            Else
                IsMaxCntGrtThn100 = True
            End If
            D_Cmd1.Dispose()
            ' MaxInv becomes four times the peak, and the inclusive loop inserts MaxInv + 1
            ' numbers. A peak of 200 starting at 1001 inserts 1001 through 1801.
            MaxInv = MaxInv + (MaxInv * 3)

            If IsMaxCntGrtThn100 = True Then
                For FromNo = FromNo To FromNo + MaxInv
                    Str = Series & CStr(FromNo)
                    AutoGenNo = FromNo
                    LstSno = "insert into invnolist (invno,SeriesName,csno) values(?,?," & CStr(AutoGenNo) & ")"
                    D_Cmd = New OleDbCommand(LstSno, G_OleCon2)
                    AddSqlParam(D_Cmd, Str)
                    AddSqlParam(D_Cmd, Series)
                    D_Cmd.ExecuteNonQuery()
                Next
            End If
        Next

    End Function
    ''' <summary>
    ''' Called when no free entry exists for the series; an empty series covers every series.
    ''' </summary>
    Private Sub JK_GenerateListOfInvAuto(Optional ByVal BillSeries As String = "")
        On Error Resume Next
        Dim InvNoWithMaxInv(,) As String
        InvNoWithMaxInv = LastInvNoAndCountMaxInvListForADaySerieswise(BillSeries)
        CreatelistOfInvoiceSerieswise(InvNoWithMaxInv)
    End Sub
End Module
