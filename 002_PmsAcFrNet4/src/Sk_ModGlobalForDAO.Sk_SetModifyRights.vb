Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Module Sk_ModGlobalForDAO

''' <summary>
''' Sets the Enabled state of a form's buttons and flex grids from their captions and Tag text. A
''' P_Type of 0 locks any control whose Tag names its action, and other values unlock it. When Dfd
''' is given, the Modify button is also limited to a number of days from invDate.
''' </summary>
Function Sk_SetModifyRights(ByRef P_Frm As Object, Optional ByRef P_Type As Integer = 0, Optional ByRef R_LastModify As Object = False, Optional ByRef invDate As Object = #12:00:00 AM#, Optional ByRef Dfd As String = "", Optional ByRef Tbl As String = "", Optional ByRef B_LastModify As Object = False) As Object
    ' Any failing statement is skipped, so the remaining controls are still processed.
    On Error Resume Next
    Dim c As Object
    Dim d As Object
    Dim ctrlTag As Object
    Dim i, NoOfDays As Short
    Dim rsDaysModify, rsDfd As New ADODB.Recordset
    Dim InvDt As Object
    Dim DfdDt As String
    Dim RelDays As Date
    For Each c In P_Frm.Controls
        ' A frame's buttons (the voucher's Accept / Modify in Frame4) are reached through it.
        If TypeOf c Is System.Windows.Forms.Panel Or TypeOf c Is System.Windows.Forms.GroupBox Then Sk_SetModifyRights((c), P_Type, R_LastModify, invDate, Dfd, Tbl, B_LastModify)
        If TypeOf c Is System.Windows.Forms.Button Then   '' Version v4
            ctrlTag = c.Tag
            InvDt = c.text
            ' Captions are matched with or without the "&" access key. Comparing the first six
            ' letters also catches longer Accept captions.
            If c.text = "&Accept" Or c.text = "Accept" Or VB.LTrim(VB.RTrim(VB.UCase(VB.Left(c.text, 6)))) = "ACCEPT" Then
                If VB.InStr(ctrlTag, "Entry") > 0 Then
                    If P_Type = 0 Then
                        c.Enabled = False
                    Else
                        c.Enabled = True
                    End If
                Else
                    c.Enabled = True
                End If
                ' Every "Q Print" button takes the same state as Accept.
                If VB.InStr(c.text, "Accept") > 0 Then
                    For Each d In P_Frm.Controls
                        If TypeOf d Is System.Windows.Forms.Button Then  '' Version v4
                            If VB.InStr(VB.UCase(d.text), "Q PRINT") > 0 Then
                                d.Enabled = c.Enabled
                            End If
                        End If
                    Next
                End If
            ElseIf c.text = "&Modify" Or c.text = "Modify" Or c.text = "&Ok" Or c.text = "Ok" Or VB.UCase(VB.Left(c.text, 6)) = "MODIFY" Or InStr(VB.UCase(c.text), "PRINT") > 0 Or InStr(c.text, "PRINT") > 0 Or InStr(VB.UCase(c.text), "DELETE") > 0 Then
                If VB.InStr(ctrlTag, "Modify") > 0 And VB.InStr(c.text, "Modify") > 0 Then
                    If VB.InStr(ctrlTag, "Modify") > 0 Then
                        If P_Type = 0 Then
                            c.Enabled = False
                        Else
                            c.Enabled = True
                        End If
                    Else
                        c.Enabled = True
                    End If
                ElseIf ctrlTag = "" And VB.InStr(c.text, "Modify") > 0 Then
                    c.Enabled = True
                End If
                If InStr(ctrlTag, "Delete") > 0 And InStr(c.text, "Delete") > 0 Then
                    If InStr(ctrlTag, "Delete") > 0 Then
                        If P_Type = 0 Then
                            c.Enabled = False
                        Else
                            c.Enabled = False
                        End If
                    Else
                        c.Enabled = True
                    End If
                ElseIf ctrlTag = "" And VB.InStr(c.text, "Delete") > 0 Then
                    c.Enabled = True
                End If
                If InStr(ctrlTag, "ok") > 0 And InStr(1, c.text, "ok", VB.CompareMethod.Text) > 0 Then
                    If VB.InStr(ctrlTag, "ok") > 0 Then
                        If P_Type = 0 Then
                            c.Enabled = False
                        Else
                            c.Enabled = True
                        End If
                    Else
                        c.Enabled = True
                    End If
                ElseIf ctrlTag = "" And VB.InStr(c.text, "ok") > 0 Then
                    c.Enabled = True
                End If
                ' This runs after the Tag-based rule, so it has the final say. R_LastModify
                ' enables Modify only when the Tag does not restrict it. B_LastModify only matters
                ' when R_LastModify is False.
                If VB.InStr(c.text, "Modify") > 0 Then
                    If R_LastModify = True And VB.InStr(ctrlTag, "Modify") = 0 Then
                        c.Enabled = True
                    ElseIf R_LastModify = False And VB.InStr(ctrlTag, "Modify") > 0 Then
                        c.Enabled = False
                    ElseIf R_LastModify = False And VB.InStr(ctrlTag, "Modify") = 0 Then
                        If B_LastModify = True Then
                            c.Enabled = False
                        End If
                    ElseIf R_LastModify = True And VB.InStr(ctrlTag, "Modify") > 0 Then
                        c.Enabled = False
                    End If
                End If
                If VB.InStr(c.text, "Delete") > 0 Then
                    If R_LastModify = True And VB.InStr(ctrlTag, "Delete") = 0 Then
                        c.Enabled = True
                    ElseIf R_LastModify = False And VB.InStr(ctrlTag, "Delete") > 0 Then
                        c.Enabled = False
                    ElseIf R_LastModify = False And VB.InStr(ctrlTag, "Delete") = 0 Then
                        If B_LastModify = True Then
                            c.Enabled = False
                        End If
                    ElseIf R_LastModify = True And VB.InStr(ctrlTag, "Delete") > 0 Then
                        c.Enabled = False
                    End If
                End If
                ' Q Print copies the Modify state as it is at this point, before the day-limit
                ' check below can change it.
                If VB.InStr(c.text, "Modify") > 0 Then
                    For Each d In P_Frm.Controls
                        If TypeOf d Is System.Windows.Forms.Button Then  '' Version v4
                            If InStr(VB.UCase(d.text), "Q PRINT") > 0 Then
                                d.Enabled = c.Enabled
                            End If
                        End If
                    Next
                End If
                ' The day limit applies only to Modify buttons with no Modify restriction in their
                ' Tag, and only when a date field is named.
                If VB.InStr(c.text, "Modify") > 0 And Len(VB.LTrim(VB.RTrim(Dfd))) > 0 And VB.InStr(ctrlTag, "Modify") = 0 Then
                    Dim cmdOperator As New ADODB.Command
                    cmdOperator.ActiveConnection = G_Con
                    cmdOperator.CommandText = "select * from Operator where UserName = ?"
                    cmdOperator.Parameters.Append(cmdOperator.CreateParameter("UserName", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, LoginOperator))
                    rsDaysModify.Open(cmdOperator, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If rsDaysModify.RecordCount > 0 Then
                        If rsDaysModify.Fields("LastDaysmodify").Value = True Then
                            NoOfDays = rsDaysModify.Fields("NoOfDays").Value
                            ' The latest value of Dfd in Tbl is used as the reference date.
                            rsDfd.Open("select max(" & Dfd & ") from " & Tbl, G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            DfdDt = rsDfd.Fields(0).Value
                            rsDfd.Close()
                            If IsDate(DfdDt) Then
                                ' The zero date is the default for invDate and means no invoice
                                ' date was passed. The check is then skipped and the button keeps
                                ' its earlier state.
                                If invDate <> #12:00:00 AM# And IsDate(invDate) And NoOfDays > 0 Then
                                    If rsDaysModify.Fields("ActiveFromInvDate").Value = True Then
                                        RelDays = DfdDt
                                        ' The count includes both end days. An invoice on the 1st
                                        ' and a latest Dfd on the 5th give 5, so NoOfDays of 5
                                        ' enables the button and 4 disables it.
                                        i = VB.DateDiff(VB.DateInterval.Day, invDate, RelDays) + 1
                                        If NoOfDays >= i Then
                                            c.Enabled = True
                                        Else
                                            c.Enabled = False
                                        End If
                                    ElseIf rsDaysModify.Fields("ActiveFromCurDate").Value = True Then
                                        RelDays = DfdDt
                                        ' The same inclusive count is used here, measured from the
                                        ' invoice date up to today.
                                        i = VB.DateDiff(VB.DateInterval.Day, invDate, VB.Today) + 1
                                        If NoOfDays >= i Then
                                            c.Enabled = True
                                        Else
                                            c.Enabled = False
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    rsDaysModify.Close()
                End If
            End If
        ElseIf TypeOf c Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
            ctrlTag = c.Tag
            ' Grids are locked under the same P_Type rule when their Tag names Entry or Modify.
            If VB.InStr(ctrlTag, "Entry") > 0 Or VB.InStr(ctrlTag, "Modify") > 0 Then
                If P_Type = 0 Then
                    c.Enabled = False
                Else
                    c.Enabled = True
                End If
            Else
                c.Enabled = True
            End If
        End If
    Next
    Exit Function
ErrGen:
    MsgBox(Err.Description, MsgBoxStyle.Information)
    Resume Next
End Function
End Module
