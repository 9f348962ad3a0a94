Imports VB = Microsoft.VisualBasic
Imports System.Drawing

Module JK_ModCustomeMsgBox

    Enum enmMsgBoxStyle
        MsgInfo
        MsgWarning 'warnning ,caution alert Warning
        MsgSuccess 'Success
        MsgDanger
        MsgTry
    End Enum

    ''' <summary>
    ''' Returns the number the form leaves in lblOpr after the dialog closes. ButtonCation holds up
    ''' to four comma separated captions.
    ''' </summary>
    Public Function ShowCustomeMsgBoxJK(MSGText As String, Optional ByRef ButtonCation As String = "OK", Optional MsgHeaderText As String = "PMS Information", Optional MSGBottomText As String = "", Optional FocusOnButtonNo As Short = 1, Optional enmMsgBoxStylejk As enmMsgBoxStyle = enmMsgBoxStyle.MsgInfo, Optional IncreaseWidth As Integer = 0, Optional MSGTextStyle As TextStylejk = Nothing, Optional MSGBottomTextStyle As TextStylejk = Nothing) As Short
        ' Any failing step is skipped and the box is still shown. If lblOpr cannot be converted,
        ' the result stays 0.
        On Error Resume Next
        JK_FrmCustomeMsgBox1 = New JK_FrmCustomeMsgBox
        Dim btCount As Integer
        Dim astButtoncap() As String
        Dim i As Integer
        Dim intIndex As Integer
        Dim intDefaultBut As Integer
        Dim intPanelWidth As Integer
        With JK_FrmCustomeMsgBox1
            .lbMsgText.Text = MSGText

            If enmMsgBoxStylejk = enmMsgBoxStyle.MsgInfo Then
                .BackColor = Color.FromArgb(71, 168, 245)
                .Label4.Image = .imgList.Images(2)
                .Label1.Text = "Info..."
            ElseIf enmMsgBoxStylejk = enmMsgBoxStyle.MsgWarning Then
                .BackColor = Color.FromArgb(214, 127, 0)
                .Label4.Image = .imgList.Images(5)
                .Label1.Text = "Warning..."
            ElseIf enmMsgBoxStylejk = enmMsgBoxStyle.MsgSuccess Then
                .BackColor = Color.FromArgb(106, 188, 110)
                .Label4.Image = .imgList.Images(4)
                .Label1.Text = "Success..."
            ElseIf enmMsgBoxStylejk = enmMsgBoxStyle.MsgDanger Then
                .BackColor = Color.FromArgb(245, 99, 88)
                .Label4.Image = .imgList.Images(6)
                .Label1.Text = "Danger..."
            ElseIf enmMsgBoxStylejk = enmMsgBoxStyle.MsgTry Then
                .BackColor = Color.FromArgb(76, 175, 80)
                .Label4.Image = .imgList.Images(3)
                .Label1.Text = "Info..."
            End If

            If IsNothing(MSGTextStyle) = False Then
                If IsNothing(MSGTextStyle.Font) = False Then
                    .lbMsgText.Font = MSGTextStyle.Font
                End If

                ' Color.Empty, the value of an omitted colour, has Name "0", so only a supplied
                ' colour replaces the label's.
                If MSGTextStyle.ForColor.Name <> "0" Then
                    .lbMsgText.ForeColor = MSGTextStyle.ForColor
                End If

                ' ContentAlignment has no member with value 0, so 0 means no alignment was given.
                If MSGTextStyle.TextAlign > 0 Then
                    .lbMsgText.TextAlign = MSGTextStyle.TextAlign
                End If

                ' AutoSize is only switched on here, never off.
                If MSGTextStyle.AutoSize = True Then
                    .lbMsgText.AutoSize = MSGTextStyle.AutoSize
                End If
            End If

            If IsNothing(MSGBottomTextStyle) = False Then
                If IsNothing(MSGBottomTextStyle.Font) = False Then
                    .lbMsgBottomText.Font = MSGBottomTextStyle.Font
                End If

                If MSGBottomTextStyle.ForColor.Name <> "0" Then
                    .lbMsgBottomText.ForeColor = MSGBottomTextStyle.ForColor
                End If

                If MSGBottomTextStyle.TextAlign > 0 Then
                    .lbMsgBottomText.TextAlign = MSGBottomTextStyle.TextAlign
                End If

                If MSGBottomTextStyle.AutoSize = True Then
                    .lbMsgBottomText.AutoSize = MSGBottomTextStyle.AutoSize
                End If
            End If

            If MsgHeaderText <> "" Then
                .lbMsgHeader.Text = MsgHeaderText
            End If

            If MSGBottomText <> "" Then
                .lbMsgBottomText.Text = MSGBottomText
                .Panel4.Visible = True
            Else
                .lbMsgBottomText.Text = ""
                .Panel4.Visible = False
            End If

            ' Captions map in reverse: the first goes to Button4 and the fourth to Button1. A
            ' fifth or later caption is ignored, and an empty one hides its panel.
            astButtoncap = Split(ButtonCation, ",")
            intIndex = 1
            btCount = UBound(astButtoncap)
            For i = LBound(astButtoncap) To UBound(astButtoncap)
                If astButtoncap(i) <> "" Then
                    If i = 0 Then
                        .Button4.Text = astButtoncap(i)
                        .btPnl4.Visible = True
                    ElseIf i = 1 Then
                        .Button3.Text = astButtoncap(i)
                        .btPnl3.Visible = True
                    ElseIf i = 2 Then
                        .Button2.Text = astButtoncap(i)
                        .btPnl2.Visible = True
                    ElseIf i = 3 Then
                        .Button1.Text = astButtoncap(i)
                        .btPnl1.Visible = True
                    End If

                Else
                    If i = 0 Then
                        .btPnl4.Visible = False
                    ElseIf i = 1 Then
                        .btPnl3.Visible = False
                    ElseIf i = 2 Then
                        .btPnl2.Visible = False
                    ElseIf i = 3 Then
                        .btPnl1.Visible = False
                    End If
                End If
            Next i

            ' The number of the button to focus reaches the form as lblFocus text.
            .lblFocus.Text = CInt(FocusOnButtonNo)
            If IncreaseWidth > 0 Then
                .Width = .Width + IncreaseWidth
                ' Shifting Panel10 by half the added width keeps it centred. For example, 200
                ' extra pixels place it at x 100, and 101 rounds to 50.
                .Panel10.Location = New Point(IncreaseWidth / 2, 0)
            End If

            .TopMost = True
            .ShowDialog()

            ShowCustomeMsgBoxJK = CShort(.lblOpr.Text)
            .Close()
            .Dispose()
        End With
        btCount = 0
        astButtoncap = Nothing
        i = 0
        intIndex = 0
        intDefaultBut = 0
        intPanelWidth = 0
    End Function

End Module
