Partial Public Class ReportEssNet
    Function SalesStockStatementGroup(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim ObjErr As New clsPmsErrorLog

        Dim cn As New ADODB.Connection
        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim rsyear As New ADODB.Recordset
            Dim yrquery As String
            yrquery = "SELECT yearfrom, yearto,prefix From company"
            rsyear.Open(yrquery, cn, ADODB.CursorTypeEnum.adOpenStatic)
            If IsDate(cdt1) = False Or (cdt1 = "12:00:00 AM") Or IsDate(cdt2) = False Or (cdt2 = "12:00:00 AM") Then
                cdt1 = rsyear.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsyear.Fields("yearto").Value
                cdt1.AddDays(1)
                Dim ss2 As Date
                ss2 = rsyear.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsyear.Close()

            Dim kk As Integer
            kk = Sk_CallDateDialog(constring, 0)
            If kk = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or (cdt1 = "12:00:00 AM") Or IsDate(cdt2) = False Or (cdt2 = "12:00:00 AM") Then
                Dim kk As Integer
                kk = Sk_CallDateDialog(constring, 0)
                If kk = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If

        Dim dt1, dt2 As String
        dt1 = Format(cdt1, "MM/dd/yyyy")
        dt2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        Dim sn, spnm, SeldtCol, GrpBy, ReqFld, SelQry, rptttl, RateHead, SelQry1, RateVal As String

        sn = "|SL|DETAIL, GROUP SUMMARY, SUMMARY"
        SelQry1 = "SELECT [group].groupname,[group].gno FROM [group] ORDER BY groupname"
        spnm = "2500,1000"
        SeldtCol = "1,1"
        GrpBy = "GROUP NO, GROUP NAME"

        SelQry = "|SL|PURCHASE RATE, SALE RETE, TRADE RATE, INST RATE, NET RATE, MRP RATE"

        SK_FrmCusparty.Text1.MaxLength = 5

        rptttl = "Select Invoice Type/ Group/ Rate Wise Report"

        Call Sk_LoadCusparty(sn, 1, "SELECT TYPE", "2000", "1", 2, cn, 0, "STOCK LESS THAN", "Include Qty Total", SelQry1, 0, GrpBy, spnm, SeldtCol, 1, cn, SelQry, 1, "SELECT TYPE", "2000", "1", 2, cn, "OP./CL. AMT. WITHOUT FREE , With Case,Show Only Transacted Product,Formatted Qty,Show Only Qty", 1, "SELECT TYPE", "3000", "1", 1, cn, "", 0, 0, 0, 0, 0, 0, 0, True, rptttl, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            cn.Close()
            Exit Function
        End If
        Dim cnt2, cnt33, cnt4 As Integer
        cnt33 = 0

        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            cn.Close()
            Exit Function
        End If
        Dim igrp As Integer
        For igrp = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(igrp, 1) = 1 Then
                If ReqFld = "" Then
                    ReqFld = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(igrp, 2) & "'"
                Else
                    ReqFld = ReqFld & ",'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(igrp, 2) & "'"
                End If
                cnt4 = cnt4 + 1
                cnt33 = cnt33 + 1
            End If
        Next
        If cnt33 = 0 Then
            For igrp = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If ReqFld = "" Then
                    ReqFld = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(igrp, 2) & "'"
                Else
                    ReqFld = ReqFld & ",'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(igrp, 2) & "'"
                End If
                cnt4 = cnt4 + 1
            Next
        End If


        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            cnt2 = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            cnt2 = 2
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
            cnt2 = 3
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
            cnt2 = 4
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(5, 1) = 1 Then
            cnt2 = 5
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(6, 1) = 1 Then
            cnt2 = 6
        Else
            cnt2 = 1
        End If

        Dim lstgrn As Integer
        If SK_FrmCusparty.Check1.Checked = True Then
            lstgrn = 1
        Else
            lstgrn = 0
        End If

        Dim Days As Double
        Days = Val(SK_FrmCusparty.Text1.Text)

        Dim prate, srate, srate1, trate, inrate, netrate, mtrate As Integer

        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
            prate = 1
        Else
            prate = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then
            srate1 = 1
        Else
            srate1 = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(3, 1) = 1 Then
            mtrate = 1
        Else
            mtrate = 0
        End If

        Dim qty, rateforqty, FreeQty As Integer
        qty = 1
        rateforqty = 1
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(4, 1) = 0 Then
            qty = 0
        End If
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(5, 1) = 0 Then
            rateforqty = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then

            SK_FrmCusparty.Close()
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sales And Stock Statement Group Detail|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = dt1
            DispRecord(DispStack, 4) = dt2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = ReqFld
            DispRecord(DispStack, 8) = CStr(srate)

            DispRecord(DispStack, 9) = CStr(prate)
            DispRecord(DispStack, 10) = CStr(cnt2)
            DispRecord(DispStack, 11) = CStr(srate1)
            DispRecord(DispStack, 12) = CStr(mtrate)
            DispRecord(DispStack, 13) = CStr(lstgrn)
            DispRecord(DispStack, 14) = CStr(rateforqty)


            StockReconciliationGroupDetail(myform, constring, dt1, dt2, cdt1, cdt2, ReqFld, srate, prate, cnt2, srate1, mtrate, lstgrn, rateforqty, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sales And Stock Statement Group Summary|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = dt1
            DispRecord(DispStack, 4) = dt2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = ReqFld

            DispRecord(DispStack, 8) = CStr(prate)
            DispRecord(DispStack, 9) = CStr(cnt2)
            DispRecord(DispStack, 10) = CStr(srate1)
            DispRecord(DispStack, 11) = CStr(mtrate)
            DispRecord(DispStack, 12) = CStr(lstgrn)
            DispRecord(DispStack, 13) = CStr(rateforqty)


            StockReconciliationGroupGroupSummary(myform, constring, dt1, dt2, cdt1, cdt2, ReqFld, prate, cnt2, srate1, mtrate, lstgrn, rateforqty, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
            If SK_FrmCusparty.Check1.Checked = True Then
                FreeQty = 1
            Else
                FreeQty = 0
            End If
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "SALES AND STOCK STATEMENT GROUP SUMMARY|PMS|" & 6
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = dt1
            DispRecord(DispStack, 4) = dt2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)

            DispRecord(DispStack, 7) = CStr(qty)

            DispRecord(DispStack, 8) = ReqFld

            DispRecord(DispStack, 9) = CStr(prate)
            DispRecord(DispStack, 10) = CStr(cnt2)
            DispRecord(DispStack, 11) = CStr(FreeQty)
            DispRecord(DispStack, 12) = CStr(srate1)
            DispRecord(DispStack, 13) = CStr(Days)
            DispRecord(DispStack, 14) = CStr(1)

            DispRecord(DispStack, 15) = CStr(1)
            DispRecord(DispStack, 16) = CStr(mtrate)
            DispRecord(DispStack, 17) = CStr(rateforqty)
            DispRecord(DispStack, 18) = CStr(lstgrn)


            StockReconciliationGROUPSummary(myform, constring, dt1, dt2, cdt1, cdt2, qty, ReqFld, prate, cnt2, FreeQty, srate1, Days, 1, 1, mtrate, rateforqty, LoginOperator, RptMenuPath, RptLegend, letterformat)

        End If

        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        cn.Close()
        Return retval11

    End Function

End Class
