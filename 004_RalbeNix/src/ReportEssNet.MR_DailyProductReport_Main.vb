Option Strict Off
Option Explicit On


Imports ADODB
Imports System.Data.SqlClient

Imports PmsEssentials.clsPmsErrorLog
Imports System.Drawing.Printing
Imports RalbeNix.Utility





Partial Public Class ReportEssNet


    ''' <summary>
    ''' Asks for a date range and two dialogs of options, pushes them as one entry on the report
    ''' history stack, runs the daily product report and returns the stack.
    ''' </summary>
    Function MR_DailyProductReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        ' Runtime errors do not stop the function. Each failing statement is skipped and execution
        ' goes on with the next one; a failed open is shown and ends the function.
        On Error Resume Next

        Dim qstr As String
        Dim pqstr As String
        Dim rateflag As Integer
        Dim PageBreakIn As String
        Dim SortOneCaption As String
        Dim RateCap1 As String

        Dim SalesCap As String
        Dim GroupCode As String

        Dim SortOn As String


        Dim CompanyCaption As String

        Dim PreOpeningDate As Date
        Dim CategoryCode As Object
        Dim BrandCode As Object
        Dim SortOnCode As Object
        Dim SortType As Object
        Dim Count As Integer
        Dim groupstat As Object

        Dim gnocapstr As String
        Dim groupcodecap As String

        Dim tablename As String

        Dim RateType As Object

        Dim rejflag As Boolean

        Dim ErrLog As New clsPmsErrorLog
        Dim fcon As ADODB.Connection
        fcon = New ADODB.Connection
        fcon.Open(constring)
        If Err.Number <> 0 Then MsgBox(Err.Description) : Exit Function
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""

        Dim blankbills As Integer
        blankbills = 0

        Dim printflag As Boolean


        printflag = True
        Dim rejcheck As Boolean
        rejcheck = True

        Dim Checksame As String
        Dim CompanyInitials As String
        Dim SortBy As String

        Dim rs1 As ADODB.Recordset

        Module1.cdt1 = cddt1
        Module1.cdt2 = cddt2
        If UseReportDateUniv = False Then
            rs1 = New Recordset
            pqstr = "SELECT yearfrom, yearto,prefix From company"
            rs1.Open(pqstr, fcon, 3, -1)
            ' An unset Date equals CDate("12:00:00 AM"), so a zero date counts as missing, and the
            ' company's yearfrom and yearto are used instead.
            If IsdatE(Module1.cdt1) = False Or CDate(Module1.cdt1) = CDate("12:00:00 AM") Or IsDate(Module1.cdt2) = False Or CDate(Module1.cdt2) = CDate("12:00:00 AM") Then
                Module1.cdt1 = CDate(rs1.Fields("yearfrom").Value)
                Module1.cdt1.AddDays(-1)
                Module1.cdt2 = CDate(rs1.Fields("yearto").Value)
                Module1.cdt1.AddDays(+1)
                PreOpeningDate = CDate(rs1.Fields("yearfrom").Value)
                Module1.cdt1.AddDays(-1)
            Else
                Module1.cdt1 = cddt1
                Module1.cdt2 = cddt2

            End If
            rs1.Close()
            ' On this path the date dialog is always shown. A result of 5 ends the function, which
            ' then returns Nothing.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                fcon.Close()
                Exit Function
            End If
        Else
            ' Here the date dialog appears only when a date is missing or zero.
            If IsDate(Module1.cdt1) = False Or CDate(Module1.cdt1) = CDate("12:00:00 AM") Or IsDate(Module1.cdt2) = False Or CDate(Module1.cdt2) = CDate("12:00:00 AM") Then

                If Sk_CallDateDialog(constring, 0) = 5 Then
                    fcon.Close()
                    Exit Function
                End If
            End If
        End If
        Dim ds1 As String
        ' Month-first order matches the #...# date literals in the query that embeds ds1 and ds2.
        ds1 = Format(Module1.cdt1, "MM/dd/yyyy")
        Dim ds2 As String
        ds2 = Format(Module1.cdt2, "MM/dd/yyyy")
        cddt1 = Module1.cdt1
        cddt2 = Module1.cdt2

        CATEGORYCode = 0
        Count = 0
        tablename = "|SL|Sale,TransferOut"
        Checksame = "1"
        CompanyInitials = "3000"
        CompanyCaption = "Select"
        ' UNION lists each group once, even when it has both sales and transfers in the range.
        QSTR = "Select distinct groupname,gno from (SELECT [group].groupname,[group].gno from ((sale left join saledetail on sale.invno=saledetail.invno)left join Product on saledetail.pno1=Product.pno1)left join [group] on product.groupname=[group].groupname where sale.invdate between #" & ds1 & "# and #" & ds2 & "#   union SELECT [group].groupname,[group].gno from ((Transferout left join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)left join Product on Transferoutdetail.pno1=Product.pno1)left join [group] on product.groupname=[group].groupname where Transferout.invdate between #" & ds1 & "# and #" & ds2 & "# ) order by groupname"

        GroupCode = "1,1"
        groupstat = "3000,1000"
        gnocapstr = "Group Name,Code"

        SortOneCaption = "|SL|Sort On Prodcuct,Sort On Product No."
        SortOnCode = "1"
        SortType = "3000"
        SalesCap = "Select Criteria"

        RateCap1 = "|SL|PURCHASE RATE, SALE RETE, TRADE RATE, INST RATE, NET RATE, MRP RATE"
        PageBreakIn = "1"
        RateType = "2000"
        SortBy = "Select Rate"

        Sk_LoadCusparty(tablename, 1, CompanyCaption, CompanyInitials, Checksame, 1, fcon, 0, "", "Batch Wise", QSTR, 0, gnocapstr, groupstat, GroupCode, 1, fcon, SortOneCaption, 1, SalesCap, SortType, SortOnCode, 2, fcon, RateCap1, 1, SortBy, RateType, PageBreakIn, 2, fcon, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        ' When cbCheckReject is checked, nothing is stored and the function returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked Then
            fcon.Close()
        Else
            ' A single row means the grid holds only its header, so there is nothing to read.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                fcon.Close()
                Exit Function
            End If
            rejflag = 0
            If SK_FrmCusparty.Check1.Checked = True Then
                rejflag = 1
            Else
                rejflag = 0
            End If
            ' Count is 1 when only row 1 is checked, 2 when only row 2 is checked, and 3 when both
            ' or neither are checked.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                Count = 1
            End If
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                Count = 2
            End If
            If (CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1)) = 1 And CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 1) Or (CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1)) = 0 And CDbl(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1)) = 0) Then
                Count = 3
            End If


            Dim counts As Integer
            Dim crawl As Object
            counts = 0
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                fcon.Close()
                Exit Function
            End If
            ' Column 2 of the checked rows is joined as quoted text, so two checked rows X and Y
            ' give 'X','Y'.
            For crawl = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If CDbl(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CInt(crawl), 1)) = 1 Then
                    If groupcodecap = "" Then
                        groupcodecap = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CInt(crawl), 2) & "'"
                    Else
                        groupcodecap = groupcodecap & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CInt(crawl), 2) & "'"
                    End If
                    counts = counts + 1
                End If
            Next crawl
            ' When no row is checked, every listed group is taken.
            If counts = 0 Then
                For crawl = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If groupcodecap = "" Then
                        groupcodecap = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CInt(crawl), 2) & "'"
                    Else
                        groupcodecap = groupcodecap & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CInt(crawl), 2) & "'"
                    End If

                Next crawl
            End If

            If groupcodecap = "" Then
                MsgBox("NO Group Found!!, Exiting")
                fcon.Close()
                Exit Function
            End If

            BrandCode = 1
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
                BrandCode = 1
            Else
                BrandCode = 2
            End If

            rateflag = 1
            ' The first checked row from 1 to 6 sets rateflag. When none is checked, it stays 1.
            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
                rateflag = 1

            Else
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then
                    rateflag = 2

                Else
                    If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(3, 1) = 1 Then
                        rateflag = 3
                    Else
                        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(4, 1) = 1 Then
                            rateflag = 4
                        Else
                            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(5, 1) = 1 Then
                                rateflag = 5
                            Else
                                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(6, 1) = 1 Then
                                    rateflag = 6
                                Else
                                    rateflag = 1

                                End If

                            End If
                        End If
                    End If
                End If
            End If

            ' The second dialog reuses the first dialog's variables for unrelated text. The option
            ' lists now sit in tablename and QSTR, and the other variables hold its captions and
            ' settings.
            tablename = "|SL|Transacted Products,|SL|Transacted Dates"
            SortOneCaption = "1"
            RateType = "3000"
            SortBy = "Select"
            QSTR = "|SL|Show Day Only,Show Day/Month"
            PageBreakIn = "1"
            CompanyCaption = "3000"
            CompanyInitials = "Select"
            Sk_LoadCusparty(tablename, 1, SortBy, RateType, SortOneCaption, 1, fcon, 0, "", "", QSTR, 1, CompanyInitials, CompanyCaption, PageBreakIn, 2, fcon, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)


            If SK_FrmCusparty.cbCheckReject.Checked Then
                fcon.Close()
                Exit Function


            Else

                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    fcon.Close()
                    Exit Function
                End If

                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    blankbills = 1
                End If
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    printflag = False
                End If
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
                    rejcheck = False
                End If


                ' The report call receives constring rather than fcon, so this connection is no
                ' longer needed once the dialogs are read.
                fcon.Close()
                SK_FrmCusparty.Close()

                ' DispStack is passed by value, so the caller learns the new depth only through
                ' key "1" of the returned dictionary. DispRecord needs a row at that index with
                ' slots 0 to 16.
                DispStack = DispStack + 1
                ' Slots 3 to 16 hold the same settings that are passed to MR_DailyProductReport
                ' below; keep their order in step when adding a setting.
                DispRecord(DispStack, 0) = " Daily Product Report|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = ds1
                DispRecord(DispStack, 4) = ds2
                DispRecord(DispStack, 5) = CStr(Module1.cdt1)
                DispRecord(DispStack, 6) = CStr(Module1.cdt2)
                DispRecord(DispStack, 7) = CStr(Count)
                DispRecord(DispStack, 8) = groupcodecap
                DispRecord(DispStack, 9) = SortOn
                DispRecord(DispStack, 10) = CStr(BrandCode)
                DispRecord(DispStack, 11) = CStr(CategoryCode)
                DispRecord(DispStack, 12) = CStr(rateflag)

                DispRecord(DispStack, 13) = rejflag 'reject flag
                DispRecord(DispStack, 14) = CStr(blankbills)
                DispRecord(DispStack, 15) = printflag
                DispRecord(DispStack, 16) = rejcheck

                MR_DailyProductReport(myform, constring, ds1, ds2, cdt1, cdt2, Count, groupcodecap, BrandCode, CategoryCode, rateflag, rejflag, blankbills, printflag, rejcheck, LoginOperator, RptMenuPath, RptLegend)

                ' retval11 is one shared dictionary that is cleared and refilled on every run, so
                ' a dictionary returned by an earlier call changes too. Key "1" holds the new
                ' stack depth and key "2" holds the record array.
                retval11.Clear()
                retval11.Add("1", DispStack)
                retval11.Add("2", DispRecord)
                Return retval11
            End If
        End If


    End Function

End Class
