Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Partial Public Class ReportEssNet
    Function MR_DailyProductReport_Main_g26062019(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        ' Any failing statement is skipped and execution continues. If cn.Open fails, the function
        ' ends and returns nothing.
        On Error Resume Next
        Dim cn As New Connection
        Dim ftime As String
        Dim ttime As String
        Dim selstring As String
        Dim thisproduct As String

        Dim PAGECAPTION As String

        Dim sort1 As Object
        Dim thisval As Object
        Dim coname As String
        Dim i As Object


        Err.Clear()
        cn.Open(constring)
        If Err.Number <> 0 Then
            Exit Function
        End If
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""
        Dim selectgroup As String
        Dim sortgroup As Object
        Dim taxval As Integer

        Dim dateclosing As Date
        Dim defaultvar As Integer = 0

        cdt1 = cddt1
        cdt2 = cddt2

        Dim CheckLabel As Boolean
        Dim rs As Recordset


        If UseReportDateUniv = False Then
            rs = New Recordset
            coname = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(coname, cn, 3)
            ' Company year dates replace the passed dates only when either one is missing or is a
            ' bare midnight value. The date dialog is shown either way on this branch.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                dateclosing = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()

            ' A dialog result of 5 ends the function before any report is built. In that case
            ' nothing is returned.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            ' When UseReportDateUniv is set, the date dialog appears only if a passed date is
            ' missing or is midnight.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If

        ' The MM/dd/yyyy format matches the #...# date literals that the group query is built
        ' with.
        ftime = Format(cdt1, "MM/dd/yyyy")
        ttime = Format(cdt2, "MM/dd/yyyy")


        cddt1 = cdt1
        cddt2 = cdt2
        thisval = 0


        selstring = "|SL|Sale,TransferOut"
        '********* passing date to the loadcust PRG ****************

        selectgroup = "Select distinct groupname,gno from (SELECT [group].groupname,[group].gno from ((sale left join saledetail on sale.invno=saledetail.invno)left join Product on saledetail.pno1=Product.pno1)left join [group] on product.groupname=[group].groupname where sale.invdate between #" & ftime & "# and #" & ttime & "#   union SELECT [group].groupname,[group].gno from ((Transferout left join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)left join Product on Transferoutdetail.pno1=Product.pno1)left join [group] on product.groupname=[group].groupname where Transferout.invdate between #" & ftime & "# and #" & ttime & "# ) order by groupname"


        ' The group list offered here is the distinct union of groups that had sales or transfers
        ' out between ftime and ttime, ordered by group name.
        Sk_LoadCusparty(selstring, 1, "Select", "3000", "1", 1, cn, 0, "", "Batch Wise", selectgroup, 0, "Group Name,Code", "3000,1000", "1,1", 1, cn, "|SL|Sort On Prodcuct,Sort On Product No.", 1, "Select Criteria", "3000", "1", 2, cn, "|SL|PURCHASE RATE, SALE RETE, TRADE RATE, INST RATE, NET RATE, MRP RATE", 1, "Select Rate", "2000", "1", 2, cn)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            SK_FrmCusparty.Close()
            Exit Function
        End If
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            cn.Close()
            SK_FrmCusparty.Close()
            Exit Function
        End If
        CheckLabel = False
        If SK_FrmCusparty.Check1.Checked = True Then
            CheckLabel = True
        Else
            CheckLabel = False
        End If
        taxval = 0
        ' taxval is 1 when only row 1 is checked and 2 when only row 2 is checked. It is 3 when
        ' both rows or neither row is checked.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            taxval = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            taxval = 2
        End If
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0 Then
            taxval = 3
        End If
        '************ checking for select multi & computers for ok btn *****************

        Dim sgroup As Integer
        sgroup = 0

        ' For locate in multi-select grid start here
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            cn.Close()
            SK_FrmCusparty.Close()
            Exit Function
        End If
        ' Checked groups are joined as a quoted, comma-separated list. For example, checking
        ' groups A and B gives 'A','B'.
        For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            'on master
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                If thisproduct = "" Then
                    thisproduct = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2) & "'"
                Else
                    thisproduct = thisproduct & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2) & "'"
                End If
                sgroup = sgroup + 1
            End If
        Next i
        ' When no group is checked, every listed group is used.
        If sgroup = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If thisproduct = "" Then
                    thisproduct = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2) & "'"
                Else
                    thisproduct = thisproduct & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2) & "'"
                End If
            Next i
        End If
        If thisproduct = "" Then
            MsgBox("NO Group Found!!, Exiting")
            cn.Close()
            SK_FrmCusparty.Close()
            Exit Function
        End If

        '******* Sorting main and category criteria *******************
        sort1 = 1
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            sort1 = 1
        Else
            sort1 = 2
        End If
        sortgroup = 1
        ' In MSHFlexGrid4, the rate list, the first checked row from 1 to 6 decides sortgroup, with
        ' 1 as the default.
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
            sortgroup = 1
        Else
            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then
                sortgroup = 2
            Else
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(3, 1) = 1 Then
                    sortgroup = 3
                Else
                    If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(4, 1) = 1 Then
                        sortgroup = 4
                    Else
                        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(5, 1) = 1 Then
                            sortgroup = 5
                        Else
                            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(6, 1) = 1 Then
                                sortgroup = 6
                            Else
                                sortgroup = 1
                            End If
                        End If
                    End If
                End If
            End If
        End If


        ' The second dialog reuses SK_FrmCusparty, so its grids now hold the new choices; every
        ' read of the first dialog's grids must come before this call.
        selstring = "|SL|Transacted Products,|SL|Transacted Dates"
        '********* passing date to the loadcust PRG ****************
        Sk_LoadCusparty(selstring, 1, "Select", "3000", "1", 1, cn, 0, "", "", "|SL|Show Day Only,Show Day/Month", 1, "Select", "3000", "1", 2, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            SK_FrmCusparty.Close()
            Exit Function
        End If

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            cn.Close()
            SK_FrmCusparty.Close()
            Exit Function


        End If
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            defaultvar = 1
        End If

        ''''''''''''''''''' for check boxes '''''''''''''''

        Dim SpProduct As Boolean
        SpProduct = True

        Dim SpCustomer As Boolean
        SpCustomer = True


        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            SpProduct = False
        End If
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
            SpCustomer = False
        End If

        ' The report call below receives constring rather than cn. The form is closed only after
        ' all of its grid values have been read.
        cn.Close()
        SK_FrmCusparty.Close()

        DispStack = DispStack + 1
        ' The column order 0 to 16 of this DispRecord row is the saved parameter layout used for
        ' redisplay, so keep it in step with the report's arguments.
        DispRecord(DispStack, 0) = " Daily Product Report" & "|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = ftime
        DispRecord(DispStack, 4) = ttime
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(taxval)
        DispRecord(DispStack, 8) = thisproduct
        DispRecord(DispStack, 9) = PAGECAPTION
        DispRecord(DispStack, 10) = CStr(sort1)
        DispRecord(DispStack, 11) = CStr(thisval)
        DispRecord(DispStack, 12) = CStr(sortgroup)
        DispRecord(DispStack, 13) = CheckLabel
        DispRecord(DispStack, 14) = CStr(defaultvar)
        DispRecord(DispStack, 15) = SpProduct
        DispRecord(DispStack, 16) = SpCustomer

        MR_DailyProductReport(myform, constring, ftime, ttime, cdt1, cdt2, taxval, thisproduct, sort1, thisval, sortgroup, CheckLabel, defaultvar, SpProduct, SpCustomer, LoginOperator, RptMenuPath, RptLegend)

        retval11.Clear()
        ' DispStack is passed ByVal, so the caller sees the incremented value only through key "1"
        ' of retval11. retval11 must already hold a ListDictionary before this function runs.
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        Return retval11


    End Function

End Class
