Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class PmsproductserveMaster
    ''' <summary>
    ''' Holds the back colour of whichever box has focus. Each GotFocus saves it before painting the
    ''' box Lime, and the matching LostFocus restores it. This relies on one box losing focus before
    ''' the next gains it.
    ''' </summary>
    Dim BkColor

    Private Sub PmsproductserveMaster_FormClosing(ByVal sender As Object, _
                                                  ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim Cancel As Boolean

        On Error Resume Next

        ' When SK_UnloadForm returns False the close is cancelled; e.Cancel = 1 converts to True.
        Cancel = Sk_ModGlobalForDAO.SK_UnloadForm(CheckBox1)

        If Cancel Then
            Call Module2.SK_CheckMultiStrSno(txtSno, Textbox1, "ITEMNO", " ", "ProductServe", G_Con)
        Else
            e.Cancel = 1
        End If

    End Sub

    Private Sub PmsproductserveMaster_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        ' A new number is issued on load. TabStop is turned off so the first tab lands on the
        ' name; txtSname_Enter turns it back on.
        txtSno.Text = Module2.SK_NewMultiIntSNo("ITEMNO", "ProductServe", G_Con, Nothing, "")
        txtSno.TabStop = False

        ' Lets Close take focus even while a Validating handler is holding focus with e.Cancel.
        BtnReject.CausesValidation = False

        ' Stays off until rKGetPrevProductServeNo finds a stored record for the current number.
        BtnDelete.Enabled = False

        Call rKproductServeGrid()

    End Sub

#Region " Item No "

    Private Sub txtSname_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSname.Enter
        On Error Resume Next

        If txtSno.TabStop = False Then txtSno.TabStop = True

    End Sub

    Private Sub txtSname_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSname.GotFocus
        On Error Resume Next
        txtSname.SelectAll()
        BkColor = txtSname.BackColor
        txtSname.BackColor = System.Drawing.Color.Lime

    End Sub

    Private Sub txtSname_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSname.KeyDown
        On Error Resume Next

        ' F2 jumps to the first grid cell. With an empty grid, dg.Item(0, 0) raises an error that
        ' On Error Resume Next skips.
        If e.KeyCode = System.Windows.Forms.Keys.F2 Then
            dg.CurrentCell = dg.Item(0, 0)
            dg.Focus()
        End If

        Call Sk_ModGlobalForDAO.Keyb(e)

        ' Keys.Next is PageDown. It jumps to Accept when a name is present, otherwise to Close.
        If e.KeyCode = System.Windows.Forms.Keys.Next Then

            If Trim(txtSname.Text) = "" Then
                BtnReject.Focus()
            Else
                BtnAccept.Focus()
            End If

        End If

    End Sub

    Private Sub txtSname_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSname.KeyPress
        On Error Resume Next

        ' Character codes 97 to 122 are "a" to "z", so lower-case letters are typed as capitals.
        If Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122 Then
            e.KeyChar = UCase(e.KeyChar)
        End If


        Call Sk_ModGlobalForDAO.KeyF(e)


    End Sub

    Private Sub txtSname_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSname.LostFocus
        On Error Resume Next
        txtSname.BackColor = BkColor
    End Sub

    Private Sub txtSname_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSname.TextChanged

    End Sub

#End Region

    Private Sub txtHsnNo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHsnNo.DoubleClick
        On Error Resume Next

    End Sub

    Private Sub txtHsnNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHsnNo.GotFocus
        On Error Resume Next
        txtHsnNo.SelectAll()
        BkColor = txtHsnNo.BackColor
        txtHsnNo.BackColor = System.Drawing.Color.Lime

    End Sub

    Private Sub txtHsnNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHsnNo.KeyDown
        On Error Resume Next

        Call Sk_ModGlobalForDAO.Keyb(e)

        If e.KeyCode = System.Windows.Forms.Keys.Next Then

            If Trim(txtSname.Text) = "" Then
                BtnReject.Focus()
            Else
                BtnAccept.Focus()
            End If

        End If

    End Sub

    Private Sub txtHsnNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHsnNo.KeyPress
        On Error Resume Next

        If Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122 Then
            e.KeyChar = UCase(e.KeyChar)
        End If

        Call Sk_ModGlobalForDAO.KeyF(e)

    End Sub

    Private Sub txtHsnNo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHsnNo.LostFocus
        On Error Resume Next
        txtHsnNo.BackColor = BkColor
    End Sub

    Private Sub txtHsnNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHsnNo.TextChanged

    End Sub

    Private Sub txtHsnNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtHsnNo.Validating
        On Error Resume Next

    End Sub

    Private Sub BtnReject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnReject.Click
        On Error Resume Next

        Me.Close()
        P_ModVoucher.jkproductname.Focus()


    End Sub

    Private Sub BtnAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAccept.Click
        On Error Resume Next

        Call rKAcceptProductServeNo()

    End Sub

    Private Sub txtSno_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSno.GotFocus
        On Error Resume Next
        txtSno.SelectAll()
        BkColor = txtSno.BackColor
        txtSno.BackColor = System.Drawing.Color.Lime

    End Sub

    Private Sub txtSno_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSno.KeyDown
        On Error Resume Next
        Dim IssueTo As String = ""

        If (e.KeyCode = System.Windows.Forms.Keys.Escape) Then

            ' Escape confirms the number. An unavailable number shows who reserved it and keeps
            ' focus here.
            If Module2.Sk_MultiIntNoCreatable(txtSno, "ITEMNO", " ", "ProductServe", G_Con, IssueTo, "") = False Then
                MsgBox("Please Try Other No !!!" & Chr(13) & "No Reserved By " & IssueTo & " ???", MsgBoxStyle.Information)
                txtSno.Focus()
            ElseIf Module2.SK_SavemultiIntSno(txtSno, "ITEMNO", "ProductServe", G_Con) Then

                If CheckBox1.Checked Then
                    Call rKGetPrevProductServeNo()
                    CheckBox1.Checked = False
                End If

                BtnAccept.Focus()

            End If

            ' This check runs whatever the outcome above, so an empty name always ends on Close.
            If txtSname.Text = "" Then
                BtnReject.Focus()
            End If

        End If

    End Sub

    Private Sub txtSno_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSno.KeyPress
        On Error Resume Next

        Dim KeyValue

        ' KeyValidate reads the key before KeyF runs. Its result then replaces e.KeyChar, so any
        ' change KeyF makes to the character is overwritten. A result of 0 swallows the key.
        KeyValue = Module2.KeyValidate(Asc(e.KeyChar))

        Call Sk_ModGlobalForDAO.KeyF(e)

        e.KeyChar = Chr(KeyValue)

        If KeyValue = 0 Then e.Handled = True

    End Sub

    Private Sub txtSno_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSno.KeyUp
        On Error Resume Next
        ' The key code is passed so the called routine can step the number. The cursor is reset
        ' afterwards.
        Call Module2.SK_PrevMultiIntSno(e.KeyCode, txtSno, "ITEMNO", "", "ProductServe", G_Con, Date.MinValue, "", 0)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub txtSno_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSno.LostFocus
        On Error Resume Next
        txtSno.BackColor = BkColor
    End Sub

    ''' <summary>
    ''' Every edit of the number runs the reload, and rKGetPrevProductServeNo clears the name, rate,
    ''' HSN/SAC, tax plan and ITC boxes first. Typing a number therefore discards unsaved field
    ''' changes.
    ''' </summary>
    Private Sub txtSno_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSno.TextChanged
        On Error Resume Next

        Call Module2.SK_CheckMultiIntSno(txtSno, Textbox1, "ITEMNO", "ITEMNAME", "ProductServe", G_Con)
        Call Module2.SK_SavemultiIntSno(txtSno, "ITEMNO", "ProductServe", G_Con)
        Call rKGetPrevProductServeNo()

    End Sub

    Private Sub txtSno_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSno.Validating
        On Error Resume Next
        Dim IssueTo As String = ""

        If Module2.Sk_MultiIntNoCreatable(txtSno, "ITEMNO", "", "ProductServe", G_Con, IssueTo, "") = False Then
            MsgBox("Please Try Other No !!!" & Chr(13) & "No Reserved By " & IssueTo & " ???", MsgBoxStyle.Information)
            e.Cancel = 1
            Exit Sub
        End If

        If Module2.SK_SavemultiIntSno(txtSno, "ITEMNO", "ProductServe", G_Con) = False Then
            e.Cancel = 1
            Exit Sub
        End If

        If CheckBox1.Checked Then
            Call rKGetPrevProductServeNo()
            CheckBox1.Checked = False
        End If

    End Sub

#Region " Accept Delete Reject "

    Private Sub BtnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        On Error Resume Next

        Call rKDeleteProductServeNo()

    End Sub

    Private Sub BtnAccept_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAccept.Enter
        On Error Resume Next
        BtnAccept.BackColor = System.Drawing.Color.Red
    End Sub

    Private Sub BtnAccept_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BtnAccept.KeyDown
        On Error Resume Next

        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            txtSno.Focus()
        End If


    End Sub

    Private Sub BtnAccept_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAccept.Leave
        On Error Resume Next
        ' OLE colours are BGR, so &HFF00 is green 255 with red and blue 0, the same as Color.Lime
        ' set in the designer.
        BtnAccept.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
    End Sub

    Private Sub BtnDelete_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDelete.Enter
        On Error Resume Next
        BtnDelete.BackColor = System.Drawing.Color.Red
    End Sub

    Private Sub BtnDelete_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BtnDelete.KeyDown
        On Error Resume Next

        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            txtSno.Focus()
        End If


    End Sub

    Private Sub BtnDelete_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDelete.Leave
        On Error Resume Next
        BtnDelete.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
    End Sub

    Private Sub BtnReject_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnReject.Enter
        On Error Resume Next
        BtnReject.BackColor = System.Drawing.Color.Red
    End Sub

    Private Sub BtnReject_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BtnReject.KeyDown
        On Error Resume Next

        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            txtSno.Focus()
        End If


    End Sub

    Private Sub BtnReject_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnReject.Leave
        On Error Resume Next
        BtnReject.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
    End Sub

#End Region

#Region " Rate "

    Private Sub txtRate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate.GotFocus
        On Error Resume Next
        txtRate.SelectAll()
        BkColor = txtRate.BackColor
        txtRate.BackColor = System.Drawing.Color.Lime
    End Sub

    Private Sub txtRate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRate.KeyDown
        On Error Resume Next

        Call Sk_ModGlobalForDAO.Keyb(e)

        If e.KeyCode = System.Windows.Forms.Keys.Next Then
            If Trim(txtSname.Text) = "" Then
                BtnReject.Focus()
            Else
                BtnAccept.Focus()
            End If
        End If


    End Sub

    Private Sub txtRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRate.KeyPress
        On Error Resume Next
        Dim KeyValue


        KeyValue = KeyValidate(Asc(e.KeyChar))

        Call Sk_ModGlobalForDAO.KeyF(e)

        e.KeyChar = Chr(KeyValue)

        If KeyValue = 0 Then e.Handled = True

    End Sub

    Private Sub txtRate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate.LostFocus
        On Error Resume Next
        txtRate.BackColor = BkColor
        ' The format gives at least two and at most four decimals, e.g. "12.5" becomes "12.50" and
        ' "3.14159" becomes "3.1416". Non-numeric text becomes "0.00", because Val stops at the
        ' first non-digit.
        txtRate.Text = Format(Val(txtRate.Text), "########0.00##")

    End Sub

    Private Sub txtRate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate.TextChanged
        On Error Resume Next
    End Sub

#End Region

    Public Sub rKAcceptProductServeNo()
        On Error Resume Next

        Dim Rty As Object
        Dim Rsty As ADODB.Recordset
        Dim SqlStatement As String = ""
        Dim RecordCount As Integer = 0




        With Me

            If LTrim(RTrim(.txtSno.Text)) = "" Then
                MsgBox("Please Enter ProductServe No. !!!", MsgBoxStyle.Information)
                .txtSno.Focus()
                Exit Sub
            ElseIf LTrim(RTrim(.txtSno.Text)) = "0" Then
                MsgBox("ProductServe No. Cannot Be Zero ???", MsgBoxStyle.Information)
                .txtSno.Focus()
                Exit Sub
            ElseIf Trim(.txtSname.Text) = "" Then
                MsgBox("Please Enter The ProductServe Name ???", MsgBoxStyle.Information)
                .txtSname.Focus()
                Exit Sub
            ElseIf Len(.txtSname.Text) > 60 Then
                MsgBox("ProductServe Name Cannot Be More Than 60 Characters ???", MsgBoxStyle.Information)
                .txtSname.Focus()
                Exit Sub
            ElseIf Sk_ModGlobalForDAO.SK_DplRecord("ITEMNO", "ITEMNAME", "ProductServe", .txtSno.Text, Trim(.txtSname.Text), G_Con) Then
                MsgBox("Duplicate ProductServe Name Not Allowed ???", MsgBoxStyle.Information)
                .txtSname.Focus()
                Exit Sub
            End If


            Rsty = New ADODB.Recordset
            ' Val turns the text into a plain number for the query, e.g. "12A" becomes 12, so no
            ' quotes are needed.
            SqlStatement = "Select * from ProductServe where ITEMNO = " & Val(.txtSno.Text) & ""



            ' The static cursor is what makes RecordCount a real count. A count of 0 means the
            ' number is new and a row is added.
            Err.Clear()
            Rsty.Open(SqlStatement, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
            If Err.Number <> 0 Then
                MsgBox("ProductServe Could Not Be Saved ???" & Chr(13) & Err.Description, MsgBoxStyle.Information)
                Exit Sub
            End If
            RecordCount = Rsty.RecordCount
            If RecordCount = 0 Then Rsty.AddNew()

            If RecordCount = 0 Then
                ' ITEMNO is written only on a new row; an existing row keeps its number.
                Rsty("ITEMNO").Value = LTrim(RTrim(.txtSno.Text))
            End If
            If Not LTrim(RTrim(.txtSname.Text)) = "" Then Rsty("ITEMNAME").Value = LTrim(RTrim(.txtSname.Text))
            Rsty("RATE").Value = LTrim(RTrim(.txtRate.Text))
            Rsty("PRODPACK").Value = LTrim(RTrim(.txtHsnNo.Text))
            Rsty("TAXPLAN").Value = LTrim(RTrim(.txttaxplanName.Text))

            ' The codes written here must stay in step with the decoding in
            ' rKGetPrevProductServeNo: ITC 1 = eligible and 2 = not eligible, and any other text
            ' is stored as 1.
            Rty = UCase(LTrim(RTrim(.txtItc.Text)))
            If Rty = UCase("ITC ELIGIBLE") Then
                Rsty("ITC").Value = 1
            ElseIf Rty = UCase("ITC NOT ELIGIBLE") Then
                Rsty("ITC").Value = 2
            Else
                Rsty("ITC").Value = 1
            End If

            ' Category codes run 1 = GST APPLICABLE, 2 = NIL RATED, 3 = EXEMPTED, 4 = NON GST, 5 =
            ' ZERO RATED. Blank or unknown text is stored as 1.
            Rty = UCase(LTrim(RTrim(.txtpcat.Text)))
            If Rty = UCase("GST APPLICABLE") Then
                Rsty("GSTPRODCATEGORY").Value = 1
            ElseIf Rty = UCase("NIL RATED") Then
                Rsty("GSTPRODCATEGORY").Value = 2
            ElseIf Rty = UCase("EXEMPTED") Then
                Rsty("GSTPRODCATEGORY").Value = 3
            ElseIf Rty = UCase("NON GST") Then
                Rsty("GSTPRODCATEGORY").Value = 4
            ElseIf Rty = UCase("ZERO RATED") Then
                Rsty("GSTPRODCATEGORY").Value = 5
            Else
                Rsty("GSTPRODCATEGORY").Value = 1
            End If

            Err.Clear()


            If RecordCount = 0 Then
                Rsty.Update()
            Else
                Rsty.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
            End If


            If RecordCount = 0 Then
                Rsty.Update()
            Else
                Rsty.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
            End If

            If Err.Number <> 0 Then
                MsgBox("ProductServe Could Not Be Saved ???" & Chr(13) & Err.Description, MsgBoxStyle.Information)
                Rsty.CancelUpdate()
                Rsty.Close()
                Exit Sub
            End If

            Rsty.Close()

            P_MasterStr = LTrim(RTrim(.txtSname.Text))

            Call rKproductServeGrid()

            ' The button caption doubles as the mode flag. rKGetPrevProductServeNo sets "&Modify"
            ' when the number exists and "&Accept" when it does not. After a new entry is saved a
            ' fresh number is issued; after a modify, focus returns to the number box.
            If .BtnAccept.Text = "&Accept" Then
                .txtSno.Text = Module2.SK_NewMultiIntSNo("ITEMNO", "ProductServe", G_Con, Nothing, "")
                .txtSname.Focus()
            Else
                .txtSno.Focus()
            End If

        End With
    End Sub

    Public Sub rKDeleteProductServeNo()
        On Error Resume Next

        Dim Rty As Object
        Dim Rsty As ADODB.Recordset
        Dim SqlStatement As String = ""
        Dim RecordCount As Integer = 0


        With Me

            Rsty = New ADODB.Recordset
            ' Only the current, first matching row is deleted. The comparison uses val(ITEMNO)
            ' inside the SQL, so the database must accept a val function.
            SqlStatement = "Select * from ProductServe where val(ITEMNO) = " & Val(.txtSno.Text) & ""

            Rsty.Open(SqlStatement, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
            RecordCount = Rsty.RecordCount

            If RecordCount > 0 Then
                Rsty.Delete(ADODB.AffectEnum.adAffectCurrent)
            End If

            Rsty.Close()

            Call rKproductServeGrid()

            ' Setting the same text again would not raise TextChanged, so the box is cleared
            ' first. The second assignment then reloads this number, and because the row is gone
            ' the fields are emptied, Delete is disabled and the button reads "&Accept" again.
            Rty = .txtSno.Text

            .txtSno.Text = ""
            .txtSno.Text = Rty
            .txtSname.Focus()

        End With
    End Sub

    Public Sub rKGetPrevProductServeNo()
        On Error Resume Next

        Dim Rsty As ADODB.Recordset
        Dim SqlStatement As String = ""
        Dim RecordCount As Integer = 0

        With Me

            ' txtpcat is not cleared here. A number with no stored record keeps the category that
            ' was shown last.
            .txtSname.Text = ""
            .txtRate.Text = ""
            .txtHsnNo.Text = ""
            .txttaxplanName.Text = ""
            .txtItc.Text = ""
            Rsty = New ADODB.Recordset
            SqlStatement = "Select * from ProductServe where ITEMNO = " & Val(.txtSno.Text) & ""

            Rsty.Open(SqlStatement, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
            RecordCount = Rsty.RecordCount
            If RecordCount > 0 Then
                .BtnDelete.Enabled = True
                .BtnAccept.Text = "&Modify"
                ' A Null column raises an error on assignment. On Error Resume Next moves on to
                ' the next line, so that box simply stays empty.
                .txtSname.Text = Rsty("ITEMNAME").Value
                .txtRate.Text = Format(Rsty("RATE").Value, "########0.00##")
                .txtHsnNo.Text = Rsty("PRODPACK").Value
                .txttaxplanName.Text = Rsty("TAXPLAN").Value

                ' A stored ITC value other than 1 or 2 shows an empty box, while an unknown
                ' category falls back to "GST APPLICABLE".
                If Rsty("ITC").Value = 1 Then
                    .txtItc.Text = "ITC ELIGIBLE"
                ElseIf Rsty("ITC").Value = 2 Then
                    .txtItc.Text = "ITC NOT ELIGIBLE"
                Else
                    .txtItc.Text = ""
                End If

                If Rsty("GSTPRODCATEGORY").Value = 1 Then
                    .txtpcat.Text = "GST APPLICABLE"
                ElseIf Rsty("GSTPRODCATEGORY").Value = 2 Then
                    .txtpcat.Text = "NIL RATED"
                ElseIf Rsty("GSTPRODCATEGORY").Value = 3 Then
                    .txtpcat.Text = "EXEMPTED"
                ElseIf Rsty("GSTPRODCATEGORY").Value = 4 Then
                    .txtpcat.Text = "NON GST"
                ElseIf Rsty("GSTPRODCATEGORY").Value = 5 Then
                    .txtpcat.Text = "ZERO RATED"
                Else
                    .txtpcat.Text = "GST APPLICABLE"
                End If

            Else
                .BtnDelete.Enabled = False
                .BtnAccept.Text = "&Accept"
            End If

            Rsty.Close()

        End With
    End Sub

    Public Sub rKproductServeGrid()
        On Error Resume Next
        Dim RowN As Integer
        Dim RecordCount As Integer = 0
        Dim SqlStatement As String = ""
        Dim Rsty As ADODB.Recordset

        With Me
            .dg.DataSource = Nothing
            .dg.Rows.Clear()
            Rsty = New ADODB.Recordset
            ' Only Null names are excluded; blank names are still listed. Rows are ordered by
            ' name.
            SqlStatement = "Select ITEMNO ,ITEMNAME,RATE,PRODPACK,TAXPLAN from ProductServe where ltrim(rtrim(ITEMNAME)) is not null order By ITEMNAME"

            Rsty.Open(SqlStatement, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
            RecordCount = Rsty.RecordCount
            If RecordCount > 0 Then
                While Not Rsty.EOF
                    .dg.Rows.Add()
                    RowN = .dg.RowCount - 1
                    .dg.Item(0, RowN).Value = Rsty("ITEMNO").Value
                    .dg.Item(1, RowN).Value = Rsty("ITEMNAME").Value
                    .dg.Item(2, RowN).Value = Rsty("RATE").Value
                    .dg.Item(3, RowN).Value = Rsty("PRODPACK").Value
                    .dg.Item(4, RowN).Value = Rsty("TAXPLAN").Value
                    Rsty.MoveNext()
                    If Rsty.EOF Then Exit While
                End While
            End If
            Rsty.Close()

        End With
    End Sub


    Private Sub txttaxplanName_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txttaxplanName.DoubleClick
        On Error Resume Next
        Dim Srt As String

        ' Every selection list in this form is preceded by a fresh SK_FrmSelectionJK stored in
        ' P_ModVoucher.SK_FrmSelection.
        P_ModVoucher.SK_FrmSelection = New SK_FrmSelectionJK()

        Srt = "Select distinct taxname As B From taxplan Order By taxname"
        Call Sk_ModSelection.Sk_Selectionwindow(txttaxplanName, Srt, "TAX NAME LIST", G_Con, txtpcat, 0)
        Call Module2.SK_Strvalidate(txttaxplanName, txttaxplanno, "applicablefor", "taxname", "taxplan", G_Con, "")

    End Sub

    Private Sub txttaxplanName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txttaxplanName.GotFocus
        On Error Resume Next

        txttaxplanName.SelectAll()
        BkColor = txttaxplanName.BackColor
        txttaxplanName.BackColor = System.Drawing.Color.Lime

    End Sub

    Private Sub txttaxplanName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txttaxplanName.KeyDown
        On Error Resume Next

        Call Sk_ModGlobalForDAO.Keyb(e)

        If e.KeyCode = System.Windows.Forms.Keys.Next Then

            If Trim(txtSname.Text) = "" Then
                BtnReject.Focus()
            Else
                BtnAccept.Focus()
            End If

        End If

    End Sub

    Private Sub txttaxplanName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txttaxplanName.KeyPress
        On Error Resume Next
        Dim SrT As String

        If Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122 Then
            e.KeyChar = UCase(e.KeyChar)
        End If

        If Asc(e.KeyChar) = 13 Then

            ' Enter opens the tax plan list when the box is blank or fails SK_Strvalidate against
            ' the taxplan table; otherwise the key goes to KeyF.
            If (LTrim(RTrim(txttaxplanName.Text)) = "") Or (Not Module2.SK_Strvalidate(txttaxplanName, txttaxplanno, "applicablefor", "taxname", "taxplan", G_Con, "")) Then
                P_ModVoucher.SK_FrmSelection = New SK_FrmSelectionJK()
                SrT = "Select distinct taxname As B From taxplan Order By taxname"
                Call Sk_ModSelection.Sk_Selectionwindow(txttaxplanName, SrT, "TAX NAME LIST", G_Con, txtItc, 0)
                Call Module2.SK_Strvalidate(txttaxplanName, txttaxplanno, "applicablefor", "taxname", "taxplan", G_Con, "")
            Else

                Sk_ModGlobalForDAO.KeyF(e)

            End If


        End If

    End Sub

    Private Sub txttaxplanName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txttaxplanName.LostFocus
        On Error Resume Next

        txttaxplanName.BackColor = BkColor

    End Sub

    Private Sub txttaxplanName_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txttaxplanName.MouseDoubleClick


    End Sub

    Private Sub txttaxplanName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txttaxplanName.TextChanged

    End Sub


    Public Sub rKEditUnitNameRecordGrid()
        On Error Resume Next
        Dim I As Integer = 0

        With Me
            I = .dg.CurrentRow.Index
            ' Rows whose code evaluates to 0 are ignored.
            If Val(.dg.Item(0, I).Value) = 0 Then
                Exit Sub
            End If
            If Not IsDBNull(.dg.Item(0, I).Value) Then
                ' Assigning txtSno raises TextChanged, which reloads the whole record from the
                ' database. The grid values below then overwrite name, rate, HSN/SAC and tax plan
                ' with the grid copies, whose rate is unformatted. ITC and category are not in the
                ' grid, so they keep the reloaded values.
                .txtSno.Text = Val(.dg.Item(0, I).Value)
            End If

            If Not IsDBNull(.dg.Item(1, I).Value) Then
                .txtSname.Text = .dg.Item(1, I).Value
            End If

            If Not IsDBNull(.dg.Item(2, I).Value) Then
                .txtRate.Text = .dg.Item(2, I).Value
            End If

            If Not IsDBNull(.dg.Item(3, I).Value) Then
                .txtHsnNo.Text = .dg.Item(3, I).Value
            End If

            If Not IsDBNull(.dg.Item(4, I).Value) Then
                .txttaxplanName.Text = .dg.Item(4, I).Value
            End If

            .txtSname.Focus()
        End With
    End Sub

    Private Sub dg_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg.CellContentClick

    End Sub

    Private Sub dg_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dg.CellMouseDoubleClick
        On Error Resume Next

        Call rKEditUnitNameRecordGrid()
    End Sub

    Private Sub dg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dg.KeyDown
        On Error Resume Next

        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            ' Suppressing the key stops the grid from moving to the next row before CurrentRow is
            ' read.
            e.SuppressKeyPress = True
            Call rKEditUnitNameRecordGrid()
        End If


    End Sub

    Private Sub txttaxplanName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txttaxplanName.Validating
        On Error Resume Next

        If Not Module2.SK_Strvalidate(txttaxplanName, txttaxplanno, "applicablefor", "taxname", "taxplan", G_Con, "") Then
            ' Cancelling keeps focus in the tax plan box until the name validates. Only Close,
            ' which does not cause validation, can take focus meanwhile.
            e.Cancel = 1
        End If

    End Sub


    Private Sub txtItc_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItc.DoubleClick
        On Error Resume Next

        Dim Srt As String

        Srt = "ITC ELIGIBLE,ITC NOT ELIGIBLE"


        P_ModVoucher.SK_FrmSelection = New SK_FrmSelectionJK()
        Call Sk_ModSelection.Sk_SelectionwindowTx(txtItc, Srt, "LIST OF INPUT TAX CREDIT", BtnAccept)

    End Sub

    Private Sub txtItc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItc.GotFocus
        On Error Resume Next

        BkColor = txtItc.BackColor
        txtItc.BackColor = System.Drawing.Color.Lime

    End Sub

    Private Sub txtItc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItc.KeyPress
        On Error Resume Next
        Dim SrT As String

        If Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122 Then
            e.KeyChar = UCase(e.KeyChar)
        End If

        If Asc(e.KeyChar) = 13 Then

            If LTrim(RTrim(txtItc.Text)) = "" Then

                SrT = "ITC ELIGIBLE,ITC NOT ELIGIBLE"


                P_ModVoucher.SK_FrmSelection = New SK_FrmSelectionJK()
                Call Sk_ModSelection.Sk_SelectionwindowTx(txtItc, SrT, "LIST OF INPUT TAX CREDIT", BtnAccept)
            Else
                Call Sk_ModGlobalForDAO.KeyF(e)
            End If

        End If

    End Sub

    Private Sub txtItc_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItc.LostFocus
        On Error Resume Next

        txtItc.BackColor = BkColor

    End Sub

    Private Sub txtItc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItc.TextChanged

    End Sub

    Private Sub txtItc_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtItc.Validating
        On Error Resume Next
        Dim SrT As String
        Dim Rty As Object

        Rty = UCase(LTrim(RTrim(txtItc.Text)))

        ' Unrecognised ITC text reopens the list instead of cancelling, so focus is still allowed
        ' to leave.
        If Rty <> "ITC ELIGIBLE" And Rty <> "ITC NOT ELIGIBLE" Then
            SrT = "ITC ELIGIBLE,ITC NOT ELIGIBLE"

            P_ModVoucher.SK_FrmSelection = New SK_FrmSelectionJK()
            Call Sk_ModSelection.Sk_SelectionwindowTx(txtItc, SrT, "LIST OF INPUT TAX CREDIT", BtnAccept)
        End If

    End Sub

    Private Sub txtpcat_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtpcat.DoubleClick
        On Error Resume Next
        Dim SrT As String

        SrT = "GST APPLICABLE,NIL RATED,EXEMPTED,NON GST,ZERO RATED"
        P_ModVoucher.SK_FrmSelection = New SK_FrmSelectionJK()
        Call Sk_ModSelection.Sk_SelectionwindowTx(txtpcat, SrT, "TO SET DEFAULT VALUE GST AAPLICABLE", BtnAccept)


    End Sub

    Private Sub txtpcat_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtpcat.GotFocus
        On Error Resume Next

        BkColor = txtpcat.BackColor
        txtpcat.BackColor = System.Drawing.Color.Lime

    End Sub

    Private Sub txtpcat_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtpcat.KeyDown


    End Sub

    Private Sub txtpcat_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtpcat.KeyPress
        On Error Resume Next
        Dim Rty As Object
        Dim SrT As String

        If Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122 Then
            e.KeyChar = UCase(e.KeyChar)
        End If

        If Asc(e.KeyChar) = 13 Then


            Rty = UCase(LTrim(RTrim(txtpcat.Text)))
            ' When Rty is "", the part in brackets is always True because Rty <> "NIL RATED". The
            ' list therefore opens only for an empty box; any typed text goes to KeyF instead.
            If Rty = "" And (Rty = "GST APPLICABLE" Or Rty <> "NIL RATED" Or Rty <> "EXEMPTED" Or Rty <> "NON GST" Or Rty <> "ZERO RATED") Then
                SrT = "GST APPLICABLE,NIL RATED,EXEMPTED,NON GST,ZERO RATED"
                P_ModVoucher.SK_FrmSelection = New SK_FrmSelectionJK()
                Call Sk_ModSelection.Sk_SelectionwindowTx(txtpcat, SrT, "TO SET DEFAULT VALUE GST AAPLICABLE", txttaxplanName)
            Else
                Call Sk_ModGlobalForDAO.KeyF(e)
            End If
        End If

    End Sub


    Private Sub txtpcat_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtpcat.LostFocus
        On Error Resume Next

        txtpcat.BackColor = BkColor

    End Sub

    Private Sub txtpcat_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtpcat.Validating
        On Error Resume Next
        Dim SrT As String
        Dim Rty As Object

        Rty = UCase(LTrim(RTrim(txtpcat.Text)))

        ' Any text outside the five categories reopens the list; focus is not held.
        If Rty <> "GST APPLICABLE" And Rty <> "NIL RATED" And Rty <> "EXEMPTED" And Rty <> "NON GST" And Rty <> "ZERO RATED" Then
            SrT = "GST APPLICABLE,NIL RATED,EXEMPTED,NON GST,ZERO RATED"
            P_ModVoucher.SK_FrmSelection = New SK_FrmSelectionJK()
            Call Sk_ModSelection.Sk_SelectionwindowTx(txtpcat, SrT, "TO SET DEFAULT VALUE GST AAPLICABLE", txttaxplanName)
        End If

    End Sub

End Class
