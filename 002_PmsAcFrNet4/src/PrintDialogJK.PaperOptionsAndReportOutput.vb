Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class PrintDialogJK
	Inherits System.Windows.Forms.Form

    Public WithEvents Text4 As System.Windows.Forms.TextBox
    Public WithEvents Option6 As System.Windows.Forms.RadioButton
    Public WithEvents Option5 As System.Windows.Forms.RadioButton
    Public WithEvents Option4 As System.Windows.Forms.RadioButton
    Public WithEvents Option3 As System.Windows.Forms.RadioButton
    Public WithEvents Option2 As System.Windows.Forms.RadioButton
    Public WithEvents Option1 As System.Windows.Forms.RadioButton
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label

    Private Sub Option2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.CheckedChanged
        Dim papersize As Object
        Dim Printdialog, Form12 As Object
        ' CheckedChanged also fires on the button being unchecked. Only the newly checked one
        ' recomputes the label.
        If eventSender.Checked Then
            On Error Resume Next
            Dim i As Object
            Dim tar As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
            If MenuDisp = 100 Then
                tar = Form11.MSHFlexGrid1
                i = 1
            ElseIf MenuDisp = 1000 Then
                tar = Printdialog.MSHFlexGrid1
                i = 1
            ElseIf MenuDisp = 10000 Then
                tar = Form12.MSHFlexGrid1
            End If
            papersize = GetPaperSize(tar)
            ' A result of 1 maps to 80 columns and 2 maps to 136. Any other result gets the widest
            ' label.
            If papersize = 1 Then
                Label5.Text = "Print Data on 80 Col. Size"
            ElseIf papersize = 2 Then
                Label5.Text = "Print Data on  136 Col. Size"
            Else
                Label5.Text = "Print Data on  > 136 Col. Size"
            End If
        End If
    End Sub

    Private Sub Option3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option3.CheckedChanged
        Dim papersize As Object
        Dim Printdialog, Form12 As Object
        If eventSender.Checked Then
            On Error Resume Next
            Dim i As Object
            Dim tar As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
            If MenuDisp = 100 Then
                tar = Form11.MSHFlexGrid1
                i = 1
            ElseIf MenuDisp = 1000 Then
                tar = Printdialog.MSHFlexGrid1
                i = 1
            ElseIf MenuDisp = 10000 Then
                tar = Form12.MSHFlexGrid1
            End If
            papersize = GetPaperSize(tar)
            If papersize = 1 Then
                Label5.Text = "Print Data on 80 Col. Size"
            ElseIf papersize = 2 Then
                Label5.Text = "Print Data on  136 Col. Size"
            Else
                Label5.Text = "Print Data on  > 136 Col. Size"
            End If
        End If
    End Sub

    Private Sub Option4_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option4.CheckedChanged
        Dim papersize As Object
        Dim Printdialog, Form12 As Object
        If eventSender.Checked Then
            On Error Resume Next
            Dim i As Object
            Dim tar As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
            If MenuDisp = 100 Then
                tar = Form11.MSHFlexGrid1
                i = 1
            ElseIf MenuDisp = 1000 Then
                tar = Printdialog.MSHFlexGrid1
                i = 1
            ElseIf MenuDisp = 10000 Then
                tar = Form12.MSHFlexGrid1
            End If
            papersize = GetPaperSize(tar)
            If papersize = 1 Then
                Label5.Text = "Print Data on 80 Col. Size"
            ElseIf papersize = 2 Then
                Label5.Text = "Print Data on  136 Col. Size"
            Else
                Label5.Text = "Print Data on  > 136 Col. Size"
            End If
        End If
    End Sub

    Private Sub Option5_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option5.CheckedChanged
        Dim papersize As Object
        Dim Printdialog, Form12 As Object
        If eventSender.Checked Then
            On Error Resume Next
            Dim i As Object
            Dim tar As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
            If MenuDisp = 100 Then
                tar = Form11.MSHFlexGrid1
                i = 1
            ElseIf MenuDisp = 1000 Then
                tar = Printdialog.MSHFlexGrid1
                i = 1
            ElseIf MenuDisp = 10000 Then
                tar = Form12.MSHFlexGrid1
            End If
            papersize = GetPaperSize(tar)
            If papersize = 1 Then
                Label5.Text = "Print Data on 80 Col. Size"
            ElseIf papersize = 2 Then
                Label5.Text = "Print Data on  136 Col. Size"
            Else
                Label5.Text = "Print Data on  > 136 Col. Size"
            End If
        End If
    End Sub

    Private Sub Option6_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option6.CheckedChanged
        If eventSender.Checked Then
            On Error Resume Next
            If Option6.Checked = True Then
                Label4.Enabled = True
                Text4.Enabled = True
            Else
                Label4.Enabled = False
                Text4.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Option6's handler only acts when Option6 becomes checked. Label4 and Text4 are therefore
    ''' disabled here, when Option7 takes the check.
    ''' </summary>
    Private Sub Option7_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option7.CheckedChanged
        If eventSender.Checked Then
            On Error Resume Next
            If Option6.Checked = True Then
                Label4.Enabled = True
                Text4.Enabled = True
            Else
                Label4.Enabled = False
                Text4.Enabled = False
            End If
        End If
    End Sub

    Public Function SaveReport2(ByRef tar As Object)
        On Error Resume Next
        GrdPrint = 0
        Dim tar_hfg As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Dim rs As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim rs1 As Object
        Dim rn, sn, st, i, J As Object
        tar_hfg = tar
        ' A report is keyed by its form's trimmed caption. Quotes are doubled so the name stays a
        ' valid SQL literal.
        rn = LTrim(RTrim(tar_hfg.FindForm.Text))
        mytemp = Db.OpenRecordset("select report.* from report where reportname = '" & Replace(rn, "'", "''") & "'", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        ' Every report row with this caption is removed, and its reportdetail rows go first. Only
        ' the choice saved below then remains under that name.
        If mytemp.RecordCount > 0 Then
            mytemp.MoveFirst()
            Do While mytemp.EOF = False
                sn = mytemp.Fields("sno").Value
                rs = Db.OpenRecordset("select reportdetail.* from reportdetail where sno = " & LTrim(Str(sn)), Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                If rs.RecordCount > 0 Then
                    rs.MoveFirst()
                    Do While rs.EOF = False
                        rs.Delete()
                        rs.MoveNext()
                    Loop
                End If
                rs.Close()
                mytemp.Delete()
                mytemp.MoveNext()
            Loop
        End If
        mytemp.Close()
        i = 0
        ' The new sno is the table maximum plus one. An empty table gives a null maximum, so the
        ' first sno is 1.
        rs1 = Db.OpenRecordset("select max(report.sno) as mx from report ", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        If IsDBNull(rs1.Fields("mx").Value) = False Then
            i = rs1.Fields("mx").Value
        Else
            i = 0
        End If
        rs1.Close()
        i = i + 1
        rn = LTrim(Str(i)) & "," & "'" & Replace(rn, "'", "''") & "','" & Replace(rn, "'", "''") & "')"
        st = "insert into report values (" & rn
        Db.Execute(st)
        sn = 0
        For J = 0 To tar_hfg.Cols - 1
            tar_hfg.Row = 1
            tar_hfg.Col = J
            ' A red cell in row 1 marks a chosen column. sn numbers the chosen columns from 0,
            ' left to right: red on columns 2 and 5 stores (i,2,0) and (i,5,1).
            If tar_hfg.CellBackColor.Equals(System.Drawing.Color.Red) Then
                ' The insert is positional, so its values must follow the reportdetail column
                ' order that PrintReport2 reads back as columnno and ColumnPos.
                rn = "insert into reportdetail values (" & LTrim(Str(i)) & "," & LTrim(Str(J)) & "," & LTrim(Str(sn)) & ")"
                Db.Execute(rn)
                sn = sn + 1
            End If
        Next J
    End Function

    Public Function PrintReport2(ByRef tar As Object)
        On Error Resume Next
        GrdPrint = 0
        Dim tar_hfg As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Dim rs As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim rn, sn As Object
        Dim J As Object
        tar_hfg = tar
        ' Old highlights are cleared first, so only the columns saved for this report end up red.
        For J = 0 To tar_hfg.Cols - 1
            tar_hfg.Row = 1
            tar_hfg.Col = J
            If tar_hfg.CellBackColor.Equals(System.Drawing.Color.Red) Then
                tar_hfg.CellBackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
            End If
        Next J
        rn = LTrim(RTrim(tar_hfg.FindForm.Text))
        mytemp = Db.OpenRecordset("select report.* from report where reportname = '" & Replace(rn, "'", "''") & "'", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        If mytemp.RecordCount > 0 Then
            mytemp.MoveFirst()
            Do While mytemp.EOF = False
                sn = mytemp.Fields("sno").Value
                rs = Db.OpenRecordset("select reportdetail.* from reportdetail where sno = " & LTrim(Str(sn)), Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                If rs.RecordCount > 0 Then
                    rs.MoveFirst()
                    Do While rs.EOF = False
                        tar_hfg.Row = 1
                        tar_hfg.Col = rs.Fields("columnno").Value
                        tar_hfg.CellBackColor = System.Drawing.Color.Red
                        ' ColumnPos is the rank SaveReport2 stored (0, 1, …), so the highlighted
                        ' columns are moved toward the left in their saved order.
                        tar_hfg.ColPosition(rs.Fields("columnno").Value) = rs.Fields("ColumnPos").Value
                        rs.MoveNext()
                    Loop
                End If
                mytemp.MoveNext()
            Loop
        End If
    End Function

    Public Function GetPaperSize2(ByRef tar As Object)
        On Error Resume Next
        Dim tar_hfg As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Dim bValue, sel, c, j As Object
        Dim r, g As Object
        Dim tt As Short
        tar_hfg = tar
        bValue = 0
        tt = 0
        If Option3.Checked = True Then
            sel = 1
        ElseIf Option4.Checked = True Then
            sel = 2
        ElseIf Option5.Checked = True Then
            sel = 3
        End If
        ' If none of Option3 to Option5 is checked, sel stays empty and tt stays 0, so the
        ' smallest size, 1, is returned.
        If sel = 1 Then
            For j = 0 To tar_hfg.Cols - 1
                tar_hfg.Row = 1
                tar_hfg.Col = j
                ' ColWidth is in twips, and dividing by 135 turns it into a character count. tt is
                ' a Short, so each running total is rounded: ten columns of 1350 twips give 100,
                ' which is paper 2 under Option1 and paper 1 under Option2.
                bValue = tar_hfg.ColWidth(j) / 135
                tt = tt + bValue
            Next j
        ElseIf sel = 2 Then
            GrdPrint = 0
            ' Reading CellBackColor means moving the current cell to row 1. Row and RowSel are
            ' saved here and put back after the scan.
            r = tar_hfg.Row
            g = tar_hfg.RowSel
            For j = 0 To tar_hfg.FixedCols - 1
                GrdPrint = GrdPrint + 1
                bValue = tar_hfg.ColWidth(j) / 135
                tt = tt + bValue
            Next j
            c = 0
            For j = 0 To tar_hfg.Cols - 1
                tar_hfg.Row = 1
                tar_hfg.Col = j
                If tar_hfg.CellBackColor.Equals(System.Drawing.Color.Red) Then
                    GrdPrint = GrdPrint + 1
                    bValue = tar_hfg.ColWidth(j) / 135
                    tt = tt + bValue
                    c = 1
                End If
            Next j
            ' When no column is highlighted, every column from index GrdPrint onward is counted.
            ' At this point GrdPrint equals FixedCols.
            If c = 0 Then
                For j = GrdPrint To tar_hfg.Cols - 1
                    tar_hfg.Row = 1
                    tar_hfg.Col = j
                    bValue = tar_hfg.ColWidth(j) / 135
                    tt = tt + bValue
                    c = 1
                Next j
            End If
            tar_hfg.Row = r
            tar_hfg.RowSel = g
        ElseIf sel = 3 Then
            For j = 0 To tar_hfg.FixedCols - 1
                tar_hfg.Row = 0
                tar_hfg.Col = j
                bValue = tar_hfg.ColWidth(j) / 135
                tt = tt + bValue
            Next j
            For j = 0 To tar_hfg.Cols - 1
                tar_hfg.Row = 1
                tar_hfg.Col = j
                If tar_hfg.CellBackColor.Equals(System.Drawing.Color.Red) Then
                    bValue = tar_hfg.ColWidth(j) / 135
                    tt = tt + bValue
                End If
            Next j
        End If
        ' GrdPrint only counts columns during this call and is left at 0.
        GrdPrint = 0
        ' Option1 and Option2 pick the threshold set, either 80/132 or 120/190 characters. If
        ' neither is checked, the function returns Nothing.
        If Option1.Checked = True Then
            If tt <= 80 Then
                GetPaperSize2 = 1
            ElseIf tt > 80 And tt <= 132 Then
                GetPaperSize2 = 2
            Else
                GetPaperSize2 = 3
            End If
        ElseIf Option2.Checked = True Then
            If tt <= 120 Then
                GetPaperSize2 = 1
            ElseIf tt > 120 And tt <= 190 Then
                GetPaperSize2 = 2
            Else
                GetPaperSize2 = tt
            End If
        End If
    End Function

    Public Function AlignLeft2(ByRef txt As String, ByRef within As Short)
        On Error Resume Next
        Dim c, nm As Object
        ' Padding is counted from the trimmed length but added to the untrimmed text: "ab" within
        ' 5 gives "ab   ". If the text is longer than within, Space gets a negative count, the
        ' error is skipped, and Nothing is returned.
        c = Len(LTrim(RTrim(txt)))
        nm = within - c
        AlignLeft2 = txt & Space(nm)
    End Function
End Class
