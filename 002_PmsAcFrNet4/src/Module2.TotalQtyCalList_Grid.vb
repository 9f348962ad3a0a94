Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module Module2
    ''' <summary>
    ''' Sums columns 4, 5 and 6 over every grid row, including row 0. Returns the sum of the three
    ''' totals: row totals of 2, 1.5 and 0 give 3.5. With no rows the loop is skipped and 0 is
    ''' returned.
    ''' </summary>
    Public Function TotalQtyCalList_Grid(ByRef P_QtyType As Object, Optional ByRef TotalQtyLabel As Object = Nothing, Optional ByRef Tgt_ListGrid As Object = Nothing) As Object
        ' Any failing statement is skipped, such as a missing grid or label, or text that cannot
        ' be read.
        On Error Resume Next

        Dim TotalQty0 As Object
        Dim TotalQty1 As Object
        Dim TotalQty As Object

        Dim A As Object
        Dim i1 As Object
        Dim i2 As Object
        Dim i3 As Object
        Dim TotalQty2 As Object

        Dim B As Object
        Dim C As Object
        Dim D As Object
        Dim E As Object
        Dim F As Object

        Dim Str1 As Object
        Dim Str2 As Object

        TotalQty0 = 0
        TotalQty1 = 0
        TotalQty2 = 0
        TotalQty = 0

        B = 0
        i2 = 0
        i3 = 0

        C = 0
        D = 0
        E = 0
        F = 0

        For i1 = 0 To Val(Tgt_ListGrid.Rows - 1)
            A = 0
            ' Val reads only the leading number, so blank or non-numeric cells add 0.
            TotalQty0 += Val(Tgt_ListGrid.TextMatrix(i1, 4))
            TotalQty1 += Val(Tgt_ListGrid.TextMatrix(i1, 5))
            TotalQty2 += Val(Tgt_ListGrid.TextMatrix(i1, 6))

            TotalQty = TotalQty0 + TotalQty1 + TotalQty2

            B = B + TotalQty
        Next i1

        ' A P_QtyType of 1 shows Q only, 2 adds F and T_Qty, and 3 or more also adds R.
        If P_QtyType > 0 Then
            ' Only fractional totals go through Format. Whole totals are written as plain digits.
            If Int(TotalQty0) <> TotalQty0 Then
                Str1 = ("Q :" + VB6.Format(LTrim(Str(TotalQty0)), "####0.0##"))
            Else
                Str1 = ("Q :" + LTrim(Str(TotalQty0)))
            End If
        End If


        If P_QtyType > 1 Then
            If Int(TotalQty1) <> TotalQty1 Then
                Str1 = (Str1 & " F :" & VB6.Format(LTrim(Str(TotalQty1)), "####0.0##"))
            Else
                Str1 = Str1 & " F :" & LTrim(Str(TotalQty1))
            End If
        End If
        If P_QtyType > 2 Then
            If Int(TotalQty2) <> TotalQty2 Then
                Str1 = (Str1 & " R :" & VB6.Format(LTrim(Str(TotalQty2)), "#####0.0##"))
            Else
                Str1 = Str1 & " R :" & LTrim(Str(TotalQty2))
            End If
        End If

        If P_QtyType > 1 Then
            If Int(TotalQty) <> TotalQty Then
                Str1 = (Str1 & " T_Qty:" & VB6.Format(LTrim(Str(TotalQty)), "####0.0##"))
            Else
                Str1 = (Str1 & " T_Qty:" & LTrim(Str(TotalQty)))
            End If
        End If

        Str2 = ""
        If Str2 <> "" Then
            TotalQtyLabel.text = Str1 & Chr(13) & Str2
        Else
            TotalQtyLabel.text = Str1
        End If

        TotalQtyCalList_Grid = TotalQty
    End Function

End Module
