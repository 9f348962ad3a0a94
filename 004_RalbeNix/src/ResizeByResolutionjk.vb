Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6
Module ResizeByResolutionjk
    Public FullScreenChk As Boolean = True
    Public PMSFullScreen As Boolean
    Public PMSFullScreenFill As Boolean
    Public PmsDesignX As Double
    Public PmsDesignY As Double
    Public Reposition As Boolean
    Public KScreenX As Object
    Public KScreenY As Object
    Private Sub CheckFullScreen()
        ' Errors are swallowed. A failed open or a missing column just skips that statement, so
        ' the flags may keep their earlier values.
        On Error Resume Next
        Dim A As Integer = 0
        Dim objStmt As String = String.Empty
        Dim objrec As New ADODB.Recordset
        Dim CN As New ADODB.Connection

        ' The connection string falls back to G_con. With neither available the sub returns before
        ' touching the flags, which leaves them at their current values (False on first use).
        If ADOStrcnn = vbNullString Then
            If G_con Is Nothing Then
                Exit Sub
            Else
                If G_con.ConnectionString <> vbNullString Then
                    ADOStrcnn = G_con.ConnectionString
                End If
                If ADOStrcnn = vbNullString Then
                    Exit Sub
                End If
            End If
        End If

        CN.Open(ADOStrcnn)
        With CN
            A = 0
            ' Only the first matching row is read. A FieldValue1 of 0 means off, 2 means fill, and
            ' any other value means proportional full screen. With no matching row both flags are
            ' cleared and the design sizes keep their old values.
            objStmt = "select * from parameter2 where UCASE(FieldName1)='FULLSCREEN'"
            objrec.Open(objStmt, CN, ADODB.CursorTypeEnum.adOpenStatic)
            A = objrec.RecordCount
            If A > 0 Then
                If objrec.Fields("FieldValue1").Value = 0 Then
                    PMSFullScreen = False
                    PMSFullScreenFill = False
                Else
                    If objrec.Fields("FieldValue1").Value = 2 Then
                        PMSFullScreen = True
                        PMSFullScreenFill = True
                    Else
                        PMSFullScreen = True
                        PMSFullScreenFill = False
                    End If
                End If
                ' FiledValue2 gives the height offset and FiledUsedName the width offset. Val
                ' turns a non-numeric value into 0, which leaves the 1366 x 786 base unchanged.
                PmsDesignY = Val(objrec.Fields("FiledValue2").Value)
                PmsDesignX = Val(objrec.Fields("FiledUsedName").Value)
            Else
                PMSFullScreen = False
                PMSFullScreenFill = False
            End If
            If Not objrec Is Nothing Then objrec.Close()
        End With
        CN.Close()
    End Sub
    Public Sub ResizeSelectionFormjk(ByRef asFrm As System.Windows.Forms.Form, Optional ByVal onlyGrid As Boolean = False, Optional ByVal lessW As Integer = 0, Optional ByVal lessH As Integer = 0)
        On Error Resume Next
        Dim C As Object = 0

        If FullScreenChk = True Then
            ' The parameter row is read only once. The flag is cleared even when the read fails or
            ' finds nothing, so PMSFullScreen then stays False unless FullScreenChk is set True
            ' again.
            CheckFullScreen()
            FullScreenChk = False
        End If

        If PMSFullScreen = True Then
            '1366 x 786
            If (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width > 1366 And System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height > 786) Or (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width > 1366) Then
                Dim G_width, G_height, XFact, YFact, WLimit2, HLimit2 As Double
                Dim ScaleReset As Boolean
                WLimit2 = 1366
                HLimit2 = 786
                ' Fill mode shrinks the base size by the design offsets from the parameter table,
                ' so the factors come out larger. Callers can give some of that back through lessW
                ' and lessH.
                If (PMSFullScreenFill = True) Then
                    WLimit2 -= PmsDesignX
                    HLimit2 -= PmsDesignY
                    WLimit2 += lessW
                    HLimit2 += lessH
                End If
                ' Reposition is set before either resize call, so the form-level steps in both
                ' subs run on this path.
                Reposition = True
                ScaleReset = False
                Dim L_X_Scale_To_TwipX As Double
                Dim L_X_Scale_To_TwipY As Double
                L_X_Scale_To_TwipX = TwipsPerPixelX()
                L_X_Scale_To_TwipY = TwipsPerPixelY()
                G_height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
                G_width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
                ' KScreenX and KScreenY keep the measured screen size for the Reposition steps in
                ' both resize subs.
                KScreenX = G_width
                KScreenY = G_height
                ' With the fixed 1366 x 786 base, a 1920 x 1080 screen gives XFact 1920/1366 ≈
                ' 1.406 and YFact 1080/786 ≈ 1.374. In fill mode the base first loses PmsDesignX
                ' and PmsDesignY and gains lessW and lessH. For example, PmsDesignX 100 with lessW
                ' 0 gives 1920/1266 ≈ 1.517.
                XFact = G_width / WLimit2
                YFact = G_height / HLimit2
                If onlyGrid = False Then
                    If PMSFullScreenFill = True Then
                        Resize_For_Resolution(XFact, YFact, asFrm, C)
                    Else
                        Resize_For_ResolutionFull(XFact, YFact, asFrm, C)
                    End If
                Else
                    If PMSFullScreenFill = True Then
                        Resize_For_Resolution(XFact, YFact, asFrm, C, onlyGrid)
                    Else
                        Resize_For_ResolutionFull(XFact, YFact, asFrm, C, onlyGrid)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resize_For_Resolution lets the form's own AutoScale grow the layout from an enlarged font,
    ''' then widens grids by the measured growth. ResizeSelectionFormjk calls it in fill mode
    ''' (FieldValue1 = 2).
    ''' </summary>
    Public Sub Resize_For_Resolution(ByVal SFX As Double, ByVal SFY As Double, ByRef myform As System.Windows.Forms.Form, ByRef Wctl As Object, Optional ByVal onlyGrid As Boolean = False)
        On Error GoTo L2

        Dim Ctl_2_, Ctl_1_, Ctl_0_, Ctl_3_ As Integer
        Dim STheta As Single
        Dim SFH As Double
        Dim SFW As Double
        STheta = (SFX + SFY) / 2
        Dim FrmSize As Object
        Dim KHwidth As Integer = 1
        Dim KHheight As Integer = 1
        Dim myctl As System.Windows.Forms.Form
        myctl = myform
        If Reposition = True And onlyGrid = False Then
            If KScreenX = 1024 And KScreenY = 768 Then
                SFH = myctl.Height
                SFW = myctl.Width
            ElseIf KScreenX = 800 And KScreenY = 600 Then
                SFH = myctl.Height
                SFW = myctl.Width
            Else
                SFH = myctl.Height
                SFW = myctl.Width
            End If
            ' The first child's size is taken before the font change, so the ratio after
            ' PerformAutoScale measures how much autoscaling grew it. With no child control the
            ' failing lines are skipped by the error handler and both ratios fall back to 1.
            FrmSize = myctl.Controls(0).Size
            myctl.Font = New System.Drawing.Font(myctl.Font.FontFamily, myctl.Font.Size * STheta, myctl.Font.Style)
            ' PerformAutoScale rescales the form's children from the enlarged font according to
            ' the form's AutoScaleMode. The loop below adjusts grids and fonts on top of that.
            myctl.PerformAutoScale()

            ' KHheight and KHwidth are Integer, so the first child's growth ratio is rounded to a
            ' whole number. Growing from 120 to 165 gives 1.375, stored as 1, and growing from 100
            ' to 160 gives 1.6, stored as 2. Every grid and bounds multiplication below uses these
            ' whole factors.
            KHheight = myctl.Controls(0).Size.Height / FrmSize.Height
            KHwidth = myctl.Controls(0).Size.Width / FrmSize.Width

            If Double.IsNaN(KHheight) = True Or KHheight = 0 Then KHheight = 1
            If Double.IsNaN(KHwidth) = True Or KHwidth = 0 Then KHwidth = 1

            ' From here STheta is the mean of the whole-number ratios, not the screen factor. When
            ' both ratios are 1, the child fonts below keep their size.
            STheta = (KHwidth + KHheight) / 2

            If Double.IsNaN(STheta) = True Or STheta = 0 Then STheta = 1
        End If

        Dim myctl1, myctl2 As System.Windows.Forms.Control
        ' Only two levels of GroupBox or Panel nesting are walked, and controls inside a deeper
        ' container are not touched. The containers themselves are neither moved nor resized by
        ' this loop.
        For Ctl_1_ = 0 To myctl.Controls.Count - 1
            If TypeOf myctl.Controls(Ctl_1_) Is System.Windows.Forms.GroupBox Or TypeOf myctl.Controls(Ctl_1_) Is System.Windows.Forms.Panel Then
                myctl1 = myctl.Controls(Ctl_1_)
                For Ctl_2_ = 0 To myctl1.Controls.Count - 1
                    If TypeOf myctl1.Controls(Ctl_2_) Is System.Windows.Forms.GroupBox Or TypeOf myctl1.Controls(Ctl_2_) Is System.Windows.Forms.Panel Then
                        myctl2 = myctl1.Controls(Ctl_2_)
                        For Ctl_0_ = 0 To myctl2.Controls.Count - 1
                            If onlyGrid = False Then
                                If TypeOf (myctl2.Controls(Ctl_0_)) Is System.Windows.Forms.ComboBox Then
                                    myctl2.Controls(Ctl_0_).Font = FontChangeSize(myctl2.Controls(Ctl_0_).Font, myctl2.Controls(Ctl_0_).Font.Size * STheta)
                                ElseIf TypeOf (myctl2.Controls(Ctl_0_)) Is System.Windows.Forms.TextBox Then
                                    myctl2.Controls(Ctl_0_).Font = FontChangeSize(myctl2.Controls(Ctl_0_).Font, myctl2.Controls(Ctl_0_).Font.Size * STheta)
                                ElseIf TypeOf (myctl2.Controls(Ctl_0_)) Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
                                    Dim mygrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
                                    mygrid = myctl2.Controls(Ctl_0_)
                                    For Ctl_3_ = 0 To mygrid.Cols - 1
                                        ' MSHFlexGrid column widths are in twips, but the factor
                                        ' has no unit, so a 1500-twip column times 2 becomes 3000.
                                        mygrid.set_ColWidth(Ctl_3_, mygrid.get_ColWidth(Ctl_3_) * KHwidth)
                                    Next

                                    For Ctl_3_ = 0 To mygrid.Rows - 1
                                        mygrid.set_RowHeight(Ctl_3_, mygrid.get_RowHeight(Ctl_3_) * KHheight)
                                    Next
                                    ' The grid is moved and sized by the same whole-number factors
                                    ' used for its columns.
                                    myctl2.Controls(Ctl_0_).SetBounds(myctl2.Controls(Ctl_0_).Left * KHwidth, myctl2.Controls(Ctl_0_).Top * KHheight, myctl2.Controls(Ctl_0_).Width * KHwidth, myctl2.Controls(Ctl_0_).Height * KHheight)
                                    myctl2.Controls(Ctl_0_).Font = New System.Drawing.Font(myctl2.Controls(Ctl_0_).Font.FontFamily, myctl2.Controls(Ctl_0_).Font.Size * STheta, myctl2.Controls(Ctl_0_).Font.Style)

                                ElseIf TypeOf (myctl2.Controls(Ctl_0_)) Is System.Windows.Forms.DataGridView Then
                                    Dim mygrid As System.Windows.Forms.DataGridView
                                    mygrid = myctl2.Controls(Ctl_0_)
                                    For Ctl_3_ = 0 To mygrid.ColumnCount - 1
                                        mygrid.Columns(Ctl_3_).Width = mygrid.Columns(Ctl_3_).Width * KHwidth
                                    Next
                                    mygrid.ColumnHeadersHeight = mygrid.ColumnHeadersHeight * KHheight
                                    ' RowTemplate.Height applies only to rows added later; rows
                                    ' already in the grid keep their height.
                                    mygrid.RowTemplate.Height = mygrid.RowTemplate.Height * KHheight
                                ElseIf TypeOf (myctl2.Controls(Ctl_0_)) Is System.Windows.Forms.TabControl Then

                                End If
                            Else
                                If TypeOf (myctl2.Controls(Ctl_0_)) Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
                                    Dim mygrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
                                    mygrid = myctl2.Controls(Ctl_0_)
                                    For Ctl_3_ = 0 To mygrid.Cols - 1
                                        mygrid.set_ColWidth(Ctl_3_, mygrid.get_ColWidth(Ctl_3_) * KHwidth)
                                    Next
                                ElseIf TypeOf (myctl2.Controls(Ctl_0_)) Is System.Windows.Forms.DataGridView Then

                                End If
                            End If
                        Next
                        If onlyGrid = False Then
                        End If
                        myctl2 = Nothing
                    Else
                        If onlyGrid = False Then
                            If TypeOf (myctl1.Controls(Ctl_2_)) Is System.Windows.Forms.ComboBox Then
                                myctl1.Controls(Ctl_2_).Font = FontChangeSize(myctl1.Controls(Ctl_2_).Font, myctl1.Controls(Ctl_2_).Font.Size * STheta)
                            ElseIf TypeOf (myctl1.Controls(Ctl_2_)) Is System.Windows.Forms.TextBox Then
                                myctl1.Controls(Ctl_2_).Font = FontChangeSize(myctl1.Controls(Ctl_2_).Font, myctl1.Controls(Ctl_2_).Font.Size * STheta)
                            ElseIf TypeOf (myctl1.Controls(Ctl_2_)) Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
                                Dim mygrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
                                mygrid = myctl1.Controls(Ctl_2_)
                                For Ctl_3_ = 0 To mygrid.Cols - 1
                                    mygrid.set_ColWidth(Ctl_3_, mygrid.get_ColWidth(Ctl_3_) * KHwidth)
                                Next

                                For Ctl_3_ = 0 To mygrid.Rows - 1
                                    mygrid.set_RowHeight(Ctl_3_, mygrid.get_RowHeight(Ctl_3_) * KHheight)
                                Next
                                myctl1.Controls(Ctl_2_).Font = New System.Drawing.Font(myctl1.Controls(Ctl_2_).Font.FontFamily, myctl1.Controls(Ctl_2_).Font.Size * STheta, myctl1.Controls(Ctl_2_).Font.Style)
                                myctl1.Controls(Ctl_2_).SetBounds(myctl1.Controls(Ctl_2_).Left * KHwidth, myctl1.Controls(Ctl_2_).Top * KHheight, myctl1.Controls(Ctl_2_).Width * KHwidth, myctl1.Controls(Ctl_2_).Height * KHheight)
                            ElseIf TypeOf (myctl1.Controls(Ctl_2_)) Is System.Windows.Forms.DataGridView Then
                                Dim mygrid As System.Windows.Forms.DataGridView
                                mygrid = myctl1.Controls(Ctl_2_)
                                For Ctl_3_ = 0 To mygrid.ColumnCount - 1
                                    mygrid.Columns(Ctl_3_).Width = mygrid.Columns(Ctl_3_).Width * KHwidth
                                Next
                                mygrid.ColumnHeadersHeight = mygrid.ColumnHeadersHeight * KHheight
                                mygrid.RowTemplate.Height = mygrid.RowTemplate.Height * KHheight
                            ElseIf TypeOf (myctl1.Controls(Ctl_2_)) Is System.Windows.Forms.TabControl Then

                            End If
                        Else
                            If TypeOf (myctl1.Controls(Ctl_2_)) Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
                                Dim mygrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
                                mygrid = myctl1.Controls(Ctl_2_)
                                For Ctl_3_ = 0 To mygrid.Cols - 1
                                    mygrid.set_ColWidth(Ctl_3_, mygrid.get_ColWidth(Ctl_3_) * KHwidth)
                                Next
                            ElseIf TypeOf (myctl1.Controls(Ctl_2_)) Is System.Windows.Forms.DataGridView Then

                            End If
                        End If
                    End If
                Next
                If onlyGrid = False Then
                End If
                myctl1 = Nothing
            Else
                If onlyGrid = False Then
                    If TypeOf (myctl.Controls(Ctl_1_)) Is System.Windows.Forms.ComboBox Then
                        myctl.Controls(Ctl_1_).Font = FontChangeSize(myctl.Controls(Ctl_1_).Font, myctl.Controls(Ctl_1_).Font.Size * STheta)
                    ElseIf TypeOf (myctl.Controls(Ctl_1_)) Is System.Windows.Forms.TextBox Then
                        myctl.Controls(Ctl_1_).Font = FontChangeSize(myctl.Controls(Ctl_1_).Font, myctl.Controls(Ctl_1_).Font.Size * STheta)
                    ElseIf TypeOf (myctl.Controls(Ctl_1_)) Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
                        Dim mygrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
                        mygrid = myctl.Controls(Ctl_1_)
                        For Ctl_3_ = 0 To mygrid.Cols - 1
                            mygrid.set_ColWidth(Ctl_3_, mygrid.get_ColWidth(Ctl_3_) * KHwidth)
                        Next

                        For Ctl_3_ = 0 To mygrid.Rows - 1
                            mygrid.set_RowHeight(Ctl_3_, mygrid.get_RowHeight(Ctl_3_) * KHheight)
                        Next
                        myctl.Controls(Ctl_1_).Font = New System.Drawing.Font(myctl.Controls(Ctl_1_).Font.FontFamily, myctl.Controls(Ctl_1_).Font.Size * STheta, myctl.Controls(Ctl_1_).Font.Style)
                        myctl.Controls(Ctl_1_).SetBounds(myctl.Controls(Ctl_1_).Left * KHwidth, myctl.Controls(Ctl_1_).Top * KHheight, myctl.Controls(Ctl_1_).Width * KHwidth, myctl.Controls(Ctl_1_).Height * KHheight)

                    ElseIf TypeOf (myctl.Controls(Ctl_1_)) Is System.Windows.Forms.DataGridView Then
                        Dim mygrid As System.Windows.Forms.DataGridView
                        mygrid = myctl.Controls(Ctl_1_)
                        For Ctl_3_ = 0 To mygrid.ColumnCount - 1
                            mygrid.Columns(Ctl_3_).Width = mygrid.Columns(Ctl_3_).Width * KHwidth
                        Next
                        mygrid.ColumnHeadersHeight = mygrid.ColumnHeadersHeight * KHheight
                        mygrid.RowTemplate.Height = mygrid.RowTemplate.Height * KHheight

                    ElseIf TypeOf (myctl.Controls(Ctl_1_)) Is System.Windows.Forms.TabControl Then

                    End If
                End If
            End If
        Next
        myctl = Nothing
        Ctl_0_ = Nothing
        Ctl_1_ = Nothing
        Ctl_2_ = Nothing
        Ctl_3_ = Nothing
        STheta = Nothing
        SFH = Nothing
        SFW = Nothing
        Exit Sub
L2:
        ' Resume Next continues with the statement after the one that failed. A control that
        ' throws midway can therefore end up partly scaled.
        Resume Next
    End Sub
    ''' <summary>
    ''' Resize_For_ResolutionFull multiplies each control's position and size directly by SFX and
    ''' SFY, and its font by their mean, without AutoScale. ResizeSelectionFormjk uses it in
    ''' proportional mode, and it calls itself for each TabControl.
    ''' </summary>
    Public Sub Resize_For_ResolutionFull(ByVal SFX As Double, ByVal SFY As Double, ByRef myform As System.Windows.Forms.Control, ByRef Wctl As Object, Optional ByVal onlyGrid As Boolean = False)

        On Error GoTo L0
        Dim Ctl_2_, Ctl_1_, Ctl_0_, Ctl_3_ As Integer
        Dim STheta As Single
        Dim SFH As Double
        Dim SFW As Double
        STheta = (SFX + SFY) / 2
        Dim myctl As System.Windows.Forms.Control
        myctl = myform
        ' The control loop runs only when Wctl is 0. Any other value leaves all children alone,
        ' and only the Reposition step below resizes the container.
        If Wctl = 0 Then
            ' Up to two levels of GroupBox or Panel are walked. A container deeper than that falls
            ' to the last branch and is moved and sized as a whole, but its contents are not.
            For Ctl_1_ = 0 To myctl.Controls.Count - 1
                ' A UserControl at this level is skipped entirely: it is not moved, resized or
                ' given a new font.
                If TypeOf myctl.Controls(Ctl_1_) Is System.Windows.Forms.GroupBox Or TypeOf myctl.Controls(Ctl_1_) Is System.Windows.Forms.Panel Then
                    Dim myctl1 As System.Windows.Forms.Control
                    myctl1 = myctl.Controls(Ctl_1_)
                    For Ctl_2_ = 0 To myctl1.Controls.Count - 1
                        ' A nested UserControl is skipped the same way.
                        If TypeOf myctl1.Controls(Ctl_2_) Is System.Windows.Forms.GroupBox Or TypeOf myctl1.Controls(Ctl_2_) Is System.Windows.Forms.Panel Then
                            Dim myctl2 As System.Windows.Forms.Control
                            myctl2 = myctl1.Controls(Ctl_2_)
                            For Ctl_0_ = 0 To myctl2.Controls.Count - 1
                                If onlyGrid = False Then
                                    If TypeOf (myctl2.Controls(Ctl_0_)) Is System.Windows.Forms.ComboBox Then
                                        ' Combo boxes get only Left, Top and Width. Height is left
                                        ' unscaled, so only the new font can change it.
                                        myctl2.Controls(Ctl_0_).Left = myctl2.Controls(Ctl_0_).Left * SFX
                                        myctl2.Controls(Ctl_0_).Top = myctl2.Controls(Ctl_0_).Top * SFY
                                        myctl2.Controls(Ctl_0_).Width = myctl2.Controls(Ctl_0_).Width * SFX
                                        myctl2.Controls(Ctl_0_).Font = FontChangeSize(myctl2.Controls(Ctl_0_).Font, myctl2.Controls(Ctl_0_).Font.Size * STheta)

                                    ElseIf TypeOf (myctl2.Controls(Ctl_0_)) Is System.Windows.Forms.TextBox Then
                                        myctl2.Controls(Ctl_0_).SetBounds(myctl2.Controls(Ctl_0_).Left * SFX, myctl2.Controls(Ctl_0_).Top * SFY, myctl2.Controls(Ctl_0_).Width * SFX, myctl2.Controls(Ctl_0_).Height * SFY)
                                        myctl2.Controls(Ctl_0_).Font = FontChangeSize(myctl2.Controls(Ctl_0_).Font, myctl2.Controls(Ctl_0_).Font.Size * STheta)

                                    ElseIf TypeOf (myctl2.Controls(Ctl_0_)) Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
                                        Dim mygrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
                                        mygrid = myctl2.Controls(Ctl_0_)
                                        For Ctl_3_ = 0 To mygrid.Cols - 1
                                            mygrid.set_ColWidth(Ctl_3_, mygrid.get_ColWidth(Ctl_3_) * SFX)
                                        Next

                                        For Ctl_3_ = 0 To mygrid.Rows - 1
                                            mygrid.set_RowHeight(Ctl_3_, mygrid.get_RowHeight(Ctl_3_) * SFY)
                                        Next
                                        myctl2.Controls(Ctl_0_).SetBounds(myctl2.Controls(Ctl_0_).Left * SFX, myctl2.Controls(Ctl_0_).Top * SFY, myctl2.Controls(Ctl_0_).Width * SFX, myctl2.Controls(Ctl_0_).Height * SFY)
                                        myctl2.Controls(Ctl_0_).Font = FontChangeSize(myctl2.Controls(Ctl_0_).Font, myctl2.Controls(Ctl_0_).Font.Size * STheta)

                                    ElseIf TypeOf (myctl2.Controls(Ctl_0_)) Is System.Windows.Forms.DataGridView Then
                                        Dim mygrid As System.Windows.Forms.DataGridView
                                        mygrid = myctl2.Controls(Ctl_0_)
                                        For Ctl_3_ = 0 To mygrid.ColumnCount - 1
                                            mygrid.Columns(Ctl_3_).Width = mygrid.Columns(Ctl_3_).Width * SFX
                                        Next
                                        mygrid.ColumnHeadersHeight = mygrid.ColumnHeadersHeight * SFY
                                        mygrid.RowTemplate.Height = mygrid.RowTemplate.Height * SFY
                                        myctl2.Controls(Ctl_0_).SetBounds(myctl2.Controls(Ctl_0_).Left * SFX, myctl2.Controls(Ctl_0_).Top * SFY, myctl2.Controls(Ctl_0_).Width * SFX, myctl2.Controls(Ctl_0_).Height * SFY)
                                        myctl2.Controls(Ctl_0_).Font = FontChangeSize(myctl2.Controls(Ctl_0_).Font, myctl2.Controls(Ctl_0_).Font.Size * STheta)
                                    ElseIf TypeOf (myctl2.Controls(Ctl_0_)) Is System.Windows.Forms.TabControl Then
                                        ' TabPage derives from Panel, so the recursive call treats
                                        ' each page as a container and scales both its children
                                        ' and the page. The tab control's position is scaled here;
                                        ' its size changes in the Reposition step of the
                                        ' recursive call.
                                        myctl2.Controls(Ctl_0_).Location = New System.Drawing.Point(myctl2.Controls(Ctl_0_).Left * SFX, myctl2.Controls(Ctl_0_).Top * SFY)
                                        Resize_For_ResolutionFull(SFX, SFY, myctl2.Controls(Ctl_0_), 0)
                                    Else
                                        myctl2.Controls(Ctl_0_).SetBounds(myctl2.Controls(Ctl_0_).Left * SFX, myctl2.Controls(Ctl_0_).Top * SFY, myctl2.Controls(Ctl_0_).Width * SFX, myctl2.Controls(Ctl_0_).Height * SFY)
                                        myctl2.Controls(Ctl_0_).Font = FontChangeSize(myctl2.Controls(Ctl_0_).Font, myctl2.Controls(Ctl_0_).Font.Size * STheta)


                                    End If
                                Else
                                    ' In grid-only mode only column widths change. Row heights,
                                    ' bounds and fonts stay as designed.
                                    If TypeOf (myctl2.Controls(Ctl_0_)) Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
                                        Dim mygrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
                                        mygrid = myctl2.Controls(Ctl_0_)
                                        For Ctl_3_ = 0 To mygrid.Cols - 1
                                            mygrid.set_ColWidth(Ctl_3_, mygrid.get_ColWidth(Ctl_3_) * SFX)
                                        Next

                                    ElseIf TypeOf (myctl2.Controls(Ctl_0_)) Is System.Windows.Forms.DataGridView Then
                                        Dim mygrid As System.Windows.Forms.DataGridView
                                        mygrid = myctl2.Controls(Ctl_0_)
                                        For Ctl_3_ = 0 To mygrid.ColumnCount - 1
                                            mygrid.Columns(Ctl_3_).Width = mygrid.Columns(Ctl_3_).Width * SFX
                                        Next

                                    End If
                                End If
                            Next
                            ' Children have their fonts set before the container's own font is
                            ' scaled. A child that still inherited the container's font would
                            ' otherwise read the already enlarged font and grow twice.
                            If onlyGrid = False Then
                                myctl2.SetBounds(myctl2.Left * SFX, myctl2.Top * SFY, myctl2.Width * SFX, myctl2.Height * SFY)
                                myctl2.Font = FontChangeSize(myctl2.Font, myctl2.Font.Size * STheta)
                            End If
                            myctl2 = Nothing
                        ElseIf TypeOf myctl1.Controls(Ctl_2_) Is System.Windows.Forms.UserControl Then

                        Else
                            If onlyGrid = False Then
                                If TypeOf (myctl1.Controls(Ctl_2_)) Is System.Windows.Forms.ComboBox Then
                                    myctl1.Controls(Ctl_2_).Left = myctl1.Controls(Ctl_2_).Left * SFX
                                    myctl1.Controls(Ctl_2_).Top = myctl1.Controls(Ctl_2_).Top * SFY
                                    myctl1.Controls(Ctl_2_).Width = myctl1.Controls(Ctl_2_).Width * SFX
                                    myctl1.Controls(Ctl_2_).Font = FontChangeSize(myctl1.Controls(Ctl_2_).Font, myctl1.Controls(Ctl_2_).Font.Size * STheta)

                                ElseIf TypeOf (myctl1.Controls(Ctl_2_)) Is System.Windows.Forms.TextBox Then
                                    myctl1.Controls(Ctl_2_).SetBounds(myctl1.Controls(Ctl_2_).Left * SFX, myctl1.Controls(Ctl_2_).Top * SFY, myctl1.Controls(Ctl_2_).Width * SFX, myctl1.Controls(Ctl_2_).Height * SFY)
                                    myctl1.Controls(Ctl_2_).Font = FontChangeSize(myctl1.Controls(Ctl_2_).Font, myctl1.Controls(Ctl_2_).Font.Size * STheta)

                                ElseIf TypeOf (myctl1.Controls(Ctl_2_)) Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
                                    Dim mygrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
                                    mygrid = myctl1.Controls(Ctl_2_)
                                    For Ctl_3_ = 0 To mygrid.Cols - 1
                                        mygrid.set_ColWidth(Ctl_3_, mygrid.get_ColWidth(Ctl_3_) * SFX)
                                    Next

                                    For Ctl_3_ = 0 To mygrid.Rows - 1
                                        mygrid.set_RowHeight(Ctl_3_, mygrid.get_RowHeight(Ctl_3_) * SFY)
                                    Next
                                    myctl1.Controls(Ctl_2_).SetBounds(myctl1.Controls(Ctl_2_).Left * SFX, myctl1.Controls(Ctl_2_).Top * SFY, myctl1.Controls(Ctl_2_).Width * SFX, myctl1.Controls(Ctl_2_).Height * SFY)
                                    myctl1.Controls(Ctl_2_).Font = FontChangeSize(myctl1.Controls(Ctl_2_).Font, myctl1.Controls(Ctl_2_).Font.Size * STheta)


                                ElseIf TypeOf (myctl1.Controls(Ctl_2_)) Is System.Windows.Forms.DataGridView Then
                                    Dim mygrid As System.Windows.Forms.DataGridView
                                    mygrid = myctl1.Controls(Ctl_2_)
                                    For Ctl_3_ = 0 To mygrid.ColumnCount - 1
                                        mygrid.Columns(Ctl_3_).Width = mygrid.Columns(Ctl_3_).Width * SFX
                                    Next
                                    mygrid.ColumnHeadersHeight = mygrid.ColumnHeadersHeight * SFY
                                    mygrid.RowTemplate.Height = mygrid.RowTemplate.Height * SFY
                                    myctl1.Controls(Ctl_2_).SetBounds(myctl1.Controls(Ctl_2_).Left * SFX, myctl1.Controls(Ctl_2_).Top * SFY, myctl1.Controls(Ctl_2_).Width * SFX, myctl1.Controls(Ctl_2_).Height * SFY)
                                    myctl1.Controls(Ctl_2_).Font = FontChangeSize(myctl1.Controls(Ctl_2_).Font, myctl1.Controls(Ctl_2_).Font.Size * STheta)
                                ElseIf TypeOf (myctl1.Controls(Ctl_2_)) Is System.Windows.Forms.TabControl Then
                                    myctl1.Controls(Ctl_2_).Location = New System.Drawing.Point(myctl1.Controls(Ctl_2_).Left * SFX, myctl1.Controls(Ctl_2_).Top * SFY)
                                    Resize_For_ResolutionFull(SFX, SFY, myctl1.Controls(Ctl_2_), 0)

                                Else
                                    myctl1.Controls(Ctl_2_).SetBounds(myctl1.Controls(Ctl_2_).Left * SFX, myctl1.Controls(Ctl_2_).Top * SFY, myctl1.Controls(Ctl_2_).Width * SFX, myctl1.Controls(Ctl_2_).Height * SFY)
                                    myctl1.Controls(Ctl_2_).Font = FontChangeSize(myctl1.Controls(Ctl_2_).Font, myctl1.Controls(Ctl_2_).Font.Size * STheta)


                                End If
                            Else
                                If TypeOf (myctl1.Controls(Ctl_2_)) Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
                                    Dim mygrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
                                    mygrid = myctl1.Controls(Ctl_2_)
                                    For Ctl_3_ = 0 To mygrid.Cols - 1
                                        mygrid.set_ColWidth(Ctl_3_, mygrid.get_ColWidth(Ctl_3_) * SFX)
                                    Next

                                ElseIf TypeOf (myctl1.Controls(Ctl_2_)) Is System.Windows.Forms.DataGridView Then
                                    Dim mygrid As System.Windows.Forms.DataGridView
                                    mygrid = myctl1.Controls(Ctl_2_)
                                    For Ctl_3_ = 0 To mygrid.ColumnCount - 1
                                        mygrid.Columns(Ctl_3_).Width = mygrid.Columns(Ctl_3_).Width * SFX
                                    Next


                                End If
                            End If
                        End If
                    Next
                    If onlyGrid = False Then
                        myctl1.SetBounds(myctl1.Left * SFX, myctl1.Top * SFY, myctl1.Width * SFX, myctl1.Height * SFY)
                        myctl1.Font = FontChangeSize(myctl1.Font, myctl1.Font.Size * STheta)
                    End If
                    myctl1 = Nothing
                ElseIf TypeOf myctl.Controls(Ctl_1_) Is System.Windows.Forms.UserControl Then

                Else
                    If onlyGrid = False Then
                        If TypeOf (myctl.Controls(Ctl_1_)) Is System.Windows.Forms.ComboBox Then
                            myctl.Controls(Ctl_1_).Left = myctl.Controls(Ctl_1_).Left * SFX
                            myctl.Controls(Ctl_1_).Top = myctl.Controls(Ctl_1_).Top * SFY
                            myctl.Controls(Ctl_1_).Width = myctl.Controls(Ctl_1_).Width * SFX
                            myctl.Controls(Ctl_1_).Font = FontChangeSize(myctl.Controls(Ctl_1_).Font, myctl.Controls(Ctl_1_).Font.Size * STheta)

                        ElseIf TypeOf (myctl.Controls(Ctl_1_)) Is System.Windows.Forms.TextBox Then
                            myctl.Controls(Ctl_1_).SetBounds(myctl.Controls(Ctl_1_).Left * SFX, myctl.Controls(Ctl_1_).Top * SFY, myctl.Controls(Ctl_1_).Width * SFX, myctl.Controls(Ctl_1_).Height * SFY)
                            myctl.Controls(Ctl_1_).Font = FontChangeSize(myctl.Controls(Ctl_1_).Font, myctl.Controls(Ctl_1_).Font.Size * STheta)

                        ElseIf TypeOf (myctl.Controls(Ctl_1_)) Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
                            Dim mygrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
                            mygrid = myctl.Controls(Ctl_1_)
                            For Ctl_3_ = 0 To mygrid.Cols - 1
                                mygrid.set_ColWidth(Ctl_3_, mygrid.get_ColWidth(Ctl_3_) * SFX)
                            Next

                            For Ctl_3_ = 0 To mygrid.Rows - 1
                                mygrid.set_RowHeight(Ctl_3_, mygrid.get_RowHeight(Ctl_3_) * SFY)
                            Next
                            myctl.Controls(Ctl_1_).SetBounds(myctl.Controls(Ctl_1_).Left * SFX, myctl.Controls(Ctl_1_).Top * SFY, myctl.Controls(Ctl_1_).Width * SFX, myctl.Controls(Ctl_1_).Height * SFY)
                            myctl.Controls(Ctl_1_).Font = FontChangeSize(myctl.Controls(Ctl_1_).Font, myctl.Controls(Ctl_1_).Font.Size * STheta)

                        ElseIf TypeOf (myctl.Controls(Ctl_1_)) Is System.Windows.Forms.DataGridView Then
                            Dim mygrid As System.Windows.Forms.DataGridView
                            mygrid = myctl.Controls(Ctl_1_)
                            For Ctl_3_ = 0 To mygrid.ColumnCount - 1
                                mygrid.Columns(Ctl_3_).Width = mygrid.Columns(Ctl_3_).Width * SFX
                            Next
                            mygrid.ColumnHeadersHeight = mygrid.ColumnHeadersHeight * SFY
                            mygrid.RowTemplate.Height = mygrid.RowTemplate.Height * SFY
                            myctl.Controls(Ctl_1_).SetBounds(myctl.Controls(Ctl_1_).Left * SFX, myctl.Controls(Ctl_1_).Top * SFY, myctl.Controls(Ctl_1_).Width * SFX, myctl.Controls(Ctl_1_).Height * SFY)
                            myctl.Controls(Ctl_1_).Font = FontChangeSize(myctl.Controls(Ctl_1_).Font, myctl.Controls(Ctl_1_).Font.Size * STheta)
                        ElseIf TypeOf (myctl.Controls(Ctl_1_)) Is System.Windows.Forms.TabControl Then
                            myctl.Controls(Ctl_1_).Location = New System.Drawing.Point(myctl.Controls(Ctl_1_).Left * SFX, myctl.Controls(Ctl_1_).Top * SFY)
                            Resize_For_ResolutionFull(SFX, SFY, myctl.Controls(Ctl_1_), 0)
                        Else
                            myctl.Controls(Ctl_1_).SetBounds(myctl.Controls(Ctl_1_).Left * SFX, myctl.Controls(Ctl_1_).Top * SFY, myctl.Controls(Ctl_1_).Width * SFX, myctl.Controls(Ctl_1_).Height * SFY)
                            myctl.Controls(Ctl_1_).Font = FontChangeSize(myctl.Controls(Ctl_1_).Font, myctl.Controls(Ctl_1_).Font.Size * STheta)

                        End If
                    End If
                End If
            Next
        End If
        If Reposition = True And onlyGrid = False Then
            If KScreenX = 1024 And KScreenY = 768 Then
                SFH = myctl.Height
                SFW = myctl.Width
            ElseIf KScreenX = 800 And KScreenY = 600 Then
                SFH = myctl.Height
                SFW = myctl.Width
            Else
                SFH = myctl.Height
                SFW = myctl.Width
            End If
            ' The container is resized after its children, and every branch above takes its
            ' current Height and Width. For example, a 1000 x 600 form on a 1920 x 1080 screen
            ' becomes about 1406 x 824.
            myctl.Size = New Size(SFW * SFX, SFH * SFY)
        End If
        myctl = Nothing
        Ctl_0_ = Nothing
        Ctl_1_ = Nothing
        Ctl_2_ = Nothing
        Ctl_3_ = Nothing
        STheta = Nothing
        SFH = Nothing
        SFW = Nothing
        Exit Sub
L0:
        ' Any error skips only the failing statement, so the remaining controls are still scaled.
        Resume Next
    End Sub
End Module
