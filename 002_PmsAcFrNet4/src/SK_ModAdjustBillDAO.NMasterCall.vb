Option Strict Off
Option Explicit On

Imports ADODB
Partial Module SK_ModAdjustBillDAO
    ''' <summary>
    ''' F2 opens the stored pick-list, D opens the master list for type 2, and Insert saves the
    ''' typed text. P_St is the count of characters kept before the chosen entry, and P_Sl is the
    ''' count of characters it replaces.
    ''' </summary>
    Public Function NMasterCall(ByRef P_Type As Object, ByRef KeyCode As Object, ByRef P_Frm As Object, ByRef P_Ctl As System.Windows.Forms.TextBox, Optional ByRef P_St As Integer = 0, Optional ByRef P_Sl As Integer = 0, Optional ByRef P_Fld As String = "", Optional ByRef P_Tbl As String = "") As Object
        On Error Resume Next
        Dim P_Rec As ADODB.Recordset
        Dim P_Prow As Object
        Dim P_Ent As Object
        Dim P_Itm As Object
        Dim P_Cnt As Object
        Dim P_Rest As Object
        Dim P_Dtl As Object
        Dim P_Sel As Object

        Dim P_Frmname As Object
        Dim P_Ctlname As Object
        Dim P_Sndt As Object
        Dim P_Sn As String
        Dim P_Ent1 As Object
        Dim Ctlvr7 As Sk_FrmNmasterJK = Sk_FrmNmaster

        If KeyCode = System.Windows.Forms.Keys.F2 Then
            P_Frmname = P_Frm

            P_Ctlname = P_Ctl.Name

            With Ctlvr7

                P_Sn = P_Ctl.Text

                If P_Type = 1 Then
                    .Check1.Checked = 1

                    SK_GetNarration(P_Tbl, P_Fld)
                Else
                    .Label11.text = P_Frm

                    .Label12.text = P_Ctl.Name

                    SK_NmasterGrid(P_Type, P_Frm, (P_Ctl.Name))

                End If

                SK_Resetgridtext(Ctlvr7.MSHFlexGrid1, P_Sn, 0)

                ' The dialog is shown modally, so the grid row is read only after the user closes
                ' it.
                .ShowDialog()

            End With

            P_Sndt = Ctlvr7.MSHFlexGrid1.Row

            ' Column 0 holds the detail text. A blank cell leaves the text box unchanged.
            P_Sel = Ctlvr7.MSHFlexGrid1.TextMatrix(P_Sndt, 0)

            Ctlvr7.close()


            If LTrim(RTrim(P_Sel)) <> "" Then

                P_Sn = P_Ctl.Text

                P_Ent = Len(RTrim(P_Sn))

                P_Prow = Left(P_Sn, P_St)

                P_Itm = Len(P_Prow)

                ' Example: trimmed text "ABCDEFGH", P_St=2, P_Sl=3. Then P_Prow="AB", P_Ent1=5,
                ' P_Cnt=3 and P_Rest="FGH", so the result is "AB" & P_Sel & "FGH".
                P_Ent1 = P_Itm + P_Sl

                P_Cnt = P_Ent - P_Ent1

                ' Right throws on a negative length, which happens when P_St+P_Sl runs past the
                ' text.
                If P_Cnt < 0 Then P_Cnt = 0

                P_Rest = Right(RTrim(P_Sn), P_Cnt)

                P_Ctl.Text = P_Prow & P_Sel & P_Rest

            End If

            Exit Function

        ElseIf KeyCode = System.Windows.Forms.Keys.D Then
            P_Frmname = P_Frm

            P_Ctlname = P_Ctl.Name

            With Ctlvr7

                P_Sn = P_Ctl.Text

                If P_Type = 2 Then


                    .Label11.text = P_Frm

                    .Label12.text = P_Ctl.Name

                    SK_NmasterGrid_Master(P_Type, P_Frm, (P_Ctl.Name))


                    SK_Resetgridtext(Ctlvr7.MSHFlexGrid1, P_Sn, 0)

                    .ShowDialog()

                End If

            End With

            P_Sndt = Ctlvr7.MSHFlexGrid1.Row

            P_Sel = Ctlvr7.MSHFlexGrid1.TextMatrix(P_Sndt, 0)

            Ctlvr7.close()


            If LTrim(RTrim(P_Sel)) <> "" Then

                P_Sn = P_Ctl.Text

                P_Ent = Len(RTrim(P_Sn))

                P_Prow = Left(P_Sn, P_St)

                P_Itm = Len(P_Prow)

                P_Ent1 = P_Itm + P_Sl

                P_Cnt = P_Ent - P_Ent1

                If P_Cnt < 0 Then P_Cnt = 0

                P_Rest = Right(RTrim(P_Sn), P_Cnt)

                P_Ctl.Text = P_Prow & P_Sel & P_Rest

            End If

            Exit Function

        ElseIf KeyCode = System.Windows.Forms.Keys.Insert Then

            ' Only type 0 saves to the master list.
            If P_Type = 0 Then

                If LTrim(RTrim(P_Ctl.Text)) <> "" Then

                    If P_Sl = 0 Then
                        P_Dtl = P_Ctl.Text
                    Else
                        ' Mid is 1-based, hence the +1. Example: "AB123XY" with P_St=2 and P_Sl=3
                        ' saves "123".
                        P_Dtl = Mid(P_Ctl.Text, P_St + 1, P_Sl)
                    End If
                    Sk_ModNMaster.SK_Savenmasterdetail((P_Frm), (P_Ctl.Name), (LTrim(RTrim(P_Dtl))))
                End If
            End If

        End If

    End Function


    Sub SK_NmasterGrid_Master(ByRef P_Type As Object, ByRef P_Frmname As Object, ByRef P_Ctlname As Object)

        On Error Resume Next

        Dim P_RecN As ADODB.Recordset, P_N1 As String

        Dim Ctlvr7 As Sk_FrmNmasterJK = Sk_FrmNmaster

        With Ctlvr7

            .Label1.text = ""

            .MSHFlexGrid1.Sort = 0

            .MSHFlexGrid1.Rows = 2

            .MSHFlexGrid1.Cols = 1

            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.FixedCols = 0

            P_RecN = New ADODB.Recordset

            If P_Type = 2 Then

                ' Only entries with SNO above 50000 are listed.
                P_RecN.Open("Select Ndetail From NMaster WHERE SNO > 50000 order by Ndetail", G_Con, 2)

                If P_RecN.EOF = False Then

                    .MSHFlexGrid1.Recordset = P_RecN

                End If

                P_RecN.close()

            End If

            .MSHFlexGrid1.ColWidth(0) = 9100

            .MSHFlexGrid1.TextMatrix(0, 0) = "N. Detail"

            .MSHFlexGrid1.FixedRows = 1

            .MSHFlexGrid1.FixedCols = 0

            .MSHFlexGrid1.Sort = 1

            .MSHFlexGrid1.SetFocus()

            .MSHFlexGrid1.CellBackColor = ColorTranslator.FromOle(&HFF00)

        End With

    End Sub

    Function SK_GetNarration(ByRef P_Tbl As String, ByRef P_Fld As String)

        On Error Resume Next

        Dim P_Rec As ADODB.Recordset

        Dim P_Dtyp

        Dim Ctlvr7 As Sk_FrmNmasterJK = Sk_FrmNmaster

        With Ctlvr7

            .Label1.text = ""

            .MSHFlexGrid1.Sort = 0

            .MSHFlexGrid1.Rows = 2

            .MSHFlexGrid1.Cols = 1

            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.FixedCols = 0

            P_Rec = New ADODB.Recordset

            P_Rec.Open("Select * From " & P_Tbl & "", G_Con, 3)


            ' The table is opened only to read the field's ADO type.
            P_Dtyp = (P_Rec.Fields("" & P_Fld & "").Type)

            P_Rec.Close()

            ' Type 203 is a long text field, which cannot take DISTINCT, so duplicates stay in the
            ' list.
            If P_Dtyp = 203 Then

                P_Rec.Open("Select " & P_Fld & " from " & P_Tbl & " Where " & P_Fld & " is not null order By " & P_Fld & "", G_Con, 3)

            Else

                P_Rec.Open("Select Distinct " & P_Fld & " from " & P_Tbl & " Where " & P_Fld & " is not null order By " & P_Fld & "", G_Con, 2)
            End If


            ' With no rows, the grid keeps the single empty data row set above.
            If P_Rec.EOF = False Then

                .MSHFlexGrid1.Recordset = P_Rec

            End If

            P_Rec.Close()

            .MSHFlexGrid1.ColWidth(0) = 9100

            .MSHFlexGrid1.TextMatrix(0, 0) = "N. Detail"

            .MSHFlexGrid1.FixedRows = 1

            .MSHFlexGrid1.FixedCols = 0

            .MSHFlexGrid1.Sort = 1

            .MSHFlexGrid1.CellBackColor = ColorTranslator.FromOle(&HFF00)

        End With

    End Function

End Module
