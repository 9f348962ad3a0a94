''' <summary>
''' Ice theme. Every value is fixed in the constructor, so any two instances start out identical. To
''' retune the theme, change the base colours 191,229,255 and 141,178,227 in every line that repeats
''' them.
''' </summary>
Class ColorIce
    Inherits CustomRendererjk
    ''' <summary>
    ''' The base constructor runs before this body, so each assignment here replaces whatever
    ''' default it set.
    ''' </summary>
    Public Sub New()
        ToolStripPanel_Angle = 0
        ToolStripPanel_Color1 = Color.FromArgb(191, 229, 255)
        ' ControlPaint.Dark gives a darker shade of the same base colour, so the panel gradient
        ' stays within one hue.
        ToolStripPanel_Color2 = ControlPaint.Dark(Color.FromArgb(191, 229, 255))

        Themed_Tab_Angle = 0
        Themed_Tab_BorderColor = Color.White
        Themed_Tab_Color1 = ControlPaint.LightLight(Color.FromArgb(141, 178, 227))
        Themed_Tab_Color2 = Color.FromArgb(191, 229, 255)
        Themed_Tab_FontName = "Times New Roman"
        Themed_Tab_ForeColor = Color.White
        Themed_Tab_HighlightAngle = 30
        Themed_Tab_HighlightBorderColor = Color.FromArgb(141, 178, 227)
        Themed_Tab_HighlightColor1 = Color.FromArgb(191, 229, 255)
        Themed_Tab_HighlightColor2 = ControlPaint.LightLight(Color.FromArgb(141, 178, 227))




        Overflow_Angle = 90
        Overflow_Color1 = Color.FromArgb(141, 178, 227)
        Overflow_Color2 = Color.FromArgb(191, 229, 255)
        Overflow_HighlightAngle = 90
        ' Hover swaps the two colours of the normal overflow fill.
        Overflow_HighlightColor1 = Color.FromArgb(191, 229, 255)
        Overflow_HighlightColor2 = Color.FromArgb(141, 178, 227)
        Overflow_PressedAngle = 90
        Overflow_PressedColor1 = ControlPaint.LightLight(Color.FromArgb(141, 178, 227))
        Overflow_PressedColor2 = Color.FromArgb(191, 229, 255)


        Themed_ProgressBar_ShowPercent = True
        Themed_ProgressBar_TextColor = Color.FromArgb(141, 178, 227)
        ' The progress bar text reuses the menu image-effect enumeration.
        Themed_ProgressBar_TextEffect = MenuHighlightImageEffect.shadowdownleft


        Themed_ComboBox_HighlightBorderColor = Color.FromArgb(141, 178, 227)
        Themed_ComboBox_BorderColor = Color.DeepSkyBlue
        Themed_ComboBox_Color1 = ControlPaint.Dark(Color.FromArgb(191, 229, 255))
        Themed_ComboBox_Color2 = Color.FromArgb(191, 229, 255)
        Themed_ComboBox_DisabledColor1 = ControlPaint.Dark(Color.FromArgb(191, 229, 255))
        Themed_ComboBox_DisabledColor2 = Color.FromArgb(191, 229, 255)
        Themed_ComboBox_HighlightColor1 = Color.FromArgb(191, 229, 255)
        Themed_ComboBox_HighlightColor2 = ControlPaint.Dark(Color.FromArgb(191, 229, 255))
        Themed_ComboBox_PressedColor1 = ControlPaint.Dark(Color.FromArgb(191, 229, 255))
        Themed_ComboBox_PressedColor2 = Color.FromArgb(191, 229, 255)

        Themed_ProgressBar_BorderColor = Color.FromArgb(141, 178, 227)
        Themed_ProgressBar_BaseAngle = 0
        Themed_ProgressBar_Color1 = ControlPaint.Dark(Color.FromArgb(191, 229, 255))
        Themed_ProgressBar_Color2 = Color.FromArgb(191, 229, 255)

        GripHandle_Color1 = Color.FromArgb(141, 178, 227)
        GripHandle_Color2 = ControlPaint.Dark(Color.FromArgb(191, 229, 255))


        Universal_Angle = 0
        Universal_Color1 = ControlPaint.Dark(Color.FromArgb(191, 229, 255))
        Universal_Color2 = Color.FromArgb(191, 229, 255)
        Universal_TextColor = Color.White
        Universal_HighlightTextColor = Color.White
        Universal_DisabledTextColor = Color.Gray

        Menu_HighlightColor1 = ControlPaint.Dark(Color.FromArgb(191, 229, 255))
        Menu_HighlightColor2 = Color.FromArgb(191, 229, 255)
        Menu_ShadowHighlightColor1 = Color.Gray
        Menu_ShadowHighlightColor2 = Color.Gray
        MenuDropDown_BitmapBarColor1 = ControlPaint.Dark(Color.FromArgb(191, 229, 255))
        MenuDropDown_BitmapBarColor2 = Color.FromArgb(191, 229, 255)
        MenuDropDown_SeparatorColor = Color.FromArgb(141, 178, 227)
        ' Both drop-down colours and both highlight colours are the same darkened value, so these
        ' areas get a single flat shade.
        MenuDropDown_Color1 = ControlPaint.Dark(Color.FromArgb(191, 229, 255))
        MenuDropDown_Color2 = ControlPaint.Dark(Color.FromArgb(191, 229, 255))

        MenuDropDown_HighlightColor1 = ControlPaint.Dark(Color.FromArgb(191, 229, 255))
        MenuDropDown_HighlightColor2 = ControlPaint.Dark(Color.FromArgb(191, 229, 255))
        MenuDropDown_HighlightImageEffect = MenuHighlightImageEffect.shadowdownleft
        MenuDropDown_HighlightType = MenuHighlightType.WithColumn

    End Sub

End Class
