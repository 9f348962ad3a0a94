Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Module Sk_ModOperator
    ''' <summary>
    ''' Walks every child of the node recursively and adds one recordset row for each unchecked
    ''' node. A failing step raises its error to the caller and the walk stops.
    ''' </summary>
    Public Sub JK_GetFullpathOfNode(ByVal treeNode As System.Windows.Forms.TreeNode, ByVal RSDD As ADODB.Recordset)
        On Error GoTo 0
        Dim Formname As String
        Dim pos As Object
        Dim Rightx As String = ""

        With pms.Sk_FrmOperator
            Dim tn As System.Windows.Forms.TreeNode
            For Each tn In treeNode.Nodes
                If tn.Checked = False Then
                    Rightx = ""
                    Rightx = tn.FullPath
                    ' Swaps the top-level captions for form names, so the text before the first
                    ' "\" is the form name. For example, "PMS Entry Section\X" becomes
                    ' "MDIForm1\X" and Formname is "MDIForm1".
                    Rightx = Replace(Rightx, "PMS Entry Section", "MDIForm1")
                    Rightx = Replace(Rightx, "Report  Analysis", "Form11")
                    Rightx = Replace(Rightx, "Report Additional", "Extra1")
                    Rightx = Replace(Rightx, "Management Reports Analysis", "Form111")

                    pos = InStr(Rightx, "\")
                    If pos > 0 Then Formname = Left(Rightx, pos - 1)

                    With RSDD
                        .AddNew()
                        .Fields("Sno").Value = Val(pms.Sk_FrmOperator.Text1.Text)
                        .Fields("Rights").Value = Rightx
                        .Fields("Formname").Value = Formname
                        .Fields("MenuName").Value = tn.Tag
                        ' Only Entry, Modify and Delete nodes are stored as right names. All other
                        ' nodes are menu entries with an empty RightName.
                        If tn.Text = "Entry" Or tn.Text = "Modify" Or tn.Text = "Delete" Then
                            .Fields("RightName").Value = tn.Text
                        Else
                            .Fields("RightName").Value = ""
                        End If
                        .UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                        .UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                    End With
                End If
                ' Children are visited whether or not their parent is checked.
                If tn.Nodes.Count > 0 Then JK_GetFullpathOfNode(tn, RSDD)
            Next
        End With
        Formname = Nothing
        pos = Nothing
        Rightx = Nothing
    End Sub


    Public Sub AddComboBoxItem()
        On Error Resume Next
        Dim SqlString As String = String.Empty
        With pms.Sk_FrmOperator
            .TextBox1.Text = .Text2.Text
            Dim DtableX As New DataTable
            If Not .Text1.Text = "" Then
                SqlString = "Select UsingEntryName,FieldName1,FieldValue1 From Parameter2 " & _
                    " Where ForOperator = 1  " & _
                    " order by UsingEntryName"
                Dim DX As New DataTable
                Dim DVUsingEntryName As New DataView
                Dim CmdX As New OleDb.OleDbDataAdapter(SqlString, pms.ADOStrcnn)
                CmdX.Fill(DX)
                DVUsingEntryName = DX.DefaultView
                Dim DtableUsingEntryName As New DataTable
                ' Passing True keeps only distinct names, still in the order set by the query.
                DtableUsingEntryName = DVUsingEntryName.ToTable(True, "UsingEntryName")
                .ComboBox1.Items.Clear()
                For X As Integer = 0 To DtableUsingEntryName.Rows.Count - 1
                    pms.Sk_FrmOperator.ComboBox1.Items.Add(DtableUsingEntryName.Rows(X).Item(0).ToString)
                Next
                ' The first name is preselected. If the query returns no rows, this line fails and
                ' is skipped.
                .ComboBox1.Text = DtableUsingEntryName.Rows(0).Item(0).ToString
            End If
        End With
    End Sub
    Public Sub JK_ModfyUserSpacelRights()


    End Sub
    ''' <summary>
    ''' Positions count from 1, and a key takes priority over a value. For "A,B,C", key "B" gives
    ''' "2" and value 3 gives "C". Giving neither returns "".
    ''' </summary>
    Public Function getf5ReturnValue(Optional ByVal key As String = "", Optional ByVal value As Short = 0) As String
        Dim ss As String = ""
        Dim numVal As Dictionary(Of String, String)
        numVal = New Dictionary(Of String, String)()
        Dim index As Integer = 0
        For Each item As String In Split(StringForF5Selection, ",")
            index += 1
            ' A repeated item makes Add throw, because this function has no error handler.
            numVal.Add(item, index)
        Next
        If key.Length > 0 Then
            If (numVal.ContainsKey(key)) Then
                ss = numVal(key)
            End If
        ElseIf value > 0 Then
            If (numVal.ContainsValue(CStr(value))) Then
                Dim s As String = Nothing
                For Each p As KeyValuePair(Of String, String) In numVal
                    If p.Value = CStr(value) Then
                        s = p.Key
                        Exit For
                    End If
                Next
                ss = s
            Else
                ss = ""
            End If
        End If
        Return ss
    End Function

End Module
