Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.VisualBasic
Partial Module Sk_ModGlobalForDAO
    ''' <summary>
    ''' Steps through SALE invoice numbers of one series by key, hands out new numbers on Insert,
    ''' sets edit rights by the invoice date, and clears leftover temporary lines of the invoice
    ''' being left.
    ''' </summary>
    Function SK_PrevMultiStrSnoDAO_SALE(ByRef asFrm As Object, ByRef KeyCode As Short, ByRef P_Nbox As System.Windows.Forms.TextBox, ByRef P_Prf As String, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Db As Microsoft.Office.Interop.Access.Dao.Database, Optional ByRef P_Date As Object = Nothing, Optional ByRef Dfd As String = "", Optional ByRef P_Startno As Integer = 0, Optional ByRef P_Insert As Integer = 0, Optional ByRef P_SearchAll As Integer = 0, Optional ByRef OldInvNo As String = "", Optional ByRef asTotalItem As Short = 0) As Object
        Dim StrSql As String
        Dim TopStr As Short
        Dim asslash As String
        Dim asCompSign As String
        Dim Rs As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim asStr As Object
        On Error GoTo ERR_Renamed
        Dim tempDfield As Object
        Dim Dfieldmaxdate As Date
        Dim tempDfieldMnth As Object
        Dim tempPval As Object
        Dim DontApplyZero As Boolean
        DontApplyZero = False


        KeyCode = Sk_RightsKeyValidate(P_Nbox.FindForm, KeyCode, DontApplyZero)
        tempPval = Len(Trim(P_Prf))
        Dim newfa As Object
        newfa = P_Prf & ""
        Dim asMidPos As Object
        asMidPos = Len(Trim(P_Prf)) + 1
        Dim strlen As Object
        strlen = Len(Trim(P_Nbox.Text))
        Dim numpart As Object
        If P_Prf = "" Then
            numpart = Val(P_Nbox.Text)
        Else
            ' Only the number after the prefix is compared. With prefix "INV" and text "INV0042",
            ' Mid starts at position 4, giving "0042", and Val gives 42.
            numpart = Val(Mid(LTrim(RTrim(P_Nbox.Text)), Len(P_Prf) + 1))
        End If


        ' If the series has no invmaxno row, Dfieldmaxdate keeps the default Date value. Then no
        ' invoice date can equal it.
        StrSql = "select maxinvdate from invmaxno where seriesn='" & Replace(newfa, "'", "''") & "' and itype='SALE'"

        Rs = P_Db.OpenRecordset(StrSql, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        If Rs.RecordCount > 0 Then
            Dfieldmaxdate = Rs.Fields("maxinvdate").Value
        End If
        Rs.Close()
        Rs = Nothing

        ' Page keys read up to ten rows; arrow keys read one.
        If KeyCode = Keys.PageUp Or KeyCode = Keys.PageDown Then
            TopStr = 10
        Else
            TopStr = 1
        End If
        ' Up sorts descending with "<" and Down sorts ascending with ">". The first row is then
        ' the nearest csno in the direction of the key.
        If KeyCode = Keys.PageUp Or KeyCode = Keys.Up Then
            asslash = " desc "
            asCompSign = " < "
        ElseIf KeyCode = Keys.PageDown Or KeyCode = Keys.Down Then
            asCompSign = " > "
            asslash = " asc "
        End If
        If KeyCode = Keys.PageUp Or KeyCode = Keys.Up Or KeyCode = Keys.PageDown Or KeyCode = Keys.Down Then
            ' With no prefix and P_SearchAll set, the query has no TOP and no csno bound. Up then
            ' lands on the highest csno of the series and Down on the lowest.
            If LTrim(RTrim(P_Prf)) <> "" Or P_SearchAll = 0 Then
                If LTrim(RTrim(Dfd)) <> "" Then
                    StrSql = "Select top " & TopStr & " invno,invdate,seriesname,csno " & " From sale Where seriesname='" & Replace(newfa, "'", "''") & "' And csno " & asCompSign & " " & Val(numpart) & " And invno is not null order By csno " & asslash
                    Rs = P_Db.OpenRecordset(StrSql, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                Else
                    StrSql = "Select top " & TopStr & " invno,invdate,seriesname,csno " & " From sale Where seriesname ='" & Replace(newfa, "'", "''") & "' And csno " & asCompSign & " " & Val(numpart) & " And invno is not null order By csno  " & asslash
                    Rs = P_Db.OpenRecordset(StrSql, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                End If
            Else
                If LTrim(RTrim(Dfd)) <> "" Then
                    StrSql = "Select invno,invdate,seriesname,csno " & " From sale Where seriesname='" & Replace(newfa, "'", "''") & "' Order By csno  " & asslash
                    Rs = P_Db.OpenRecordset(StrSql, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                Else
                    StrSql = "Select invno,invdate,seriesname,csno " & " From sale Where seriesname='" & Replace(newfa, "'", "''") & "' order by csno  " & asslash
                    Rs = P_Db.OpenRecordset(StrSql, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                End If
            End If

            ' MoveLast lands on the tenth row, or the last one if fewer came back. From csno 42,
            ' PageDown reads 43 to 52 and stops at 52.
            If ((KeyCode = Keys.PageUp) Or (KeyCode = Keys.PageDown)) AndAlso (Not Rs.EOF) Then
                Rs.MoveLast()
            End If

            If Not Rs.EOF Then
                If LTrim(RTrim(Dfd)) <> "" Then
                    tempDfield = Rs.Fields("invdate").Value
                    tempDfieldMnth = Dfieldmaxdate
                    ' When DontApplyZero is set, only invoices dated on the series' latest invoice
                    ' date are shown. Other invoices leave the box unchanged and jump straight to
                    ' the cleanup.
                    If DontApplyZero And CDate(tempDfield) = CDate(tempDfieldMnth) Then
                        If Rs.Fields("invno").Value <> "" Then
                            ' The box changes only if the row's series matches the prefix,
                            ' ignoring case.
                            If UCase(Rs.Fields("seriesname").Value) = UCase(P_Prf) Then
                                P_Nbox.Text = Rs.Fields("invno").Value
                            End If
                        End If
                        Sk_SetModifyRights(P_Nbox.FindForm, 1, True, tempDfield, Dfd, Tbl, DontApplyZero)

                    ElseIf DontApplyZero And CDate(tempDfield) <> CDate(tempDfieldMnth) Then
                        GoTo ResultFound
                    Else
                        If Not DontApplyZero Then
                            If Rs.Fields("invno").Value <> "" Then
                                If UCase(Rs.Fields("seriesname").Value) = UCase(P_Prf) Then
                                    P_Nbox.Text = Rs.Fields("invno").Value
                                End If
                            End If
                            Sk_SetModifyRights(P_Nbox.FindForm, 0, False, tempDfield, Dfd, Tbl, DontApplyZero)
                        End If
                    End If
                Else
                    If Rs.Fields("seriesname").Value <> "" Then
                        If UCase(Rs.Fields("seriesname").Value) = UCase(P_Prf) Then
                            P_Nbox.Text = Rs.Fields("invno").Value
                        End If
                    End If
                End If
' Cleanup runs only when a row was found. It removes tempinvoice lines of OldInvNo when
' asTotalItem is 0.
ResultFound:    If asTotalItem = 0 Then
                    Db.Execute("delete from tempinvoice where itype='SALE' AND invno='" & Replace(OldInvNo, "'", "''") & "'")
                End If
            End If
            Rs.Close()
        ElseIf KeyCode = Keys.Insert Then
            ' Insert does nothing when P_Insert is not 0. Otherwise the number comes from the
            ' form's series combo, and rights are set with no date or field.
            If P_Insert = 0 Then
                asStr = ""
                asStr = SK_NewMultiSeriesNoDAO_SeriesSALE(asFrm.Combo17.Text, Db, asFrm.Text6.Text, OldInvNo, asTotalItem, asFrm.Handle.ToInt32)
                P_Nbox.Text = asStr
                Sk_SetModifyRights(P_Nbox.FindForm, 1, False, Date.MinValue, "", "", False)
                Exit Function
            End If
        ElseIf LTrim(RTrim(Dfd)) <> "" Then
            StrSql = "Select invno,invdate From sale" & " " & " Where invno='" & Replace(RTrim(P_Nbox.Text), "'", "''") & "'"
            Rs = P_Db.OpenRecordset(StrSql, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
            tempDfield = Rs.RecordCount
            If tempDfield > 0 Then
                tempDfield = Rs.Fields("" & Dfd & "").Value
                tempDfieldMnth = Dfieldmaxdate
                If DontApplyZero And CDate(tempDfield) <> CDate(tempDfieldMnth) Then
                    Sk_SetModifyRights(P_Nbox.FindForm, 0, False, tempDfield, Dfd, Tbl, DontApplyZero)
                ElseIf (DontApplyZero And CDate(tempDfield) = CDate(tempDfieldMnth)) Then
                    Sk_SetModifyRights(P_Nbox.FindForm, 1, True, tempDfield, Dfd, Tbl, DontApplyZero)
                ElseIf (Not DontApplyZero) Then
                    Sk_SetModifyRights(P_Nbox.FindForm, 0, False, tempDfield, Dfd, Tbl, DontApplyZero)
                End If
            Else
                Sk_SetModifyRights(P_Nbox.FindForm, 0, False, Date.MinValue, "", "", False)
            End If
            Rs.Close()
        End If
        Exit Function
' The error path reads the current row through the Fd1 and Dfd field names. It checks the prefix
' with Left over tempPval characters instead of the series column.
ERR_Renamed:
        On Error GoTo -1
        On Error GoTo ERR_Close
        If Not Rs.EOF Then
            If LTrim(RTrim(Dfd)) <> "" Then
                tempDfield = Rs.Fields("" & Dfd & "").Value
                tempDfieldMnth = Dfieldmaxdate
                If DontApplyZero And CDate(tempDfield) = CDate(tempDfieldMnth) Then
                    If Rs.Fields("" & Fd1 & "").Value <> "" Then
                        If UCase(Left(Rs.Fields("" & Fd1 & "").Value, tempPval)) = UCase(P_Prf) Then
                            P_Nbox.Text = Rs.Fields("" & Fd1 & "").Value
                        End If
                    End If
                    Sk_SetModifyRights(P_Nbox.FindForm, 1, True, tempDfield, Dfd, Tbl, DontApplyZero)
                ElseIf (Not DontApplyZero) Then
                    If Rs.Fields("" & Fd1 & "").Value <> "" Then
                        If UCase(Left(Rs.Fields("" & Fd1 & "").Value, tempPval)) = UCase(P_Prf) Then
                            P_Nbox.Text = Rs.Fields("" & Fd1 & "").Value
                        End If
                    End If
                    Sk_SetModifyRights(P_Nbox.FindForm, 0, False, tempDfield, Dfd, Tbl, DontApplyZero)
                End If
            Else
                If Rs.Fields("" & Fd1 & "").Value <> "" Then
                    If UCase(Left(Rs.Fields("" & Fd1 & "").Value, tempPval)) = UCase(P_Prf) Then
                        P_Nbox.Text = Rs.Fields("" & Fd1 & "").Value
                    End If
                End If
            End If
        End If
ERR_Close:
        If Not Rs Is Nothing Then Rs.Close()
    End Function

End Module
