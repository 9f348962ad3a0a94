Imports Microsoft.VisualBasic.Compatibility.VB6
Imports ADODB
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports AxMSHierarchicalFlexGridLib

Partial Module Module2

    Public Sub Resize_For_Resolution(ByVal SFX As Single, ByVal SFY As Single, ByRef myform As Object, ByRef Wctl As Object, Optional ByRef onlyGrid As Boolean = False)
        ' Errors are skipped statement by statement, so a control without Cols
        ' keeps its other changes and the loop goes on.
        On Error Resume Next

        Dim i As Short
        Dim X As Object
        Dim DP As Single
        Dim iX As Single

        Dim h_res As Object
        Dim v_res As Object
        Dim h_default_res As Object


        ' Fonts scale by the mean of both factors: SFX 1.25 and SFY 1.2 give 1.225, so a 10 pt
        ' font becomes 12.25 pt.
        DP = (SFX + SFY) / 2

        With myform
            If Wctl = 0 Then
                For i = 0 To .Controls.Count - 1
                    If Not onlyGrid Then
                        ' Combo boxes keep their height; only position, width and font are scaled.
                        If TypeOf .Controls(i) Is ComboBox Then
                            .Controls(i).Left = .Controls(i).Left * SFX
                            .Controls(i).Top = .Controls(i).Top * SFY
                            .Controls(i).Width = .Controls(i).Width * SFX
                            .Controls(i).Font = FontChangeSize(.Controls(i).Font, .Controls(i).Font.Size * DP)
                        ElseIf TypeOf .Controls(i) Is AxMSHFlexGrid Then

                            ' Column widths follow the horizontal factor only, and the grid font
                            ' is left unchanged.
                            For X = 0 To .Controls(i).Cols - 1

                                .Controls(i).ColWidth(X) = .Controls(i).ColWidth(X) * SFX
                            Next


                            .Controls(i).SetBounds(.Controls(i).Left * SFX, .Controls(i).Top * SFY, .Controls(i).Width * SFX, .Controls(i).Height * SFY)

                        Else

                            .Controls(i).SetBounds(.Controls(i).Left * SFX, .Controls(i).Top * SFY, .Controls(i).Width * SFX, .Controls(i).Height * SFY)
                            .Controls(i).Font = FontChangeSize(.Controls(i).Font, .Controls(i).Font.Size * DP)
                        End If
                    Else
                        ' In grid-only mode no control is moved or resized and no font changes.
                        If TypeOf .Controls(i) Is AxMSHFlexGrid Then

                            For X = 0 To .Controls(i).Cols - 1

                                .Controls(i).ColWidth(X) = .Controls(i).ColWidth(X) * SFX
                            Next
                        End If


                    End If
                Next

            End If

            If h_default_res Then
                If h_res = 1024 And v_res = 768 Then
                    iX = .Height
                    DP = .Width
                ElseIf h_res = 800 And v_res = 600 Then
                    iX = .Height
                    DP = .Width
                Else
                    iX = .Height
                    DP = .Width
                End If
                .Move(.Left * SFX, .Top * SFY, DP * SFX, iX * SFY)
            End If

        End With

    End Sub


End Module
