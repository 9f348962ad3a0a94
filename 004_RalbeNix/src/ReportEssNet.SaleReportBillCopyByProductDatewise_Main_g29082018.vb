Partial Public Class ReportEssNet

    Function SaleReportBillCopyByProductDatewise_Main_g29082018(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Integer, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        ' The caller's grid is emptied before any filter is asked for, so a cancelled run still
        ' leaves it blank.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        Dim j, i, k As Object
        Dim st1, st2, st3, cp, ch, ci, cj, ck, cl, cm, cn, co, cp1, cq, cr, cs, ct As String
        Dim billculture As Integer
        Dim MRs As Date
        Dim MRpcode As Integer
        Dim str1, str2, str3, str4, str5 As String
        Dim stripackagever As Integer
        Dim MRj, MRk As Integer
        Dim m As Integer
        Dim mcn As New ADODB.Connection
        ADOStrcnn = constring
        mcn.Open(constring)
        cdt1 = cddt1
        cdt2 = cddt2
        Dim rs As ADODB.Recordset
        ' When the universal report date is off, the company year range is the fallback and the
        ' date dialog is always shown. When it is on, the dialog appears only if a passed date is
        ' missing.
        If UseReportDateUniv = False Then
            RS = New ADODB.Recordset
            st1 = "SELECT yearfrom, yearto,prefix From company"
            RS.Open(st1, mcn, ADODB.CursorTypeEnum.adOpenStatic)
            MRs = rs.Fields("yearfrom").Value
            ' An unset Date compares equal to "12:00:00 AM", so a blank period from the caller
            ' falls back to the company's year range.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1.0#)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1.0#)
                ' MRs keeps the financial-year start and is passed on to the report.
                MRs = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1.0#)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            RS.Close()
            Sk_CallDateDialog(constring, 0)
        Else
            rs = New ADODB.Recordset
            rs.Open("SELECT yearfrom From company", mcn, ADODB.CursorTypeEnum.adOpenStatic)
            MRs = rs.Fields("yearfrom").Value
            rs.Close()
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                Sk_CallDateDialog(constring, 0)
            End If
        End If
        ' The MM/dd/yyyy text goes between # delimiters in the company query, so it must stay
        ' month-first.
        str1 = Format(cdt1, "MM/dd/yyyy")
        str2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        st1 = "|SL|Sale, Transferout" 'GRID 1
        cp = "Select type"
        ch = "2000"
        ci = "1"

        ck = "SELECT seriesname FROM billseries"
        cl = "Select Bill Series Type"
        cm = "SELECT DISTINCT(party.pname) AS PNAME ,party.pcode AS PCODE FROM (((party RIGHT JOIN product ON product.company=party.pcode) RIGHT JOIN saledetail ON saledetail.pno1=product.pno1) LEFT JOIN sale ON SALE.invno=saledetail.invno)WHERE party.accounttype=2 AND SALE.invdate between # " & str1 & "# and # " & str2 & " # UNION SELECT DISTINCT(party.pname) AS PNAME ,party.pcode AS PCODE FROM (((party RIGHT JOIN product ON product.company=party.pcode) RIGHT JOIN transferoutdetail ON transferoutdetail.pno1=product.pno1) LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)WHERE party.accounttype=2 AND TRANSFEROUT.invdate between # " & str1 & "# and # " & str2 & " # "
        cq = "Company Name, Company Code"
        cn = "4000,2000"
        co = "1,1"


        cr = "SELECT party.pname,party.pcode FROM party  WHERE party.accounttype=20 ORDER BY party.pname"
        cj = "Select Invoice Type/ Bill Series/ Company/ Tax Wise"
        Sk_LoadCusparty(st1, 1, cp, ch, ci, 1, mcn, 0, "", "", ck, 0, cl, ch, ci, 1, mcn, cm, 0, cq, cn, co, 1, mcn, cr, 0, "Select Tax,Code", "4000,1000", "1,1", 1, mcn, "", 0, 0, 0, 0, 0, 0, 0, False, cj, "", "", False)
        ' Rejecting the dialog ends the run with no history entry and no report.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            mcn.Close()
            Exit Function
        End If
        ' A grid holding only its header row means there is nothing to filter on.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            SK_FrmCusparty.Close()
            mcn.Close()
            Exit Function
        End If
        ' Ticking both of the first two rows, or neither, gives m = 1. Only row 1 ticked gives 2,
        ' and only row 2 ticked gives 3.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Or SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0 Then
            m = 1
        Else
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                m = 2
            ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                m = 3
            End If
        End If

        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            SK_FrmCusparty.Close()
            mcn.Close()
            Exit Function
        End If
        ' Ticked bill series become a quoted list, for example 'A','B'. If nothing is ticked,
        ' every row is used instead.
        For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 1) = 1 Then
                If str3 = "" Then
                    str3 = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 2) & "'"
                Else
                    str3 = str3 & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 2) & "'"
                End If
                billculture = billculture + 1
                stripackagever = stripackagever + 1
            End If
        Next
        If stripackagever = 0 Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If str3 = "" Then
                    str3 = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 2) & "'"
                Else
                    str3 = str3 & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 2) & "'"
                End If
                billculture = billculture + 1
            Next
        End If
        ' The tick counter is reset so each grid's "none ticked means all" test stands on its own.
        stripackagever = 0
        ' Company codes come from column 3 and are joined without quotes.
        For j = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 1) = 1 Then
                If str4 = "" Then
                    str4 = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 3)
                Else
                    str4 = str4 & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 3)
                End If
                billculture = billculture + 1
                stripackagever = stripackagever + 1
            End If
        Next
        If stripackagever = 0 Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If str4 = "" Then
                    str4 = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 3)
                Else
                    str4 = str4 & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 3)
                End If
                billculture = billculture + 1
            Next
        End If
        stripackagever = 0
        ' Tax codes follow the same rule: the ticked rows, or all rows when none is ticked.
        For j = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(j, 1) = 1 Then
                If str5 = "" Then
                    str5 = SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(j, 3)
                Else
                    str5 = str5 & "," & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(j, 3)
                End If

                stripackagever = stripackagever + 1
            End If
        Next
        If stripackagever = 0 Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If str5 = "" Then
                    str5 = SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(j, 3)
                Else
                    str5 = str5 & "," & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(j, 3)
                End If
            Next
        End If

        SK_FrmCusparty.Close()
        mcn.Close()
        ' DispRecord is an array, so the caller sees the new row. DispStack is passed by value and
        ' only reaches the caller through retval11.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Sale Report Bill Copy, Bill By Product [DateWise]|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        ' Slots 3 to 11 hold the same values, in the same order, that are passed to the report
        ' below, so keep the two aligned.
        DispRecord(DispStack, 3) = Str1
        DispRecord(DispStack, 4) = Str2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(m)
        DispRecord(DispStack, 8) = str3

        DispRecord(DispStack, 9) = str4
        DispRecord(DispStack, 10) = CStr(MRs)
        DispRecord(DispStack, 11) = str5
        SaleReportBillCopyByProductDatewise(myform, constring, Str1, Str2, cdt1, cdt2, m, str3, str4, MRs, str5, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ' After Clear, key "1" holds the new stack depth and key "2" holds the history array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11
    End Function


End Class
