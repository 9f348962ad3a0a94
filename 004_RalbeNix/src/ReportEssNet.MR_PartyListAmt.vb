' Runs the party-wise sale amount report: it opens an ADODB connection, settles the date range,
' lets the user choose parties and a minimum amount, then hands these to MR_PartyListAmount. cdt1
' and cdt2 are not declared in this method, so the range set here outlives the call. Each exit
' before the report runs closes the connection first. On success the parameters are pushed onto
' DispRecord, and the new stack count and the array are returned through retval11.
Imports ADODB
Imports System.Collections.Specialized
Imports SharedItems
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet
    Public Function MR_PartyListAmt(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date _
                              , ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' A failing statement is skipped and the next one runs, so the method continues without
        ' stopping at the first error; only a failed connection open is shown and ends it.
        On Error Resume Next
        Dim objerror As New clsPmsErrorLog
        Dim lxcn4 As New ADODB.Connection
        lxcn4.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        ' Clears the target form's grid, label and caption before any dialog can end the method.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.Text = ""
        myform.Text = ""
        Dim lxres As Object
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim lxrs2 As New ADODB.Recordset
            Dim lxsql2 As String
            lxsql2 = "SELECT yearfrom, yearto,prefix From company"
            lxrs2.Open(lxsql2, lxcn4, 3, -1)
            Dim cdt3 As Date
            ' Comparing a Date with "12:00:00 AM" matches an unassigned Date, so a blank range
            ' falls back to the company's yearfrom and yearto.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or _
                    Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = lxrs2.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = lxrs2.Fields("yearto").Value
                cdt1.AddDays(+1)
                cdt3 = lxrs2.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            lxrs2.Close()
       
            lxres = Sk_CallDateDialog(constring, 0)
            ' A dialog result of 5 ends the report with no further prompts.
            If lxres = 5 Then
                lxcn4.Close()
                Exit Function
            End If
        Else
            ' With UseReportDateUniv set, the dialog is only shown when a date is blank or
            ' invalid.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or _
                Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then

                lxres = Sk_CallDateDialog(constring, 0)
                If lxres = 5 Then
                    lxcn4.Close()
                    Exit Function
                End If
            End If
        End If

        Dim DateFromStr As String
        Dim DateToStr As String
        ' The MM/dd/yyyy strings go both to the report call and to the saved stack entry.
        DateFromStr = Format(cdt1, "MM/dd/yyyy")
        DateToStr = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        ' The amount box starts at 0, so the check after the selection form catches an amount the
        ' user left untouched.
        SK_FrmCusparty.Text1.Text = 0
        Dim head, vform1, cap As String
        Dim iForm1, mWithClosing As String

        vform1 = "select party.pname,pcode,address1,address2,address3,city,state from party where party.accounttype=1 order by pname"
        head = "PNAME,PCODE,ADDRESS1,ADDRESS2,ADDRESS3,CITY,STATE"
        iForm1 = "2500,800,2000,2000,2000,800,800"
        mWithClosing = "1,1,1,1,1,1,1"
        cap = "Select Party Wise Amt"
        ' The query lists only parties with accounttype 1, sorted by name. head, iForm1 and
        ' mWithClosing each give seven comma-separated entries, one per column.
        Sk_LoadCusparty(vform1, 0, head, iForm1, mWithClosing, 1, lxcn4, 1, "Amount >=", "Order by Higher To Lower Sale", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, cap, "", "", False)

        Dim partyno As String
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            lxcn4.Close()
            Exit Function
        End If
        ' A single row means the grid holds no parties, so there is nothing to report.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            SK_FrmCusparty.Close()
            lxcn4.Close()
            Exit Function
        End If

        Dim k, NoVend, DispCnt As Integer
        NoVend = 0
        ' Rows whose column 1 reads 1 are ticked, and each contributes its column 3 text. For
        ' example, ticked rows with codes A12 and B7 give "A12,B7".
        For k = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(k, 1) = 1 Then
                If partyno = "" Then
                    partyno = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(k, 3)
                Else
                    partyno = partyno & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(k, 3)
                End If
                NoVend = 1
            End If
        Next
        ' When no row is ticked, every listed party is used instead.
        If NoVend = 0 Then
            For k = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If partyno = "" Then
                    partyno = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(k, 3)
                Else
                    partyno = partyno & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(k, 3)
                End If
            Next
        End If
        If SK_FrmCusparty.Check1.Checked = True Then
            DispCnt = 1
        Else
            DispCnt = 0
        End If
        Dim MinBillAmt As Integer
        MinBillAmt = 0
        If DispCnt = 0 Then
            ' Val feeds an Integer, so "1500.75" becomes 1501 and non-numeric text becomes 0,
            ' which ends the method.
            MinBillAmt = Val(SK_FrmCusparty.Text1.Text)
            If MinBillAmt = 0 Then
                MsgBox("No Amount Entered!,Exiting")
                SK_FrmCusparty.Close()
                lxcn4.Close()
                Exit Function
            End If
        End If
        SK_FrmCusparty.Close()

        ' DispRecord is an array, so rows written here reach the caller's array. The incremented
        ' DispStack, being ByVal, reaches the caller only through retval11.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Higher To Lower Sale Wise Party List Report" & "|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = DateFromStr
        DispRecord(DispStack, 4) = DateToStr
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = partyno
        DispRecord(DispStack, 8) = CStr(DispCnt)
        DispRecord(DispStack, 9) = CStr(MinBillAmt)


        Call MR_PartyListAmount(myform, constring, DateFromStr, DateToStr, cdt1, cdt2, partyno, DispCnt, MinBillAmt, LoginOperator)

        ' retval11 is cleared before filling so that keys "1" and "2" are not added twice on a
        ' repeated call.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        lxcn4.Close()
        Return retval11
    End Function
End Class
