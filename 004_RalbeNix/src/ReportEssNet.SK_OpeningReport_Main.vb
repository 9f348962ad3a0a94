Imports System.Math
Imports MSDataSource
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Imports Microsoft.VisualBasic
Imports PersitModule_Net'
Imports System.Data.OleDb
Imports System.Security
Partial Public Class ReportEssNet
#Region "ESS OPENING BALANCE"
    ''' <summary>
    ''' Runs the opening-balance report and returns retval11, holding the new stack count under key
    ''' "1" and the updated DispRecord under key "2".
    ''' </summary>
    Public Function SK_OpeningReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, _
ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, _
   Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Every failing statement below is skipped and execution carries on with the next one.
        On Error Resume Next
        Dim i As Object, MyLog As New clsPmsErrorLog
        Dim SK_Conn As New ADODB.Connection
        SK_Conn.Open(constring)
        If Err.Number <> 0 Then MsgBox(Err.Description) : Exit Function
        myform.mshflexgrid1.rows = 0 : myform.mshflexgrid1.cols = 0
        myform.Label3.Text = "" : myform.Text = ""

        Dim SK_CmpRec As Recordset, sSql As String
        Dim updatedt As Date
        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            SK_CmpRec = New Recordset
            sSql = "SELECT yearfrom, yearto,prefix From company"
            Err.Clear()
            SK_CmpRec.Open(sSql, SK_Conn, CursorTypeEnum.adOpenStatic, CInt(-1))
            If Err.Number <> 0 Then MsgBox(Err.Description) : SK_Conn.Close() : Exit Function
            ' A Date equal to "12:00:00 AM" is the default, unset value, so it counts as no date
            ' given and the company financial year is used instead.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = SK_CmpRec.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = SK_CmpRec.Fields("yearto").Value
                cdt1.AddDays(1)
                updatedt = SK_CmpRec.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            SK_CmpRec.Close()
            ' The date dialog is shown in this branch even when dates were passed in, and a result
            ' of 5 ends without any report.
            If SK_CallDateDialog(constring) = 5 Then SK_Conn.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If SK_CallDateDialog(constring) = 5 Then SK_Conn.Close() : Exit Function 'Exit form memory when user press esc key on querry dialog
            End If
        End If
        Dim F1, F2 As String
        F1 = Format(cdt1, "MM/dd/yyyy") : F2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1 : cddt2 = cdt2
        Dim bygrp As String, bygrp1 As Integer, noofpartysel As Integer = 0, SK_Exception As Integer
        ':=======================================================================================================================
        sSql = "Select groupaccount.groupname as groupname,groupaccount.groupaccno as groupaccno From groupaccount order By groupname"
        Dim xFields As String = "Group Name, Group No"
        Dim xFldWdth As String = "3000,2000"
        Dim xAlign As String = "1,1"
        Call Sk_LoadCusparty(sSql, 0, xFields, xFldWdth, xAlign, 1, SK_Conn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Group Wise Report", "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then MsgBox("User has aborted report preparation!", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Report Cancel") : SK_Conn.Close() : Exit Function

        SK_Exception = 0
        ' Rows = 1 means only the header row, so no group was listed.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then SK_Conn.Close() : Exit Function
        For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                If bygrp = "" Then
                    bygrp = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                Else
                    bygrp = bygrp & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                End If
                noofpartysel = noofpartysel + 1
                SK_Exception = SK_Exception + 1
            End If
        Next
        ' With no group ticked, every listed group is used.
        If SK_Exception = 0 Then  'If nothing selected, take all rows
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If bygrp = "" Then
                    bygrp = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                Else
                    bygrp = bygrp & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                End If
                noofpartysel = noofpartysel + 1
            Next
        End If
        ':=======================================================================================================================

        For Each grpNo As String In Split(bygrp, ",")
            If Not IsNumeric(grpNo) Then SK_Conn.Close() : Exit Function
        Next
        sSql = "select party.pname as pname,party.pcode as pcode from (party left join groupaccount on groupaccount.groupaccno=party.accounttype)where groupaccount.groupaccno in(" & bygrp & ") order by party.pname"
        xFields = "Party Name, pcode" : xFldWdth = "3000,2000" : xAlign = "1,1"
        Dim opt2name As String = "|SL|Party Wise, HQtr wise"
        Dim cap2 As String = "Select Report Type", tag2 As String = "1", tagwidth2 As String = "3000"
        Call Sk_LoadCusparty(sSql, 0, xFields, xFldWdth, xAlign, 1, SK_Conn, 0, "", "Not Show Group By Total", opt2name, 1, cap2, tagwidth2, tag2, 2, SK_Conn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Party Wise Party Or HQtr ", "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then SK_Conn.Close() : Exit Function

        Dim GrpTotal As String = "" 'To avoid bug happened during screen keep the same report function
        ' Rows 1 and 2 follow the order of the options in opt2name; if neither is ticked, GrpTotal
        ' stays empty.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            GrpTotal = "Party Wise"
        ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
            GrpTotal = "HQtr Wise"
        End If

        SK_Exception = 0
        bygrp = ""
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then SK_Conn.Close() : Exit Function
        For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                If bygrp = "" Then
                    bygrp = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                Else
                    bygrp = bygrp & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                End If
                noofpartysel = noofpartysel + 1
                SK_Exception = SK_Exception + 1
            End If
        Next
        If SK_Exception = 0 Then  'If nothing selected, take all rows
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If bygrp = "" Then
                    bygrp = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                Else
                    bygrp = bygrp & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                End If
                noofpartysel = noofpartysel + 1
            Next
        End If



        ' This is inverted: an unticked Check1 gives 1.
        If SK_FrmCusparty.Check1.Checked = False Then
            bygrp1 = 1
        Else
            bygrp1 = 0
        End If
        SK_FrmCusparty.Close()
        ' DispStack must stay within the first bound of DispRecord.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "OPENING BALANCE REPORT" & "|PMS|" & CStr(6)
        ' Slots 1 to 7 hold the same form, connection string and report values that are passed to
        ' SK_OpeningReport.
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring 		  'pass con;
        DispRecord(DispStack, 3) = CStr(GrpTotal)  ' parameter seperated by | symbol
        DispRecord(DispStack, 4) = CStr(bygrp)
        DispRecord(DispStack, 5) = CStr(bygrp1)
        DispRecord(DispStack, 6) = CStr(cdt1)
        DispRecord(DispStack, 7) = CStr(cdt2)
        Call SK_OpeningReport(myform, constring, CStr(GrpTotal), CStr(bygrp), CInt(bygrp1), LoginOperator, RptMenuPath, RptLegend, letterformat)
        ' Clear is needed because retval11 is shared by all calls and ListDictionary.Add rejects a
        ' key that already exists.
        retval11.Clear()
        ' DispStack is passed ByVal, so the new count reaches the caller only through this entry.
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        ''return DispStack and DispRecord array
        SK_Conn.Close()
        SK_OpeningReport_Main = retval11
        Exit Function
    End Function
#End Region
End Class
