Imports System.Runtime.InteropServices
Module mdlToolTip
    Private Const WM_USER As Integer = &H400S
    Private Const SWP_NOMOVE As Integer = &H2
    Private Const SWP_NOSIZE As Integer = &H1
    Private Const TTS_BALLOON As Integer = &H40
    ''' <summary>
    ''' -1 is the topmost insert-after handle for SetWindowPos.
    ''' </summary>
    Private Const HWND_TOPMOST As Integer = -1
    Private Const TTF_SUBCLASS As Integer = &H10
    Private Const TTS_NOPREFIX As Integer = &H2
    ''' <summary>
    ''' Message numbers are offsets from WM_USER (&amp;H400 = 1024), so add tool is 1024 + 50 = 1074
    ''' and delete tool is 1074 + 1 = 1075.
    ''' </summary>
    Private Const TTM_DELTOOLW As Integer = (WM_USER + 51)
    Private Const TTM_ADDTOOLW As Integer = (WM_USER + 50)
    Private Const TTM_SETTITLEW As Integer = (WM_USER + 33)
    Private Const TTS_ALWAYSTIP As Integer = &H1
    ''' <summary>
    ''' &amp;H80000000 in an Integer is -2147483648, the value Win32 reads as "use the default".
    ''' </summary>
    Private Const CW_USEDEFAULT As Integer = &H80000000
    Friend Const SWP_NOACTIVATE As Integer = &H10
    Private Const TOOLTIPS_CLASSA As String = "tooltips_class32"
    Private Const TTM_SETTIPBKCOLOR = &H400S + 19
    Private Const TTM_SETTIPTEXTCOLOR = &H400S + 20

    Private Structure POINTAPI
        Dim x As Integer
        Dim Y As Integer
    End Structure

    Private Declare Function CreateWindowEx _
                             Lib "user32" _
                             Alias "CreateWindowExA" ( _
                                                      ByVal dwExStyle As Integer, _
                                                      ByVal lpClassName As String, _
                                                      ByVal lpWindowName As String, _
                                                      ByVal dwStyle As Integer, _
                                                      ByVal x As Integer, _
                                                      ByVal Y As Integer, _
                                                      ByVal nWidth As Integer, _
                                                      ByVal nHeight As Integer, _
                                                      ByVal hWndParent As Integer, _
                                                      ByVal hMenu As Integer, _
                                                      ByVal hInstance As Integer, _
                                                      ByRef lpParam As Object _
                                                      ) As Integer
    Private Declare Function SendMessage _
                             Lib "user32" _
                             Alias "SendMessageA" ( _
                                                   ByVal hwnd As Integer, _
                                                   ByVal wMsg As Integer, _
                                                   ByVal wParam As Integer, _
                                                   ByRef lParam As Object _
                                                   ) As Integer
    Private Declare Function SendMessage _
                             Lib "user32" _
                             Alias "SendMessageA" ( _
                                                   ByVal hwnd As Integer, _
                                                   ByVal wMsg As Integer, _
                                                   ByVal wParam As Integer, _
                                                   ByRef lParam As TOOLINFO _
                                                   ) As Integer
    Private Declare Function SendMessage _
                             Lib "user32" _
                             Alias "SendMessageA" ( _
                                                   ByVal hwnd As Integer, _
                                                   ByVal wMsg As Integer, _
                                                   ByVal wParam As Integer, _
                                                   ByVal lParam As IntPtr _
                                                   ) As Integer

    Private Declare Function DestroyWindow _
                             Lib "user32" ( _
                                           ByVal hwnd As Integer _
                                           ) As Integer

    Private Declare Function GetClientRect _
                             Lib "user32" ( _
                                           ByVal hwnd As Integer, _
                                           ByRef lpRect As RECT _
                                           ) As Integer

    Private Declare Function SetWindowPos _
                             Lib "user32.dll" ( _
                                               ByVal hwnd As Integer, _
                                               ByVal hWndInsertAfter As Integer, _
                                               ByVal x As Integer, _
                                               ByVal Y As Integer, _
                                               ByVal cx As Integer, _
                                               ByVal cy As Integer, _
                                               ByVal wFlags As Integer _
                                               ) As Integer

    Private Declare Function GetCursorPos _
                             Lib "user32.dll" ( _
                                              ByRef lpPoint As POINTAPI _
                                              ) As Integer

    Private Declare Function OleTranslateColor _
                             Lib "OLEPRO32.DLL" ( _
                                                ByVal OLE_COLOR As Integer, _
                                                ByVal HPALETTE As Integer, _
                                                ByRef pccolorref As Integer _
                                                ) As Integer

    Private Structure RECT
        Dim Left_Renamed As Integer
        Dim Top As Integer
        Dim Right_Renamed As Integer
        Dim bottom As Integer
    End Structure

    Private Structure TOOLINFO
        Dim lSize As Integer
        Dim lFlags As Integer
        Dim lHwnd As Integer
        Dim lId As Integer
        Dim lpRect As RECT
        Dim hInst As Integer
        Dim lpStr As Integer
        Dim lParam As Integer
    End Structure

    Public Enum ToolTipStyleEnum
        Tip_Normal = 0
        Tip_Balloon = 1
    End Enum

    Public Enum ToolTipTypeEnum
        Tip_None = 0
        Tip_Info = 1
        Tip_Warning = 2
        Tip_Error = 3
    End Enum

    Private m_MousePos As POINTAPI
    Private m_ToolTipHwnd As Integer
    Private m_ToolTipInfo As TOOLINFO

    ''' <summary>
    ''' This blocks until the cursor moves. It pumps messages in a loop, then removes the tooltip
    ''' and returns. Only one tooltip exists at a time, and it is held in the module fields.
    ''' </summary>
    Public Sub ShowToolTip(ByVal hwnd As Integer, ByVal mToolTipText As String, ByVal mToolTipHead As String, Optional ByVal mToolTipStyle As ToolTipStyleEnum = ToolTipStyleEnum.Tip_Balloon, Optional ByVal mToolTipType As ToolTipTypeEnum = ToolTipTypeEnum.Tip_None, Optional ByVal mBackColor As Integer = -1, Optional ByVal mTextColor As Integer = -1)
        Dim MousePos As POINTAPI
        Dim mrect As RECT
        Dim mlngCreationFlag As Integer

        GetCursorPos(MousePos)
        ' m_MousePos is written only by the wait loop below. A call made with the cursor still at
        ' that recorded point returns without showing anything.
        If m_MousePos.x = MousePos.x And m_MousePos.Y = MousePos.Y Then Exit Sub


        ' else mouse has moved and we have popped up a tooltip so remove it
        RemoveToolTip()

        ' exit if not tooltip text
        If mToolTipText = vbNullString Then Exit Sub

        ' Ballon type tooltip.
        mlngCreationFlag = TTS_ALWAYSTIP Or TTS_NOPREFIX

        ' The style is fixed at creation, and only Tip_Balloon adds the balloon shape.
        If mToolTipStyle = ToolTipStyleEnum.Tip_Balloon Then
            mlngCreationFlag = mlngCreationFlag Or TTS_BALLOON
        End If

        ' mh (module variable) tooltip window
        m_ToolTipHwnd = CreateWindowEx(0, TOOLTIPS_CLASSA, _
        vbNullString, mlngCreationFlag, _
        CW_USEDEFAULT, _
        CW_USEDEFAULT, _
        CW_USEDEFAULT, _
        CW_USEDEFAULT, _
        hwnd, _
        0, _
        Microsoft.VisualBasic.Compatibility.VB6.Support.GetHInstance.ToInt32, _
        0)

        ' set tooltip to always be topmost window
        SetWindowPos(m_ToolTipHwnd, HWND_TOPMOST, 0, 0, 0, 0, _
        SWP_NOACTIVATE Or SWP_NOMOVE Or SWP_NOSIZE)

        ' get rect of the control
        GetClientRect(hwnd, mrect)

        ' set up structure to reference this tooltip id
        m_ToolTipInfo.lSize = Len(m_ToolTipInfo)
        ' TTF_SUBCLASS lets the tooltip watch the control's mouse messages itself.
        m_ToolTipInfo.lFlags = TTF_SUBCLASS
        m_ToolTipInfo.lHwnd = hwnd
        ' Id 0 names the single tool for this control, and the remove step reuses the same stored
        ' structure.
        m_ToolTipInfo.lId = 0
        m_ToolTipInfo.hInst = Microsoft.VisualBasic.Compatibility.VB6.Support.GetHInstance.ToInt32
        ' The rect is in client coordinates, so the whole client area of the control is the hot
        ' region.
        m_ToolTipInfo.lpRect = mrect
        m_ToolTipInfo.lpStr = Marshal.StringToHGlobalUni(mToolTipText).ToInt32

        ' register mot_ToolTipInfo as a tooltip
        SendMessage(m_ToolTipHwnd, TTM_ADDTOOLW, 0, m_ToolTipInfo)
        Marshal.FreeHGlobal(New IntPtr(m_ToolTipInfo.lpStr))
        m_ToolTipInfo.lpStr = 0

        ' -1 means keep the default colour, so TranslateColor's failure value of -1 also falls
        ' back to the default.
        If mTextColor <> -1 Then
            SendMessage(m_ToolTipHwnd, TTM_SETTIPTEXTCOLOR, mTextColor, 0)
        End If

        ' Set custom backcolor of tooltip
        If mBackColor <> -1 Then
            SendMessage(m_ToolTipHwnd, TTM_SETTIPBKCOLOR, mBackColor, 0)
        End If

        If mToolTipHead <> vbNullString Then
            ' The icon index follows ToolTipTypeEnum: 0 none, 1 info, 2 warning, 3 error.
            Dim mlngHead As IntPtr = Marshal.StringToHGlobalUni(mToolTipHead)
            SendMessage(m_ToolTipHwnd, TTM_SETTITLEW, mToolTipType, mlngHead)
            Marshal.FreeHGlobal(mlngHead)
        End If
        ' Each pass records the last reading, then reads again, and any change ends the wait.
        Do
            m_MousePos.x = MousePos.x
            m_MousePos.Y = MousePos.Y

            ' if mouse moves then remove this one
            GetCursorPos(MousePos)
            If (m_MousePos.x = MousePos.x) And (m_MousePos.Y = MousePos.Y) Then
            Else
                RemoveToolTip()
                Exit Sub
            End If
            ' Other event handlers run during the wait, including any that call back into this
            ' module.
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub
    Private Sub RemoveToolTip()
        ' remove and destroy tooltip
        If m_ToolTipHwnd <> 0 Then
            SendMessage(m_ToolTipHwnd, TTM_DELTOOLW, 0, m_ToolTipInfo)
            DestroyWindow(m_ToolTipHwnd)
            ' Zeroing the handle makes a second call do nothing.
            m_ToolTipHwnd = 0
        End If
    End Sub

    ''' <summary>
    ''' OleTranslateColor returns zero on success. Any other result gives -1, which ShowToolTip
    ''' treats as no custom colour.
    ''' </summary>
    Public Function TranslateColor(ByVal lcolor As Integer) As Integer
        ' converts a system color ( ex. as returned by GetSysColor (COLOR_BTNTEXT) )
        ' to the equivalent rgb value.
        If OleTranslateColor(lcolor, 0, TranslateColor) Then
            ' this was invalid
            TranslateColor = -1
        End If
    End Function
End Module
