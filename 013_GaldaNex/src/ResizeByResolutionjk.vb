Imports ADODB
Imports System.Windows.Forms
Imports System.Drawing
Imports AxMSHierarchicalFlexGridLib
Imports Microsoft.VisualBasic.Compatibility

Module ResizeByResolutionjk
    Public PMSFullScreen As Boolean
    Public PMSFullScreenFill As Boolean
    Public PmsDesignX As Double
    Public PmsDesignY As Double
    Public Reposition As Boolean
    Public FullScreenChk As Boolean = True
    Public KScreenX
    Public KScreenY

    ''' <summary>
    ''' Reads the FULLSCREEN row of parameter2 into the module flags and design sizes. With On Error
    ''' Resume Next any failing step is skipped, so a failed connection or a missing field leaves
    ''' the earlier flag and design values in place.
    ''' </summary>
    Private Sub CheckFullScreen()
        On Error Resume Next
        '0 : Not Full Screen , 1: Full Screen , 2: Full Screen Fill
        Dim StrConnString
        Dim lngCnt As Integer = 0
        Dim StrSql As String = String.Empty
        Dim rs As New Recordset
        Dim cnpms As New Connection
        ' StrConnString is never assigned before this test, so the branch always runs. ADOStrcnn,
        ' when not empty, replaces pmsConnectionString, but it is consulted only when
        ' pmsConnectionString is not empty.
        If StrConnString = String.Empty Then
            If pmsConnectionString Is Nothing Then Exit Sub
            If Not pmsConnectionString = String.Empty Then
                StrConnString = pmsConnectionString
            End If
            If StrConnString = String.Empty Then Exit Sub
            If Not ADOStrcnn = "" Then
                StrConnString = ADOStrcnn
            End If
        End If
        cnpms.Open(StrConnString)
        lngCnt = 0
        StrSql = "select * from parameter2 where UCASE(FieldName1)='FULLSCREEN'"
        ' A static cursor is used because ADO returns -1 from RecordCount for a forward-only
        ' cursor.
        rs.Open(StrSql, cnpms, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        lngCnt = rs.RecordCount
        If lngCnt > 0 Then
            ' A value of 0 turns full screen off. A value of 2 turns on full screen with fill, and
            ' any other value turns on full screen without fill.
            If rs.Fields("FieldValue1").Value = 0 Then
                PMSFullScreen = False
                PMSFullScreenFill = False
            ElseIf rs.Fields("FieldValue1").Value = 2 Then
                PMSFullScreen = True
                PMSFullScreenFill = True
            Else
                PMSFullScreen = True
                PMSFullScreenFill = False
            End If
            ' The design sizes are read only when the row exists. Without it they keep their
            ' previous values, which are 0 at start.
            PmsDesignY = rs.Fields("FiledValue2").Value
            PmsDesignX = rs.Fields("FiledUsedName").Value
        Else
            PMSFullScreen = False
            PMSFullScreenFill = False
        End If
        If Not rs Is Nothing Then rs.Close()
        cnpms.Close()
    End Sub
    ''' <summary>
    ''' Scales asFrm when full screen is on and the primary screen is wider than 1366 pixels.
    ''' onlyGrid limits the work to grid columns. Scaling works from current sizes, so calling it
    ''' twice on one form compounds the factor.
    ''' </summary>
    Public Sub ResizeSelectionFormjk(ByRef asFrm As System.Windows.Forms.Form, Optional ByVal onlyGrid As Boolean = False, Optional ByVal lessW As Integer = 0, Optional ByVal lessH As Integer = 0) ' scale form 
        On Error Resume Next

        ' Resize_For_ResolutionFull walks the controls only when Wctl is 0.
        Dim Wctl As Object = 0

        ' The setting is read from the database only on the first call. FullScreenChk is cleared
        ' even if the read failed, so the flags keep their values until it is set True again.
        If FullScreenChk Then
            CheckFullScreen()
            FullScreenChk = False
        End If

        If PMSFullScreen Then


            ''Resize Selection form for chnage PMS Resolustion 
            Dim SFX2, SFY2, FixX, FixY As Double
            'Here Second Condition (Screen.PrimaryScreen.Bounds.Width > 1366) 
            'For Second Monitor Resize Form
            If (Screen.PrimaryScreen.Bounds.Width > 1366 And Screen.PrimaryScreen.Bounds.Height > 786) Or (Screen.PrimaryScreen.Bounds.Width > 1366) Then

                FixY = 1366
                FixX = 786
                If PMSFullScreenFill Then
                    ' In fill mode the baselines shrink by the design sizes read from the database
                    ' and grow by the caller's lessW and lessH. With PmsDesignX at 100 and lessW
                    ' at 0 the width baseline is 1266, so a screen 1920 pixels wide gives SFX2 ≈
                    ' 1.5166.
                    FixY = FixY - PmsDesignX
                    FixX = FixX - PmsDesignY
                    FixY += lessW
                    FixX += lessH
                End If
                ' Nothing in this module sets Reposition back to False. Every later call that is not
                ' grid-only therefore also resizes the form itself in Resize_For_ResolutionFull.
                Reposition = True

                Dim xCur As Double = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsPerPixelX
                Dim yCur As Double = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsPerPixelY
                Dim height As Double = Screen.PrimaryScreen.Bounds.Height
                Dim width As Double = Screen.PrimaryScreen.Bounds.Width
                KScreenX = width
                KScreenY = height


                ' FixY holds the width baseline and FixX the height baseline. At 1920x1080 without
                ' fill, SFX2 = 1920/1366 ≈ 1.4056 and SFY2 = 1080/786 ≈ 1.3740.
                SFX2 = width / FixY
                SFY2 = height / FixX

                ' Fill mode uses the ratios measured after autoscaling. Plain full screen
                ' stretches every control by SFX2 and SFY2.
                If Not onlyGrid Then 'FORM
                    If PMSFullScreenFill Then
                        Resize_For_Resolution(SFX2, SFY2, asFrm, Wctl)
                    Else
                        Resize_For_ResolutionFull(SFX2, SFY2, asFrm, Wctl)
                    End If
                Else
                    If PMSFullScreenFill Then
                        Resize_For_Resolution(SFX2, SFY2, asFrm, Wctl, True)
                    Else
                        Resize_For_ResolutionFull(SFX2, SFY2, asFrm, Wctl, True)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scales fonts and grids by the growth measured after autoscaling the form. On Error GoTo L0
    ''' with Resume Next skips any failing statement, so an error on one control does not stop the
    ''' walk.
    ''' </summary>
    Public Sub Resize_For_Resolution(ByVal SFX As Double, ByVal SFY As Double, ByRef myform As System.Windows.Forms.Form, ByRef Wctl As Object, Optional ByVal onlyGrid As Boolean = False)
        On Error GoTo L0

        Dim i, j, k, l As Integer
        Dim fSize As Single = (SFX + SFY) / 2
        Dim CurrentForm As Form
        CurrentForm = myform
        Dim vertRatio As Integer = 1, horzRatio As Integer = 1
        If Reposition And Not onlyGrid Then
            If KScreenX = 1024 And KScreenY = 768 Then
                Dim k1, k2 As Double
                k1 = CDbl(CurrentForm.Height)
                k2 = CDbl(CurrentForm.Width)
            ElseIf KScreenX = 800 And KScreenY = 600 Then
                Dim k1, k2 As Double
                k1 = CDbl(CurrentForm.Height)
                k2 = CDbl(CurrentForm.Width)
            Else
                Dim k1, k2 As Double
                k1 = CDbl(CurrentForm.Height)
                k2 = CDbl(CurrentForm.Width)
            End If
            ' The first control's size is taken before the font change so the growth caused by
            ' PerformAutoScale can be measured on it. A form with no controls raises an error
            ' here, and the handler skips it.
            Dim csize As Size = CurrentForm.Controls(0).Size
            ' Setting the form font and then calling PerformAutoScale lets Windows Forms rescale
            ' the controls. How far they grow depends on the form's AutoScaleMode.
            CurrentForm.Font = New Font(CurrentForm.Font.FontFamily, CurrentForm.Font.Size * fSize, CurrentForm.Font.Style)
            CurrentForm.PerformAutoScale()
            ' vertRatio and horzRatio are Integer, so each ratio is rounded to a whole number. A
            ' first control that grows from 100x20 to 180x30 gives 1.8 and 1.5, and both round to
            ' 2. Growth below 1.5 rounds to 1, which leaves grids and fonts unchanged.
            vertRatio = CurrentForm.Controls(0).Size.Height / csize.Height
            horzRatio = CurrentForm.Controls(0).Size.Width / csize.Width
            If Double.IsNaN(vertRatio) Or vertRatio = 0 Then vertRatio = 1
            If Double.IsNaN(horzRatio) Or horzRatio = 0 Then horzRatio = 1
            ' From here on, fonts in the loop scale by the measured growth of the first control,
            ' not by SFX and SFY. With both ratios at 2, a 9 pt font becomes 18 pt.
            fSize = (horzRatio + vertRatio) / 2
            If Double.IsNaN(fSize) Or fSize = 0 Then fSize = 1
        End If

        ' Only three levels are visited: the direct children, the children of a GroupBox or Panel,
        ' and the children of a GroupBox or Panel nested in one. Deeper controls are left
        ' untouched.
        For l = 0 To CurrentForm.Controls.Count - 1
            If TypeOf CurrentForm.Controls(l) Is GroupBox Or TypeOf CurrentForm.Controls(l) Is Panel Then 'If the user selected to size a GroupBoc
                With CurrentForm.Controls(l)
                    For k = 0 To .Controls.Count - 1
                        If TypeOf .Controls(k) Is GroupBox Or TypeOf .Controls(k) Is Panel Then 'If the user selected to size a GroupBoc
                            With .Controls(k)
                                For j = 0 To .Controls.Count - 1
                                    If Not onlyGrid Then
                                        ' ComboBox and TextBox only get a new font here. Their
                                        ' position and size are left to PerformAutoScale.
                                        If TypeOf .Controls(j) Is ComboBox Then
                                            .Controls(j).Font = VB6.FontChangeSize(.Controls(j).Font, .Controls(j).Font.Size * fSize)

                                        ElseIf TypeOf .Controls(j) Is TextBox Then
                                            .Controls(j).Font = VB6.FontChangeSize(.Controls(j).Font, .Controls(j).Font.Size * fSize)

                                        ElseIf TypeOf .Controls(j) Is AxMSHFlexGrid Then 'If the user selected to size a MSHFlexGrid
                                            With CType(.Controls(j), AxMSHFlexGrid)
                                                For i = 0 To .Cols - 1
                                                    .ColWidth(i) = .ColWidth(i) * horzRatio
                                                Next i
                                                For i = 0 To .Rows - 1
                                                    .RowHeight(i) = .RowHeight(i) * vertRatio
                                                Next i
                                            End With
                                            .Controls(j).SetBounds((.Controls(j).Left * horzRatio), (.Controls(j).Top * vertRatio), (.Controls(j).Width * horzRatio), (.Controls(j).Height * vertRatio))
                                            .Controls(j).Font = New Font(.Controls(j).Font.FontFamily, .Controls(j).Font.Size * fSize, .Controls(j).Font.Style)

                                        ElseIf TypeOf .Controls(j) Is DataGridView Then
                                            With CType(.Controls(j), DataGridView)
                                                For i = 0 To .ColumnCount - 1
                                                    .Columns(i).Width = .Columns(i).Width * horzRatio
                                                Next i
                                                .ColumnHeadersHeight = .ColumnHeadersHeight * vertRatio
                                                .RowTemplate.Height = .RowTemplate.Height * vertRatio
                                            End With

                                        ElseIf TypeOf .Controls(j) Is TabControl Then
                                        End If
                                    Else

                                        If TypeOf .Controls(j) Is AxMSHFlexGrid Then 'If the user selected to size a MSHFlexGrid
                                            With CType(.Controls(j), AxMSHFlexGrid)
                                                For i = 0 To .Cols - 1
                                                    .ColWidth(i) = .ColWidth(i) * horzRatio
                                                Next i
                                            End With
                                        ElseIf TypeOf .Controls(j) Is DataGridView Then

                                        End If
                                    End If
                                Next
                            End With
                        Else
                            If Not onlyGrid Then
                                If TypeOf .Controls(k) Is ComboBox Then
                                    .Controls(k).Font = VB6.FontChangeSize(.Controls(k).Font, .Controls(k).Font.Size * fSize)

                                ElseIf TypeOf .Controls(k) Is TextBox Then
                                    .Controls(k).Font = VB6.FontChangeSize(.Controls(k).Font, .Controls(k).Font.Size * fSize)

                                ElseIf TypeOf .Controls(k) Is AxMSHFlexGrid Then 'If the user selected to size a MSHFlexGrid
                                    With CType(.Controls(k), AxMSHFlexGrid)
                                        For i = 0 To .Cols - 1
                                            .ColWidth(i) = .ColWidth(i) * horzRatio
                                        Next i
                                        For i = 0 To .Rows - 1
                                            .RowHeight(i) = .RowHeight(i) * vertRatio
                                        Next i
                                    End With
                                    .Controls(k).Font = New Font(.Controls(k).Font.FontFamily, .Controls(k).Font.Size * fSize, .Controls(k).Font.Style)
                                    .Controls(k).SetBounds((.Controls(k).Left * horzRatio), (.Controls(k).Top * vertRatio), (.Controls(k).Width * horzRatio), (.Controls(k).Height * vertRatio))

                                ElseIf TypeOf .Controls(k) Is DataGridView Then
                                    With CType(.Controls(k), DataGridView)
                                        For i = 0 To .ColumnCount - 1
                                            .Columns(i).Width = .Columns(i).Width * horzRatio
                                        Next i
                                        .ColumnHeadersHeight = .ColumnHeadersHeight * vertRatio
                                        .RowTemplate.Height = .RowTemplate.Height * vertRatio
                                    End With

                                ElseIf TypeOf .Controls(k) Is TabControl Then
                                End If
                            Else
                                If TypeOf .Controls(k) Is AxMSHFlexGrid Then 'If the user selected to size a MSHFlexGrid
                                    With CType(.Controls(k), AxMSHFlexGrid)
                                        For i = 0 To .Cols - 1
                                            .ColWidth(i) = .ColWidth(i) * horzRatio
                                        Next i
                                    End With
                                ElseIf TypeOf .Controls(k) Is DataGridView Then

                                End If
                            End If
                        End If
                    Next
                End With
            Else
                If Not onlyGrid Then
                    If TypeOf CurrentForm.Controls(l) Is ComboBox Then
                        CurrentForm.Controls(l).Font = VB6.FontChangeSize(CurrentForm.Controls(l).Font, CurrentForm.Controls(l).Font.Size * fSize)

                    ElseIf TypeOf CurrentForm.Controls(l) Is TextBox Then
                        CurrentForm.Controls(l).Font = VB6.FontChangeSize(CurrentForm.Controls(l).Font, CurrentForm.Controls(l).Font.Size * fSize)

                    ElseIf TypeOf CurrentForm.Controls(l) Is AxMSHFlexGrid Then 'If the user selected to size a MSHFlexGrid
                        With CType(CurrentForm.Controls(l), AxMSHFlexGrid)
                            For i = 0 To .Cols - 1
                                .ColWidth(i) = .ColWidth(i) * horzRatio
                            Next i
                            For i = 0 To .Rows - 1
                                .RowHeight(i) = .RowHeight(i) * vertRatio
                            Next i
                        End With
                        CurrentForm.Controls(l).Font = New Font(CurrentForm.Controls(l).Font.FontFamily, CurrentForm.Controls(l).Font.Size * fSize, CurrentForm.Controls(l).Font.Style)
                        CurrentForm.Controls(l).SetBounds((CurrentForm.Controls(l).Left * horzRatio), (CurrentForm.Controls(l).Top * vertRatio), (CurrentForm.Controls(l).Width * horzRatio), (CurrentForm.Controls(l).Height * vertRatio))

                    ElseIf TypeOf CurrentForm.Controls(l) Is DataGridView Then
                        With CType(CurrentForm.Controls(l), DataGridView)
                            For i = 0 To .ColumnCount - 1
                                .Columns(i).Width = .Columns(i).Width * horzRatio
                            Next i
                            .ColumnHeadersHeight = .ColumnHeadersHeight * vertRatio
                            .RowTemplate.Height = .RowTemplate.Height * vertRatio
                        End With

                    ElseIf TypeOf CurrentForm.Controls(l) Is TabControl Then

                    End If
                End If
            End If
        Next

        CurrentForm = Nothing
        i = 0 : j = 0 : k = 0 : l = 0 : fSize = 0
        Exit Sub

L0:
        Resume Next

    End Sub

    ''' <summary>
    ''' Stretches each control's position, size and font by SFX and SFY. It takes a Control rather
    ''' than a Form so it can recurse into a TabControl. Any failing statement is skipped.
    ''' </summary>
    Public Sub Resize_For_ResolutionFull(ByVal SFX As Double, ByVal SFY As Double, ByRef myform As System.Windows.Forms.Control, ByRef Wctl As Object, Optional ByVal onlyGrid As Boolean = False)
        On Error GoTo L0

        Dim i, j, k, l As Integer
        ' With SFX at 1.4056 and SFY at 1.3740 the font factor is about 1.39, so a 9 pt font
        ' becomes about 12.5 pt.
        Dim fSize As Single = (SFX + SFY) / 2
        Dim vHeight, vWidth As Double
        Dim CurrentForm As Control
        CurrentForm = myform
        ' Controls are walked only when Wctl is 0. Both ResizeSelectionFormjk and the recursive
        ' TabControl calls pass 0.
        If Wctl = 0 Then
            For k = 0 To CurrentForm.Controls.Count - 1
                ' TabPage derives from Panel, so when this runs recursively on a TabControl its
                ' pages fall in this branch and their contents are scaled. UserControl children
                ' are skipped entirely, keeping their position, size and font.
                If TypeOf CurrentForm.Controls(k) Is GroupBox Or TypeOf CurrentForm.Controls(k) Is Panel Then 'If the user selected to size a GroupBoc
                    With CurrentForm.Controls(k)
                        For l = 0 To .Controls.Count - 1
                            If TypeOf .Controls(l) Is GroupBox Or TypeOf .Controls(l) Is Panel Then 'If the user selected to size a GroupBoc
                                With .Controls(l)
                                    For j = 0 To .Controls.Count - 1
                                        If Not onlyGrid Then
                                            If TypeOf .Controls(j) Is ComboBox Then
                                                ' Height is left out because a ComboBox takes its
                                                ' height from its font.
                                                .Controls(j).Left = .Controls(j).Left * SFX
                                                .Controls(j).Top = .Controls(j).Top * SFY
                                                .Controls(j).Width = .Controls(j).Width * SFX
                                                .Controls(j).Font = VB6.FontChangeSize(.Controls(j).Font, .Controls(j).Font.Size * fSize)

                                            ElseIf TypeOf .Controls(j) Is TextBox Then
                                                .Controls(j).SetBounds(.Controls(j).Left * SFX, .Controls(j).Top * SFY, .Controls(j).Width * SFX, .Controls(j).Height * SFY)
                                                .Controls(j).Font = VB6.FontChangeSize(.Controls(j).Font, .Controls(j).Font.Size * fSize)

                                            ElseIf TypeOf .Controls(j) Is AxMSHFlexGrid Then 'If the user selected to size a MSHFlexGrid
                                                With CType(.Controls(j), AxMSHFlexGrid)
                                                    For i = 0 To .Cols - 1
                                                        .ColWidth(i) = .ColWidth(i) * SFX
                                                    Next i
                                                    For i = 0 To .Rows - 1
                                                        .RowHeight(i) = .RowHeight(i) * SFY
                                                    Next i
                                                End With
                                                .Controls(j).SetBounds(.Controls(j).Left * SFX, .Controls(j).Top * SFY, .Controls(j).Width * SFX, .Controls(j).Height * SFY)
                                                .Controls(j).Font = VB6.FontChangeSize(.Controls(j).Font, .Controls(j).Font.Size * fSize)

                                            ElseIf TypeOf .Controls(j) Is DataGridView Then
                                                With CType(.Controls(j), DataGridView)
                                                    For i = 0 To .ColumnCount - 1
                                                        .Columns(i).Width = .Columns(i).Width * SFX
                                                    Next i
                                                    .ColumnHeadersHeight = .ColumnHeadersHeight * SFY
                                                    .RowTemplate.Height = .RowTemplate.Height * SFY
                                                End With
                                                .Controls(j).SetBounds(.Controls(j).Left * SFX, .Controls(j).Top * SFY, .Controls(j).Width * SFX, .Controls(j).Height * SFY)
                                                .Controls(j).Font = VB6.FontChangeSize(.Controls(j).Font, .Controls(j).Font.Size * fSize)

                                            ElseIf TypeOf .Controls(j) Is TabControl Then
                                                ' The recursive call passes Wctl 0 so the walk runs
                                                ' inside the TabControl. The TabControl's own size
                                                ' is scaled by the Reposition step at the end of
                                                ' that call, and its location here.
                                                .Controls(j).Location = New Point(.Controls(j).Left * SFX, .Controls(j).Top * SFY)
                                                Resize_For_ResolutionFull(SFX, SFY, .Controls(j), 0, False)
                                            Else
                                                .Controls(j).SetBounds(.Controls(j).Left * SFX, .Controls(j).Top * SFY, .Controls(j).Width * SFX, .Controls(j).Height * SFY)
                                                .Controls(j).Font = VB6.FontChangeSize(.Controls(j).Font, .Controls(j).Font.Size * fSize)
                                            End If
                                        Else


                                            ' In onlyGrid mode only column widths change. Row
                                            ' heights, bounds, fonts and TabControl contents are
                                            ' left as they are.
                                            If TypeOf .Controls(j) Is AxMSHFlexGrid Then 'If the user selected to size a MSHFlexGrid
                                                With CType(.Controls(j), AxMSHFlexGrid)
                                                    For i = 0 To .Cols - 1
                                                        .ColWidth(i) = .ColWidth(i) * SFX
                                                    Next i
                                                End With
                                            ElseIf TypeOf .Controls(j) Is DataGridView Then
                                                With CType(.Controls(j), DataGridView)
                                                    For i = 0 To .ColumnCount - 1
                                                        .Columns(i).Width = .Columns(i).Width * SFX
                                                    Next i
                                                End With
                                            End If
                                        End If
                                    Next
                                    If Not onlyGrid Then
                                        ' The container is scaled after its children. By then each
                                        ' child has been given its own font, so changing the
                                        ' container's font does not scale those children a second
                                        ' time.
                                        .SetBounds(.Left * SFX, .Top * SFY, .Width * SFX, .Height * SFY)
                                        .Font = VB6.FontChangeSize(.Font, .Font.Size * fSize)
                                    End If
                                End With
                            ElseIf TypeOf .Controls(l) Is UserControl Then
                            Else
                                If Not onlyGrid Then
                                    If TypeOf .Controls(l) Is ComboBox Then
                                        .Controls(l).Left = .Controls(l).Left * SFX
                                        .Controls(l).Top = .Controls(l).Top * SFY
                                        .Controls(l).Width = .Controls(l).Width * SFX
                                        .Controls(l).Font = VB6.FontChangeSize(.Controls(l).Font, .Controls(l).Font.Size * fSize)

                                    ElseIf TypeOf .Controls(l) Is TextBox Then
                                        .Controls(l).SetBounds(.Controls(l).Left * SFX, .Controls(l).Top * SFY, .Controls(l).Width * SFX, .Controls(l).Height * SFY)
                                        .Controls(l).Font = VB6.FontChangeSize(.Controls(l).Font, .Controls(l).Font.Size * fSize)

                                    ElseIf TypeOf .Controls(l) Is AxMSHFlexGrid Then 'If the user selected to size a MSHFlexGrid
                                        With CType(.Controls(l), AxMSHFlexGrid)
                                            For i = 0 To .Cols - 1
                                                .ColWidth(i) = .ColWidth(i) * SFX
                                            Next i
                                            For i = 0 To .Rows - 1
                                                .RowHeight(i) = .RowHeight(i) * SFY
                                            Next i
                                        End With
                                        .Controls(l).SetBounds(.Controls(l).Left * SFX, .Controls(l).Top * SFY, .Controls(l).Width * SFX, .Controls(l).Height * SFY)
                                        .Controls(l).Font = VB6.FontChangeSize(.Controls(l).Font, .Controls(l).Font.Size * fSize)

                                    ElseIf TypeOf .Controls(l) Is DataGridView Then
                                        With CType(.Controls(l), DataGridView)
                                            For i = 0 To .ColumnCount - 1
                                                .Columns(i).Width = .Columns(i).Width * SFX
                                            Next i
                                            .ColumnHeadersHeight = .ColumnHeadersHeight * SFY
                                            .RowTemplate.Height = .RowTemplate.Height * SFY
                                        End With
                                        .Controls(l).SetBounds(.Controls(l).Left * SFX, .Controls(l).Top * SFY, .Controls(l).Width * SFX, .Controls(l).Height * SFY)
                                        .Controls(l).Font = VB6.FontChangeSize(.Controls(l).Font, .Controls(l).Font.Size * fSize)

                                    ElseIf TypeOf .Controls(l) Is TabControl Then
                                        .Controls(l).Location = New Point(.Controls(l).Left * SFX, .Controls(l).Top * SFY)
                                        Resize_For_ResolutionFull(SFX, SFY, .Controls(l), 0, False)
                                    Else
                                        .Controls(l).SetBounds(.Controls(l).Left * SFX, .Controls(l).Top * SFY, .Controls(l).Width * SFX, .Controls(l).Height * SFY)
                                        .Controls(l).Font = VB6.FontChangeSize(.Controls(l).Font, .Controls(l).Font.Size * fSize)
                                    End If
                                Else
                                    If TypeOf .Controls(l) Is AxMSHFlexGrid Then 'If the user selected to size a MSHFlexGrid
                                        With CType(.Controls(l), AxMSHFlexGrid)
                                            For i = 0 To .Cols - 1
                                                .ColWidth(i) = .ColWidth(i) * SFX
                                            Next i
                                        End With
                                    ElseIf TypeOf .Controls(l) Is DataGridView Then
                                        With CType(.Controls(l), DataGridView)
                                            For i = 0 To .ColumnCount - 1
                                                .Columns(i).Width = .Columns(i).Width * SFX
                                            Next i
                                        End With
                                    End If
                                End If
                            End If
                        Next
                        If Not onlyGrid Then
                            ' Same order as for the inner containers: children first, so their
                            ' explicit fonts are not scaled again through the parent.
                            .SetBounds(.Left * SFX, .Top * SFY, .Width * SFX, .Height * SFY)
                            .Font = VB6.FontChangeSize(.Font, .Font.Size * fSize)
                        End If
                    End With
                ElseIf TypeOf CurrentForm.Controls(k) Is UserControl Then
                Else
                    If Not onlyGrid Then
                        If TypeOf CurrentForm.Controls(k) Is ComboBox Then
                            CurrentForm.Controls(k).Left = CurrentForm.Controls(k).Left * SFX
                            CurrentForm.Controls(k).Top = CurrentForm.Controls(k).Top * SFY
                            CurrentForm.Controls(k).Width = CurrentForm.Controls(k).Width * SFX
                            CurrentForm.Controls(k).Font = VB6.FontChangeSize(CurrentForm.Controls(k).Font, CurrentForm.Controls(k).Font.Size * fSize)

                        ElseIf TypeOf CurrentForm.Controls(k) Is TextBox Then
                            CurrentForm.Controls(k).SetBounds(CurrentForm.Controls(k).Left * SFX, CurrentForm.Controls(k).Top * SFY, CurrentForm.Controls(k).Width * SFX, CurrentForm.Controls(k).Height * SFY)
                            CurrentForm.Controls(k).Font = VB6.FontChangeSize(CurrentForm.Controls(k).Font, CurrentForm.Controls(k).Font.Size * fSize)

                        ElseIf TypeOf CurrentForm.Controls(k) Is AxMSHFlexGrid Then 'If the user selected to size a MSHFlexGrid
                            With CType(CurrentForm.Controls(k), AxMSHFlexGrid)
                                For i = 0 To .Cols - 1
                                    .ColWidth(i) = .ColWidth(i) * SFX
                                Next i
                                For i = 0 To .Rows - 1
                                    .RowHeight(i) = .RowHeight(i) * SFY
                                Next i
                            End With
                            CurrentForm.Controls(k).SetBounds(CurrentForm.Controls(k).Left * SFX, CurrentForm.Controls(k).Top * SFY, CurrentForm.Controls(k).Width * SFX, CurrentForm.Controls(k).Height * SFY)
                            CurrentForm.Controls(k).Font = VB6.FontChangeSize(CurrentForm.Controls(k).Font, CurrentForm.Controls(k).Font.Size * fSize)

                        ElseIf TypeOf CurrentForm.Controls(k) Is DataGridView Then
                            With CType(CurrentForm.Controls(k), DataGridView)
                                For i = 0 To .ColumnCount - 1
                                    .Columns(i).Width = .Columns(i).Width * SFX
                                Next i
                                .ColumnHeadersHeight = .ColumnHeadersHeight * SFY
                                .RowTemplate.Height = .RowTemplate.Height * SFY
                            End With
                            CurrentForm.Controls(k).SetBounds(CurrentForm.Controls(k).Left * SFX, CurrentForm.Controls(k).Top * SFY, CurrentForm.Controls(k).Width * SFX, CurrentForm.Controls(k).Height * SFY)
                            CurrentForm.Controls(k).Font = VB6.FontChangeSize(CurrentForm.Controls(k).Font, CurrentForm.Controls(k).Font.Size * fSize)

                        ElseIf TypeOf CurrentForm.Controls(k) Is TabControl Then
                            CurrentForm.Controls(k).Location = New Point(CurrentForm.Controls(k).Left * SFX, CurrentForm.Controls(k).Top * SFY)
                            Resize_For_ResolutionFull(SFX, SFY, CurrentForm.Controls(k), 0, False)

                        Else
                            CurrentForm.Controls(k).SetBounds(CurrentForm.Controls(k).Left * SFX, CurrentForm.Controls(k).Top * SFY, CurrentForm.Controls(k).Width * SFX, CurrentForm.Controls(k).Height * SFY)
                            CurrentForm.Controls(k).Font = VB6.FontChangeSize(CurrentForm.Controls(k).Font, CurrentForm.Controls(k).Font.Size * fSize)
                        End If
                    End If
                End If
            Next
        End If
        If Reposition And Not onlyGrid Then
            If KScreenX = 1024 And KScreenY = 768 Then
                vHeight = CDbl(CurrentForm.Height)
                vWidth = CDbl(CurrentForm.Width)
            ElseIf KScreenX = 800 And KScreenY = 600 Then
                vHeight = CDbl(CurrentForm.Height)
                vWidth = CDbl(CurrentForm.Width)
            Else
                vHeight = CDbl(CurrentForm.Height)
                vWidth = CDbl(CurrentForm.Width)
            End If
            ' This is skipped in onlyGrid mode, so the form keeps its size when only grid columns
            ' are scaled. At 1920x1080 without fill, SFX is about 1.4056 and SFY about 1.3740, so
            ' an 800x600 form becomes 1124x824.
            CurrentForm.Size = New Size(vWidth * SFX, vHeight * SFY)
        End If
        CurrentForm = Nothing
        i = 0 : j = 0 : k = 0 : l = 0 : fSize = 0 : vHeight = 0 : vWidth = 0
        Exit Sub

L0:
        Resume Next


    End Sub

End Module
