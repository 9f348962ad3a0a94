Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Partial Public Class ReportEssNet
    Public retval11 As New Specialized.ListDictionary
    Public Property MSFlexGridLib As Object

    Private Sub PmsSaleBillCopyByProductTiming(rptTimer As Stopwatch, ByRef lastMs As Long, phaseName As String, Optional detail As String = "")
        Try
            ' Without a timer nothing is logged and lastMs stays as it was.
            If rptTimer Is Nothing Then Exit Sub

            Dim totalMs As Long = rptTimer.ElapsedMilliseconds
            Dim logFolder As String = Path.Combine(My.Application.Info.DirectoryPath, "OPERATION\ERROR")
            If Not Directory.Exists(logFolder) Then
                Directory.CreateDirectory(logFolder)
            End If

            Dim filePath As String = Path.Combine(logFolder, "sale-bill-copy-product-partywise-timing.log")
            Dim logLine As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") &
                                    " | total_ms=" & totalMs.ToString() &
                                    " | delta_ms=" & (totalMs - lastMs).ToString() &
                                    " | phase=" & phaseName &
                                    IIf(detail = "", "", " | " & detail).ToString() &
                                    Environment.NewLine

            IO.File.AppendAllText(filePath, logLine)
            ' lastMs moves only after a successful write, so after a failed write the next delta
            ' covers both phases.
            lastMs = totalMs
        Catch
        End Try
    End Sub

    Private Function PmsLookupKey(ParamArray parts() As Object) As String
        Dim values As New List(Of String)

        For Each part In parts
            If part Is Nothing OrElse IsDBNull(part) Then
                values.Add("")
            Else
                values.Add(CStr(part))
            End If
        Next

        ' ChrW(30) separates the parts, so ("A","BC") and ("AB","C") give different keys. Nothing
        ' and DBNull both become "", matching an empty string in the same position.
        Return String.Join(ChrW(30), values.ToArray())
    End Function

    Private Sub PmsAddLookupRow(lookup As Dictionary(Of String, List(Of DataRow)), key As String, row As DataRow)
        Dim rows As List(Of DataRow) = Nothing

        If Not lookup.TryGetValue(key, rows) Then
            rows = New List(Of DataRow)
            lookup.Add(key, rows)
        End If

        ' Rows keep the order they were added in.
        rows.Add(row)
    End Sub

    Private Function PmsLookupRows(lookup As Dictionary(Of String, List(Of DataRow)), key As String) As DataRow()
        Dim rows As List(Of DataRow) = Nothing

        If lookup IsNot Nothing AndAlso lookup.TryGetValue(key, rows) Then
            Return rows.ToArray()
        End If

        ' An empty array rather than Nothing lets callers loop over a missing key.
        Return New DataRow(-1) {}
    End Function

    Private Function PmsLookupFirstRow(lookup As Dictionary(Of String, List(Of DataRow)), key As String) As DataRow
        Dim rows As List(Of DataRow) = Nothing

        If lookup IsNot Nothing AndAlso lookup.TryGetValue(key, rows) AndAlso rows.Count > 0 Then
            ' The row added first for this key.
            Return rows(0)
        End If

        Return Nothing
    End Function

    Private Function MRVStockLedgerProductOrderByClause(Optional applyBusinessOrder As Boolean = False) As String
        If applyBusinessOrder Then
            ' The type order sits after product and date, so it only reorders rows within the same
            ' product and day.
            Return "product,[Datee]," & MRVStockLedgerProductBusinessOrderExpression() & ",csno,[PARTY NAME]"
        End If

        Return "product,[Datee],csno,[PARTY NAME]"
    End Function

    Private Function MRVStockLedgerProductBusinessOrderExpression() As String
        ' UCase and Trim make the prefix match ignore letter case and outer spaces; * is the
        ' Access Like wildcard.
        Dim noyExpression As String = "UCase(Trim([NOY]))"
        ' Each IIf gives 0 when NOY matches and 1 otherwise, so an ascending sort puts rows by the
        ' first prefix they match in this list: CH- rows first, HOLD- rows last. Rows matching
        ' none get all 1s and come after every listed type.
        Return "IIf(" & noyExpression & " Like 'CH-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'PUR-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'TOUT R-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'TIN-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'CONOUT*',0,1)," & _
               "IIf(" & noyExpression & " Like 'CDT-*' Or " & noyExpression & " Like 'SALE R-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'REPL IN-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'SURPLUS-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'REL IN-*' Or " & noyExpression & " Like 'PACK RT-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'SCHA-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'SALE-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'TIN R-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'TOUT-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'CONIN*',0,1)," & _
               "IIf(" & noyExpression & " Like 'SAMPLE-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'DBT-*' Or " & noyExpression & " Like 'PUR R-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'REPL OUT-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'SHORTAGE-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'BREAKAGE-*',0,1)," & _
               "IIf(" & noyExpression & " Like 'HOLD-*',0,1)"
    End Function

    Private Sub PmsEnsureFlexGridRow(flexGrid As Object, requiredRowIndex As Integer)
        Try
            If flexGrid.Rows <= requiredRowIndex Then
                ' Grows 128 rows past the needed index so the grid is not resized on every row.
                ' For example, with Rows=10 and index 10 it becomes 138. It never shrinks the
                ' grid, and errors leave it unchanged.
                flexGrid.Rows = requiredRowIndex + 128
            End If
        Catch
        End Try
    End Sub

    Function preMultiYear(ByVal constring As String, Optional ByVal D_pwd As String = "", Optional ByVal WArea1 As String = "")
        Dim errorstr As String
        Dim i As Double
        Dim e As Double
        Dim constringR As String
        Dim companyno As String
        Dim Datafile As String
        Dim DataFile1 As String
        Dim strtemp333 As String
        Dim RetStr As String
        Dim dbName As String
        ' A failing step is skipped and the function carries on, so one bad company file does not
        ' stop the loop.
        On Error Resume Next
        Dim AbPms_ErrLog As New clsPmsErrorLog
        AbPms_ErrLog.Form_Name = "ReportEssNet"

        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim cn1 As New ADODB.Connection
        cn1.Open(constring)
        Dim rs As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim fromdate As String
        Dim todate As String

        ' Emptying temp333 makes each call rebuild the year list from scratch.
        cn.Execute("DELETE * From temp333")

        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("Select * From Company", cn, 3, -1)
        fromdate = Format(rs.Fields("yearfrom").Value, "dd/MM/yyyy")
        todate = Format(rs.Fields("yearto").Value, "dd/MM/yyyy")
        If Not IsNothing(rs) Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open("Select * From Companylist order by companyno", cn, 3, -1)
        e = rs.RecordCount
        If e > 0 Then
            Do While Not rs.EOF
                If Not IsDBNull(rs.Fields("Datafile").Value) Then
                    Datafile = rs.Fields("Datafile").Value
                Else
                    Datafile = ""
                End If
                ' A leading backslash on Datafile means no separator is added. For example, WArea1
                ' "W" with "\D1" gives "W\D1.accdb", and with "D1" it also gives "W\D1.accdb".
                If Left(Datafile, 1) = "\" Then
                    DataFile1 = WArea1 + Datafile + ".accdb"
                Else
                    DataFile1 = WArea1 + "\" + Datafile + ".accdb"
                End If

                constringR = Sk_GetConStrR(DataFile1, D_pwd)
                If cn1.State = 1 Then
                    cn1.Close()
                End If
                ' cn1 is reopened on each company's own database.
                cn1.Open(constringR)
                If Not IsDBNull(rs.Fields("companyno").Value) Then
                    companyno = rs.Fields("companyno").Value
                Else
                    companyno = rs.Fields("companyno").Value
                End If
                rs1 = Nothing
                rs1 = New ADODB.Recordset
                rs1.Open("Select * From Company", cn1, 3, -1)
                i = rs1.RecordCount
                strtemp333 = ""
                If i > 0 Then
                    ' Doubled quotes keep company info and the connection string valid as SQL
                    ' literals. mfg holds yyyyMMdd, and netrate joins the two-digit years, so a
                    ' 2023 to 2024 year gives 2324.
                    strtemp333 = "insert into temp333 " & _
                                    "(dstring,ddate1,ddate2,mfg,netrate,packing)" & _
                                    " values(" & _
                                    "'" & Replace(rs1.Fields("companyinfo").Value & "", "'", "''") & "'," & _
                                    "'" & Format(CDate(rs1.Fields("yearfrom").Value), "dd/MM/yyyy") & "'," & _
                                    "'" & Format(CDate(rs1.Fields("yearto").Value), "dd/MM/yyyy") & "'," & _
                                    "'" & Format(CDate(rs1.Fields("yearfrom").Value), "yyyyMMdd") & "'," & _
                                    Val(Format(CDate(rs1.Fields("yearfrom").Value), "yy") & Format(CDate(rs1.Fields("yearto").Value), "yy")) & _
                                    ",'" & Replace(constringR & "", "'", "''") & _
                                    "')"
                    If strtemp333 <> "" Then cn.Execute(strtemp333)
                End If
                rs.MoveNext()
            Loop
        End If
        If Not IsNothing(rs) Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If
        System.Threading.Thread.Sleep(2000)
        If cn.State = 1 Then
            cn.Close()
        End If
        If cn1.State = 1 Then
            cn1.Close()
        End If
    End Function
    Function Sk_GetConStrR(ByVal P_FIle As String, Optional ByVal D_pwd As String = "")
        ' The password is appended even when empty.
        Sk_GetConStrR = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & P_FIle & ";Persist Security Info=False;Jet OLEDB:Database Password=" & D_pwd
    End Function
    Sub MR_Form11Clear(ByRef pmsfrm As Object, ByVal shwupt As Int16)
        Dim p1, p2
        On Error Resume Next
        ' A shwupt of 1 leaves shwupdt as it is; any other value hides it.
        If shwupt = 1 Then
        Else
            pmsfrm.shwupdt.visible = False
        End If
        p1 = 0
        p2 = 0
    End Sub
    Function BatchName(ByVal constring As String)
        Dim strsql As String
        Dim batch As String
        Dim errorstr As String
        On Error Resume Next
        Dim AbPms_ErrLog As New clsPmsErrorLog
        AbPms_ErrLog.Form_Name = "ReportEssNet"
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim rs As New ADODB.Recordset

        strsql = "select * from parameter"
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(strsql, cn, 3, -1)
        ' An empty batchprintname falls back to the label "BATCH".
        If IsDBNull(rs.Fields("batchprintname").Value) Then
            batch = "BATCH"
        Else
            batch = rs.Fields("batchprintname").Value
        End If
        If Not IsNothing(rs) Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If
        cn.Close()
        rs = Nothing
        GC.Collect()
        BatchName = batch
    End Function

End Class
