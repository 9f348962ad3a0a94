Imports ADODB
Imports Microsoft.Office.Interop

Module pms
    Public G_Con As New ADODB.Connection
    Public file As String
    Public WArea As String
    Public WAreaAppPath As String
    Public LoginOperator As String
    Public ADOStrcnn As String
    Public D_pwd As String
    Public ComputerName As String
    Public Form11 As Object
    Public Extra1 As Object
    Public Form111 As Object
    Public JK_Mdiparent As Object
    Public RkMenu As System.Windows.Forms.Menu
    Public db As Microsoft.Office.Interop.Access.Dao.Database
    Public Mytable1000 As New ADODB.Recordset, Mytable328 As New ADODB.Recordset
    Public JK_FrmTimer As JK_FrmTimerJK
    Public JK_FrmLogOutIn As JK_FrmLogOutInJK
    Public Sk_Frmcreteria As Sk_FrmcreteriaJK
    Public SK_FrmMulticolSelection As SK_FrmMulticolSelectionJK
    Public Sk_FrmNmaster As Sk_FrmNmasterJK
    Public Sk_FrmOperator As Sk_FrmOperatorJK
    Public Sk_FrmOperatorGroup As Sk_FrmOperatorGroupJK
    Public Sk_FrmSearch As Sk_FrmSearchJK
    Public SK_FrmSelection As SK_FrmSelectionJK
    ''' <summary>
    ''' Returns True only when a row whose P_RName equals P_Rvalue exists and its first field
    ''' differs numerically from P_Intvalue. The record being edited therefore does not count as its
    ''' own duplicate: with id 5 being saved, a match at id 5 gives False and a match at id 7 gives
    ''' True. Only the first matching row is compared.
    ''' </summary>
    Public Function SK_DuplicateRecord(ByRef P_Intfield As String, ByRef P_RName As String, ByRef P_Tbl As String, ByRef P_Intvalue As String, ByRef P_Rvalue As String) As Boolean
        ' Any failure, such as the connection not opening, leaves the result False, so the value
        ' is treated as not duplicated.
        On Error Resume Next
        Dim rkresults As Boolean = False
        Dim D1 As String
        Dim D As Integer
        Dim con As New ADODB.Connection
        ' This uses its own connection from ADOStrcnn, so Dbopen must have set that string first.
        con.Open(ADOStrcnn)
        Dim rkt As New ADODB.Recordset
        ' Single quotes in the value are doubled so it stays one SQL literal; the field and table
        ' names go in as given.
        Dim strsql As String = "Select " & P_Intfield & " from " & P_Tbl & " Where " & P_RName & " = '" & Replace(P_Rvalue, "'", "''") & "'"
        ' A static cursor is needed because RecordCount is only filled in for static or keyset
        ' cursors; a forward-only cursor reports -1.
        rkt.Open(strsql, con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        D = rkt.RecordCount
        If D > 0 Then
            D1 = rkt.Fields(0).Value
            If Not (Val(D1) = Val(P_Intvalue)) Then rkresults = True
        End If

        If Not (rkt Is Nothing) Then
            rkt.Close()
        End If
        ' State 1 is adStateOpen.
        If con.State = 1 Then
            con.Close()
        End If
        D1 = Nothing
        D = Nothing
        rkt = Nothing
        con = Nothing
        strsql = Nothing
        Return (rkresults)
    End Function
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Fills any empty day, month or year of a dd/MM/yyyy mask from today's date; a fully blank
    ''' mask is left unchanged. Nothing is returned, and callers rely on the box being rewritten.
    ''' </summary>
    Public Function Sk_Fulldate(ByRef P_Dbox As MaskedTextBox)
        On Error Resume Next
        If Not Replace(P_Dbox.Text, " ", "") = "//" Then
            Dim DDTD, MMTD, YYYYTD As String
            DDTD = Mid(P_Dbox.Text, 1, 2).Trim
            MMTD = Mid(P_Dbox.Text, 4, 2).Trim
            YYYYTD = Mid(P_Dbox.Text, 7, 4).Trim
            Dim MDATE As String
            ' Today is formatted with the same layout so the same Mid offsets apply.
            MDATE = Format(Today, "dd/MM/yyyy")
            If Val(DDTD) = 0 Then DDTD = Mid(MDATE, 1, 2)
            If Val(MMTD) = 0 Then MMTD = Mid(MDATE, 4, 2)
            If Val(YYYYTD) = 0 Then YYYYTD = Mid(MDATE, 7, 4)
            Dim DateN As Date
            ' DateSerial rolls out-of-range parts forward, so day 31 with month 04 becomes the 1st
            ' of May.
            DateN = DateSerial(YYYYTD, MMTD, DDTD)
            P_Dbox.Text = Format(DateN, "dd/MM/yyyy")
        End If
    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

    ''' <summary>
    ''' Enter becomes Tab so focus moves to the next control. The return value is always 0.
    ''' </summary>
    Public Function KeyF(ByVal K As KeyPressEventArgs) As Integer
        On Error Resume Next
        If Asc(K.KeyChar) = 13 Then
            SendKeys.Send(vbTab)
        End If
    End Function
    ''' <summary>
    ''' Up arrow becomes Shift+Tab so focus moves to the previous control.
    ''' </summary>
    Public Function Keyb(ByVal K As KeyEventArgs) As Integer
        On Error Resume Next
        If K.KeyCode = Keys.Up Then
            SendKeys.Send("+" & vbTab)
        End If
    End Function
    Public Function IsMaskDateBlank(ByRef target As Object) As Boolean
        On Error Resume Next

        ' A blank "  /  /" mask trims to "/  /", four characters with no number at positions 2-3.
        ' That case alone returns True.
        If target.Text.ToString.Trim.Length <> 4 Or (target.Text.ToString.Trim.length = 4) And (Val(Mid(target.Text.ToString.Trim, 2, 2)) > 0) Then
            Return 0
        Else
            Return 1
        End If
    End Function

    Public Function DateCheck(ByRef target As Object)
        On Error Resume Next
        Dim ssdate As String
        ssdate = target.Text
        ' The bounds are inclusive and come from the current row of Mytable1000, which must
        ' already be open and positioned.
        If CDate(ssdate) < Mytable1000.Fields("yearfrom").Value Or CDate(ssdate) > Mytable1000.Fields("yearto").Value Then
            DateCheck = 1
            MsgBox("               PLEASE !!!" & vbCr & "Date In Range Of Financial Year.")
            target.Focus()
        Else
            DateCheck = 0
        End If
        ssdate = Nothing
    End Function

    Public Function DateFormat(ByRef target As Object)
        On Error Resume Next
        Dim ssdate As String
        ssdate = target.Text
        DateFormat = Format(CDate(target.Text), "dd/MM/yyyy")
        ssdate = Nothing
    End Function

End Module
Partial Class MDIForm1
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents mnuservicestockverificationsingle As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator45 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuStockGodownVerification As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuservicechangetaxplan As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuservicechangemasterrate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuservicechangeprodcode As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuchangegroup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuservicechangeno As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuserviceresequence As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuserviceselectedsql As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuVerificationsOthers As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TaxVerificationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents DiscountVerificationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWindow As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpContents As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpSearch As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAutoUpdate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelppresentation As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpregister As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFavorite As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFrequent As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFre1 As System.Windows.Forms.ToolStripMenuItem
#End Region
    Private Sub MDIForm1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dbopen()
    End Sub
    ''' <summary>
    ''' The database is PMS1.accdb beside the executable. The old connection is closed before it is
    ''' replaced, so repeated calls do not leave connections open.
    ''' </summary>
    Public Sub Dbopen()
        On Error Resume Next
        WArea = My.Application.Info.DirectoryPath
        file = WArea & "\PMS1"
        ADOStrcnn = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & file & ".accdb;Persist Security Info=False"
        If (G_Con.State = 1) Then
            G_Con.Close()
        End If
        G_Con = New ADODB.Connection
        G_Con.Open(ADOStrcnn)
        If G_Con.State <> 1 Then
            MsgBox("Unable to open database " & file & ".accdb")
            Application.Exit()
        End If
    End Sub
    Private Sub mnuutluser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuutluser.Click
        Dim frm As New Main
        frm.LoadMain(pms.G_Con, Nothing, "")
        frm.ShowOperatorEntry(pms.G_Con, LoginOperator, Me, Form11, Form111, Extra1)
    End Sub
    Private Sub OperatorGroupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim frm As New Main
        frm.LoadMain(pms.G_Con, Nothing, "")
        frm.ShowOperatorGroupEntry(pms.G_Con, Me)
    End Sub
    Private Sub mnuutluser_Click_1(sender As Object, e As EventArgs) Handles mnuutluser.Click

    End Sub
End Class
