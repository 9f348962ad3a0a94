Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Public Class Main
    Private thr As Threading.Thread = New Threading.Thread(New Threading.ParameterizedThreadStart(AddressOf jkoperation))
    Public Delegate Sub jkoperationjk(ByRef obj As Object)

    Sub InitializeSession(ByVal pmsconstr As String, ByVal pmsvatconstr As String, ByVal JK_LoginOperator As String, JK_LoginDate As Date, JK_LoginTime As Date, JK_RunFromNode As Boolean, JK_NOMISSINGINVONCLIENT As Integer)
        On Error Resume Next
        ADOStrcnn = pmsconstr
        ADOStrcnn2 = pmsvatconstr
        P_Cmp = My.Computer.Name
        LoginOperator = JK_LoginOperator
        JKLoginDate = JK_LoginDate
        JKLoginTime = JK_LoginTime
        RunFromNode = JK_RunFromNode
        NOMISSINGINVONCLIENT = JK_NOMISSINGINVONCLIENT
        Call LoadMain()
    End Sub


    Sub JK_NewMultiSeriesNo_SeriesSALE(ByVal SNO As Object, ByVal BillSeries As String, ByVal P_Date As String, ByVal OldInvNo As String, Optional ByVal raNoOfRecord As Integer = 0, Optional ByVal rWindowID As String = "")
        On Error Resume Next
        ' Each worker thread gets its own copy of these values. Accept, reject and delete
        ' later reuse rP_Date and raWindowID from the latest call.
        rBillSeries = BillSeries
        rP_Date = P_Date
        rOldInvNo = OldInvNo
        rNoOfRecord = raNoOfRecord
        raWindowID = rWindowID
        ' A thread can be started only once, so each request gets a new one.
        thr = New Threading.Thread(New Threading.ParameterizedThreadStart(AddressOf jkreserve))
        thr.Start(New Object() {SNO, BillSeries, P_Date, OldInvNo, raNoOfRecord, rWindowID})
    End Sub
    Sub jkoperation(ByVal obj As Object)
        On Error Resume Next
        ' SNO is late-bound here and must have a writable Text property.
        jkreserve(New Object() {obj, rBillSeries, rP_Date, rOldInvNo, rNoOfRecord, raWindowID})
        Application.DoEvents()
    End Sub

    Private Shared ReadOnly jkLock As New Object()

    Private Sub jkreserve(ByVal args As Object)
        Try
            Dim a() As Object = DirectCast(args, Object())
            Dim invNo As Object
            SyncLock jkLock
                jkinvno = JK_NewMultiSeriesNo(CStr(a(1)), CStr(a(2)), CStr(a(3)), CInt(a(4)), CStr(a(5)))
                invNo = jkinvno
            End SyncLock
            jksettext(a(0), invNo)
        Catch
        End Try
    End Sub

    Private Sub jksettext(ByVal obj As Object, ByVal value As Object)
        Dim ctl As System.Windows.Forms.Control = TryCast(obj, System.Windows.Forms.Control)
        If ctl IsNot Nothing AndAlso ctl.InvokeRequired Then
            ctl.BeginInvoke(New Action(Of Object, Object)(AddressOf jksettext), obj, value)
        Else
            obj.Text = value
        End If
    End Sub

    Public Sub DisposeOleCon()
        On Error Resume Next
        If G_OleCon.State = ConnectionState.Open Or G_OleCon.State = ConnectionState.Broken Then
            G_OleCon.Close()
            G_OleCon.Dispose()
        End If


        If G_OleCon2.State = ConnectionState.Open Or G_OleCon2.State = ConnectionState.Broken Then
            G_OleCon2.Close()
            G_OleCon2.Dispose()
        End If
    End Sub
    Public Sub JK_GenerateListOfInvAuto(Optional ByVal BillSeries As String = "")
        On Error Resume Next
        Dim JKTEM(,) As String
        JKTEM = LastInvNoAndCountMaxInvListForADaySerieswise(BillSeries)
        CreatelistOfInvoiceSerieswise(JKTEM)
    End Sub

    Public Sub JK_RejectSale(ByVal P_Sno As String)
        On Error GoTo SaleFailed
        Dim afUpdate As OleDbCommand
        Dim acrtransaction As OleDbTransaction
        Dim strupdateSql As String = ""
        ' A number goes back to the free pool only if this window reserved it and it was never
        ' dated.
        strupdateSql = "update invnolist set usingstatus=0,windowid=null where invno=? and usingstatus=2 and [windowid]=? and invdate is null"
        acrtransaction = G_OleCon2.BeginTransaction(IsolationLevel.ReadUncommitted)
        afUpdate = New OleDbCommand(strupdateSql, G_OleCon2)
        ' Nothing is bound as an empty string, so the parameter always has a value.
        afUpdate.Parameters.AddWithValue("@invno", If(P_Sno, ""))
        afUpdate.Parameters.AddWithValue("@windowid", If(raWindowID, ""))
        afUpdate.Transaction = acrtransaction
        afUpdate.ExecuteNonQuery()
        acrtransaction.Commit()
        afUpdate.Dispose()

        ' Matches rows whose upper-cased sno equals SALE followed by the upper-cased number, e.g.
        ' a12 matches SALEA12.
        strupdateSql = "Delete * from xxx  where ucase(sno) ='SALE' & ?"
        acrtransaction = G_OleCon.BeginTransaction(IsolationLevel.ReadUncommitted)
        afUpdate = New OleDbCommand(strupdateSql, G_OleCon)
        afUpdate.Parameters.AddWithValue("@sno", UCase(P_Sno))
        afUpdate.Transaction = acrtransaction
        afUpdate.ExecuteNonQuery()
        acrtransaction.Commit()
        afUpdate.Dispose()
        Exit Sub
SaleFailed:
        RollBackSale(acrtransaction, afUpdate)
    End Sub
    Public Sub JK_AcceptSale(ByVal P_Sno As String)
        On Error GoTo SaleFailed
        Dim afUpdate As OleDbCommand
        Dim acrtransaction As OleDbTransaction
        Dim strupdateSql As String = ""
        ' Only a number still reserved by this window becomes used, and it takes its date from the
        ' last reservation call.
        strupdateSql = "update invnolist set usingstatus=1,invdate=?  where invno=? and usingstatus=2 and [windowid]=?"
        acrtransaction = G_OleCon2.BeginTransaction(IsolationLevel.ReadUncommitted)
        afUpdate = New OleDbCommand(strupdateSql, G_OleCon2)
        ' CDate parses rP_Date with the current culture; the time of day is dropped so only the
        ' date is stored.
        afUpdate.Parameters.Add("@invdate", OleDbType.Date).Value = CDate(rP_Date).Date
        afUpdate.Parameters.AddWithValue("@invno", If(P_Sno, ""))
        afUpdate.Parameters.AddWithValue("@windowid", If(raWindowID, ""))
        afUpdate.Transaction = acrtransaction
        afUpdate.ExecuteNonQuery()
        acrtransaction.Commit()
        afUpdate.Dispose()

        strupdateSql = "Delete * from xxx  where ucase(sno) ='SALE' & ?"
        acrtransaction = G_OleCon.BeginTransaction(IsolationLevel.ReadUncommitted)
        afUpdate = New OleDbCommand(strupdateSql, G_OleCon)
        afUpdate.Parameters.AddWithValue("@sno", UCase(P_Sno))
        afUpdate.Transaction = acrtransaction
        afUpdate.ExecuteNonQuery()
        acrtransaction.Commit()
        afUpdate.Dispose()
        Exit Sub
SaleFailed:
        RollBackSale(acrtransaction, afUpdate)
    End Sub
    Public Sub JK_DeleteSale(ByVal P_Sno As String)
        On Error GoTo SaleFailed
        Dim afUpdate As OleDbCommand
        Dim acrtransaction As OleDbTransaction
        Dim strupdateSql As String = ""
        ' Reopening a used number puts it back in the reserved state under the current window with
        ' no date, so a later accept or reject from that window applies to it.
        strupdateSql = "update invnolist set usingstatus=2,invdate=null,[windowid]=? where invno=? and usingstatus=1"
        acrtransaction = G_OleCon2.BeginTransaction(IsolationLevel.ReadUncommitted)
        afUpdate = New OleDbCommand(strupdateSql, G_OleCon2)
        ' OleDb binds each ? by position, so parameters must be added in the order their
        ' placeholders appear.
        afUpdate.Parameters.AddWithValue("@windowid", If(raWindowID, ""))
        afUpdate.Parameters.AddWithValue("@invno", If(P_Sno, ""))
        afUpdate.Transaction = acrtransaction
        afUpdate.ExecuteNonQuery()
        acrtransaction.Commit()
        afUpdate.Dispose()

        strupdateSql = "Delete * from xxx  where ucase(sno) ='SALE' & ?"
        acrtransaction = G_OleCon.BeginTransaction(IsolationLevel.ReadUncommitted)
        afUpdate = New OleDbCommand(strupdateSql, G_OleCon)
        afUpdate.Parameters.AddWithValue("@sno", UCase(P_Sno))
        afUpdate.Transaction = acrtransaction
        afUpdate.ExecuteNonQuery()
        acrtransaction.Commit()
        afUpdate.Dispose()
        Exit Sub
SaleFailed:
        RollBackSale(acrtransaction, afUpdate)
    End Sub
    ''' <summary>A failed step of accept, reject or delete: its transaction is rolled back and its command
    ''' disposed; the steps after it are skipped. A Rollback or Dispose that fails in turn is ignored.</summary>
    Private Sub RollBackSale(ByVal acrtransaction As OleDbTransaction, ByVal afUpdate As OleDbCommand)
        On Error Resume Next
        acrtransaction.Rollback()
        afUpdate.Dispose()
    End Sub


    Public Function pmsGenerateInvoiceNoString(ByVal PmsConstrjk As String, ByVal PmsWtConStrjk As String, ByVal BillSeries As String,
ByVal P_Date As String, Optional ByVal WindowIDjk As String = "")
        On Error Resume Next
        ADOStrcnn = PmsConstrjk
        ADOStrcnn2 = PmsWtConStrjk
        LoadMain()
        rBillSeries = BillSeries
        rP_Date = P_Date
        raWindowID = WindowIDjk
        ' Runs on the caller's thread with no old number and a count of zero.
        pmsGenerateInvoiceNoString = CStr(JK_NewMultiSeriesNo(rBillSeries, rP_Date, "", 0, raWindowID))
    End Function

End Class
