Option Strict Off
Option Explicit On
Imports ADODB
Partial Module Module2

    Function SKP_ReturnCpack(ByRef P_Pno As Object, ByRef P_Nbox As System.Windows.Forms.TextBox, Optional ByRef P_PackingQty As Object = Nothing, Optional ByRef B_Prate As Object = Nothing) As Object


        ' Any failing statement is skipped and execution carries on, so when no product row is
        ' found the packing fields below stay unset rather than raising an error.
        On Error Resume Next

        Dim PR As Object, RS As ADODB.Recordset, RsTemp1 As ADODB.Recordset, D As Object, B As Object, A As Object, SS As Object, G As Object, F As Object, XX As String
        Dim DPACK As Object, TPACK As Object, SQ As Object, s3 As Object, P As ADODB.Connection, RPACK As Object, NOFCASE As Object, PACK As Object, DF As RECT
        Dim OC As Object, OP As Object, ODP As Object, VD As Object, Ret_no As Object
        Dim RsTemp As ADODB.Recordset, BB As Object, F123 As Object, V As Object, OM As Object
        Dim Cmd As ADODB.Command

        F123.txtProductCode.Text = CStr(P_Pno)
        PR = Val(B_Prate.Text)

        RsTemp1 = New ADODB.Recordset
        ' A row with FieldValue1 = -1 enables the case, pack and unit rate boxes (Text7, Text6,
        ' Text5) and the unit rate conversion after the dialog closes.
        RsTemp1.Open("select FieldValue1 from Parameter2 where FieldName1='RateCaseDozen' and FieldValue1=-1", G_Con, CursorTypeEnum.adOpenStatic)
        If RsTemp1.RecordCount > 0 Then
            F123.Height = F123.Height
            F123.Label4.Visible = True
            F123.Text5.Visible = True
            F123.Text6.Visible = True
            F123.Text7.Visible = True
        Else
            F123.Label4.Visible = False
            F123.Text5.Visible = False
            F123.Text6.Visible = False
            F123.Text7.Visible = False
        End If

        If Val(P_Pno) > "0" Then
            ' Text4 starts at 5, and the result is applied only while it is still above zero after
            ' the dialog closes.
            F123.Text1.Text = "" : F123.Text2.Text = "" : F123.Text3.Text = "" : F123.Text4.Text = "5"
            Dim GetRect As RECT
            GetWindowRect(P_Nbox.Handle.ToInt32, GetRect)
            VD = (GetRect.top * Compatibility.VB6.Support.TwipsPerPixelY)
            A = (GetRect.Left_Renamed * Compatibility.VB6.Support.TwipsPerPixelX())
            SS = (GetRect.bottom * Compatibility.VB6.Support.TwipsPerPixelY())
            ' The dialog opens above the quantity box when there is room above it, and below the
            ' box's bottom edge otherwise.
            If VD > F123.Height Then
                F123.Top = VD - F123.Height
            Else
                F123.Top = SS
            End If
            ' This centres the dialog under the box. For example, a box at 1500 twips that is 3000
            ' wide, with a dialog 4000 wide, gives 1500 + (3000 - 4000) / 2 = 1000.
            F = A + ((Compatibility.VB6.Support.PixelsToTwipsX(P_Nbox.Width) - F123.Width) / 2)
            G = A
            SQ = A + (Compatibility.VB6.Support.PixelsToTwipsX(P_Nbox.Width) - F123.Width)
            If F > 0 Then
                If (F + F123.Width) > Compatibility.VB6.Support.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) Then
                    F123.Left = SQ
                Else
                    F123.Left = F
                End If
            Else
                F123.Left = G
            End If
            ' SS, G and F are reused here to hold the case, pack and unit counts as text.
            SS = ""
            G = ""
            F = ""
            ' The code has the form cases-packs-units, so "2-3-4" gives 2, 3 and 4. With a single
            ' dash only the case count is filled.
            If P_PackingQty <> "" Then
                V = InStr(1, P_PackingQty, "-")
                If V > 0 Then
                    SS = Mid(P_PackingQty, 1, V - 1)
                    OM = InStr(V + 1, P_PackingQty, "-")
                    If OM > 0 Then G = Mid(P_PackingQty, V + 1, (OM - 1) - V) : F = Mid(P_PackingQty, OM + 1)
                End If
                F123.Text1.Text = SS
                F123.Text2.Text = G
                F123.Text3.Text = F
            End If
            P = New ADODB.Connection
            P.Open(ADOStrcnn)
            RS = New ADODB.Recordset
            XX = "Select noofcase, Packing ,DPack, iif(caserate is null,0,caserate) as cRate,  iif(packrate is null,0,packrate) as pRate, iif(dpackrate is null,0,dpackrate) as dRate  from Product Where Val(Pno1) = ?"
            Cmd = New ADODB.Command
            Cmd.ActiveConnection = P
            Cmd.CommandText = XX
            Cmd.Parameters.Append(Cmd.CreateParameter("Pno1", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, CStr(P_Pno)))
            RS.Open(Cmd, , CursorTypeEnum.adOpenStatic)
            RPACK = RS.RecordCount
            If RPACK > 0 Then
                F123.txtOCase.Text = Compatibility.VB6.Support.Format(RS.Fields("cRate").Value, "#######0.00")
                F123.txtOPack.Text = Compatibility.VB6.Support.Format(RS.Fields("pRate").Value, "#######0.00")
                F123.txtODPack.Text = Compatibility.VB6.Support.Format(RS.Fields("dRate").Value, "#######0.00")
            Else
                F123.txtOCase.Text = "0"
                F123.txtOPack.Text = "0"
                F123.txtODPack.Text = "0"
            End If
            NOFCASE = RS.Fields("noofcase").Value
            PACK = RS.Fields("Packing").Value
            DPACK = RS.Fields("DPack").Value
            If RsTemp1.RecordCount > 0 Then
                Ret_no = Val(P_Nbox.Text)
                If RsTemp1.RecordCount > 0 Then
                    ' When a count is already set, its rate is prefilled as the current unit rate
                    ' times that level's packing. Otherwise the stored rate is used if it is
                    ' positive.
                    If Val(SS) > 0 Then F123.Text7.Text = Val(B_Prate.Text) * Val(NOFCASE)
                    If Val(G) > 0 Then F123.Text6.Text = Val(B_Prate.Text) * Val(PACK)
                    If Val(F) > 0 Then F123.Text5.Text = Val(B_Prate.Text) * Val(DPACK)
                    If Val(F123.Text7.Text) = 0 Then
                        If RS.Fields("crate").Value > 0 Then _
                        F123.Text7.Text = Compatibility.VB6.Support.Format(RS.Fields("crate").Value, "#######0.00")
                    End If
                    If Val(F123.Text6.Text) = 0 Then
                        If RS.Fields("prate").Value > 0 Then _
                        F123.Text6.Text = Compatibility.VB6.Support.Format(RS.Fields("prate").Value, "#######0.00")
                    End If
                    If Val(F123.Text5.Text) = 0 Then
                        If RS.Fields("drate").Value > 0 Then _
                        F123.Text5.Text = Compatibility.VB6.Support.Format(RS.Fields("drate").Value, "#######0.00")
                    End If
                End If
            End If
            F123.ShowDialog()
            If Val(F123.Text4.Text) > 0 Then
                If RPACK > 0 Then
                    If F123.Text1.Text <> "" Then BB = Val(F123.Text1.Text) * Val(NOFCASE) Else BB = 0
                    If F123.Text2.Text <> "" Then SQ = Val(F123.Text2.Text) * Val(PACK) Else SQ = 0
                    If F123.Text3.Text <> "" Then TPACK = Val(F123.Text3.Text) * Val(DPACK) Else TPACK = 0
                    ' For example, 2 cases × 12 + 3 packs × 6 + 4 × 1 gives 46 units.
                    RPACK = Val(BB) + Val(SQ) + Val(TPACK)
                    ODP = 0
                    ' Each non-empty rate box overwrites the one before it, so a unit rate (Text5)
                    ' wins over a pack rate, and a pack rate wins over a case rate.
                    If RsTemp1.RecordCount > 0 Then
                        If F123.Text7.Text <> "" Then
                            ODP = Val(F123.Text7.Text) / Val(NOFCASE)
                        End If
                        If F123.Text6.Text <> "" Then
                            ODP = Val(F123.Text6.Text) / Val(PACK)
                        End If
                        If F123.Text5.Text <> "" Then
                            ODP = Val(F123.Text5.Text) / Val(DPACK)
                        End If
                    End If
                    ' A total of zero returns "" and leaves both the quantity box and the rate
                    ' unchanged.
                    If Val(RPACK) = 0 Or ODP = -1 Then
                        SKP_ReturnCpack = ""
                    Else
                        ' The caller's rate is replaced only when the derived rate is positive or
                        ' the caller's rate was zero.
                        If RsTemp1.RecordCount > 0 And (Val(ODP) > 0 Or PR = 0) Then
                            B_Prate.Text = DecimalUpto24Num(ODP)
                        End If
                        P_Nbox.Text = RPACK
                        ' Val turns empty boxes into 0, so the code always has three parts, for
                        ' example "2-0-4".
                        SKP_ReturnCpack = Val(F123.Text1.Text) & "-" & Val(F123.Text2.Text) & "-" & Val(F123.Text3.Text)
                    End If
                End If
                F123.close()
            End If
            RS.Close()
            P.Close()
        End If
        RsTemp1.Close()

    End Function
End Module
