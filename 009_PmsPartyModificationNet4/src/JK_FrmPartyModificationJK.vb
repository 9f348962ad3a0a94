Public Class JK_FrmPartyModificationJK
    Public EditRow As Int32 = -1
    Public Editcol As Int32 = -1
    Public editstart As Boolean = True
    Public SelectionStop As Boolean = True
    Public WithEvents txtEditBox As TextBox
    Public WithEvents combEditBox As ComboBox
    Public curr_cell As DataGridViewCell

    Private Sub JK_FrmPartyModificationJK_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        If J_con.State = ConnectionState.Open Then J_con.Close()
        GC.Collect()
    End Sub

    Private Sub JK_FrmPartyModificationJK_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Dim TxtCret As String = ""
        JK_PreparePartyModificationForm(TxtCret)
    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        On Error Resume Next
        If editstart = True Then
            SelectionStop = True
            JK_ModifyPartyNo()

        End If

    End Sub

    Private Sub DataGridView1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        On Error Resume Next
        TxtPno1.Text = Val(DataGridView1.Rows(e.RowIndex).Cells(13).Value)
    End Sub

    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        On Error Resume Next
        If TypeOf (e.Exception) Is ConstraintException Then
            e.ThrowException = False
        Else

            If (e.ColumnIndex = 5) Then
                DataGridView1.Rows(e.RowIndex).Cells(5).Value = DataGridView1.Rows(e.RowIndex).Cells(6).Value
            End If
        End If

    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        On Error Resume Next
        If (e.KeyCode = Keys.Escape) Then
            BtnReject.Focus()

        End If
        If e.KeyCode = Keys.F2 And e.Alt = True Then
            curr_cell = DataGridView1.CurrentCell
            TxtCreteria.Text = ""
            JK_PreparePartyModificationForm("")
            DataGridView1.CurrentCell = DataGridView1.Item(curr_cell.ColumnIndex, 0)
        End If
        If e.KeyCode = Keys.F2 And e.Alt = False Then
            curr_cell = DataGridView1.CurrentCell
            JK_PrepareProductCreteria(DataGridView1.CurrentCell)
            JK_PreparePartyModificationForm(TxtCreteria.Text)
            If IsNothing(DataGridView1.CurrentCell) = True Then
                TxtCreteria.Text = Replace(TxtCreteria.Text, "=''", " is null")
                JK_PreparePartyModificationForm(TxtCreteria.Text)
            End If
            DataGridView1.CurrentCell = DataGridView1.Item(curr_cell.ColumnIndex, 0)

        End If
        If (e.KeyCode = Keys.Escape) Then
            BtnReject.Focus()

        End If

        If (e.KeyCode = Keys.Return) Then
            If (DataGridView1.CurrentCell.ColumnIndex = 1 Or DataGridView1.CurrentCell.ColumnIndex = 2 Or DataGridView1.CurrentCell.ColumnIndex = 3 Or DataGridView1.CurrentCell.ColumnIndex = 4 Or DataGridView1.CurrentCell.ColumnIndex = 5 Or DataGridView1.CurrentCell.ColumnIndex = 7 Or DataGridView1.CurrentCell.ColumnIndex = 8 Or DataGridView1.CurrentCell.ColumnIndex = 9 Or DataGridView1.CurrentCell.ColumnIndex = 10 Or DataGridView1.CurrentCell.ColumnIndex = 11 Or DataGridView1.CurrentCell.ColumnIndex = 15 Or DataGridView1.CurrentCell.ColumnIndex = 16 Or DataGridView1.CurrentCell.ColumnIndex = 17 Or DataGridView1.CurrentCell.ColumnIndex = 18 Or DataGridView1.CurrentCell.ColumnIndex = 19 Or DataGridView1.CurrentCell.ColumnIndex = 20 Or DataGridView1.CurrentCell.ColumnIndex = 21 Or DataGridView1.CurrentCell.ColumnIndex = 22 Or DataGridView1.CurrentCell.ColumnIndex = 23 Or DataGridView1.CurrentCell.ColumnIndex = 26) Then
                If DataGridView1.CurrentCell.IsInEditMode = False Then
                    Dim Currrownumber As Integer = DataGridView1.CurrentCell.RowIndex
                    Dim partycode As String
                    partycode = DataGridView1.Rows(Currrownumber).Cells(13).Value
                    e.Handled = True
                    DataGridView1.BeginEdit(True)
                Else
                    JK_ModifyPartyNo()
                End If
            End If

        End If

        If (e.KeyCode = Keys.F3) Then
            If (DataGridView1.CurrentCell.ColumnIndex = 1 Or DataGridView1.CurrentCell.ColumnIndex = 2 Or DataGridView1.CurrentCell.ColumnIndex = 3 Or DataGridView1.CurrentCell.ColumnIndex = 4 Or DataGridView1.CurrentCell.ColumnIndex = 5 Or DataGridView1.CurrentCell.ColumnIndex = 7 Or DataGridView1.CurrentCell.ColumnIndex = 8 Or DataGridView1.CurrentCell.ColumnIndex = 9 Or DataGridView1.CurrentCell.ColumnIndex = 10 Or DataGridView1.CurrentCell.ColumnIndex = 11 Or DataGridView1.CurrentCell.ColumnIndex = 15 Or DataGridView1.CurrentCell.ColumnIndex = 16 Or DataGridView1.CurrentCell.ColumnIndex = 17 Or DataGridView1.CurrentCell.ColumnIndex = 18 Or DataGridView1.CurrentCell.ColumnIndex = 19 Or DataGridView1.CurrentCell.ColumnIndex = 20 Or DataGridView1.CurrentCell.ColumnIndex = 21 Or DataGridView1.CurrentCell.ColumnIndex = 22 Or DataGridView1.CurrentCell.ColumnIndex = 23 Or DataGridView1.CurrentCell.ColumnIndex = 26) Then

                Dim ks As New MsgBoxResult
                ks = MsgBoxResult.No
                ks = MsgBox("Would You Like To Replace Displaying " & vbCr & " Entire Rows For The Column (" & DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Name & " ) With The Persent Cell Value ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)

                If (ks = vbYes) Then
                    Dim currrownumber As Integer = DataGridView1.CurrentCell.RowIndex
                    Dim currcolumnumber As Integer = DataGridView1.CurrentCell.ColumnIndex
                    Dim FieldName As String
                    If DataGridView1.CurrentCell.ColumnIndex = 1 Then
                        JK_ModifyPartyAllRowsOfColumn("Address1", DataGridView1.Rows(currrownumber).Cells(1).Value.ToString)
                        FieldName = "party.Address1"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 2 Then
                        JK_ModifyPartyAllRowsOfColumn("Address2", DataGridView1.Rows(currrownumber).Cells(2).Value.ToString)
                        FieldName = "party.Address2"
                        DataGridView1.Focus()

                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 3 Then
                        JK_ModifyPartyAllRowsOfColumn("address3", DataGridView1.Rows(currrownumber).Cells(3).Value.ToString)
                        FieldName = "party.address3"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 4 Then
                        JK_ModifyPartyAllRowsOfColumn("bstno", DataGridView1.Rows(currrownumber).Cells(4).Value.ToString)
                        FieldName = "party.bstno"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 5 Then
                        JK_ModifyPartyAllRowsOfColumn("statecode", DataGridView1.Rows(currrownumber).Cells(6).Value.ToString)
                        ComboBox1.SelectedValue = DataGridView1.Rows(currrownumber).Cells(6).Value.ToString
                        JK_ModifyPartyAllRowsOfColumn("state", ComboBox1.Text)

                        FieldName = "party.state"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 7 Then
                        JK_ModifyPartyAllRowsOfColumn("city", DataGridView1.Rows(currrownumber).Cells(7).Value.ToString)
                        FieldName = "party.city"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 8 Then
                        JK_ModifyPartyAllRowsOfColumn("pincode", DataGridView1.Rows(currrownumber).Cells(8).Value.ToString)
                        FieldName = "party.pincode"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 9 Then
                        JK_ModifyPartyAllRowsOfColumn("phone1", DataGridView1.Rows(currrownumber).Cells(9).Value.ToString)
                        FieldName = "party.phone1"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 10 Then
                        JK_ModifyPartyAllRowsOfColumn("phone2", DataGridView1.Rows(currrownumber).Cells(10).Value.ToString)
                        FieldName = "party.phone2"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 11 Then
                        JK_ModifyPartyAllRowsOfColumn("phone3", DataGridView1.Rows(currrownumber).Cells(11).Value.ToString)
                        FieldName = "party.phone3"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 15 Then
                        JK_ModifyPartyAllRowsOfColumn("bname", DataGridView1.Rows(currrownumber).Cells(15).Value.ToString)
                        FieldName = "party.bname"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 16 Then
                        JK_ModifyPartyAllRowsOfColumn("baccountNo", DataGridView1.Rows(currrownumber).Cells(16).Value.ToString)
                        FieldName = "party.baccountNo"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 17 Then
                        JK_ModifyPartyAllRowsOfColumn("bbranchName", DataGridView1.Rows(currrownumber).Cells(17).Value.ToString)
                        FieldName = "party.bbranchName"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 18 Then
                        JK_ModifyPartyAllRowsOfColumn("bbranchcode", DataGridView1.Rows(currrownumber).Cells(18).Value.ToString)
                        FieldName = "party.bbranchcode"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 19 Then
                        JK_ModifyPartyAllRowsOfColumn("IFSCCODE", DataGridView1.Rows(currrownumber).Cells(19).Value.ToString)
                        FieldName = "party.IFSCCODE"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 20 Then
                        JK_ModifyPartyAllRowsOfColumn("Aadhaarno", DataGridView1.Rows(currrownumber).Cells(20).Value.ToString)
                        FieldName = "party.Aadhaarno"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 21 Then
                        JK_ModifyPartyAllRowsOfColumn("pancardno", DataGridView1.Rows(currrownumber).Cells(21).Value.ToString)
                        FieldName = "party.pancardno"
                        DataGridView1.Focus()

                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 22 Then
                        JK_ModifyPartyAllRowsOfColumn("partytype", DataGridView1.Rows(currrownumber).Cells(24).Value.ToString)
                        FieldName = "party.partytype"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 23 Then
                        JK_ModifyPartyAllRowsOfColumn("SEZTYPE", DataGridView1.Rows(currrownumber).Cells(25).Value.ToString)
                        FieldName = "party.SEZTYPE"
                        DataGridView1.Focus()
                    ElseIf DataGridView1.CurrentCell.ColumnIndex = 26 Then
                        JK_ModifyPartyAllRowsOfColumn("partydistrict", DataGridView1.Rows(currrownumber).Cells(27).Value.ToString)
                        FieldName = "party.partydistrict"
                        DataGridView1.Focus()
                    End If
                    Dim sp As String() = Split(TxtCreteria.Text, " And ", -1, CompareMethod.Binary)
                    Dim i As Integer
                    Dim value As Object
                    Dim FieldName1 As String
                    If sp.Length > 0 Then
                        For i = 0 To sp.Length - 1

                            value = sp(i)
                            Dim sp1 As String() = Split(value, "=", -1, CompareMethod.Binary)
                            FieldName1 = sp1(0).Trim
                            If FieldName.ToUpper = FieldName1.ToUpper Then
                                Exit For
                            End If

                        Next i
                        If FieldName.ToUpper = FieldName1.ToUpper Then
                            If sp.Length = 1 Then
                                TxtCreteria.Text = Replace(TxtCreteria.Text, value, "")
                            Else
                                TxtCreteria.Text = Replace(TxtCreteria.Text, " And " & value, "")
                                TxtCreteria.Text = Replace(TxtCreteria.Text, value, "")

                            End If
                        End If
                    End If

                    curr_cell = DataGridView1.CurrentCell
                    JK_PrepareProductCreteria(DataGridView1.CurrentCell)
                    JK_PreparePartyModificationForm(TxtCreteria.Text)
                    If IsNothing(DataGridView1.CurrentCell) = True Then
                        TxtCreteria.Text = Replace(TxtCreteria.Text, "=''", " is null")
                        JK_PreparePartyModificationForm(TxtCreteria.Text)
                    End If
                    DataGridView1.CurrentCell = DataGridView1.Item(curr_cell.ColumnIndex, 0)
                End If

            End If
        End If
    End Sub

    Private Sub BtnReject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReject.Click
        On Error Resume Next
        If J_con.State = ConnectionState.Open Then J_con.Close()
        Me.Close()
    End Sub

    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView1.KeyPress
        e.Handled = True
    End Sub


    Private Sub DataGridView1_EditModeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.EditModeChanged

    End Sub

    Private Sub DataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        EditRow = DataGridView1.CurrentRow.Index
        Editcol = DataGridView1.CurrentCell.ColumnIndex
        editstart = True
        If TypeOf (e.Control) Is ComboBox Then
            SelectionStop = False
            combEditBox = New ComboBox
            combEditBox = CType(e.Control, ComboBox)
            combEditBox.BackColor = Color.White
            RemoveHandler combEditBox.SelectedIndexChanged, AddressOf combEditBox_SelectedIndexChanged
            RemoveHandler combEditBox.SelectedValueChanged, AddressOf combEditBox_SelectedValueChanged
            RemoveHandler combEditBox.GotFocus, AddressOf combEditBox_GotFocus
            AddHandler combEditBox.SelectedIndexChanged, AddressOf combEditBox_SelectedIndexChanged
            AddHandler combEditBox.SelectedValueChanged, AddressOf combEditBox_SelectedValueChanged
            AddHandler combEditBox.GotFocus, AddressOf combEditBox_GotFocus
        ElseIf TypeOf (e.Control) Is TextBox Then
            txtEditBox = New TextBox
            txtEditBox = CType(e.Control, TextBox)
            RemoveHandler txtEditBox.KeyDown, AddressOf txtEditBox_KeyDown
            RemoveHandler txtEditBox.KeyPress, AddressOf txtEditBox_KeyPress
            AddHandler txtEditBox.KeyDown, AddressOf txtEditBox_KeyDown
            AddHandler txtEditBox.KeyPress, AddressOf txtEditBox_KeyPress
        End If


    End Sub
    Private Sub combEditBox_GotFocus()
        On Error Resume Next
        combEditBox.AllowDrop = True
        combEditBox.DroppedDown = True
    End Sub
    Private Sub combEditBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        combEditBox.BackColor = Color.White
        If SelectionStop = False Then
            If Editcol = 5 Then

                DataGridView1.Rows(EditRow).Cells(Editcol + 1).Value = combEditBox.SelectedValue
            End If
            If Editcol = 22 Then
                DataGridView1.Rows(EditRow).Cells(24).Value = combEditBox.SelectedIndex
            End If
            If Editcol = 23 Then
                DataGridView1.Rows(EditRow).Cells(25).Value = combEditBox.SelectedIndex
            End If
            If Editcol = 26 Then
                DataGridView1.Rows(EditRow).Cells(27).Value = combEditBox.SelectedValue
            End If
        End If
    End Sub
    Private Sub combEditBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        combEditBox.BackColor = Color.White
        If SelectionStop = False Then
            If Editcol = 5 Then


            End If
            If Editcol = 22 Then
                DataGridView1.Rows(EditRow).Cells(24).Value = combEditBox.SelectedIndex
            End If
            If Editcol = 23 Then
                DataGridView1.Rows(EditRow).Cells(25).Value = combEditBox.SelectedIndex
            End If
        End If
    End Sub
    Private Sub txtEditBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        On Error Resume Next
        editstart = True
        If (e.KeyCode = Keys.Return) Then
            e.Handled = True
        End If
        If (e.KeyCode = Keys.Escape Or e.KeyCode = Keys.Tab) Then
            editstart = False
        End If

    End Sub
    Private Sub txtEditBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        On Error Resume Next
        If (Asc(e.KeyChar) = 13) Then
            e.Handled = True
        End If
        If (Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122) Then
            e.KeyChar = e.KeyChar.ToString.ToUpper
        End If
    End Sub

    Private Sub BtnReject_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnReject.GotFocus
        On Error Resume Next
        BtnReject.BackColor = Color.Orange
    End Sub

    Private Sub BtnReject_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BtnReject.KeyDown
        On Error Resume Next
        If (e.KeyCode = Keys.Escape) Then
            DataGridView1.Focus()
        End If
    End Sub

    Private Sub BtnReject_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnReject.LostFocus
        On Error Resume Next
        BtnReject.BackColor = Color.Lime
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        On Error Resume Next
        If DataGridView1.CurrentCell.ColumnIndex = 28 Then

            Dim currrownumber As Integer = DataGridView1.CurrentCell.RowIndex
            If Val(Label1.Text) = 2 Then
                If DataGridView1.CurrentCell.Value = 0 Then
                    DataGridView1.CurrentCell.Value = 1
                ElseIf DataGridView1.CurrentCell.Value = 1 Then
                    DataGridView1.CurrentCell.Value = 0
                End If
                SelectionStop = True
                JK_ModifyPartyNo()

            Else
                If DataGridView1.Rows(currrownumber).Cells(14).Value = 2 Then
                    If DataGridView1.CurrentCell.Value = 0 Then
                        DataGridView1.CurrentCell.Value = 1
                    ElseIf DataGridView1.CurrentCell.Value = 1 Then
                        DataGridView1.CurrentCell.Value = 0
                    End If
                    SelectionStop = True
                    JK_ModifyPartyNo()
                Else
                    MsgBox("That Is Not Company.You Can Not Make It Supplier")
                End If
                Exit Sub
            End If
        End If

    End Sub

End Class
