Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports ADODB

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Settles the date range, lets the user pick groups and then products, records the choices in
    ''' DispRecord so the report can be reopened, runs the register and returns retval11 holding the
    ''' new stack depth and the record array.
    ''' </summary>
    Function MR_QuotationRegister_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0)
        ' Any runtime error moves on to the next statement, so a failed step does not stop the
        ' function.
        On Error Resume Next

        Dim ErrObj As New clsPmsErrorLog
        Dim conmain As New ADODB.Connection

        conmain.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim rs1 As New ADODB.Recordset
        Dim stmtt, strcaption, strwidth, stralign, tstr57 As String
        Dim rowcnt2, cnt As Integer
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rs_comp As New ADODB.Recordset
            Dim str_comp As String
            Dim c3 As Date
            str_comp = "SELECT yearfrom, yearto,prefix From company"
            rs_comp.Open(str_comp, conmain, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' If either date is missing or holds only midnight, the range defaults to the
            ' company's yearfrom and yearto.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                cdt1 = CDate(rs_comp.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
                cdt2 = CDate(rs_comp.Fields("yearto").Value)
                cdt1.AddDays(+1)
                c3 = CDate(rs_comp.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rs_comp.Close()
            ' A dialog result of 5 ends the function before any selection or report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                conmain.Close()
                Exit Function
            End If
        Else
            ' With UseReportDateUniv set, the date dialog appears only when a date is missing.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    conmain.Close()
                    Exit Function
                End If
            End If
        End If

        Dim strd1, strd2 As String
        ' For example, 31 March 2024 becomes "03/31/2024".
        strd1 = Format(cdt1, "MM/dd/yyyy")
        strd2 = Format(cdt2, "MM/dd/yyyy")
        ' cddt1 and cddt2 are ByVal, so these assignments do not reach the caller.
        cddt1 = cdt1
        cddt2 = cdt2

        'checking of group
        '****************************************************************************************************************************************************
        tstr57 = "Select distinct [group].groupname,[group].gno from Product left join [group] on product.groupname=[group].groupname  order by [group].groupname"
        strcaption = "Group,No."
        strwidth = "3000,800"
        stralign = "1,1"
        Dim titles As String

        titles = "Select Group "
        SK_FrmCusparty.Text1.MaxLength = 5
        Call Sk_LoadCusparty(tstr57, 0, strcaption, strwidth, stralign, 1, conmain, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        ' A checked reject box ends the function with no report.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            conmain.Close()
            Exit Function
        End If

        ' A single row means the grid holds only its header, so no groups were listed.
        If SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then
            conmain.Close()
            Exit Function
        End If
        ' tstr joins the group numbers from column 3. tstr1 joins the quoted group names from
        ' column 2, with single quotes doubled, so O'Neil becomes 'O''Neil' in the IN list.
        Dim tstr, tstr1 As Object
        Dim p As Object
        rowcnt2 = 0
        For p = 1 To (SK_FrmCusparty.MSHFlexGrid1.rows - 1)
            ' A value of 1 in column 1 marks a row the user ticked.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 1) = 1 Then
                If tstr = "" Then
                    tstr = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 3)
                Else
                    tstr = tstr & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 3)
                End If
                If tstr1 = "" Then
                    tstr1 = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 2), "'", "''") & "'"
                Else
                    tstr1 = tstr1 & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 2), "'", "''") & "'"
                End If
                rowcnt2 = rowcnt2 + 1
                cnt = cnt + 1
            End If
        Next
        ' If nothing was ticked, every listed group is used.
        If rowcnt2 = 0 Then
            For p = 1 To (SK_FrmCusparty.MSHFlexGrid1.rows - 1)
                If tstr = "" Then
                    tstr = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 3)
                Else
                    tstr = tstr & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 3)
                End If
                If tstr1 = "" Then
                    tstr1 = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 2), "'", "''") & "'"
                Else
                    tstr1 = tstr1 & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 2), "'", "''") & "'"
                End If
                cnt = cnt + 1
            Next
        End If
        SK_FrmCusparty.Close()

        ' tstr1 is never empty here, because the grid had at least one data row.
        stmtt = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from Product where product.groupname in(" _
        & tstr1 & ")  order by product.pname "
        strcaption = "Product,Group,Pno"
        strwidth = "3000,2000,800"
        stralign = "1,1,1"
        titles = "Select Product "

        SK_FrmCusparty.Text1.MaxLength = 5
        Call Sk_LoadCusparty(stmtt, 0, strcaption, strwidth, stralign, 1, conmain, 0, "", "Show Qty In Upper Limit", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, titles, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            conmain.Close()
            Exit Function
        End If

        If SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then
            conmain.Close()
            Exit Function
        End If

        'checking of products
        '****************************************************************************************************************************************************
        Dim tstr2, tstr3, proname As String
        tstr2 = ""
        Dim isBlock As Boolean
        rowcnt2 = 0

        ' Grid columns follow the query order from column 2: name, group, pno1, noofcase. tstr3
        ' takes column 4, tstr2 takes column 5 and proname takes the quoted names.
        For p = 1 To (SK_FrmCusparty.MSHFlexGrid1.rows - 1)
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 1) = 1 Then

                If tstr3 = "" Then
                    tstr3 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 4)
                Else
                    tstr3 = tstr3 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 4)
                End If
                If tstr2 = "" Then
                    tstr2 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 5)
                Else
                    tstr2 = tstr2 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 5)
                End If

                If proname = "" Then
                    proname = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 2), "'", "''") & "'"
                Else
                    proname = proname & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 2), "'", "''") & "'"
                End If
                rowcnt2 = rowcnt2 + 1
                cnt = cnt + 1
            End If
        Next
        ' If nothing was ticked, every listed product is used.
        If rowcnt2 = 0 Then
            For p = 1 To (SK_FrmCusparty.MSHFlexGrid1.rows - 1)
                If tstr3 = "" Then
                    tstr3 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 4)
                Else
                    tstr3 = tstr3 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 4)
                End If
                If tstr2 = "" Then
                    tstr2 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 5)
                Else
                    tstr2 = tstr2 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 5)
                End If

                If proname = "" Then
                    proname = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 2), "'", "''") & "'"
                Else
                    proname = proname & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(p, 2), "'", "''") & "'"
                End If
                cnt = cnt + 1
            Next
        End If
        isBlock = False
        ' The check box is read before the form closes below.
        If SK_FrmCusparty.Check1.Checked = True Then
            isBlock = True
        Else
            isBlock = False
        End If
        SK_FrmCusparty.Close()

        ' DispStack is ByVal, so the caller only sees the new depth through retval11. The array is
        ' a reference, so writes to its slots reach the caller's DispRecord. Slots 3–12 hold the
        ' dates and choices the report needs to be rerun.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Sale Order Register|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = strd1
        DispRecord(DispStack, 4) = strd2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(tstr)
        DispRecord(DispStack, 8) = CStr(tstr1)
        DispRecord(DispStack, 9) = CStr(tstr3)
        DispRecord(DispStack, 10) = CStr(proname)
        DispRecord(DispStack, 11) = CStr(tstr2)
        DispRecord(DispStack, 12) = isBlock

        Call MR_QuotationRegister(myform, constring, strd1, strd2, cdt1, cdt2, tstr, tstr1, tstr3, proname, tstr2, isBlock, LoginOperator, RptMenuPath, RptLegend, LetterFormat, "", 0)
        ' retval11 is reused. Key "1" holds the stack depth and key "2" holds the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        conmain.Close()
        Return retval11
    End Function
End Class
