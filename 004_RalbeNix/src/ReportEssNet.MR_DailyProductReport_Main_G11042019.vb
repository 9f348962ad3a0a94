Imports System.Collections.Specialized
Partial Public Class ReportEssNet
    Public Function MR_DailyProductReport_Main_G11042019(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        ' Runtime errors do not stop the function, so later steps run even after a failed open,
        ' read or dialog.
        On Error Resume Next
        Dim cn As New ADODB.Connection
        Dim inivalue As Integer, j As Object
        Dim d As Object
        Dim cdate1 As String, cdate2 As String

        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""
        Dim TitleLineCode As String
        Dim groupcode As String
        Dim Ncodes As Integer = 0
        Dim ModuleExit As Boolean = True
        Dim SalePurchase As Boolean = True
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rs As New ADODB.Recordset
            Dim sql2 As String = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(sql2, cn, ADODB.CursorTypeEnum.adOpenStatic)

            ' An unset Date converts to "12:00:00 AM", so a missing date and a midnight-only date
            ' both fall back to the year from the company table.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = 0 Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs("yearfrom")
                cdt1.AddDays(-1)
                cdt2 = rs("yearto")
                cdt1.AddDays(1)
                Dim custfromdt As Date = rs("yearfrom")
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            ' Without a universal report date the date dialog always opens. A return of 5 ends the
            ' function without building the report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            ' With a universal report date, the dialog opens only when a date is missing.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = 0 Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If
        ' Jet SQL reads #...# date literals as month/day/year, so 4 November 2019 must become
        ' #11/04/2019#; another pattern would swap day and month.
        cdate1 = Format(cdt1, "MM/dd/yyyy")
        cdate2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        ' d stays 0 here and is still stored and passed on.
        d = 0
        Dim l1 As String = "|SL|Sale,TransferOut"
        Dim l2 As String = "1"
        Dim l3 As String = "3000"
        Dim l4 As String = "Select"
        ' The UNION merges groups sold and transferred out in the range, and DISTINCT drops a
        ' group that appears in both.
        Dim codelist1 As String = "Select distinct groupname,gno from (SELECT [group].groupname,[group].gno from ((sale left join saledetail on sale.invno=saledetail.invno)left join Product on saledetail.pno1=Product.pno1)left join [group] on product.groupname=[group].groupname where sale.invdate between #" & cdate1 & "# and #" & cdate2 & "#   union SELECT [group].groupname,[group].gno from ((Transferout left join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)left join Product on Transferoutdetail.pno1=Product.pno1)left join [group] on product.groupname=[group].groupname where Transferout.invdate between #" & cdate1 & "# and #" & cdate2 & "# ) order by groupname"
        Dim l5 As String = "1,1"
        Dim l6 As String = "3000,1000"
        Dim l7 As String = "Group Name,Code"
        Dim l8 As String = "|SL|Sort On Prodcuct,Sort On Product No."
        Dim l9 As String = "1"
        Dim l10 As String = "3000"
        Dim l11 As String = "Select Criteria"
        Dim l12 As String = "|SL|PURCHASE RATE, SALE RETE, TRADE RATE, INST RATE, NET RATE, MRP RATE"
        Dim l13 As String = "1"
        Dim l14 As String = "2000"
        Dim l15 As String = "Select Rate"
        Sk_LoadCusparty(l1, 1, l4, l3, l2, 1, cn, 0, "", "Batch Wise", codelist1, 0, l7, l6, l5, 1, cn, l8, 1, l11, l10, l9, 2, cn, l12, 1, l15, l14, l13, 2, cn, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If
        ' A grid holding only its header row has nothing to choose from, so no report is built.
        If SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then cn.Close() : Exit Function
        Dim CorpObjPurchase As Boolean = False
        If SK_FrmCusparty.Check1.Checked = True Then
            CorpObjPurchase = True
        Else
            CorpObjPurchase = False
        End If

        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            inivalue = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            inivalue = 2
        End If
        ' Both rows ticked or neither ticked gives 3. Only row 1 ticked gives 1, and only row 2
        ' ticked gives 2.
        If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
            inivalue = 3
        End If
        Dim k1 As Integer = 0
        If SK_FrmCusparty.MSHFlexGrid2.rows = 1 Then cn.Close() : Exit Function
        For j = 1 To SK_FrmCusparty.MSHFlexGrid2.rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 1) = 1 Then
                If groupcode = "" Then
                    ' Builds a quoted, comma-separated list, for example 'Tea','Soap'.
                    groupcode = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 2) & "'"
                Else
                    groupcode = groupcode & ",'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 2) & "'"
                End If
                k1 = k1 + 1
            End If
        Next
        ' If no group is ticked, every listed group goes into the list, so an empty choice means
        ' all groups.
        If k1 = 0 Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid2.rows - 1
                If groupcode = "" Then
                    groupcode = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 2) & "'"
                Else
                    groupcode = groupcode & ",'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 2) & "'"
                End If
            Next
        End If
        Dim Option3 As Object = 1
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
            Option3 = 1
        Else
            Option3 = 2
        End If
        Dim Option4 As Object = 1
        If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(1, 1) = 1 Then
            Option4 = 1
        Else
            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(2, 1) = 1 Then
                Option4 = 2
            Else
                If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(3, 1) = 1 Then
                    Option4 = 3
                Else
                    If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(4, 1) = 1 Then
                        Option4 = 4
                    Else
                        If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(5, 1) = 1 Then
                            Option4 = 5
                        Else
                            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(6, 1) = 1 Then
                                Option4 = 6
                            Else
                                ' When no rate row is ticked, the choice defaults to 1.
                                Option4 = 1
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Dim l16 As String = "|SL|Transacted Products,|SL|Transacted Dates"
        Dim l17 As String = "1"
        Dim l18 As String = "3000"
        Dim l19 As String = "Select"
        Dim l20 As String = "|SL|Show Day Only,Show Day/Month"
        Dim l21 As String = "1"
        Dim l22 As String = "3000"
        Dim l23 As String = "Select"
        ' This second dialog reuses SK_FrmCusparty, so its grids are read again below with new
        ' meanings.
        Sk_LoadCusparty(l16, 1, l19, l18, l17, 1, cn, 0, "", "", l20, 1, l23, l22, l21, 2, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If
        If SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then cn.Close() : Exit Function
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            Ncodes = 1
        End If

        ' This is independent of row 1, so Ncodes and ModuleExit can both change.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            ModuleExit = False
        End If
        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
            SalePurchase = False
        End If
        ' The report call receives the connection string, not this connection.
        cn.Close()
        SK_FrmCusparty.Close()
        ' DispRecord slots are positional, and anything reading this stack entry depends on
        ' indices 0–16 keeping these meanings.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = " Daily Product Report|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = cdate1
        DispRecord(DispStack, 4) = cdate2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(inivalue)
        DispRecord(DispStack, 8) = groupcode
        DispRecord(DispStack, 9) = TitleLineCode
        DispRecord(DispStack, 10) = CStr(Option3)
        DispRecord(DispStack, 11) = CStr(d)
        DispRecord(DispStack, 12) = CStr(Option4)
        DispRecord(DispStack, 13) = CorpObjPurchase
        DispRecord(DispStack, 14) = CStr(Ncodes)
        DispRecord(DispStack, 15) = ModuleExit
        DispRecord(DispStack, 16) = SalePurchase

        Call MR_DailyProductReport(myform, constring, cdate1, cdate2, cdt1, cdt2, inivalue, groupcode, Option3, d, Option4, CorpObjPurchase, Ncodes, ModuleExit, SalePurchase, LoginOperator, RptMenuPath, RptLegend)
        ' The same ListDictionary is cleared and refilled on every call. Key "1" holds the new
        ' stack height and key "2" holds the records.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        MR_DailyProductReport_Main_G11042019 = retval11
    End Function
End Class
