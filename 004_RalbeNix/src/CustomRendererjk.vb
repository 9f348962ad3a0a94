Imports System.Drawing.Drawing2D

''' <summary>
''' Derives from the plain ToolStripRenderer, so any element not overridden here gets the base
''' class's painting. The Draw methods are Overridable so a subclass can restyle one element. The
''' Steal methods are called from outside with a Graphics and a sender.
''' </summary>
Public Class CustomRendererjk
    Inherits ToolStripRenderer

#Region "Properties"

    Public Enum ToolStripGripHandleType
        dotted
        line
        doubleline
    End Enum

    Public Enum Renderer
        ColorDarkness
        ColorHalloween
        ColorIce
        CustomPicture
        Blood
        Professional
        System
        ColorBlood
    End Enum

    Dim tpColor1 As Color = Color.Black
    ''' <summary>
    ''' Gets or sets the first color of the ToolStripPanel gradient
    ''' </summary>
    Public Property ToolStripPanel_Color1() As Color
        Get
            Return tpColor1
        End Get
        Set(ByVal Value As Color)
            tpColor1 = Value
        End Set
    End Property

    Dim tpColor2 As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the second color of the ToolStripPanel gradient
    ''' </summary>
    Public Property ToolStripPanel_Color2() As Color
        Get
            Return tpColor2
        End Get
        Set(ByVal Value As Color)
            tpColor2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Angles here are degrees measured clockwise from the x-axis, as LinearGradientBrush takes
    ''' them.
    ''' </summary>
    Dim tpAngle As Integer = 0
    ''' <summary>
    ''' Gets or sets the angle of the ToolStripPanel gradient
    ''' </summary>
    Public Property ToolStripPanel_Angle() As Integer
        Get
            Return tpAngle
        End Get
        Set(ByVal Value As Integer)
            tpAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' StealDrawTabControlTab paints only normal and hot.
    ''' </summary>
    Public Enum State
        hot
        pressed
        disabled
        normal
    End Enum


    ''' <summary>
    ''' Chosen in OnRenderMenuItemBackground from the item's drop-down direction. Each value is the
    ''' side facing away from the drop-down.
    ''' </summary>
    Public Enum MenuDropDownDirection
        top
        bottom
        left
        right
    End Enum

    Dim mtransparency As Integer = 200
    ''' <summary>
    ''' Gets or sets the transparency in menu highlight
    ''' </summary>
    Public Property Menu_Transparency() As Integer
        Get
            Return mtransparency
        End Get
        Set(ByVal Value As Integer)
            mtransparency = Value
        End Set
    End Property

    Public Enum MenuHighlightImageEffect
        none
        shadowupleft
        shadowupright
        shadowdownright
        shadowdownleft

    End Enum

    Dim mColor1 As Color = Color.Black
    Dim mColor2 As Color = Color.Gray
    ''' <summary>
    ''' Used for top-level menu items. Drop-down items use the MenuDropDown highlight colours.
    ''' </summary>
    Dim mHColor1 As Color = Color.Gray
    ''' <summary>
    ''' The first color of the menu highlight
    ''' </summary>
    Property Menu_HighlightColor1() As Color
        Get
            Return mHColor1
        End Get
        Set(ByVal Value As Color)
            mHColor1 = Value
        End Set
    End Property
    Dim mHColor2 As Color = Color.Black
    ''' <summary>
    ''' The second color of the menu highlight
    ''' </summary>
    Property Menu_HighlightColor2() As Color
        Get
            Return mHColor2
        End Get
        Set(ByVal Value As Color)
            mHColor2 = Value
        End Set
    End Property
    ''' <summary>
    ''' The shadow colours are painted only while a top-level item is pressed.
    ''' </summary>
    Dim mHShColor1 As Color = Color.Gray
    ''' <summary>
    ''' The first color of the menu's shadow highlight
    ''' </summary>
    Property Menu_ShadowHighlightColor1() As Color
        Get
            Return mHShColor1
        End Get
        Set(ByVal Value As Color)
            mHShColor1 = Value
        End Set
    End Property
    Dim mHShColor2 As Color = Color.Black
    ''' <summary>
    ''' The second color of the menu's shadow highlight
    ''' </summary>
    Property Menu_ShadowHighlightColor2() As Color
        Get
            Return mHShColor2
        End Get
        Set(ByVal Value As Color)
            mHShColor2 = Value
        End Set
    End Property
    Dim mBorderColor As Color = Color.White
    ''' <summary>
    ''' This width also sets where the NoColumn highlight starts and, plus 10 pixels, where
    ''' horizontal separators begin.
    ''' </summary>
    Dim mddColumnWidth As Integer = 25
    ''' <summary>
    ''' This is the width of the image column
    ''' </summary>
    Property MenuDropDown_BitmapBarWidth() As Integer
        Get
            Return mddColumnWidth
        End Get
        Set(ByVal Value As Integer)
            mddColumnWidth = Value
        End Set
    End Property
    Dim mddseparatorcolor As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the color for the separator
    ''' </summary>
    Property MenuDropDown_SeparatorColor() As Color
        Get
            Return mddseparatorcolor
        End Get
        Set(ByVal Value As Color)
            mddseparatorcolor = Value
        End Set
    End Property
    Dim mddBBColor1 As Color = Color.Gray
    ''' <summary>
    ''' The first color of the menu drop down image column's background
    ''' </summary>
    Property MenuDropDown_BitmapBarColor1() As Color
        Get
            Return mddBBColor1
        End Get
        Set(ByVal Value As Color)
            mddBBColor1 = Value
        End Set
    End Property
    Dim mddBBColor2 As Color = Color.Black
    ''' <summary>
    ''' The second color of the menu drop down image column's background
    ''' </summary>
    Property MenuDropDown_BitmapBarColor2() As Color
        Get
            Return mddBBColor2
        End Get
        Set(ByVal Value As Color)
            mddBBColor2 = Value
        End Set
    End Property
    Dim mddColor1 As Color = Color.Black
    ''' <summary>
    ''' The first color of the menu drop down
    ''' </summary>
    Property MenuDropDown_Color1() As Color
        Get
            Return mddColor1
        End Get
        Set(ByVal Value As Color)
            mddColor1 = Value
        End Set
    End Property
    Dim mddColor2 As Color = Color.Gray
    ''' <summary>
    ''' The second color of the menu drop down
    ''' </summary>
    Property MenuDropDown_Color2() As Color
        Get
            Return mddColor2
        End Get
        Set(ByVal Value As Color)
            mddColor2 = Value
        End Set
    End Property
    Dim mddHColor1 As Color = Color.Gray
    ''' <summary>
    ''' The first color of the hightlight 
    ''' </summary>
    Property MenuDropDown_HighlightColor1() As Color
        Get
            Return mddHColor1
        End Get
        Set(ByVal Value As Color)
            mddHColor1 = Value
        End Set
    End Property
    Dim mddHColor2 As Color = Color.Black
    ''' <summary>
    ''' The second color of the highlight
    ''' </summary>
    Property MenuDropDown_HighlightColor2() As Color
        Get
            Return mddHColor2
        End Get
        Set(ByVal Value As Color)
            mddHColor2 = Value
        End Set
    End Property
    Dim mddHBorderColor As Color = Color.Black
    ''' <summary>
    ''' The border color of the highlight
    ''' </summary>
    Property MenuDropDown_HiglightBorderColor() As Color
        Get
            Return mddHBorderColor
        End Get
        Set(ByVal Value As Color)
            mddHBorderColor = Value
        End Set
    End Property
    Dim mddCheckBackColor1 As Color = Color.Black
    ''' <summary>
    ''' The color of the checked Image background
    ''' </summary>
    Property MenuDropDown_ImageBackColor1() As Color
        Get
            Return mddCheckBackColor1
        End Get
        Set(ByVal Value As Color)
            mddCheckBackColor1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Not Used
    ''' </summary>
    Property MenuDropDown_ImageBackColor2() As Color
        Get
            Return mddCheckBackColor1
        End Get
        Set(ByVal Value As Color)
            mddCheckBackColor1 = Value
        End Set
    End Property
    Dim mddCheckBackColor2 As Color = Color.White
    Dim mddCheckBackAngle As Integer = 0
    ''' <summary>
    ''' The angle of the checked Image background
    ''' </summary>
    Property MenuDropDown_ImageBackAngle() As Integer
        Get
            Return mddCheckBackAngle
        End Get
        Set(ByVal Value As Integer)
            mddCheckBackAngle = Value
        End Set
    End Property
    ''' <summary>
    ''' Besides the drop-down background, this angle drives the image column, the drop-down item
    ''' highlight and the menu bar highlight.
    ''' </summary>
    Dim mddColorAngle As Integer = 0
    ''' <summary>
    ''' Gets or sets the Angle of the gradient for all
    ''' color of component
    ''' </summary>
    Public Property MenuDropDown_ColorAngle() As Integer
        Get
            Return mddColorAngle
        End Get
        Set(ByVal Value As Integer)
            mddColorAngle = Value
        End Set
    End Property

    Public Enum MenuHighlightType
        WithColumn
        NoColumn
    End Enum

    Dim mddEffect As MenuHighlightImageEffect = MenuHighlightImageEffect.shadowdownleft
    ''' <summary>
    ''' Gets the MenuHighlight Image Shadow Effect
    ''' </summary>
    Public Property MenuDropDown_HighlightImageEffect() As MenuHighlightImageEffect
        Get
            Return mddEffect
        End Get
        Set(ByVal Value As MenuHighlightImageEffect)
            mddEffect = Value
        End Set
    End Property
    Dim mddHighlightType As MenuHighlightType = MenuHighlightType.WithColumn
    ''' <summary>
    ''' Gets or sets the type of MenuHighlightType when on image column
    ''' </summary>
    Public Property MenuDropDown_HighlightType() As MenuHighlightType
        Get
            Return mddHighlightType
        End Get
        Set(ByVal Value As MenuHighlightType)
            mddHighlightType = Value
        End Set
    End Property
    Dim ofColor1 As Color = Color.Black
    ''' <summary>
    ''' Gets or sets the first color of the Overflow button
    ''' </summary>
    Property Overflow_Color1() As Color
        Get
            Return ofColor1
        End Get
        Set(ByVal Value As Color)
            ofColor1 = Value
        End Set
    End Property
    Dim ofColor2 As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the second color of the Overflow button
    ''' </summary>
    Property Overflow_Color2() As Color
        Get
            Return ofColor2
        End Get
        Set(ByVal Value As Color)
            ofColor2 = Value
        End Set
    End Property
    Dim ofAngle As Integer = 90
    ''' <summary>
    ''' Gets or sets the gradient angle of the Overflow button
    ''' </summary>
    Property Overflow_Angle() As Integer
        Get
            Return ofAngle
        End Get
        Set(ByVal Value As Integer)
            ofAngle = Value
        End Set
    End Property
    Dim ofHighlightColor1 As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the first color of the Overflow highlight
    ''' </summary>
    Property Overflow_HighlightColor1() As Color
        Get
            Return ofHighlightColor1
        End Get
        Set(ByVal Value As Color)
            ofHighlightColor1 = Value
        End Set
    End Property
    Dim ofHighlightColor2 As Color = Color.White
    ''' <summary>
    ''' Gets or sets the second color of the Overflow highlight
    ''' </summary>
    Property Overflow_HighlightColor2() As Color
        Get
            Return ofHighlightColor2
        End Get
        Set(ByVal Value As Color)
            ofHighlightColor2 = Value
        End Set
    End Property
    Dim ofHighlightAngle As Integer = 90
    ''' <summary>
    ''' Gets or sets the Overflow highlight angle
    ''' </summary>
    Property Overflow_HighlightAngle() As Integer
        Get
            Return ofHighlightAngle
        End Get
        Set(ByVal Value As Integer)
            ofHighlightAngle = Value
        End Set
    End Property
    Dim ofPressedColor1 As Color = Color.White
    ''' <summary>
    ''' Gets or sets the first color of the Overflow pressed state
    ''' </summary>
    Property Overflow_PressedColor1() As Color
        Get
            Return ofPressedColor1
        End Get
        Set(ByVal Value As Color)
            ofPressedColor1 = Value
        End Set
    End Property
    Dim ofPressedColor2 As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the second color of the Overflow pressed state
    ''' </summary>
    Property Overflow_PressedColor2() As Color
        Get
            Return ofPressedColor2
        End Get
        Set(ByVal Value As Color)
            ofPressedColor2 = Value
        End Set
    End Property
    Dim ofPressedAngle As Integer = 90
    ''' <summary>
    ''' Gets or sets the angle of the Overflow pressed state
    ''' </summary>
    Property Overflow_PressedAngle() As Integer
        Get
            Return ofPressedAngle
        End Get
        Set(ByVal Value As Integer)
            ofPressedAngle = Value
        End Set
    End Property
    Dim ofArrowHorizontal As Bitmap = Nothing
    Dim ofArrowVertical As Bitmap = Nothing
    ''' <summary>
    ''' Gets or sets the horizontal arrow bitmap on Overflow Button
    ''' </summary>
    Property Overflow_ArrowHorizontal() As Bitmap
        Get
            Return ofArrowHorizontal
        End Get
        Set(ByVal Value As Bitmap)
            ofArrowHorizontal = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the vertical arrow bitmap on Overflow Button
    ''' </summary>
    Property Overflow_ArrowVertical() As Bitmap
        Get
            Return ofArrowVertical
        End Get
        Set(ByVal Value As Bitmap)
            ofArrowVertical = Value
        End Set
    End Property

    Dim gHandleType As ToolStripGripHandleType = ToolStripGripHandleType.doubleline
    ''' <summary>
    ''' Gets or sets the Grip Handle type
    ''' </summary>
    Property GripHandle_HandleType() As ToolStripGripHandleType
        Get
            Return gHandleType
        End Get
        Set(ByVal Value As ToolStripGripHandleType)
            gHandleType = Value
        End Set
    End Property
    Dim gColor1 As Color = Color.Black
    ''' <summary>
    ''' Gets or sets the first color of the Grip Handle
    ''' </summary>
    Property GripHandle_Color1() As Color
        Get
            Return gColor1
        End Get
        Set(ByVal Value As Color)
            gColor1 = Value
        End Set
    End Property
    Dim gColor2 As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the second color of the Grip Handle
    ''' </summary>
    Property GripHandle_Color2() As Color
        Get
            Return gColor2
        End Get
        Set(ByVal Value As Color)
            gColor2 = Value
        End Set
    End Property
    Dim gAngle As Integer = 90
    ''' <summary>
    ''' Gets or sets the gradient angle of the Grip Handle
    ''' </summary>
    Property GripHandle_Angle() As Integer
        Get
            Return gAngle
        End Get
        Set(ByVal Value As Integer)
            gAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' The three universal text colours apply to every item's text this renderer draws: enabled,
    ''' selected and disabled.
    ''' </summary>
    Dim uniTextColor As Color = Color.White
    Property Universal_TextColor() As Color
        Get
            Return uniTextColor
        End Get
        Set(ByVal Value As Color)
            uniTextColor = Value
        End Set
    End Property
    Dim uniHighlightTextColor As Color = Color.White
    Property Universal_HighlightTextColor() As Color
        Get
            Return uniHighlightTextColor
        End Get
        Set(ByVal Value As Color)
            uniHighlightTextColor = Value
        End Set
    End Property
    Dim unidTextColor As Color = Color.Gray
    Property Universal_DisabledTextColor() As Color
        Get
            Return unidTextColor
        End Get
        Set(ByVal Value As Color)
            unidTextColor = Value
        End Set
    End Property
    Dim uniColor1 As Color = Color.Black
    ''' <summary>
    ''' Gets or sets the first color of the Universal
    ''' </summary>
    Public Property Universal_Color1() As Color
        Get
            Return uniColor1
        End Get
        Set(ByVal Value As Color)
            uniColor1 = Value
        End Set
    End Property
    Dim uniColor2 As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the second color of the Universal
    ''' </summary>
    Public Property Universal_Color2() As Color
        Get
            Return uniColor2
        End Get
        Set(ByVal Value As Color)
            uniColor2 = Value
        End Set
    End Property
    Dim uniAngle As Integer = 0
    ''' <summary>
    ''' Gets or sets the angle of the Universal gradient
    ''' </summary>
    Public Property Universal_Angle() As Integer
        Get
            Return uniAngle
        End Get
        Set(ByVal Value As Integer)
            uniAngle = Value
        End Set
    End Property

    Dim pbShowPercent As Boolean = True
    ''' <summary>
    ''' Gets or sets whether the progressbar shows the percentage
    ''' </summary>
    Property Themed_ProgressBar_ShowPercent() As Boolean
        Get
            Return pbShowPercent
        End Get
        Set(ByVal Value As Boolean)
            pbShowPercent = Value
        End Set
    End Property
    Dim pbTextColor As Color = Color.White
    ''' <summary>
    ''' Gets or sets the text color of the progressbar
    ''' </summary>
    Property Themed_ProgressBar_TextColor() As Color
        Get
            Return pbTextColor
        End Get
        Set(ByVal Value As Color)
            pbTextColor = Value
        End Set
    End Property
    Dim pbTextEffect As MenuHighlightImageEffect = MenuHighlightImageEffect.shadowdownleft
    ''' <summary>
    ''' Gets or sets the text shadow effect of the progressbar
    ''' </summary>
    Public Property Themed_ProgressBar_TextEffect() As MenuHighlightImageEffect
        Get
            Return pbTextEffect
        End Get
        Set(ByVal Value As MenuHighlightImageEffect)
            pbTextEffect = Value
        End Set
    End Property
    Dim pbBaseAngle As Integer = 0
    ''' <summary>
    ''' Gets or sets the angle of the progressbar gradient
    ''' </summary>
    Public Property Themed_ProgressBar_BaseAngle() As Integer
        Get
            Return pbBaseAngle
        End Get
        Set(ByVal Value As Integer)
            pbBaseAngle = Value
        End Set
    End Property
    Dim pbColor1 As Color = Color.Black
    ''' <summary>
    ''' Gets or sets the first color of the progressbar gradient
    ''' </summary>
    Public Property Themed_ProgressBar_Color1() As Color
        Get
            Return pbColor1
        End Get
        Set(ByVal Value As Color)
            pbColor1 = Value
        End Set
    End Property
    Dim pbColor2 As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the second color of the progressbar gradient
    ''' </summary>
    Public Property Themed_ProgressBar_Color2() As Color
        Get
            Return pbColor2
        End Get
        Set(ByVal Value As Color)
            pbColor2 = Value
        End Set
    End Property
    Dim pbBColor As Color = Color.Black
    ''' <summary>
    ''' Gets or sets the border color of the progressbar
    ''' </summary>
    Public Property Themed_ProgressBar_BorderColor() As Color
        Get
            Return pbBColor
        End Get
        Set(ByVal Value As Color)
            pbBColor = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the border color of the combobox
    ''' </summary>
    Public Property Themed_ComboBox_BorderColor() As Color
        Get
            Return cbBColor
        End Get
        Set(ByVal Value As Color)
            cbBColor = Value
        End Set
    End Property
    Dim cbHighlightBColor As Color = Color.Black
    ''' <summary>
    ''' Gets or sets the border color of the combobox
    ''' when in highlight mode
    ''' </summary>
    Public Property Themed_ComboBox_HighlightBorderColor() As Color
        Get
            Return cbHighlightBColor
        End Get
        Set(ByVal Value As Color)
            cbHighlightBColor = Value
        End Set
    End Property
    Dim cbAngle As Integer = 90
    ''' <summary>
    ''' Gets or sets the angle of the combobox gradient
    ''' </summary>
    Public Property Themed_ComboBox_Angle() As Integer
        Get
            Return cbAngle
        End Get
        Set(ByVal Value As Integer)
            cbAngle = Value
        End Set
    End Property
    Dim cbColor1 As Color = Color.Black
    ''' <summary>
    ''' Gets or sets the first color of the combobox gradient
    ''' </summary>
    Public Property Themed_ComboBox_Color1() As Color
        Get
            Return cbColor1
        End Get
        Set(ByVal Value As Color)
            cbColor1 = Value
        End Set
    End Property
    Dim cbColor2 As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the second color of the combobox gradient
    ''' </summary>
    Public Property Themed_ComboBox_Color2() As Color
        Get
            Return cbColor2
        End Get
        Set(ByVal Value As Color)
            cbColor2 = Value
        End Set
    End Property
    Dim cbHighlightAngle As Integer = 90
    ''' <summary>
    ''' Gets or sets the angle of the highlight
    ''' </summary>
    Public Property Themed_ComboBox_HighlightAngle() As Integer
        Get
            Return cbHighlightAngle
        End Get
        Set(ByVal Value As Integer)
            cbHighlightAngle = Value
        End Set
    End Property
    Dim cbHighlightColor1 As Color = Color.Black
    ''' <summary>
    ''' Gets or sets the first color of the highlight
    ''' </summary>
    Public Property Themed_ComboBox_HighlightColor1() As Color
        Get
            Return cbHighlightColor1
        End Get
        Set(ByVal Value As Color)
            cbHighlightColor1 = Value
        End Set
    End Property
    Dim cbHighlightColor2 As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the second color of the highlight
    ''' </summary>
    Public Property Themed_ComboBox_HighlightColor2() As Color
        Get
            Return cbHighlightColor2
        End Get
        Set(ByVal Value As Color)
            cbHighlightColor2 = Value
        End Set
    End Property
    Dim cbPressedAngle As Integer = 90
    Public Property Themed_ComboBox_PressedAngle() As Integer
        Get
            Return cbPressedAngle
        End Get
        Set(ByVal Value As Integer)
            cbPressedAngle = Value
        End Set
    End Property
    Dim cbPressedColor1 As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the first color of when the button is Pressed
    ''' </summary>
    Public Property Themed_ComboBox_PressedColor1() As Color
        Get
            Return cbPressedColor1
        End Get
        Set(ByVal Value As Color)
            cbPressedColor1 = Value
        End Set
    End Property
    Dim cbPressedColor2 As Color = Color.Black
    ''' <summary>
    ''' Gets or sets the second color of when the button is Pressed
    ''' </summary>
    Public Property Themed_ComboBox_PressedColor2() As Color
        Get
            Return cbPressedColor2
        End Get
        Set(ByVal Value As Color)
            cbPressedColor2 = Value
        End Set
    End Property
    Dim cbDisabledAngle As Integer = 90
    Public Property Themed_ComboBox_DisabledAngle() As Integer
        Get
            Return cbDisabledAngle
        End Get
        Set(ByVal Value As Integer)
            cbDisabledAngle = Value
        End Set
    End Property
    Dim cbDisabledColor1 As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the first color of when the button is disabled
    ''' </summary>
    Public Property Themed_ComboBox_DisabledColor1() As Color
        Get
            Return cbDisabledColor1
        End Get
        Set(ByVal Value As Color)
            cbDisabledColor1 = Value
        End Set
    End Property
    Dim cbDisabledColor2 As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the second color of when the button is disabled
    ''' </summary>
    Public Property Themed_ComboBox_DisabledColor2() As Color
        Get
            Return cbDisabledColor2
        End Get
        Set(ByVal Value As Color)
            cbDisabledColor2 = Value
        End Set
    End Property
    Dim cbBColor As Color = Color.White
    Dim cbBitmap As Bitmap = Nothing
    ''' <summary>
    ''' Gets or sets the arrow Bitmap 
    ''' </summary>
    Public Property Themed_ComboBox_ArrowBitmap() As Bitmap
        Get
            Return cbBitmap
        End Get
        Set(ByVal Value As Bitmap)
            If Value IsNot Nothing Then
                cbBitmap = Value
            Else
                ' Assigning Nothing loads the embedded resource ComboArrow.bmp, looked up by name
                ' in CustomRendererjk's namespace. The assembly must embed it, or the Bitmap
                ' constructor throws ArgumentException. Before any assignment the getter returns
                ' Nothing.
                cbBitmap = New Bitmap(GetType(CustomRendererjk), "ComboArrow.bmp")
            End If
        End Set
    End Property

    Dim thmdTabColor1 As Color = Color.Black
    ''' <summary>
    ''' Gets or sets the first color of the Themed Tab of TabControl
    ''' </summary>
    Public Property Themed_Tab_Color1() As Color
        Get
            Return thmdTabColor1
        End Get
        Set(ByVal Value As Color)
            thmdTabColor1 = Value
        End Set
    End Property
    Dim thmdTabColor2 As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the second color of the Themed Tab of TabControl
    ''' </summary>
    Public Property Themed_Tab_Color2() As Color
        Get
            Return thmdTabColor2
        End Get
        Set(ByVal Value As Color)
            thmdTabColor2 = Value
        End Set
    End Property
    Dim thmdTabBorderColor As Color = Color.White
    ''' <summary>
    ''' Gets or sets the bordercolor of the Themed Tab of TabControl
    ''' </summary>
    Public Property Themed_Tab_BorderColor() As Color
        Get
            Return thmdTabBorderColor
        End Get
        Set(ByVal Value As Color)
            thmdTabBorderColor = Value
        End Set
    End Property
    Dim thmdTabAngle As Integer = 0
    ''' <summary>
    ''' Gets or sets the angle of the Themed Tab of TabControl
    ''' </summary>
    Public Property Themed_Tab_Angle() As Integer
        Get
            Return thmdTabAngle
        End Get
        Set(ByVal Value As Integer)
            thmdTabAngle = Value
        End Set
    End Property
    Dim thmdTabHighlightColor1 As Color = Color.Black
    ''' <summary>
    ''' Gets or sets the first color of the Themed Highlight of TabControl
    ''' </summary>
    Public Property Themed_Tab_HighlightColor1() As Color
        Get
            Return thmdTabHighlightColor1
        End Get
        Set(ByVal Value As Color)
            thmdTabHighlightColor1 = Value
        End Set
    End Property
    Dim thmdTabHighlightColor2 As Color = Color.Gray
    ''' <summary>
    ''' Gets or sets the second color of the Themed Highlight of TabControl
    ''' </summary>
    Public Property Themed_Tab_HighlightColor2() As Color
        Get
            Return thmdTabHighlightColor2
        End Get
        Set(ByVal Value As Color)
            thmdTabHighlightColor2 = Value
        End Set
    End Property
    Dim thmdTabHighlightBorderColor As Color = Color.Black
    ''' <summary>
    ''' Gets or sets the bordercolor of the Themed highlight of TabControl
    ''' </summary>
    Public Property Themed_Tab_HighlightBorderColor() As Color
        Get
            Return thmdTabHighlightBorderColor
        End Get
        Set(ByVal Value As Color)
            thmdTabHighlightBorderColor = Value
        End Set
    End Property
    Dim thmdTabHighlightAngle As Integer = 0
    ''' <summary>
    ''' Gets or sets the highlight angle of the Themed Tab of TabControl
    ''' </summary>
    Public Property Themed_Tab_HighlightAngle() As Integer
        Get
            Return thmdTabHighlightAngle
        End Get
        Set(ByVal Value As Integer)
            thmdTabHighlightAngle = Value
        End Set
    End Property
    Dim thmdTabFontName As String = "Times New Roman"
    ''' <summary>
    ''' Gets or sets the font name of the Themed Tab of TabControl
    ''' </summary>
    Public Property Themed_Tab_FontName() As String
        Get
            Return thmdTabFontName
        End Get
        Set(ByVal Value As String)
            thmdTabFontName = Value
        End Set
    End Property
    Dim thmdTabForeColor As Color = Color.White
    Public Property Themed_Tab_ForeColor() As Color
        Get
            Return thmdTabForeColor
        End Get
        Set(ByVal Value As Color)
            thmdTabForeColor = Value
        End Set
    End Property

#End Region

    Protected Overrides Sub OnRenderItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        MyBase.OnRenderItemBackground(e)


    End Sub

    Protected Overrides Sub OnRenderButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        DrawButtonBackground(e)
    End Sub

    Protected Overrides Sub OnRenderDropDownButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        MyBase.OnRenderDropDownButtonBackground(e)


    End Sub

    Protected Overrides Sub OnRenderLabelBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        MyBase.OnRenderLabelBackground(e)


    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)

        If e.Item.IsOnDropDown Then
            DrawMenuDropDownItemBackground(e)
            ' Items shown in an overflow drop-down get no image column.
            If e.Item.IsOnOverflow = False Then
                DrawMenuDropDownItemBitmapBar(e)
            End If
            ' The highlight is painted after the background and image column so it covers them.
            ' Disabled items never get one.
            If e.Item.Selected AndAlso e.Item.Enabled Then
                DrawMenuDropDownItemHighlight(e)

            End If

        Else
            ' This narrowing assignment needs Option Strict Off. It throws InvalidCastException if
            ' the item is not a ToolStripMenuItem.
            Dim tmp As ToolStripMenuItem = e.Item
            ' The value names the side of the item facing away from its drop-down: a drop-down
            ' opening below gives top, above gives bottom, to the right gives left, and to the
            ' left gives right. Any other direction, such as Default, keeps top.
            Dim dr As CustomRendererjk.MenuDropDownDirection = CustomRendererjk.MenuDropDownDirection.top
            If tmp.DropDownDirection = ToolStripDropDownDirection.AboveLeft OrElse tmp.DropDownDirection = ToolStripDropDownDirection.AboveRight Then
                dr = CustomRendererjk.MenuDropDownDirection.bottom
            ElseIf tmp.DropDownDirection = ToolStripDropDownDirection.BelowLeft OrElse tmp.DropDownDirection = ToolStripDropDownDirection.BelowRight Then
                dr = CustomRendererjk.MenuDropDownDirection.top
            ElseIf tmp.DropDownDirection = ToolStripDropDownDirection.Right Then
                dr = CustomRendererjk.MenuDropDownDirection.left
            ElseIf tmp.DropDownDirection = ToolStripDropDownDirection.Left Then
                dr = CustomRendererjk.MenuDropDownDirection.right
            End If

            If e.Item.Enabled Then
                ' Pressed also counts, so the item stays highlighted while its drop-down is open
                ' even after the pointer has left it.
                If e.Item.Selected = True OrElse e.Item.Pressed = True Then
                    DrawMenuBarItemHighlight(e, dr)
                End If
            End If

        End If

    End Sub

    Protected Overrides Sub OnRenderOverflowButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        DrawOverflow(e)
    End Sub

    Protected Overrides Sub OnRenderSplitButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        DrawButtonBackground(e)
    End Sub

    Protected Overrides Sub OnRenderToolStripContentPanelBackground(ByVal e As System.Windows.Forms.ToolStripContentPanelRenderEventArgs)
        MyBase.OnRenderToolStripContentPanelBackground(e)

    End Sub
    Protected Overrides Sub OnRenderToolStripStatusLabelBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        MyBase.OnRenderToolStripStatusLabelBackground(e)

    End Sub

    Protected Overrides Sub OnRenderToolStripBackground(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)

        ' The gradient goes first so anything the base call draws lands on top of it.
        DrawUniversalBackground(e)
        MyBase.OnRenderToolStripBackground(e)
    End Sub

    Protected Overrides Sub OnRenderToolStripPanelBackground(ByVal e As System.Windows.Forms.ToolStripPanelRenderEventArgs)
        DrawToolStripPanel(e)
        ' Marking the event handled keeps the panel from painting its own default background over
        ' the gradient just drawn.
        e.Handled = True
        MyBase.OnRenderToolStripPanelBackground(e)
    End Sub

    Protected Overrides Sub OnRenderArrow(ByVal e As System.Windows.Forms.ToolStripArrowRenderEventArgs)
        MyBase.OnRenderArrow(e)
    End Sub

    Protected Overrides Sub OnRenderGrip(ByVal e As System.Windows.Forms.ToolStripGripRenderEventArgs)
        DrawGrip(e)
        MyBase.OnRenderGrip(e)

    End Sub

    Protected Overrides Sub OnRenderItemCheck(ByVal e As System.Windows.Forms.ToolStripItemImageRenderEventArgs)
        DrawCheck(e)
        MyBase.OnRenderItemCheck(e)
    End Sub

    Protected Overrides Sub OnRenderItemText(ByVal e As System.Windows.Forms.ToolStripItemTextRenderEventArgs)
        Dim tmp As ToolStripMenuItem = Nothing
        ' The test is for the exact type, so classes derived from ToolStripMenuItem get no
        ' text-direction change.
        If e.Item.GetType Is GetType(ToolStripMenuItem) Then
            tmp = e.Item
        End If
        If tmp IsNot Nothing AndAlso tmp.IsOnDropDown = False Then
            If tmp.DropDownDirection = ToolStripDropDownDirection.AboveLeft OrElse tmp.DropDownDirection = ToolStripDropDownDirection.AboveRight Then
                ' TextDirection belongs to the whole strip, so one item's drop-down direction sets
                ' it for every item on that strip. Checking first means the property is written
                ' only when it differs, not on every paint.
                If e.ToolStrip.TextDirection <> ToolStripTextDirection.Horizontal Then
                    e.ToolStrip.TextDirection = ToolStripTextDirection.Horizontal
                End If
            ElseIf tmp.DropDownDirection = ToolStripDropDownDirection.BelowLeft OrElse tmp.DropDownDirection = ToolStripDropDownDirection.BelowRight Then
                If e.ToolStrip.TextDirection <> ToolStripTextDirection.Horizontal Then
                    e.ToolStrip.TextDirection = ToolStripTextDirection.Horizontal
                End If
            ElseIf tmp.DropDownDirection = ToolStripDropDownDirection.Right Then
                ' A drop-down opening to the right pairs with Vertical270 text, and one opening to
                ' the left with Vertical90.
                If e.ToolStrip.TextDirection <> ToolStripTextDirection.Vertical270 Then
                    e.ToolStrip.TextDirection = ToolStripTextDirection.Vertical270
                End If
            ElseIf tmp.DropDownDirection = ToolStripDropDownDirection.Left Then
                If e.ToolStrip.TextDirection <> ToolStripTextDirection.Vertical90 Then
                    e.ToolStrip.TextDirection = ToolStripTextDirection.Vertical90
                End If
            End If
        End If

        ' Disabled items use the disabled colour whether selected or not. Only enabled items
        ' switch between the normal and highlight colours.
        If e.Item.Enabled And Not e.Item.Selected Then
            e.TextColor = uniTextColor
        ElseIf e.Item.Enabled And e.Item.Selected Then
            e.TextColor = uniHighlightTextColor

        Else
            e.TextColor = unidTextColor
        End If
        ' The colour is set before the base call because that call draws the text with
        ' e.TextColor.
        MyBase.OnRenderItemText(e)
    End Sub

    Protected Overrides Sub OnRenderSeparator(ByVal e As System.Windows.Forms.ToolStripSeparatorRenderEventArgs)
        DrawMenuSeparator(e)
        MyBase.OnRenderSeparator(e)
    End Sub

    Protected Overrides Sub OnRenderItemImage(ByVal e As System.Windows.Forms.ToolStripItemImageRenderEventArgs)
        MyBase.OnRenderItemImage(e)

    End Sub

    Protected Overrides Sub OnRenderStatusStripSizingGrip(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
        MyBase.OnRenderStatusStripSizingGrip(e)
    End Sub

    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
        MyBase.OnRenderToolStripBorder(e)
    End Sub

    Protected Overrides Sub OnRenderImageMargin(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
        MyBase.OnRenderImageMargin(e)
    End Sub

    ''' <summary>
    ''' All defaults come from the field initialisers.
    ''' </summary>
    Public Sub New()

    End Sub

    Protected Overrides Sub Initialize(ByVal toolStrip As System.Windows.Forms.ToolStrip)
        MyBase.Initialize(toolStrip)

    End Sub

    Protected Overrides Sub InitializeContentPanel(ByVal contentPanel As System.Windows.Forms.ToolStripContentPanel)
        MyBase.InitializeContentPanel(contentPanel)
    End Sub

    Protected Overrides Sub InitializeItem(ByVal item As System.Windows.Forms.ToolStripItem)
        MyBase.InitializeItem(item)


    End Sub

    Protected Overrides Sub InitializePanel(ByVal toolStripPanel As System.Windows.Forms.ToolStripPanel)
        MyBase.InitializePanel(toolStripPanel)
    End Sub

#Region "Methods"

    ''' <summary>
    ''' Used for strip-level painting and does nothing for strips that are not drop-downs. The
    ''' ToolStripItemRenderEventArgs overload paints a single item.
    ''' </summary>
    Public Overridable Sub DrawMenuDropDownItemBackground(ByVal e As ToolStripRenderEventArgs)

        If e.ToolStrip.IsDropDown Then

            ' ControlPaint.Light brightens both configured colours, so the drop-down background is
            ' always lighter than MenuDropDown_Color1 and Color2 as set. The brush spans the
            ' visible clip, so each repainted area gets the whole gradient.
            Dim lgr As New LinearGradientBrush(e.Graphics.VisibleClipBounds, ControlPaint.Light(mddColor1), ControlPaint.Light(mddColor2), mddColorAngle)
            e.Graphics.FillRectangle(lgr, e.Graphics.VisibleClipBounds)
            lgr.Dispose()
        End If
    End Sub

    Public Overridable Sub DrawMenuDropDownItemBitmapBar(ByVal e As ToolStripRenderEventArgs)
        If e.ToolStrip.IsDropDown Then
            ' Narrowing cast, reached only when IsDropDown is true.
            Dim t_tss As ToolStripDropDown = e.ToolStrip
            If t_tss.OwnerItem IsNot Nothing Then

                ' Drop-downs opened from an overflow button get no image column. A drop-down with
                ' no owner item always gets one.
                If t_tss.OwnerItem.GetType IsNot GetType(System.Windows.Forms.ToolStripOverflowButton) Then
                    Dim imgCol As New RectangleF(0, 0, mddColumnWidth, e.Graphics.VisibleClipBounds.Height)
                    ' Colour 2 is the start and colour 1 the end of the column gradient, the
                    ' reverse of the other gradients here.
                    Dim lgr As New LinearGradientBrush(imgCol, mddBBColor2, mddBBColor1, mddColorAngle)
                    e.Graphics.FillRectangle(lgr, imgCol)
                    lgr.Dispose()
                End If
            Else
                Dim imgCol As New RectangleF(0, 0, mddColumnWidth, e.Graphics.VisibleClipBounds.Height)
                Dim lgr As New LinearGradientBrush(imgCol, mddBBColor2, mddBBColor1, mddColorAngle)
                e.Graphics.FillRectangle(lgr, imgCol)
                lgr.Dispose()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Item-level overload. It does not check IsDropDown; OnRenderMenuItemBackground calls it only
    ''' for items on a drop-down.
    ''' </summary>
    Public Overridable Sub DrawMenuDropDownItemBackground(ByVal e As ToolStripItemRenderEventArgs)

        Dim lgr As New LinearGradientBrush(e.Graphics.VisibleClipBounds, ControlPaint.Light(mddColor1), ControlPaint.Light(mddColor2), mddColorAngle)

        e.Graphics.FillRectangle(lgr, e.Graphics.VisibleClipBounds)
        lgr.Dispose()
    End Sub

    Public Overridable Sub DrawMenuDropDownItemBitmapBar(ByVal e As ToolStripItemRenderEventArgs)
        If e.Item.IsOnOverflow = False Then
            Dim imgCol As New RectangleF(0, 0, mddColumnWidth, e.Graphics.VisibleClipBounds.Height)
            ' Separators and controls hosted through a direct ToolStripControlHost subclass get a
            ' column limited to their own rows. BaseType is compared exactly, so a class derived
            ' from ToolStripComboBox falls back to the full clip height.
            If e.Item.GetType Is GetType(ToolStripSeparator) OrElse e.Item.GetType.BaseType Is GetType(ToolStripControlHost) Then


                If e.Item.GetType.BaseType Is GetType(ToolStripControlHost) Then
                    Dim tmp As ToolStripControlHost = e.Item
                    ' Hosted controls also cover their top and bottom margins, so the column runs
                    ' on without a gap around them. Example: Bounds.Y 50, Margin.Top 1, Height 21
                    ' and Margin.Bottom 1 give Y 49 and height 23.
                    imgCol = New RectangleF(0, tmp.Bounds.Y - tmp.Margin.Top, mddColumnWidth, tmp.Height + tmp.Margin.Top + tmp.Margin.Bottom)

                Else
                    imgCol = New RectangleF(0, e.Item.Bounds.Y, mddColumnWidth, e.Item.Height)
                End If
            End If
            Dim lgr As New LinearGradientBrush(imgCol, mddBBColor2, mddBBColor1, mddColorAngle)
            e.Graphics.FillRectangle(lgr, imgCol)
            lgr.Dispose()


        End If
    End Sub
    Public Overridable Sub DrawMenuDropDownItemHighlight(ByVal e As ToolStripItemRenderEventArgs)
        Dim rect As Rectangle = New Rectangle()
        Select Case mddHighlightType
            Case MenuHighlightType.NoColumn
                ' NoColumn starts at the image column's right edge and leaves the column
                ' unhighlighted. Example: a 200 x 22 clip with a 25-pixel column gives (25, 1,
                ' 174, 20), whose outline ends on pixel 199.
                rect = New Rectangle(mddColumnWidth, 1, CInt(e.Graphics.VisibleClipBounds.Width()) - mddColumnWidth - 1, CInt(e.Graphics.VisibleClipBounds.Height()) - 2)
                Exit Select
            Case MenuHighlightType.WithColumn
                ' WithColumn spans the whole row. A 200 x 22 clip gives (1, 1, 197, 20), leaving
                ' one free pixel on each side, because DrawRectangle covers width + 1 pixels.
                rect = New Rectangle(1, 1, CInt(e.Graphics.VisibleClipBounds.Width()) - 3, CInt(e.Graphics.VisibleClipBounds.Height()) - 2)
                Exit Select
        End Select
        ' The fill comes before the outline so the border stays visible on top.
        Dim lgr As New LinearGradientBrush(rect, mddHColor1, mddHColor2, mddColorAngle)
        e.Graphics.FillRectangle(lgr, rect)
        e.Graphics.DrawRectangle(New Pen(mddHBorderColor), rect)
        lgr.Dispose()

    End Sub

    Public Overridable Sub DrawMenuBarItemHighlight(ByVal e As ToolStripItemRenderEventArgs, ByVal md As MenuDropDownDirection)
        ' Same narrowing cast as the caller's, needing Option Strict Off.
        Dim itm As ToolStripMenuItem = e.Item
        Dim t As Boolean = False
        Dim b As Boolean = False
        Dim l As Boolean = False
        Dim r As Boolean = False
        ' Exactly one flag is set. Each side has its own insets for the highlight and for its
        ' shadow.
        Select Case md
            Case MenuDropDownDirection.bottom
                b = True
                Exit Select
            Case MenuDropDownDirection.top
                t = True
                Exit Select
            Case MenuDropDownDirection.left
                l = True
                Exit Select
            Case MenuDropDownDirection.right
                r = True
                Exit Select
        End Select

        If t = True Then
            Dim newrect As New Rectangle(3, 3, e.Item.Width - 6, e.Item.Height - 5)
            ' Example: a 60 x 24 item gives a highlight at (3, 3, 54, 19) and a shadow at (5, 2,
            ' 54, 20), so the shadow shows two pixels to the right and one above.
            Dim newrectsh As New Rectangle(5, 2, e.Item.Width - 6, e.Item.Height - 4)
            Dim highBrusg As New LinearGradientBrush(newrect, mHColor1, mHColor2, mddColorAngle)
            Dim highBrusgsh As New LinearGradientBrush(newrectsh, mHShColor1, mHShColor2, mddColorAngle)

            ' The shadow is drawn only while pressed and before the highlight, so the highlight
            ' covers all of it but the offset edge.
            If itm.Pressed Then
                e.Graphics.FillRectangle(highBrusgsh, newrectsh)

            End If
            e.Graphics.FillRectangle(highBrusg, newrect)

            ' mBorderColor has no property, so this outline is always white.
            e.Graphics.DrawRectangle(New Pen(mBorderColor), newrect)
            highBrusg.Dispose()
            highBrusgsh.Dispose()
        ElseIf b = True Then
            If itm.Enabled Then
                Dim newrect As New Rectangle(0, 0, e.Item.Width - 6, e.Item.Height - 5)
                Dim newrectsh As New Rectangle(0, 0, e.Item.Width - 4, e.Item.Height - 3)
                Dim highBrusg As New LinearGradientBrush(newrect, mHColor1, mHColor2, mddColorAngle)
                Dim highBrusgsh As New LinearGradientBrush(newrectsh, mHShColor1, mHShColor2, mddColorAngle)
                If itm.Pressed Then
                    e.Graphics.FillRectangle(highBrusgsh, newrectsh)


                End If
                e.Graphics.FillRectangle(highBrusg, newrect)

                e.Graphics.DrawRectangle(New Pen(mBorderColor), newrect)
                highBrusg.Dispose()
                highBrusgsh.Dispose()
            End If
        ElseIf r = True Then
            If itm.Enabled Then
                Dim newrect As New Rectangle(0, 1, e.Item.Width - 5, e.Item.Height - 3)
                Dim newrectsh As New Rectangle(1, 2, e.Item.Width - 3, e.Item.Height - 2)
                Dim highBrusg As New LinearGradientBrush(newrect, mHColor1, mHColor2, mddColorAngle)
                Dim highBrusgsh As New LinearGradientBrush(newrectsh, mHShColor1, mHShColor2, mddColorAngle)
                If itm.Pressed Then
                    e.Graphics.FillRectangle(highBrusgsh, newrectsh)


                End If
                e.Graphics.FillRectangle(highBrusg, newrect)

                e.Graphics.DrawRectangle(New Pen(mBorderColor), newrect)
                highBrusg.Dispose()
                highBrusgsh.Dispose()
            End If
        ElseIf l = True Then
            If itm.Enabled Then
                Dim newrect As New Rectangle(3, 1, e.Item.Width - 5, e.Item.Height - 3)
                Dim newrectsh As New Rectangle(0, 2, e.Item.Width - 3, e.Item.Height - 2)
                Dim highBrusg As New LinearGradientBrush(newrect, mHColor1, mHColor2, mddColorAngle)
                Dim highBrusgsh As New LinearGradientBrush(newrectsh, mHShColor1, mHShColor2, mddColorAngle)
                If itm.Pressed Then
                    e.Graphics.FillRectangle(highBrusgsh, newrectsh)


                End If
                e.Graphics.FillRectangle(highBrusg, newrect)
                e.Graphics.DrawRectangle(New Pen(mBorderColor), newrect)
                highBrusg.Dispose()
                highBrusgsh.Dispose()

            End If
        End If
    End Sub



    Public Overridable Sub DrawMenuSeparator(ByVal e As ToolStripSeparatorRenderEventArgs)
        If e.Vertical Then
            ' Vertical separators cover the middle half of the item height at its horizontal
            ' centre. A 24-pixel item gives a line from y 6 to y 18.
            e.Graphics.DrawLine(New Pen(mddseparatorcolor), e.Item.Width() \ 2, e.Item.Height() \ 4, e.Item.Width() \ 2, e.Item.Height() \ 2 + e.Item.Height() \ 4)


        Else


            ' Horizontal separators start 10 pixels past the image column, at x 35 with the
            ' default width of 25, and run to the right edge.
            e.Graphics.DrawLine(New Pen(mddseparatorcolor), mddColumnWidth + 10, e.Item.Height() \ 2, e.Item.Width(), e.Item.Height() \ 2)
        End If
    End Sub
    Public Overridable Sub DrawCheck(ByVal e As ToolStripItemImageRenderEventArgs)
        Dim rect As Rectangle = e.ImageRectangle

        ' The gradient runs from MenuDropDown_ImageBackColor1 to mddCheckBackColor2, which no
        ' property exposes and which therefore stays white.
        Dim lgr As New LinearGradientBrush(rect, mddCheckBackColor1, mddCheckBackColor2, mddCheckBackAngle)

        e.Graphics.FillRectangle(lgr, rect)

        e.Graphics.DrawRectangle(New Pen(mddCheckBackColor1), rect)

        ' The standard checked box is drawn last, over the gradient and its border.
        ControlPaint.DrawCheckBox(e.Graphics, rect, ButtonState.Checked)
        lgr.Dispose()
    End Sub

    Public Overridable Sub DrawButtonBackground(ByVal e As ToolStripItemRenderEventArgs)

        Dim newrect As Rectangle = Rectangle.Empty
        ' Type names are compared exactly, so subclasses of these two buttons match neither case.
        Select Case e.Item.GetType.ToString
            Case "System.Windows.Forms.ToolStripButton"
                ' Width - 1 and Height - 1 keep the outline, which covers width + 1 pixels, inside
                ' the item.
                newrect = New Rectangle(0, 0, e.Item.Width - 1, e.Item.Height - 1)
            Case "System.Windows.Forms.ToolStripSplitButton"
                Dim tmp As ToolStripSplitButton = e.Item
                ' The main part ends where the arrow part begins. Example: a 40-pixel split button
                ' with an 11-pixel arrow part gives a main outline 31 wide and an arrow outline at
                ' x 31, 8 wide, so both share column 31.
                newrect = New Rectangle(0, 0, e.Item.Width + 2 - tmp.DropDownButtonWidth, e.Item.Height - 1)

        End Select

        ' Selected buttons get only a black outline; no fill is painted here.
        If e.Item.Selected Then
            e.Graphics.DrawRectangle(New Pen(New SolidBrush(Color.Black)), newrect)
            If e.Item.GetType.ToString = "System.Windows.Forms.ToolStripSplitButton" Then
                Dim tmp As ToolStripSplitButton = e.Item
                newrect = New Rectangle(e.Item.Width + 2 - tmp.DropDownButtonWidth, 0, tmp.DropDownButtonWidth - 3, e.Item.Height - 1)
                e.Graphics.DrawRectangle(New Pen(New SolidBrush(Color.Black)), newrect)
            End If

        End If
    End Sub

    Public Overridable Sub DrawImage(ByVal e As ToolStripItemImageRenderEventArgs)
        If e.Item.Selected AndAlso e.Item.Enabled Then

            ' Both "left" effects put the grey copy at (5, 5), one pixel right of and two below
            ' the image at (4, 3). Both "right" effects put it at (3, 3). The grey copy goes first
            ' so the image covers it.
            Select Case mddEffect
                Case MenuHighlightImageEffect.none
                    e.Graphics.DrawImage(e.Image, 5, 3)
                Case MenuHighlightImageEffect.shadowupleft
                    ControlPaint.DrawImageDisabled(e.Graphics, e.Image, 5, 5, Color.Transparent)
                    e.Graphics.DrawImage(e.Image, 4, 3)
                Case MenuHighlightImageEffect.shadowupright
                    ControlPaint.DrawImageDisabled(e.Graphics, e.Image, 3, 3, Color.Transparent)
                    e.Graphics.DrawImage(e.Image, 4, 3)
                Case MenuHighlightImageEffect.shadowdownleft
                    ControlPaint.DrawImageDisabled(e.Graphics, e.Image, 5, 5, Color.Transparent)
                    e.Graphics.DrawImage(e.Image, 4, 3)
                Case MenuHighlightImageEffect.shadowdownright
                    ControlPaint.DrawImageDisabled(e.Graphics, e.Image, 3, 3, Color.Transparent)
                    e.Graphics.DrawImage(e.Image, 4, 3)

            End Select

        ElseIf e.Item.Enabled = False Then
            ControlPaint.DrawImageDisabled(e.Graphics, e.Image, 5, 3, Color.Transparent)

        Else
            e.Graphics.DrawImage(e.Image, 5, 3)
        End If
    End Sub

    Public Overridable Sub DrawGrip(ByVal e As ToolStripGripRenderEventArgs)
        ' The brush rectangle drops one pixel at the top and two at the bottom.
        ' LinearGradientBrush needs a non-empty rectangle, so the grip must be more than 3 pixels
        ' tall.
        Dim r As New Rectangle(0, 1, e.GripBounds.Width, e.GripBounds.Height - 3)

        Dim lgr As New LinearGradientBrush(r, gColor1, gColor2, gAngle)

        Select Case gHandleType

            Case ToolStripGripHandleType.dotted
                Select Case e.GripDisplayStyle
                    Case ToolStripGripDisplayStyle.Horizontal


                        Dim x As Integer = 2
                        Dim y As Integer = 3
                        ' Dots repeat every 6 pixels while inside the grip; a 20-pixel grip gets
                        ' dots at x 2, 8 and 14. Each dot is a grey 2 x 3 block under a 2 x 2
                        ' gradient block shifted one pixel right and down, so grey shows on its
                        ' left and top edges.
                        While x < e.GripBounds.Width
                            e.Graphics.FillRectangle(New SolidBrush(Color.Gray), New Rectangle(x, y, 2, 3))
                            e.Graphics.FillRectangle(lgr, New Rectangle(x + 1, y + 1, 2, 2))
                            x += 6

                        End While

                    Case ToolStripGripDisplayStyle.Vertical
                        Dim x As Integer = 3
                        Dim y As Integer = 2

                        While y < e.GripBounds.Height
                            e.Graphics.FillRectangle(New SolidBrush(Color.Gray), New Rectangle(x, y, 2, 3))
                            e.Graphics.FillRectangle(lgr, New Rectangle(x + 1, y + 1, 2, 2))
                            y += 6
                        End While
                End Select
            Case ToolStripGripHandleType.doubleline
                Select Case e.GripDisplayStyle
                    Case ToolStripGripDisplayStyle.Horizontal


                        ' The two lines sit 2 pixels either side of the centre. A grip 25 pixels
                        ' high puts them at y 10 and y 14.
                        e.Graphics.DrawLine(New Pen(lgr), 1, e.GripBounds.Height \ 2 - 2, e.GripBounds.Width - 2, e.GripBounds.Height \ 2 - 2)
                        e.Graphics.DrawLine(New Pen(lgr), 1, e.GripBounds.Height \ 2 + 2, e.GripBounds.Width - 2, e.GripBounds.Height \ 2 + 2)


                    Case ToolStripGripDisplayStyle.Vertical
                        e.Graphics.DrawLine(New Pen(lgr), e.GripBounds.Width \ 2 - 2, 1, e.GripBounds.Width \ 2 - 2, e.GripBounds.Height - 2)
                        e.Graphics.DrawLine(New Pen(lgr), e.GripBounds.Width \ 2 + 2, 1, e.GripBounds.Width \ 2 + 2, e.GripBounds.Height - 2)

                End Select
            Case ToolStripGripHandleType.line
                Select Case e.GripDisplayStyle
                    Case ToolStripGripDisplayStyle.Horizontal


                        e.Graphics.DrawLine(New Pen(lgr), 1, e.GripBounds.Height \ 2, e.GripBounds.Width - 2, e.GripBounds.Height \ 2)

                    Case ToolStripGripDisplayStyle.Vertical
                        e.Graphics.DrawLine(New Pen(lgr), e.GripBounds.Width \ 2, 1, e.GripBounds.Width \ 2, e.GripBounds.Height - 2)

                End Select

        End Select
        lgr.Dispose()

    End Sub

    Public Overridable Sub DrawUniversalBackground(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
        Dim rect As Rectangle = e.AffectedBounds
        Dim lgr As New LinearGradientBrush(rect, uniColor1, uniColor2, uniAngle)

        ' Ordinary strips get the Universal gradient. Drop-downs ignore the Universal colours and
        ' get the drop-down background and image column instead.
        If e.ToolStrip.IsDropDown = False Then

            e.Graphics.FillRectangle(lgr, rect)


        Else
            ' These calls resolve to the ToolStripRenderEventArgs overloads, which paint the whole
            ' drop-down rather than one item.
            Me.DrawMenuDropDownItemBackground(e)
            Me.DrawMenuDropDownItemBitmapBar(e)
            Dim imgrect As New Rectangle(0, 0, e.ToolStrip.Bounds.Width, e.ToolStrip.Bounds.Height)

        End If
        lgr.Dispose()
    End Sub

    Public Overridable Sub DrawToolStripPanel(ByVal e As System.Windows.Forms.ToolStripPanelRenderEventArgs)
        ' LinearGradientBrush needs a non-empty rectangle, so a panel with no width or height is
        ' skipped.
        If e.ToolStripPanel.Bounds.Width > 0 AndAlso e.ToolStripPanel.Bounds.Height > 0 Then


            Dim NewRect As Rectangle = New Rectangle(0, 0, e.ToolStripPanel.Bounds.Width, e.ToolStripPanel.Bounds.Height)
            Dim lgr As New LinearGradientBrush(NewRect, tpColor1, tpColor2, tpAngle)
            e.Graphics.FillRectangle(lgr, NewRect)
            lgr.Dispose()
        End If
    End Sub

    Public Overridable Sub DrawOverflow(ByVal e As ToolStripItemRenderEventArgs)
        Dim lgr As LinearGradientBrush = Nothing

        ' Pressed wins over selected. A disabled overflow button gets no fill but still gets its
        ' arrow.
        If e.ToolStrip.OverflowButton.Enabled Then
            If e.ToolStrip.OverflowButton.Pressed Then
                lgr = New LinearGradientBrush(e.ToolStrip.OverflowButton.Bounds, ofPressedColor1, ofPressedColor2, ofPressedAngle)
                ' The brush spans the button bounds while the fill covers the clip, so the
                ' gradient is laid out against the button's position.
                e.Graphics.FillRectangle(lgr, e.Graphics.ClipBounds)
            ElseIf e.ToolStrip.OverflowButton.Selected Then
                lgr = New LinearGradientBrush(e.ToolStrip.OverflowButton.Bounds, ofHighlightColor1, ofHighlightColor2, ofHighlightAngle)
                e.Graphics.FillRectangle(lgr, e.Graphics.ClipBounds)
            Else
                lgr = New LinearGradientBrush(e.ToolStrip.OverflowButton.Bounds, ofColor1, ofColor2, ofAngle)
                e.Graphics.FillRectangle(lgr, e.Graphics.ClipBounds)

            End If
        End If
        ' A button taller than it is wide uses the vertical arrow. Both arrow bitmaps start as
        ' Nothing and nothing here replaces them, so the one in use must be assigned before an
        ' overflow button is painted.
        If e.ToolStrip.OverflowButton.Width < e.ToolStrip.OverflowButton.Height Then

            e.Graphics.DrawImage(ofArrowVertical, New Rectangle(0, e.ToolStrip.OverflowButton.Height() - ofArrowVertical.Height(), e.ToolStrip.OverflowButton.Bounds.Width(), e.ToolStrip.OverflowButton.Bounds.Height()))

        Else
            ' The horizontal arrow keeps its own width and sits at the right edge. A 16-pixel
            ' button with an 8-pixel arrow puts it at x 8.
            e.Graphics.DrawImage(ofArrowHorizontal, New Rectangle(e.ToolStrip.OverflowButton.Width() - ofArrowHorizontal.Width(), 0, ofArrowHorizontal.Width(), e.ToolStrip.OverflowButton.Bounds.Height()))

        End If
        If lgr IsNot Nothing Then
            lgr.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Draws the border of the combobox
    ''' </summary>
    Public Overridable Sub StealDrawComboBorder(ByVal sender As Object, ByVal g As System.Drawing.Graphics, ByVal drawRect As System.Drawing.Rectangle)
        ' The passed rectangle is replaced by one built from the sender's size, read late-bound.
        ' The sender must expose Width and Height, and Option Strict must be off. Width - 1 and
        ' Height - 1 keep the outline inside.
        drawRect = New Rectangle(0, 0, sender.Width - 1, sender.Height - 1) ''reconstruct border rectangle

        ' The border always uses the highlight border colour.
        g.DrawRectangle(New Pen(cbHighlightBColor), drawRect)
    End Sub
    ''' <summary>
    ''' Draw the button of combobox
    ''' </summary>
    Public Overridable Sub StealDrawComboBoxButton(ByVal sender As Object, ByVal g As System.Drawing.Graphics, ByVal rect As System.Drawing.Rectangle)
        Dim arrowImage As Object = cbBitmap
        Dim brush As LinearGradientBrush = Nothing
        ' The button face uses the highlight colours and angle; the pressed and disabled colours
        ' are not read here.
        brush = New LinearGradientBrush(rect, cbHighlightColor1, cbHighlightColor2, cbHighlightAngle)
        g.FillRectangle(brush, rect)
        g.DrawRectangle(New Pen(cbBColor), rect)
        If arrowImage IsNot Nothing Then
            g.DrawImage(arrowImage, rect)
        End If
        brush.Dispose()
    End Sub

    ''' <summary>
    ''' Tabs Drawing
    ''' </summary>

    Public Overridable Sub StealDrawTabControlTab(ByVal sender As Object, ByVal g As System.Drawing.Graphics, ByVal tabRect As System.Drawing.Rectangle, ByVal s As State, ByVal tp As TabPage)
        Dim bg As LinearGradientBrush = Nothing
        ' Only normal and hot tabs are painted. Any other state draws nothing, and bg stays
        ' Nothing.
        Select Case s
            Case State.normal
                bg = New LinearGradientBrush(tabRect, Themed_Tab_Color1, Themed_Tab_Color2, Themed_Tab_Angle)
                g.FillRectangle(bg, tabRect)
                'Gradient background
                Using borderPen As New Pen(Themed_Tab_BorderColor)
                    g.DrawRectangle(borderPen, tabRect)
                End Using
                ' The font takes its name from Themed_Tab_FontName and its size, style and
                ' character set from the tab page, with the size read as points. Text starts at
                ' the tab's top-left corner, not centred.
                Using tabFont As New Font(Themed_Tab_FontName, tp.Font.Size, tp.Font.Style, GraphicsUnit.Point, tp.Font.GdiCharSet, tp.Font.GdiVerticalFont), textBrush As New SolidBrush(Themed_Tab_ForeColor)
                    g.DrawString(tp.Text, tabFont, textBrush, tabRect.X, tabRect.Y)
                End Using

            Case State.hot


                ' Hot tabs are one pixel narrower than normal ones.
                tabRect = New Rectangle(tabRect.X, tabRect.Y, tabRect.Width - 1, tabRect.Height)
                bg = New LinearGradientBrush(tabRect, Themed_Tab_HighlightColor1, Themed_Tab_HighlightColor2, Themed_Tab_HighlightAngle)
                g.FillRectangle(bg, tabRect)
                'Gradient background
                Using borderPen As New Pen(Themed_Tab_HighlightBorderColor)
                    g.DrawRectangle(borderPen, tabRect)
                End Using
                Using tabFont As New Font(Themed_Tab_FontName, tp.Font.Size, tp.Font.Style, GraphicsUnit.Point, tp.Font.GdiCharSet, tp.Font.GdiVerticalFont), textBrush As New SolidBrush(Themed_Tab_ForeColor)
                    g.DrawString(tp.Text, tabFont, textBrush, tabRect.X, tabRect.Y)
                End Using
        End Select
        If bg IsNot Nothing Then
            bg.Dispose()
        End If
    End Sub

#End Region
End Class
