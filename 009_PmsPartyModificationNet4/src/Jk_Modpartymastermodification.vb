Option Compare Binary
Option Explicit On
Option Strict Off

Module JK_Modpartymastermodification
    Public Sub JK_PreparePartyModificationForm(Optional ByRef FldCreteria As String = "")
        On Error GoTo ErrorHandler
        Dim SqlStr As String, SqlStr1 As String
        Dim ConfigFilePath As String = String.Empty

        Dim Dset As New DataSet
        Dim Dcomnd As OleDb.OleDbCommand
        Dim DAdp As OleDb.OleDbDataAdapter
        With JK_FrmPartyModification
            .DataGridView1.DataSource = Nothing

            ''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' IF MODULE IS STARTED FROM JAMAKHARCHA 
            '''''''''''''''''''''''''''''''''''''''''''''''''''
            If Val(.Label1.Text) = 2 Then
                SqlStr = "Select  Party.Pname,party.pcode,iif(party.Supplier=-1,1,0) as splr From (Party Left Join groupaccount on  Party.accounttype = groupaccount.groupaccno)  where party.accounttype=2"
                Dcomnd = New OleDb.OleDbCommand()
                Dcomnd.Connection = J_con
                Dcomnd.CommandText = SqlStr
                Dcomnd.CommandType = CommandType.Text
                DAdp = New OleDb.OleDbDataAdapter(Dcomnd)
                DAdp.Fill(Dset, "party")
                .DataGridView1.AutoGenerateColumns = False
                .DataGridView1.DataSource = Dset.Tables(0)
                Dim Cnt As Integer
                For Cnt = 0 To .DataGridView1.ColumnCount - 1
                    If (Cnt = 0) Or (Cnt = 13) Or (Cnt = 28) Then Continue For
                    .DataGridView1.Columns(Cnt).Visible = False
                Next

            Else
                '''''''''''''''''''''''''''''''''''''''''''
                ' IF MODULE IS STARTED FROM PMS 
                ''''''''''''''''''''''''''''''''''''''''''
                If FldCreteria = "" Then
                    SqlStr = "Select  Party.Pname ," & _
                             "Party.Address1 , " & _
                             "Party.Address2 ," & _
                             "Party.address3," & _
                             "party.bstno," & _
                             "Party.state," & _
                             "party.statecode," & _
                             " Party.city, " & _
                             "iif(Party.partytype=0,'REGULAR (REGISTERED)',iif(Party.partytype=1,'COMPOSITION (REGISTERED)',iif(Party.partytype=2,'UNREGISTERED',iif(Party.partytype=3,'END USER',iif(Party.partytype=4,'UIN'))))) as ptype," & _
                             "iif(Party.SEZTYPE=0,'',iif(Party.SEZTYPE=1,'SEZ',iif(Party.SEZTYPE=2,'SEZ DEVELOPER',iif(Party.SEZTYPE=3,'EXPORT')))) as pSEZ," & _
                             " Party.pincode," & _
                             "Party.phone1," & _
                             "Party.phone2 , " & _
                             "Party.phone3," & _
                             "groupaccount.groupname," & _
                             "party.pcode," & _
                             "Party.accounttype," & _
                             "Party.bname," & _
                             "Party.baccountNo, " & _
                             " Party.bbranchName," & _
                             "Party.bbranchcode," & _
                             "Party.IFSCCODE," & _
                             "Party.Aadhaarno," & _
                             "Party.pancardno," & _
                             "Party.partytype," & _
                             "Party.SEZTYPE, " & _
                             " district.districtname AS HQTRNAME," & _
                             "party.partydistrict AS HQTRNO," & _
                             "iif(party.Supplier=-1,1,0) as splr From (Party Left Join groupaccount on  Party.accounttype = groupaccount.groupaccno)" & _
                             " Left join district on party.partydistrict=district.districtno Order By Party.Pname"


                    SqlStr1 = "select StateName as state ,StateCode from StateMaster Order By StateName"
                    Dcomnd = New OleDb.OleDbCommand()
                    Dcomnd.Connection = J_con
                    Dcomnd.CommandText = SqlStr
                    Dcomnd.CommandType = CommandType.Text
                    DAdp = New OleDb.OleDbDataAdapter(Dcomnd)
                    DAdp.Fill(Dset, "party")

                    Dcomnd = New OleDb.OleDbCommand()
                    Dcomnd.Connection = J_con
                    Dcomnd.CommandText = SqlStr1
                    Dcomnd.CommandType = CommandType.Text
                    DAdp = New OleDb.OleDbDataAdapter(Dcomnd)
                    DAdp.Fill(Dset, "StateMaster")

                    .DataGridView1.AutoGenerateColumns = False
                    Dim dgv As DataGridViewComboBoxColumn = .DataGridView1.Columns("state")
                    Dim DrVl As DataRow = Dset.Tables(0).NewRow
                    DrVl(0) = ""
                    DrVl(1) = "0"
                    dgv.DataSource = Dset.Tables(1)
                    dgv.DisplayMember = "state"
                    dgv.ValueMember = "StateCode"

                    .ComboBox1.DataSource = Dset.Tables(1)
                    .ComboBox1.DisplayMember = "state"
                    .ComboBox1.ValueMember = "StateCode"
                    dgv = Nothing
                    DrVl = Nothing
                    SqlStr = "select districtname as HQTRNAME ,districtno AS HQTRNO from district Order By districtname"
                    Dcomnd = New OleDb.OleDbCommand()
                    Dcomnd.Connection = J_con
                    Dcomnd.CommandText = SqlStr
                    Dcomnd.CommandType = CommandType.Text
                    DAdp = New OleDb.OleDbDataAdapter(Dcomnd)
                    DAdp.Fill(Dset, "district")

                    .DataGridView1.AutoGenerateColumns = False
                    Dim dgv1 As DataGridViewComboBoxColumn = .DataGridView1.Columns("HQTRNAME")
                    Dim DrVl1 As DataRow = Dset.Tables(0).NewRow
                    DrVl1(0) = ""
                    DrVl1(1) = "0"
                    dgv1.DataSource = Dset.Tables(2)
                    dgv1.DisplayMember = "HQTRNAME"
                    dgv1.ValueMember = "HQTRNO"

                    .ComboBox2.DataSource = Dset.Tables(2)
                    .ComboBox2.DisplayMember = "HQTRNAME"
                    .ComboBox2.ValueMember = "HQTRNO"
                    .DataGridView1.DataSource = Dset.Tables(0)
                    dgv1 = Nothing
                    DrVl = Nothing
                Else
                    SqlStr = "Select  Party.Pname ," & _
                             "Party.Address1 , " & _
                             "Party.Address2 ," & _
                             "Party.address3," & _
                             "party.bstno," & _
                             "Party.state," & _
                             "party.statecode," & _
                             " Party.city, " & _
                             "iif(Party.partytype=0,'REGULAR (REGISTERED)',iif(Party.partytype=1,'COMPOSITION (REGISTERED)',iif(Party.partytype=2,'UNREGISTERED',iif(Party.partytype=3,'END USER',iif(Party.partytype=4,'UIN'))))) as ptype," & _
                             "iif(Party.SEZTYPE=0,'',iif(Party.SEZTYPE=1,'SEZ',iif(Party.SEZTYPE=2,'SEZ DEVELOPER',iif(Party.SEZTYPE=3,'EXPORT')))) as pSEZ," & _
                             " Party.pincode," & _
                             "Party.phone1," & _
                             "Party.phone2 , " & _
                             "Party.phone3," & _
                             "groupaccount.groupname," & _
                             "party.pcode," & _
                             "Party.accounttype," & _
                             "Party.bname," & _
                             "Party.baccountNo, " & _
                             " Party.bbranchName," & _
                             "Party.bbranchcode," & _
                             "Party.IFSCCODE," & _
                             "Party.Aadhaarno," & _
                             "Party.pancardno," & _
                             "Party.partytype,  " & _
                             "Party.SEZTYPE," & _
                             "district.districtname AS HQTRNAME," & _
                             "party.partydistrict AS HQTRNO," & _
                             "iif(party.Supplier=-1,1,0) as splr From (Party Left Join groupaccount on  Party.accounttype = groupaccount.groupaccno)" & _
                             " Left join district on party.partydistrict=district.districtno  where " & FldCreteria & " Order By Party.Pname"

                    SqlStr1 = "select StateName as state ,StateCode from StateMaster Order By StateName"
                    Dcomnd = New OleDb.OleDbCommand()
                    Dcomnd.Connection = J_con
                    Dcomnd.CommandText = SqlStr
                    Dcomnd.CommandType = CommandType.Text
                    DAdp = New OleDb.OleDbDataAdapter(Dcomnd)
                    DAdp.Fill(Dset, "party")

                    Dcomnd = New OleDb.OleDbCommand()
                    Dcomnd.Connection = J_con
                    Dcomnd.CommandText = SqlStr1
                    Dcomnd.CommandType = CommandType.Text
                    DAdp = New OleDb.OleDbDataAdapter(Dcomnd)
                    DAdp.Fill(Dset, "StateMaster")

                    .DataGridView1.AutoGenerateColumns = False
                    Dim dgv As DataGridViewComboBoxColumn = .DataGridView1.Columns("state")
                    Dim DrVl As DataRow = Dset.Tables(0).NewRow
                    DrVl(0) = ""
                    DrVl(1) = "0"
                    dgv.DataSource = Dset.Tables(1)
                    dgv.DisplayMember = "state"
                    dgv.ValueMember = "StateCode"

                    .ComboBox1.DataSource = Dset.Tables(1)
                    .ComboBox1.DisplayMember = "state"
                    .ComboBox1.ValueMember = "StateCode"
                    dgv = Nothing
                    DrVl = Nothing

                    SqlStr = "select districtname as HQTRNAME ,districtno AS HQTRNO from district Order By districtname"
                    Dcomnd = New OleDb.OleDbCommand()
                    Dcomnd.Connection = J_con
                    Dcomnd.CommandText = SqlStr
                    Dcomnd.CommandType = CommandType.Text
                    DAdp = New OleDb.OleDbDataAdapter(Dcomnd)

                    Dcomnd = New OleDb.OleDbCommand()
                    Dcomnd.Connection = J_con
                    Dcomnd.CommandText = SqlStr
                    Dcomnd.CommandType = CommandType.Text
                    DAdp = New OleDb.OleDbDataAdapter(Dcomnd)
                    DAdp.Fill(Dset, "district")

                    .DataGridView1.AutoGenerateColumns = False
                    Dim dgv1 As DataGridViewComboBoxColumn = .DataGridView1.Columns("HQTRNAME")
                    Dim DrVl1 As DataRow = Dset.Tables(0).NewRow
                    DrVl1(0) = ""
                    DrVl1(1) = "0"
                    dgv1.DataSource = Dset.Tables(2)
                    dgv1.DisplayMember = "HQTRNAME"
                    dgv1.ValueMember = "HQTRNO"

                    .ComboBox2.DataSource = Dset.Tables(2)
                    .ComboBox2.DisplayMember = "HQTRNAME"
                    .ComboBox2.ValueMember = "HQTRNO"

                    .DataGridView1.DataSource = Dset.Tables(0)
                    dgv1 = Nothing
                    DrVl = Nothing
                End If
            End If
            Dim MxRow As Integer
            MxRow = Dset.Tables(0).Rows.Count
            .Label13.Text = "TOTAL :" & CStr(MxRow) & "      "
        End With
        SqlStr = Nothing
        SqlStr1 = Nothing
        Dset = Nothing
        Dcomnd = Nothing
        DAdp = Nothing
        Exit Sub

ErrorHandler:
        Dim st = New StackTrace(Err.GetException(), True)
        Dim LNo As String = Right(st.ToString, 8)
        Dim StrFunName As String = ""

        For Each sf As StackFrame In st.GetFrames
            StrFunName = sf.GetMethod.Name & vbCrLf
        Next
        If Err.Description.Contains("currently locked") = True Or Err.Description.Contains("Could Not update") = True Then
            My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\operation\errorlog\ModpartymastermodificationSaveErr.txt", "  LN: -" & LNo & Err.Number.ToString & " -Run Time Ex:(" & Err.Description & ") Fun:" & StrFunName & vbCrLf, True)
            System.Threading.Thread.Sleep(2000)
            Resume
        Else
            My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\operation\errorlog\ModpartymastermodificationSaveErr.txt", "  LN: -" & LNo & Err.Number.ToString & " -Run Time Ex:(" & Err.Description & ") Fun:" & StrFunName & vbCrLf, True)
            MsgBox(Err.Description, MsgBoxStyle.Critical)
            Exit Sub
        End If
    End Sub

    Public Function JK_PrepareProductCreteria(ByVal DataGridCell As DataGridViewCell) As String
        On Error GoTo ErrorHandler

        With JK_FrmPartyModification

            Dim KRecNo As Integer = DataGridCell.RowIndex
            If DataGridCell.ColumnIndex = 0 Then
                JK_PrepareProductCreteria = "Party.Pname='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 1 Then
                JK_PrepareProductCreteria = "Party.Address1='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 2 Then
                JK_PrepareProductCreteria = "Party.Address2='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 3 Then
                JK_PrepareProductCreteria = "Party.address3='" & JK_SqlText(DataGridCell.Value) & "'"

            ElseIf DataGridCell.ColumnIndex = 4 Then
                JK_PrepareProductCreteria = "party.bstno='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 5 Then
                .ComboBox1.SelectedValue = DataGridCell.Value
                JK_PrepareProductCreteria = "Party.state='" & JK_SqlText(.ComboBox1.Text) & "'"
            ElseIf DataGridCell.ColumnIndex = 6 Then
                JK_PrepareProductCreteria = "Party.statecode='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 7 Then
                JK_PrepareProductCreteria = "Party.city='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 8 Then
                JK_PrepareProductCreteria = "Party.pincode='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 9 Then
                JK_PrepareProductCreteria = "Party.phone1='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 10 Then
                JK_PrepareProductCreteria = "Party.phone2='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 11 Then
                JK_PrepareProductCreteria = "Party.phone3='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 12 Then
                JK_PrepareProductCreteria = "groupaccount.groupname='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 13 Then
                JK_PrepareProductCreteria = "Party.pcode=" & Val(Convert.ToString(DataGridCell.Value)) & ""
            ElseIf DataGridCell.ColumnIndex = 14 Then
                JK_PrepareProductCreteria = "Party.accounttype=" & Val(Convert.ToString(DataGridCell.Value)) & ""
            ElseIf DataGridCell.ColumnIndex = 15 Then
                JK_PrepareProductCreteria = "Party.bname='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 16 Then
                JK_PrepareProductCreteria = "Party.baccountNo='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 17 Then
                JK_PrepareProductCreteria = "Party.bbranchName='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 18 Then
                JK_PrepareProductCreteria = "Party.bbranchcode='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 19 Then
                JK_PrepareProductCreteria = "Party.IFSCCODE='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 20 Then
                JK_PrepareProductCreteria = "Party.Aadhaarno='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 21 Then
                JK_PrepareProductCreteria = "Party.pancardno='" & JK_SqlText(DataGridCell.Value) & "'"
            ElseIf DataGridCell.ColumnIndex = 22 Then
                JK_PrepareProductCreteria = "Party.partytype=" & Val(Convert.ToString(.DataGridView1.Rows(DataGridCell.RowIndex).Cells(24).Value)) & ""
            ElseIf DataGridCell.ColumnIndex = 23 Then
                JK_PrepareProductCreteria = "Party.SEZTYPE=" & Val(Convert.ToString(.DataGridView1.Rows(DataGridCell.RowIndex).Cells(25).Value)) & ""
            ElseIf DataGridCell.ColumnIndex = 24 Then
                JK_PrepareProductCreteria = "Party.partytype=" & Val(Convert.ToString(DataGridCell.Value)) & ""
            ElseIf DataGridCell.ColumnIndex = 25 Then
                JK_PrepareProductCreteria = "Party.SEZTYPE=" & Val(Convert.ToString(DataGridCell.Value)) & ""
            ElseIf DataGridCell.ColumnIndex = 26 Then
                JK_PrepareProductCreteria = "Party.partydistrict=" & Val(Convert.ToString(.DataGridView1.Rows(DataGridCell.RowIndex).Cells(27).Value)) & ""
            End If
            If .TxtCreteria.Text <> "" Then
                .TxtCreteria.Text = .TxtCreteria.Text & " And " & JK_PrepareProductCreteria
            Else
                .TxtCreteria.Text = JK_PrepareProductCreteria
            End If

        End With

        Exit Function

ErrorHandler:
        Dim st = New StackTrace(Err.GetException(), True)
        Dim LNo As String = Right(st.ToString, 8)
        Dim StrFunName As String = ""

        For Each sf As StackFrame In st.GetFrames
            StrFunName = sf.GetMethod.Name & vbCrLf
        Next

        If Err.Description.Contains("currently locked") = True Or Err.Description.Contains("Could not update") = True Then
            My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\operation\errorlog\ModpartymastermodificationSaveErr.txt", "  LN: -" & LNo & Err.Number.ToString & " -Run Time Ex:(" & Err.Description & ") Fun:" & StrFunName & vbCrLf, True)
            System.Threading.Thread.Sleep(2000)
            Resume
        Else
            My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\operation\errorlog\ModpartymastermodificationSaveErr.txt", "  LN: -" & LNo & Err.Number.ToString & " -Run Time Ex:(" & Err.Description & ") Fun:" & StrFunName & vbCrLf, True)
            Resume Next
        End If
    End Function

    Private Function JK_SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    Public Sub JK_ModifyPartyNo()
        On Error GoTo ErrorHandler
        Dim PartCode As Integer, PartCodeCount As Integer, CurrentRow As Integer
        Dim Param As String = ""
        Dim rst As New ADODB.Recordset, mstate As String = String.Empty

        With JK_FrmPartyModification

            CurrentRow = .DataGridView1.CurrentCell.RowIndex
            PartCode = .DataGridView1.Rows(CurrentRow).Cells(13).Value
            Param = "Select * From party Where Val(pcode) = '" & PartCode & "'"
            rst.Open(Param, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)

            PartCodeCount = rst.RecordCount

            If PartCodeCount > 0 Then
                If Val(.DataGridView1.Rows(CurrentRow).Cells(6).Value.ToString) > 0 Then
                    Dim dtb As New DataTable
                    Dim dgv As DataGridViewComboBoxColumn = .DataGridView1.Columns(5)
                    dtb = dgv.DataSource
                    Dim dr() As DataRow
                    dr = dtb.Select("statecode=" & .DataGridView1.Rows(CurrentRow).Cells(6).Value.ToString.Trim)
                    mstate = dr(0)(0)
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(1).Value.ToString.Trim <> "" Then
                    rst.Fields("Address1").Value = .DataGridView1.Rows(CurrentRow).Cells(1).Value.ToString.Trim
                Else
                    rst.Fields("Address1").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(2).Value.ToString.Trim <> "" Then
                    rst.Fields("Address2").Value = .DataGridView1.Rows(CurrentRow).Cells(2).Value.ToString.Trim
                Else
                    rst.Fields("Address2").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(3).Value.ToString.Trim <> "" Then
                    rst.Fields("address3").Value = .DataGridView1.Rows(CurrentRow).Cells(3).Value.ToString.Trim
                Else
                    rst.Fields("address3").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(4).Value.ToString.Trim <> "" Then
                    rst.Fields("bstno").Value = .DataGridView1.Rows(CurrentRow).Cells(4).Value.ToString.Trim
                Else
                    rst.Fields("bstno").Value = System.DBNull.Value
                End If

                If mstate.Trim <> "" Then
                    rst.Fields("state").Value = mstate.Trim
                Else
                    rst.Fields("state").Value = System.DBNull.Value
                End If

                If Val(.DataGridView1.Rows(CurrentRow).Cells(6).Value.ToString) > 0 Then
                    rst.Fields("statecode").Value = .DataGridView1.Rows(CurrentRow).Cells(6).Value.ToString.Trim
                Else
                    rst.Fields("statecode").Value = System.DBNull.Value
                End If


                If .DataGridView1.Rows(CurrentRow).Cells(7).Value.ToString.Trim <> "" Then
                    rst.Fields("city").Value = .DataGridView1.Rows(CurrentRow).Cells(7).Value.ToString.Trim
                Else
                    rst.Fields("city").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(8).Value.ToString.Trim <> "" Then
                    rst.Fields("pincode").Value = .DataGridView1.Rows(CurrentRow).Cells(8).Value.ToString.Trim
                Else
                    rst.Fields("pincode").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(9).Value.ToString.Trim <> "" Then
                    rst.Fields("phone1").Value = .DataGridView1.Rows(CurrentRow).Cells(9).Value.ToString.Trim
                Else
                    rst.Fields("phone1").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(10).Value.ToString.Trim <> "" Then
                    rst.Fields("phone2").Value = .DataGridView1.Rows(CurrentRow).Cells(10).Value.ToString.Trim
                Else
                    rst.Fields("phone2").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(11).Value.ToString.Trim <> "" Then
                    rst.Fields("phone3").Value = .DataGridView1.Rows(CurrentRow).Cells(11).Value.ToString.Trim
                Else
                    rst.Fields("phone3").Value = System.DBNull.Value
                End If


                If .DataGridView1.Rows(CurrentRow).Cells(15).Value.ToString.Trim <> "" Then
                    rst.Fields("bname").Value = .DataGridView1.Rows(CurrentRow).Cells(15).Value.ToString.Trim
                Else
                    rst.Fields("bname").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(16).Value.ToString.Trim <> "" Then
                    rst.Fields("baccountNo").Value = .DataGridView1.Rows(CurrentRow).Cells(16).Value.ToString.Trim
                Else
                    rst.Fields("baccountNo").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(17).Value.ToString.Trim <> "" Then
                    rst.Fields("bbranchName").Value = .DataGridView1.Rows(CurrentRow).Cells(17).Value.ToString.Trim
                Else
                    rst.Fields("bbranchName").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(18).Value.ToString.Trim <> "" Then
                    rst.Fields("bbranchcode").Value = .DataGridView1.Rows(CurrentRow).Cells(18).Value.ToString.Trim
                Else
                    rst.Fields("bbranchcode").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(19).Value.ToString.Trim <> "" Then
                    rst.Fields("IFSCCODE").Value = .DataGridView1.Rows(CurrentRow).Cells(19).Value.ToString.Trim
                Else
                    rst.Fields("IFSCCODE").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(20).Value.ToString.Trim <> "" Then
                    rst.Fields("Aadhaarno").Value = .DataGridView1.Rows(CurrentRow).Cells(20).Value.ToString.Trim
                Else
                    rst.Fields("Aadhaarno").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(21).Value.ToString.Trim <> "" Then
                    rst.Fields("pancardno").Value = .DataGridView1.Rows(CurrentRow).Cells(21).Value.ToString.Trim
                Else
                    rst.Fields("pancardno").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(24).Value.ToString.Trim <> "" Then
                    rst.Fields("partytype").Value = .DataGridView1.Rows(CurrentRow).Cells(24).Value.ToString.Trim
                Else
                    rst.Fields("partytype").Value = 0
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(25).Value.ToString.Trim <> "" Then
                    rst.Fields("SEZTYPE").Value = .DataGridView1.Rows(CurrentRow).Cells(25).Value.ToString.Trim
                Else
                    rst.Fields("SEZTYPE").Value = 0
                End If

                If Val(.DataGridView1.Rows(CurrentRow).Cells(27).Value.ToString) > 0 Then
                    rst.Fields("partydistrict").Value = .DataGridView1.Rows(CurrentRow).Cells(27).Value
                Else
                    rst.Fields("partydistrict").Value = System.DBNull.Value
                End If

                If .DataGridView1.Rows(CurrentRow).Cells(28).Value = 1 Then
                    rst.Fields("Supplier").Value = True
                Else
                    rst.Fields("Supplier").Value = False
                End If


                rst.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                rst.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)

            End If
            If Not (rst Is Nothing) Then
                rst.Close()
            End If


        End With

        rst = Nothing

        mstate = Nothing
        PartCode = Nothing
        PartCodeCount = Nothing
        CurrentRow = Nothing

        Exit Sub

ErrorHandler:
        Dim st = New StackTrace(Err.GetException(), True)
        Dim LNo As String = Right(st.ToString, 8)
        Dim StrFunName As String = ""

        For Each sf As StackFrame In st.GetFrames
            StrFunName = sf.GetMethod.Name & vbCrLf
        Next
        If Err.Description.Contains("currently locked") = True Or Err.Description.Contains("Could not update") = True Then
            My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\operation\errorlog\ModpartymastermodificationSaveErr.txt", "  LN: -" & LNo & Err.Number.ToString & " -Run Time Ex:(" & Err.Description & ") Fun:" & StrFunName & vbCrLf, True)
            System.Threading.Thread.Sleep(2000)
            Resume
        Else
            My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\operation\errorlog\ModpartymastermodificationSaveErr.txt", "  LN: -" & LNo & Err.Number.ToString & " -Run Time Ex:(" & Err.Description & ") Fun:" & StrFunName & vbCrLf, True)
            Resume Next
        End If
    End Sub
    Public Sub JK_ModifyPartyAllRowsOfColumn(ByVal FieldName As String, ByVal Fieldval As String)

        Dim PartCode As Integer, PartCodeCount As Integer, CurrentRow As Integer
        Dim Param As String
        Dim AllRows As Integer

        Param = ""
        With JK_FrmPartyModification
            AllRows = .DataGridView1.RowCount
            For CurrentRow = 0 To AllRows - 1
                PartCode = .DataGridView1.Rows(CurrentRow).Cells(13).Value
                Dim rst As New ADODB.Recordset
                Param = "Select * From party Where Val(pcode) = '" & PartCode & "'"

                rst.Open(Param, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
                PartCodeCount = rst.RecordCount

                If PartCodeCount > 0 Then
                    If Fieldval.Trim <> "" Then
                        rst.Fields("" & FieldName & "").Value = Fieldval.Trim
                    Else
                        rst.Fields("" & FieldName & "").Value = System.DBNull.Value
                    End If

                    rst.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)

                    rst.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)


                End If
                If Not (rst Is Nothing) Then
                    rst.Close()
                End If
                rst = Nothing

            Next
        End With
        PartCode = Nothing
        PartCodeCount = Nothing
        CurrentRow = Nothing
    End Sub
End Module
