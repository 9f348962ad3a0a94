Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports Ini_Initialisation.Bsctr_Initialisation
Imports System.Math
Imports Scripting
Imports ADODB

Imports System.Data.OleDb

Imports Microsoft.Office.Interop.Access
Imports AxMSHierarchicalFlexGridLib


Partial Public Module Sk_ModOperator

#Region "Set Modify Rights"

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
''' <summary>
''' Enables or disables buttons and flex grids inside the panels and group boxes of P_Frm, going by
''' each control's Tag and caption. P_Type 0 locks controls tagged "Entry" or "Modify", and any
''' other value unlocks them. No return value is ever assigned.
''' </summary>
Public Function Sk_SetModifyRights(ByRef P_Frm As Object, Optional ByRef P_Type As Integer = 0, Optional ByRef R_LastModify As Object = False, Optional ByVal Invdate As Date = Nothing, Optional ByVal Dfd As String = "", Optional ByVal Tbl As String = "")
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
        ' Any failing statement is skipped and the loop carries on, so a control keeps whatever
        ' Enabled state the last successful step gave it.
        On Error Resume Next

        Dim Xctl As Object
        Dim XctlName As Object
        Dim Xsubctl As Object
        Dim XsubctlName As Object

        ' Only controls that sit directly inside a Panel or GroupBox are checked. Controls placed
        ' straight on the form, or nested one level deeper, are left untouched.
        For Each Xctl In P_Frm.Controls
            XctlName = Nothing

            If (TypeOf Xctl Is Panel) Or (TypeOf Xctl Is GroupBox) Then
                For Each Xsubctl In Xctl.Controls
                    If TypeOf Xsubctl Is Button Then
                        XctlName = Xsubctl.Tag
                        XsubctlName = Xsubctl.text
                        ' An Accept button is gated by P_Type only when its tag contains "Entry".
                        ' With any other tag it is always enabled.
                        If Xsubctl.text = "&Accept" Or Xsubctl.text = "Accept" Or LTrim(RTrim(UCase(Left(Xsubctl.text, 6)))) = "ACCEPT" Then
                            If InStr(XctlName, "Entry") > 0 Then
                                If P_Type = 0 Then
                                    Xsubctl.Enabled = False
                                Else
                                    Xsubctl.Enabled = True
                                End If
                            Else
                                Xsubctl.Enabled = True
                            End If
                        Else
                            If LTrim(RTrim(UCase(Xsubctl.text))) = "&Q PRINT" Then
                                If InStr(XctlName, "Entry") > 0 Then
                                    If P_Type = 0 Then
                                        Xsubctl.Enabled = False
                                    Else
                                        Xsubctl.Enabled = True
                                    End If
                                Else
                                    If InStr(XctlName, "Modify") > 0 Then
                                        If P_Type = 0 Then
                                            Xsubctl.Enabled = False
                                        Else
                                            Xsubctl.Enabled = True
                                        End If
                                    Else
                                        Xsubctl.Enabled = True
                                    End If
                                End If
                                ' Whenever the caption matched above, this block also runs and
                                ' replaces that result. The button ends up enabled only when
                                ' R_LastModify is True or the tag contains "Entry".
                                If InStr(UCase(Xsubctl.text), "&Q PRINT") > 0 Then
                                    If (R_LastModify = True) And (InStr(XctlName, "Modify") = 0) Then
                                        Xsubctl.Enabled = True
                                    ElseIf (R_LastModify = True) And (InStr(XctlName, "Modify") > 0) Then
                                        Xsubctl.Enabled = True
                                    ElseIf InStr(XctlName, "Entry") > 0 Then
                                        Xsubctl.Enabled = True
                                    Else
                                        Xsubctl.Enabled = False
                                    End If
                                End If
                            Else
                                If (Xsubctl.text = "&Modify") Or (Xsubctl.text = "Modify") Or (Xsubctl.text = "&Ok") Or (Xsubctl.text = "Ok") Or UCase(Left(Xsubctl.text, 6)) = "MODIFY" Or InStr(UCase(Xsubctl.text), "PRINT") > 0 Or InStr(Xsubctl.text, "PRINT") > 0 Or InStr(UCase(Xsubctl.text), "DELETE") > 0 Then
                                    ' InStr uses binary comparison here, so "Modify" and "Delete"
                                    ' must match in case in both the tag and the caption; "ok"
                                    ' matches the caption in any case.
                                    If InStr(XctlName, "Modify") > 0 And (InStr(Xsubctl.text, "Modify") > 0) Then
                                        If InStr(XctlName, "Modify") > 0 Then
                                            If P_Type = 0 Then
                                                Xsubctl.Enabled = False
                                            Else
                                                Xsubctl.Enabled = True
                                            End If
                                        Else
                                            Xsubctl.Enabled = True
                                        End If
                                    End If

                                    ' A button whose tag and caption both contain "Delete" is
                                    ' disabled whatever P_Type is.
                                    If InStr(XctlName, "Delete") > 0 And (InStr(Xsubctl.text, "Delete") > 0) Then
                                        If InStr(XctlName, "Delete") > 0 Then
                                            If P_Type = 0 Then
                                                Xsubctl.Enabled = False
                                            Else
                                                Xsubctl.Enabled = False
                                            End If
                                        Else
                                            Xsubctl.Enabled = True
                                        End If
                                    End If

                                    If InStr(XctlName, "ok") > 0 And (InStr(1, Xsubctl.text, "ok", CompareMethod.Text) > 0) Then
                                        If InStr(XctlName, "ok") > 0 Then
                                            If P_Type = 0 Then
                                                Xsubctl.Enabled = False
                                            Else
                                                Xsubctl.Enabled = True
                                            End If
                                        Else
                                            Xsubctl.Enabled = True
                                        End If
                                    End If

                                    ' This replaces the P_Type result for Modify captions. The
                                    ' button is enabled only when R_LastModify is True and the tag
                                    ' does not contain "Modify".
                                    If InStr(Xsubctl.text, "Modify") > 0 Then
                                        If (R_LastModify = True) And (InStr(XctlName, "Modify") = 0) Then
                                            Xsubctl.Enabled = True
                                        Else
                                            Xsubctl.Enabled = False
                                        End If
                                    End If

                                    ' The day-limit check runs only when a date field name is
                                    ' passed. It can override the state set just above.
                                    If InStr(Xsubctl.text, "Modify") > 0 And Len(LTrim(RTrim(Dfd))) > 0 And InStr(XctlName, "Modify") = 0 Then
                                        Dim rsOperator As New ADODB.Recordset
                                        ' Single quotes in the operator name are doubled so the
                                        ' name stays inside the SQL string literal.
                                        rsOperator.Open("select * from Operator where UserName ='" & Replace(LoginOperator, "'", "''") & "'", G_Con, CursorTypeEnum.adOpenDynamic)

                                        If rsOperator.RecordCount > 0 Then
                                            If rsOperator.Fields("LastDaysmodify").Value = True Then
                                                Dim rs As New ADODB.Recordset
                                                Dim LastDate As String, XStrLastNumberOfDays As Date
                                                Dim NmbOfDays As Integer
                                                ' A null day count becomes 0, and the check at 175
                                                ' then skips the day limit. The button keeps the
                                                ' state set at 142.
                                                If IsDBNull(rsOperator.Fields("NoOfDays").Value) Then
                                                    NmbOfDays = 0
                                                Else
                                                    NmbOfDays = rsOperator.Fields("NoOfDays").Value
                                                End If
                                                ' Dfd and Tbl are joined straight into the SQL, so
                                                ' they must be a column name and a table name.
                                                rs.Open("select max(" & Dfd & ") from " & Tbl, G_Con, CursorTypeEnum.adOpenDynamic)
                                                If IsDBNull(rs.Fields(0).Value) Then
                                                    ' A table with no rows gives a null maximum.
                                                    ' LastDate is then set to "0", and IsDate below
                                                    ' decides whether the check continues.
                                                    LastDate = 0
                                                Else
                                                    LastDate = rs.Fields(0).Value
                                                End If
                                                If rs IsNot Nothing Then
                                                    rs.Close()
                                                End If

                                                If IsDate(LastDate) Then
                                                    ' A Date parameter left at Nothing holds
                                                    ' Date.MinValue. Without an invoice date, the day
                                                    ' limit is not applied.
                                                    If Not (Invdate = Nothing) And IsDate(Invdate) And NmbOfDays > 0 Then

                                                        Dim curNoOfDays As Integer
                                                        If rsOperator.Fields("ActiveFromInvDate").Value = True Then
                                                            XStrLastNumberOfDays = CDate(LastDate)
                                                            ' Days are counted inclusively from the invoice date
                                                            ' to the latest stored date. An invoice 9 days
                                                            ' before the latest record gives 10, so NoOfDays 10
                                                            ' allows modifying and 9 blocks it.
                                                            curNoOfDays = DateDiff(DateInterval.Day, Invdate, XStrLastNumberOfDays) + 1

                                                            If NmbOfDays >= curNoOfDays Then
                                                                Xsubctl.Enabled = True
                                                            Else
                                                                Xsubctl.Enabled = False
                                                            End If
                                                        ElseIf rsOperator.Fields("ActiveFromCurDate").Value = True Then
                                                            XStrLastNumberOfDays = CDate(LastDate)
                                                            ' Here the count runs to today instead. An invoice
                                                            ' dated today gives 1, so any positive NoOfDays
                                                            ' allows it.
                                                            curNoOfDays = DateDiff(DateInterval.Day, Invdate, Date.Now) + 1

                                                            If NmbOfDays >= curNoOfDays Then
                                                                Xsubctl.Enabled = True
                                                            Else
                                                                Xsubctl.Enabled = False
                                                            End If
                                                        End If
                                                    End If
                                                End If

                                            End If
                                        End If
                                        If rsOperator IsNot Nothing Then
                                            rsOperator.Close()
                                        End If

                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' Grids tagged "Entry" or "Modify" follow P_Type. Every other grid is
                        ' enabled.
                        If TypeOf Xsubctl Is AxMSHFlexGrid Then
                            XctlName = Xsubctl.Tag
                            If InStr(XctlName, "Entry") > 0 Or InStr(XctlName, "Modify") > 0 Then
                                If P_Type = 0 Then
                                    Xsubctl.Enabled = False
                                Else
                                    Xsubctl.Enabled = True
                                End If
                            Else
                                Xsubctl.Enabled = True
                            End If

                        End If
                    End If
                Next Xsubctl

            End If

        Next Xctl


        XsubctlName = Nothing
        XctlName = Nothing
        Xsubctl = Nothing
        Xctl = Nothing

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#End Region

End Module
