Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports MSHierarchicalFlexGridLib
Imports System.Resources
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Returns retval11 with key "1" holding the new stack depth and key "2" holding DispRecord.
    ''' When letterformat is nonzero, the date and selection steps are skipped and the passed p_Dt1,
    ''' p_Dt2, P_TPcode and ptype are used as given.
    ''' </summary>
    Function RG_SaleOutStandingPayDate(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal letterformat As Integer = 0, Optional ByVal P_TPcode As Object = "", Optional ByVal p_Dt1 As String = "", Optional ByVal p_Dt2 As String = "", Optional ByVal ptype As Integer = 0) As Object

        ' Any runtime error continues at the next statement, so later steps still run after a
        ' failed query or dialog.
        On Error Resume Next
        Dim i As Object
        Dim objerrorlog As New clsPmsErrorLog
        Dim RG_Conn As New Connection
        RG_Conn.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.Text = ""
        myform.Text = ""
        Dim vstartdate As Date
        If letterformat = 0 Then
            cdt1 = cddt1
            cdt2 = cddt2
            If UseReportDateUniv = False Then
                Dim rs As New Recordset
                Dim sql As String
                sql = "SELECT yearfrom, yearto,prefix From company"
                rs.Open(sql, RG_Conn, CursorTypeEnum.adOpenStatic)
                ' An unset Date equals CDate("12:00:00 AM"), so a missing start or end date falls
                ' back to the company financial year.
                If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then
                    cdt1 = CDate(rs.Fields("yearfrom").Value)
                    cdt1.AddDays(-1)
                    cdt2 = CDate(rs.Fields("yearto").Value)
                    cdt1.AddDays(1)
                    ' vstartdate is only set on this fallback path; otherwise slot 9 records the
                    ' default Date.
                    vstartdate = CDate(rs.Fields("yearfrom").Value)
                    cdt1.AddDays(-1)
                Else
                    cdt1 = cddt1
                    cdt2 = cddt2
                End If
                rs.Close()
                ' A dialog result of 5 ends the function before anything is pushed onto DispStack.
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    RG_Conn.Close()
                    Exit Function
                End If
            Else
                If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then
                    If Sk_CallDateDialog(constring, 0) = 5 Then
                        RG_Conn.Close()
                        Exit Function
                    End If
                End If
            End If
            ' These strings are month first with zero padding.
            p_Dt1 = VB.Format(cdt1, "MM/dd/yyyy")
            p_Dt2 = VB.Format(cdt2, "MM/dd/yyyy")
            cddt1 = cdt1
            cddt2 = cdt2
            Dim Ccatselect As String = "|SL|Sale,TRANSFEROUT"
            Dim WListDisFileds As String = "SELECT"
            Dim WListFldWidth As String = "3000"
            Dim flditemposition As String = "1"
            Dim sqlstring As String = ""
            sqlstring = "select pname,pcode from party where accounttype=1 order by pname"
            Dim FldName As String = "SELECT PARTY,PCODE"
            Dim ListFieldWidth As String = "3500,1000"
            Dim FormTitle As String = "Select Invoice Type Party Wise"
            Call Sk_LoadCusparty(Ccatselect, 1, WListDisFileds, WListFldWidth, flditemposition, 1, RG_Conn, 1, "", "", sqlstring, 0, FldName, ListFieldWidth, "1,1", 1, RG_Conn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, FormTitle, "", "", False)
            If SK_FrmCusparty.cbCheckReject.Checked = True Then Exit Function
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                Exit Function
            End If
            ' Row 1 ticked gives 1, row 2 gives 2, and both give 3.
            ptype = 0
            If CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1)) = 1 Then
                ptype = 1
            End If
            If CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 1 Then
                ptype = 2
            End If
            If CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1)) = 1 And CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 1 Then
                ptype = 3
            End If
            If 1 = 1 Then
                Dim P_lk As Integer = 0
                ' Codes from column 3 of ticked rows are joined with commas onto any incoming
                ' P_TPcode, for example "A,B".
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If CDbl((SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1))) = 1 Then
                        If P_TPcode = "" Then
                            P_TPcode = (SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3))
                        Else
                            P_TPcode = P_TPcode & "," & (SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3))
                        End If
                        P_lk = 1
                    End If
                Next
                ' If no party is ticked, every listed party is included.
                If P_lk = 0 Then
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If P_TPcode = "" Then
                            P_TPcode = (SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3))
                        Else
                            P_TPcode = P_TPcode & "," & (SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3))
                        End If
                    Next
                End If
            End If
            If ptype = 0 Then
                MsgBox("No Selection", MsgBoxStyle.Information, "PMS")
                SK_FrmCusparty.Close()
                Exit Function
            End If
        End If
        SK_FrmCusparty.Close()
        ' Slots 0 to 9 form the record used to redisplay this report.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Sale Outstanding, Payment Date Wise|PMS|" & CStr(5)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = p_Dt1
        DispRecord(DispStack, 4) = p_Dt2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(P_TPcode)
        DispRecord(DispStack, 8) = CStr(ptype)
        DispRecord(DispStack, 9) = CStr(vstartdate)

        Call RG_SaleOutStandingPayDateSub(myform, constring, p_Dt1, p_Dt2, cdt1, cdt2, P_TPcode, ptype, vstartdate, LoginOperator, letterformat, "", 0)
        ' retval11 is a class field, so the next call replaces the returned contents.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        RG_Conn.Close()
        RG_SaleOutStandingPayDate = retval11
    End Function

End Class
