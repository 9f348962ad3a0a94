''' <summary>
''' Green theme, laid out like the ice theme with 231,255,197 as the main base colour. The tab,
''' overflow, separator and border colours keep the 141,178,227 blue of the ice theme.
''' </summary>
Class ColorGreen
    Inherits CustomRendererjk
    ''' <summary>
    ''' The base constructor runs first, so these values override its defaults.
    ''' </summary>
    Public Sub New()
        ToolStripPanel_Angle = 0
        ToolStripPanel_Color1 = Color.FromArgb(231, 255, 197)
        ToolStripPanel_Color2 = ControlPaint.Dark(Color.FromArgb(231, 255, 197))

        Themed_Tab_Angle = 0
        Themed_Tab_BorderColor = Color.White
        ' ControlPaint.LightLight gives a much lighter tint than Dark, so this end of the tab
        ' gradient is far paler than the base colour.
        Themed_Tab_Color1 = ControlPaint.LightLight(Color.FromArgb(141, 178, 227))
        Themed_Tab_Color2 = Color.FromArgb(231, 255, 197)
        Themed_Tab_FontName = "Segoe UI"
        Themed_Tab_ForeColor = Color.White
        Themed_Tab_HighlightAngle = 30
        Themed_Tab_HighlightBorderColor = Color.FromArgb(141, 178, 227)
        Themed_Tab_HighlightColor1 = Color.FromArgb(231, 255, 197)
        Themed_Tab_HighlightColor2 = ControlPaint.LightLight(Color.FromArgb(141, 178, 227))

        Overflow_Angle = 90
        Overflow_Color1 = Color.FromArgb(141, 178, 227)
        Overflow_Color2 = Color.FromArgb(231, 255, 197)
        Overflow_HighlightAngle = 90
        ' Hover swaps the colours of the normal overflow fill.
        Overflow_HighlightColor1 = Color.FromArgb(231, 255, 197)
        Overflow_HighlightColor2 = Color.FromArgb(141, 178, 227)
        Overflow_PressedAngle = 90
        Overflow_PressedColor1 = ControlPaint.LightLight(Color.FromArgb(141, 178, 227))
        Overflow_PressedColor2 = Color.FromArgb(231, 255, 197)


        Themed_ProgressBar_ShowPercent = True
        Themed_ProgressBar_TextColor = Color.FromArgb(141, 178, 227)
        Themed_ProgressBar_TextEffect = MenuHighlightImageEffect.shadowdownleft


        Themed_ComboBox_HighlightBorderColor = Color.FromArgb(141, 178, 227)
        Themed_ComboBox_BorderColor = Color.DeepSkyBlue
        Themed_ComboBox_Color1 = ControlPaint.Dark(Color.FromArgb(231, 255, 197))
        Themed_ComboBox_Color2 = Color.FromArgb(231, 255, 197)
        Themed_ComboBox_DisabledColor1 = ControlPaint.Dark(Color.FromArgb(231, 255, 197))
        Themed_ComboBox_DisabledColor2 = Color.FromArgb(231, 255, 197)
        Themed_ComboBox_HighlightColor1 = Color.FromArgb(231, 255, 197)
        Themed_ComboBox_HighlightColor2 = ControlPaint.Dark(Color.FromArgb(231, 255, 197))
        Themed_ComboBox_PressedColor1 = ControlPaint.Dark(Color.FromArgb(231, 255, 197))
        Themed_ComboBox_PressedColor2 = Color.FromArgb(231, 255, 197)

        Themed_ProgressBar_BorderColor = Color.FromArgb(141, 178, 227)
        Themed_ProgressBar_BaseAngle = 0
        Themed_ProgressBar_Color1 = ControlPaint.Dark(Color.FromArgb(231, 255, 197))
        Themed_ProgressBar_Color2 = Color.FromArgb(231, 255, 197)

        GripHandle_Color1 = Color.FromArgb(141, 178, 227)
        GripHandle_Color2 = ControlPaint.Dark(Color.FromArgb(231, 255, 197))


        Universal_Angle = 0
        Universal_Color1 = ControlPaint.Dark(Color.FromArgb(231, 255, 197))
        Universal_Color2 = Color.FromArgb(231, 255, 197)
        ' Unlike the ice theme, normal text is black here while highlighted text stays white.
        Universal_TextColor = Color.Black
        Universal_HighlightTextColor = Color.White
        Universal_DisabledTextColor = Color.Gray

        Menu_HighlightColor1 = ControlPaint.Dark(Color.FromArgb(231, 255, 197))
        Menu_HighlightColor2 = Color.FromArgb(231, 255, 197)
        Menu_ShadowHighlightColor1 = Color.Gray
        Menu_ShadowHighlightColor2 = Color.Gray
        MenuDropDown_BitmapBarColor1 = ControlPaint.Dark(Color.FromArgb(231, 255, 197))
        MenuDropDown_BitmapBarColor2 = Color.FromArgb(231, 255, 197)
        MenuDropDown_SeparatorColor = Color.FromArgb(141, 178, 227)
        ' Unlike the ice theme, the drop-down and its highlight run between the base colour and
        ' its darker shade rather than using one flat shade.
        MenuDropDown_Color1 = Color.FromArgb(231, 255, 197)
        MenuDropDown_Color2 = ControlPaint.Dark(Color.FromArgb(231, 255, 197))

        MenuDropDown_HighlightColor1 = ControlPaint.Dark(Color.FromArgb(231, 255, 197))
        MenuDropDown_HighlightColor2 = Color.FromArgb(231, 255, 197)
        MenuDropDown_HighlightImageEffect = MenuHighlightImageEffect.shadowdownleft
        MenuDropDown_HighlightType = MenuHighlightType.WithColumn

    End Sub

End Class
