Imports System.Data.OleDb
Imports System.Collections.Specialized

Partial Public Class ReportEssMfg

#Region "Shared steps of the report wrappers and workers"

    ''' <summary>
    ''' Start of a wrapper: sets the connection string, empties the grid and asks for the date range
    ''' (P_Dt1/P_Dt2 as dd/MM/yyyy). False when the date dialog is closed.
    ''' </summary>
    Private Function MfgBegin(ByVal myform As Object, ByVal constring As String, Optional ByVal AskDates As Boolean = True) As Boolean
        pmsConnectionString = constring
        ClearBrowser(myform)
        If AskDates Then
            Dim Cancel As Boolean = False
            Sk_CallDateDialog(Cancel)
            If Cancel Then Return False
        End If
        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")
        Return True
    End Function

    ''' <summary>Pushes the history row of a report and returns {"1" = new depth, "2" = dispRecord}.</summary>
    Private Function MfgPush(ByVal Title As String, ByVal myform As Object, ByVal constring As String, ByVal DispStack As Object, ByVal dispRecord(,) As Object, Optional ByVal Selection As Object = Nothing) As ListDictionary
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = Title & "|PMS|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        dispRecord(DispStack, 7) = Selection
        Dim Ret As New ListDictionary
        Ret.Add("1", DispStack)
        Ret.Add("2", dispRecord)
        Return Ret
    End Function

    ''' <summary>
    ''' Pick list of one column (SQL on the mfg database); returns the ticked names quoted and joined
    ''' with commas ('A','B'), all rows when none is ticked, Nothing when closed or empty.
    ''' </summary>
    Private Function MfgPickNames(ByVal Sql As String, ByVal Header As String, ByVal Title As String, ByVal cn As OleDbConnection) As String
        JK_LoadCusparty(Sql, 0, Header, "2000", "1", 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, Title)
        If SK_FrmCusparty.JK_Close OrElse SK_FrmCusparty.DataGridView1.RowCount = 0 Then Return Nothing
        Dim AnyTicked As Boolean = False, Names As String = ""
        For Each r As DataGridViewRow In SK_FrmCusparty.DataGridView1.Rows
            If r.Cells(0).Value = True Then AnyTicked = True
        Next
        For Each r As DataGridViewRow In SK_FrmCusparty.DataGridView1.Rows
            If Not AnyTicked OrElse r.Cells(0).Value = True Then Names &= If(Names = "", "", ",") & "'" & Replace(r.Cells(1).Value & "", "'", "''") & "'"
        Next
        Return Names
    End Function

    ''' <summary>"[; PWD=..;DATABASE=pms..]." : the main database beside the mfg one, as the workers reach it.</summary>
    Private Function MfgMainDb(ByVal cn As OleDbConnection, ByVal constring As String) As String
        Dim Pwd As String = ""
        Dim n As Integer = InStr(constring, "Database Password=")
        If n > 0 Then Pwd = constring.Substring(n + 17)
        Dim Db As String = cn.DataSource.Substring(cn.DataSource.LastIndexOf("\") + 1)
        Return "[; PWD=" & Pwd & ";DATABASE=pms" & Db.ToUpper.Replace("PMSM", "").ToLower & "]."
    End Function

    ''' <summary>A dd/MM/yyyy (or yyyy/MM/dd) report date string as a Date.</summary>
    Private Function MfgDate(ByVal s As String) As Date
        Return Date.ParseExact(s, {"dd/MM/yyyy", "yyyy/MM/dd"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None)
    End Function

    ''' <summary>A report date string as MM/dd/yyyy, the order Jet reads a date in between # marks.</summary>
    Private Function MfgJetDate(ByVal s As String) As String
        Return Format(MfgDate(s), "MM/dd/yyyy")
    End Function

    ''' <summary>Fills a table from SQL whose ? marks take Args in order (left empty when the query fails, as in the other workers).</summary>
    Private Function MfgTable(ByVal cn As OleDbConnection, ByVal Sql As String, ByVal ParamArray Args() As Object) As DataTable
        On Error Resume Next
        Dim da As New OleDbDataAdapter(Sql, cn)
        For i As Integer = 0 To Args.Length - 1
            da.SelectCommand.Parameters.AddWithValue("p" & i, Args(i))
        Next
        Dim dt As New DataTable
        da.Fill(dt)
        Return dt
    End Function

    ''' <summary>End of a worker: shows the table in myform.dg with its legend and caption.</summary>
    Private Sub MfgShow(ByVal myform As Object, ByVal dtMain As DataTable, ByVal Caption As String, ByVal Legend As String)
        dtMain.Rows.Add(dtMain.NewRow)
        myform.lblGSTR.Text = Legend
        myform.Text = Caption
        myform.show()
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain
    End Sub

    ''' <summary>A yes/no field as Boolean (Null or unreadable counts as No).</summary>
    Private Function MfgYes(ByVal v As Object) As Boolean
        Try
            Return CBool(v)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>A table whose columns are all text, named as given.</summary>
    Private Function MfgNewTable(ByVal ParamArray Heads() As String) As DataTable
        Dim dt As New DataTable
        For Each h As String In Heads
            dt.Columns.Add(h, GetType(String))
        Next
        Return dt
    End Function

#End Region

#Region "Listing Register: type lists and protocol list"

    Public Function SK_ISliptypeList(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal ConstringMain As String = "", Optional ByVal FileMain As String = "", Optional ByVal MainFileP As String = "") As Object
        On Error Resume Next
        MfgBegin(myform, constring, False)
        Dim Ret As ListDictionary = MfgPush("List Of Intimation Slip Type", myform, constring, DispStack, dispRecord, "ISlipType")
        ar_TypeList(myform, constring, "ISlipType", "LIST OF INTIMATION SLIP TYPE")
        Return Ret
    End Function

    Public Function SK_ROrdertypeList(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal ConstringMain As String = "", Optional ByVal FileMain As String = "", Optional ByVal MainFileP As String = "") As Object
        On Error Resume Next
        MfgBegin(myform, constring, False)
        Dim Ret As ListDictionary = MfgPush("List Of Release Order Type", myform, constring, DispStack, dispRecord, "ROrderType")
        ar_TypeList(myform, constring, "ROrderType", "LIST OF RELEASE ORDER TYPE")
        Return Ret
    End Function

    Public Function SK_RqtabletypeList(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal ConstringMain As String = "", Optional ByVal FileMain As String = "", Optional ByVal MainFileP As String = "") As Object
        On Error Resume Next
        MfgBegin(myform, constring, False)
        Dim Ret As ListDictionary = MfgPush("List Of Requisition Slip Type", myform, constring, DispStack, dispRecord, "RqTableType")
        ar_TypeList(myform, constring, "RqTableType", "LIST OF REQUISITION SLIP TYPE")
        Return Ret
    End Function

    ''' <summary>Sno and Sname of a type table (ISlipType, ROrderType, RqTableType), by name.</summary>
    Public Sub ar_TypeList(ByVal myform As Object, ByVal constring As String, ByVal TypeTable As String, ByVal Title As String)
        On Error Resume Next
        Dim cn As New OleDbConnection(constring)
        cn.Open()
        Dim dt As DataTable = MfgTable(cn, "Select Sno, Sname From " & TypeTable & " Where Sname Is Not Null Order By Sname")
        Dim dtMain As DataTable = MfgNewTable("NO", "TYPE NAME")
        For Each r As DataRow In dt.Rows
            dtMain.Rows.Add(r("Sno") & "", r("Sname") & "")
        Next
        MfgShow(myform, dtMain, Title, Title)
        cn.Close()
    End Sub

    Public Function SK_ProtocolList(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        On Error Resume Next
        MfgBegin(myform, constring, False)
        Dim cn As New OleDbConnection
        pmsOpenConnection(cn)
        Dim Names As String = MfgPickNames("SELECT batchtablename From batchtable Order By Batchtablename", " Protocol Name", "Protocol Wise Selection", cn)
        cn.Close()
        If Names Is Nothing Then Return Nothing
        Dim Ret As ListDictionary = MfgPush("Listing Register Protocol List", myform, constring, DispStack, dispRecord, Names)
        ar_ProtocolList(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, Names, New DataTable, LoginOperator, "", "", 0)
        Return Ret
    End Function

#End Region

#Region "QC registers"

    Public Sub ar_RawQCRegister(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ar_QCRegister(myform, constring, P_Dt1, P_Dt2, "R", "Raw Material Q.C Register")
    End Sub

    Public Sub ar_PackQCRegister(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal ConstringMain As String = "", Optional ByVal FileMain As String = "", Optional ByVal MainFileP As String = "")
        ar_QCRegister(myform, constring, P_Dt1, P_Dt2, "P", "Pack Material Q.C. Register")
    End Sub

    Public Function Sk_FinishedQCRegister(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal ConstringMain As String = "", Optional ByVal FileMain As String = "", Optional ByVal MainFileP As String = "") As Object
        On Error Resume Next
        If Not MfgBegin(myform, constring) Then Return Nothing
        Dim Ret As ListDictionary = MfgPush("Finished Q.C. Register", myform, constring, DispStack, dispRecord)
        ar_QCRegister(myform, constring, P_Dt1, P_Dt2, "F", "Finished Q.C. Register")
        Return Ret
    End Function

    ''' <summary>
    ''' Intimation slips of the period whose product is in a group of the given ProdGroupType type
    ''' (R raw, P packing, F finished), with the release order that passed them.
    ''' </summary>
    Public Sub ar_QCRegister(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal GroupType As String, ByVal Title As String)
        On Error Resume Next
        Dim cn As New OleDbConnection(constring)
        cn.Open()
        Dim M As String = MfgMainDb(cn, constring)
        Dim dt As DataTable = MfgTable(cn, "Select ISlip.Sno, ISlip.Sdate, ISliptype.Sname As SType, Product.Pname, ISlip.Batchno, ISlip.SampleQty, ISlip.Tested, ROrder.Sno As RNo, ROrder.Sdate As RDate, ROrder.RStandard" &
            " From ((ISlip Left Join ISliptype On ISlip.Type = ISliptype.Sno) Left Join ROrder On ROrder.ISlip = ISlip.Sno) Inner Join " & M & "Product On Val(ISlip.Pno1) = Product.Pno1" &
            " Where ISlip.Sdate Between ? And ? And Product.Groupname In (Select Groupname From ProdGroupType Where Type = ?) Order By ISlip.Sdate, ISlip.Sno", MfgDate(P_Dt1), MfgDate(P_Dt2), GroupType)
        Dim dtMain As DataTable = MfgNewTable("I.SLIP NO", "DATE", "TYPE", "PRODUCT NAME", "BATCH NO", "SAMPLE QTY", "TESTED", "R.ORDER NO", "R.ORDER DATE", "STANDARD")
        For Each r As DataRow In dt.Rows
            dtMain.Rows.Add(r("Sno") & "", Format(r("Sdate"), "dd/MM/yyyy"), r("SType") & "", r("Pname") & "", r("Batchno") & "", r("SampleQty") & "", If(MfgYes(r("Tested")), "YES", "NO"), r("RNo") & "", If(IsDBNull(r("RDate")), "", Format(r("RDate"), "dd/MM/yyyy")), r("RStandard") & "")
        Next
        MfgShow(myform, dtMain, Title, Title & " From : " & P_Dt1 & " To " & P_Dt2)
        cn.Close()
    End Sub

    ''' <summary>
    ''' Hours each analysis took: from the intimation slip to the release order of the slips
    ''' released in the period (dates as the wrapper gives them, yyyy/MM/dd).
    ''' </summary>
    Public Sub ar_AnalysisHourReport(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim cn As New OleDbConnection(constring)
        cn.Open()
        Dim M As String = MfgMainDb(cn, constring)
        Dim dt As DataTable = MfgTable(cn, "Select ISlip.Sno, ISlip.Sdate, Product.Pname, ISlip.Batchno, ROrder.Sno As RNo, ROrder.Sdate As RDate From (ROrder Inner Join ISlip On ROrder.ISlip = ISlip.Sno) Left Join " & M & "Product On Val(ISlip.Pno1) = Product.Pno1" &
            " Where ROrder.Sdate Between ? And ? Order By ROrder.Sdate, ROrder.Sno", MfgDate(P_Dt1), MfgDate(P_Dt2))
        dtMain = MfgNewTable("I.SLIP NO", "I.SLIP DATE", "PRODUCT NAME", "BATCH NO", "R.ORDER NO", "R.ORDER DATE", "HOURS")
        Dim Total As Long = 0
        For Each r As DataRow In dt.Rows
            Dim Hrs As Long = DateDiff(DateInterval.Hour, CDate(r("Sdate")), CDate(r("RDate")))
            Total += Hrs
            dtMain.Rows.Add(r("Sno") & "", Format(r("Sdate"), "dd/MM/yyyy"), r("Pname") & "", r("Batchno") & "", r("RNo") & "", Format(r("RDate"), "dd/MM/yyyy"), Hrs.ToString)
        Next
        If dt.Rows.Count > 0 Then dtMain.Rows.Add("Average", "", "", "", "", "", Format(Total / dt.Rows.Count, "0.00"))
        MfgShow(myform, dtMain, "Production - Hour Analysis Report", "Analysis Hour Report From : " & Format(MfgDate(P_Dt1), "dd/MM/yy") & " To " & Format(MfgDate(P_Dt2), "dd/MM/yy"))
        cn.Close()
    End Sub

#End Region

#Region "Untested finished materials, production start"

    ''' <summary>
    ''' Batches produced in the period (processing out detail) with no tested intimation slip:
    ''' ReturnVal 0 lists untested ones (no slip or slip not tested), 1 only pending ones (slip not tested).
    ''' </summary>
    Public Sub ar_UntestedFinishedMaterials(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal ReturnVal As Object, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim cn As New OleDbConnection(constring)
        cn.Open()
        Dim M As String = MfgMainDb(cn, constring)
        Dim dt As DataTable = MfgTable(cn, "Select Product.Pname, ProcessingOutDetail.Outpno1, ProcessingOutDetail.BatchNo, ProcessingOutDetail.Outpno1qty, Processing.Mfgdate, Processing.Expdate, Processing.Processingname, Processing.Dateofprocessing" &
            " From (Processing Inner Join ProcessingOutDetail On Processing.Processingname = ProcessingOutDetail.Processingname) Left Join " & M & "Product On ProcessingOutDetail.Outpno1 = Product.Pno1" &
            " Where Processing.Dateofprocessing Between ? And ? Order By Processing.Dateofprocessing, Processing.Processingname", MfgDate(P_Dt1), MfgDate(P_Dt2))
        dtMain = MfgNewTable("PRODUCT NAME", "BATCH NO", "BATCH SIZE", "DATE OF MFG", "DATE OF EXP", "PROD SERIAL", "PROD DATE", "ISLIP NO/DATE")
        For Each r As DataRow In dt.Rows
            Dim sl As DataTable = MfgTable(cn, "Select Sno, Sdate, Tested From ISlip Where Val(Pno1) = ? And Batchno = ?", r("Outpno1"), r("BatchNo") & "")
            Dim Pending As Boolean = sl.Rows.Count > 0 AndAlso Not MfgYes(sl.Rows(0)("Tested"))
            If Pending OrElse (Val(ReturnVal) = 0 AndAlso sl.Rows.Count = 0) Then
                dtMain.Rows.Add(r("Pname") & "", r("BatchNo") & "", Format(r("Outpno1qty"), "########0.00##"), If(IsDBNull(r("Mfgdate")), "", Format(r("Mfgdate"), "MM/yyyy")), If(IsDBNull(r("Expdate")), "", Format(r("Expdate"), "MM/yyyy")),
                                r("Processingname") & "", Format(r("Dateofprocessing"), "dd/MM/yy"), If(Pending, sl.Rows(0)("Sno") & " : : " & Format(sl.Rows(0)("Sdate"), "dd/MM/yy"), ""))
            End If
        Next
        MfgShow(myform, dtMain, "Untested/Pending Finished Materials", "Untested/Pending Finished Materials From : " & Format(MfgDate(P_Dt1), "dd/MM/yy") & " To " & Format(MfgDate(P_Dt2), "dd/MM/yy"))
        cn.Close()
    End Sub

    Public Function SK_DatewiseProdStartDetail(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal ConstringMain As String = "", Optional ByVal FileMain As String = "", Optional ByVal MainFileP As String = "") As Object
        On Error Resume Next
        If Not MfgBegin(myform, constring) Then Return Nothing
        Dim Ret As ListDictionary = MfgPush("Production Start Report", myform, constring, DispStack, dispRecord)
        ar_DatewiseProdStartDetail(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, New DataTable, LoginOperator)
        Return Ret
    End Function

    ''' <summary>Production starts of the period by date, with the protocol and its products.</summary>
    Public Sub ar_DatewiseProdStartDetail(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim cn As New OleDbConnection(constring)
        cn.Open()
        Dim M As String = MfgMainDb(cn, constring)
        Dim dt As DataTable = MfgTable(cn, "Select Prodstart.Sno, Prodstart.Sdate, Prodstart.Protocolname, Product.Pname From (Prodstart Left Join Batchtabledetail2 On Prodstart.Protocolname = Batchtabledetail2.Batchtablename) Left Join " & M & "Product On Batchtabledetail2.Pno = Product.Pno1" &
            " Where Prodstart.Sdate Between ? And ? Order By Prodstart.Sdate, Prodstart.Sno", MfgDate(P_Dt1), MfgDate(P_Dt2))
        dtMain = MfgNewTable("START NO", "DATE", "PROTOCOL NAME", "PRODUCT NAME")
        Dim Last As String = ""
        For Each r As DataRow In dt.Rows
            If r("Sno") & "" = Last Then
                dtMain.Rows.Add("", "", "", r("Pname") & "")
            Else
                dtMain.Rows.Add(r("Sno") & "", Format(r("Sdate"), "dd/MM/yyyy"), r("Protocolname") & "", r("Pname") & "")
            End If
            Last = r("Sno") & ""
        Next
        MfgShow(myform, dtMain, "Production Start Report", "Date Wise Production Start From : " & Format(MfgDate(P_Dt1), "dd/MM/yy") & " To " & Format(MfgDate(P_Dt2), "dd/MM/yy"))
        cn.Close()
    End Sub

#End Region

End Class
