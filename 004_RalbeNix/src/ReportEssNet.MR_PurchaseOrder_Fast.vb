Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet

    Function MR_PurchaseOrder_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        Return MR_PurchaseOrder(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function
    Function MR_PurchaseOrder(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False) As Object

        ' With On Error Resume Next, any failing call is skipped and the following lines still
        ' run.
        On Error Resume Next
        Dim objErrLog As New clsPmsErrorLog
        Dim con As Connection = New ConnectionClass
        con.Open(constring)
        Dim rstsales As Recordset
        Dim rstcom As Recordset
        Dim rstmaster As Recordset
        Dim rsttrans As Recordset
        Dim rstdetails As Recordset
        Dim rstbatchdetails As Recordset

        ' The grid, label and caption are cleared first, so leaving at any exit below leaves them
        ' blank.
        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim startdate As Date, enddate As Date
        Dim year1 As String, year2 As Integer
        Dim rstreg As Recordset
        Dim dt1, dt2 As String
        rstsales = New Recordset
        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            rstreg = New Recordset
            year1 = "SELECT yearfrom, yearto,prefix From company"
            rstreg.Open(year1, con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' An unset Date shows as "12:00:00 AM", so a missing date on either side falls back to
            ' the company's yearfrom/yearto range.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rstreg.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rstreg.Fields("yearto").Value

                cdt1.AddDays(1)
                startdate = rstreg.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rstreg.Close()
            ' A result of 5 from the date dialog ends here, before anything is pushed on the
            ' history stack.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                con.Close()
                Exit Function
            End If

        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    con.Close()
                    Exit Function
                End If
            End If
        End If
        dt1 = Format(cdt1, "MM/dd/yyyy")
        dt2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        Dim cuno As Integer
        cuno = 0
        Dim str1 As String
        Dim flag As Integer
        str1 = "Select Group Or Company Wise"
        Call Sk_LoadCusparty("|SL|Group Wise,Comapny Wise", 1, "", "3000", "1", 2, con, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, str1, "", "", False)
        ' Rejecting the dialog, or a grid holding only its header row, leaves with no history
        ' entry.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            con.Close()
            Exit Function
        End If
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            SK_FrmCusparty.Close()
            con.Close()
            Exit Function
        End If
        ' cuno is 1 only when the second option in row 2 is ticked, otherwise 0.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            cuno = 1
        End If
        SK_FrmCusparty.Close()
        Dim ss7 As String, ss6 As String, ss5 As String
        Dim ss4, ss3, ss2, ss1, ss As String
        ss7 = "SELECT pname,pcode from party where accounttype=2 order by pname"
        ss6 = "1,1"
        ss5 = "3000,1000"
        ss4 = "PARTY,CODE"
        ss3 = "SELECT pname,pno1 from product order by pname"
        ss2 = "1,1"
        ss1 = "3000,1000"
        ss = "PRODUCT,CODE"

        Dim ssg7 As String, ssg6 As String, ssg5 As String
        Dim ssg4, ssg3, ssg2, ssg1, ssg As String
        ssg7 = "SELECT groupname,gno from [group] order by groupname"
        ssg6 = "1,1"
        ssg5 = "3000,1000"
        ssg4 = "GROUP,CODE"
        Dim cuno1 As Integer

        str1 = "Select Invoice Type/ Party/ Product/ Group "

        Call Sk_LoadCusparty("|SL|Pending,All", 1, "", "3000", "1", 2, con, 0, "", "", ss7, 0, ss4, ss5, ss6, 1, con, ss3, 0, ss, ss1, ss2, 1, con, ssg7, 0, ssg4, ssg5, ssg6, 1, con, "", 0, 0, 0, 0, 0, 0, 0, False, str1, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            con.Close()
            Exit Function
        End If
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            SK_FrmCusparty.Close()
            con.Close()
            Exit Function
        End If
        cuno1 = 0
        ' cuno1 is 0 when neither row is ticked, 1 for Pending and 2 for All; when both are
        ' ticked, row 2 wins and gives 2.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            cuno1 = 1
        End If

        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            cuno1 = 2
        End If

        Dim sg As String
        Dim sg1 As String, sg2 As String
        Dim cnt1 As Integer

        cnt1 = 0
        sg = ""

        Dim j As Integer
        ' Ticked party codes from column 3 are joined with commas, e.g. ticked codes 4 and 9 give
        ' "4,9". When nothing is ticked, every row is taken, so an empty choice means all parties.
        For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 1) = 1 Then
                If sg = "" Then
                    sg = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                Else
                    sg = sg & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                End If
                cnt1 = cnt1 + 1
            End If
        Next
        If cnt1 = 0 Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If sg = "" Then
                    sg = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                Else
                    sg = sg & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                End If
            Next

        End If
        cnt1 = 0
        sg1 = ""
        Dim j1 As Integer
        ' Same rule for products: no ticks means every product code.
        For j1 = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(j1, 1) = 1 Then
                If sg1 = "" Then
                    sg1 = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(j1, 3)
                Else
                    sg1 = sg1 & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(j1, 3)
                End If
                cnt1 = cnt1 + 1
            End If
        Next
        If cnt1 = 0 Then
            For j1 = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If sg1 = "" Then
                    sg1 = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(j1, 3)
                Else
                    sg1 = sg1 & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(j1, 3)
                End If
            Next

        End If

        cnt1 = 0
        sg2 = ""
        Dim j2 As Integer

        ' Group values come from column 2 and are each wrapped in single quotes, e.g. "'A','B'".
        ' No ticks means every group.
        For j2 = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1

            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(j2, 1) = 1 Then
                If sg2 = "" Then
                    sg2 = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(j2, 2) & "'"
                Else
                    sg2 = sg2 & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(j2, 2) & "'"
                End If
                cnt1 = cnt1 + 1
            End If
        Next

        If cnt1 = 0 Then
            For j2 = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If sg2 = "" Then
                    sg2 = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(j2, 2) & "'"
                Else
                    sg2 = sg2 & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(j2, 2) & "'"
                End If


            Next


        End If


        SK_FrmCusparty.Close()

        ' DispStack is passed ByVal, so this increment stays local; the caller gets the new depth
        ' only through retval11 key "1". DispRecord is an array, so the writes below reach the
        ' caller's array, which needs a row at the new depth.
        DispStack = DispStack + 1
        ' Slot 0 names the report. Slots 1 to 11 keep every argument MR_PurchaseOrd needs, so the
        ' report can be reopened from history without the dialogs.
        DispRecord(DispStack, 0) = "Purchase Report, Purchase Order Company/Group Wise|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = dt1
        DispRecord(DispStack, 4) = dt2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(cuno)
        DispRecord(DispStack, 8) = CStr(cuno1)
        DispRecord(DispStack, 9) = sg
        DispRecord(DispStack, 10) = sg1
        DispRecord(DispStack, 11) = sg2
        MR_PurchaseOrd(myform, constring, dt1, dt2, cdt1, cdt2, cuno, cuno1, sg, sg1, sg2, LoginOperator, pmsUseFastMode)


        ' retval11 is a shared field, so each call replaces the previous result. Key "2" holds the
        ' history array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        con.Close()
        MR_PurchaseOrder = retval11

    End Function


End Class
