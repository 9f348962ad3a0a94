Imports System.Drawing

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Gathers settings, a date range and the product, party, company, year and batch choices.
    ''' It then opens one connection per year, records the report state in DispRecord and runs
    ''' MRV_StockLedgerProduct. An early exit returns nothing and runs no report.
    ''' </summary>
    Public Function MRV_StockLedgerProduct_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByRef cddt1 As Date, ByRef cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal D_pwd As String = "", Optional ByVal WArea1 As String = "", Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' With On Error Resume Next, any failing statement is skipped and execution continues.
        ' A failed open or query leaves the earlier values of flags, strings and arrays in
        ' place rather than stopping the report.
        On Error Resume Next

        Dim digit2 As Integer
        Dim sel1 As Object
        Dim clserr As New clsPmsErrorLog
        Dim con As New ADODB.Connection
        Dim sql As String
        Dim selectqry As String
        Dim selectqry1 As String
        Dim str As String
        Dim j, i0, k As Object
        Dim s As Object
        Dim count_multyear As Object
        Dim rs_1 As ADODB.Recordset
        Dim dt1 As String
        Dim duration As String
        Dim get_adv As Boolean = False
        Dim get_multy_year As Boolean = False
        Dim Sel_all_or_not As Boolean = False
        Dim summaizetoppgrplevel_yesno As Boolean = False
        '02/03/2015
        Dim chkso As Integer
        '18/05/2020
        Dim adv_dev_note As Object = Nothing
        Dim detailpad As Object = Nothing
        Dim fr As String = Nothing
        Dim fr1 As String
        Dim fr2 As String
        Dim To1 As String
        Dim driveconn As Object
        Dim array1() As ADODB.Connection = Nothing
        Dim array2() As Date
        Dim array3() As Date
        Dim msgtext2 As String
        Dim batchwisestockledgercaption As String

        con.Open(constring)

        With myform
            .mshflexgrid1.rows = 0
            .mshflexgrid1.set_cols(0)
            .Label3.Text = ""
            .Text = ""
        End With

        Dim rs As New ADODB.Recordset
        Dim date_1 As Date
        Dim boolselall1 As Boolean = False
        Dim isdatasetempty As Boolean = False

        ' Seeds rptmultyyearstockledger with 1 when no row is found or its value is null, so
        ' the read after the date dialog finds a value. A non-null value is left as it is.
        sel1 = "SELECT FieldValue1 FROM internalpara where FieldName1='rptmultyyearstockledger'"
        rs = Nothing
        rs = New ADODB.Recordset
        ' Cursor type 3 is a static cursor, which is what makes RecordCount meaningful in the
        ' checks below.
        rs.Open(sel1, con, 3, -1)
        If rs.EOF = False Then
            If rs.RecordCount > 0 Then
                If IsDBNull(rs.Fields("FieldValue1").Value) = False Then
                Else
                    sel1 = "insert into internalpara(FieldName1,FieldValue1) values('rptmultyyearstockledger',1)"
                    con.Execute(sel1)
                End If
            Else
                sel1 = "insert into internalpara(FieldName1,FieldValue1) values('rptmultyyearstockledger',1)"
                con.Execute(sel1)
            End If
        Else
            sel1 = "insert into internalpara(FieldName1,FieldValue1) values('rptmultyyearstockledger',1)"
            con.Execute(sel1)
        End If
        If rs.State = 1 Then rs.Close()

        ' The same seeding is done for rptadvdevmsgstockledger, which decides whether the
        ' multi-year notice is shown.
        sel1 = "SELECT FieldValue1 FROM internalpara where FieldName1='rptadvdevmsgstockledger'"
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(sel1, con, 3, -1)
        If rs.EOF = False Then
            If rs.RecordCount > 0 Then
                If IsDBNull(rs.Fields("FieldValue1").Value) = False Then
                Else
                    sel1 = "insert into internalpara(FieldName1,FieldValue1) values('rptadvdevmsgstockledger',1)"
                    con.Execute(sel1)
                End If
            Else
                sel1 = "insert into internalpara(FieldName1,FieldValue1) values('rptadvdevmsgstockledger',1)"
                con.Execute(sel1)
            End If
        Else
            sel1 = "insert into internalpara(FieldName1,FieldValue1) values('rptadvdevmsgstockledger',1)"
            con.Execute(sel1)
        End If
        If rs.State = 1 Then rs.Close()

        duration = ""
        dt1 = ""
        Dim updties As Integer = 0

        cdt1 = cddt1
        cdt2 = cddt2

        ' If dates were not supplied, the range defaults to the company's financial year, and
        ' the date dialog is always shown. When UseReportDateUniv is True, the dialog appears
        ' only for missing dates. A return of 5 ends the function before anything is selected.
        If UseReportDateUniv = False Then

            rs_1 = New ADODB.Recordset

            sel1 = "SELECT yearfrom, yearto,prefix From company"
            rs_1.Open(sel1, con, 3, -1)

            '-----------CURRENT DATE
            '16/04/2021
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs_1.Fields("yearfrom").Value
                cdt1.AddDays(-1)

                cdt2 = rs_1.Fields("yearto").Value
                cdt1.AddDays(1)

                date_1 = rs_1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rs_1.Close()

            Dim RetVal As Int32
            RetVal = Sk_CallDateDialog(constring, 1)
            If RetVal = 5 Then CloseStockLedgerConnections(con, array1) : Exit Function
        Else
            '16/04/2021
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                Dim RetVal As Int32
                RetVal = Sk_CallDateDialog(constring, 1)
                If RetVal = 5 Then CloseStockLedgerConnections(con, array1) : Exit Function
            End If
        End If

        Dim FrmDateX As String
        Dim ToDateX As String

        ' Access date literals between # signs are read month first, so the range is formatted
        ' MM/dd/yyyy before being spliced into the party query.
        FrmDateX = Format(cdt1, "MM/dd/yyyy")
        ToDateX = Format(cdt2, "MM/dd/yyyy")
        ' The chosen range is written back through the ByRef parameters, so the caller sees
        ' the dates picked in the dialog.
        cddt1 = cdt1
        cddt2 = cdt2

        'rptmultyyearstockledger
        sel1 = "Select FieldValue1 from internalpara where FieldName1='rptmultyyearstockledger'"
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(sel1, con, 3, -1)
        If rs.State = 1 Then
            If rs.EOF = False Then
                If rs.RecordCount > 0 Then
                    If Val(rs.Fields("FieldValue1").Value.ToString()) > 0 Then
                        SK_FrmCusparty.Check1.Checked = True
                        get_multy_year = True
                    End If
                End If
            End If
        End If

        ' Each header list, width list and flag list is comma separated and must have the same
        ' number of entries, for example five headers to five widths in sel1 and s.
        sql = "SELECT pname,pcode from party where accounttype=2 order by pname"
        selectqry1 = "1,1"
        str = "4000,1000"
        i0 = "SELECT COMPANY,CODE"
        selectqry = "SELECT product.pname As Product,party.pname As Company,product.groupname As Grp,Product.pno1 As Pno1, product.pno As Pno FROM product LEFT JOIN party ON product.company = party.pcode Order By Product.Pname"
        sel1 = "PRODUCT NAME,COMPANY,GROUP,NO,CODE"
        s = "3500,3500,2000,1000,1000"
        k = "1,1,1,1,1"

        Dim pquery As String
        Dim showallprotystockledgerparty As String

        pquery = "SELECT 'BLANK' AS PNAME,0 AS PCODE FROM PARTY " & _
                "UNION SELECT PARTY.PNAME,PARTY.PCODE FROM PARTY WHERE PARTY.ACCOUNTTYPE IN(1,2,30) " & _
                "ORDER BY PNAME"

        ' Unions the party codes of every transaction table within the report range. Each
        ' table uses its own date column (sdate, creditdate or invdate). UNION removes
        ' duplicates, so each pcode appears once.
        showallprotystockledgerparty = "select pcode from purchase where purchase.sdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union  select pcode from credit where credit.creditdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union   select pcode from transferin where sdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union  select pcode from hold where invdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union select pcode from surplus where surplus.invdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union select pcode from transferout where transferout.invdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union  select pcode from sale where sale.invdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union  select pcode from [sample] where [sample].invdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union  select pcode from debit  where debit.creditdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union  select pcode from breakage where breakage.invdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union  select pcode from shortage where shortage.invdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union  select pcode from replacein where replacein.creditdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union  select pcode from replaceout where replaceout.invdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union  select pcode from release where release.invdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union  select pcode from pack where pack.invdate between # " & FrmDateX & "# and # " & ToDateX & "# " & _
                             "union  select pcode from challan where challan.invdate between # " & FrmDateX & "# and # " & ToDateX & "# "

        ' The right join keeps a transacted pcode even when it has no party row. Such a row
        ' shows an empty pname.
        pquery = " select  party.pname, pquery.pcode from party right join (" & showallprotystockledgerparty & ") as pquery on party.pcode=pquery.pcode order by party.pname"

        fr1 = "3000,1000"
        fr2 = "SELECT PARTY,PCODE"
        To1 = "1,1"

        Dim caption1 As String = "Select Product / Party / Company Wise"

        ' Both calls are identical except for the True/False argument, which follows
        ' get_multy_year.
        If get_multy_year = True Then
            Sk_LoadCusparty(selectqry, 0, sel1, s, To1, 1, con, 0, "", "Show Multi Year Stock Ledger", pquery, 0, fr2, fr1, fr, 1, con, sql, 0, i0, str, selectqry1, 1, con, "INCLUDE OP QTY IN [IN TOTAL],ONLY TRANSACTED PRODUCT,APPLY STOCK LEDGER ORDER", 1, "", "4300", "1", 1, con, "", 0, 0, 0, 0, 0, 0, 0, True, caption1, "", "SHOW BATCH SELECTION", False)
        Else
            '31/07/2021
            Sk_LoadCusparty(selectqry, 0, sel1, s, To1, 1, con, 0, "", "Show Multi Year Stock Ledger", pquery, 0, fr2, fr1, fr, 1, con, sql, 0, i0, str, selectqry1, 1, con, "INCLUDE OP QTY IN [IN TOTAL],ONLY TRANSACTED PRODUCT,APPLY STOCK LEDGER ORDER", 1, "", "4300", "1", 1, con, "", 0, 0, 0, 0, 0, 0, 0, False, caption1, "", "SHOW BATCH SELECTION", False)
        End If

        ' A ticked cbCheckReject means the dialog was dismissed, so no report is run.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then CloseStockLedgerConnections(con, array1) : Exit Function

        If SK_FrmCusparty.MSHFlexGrid4.Rows > 1 Then
            digit2 = 0
            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
                digit2 = 1
            End If
        End If

        Sel_all_or_not = True
        ' A 1 in option row 2 turns Sel_all_or_not off. Any other value leaves it on.
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then
            Sel_all_or_not = False
        Else
            Sel_all_or_not = True
        End If

        ' Option row 3 is read only when the grid has more than three rows. A shorter grid
        ' leaves summaizetoppgrplevel_yesno False instead of reading past the last row.
        If SK_FrmCusparty.MSHFlexGrid4.Rows > 3 Then
            summaizetoppgrplevel_yesno = Val(SK_FrmCusparty.MSHFlexGrid4.TextMatrix(3, 1)) = 1
        Else
            summaizetoppgrplevel_yesno = False
        End If

        Dim is_product_sel As Int32 = 0

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            CloseStockLedgerConnections(con, array1)
            Exit Function
        End If

        ' Column 1 holds the tick and column 5 the product code. dt1 becomes a list such as
        ' "12,40,7" that is later used inside IN(...).
        For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 1) = 1 Then
                If dt1 = "" Then
                    dt1 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 5)
                Else
                    dt1 = dt1 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 5)
                End If
                updties = updties + 1
                is_product_sel = is_product_sel + 1
            End If
        Next
        ' When no product is ticked, every listed product is taken, so an empty selection
        ' means all products.
        If is_product_sel = 0 Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If dt1 = "" Then
                    dt1 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 5)
                Else
                    dt1 = dt1 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 5)
                End If
                updties = updties + 1
            Next
        End If

        Dim duration1 As String = ""
        is_product_sel = 0

        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            CloseStockLedgerConnections(con, array1)
            Exit Function
        End If

        ' Only ticked party rows are collected from column 3. Unlike products, an empty party
        ' selection stays empty.
        For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 1) = 1 Then
                If duration1 = "" Then
                    duration1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                Else
                    duration1 = duration1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                End If
                updties = updties + 1
                is_product_sel = is_product_sel + 1
            End If
        Next

        '02/03/2015
        If SK_FrmCusparty.Check2.Checked = True Then
            chkso = 1
        Else
            chkso = 0
        End If

        ' The Check1 state chosen in the dialog is written back, so the next run opens with
        ' the same choice.
        If SK_FrmCusparty.Check1.Checked = True Then
            get_adv = True
            sel1 = "update internalpara set FieldValue1=1 where FieldName1='rptmultyyearstockledger'"
            con.Execute(sel1)
        Else
            get_adv = False
            sel1 = "update internalpara set FieldValue1=0 where FieldName1='rptmultyyearstockledger'"
            con.Execute(sel1)
        End If

        boolselall1 = False
        isdatasetempty = False

        count_multyear = 0

        Call preMultiYear(con.ConnectionString, D_pwd, WArea1)

        '18/05/2020
        sel1 = "Select FieldValue1 from internalpara where FieldName1='rptadvdevmsgstockledger'"
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(sel1, con, 3, -1)
        If rs.State = 1 Then
            If rs.EOF = False Then
                If rs.RecordCount > 0 Then
                    adv_dev_note = rs.Fields("FieldValue1").Value
                End If
            End If
        End If

        ' The notice appears while the setting is 1. Choosing the second button, the one that
        ' disables the message, returns 2 and stores 0, so it is not shown on later runs.
        If adv_dev_note = 1 Then
            Dim MsgLablejk As New TextStylejk
            Dim Point13jk As New Font("Consolas", 13, FontStyle.Bold)
            Dim MsgText1 As New TextStylejk
            Dim ButtonText As String
            Dim BtnReturnedValjk As Integer
            Dim MsgTextjk1 As String
            MsgLablejk.Font = detailpad
            MsgLablejk.ForColor = Color.White
            MsgLablejk.TextAlign = ContentAlignment.TopLeft
            MsgText1.Font = Point13jk
            MsgText1.ForColor = Color.DarkRed
            MsgText1.TextAlign = ContentAlignment.TopLeft

            msgtext2 = ""

            msgtext2 = Space(5) & "New Update!!! " & vbCr & Space(5) _
            & "Now, You Can See Stock Ledger For Multi Year, " & vbCr & Space(5) _
            & "On A Single Click. "

            MsgTextjk1 = msgtext2

            ButtonText = "&Ok,&Got It! Now Disable This Msg"
            '31/07/2021
            BtnReturnedValjk = ShowCustomeMsgBoxJK(MsgTextjk1, ButtonText, "Update Information", "", "1", enmMsgBoxStyle.MsgInfo, 30, MsgLablejk, MsgText1)

            If BtnReturnedValjk = 2 Then
                sel1 = "update internalpara set FieldValue1=0 where FieldName1='rptadvdevmsgstockledger'"
                con.Execute(sel1)
            End If

        End If

        ' isdatasetempty is set True when temp333 has at least one row, and only then is the
        ' year picker shown.
        Dim sql1 As String = "SELECT dstring,pno,barcodepno,mfg,packing FROM temp333"

        rs = New ADODB.Recordset
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(sql1, con, 3, -1)
        If rs.EOF = False Then
            If rs.RecordCount > 0 Then
                isdatasetempty = True
            Else
                isdatasetempty = False
            End If
        Else
            isdatasetempty = False
        End If

        ' If multi-year is not ticked, the year picker is skipped even when temp333 has rows,
        ' and the stored setting is written back as 0.
        If get_adv = False Then
            isdatasetempty = False
            sel1 = "update internalpara set FieldValue1=0 where FieldName1='rptmultyyearstockledger'"
            con.Execute(sel1)
        End If

        If dt1 = "" Then
            CloseStockLedgerConnections(con, array1)
            Exit Function
        End If

        Dim filterby_groupwise As Int32 = 0
        Dim duration2 As String = ""

        ' Ticked companies from grid 3 go into duration2 as an unquoted list. Any tick sets
        ' filterby_groupwise to 1, which switches the product lists below to products of those
        ' companies.
        For j = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(j, 1) = 1 Then
                If duration2 = "" Then
                    duration2 = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(j, 3)
                Else
                    duration2 = duration2 & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(j, 3)
                End If
                filterby_groupwise = 1
            End If
        Next

        rs = New ADODB.Recordset
        rs = Nothing
        rs = New ADODB.Recordset
        ' The current company's yearfrom and yearto fill the last entry of array2 and array3,
        ' formatted day first, so FrmDateX and ToDateX no longer hold the report range from
        ' here until they are rebuilt.
        rs.Open("Select * From Company", con, 3, -1)
        FrmDateX = Format(rs.Fields("yearfrom").Value, "dd/MM/yyyy")
        ToDateX = Format(rs.Fields("yearto").Value, "dd/MM/yyyy")
        If IsNothing(rs) = False Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If

        ' When temp333 has rows and multi-year is ticked, a year picker opens and the ticked
        ' years become arrays of matching size. array1 holds one open connection per year,
        ' array2 the from date and array3 the to date. ReDim with an upper bound of
        ' count_multyear gives count_multyear + 1 slots. For example, two ticked years fill
        ' slots 0 and 1 from grid columns 6, 3 and 4, and slot 2 gets the current database
        ' with its company year.
        If isdatasetempty = True Then

            Dim fr5_2 As String = "ORGANISATION INFO,FROM YEAR,TO YEAR,FYEAR,CONSTR"
            Dim str5 As String = "3000,1500,1500,1,1"
            Dim Fo5 As String = "1,1,1,1,1"
            Dim fr5 As String = "SELECT dstring,ddate1,ddate2,mfg,packing,netrate FROM temp333 order by netrate "
            Dim caption33 As String = "Select Invoice Type Report"

            Sk_LoadCusparty(fr5, 0, fr5_2, str5, Fo5, 1, con, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, caption33, "", "", False)

            If SK_FrmCusparty.cbCheckReject.Checked = True Then CloseStockLedgerConnections(con, array1) : Exit Function

            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                CloseStockLedgerConnections(con, array1)
                Exit Function
            End If

            If SK_FrmCusparty.MSHFlexGrid1.Rows > 1 Then

                If IsDBNull(array1) = False And IsNothing(array1) = False Then
                    For j = LBound(array1) To UBound(array1)
                        array1(j).Close()
                    Next
                End If
                For i0 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If Val(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i0, 1)) > 0 Then
                        count_multyear = count_multyear + 1
                        boolselall1 = True
                    End If
                Next

                ' The extra slot at index count_multyear is always filled with the current
                ' database below, so the current year is always the last entry.
                ReDim array1(count_multyear), array2(count_multyear), array3(count_multyear)

                If count_multyear > 0 Then
                    Dim cntr As Object
                    cntr = 0

                    For i0 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If Val(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i0, 1)) > 0 Then

                            driveconn = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i0, 6)
                            array1(cntr) = New ADODB.Connection

                            array1(cntr).Open(driveconn)

                            array2(cntr) = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i0, 3)
                            array3(cntr) = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i0, 4)

                            cntr = cntr + 1

                        End If
                    Next

                    array1(cntr) = New ADODB.Connection

                    array1(cntr).Open(con.ConnectionString)

                    array2(cntr) = FrmDateX
                    array3(cntr) = ToDateX

                Else
                    array1(0) = New ADODB.Connection

                    array1(0).Open(con.ConnectionString)

                    '5/03/2011
                    array2(0) = FrmDateX
                    array3(0) = ToDateX

                End If
            Else

                ReDim array2(0), array3(0), array1(0)

                array1(0) = New ADODB.Connection

                array1(0).Open(con.ConnectionString)

                '5/03/2011
                array2(0) = FrmDateX
                array3(0) = ToDateX

            End If
            FrmDateX = ""
            ToDateX = ""

            SK_FrmCusparty.Close()

        Else

            ' Without the year picker, the arrays hold a single entry: the current database
            ' and its company year bounds.
            ReDim array2(0), array3(0), array1(0)

            array1(0) = New ADODB.Connection

            array1(0).Open(con.ConnectionString)

            array2(0) = FrmDateX
            array3(0) = ToDateX
            FrmDateX = ""
            ToDateX = ""

        End If

        ' The report range is rebuilt in MM/dd/yyyy here because the branches above reused
        ' FrmDateX and ToDateX for the company year and then blanked them.
        FrmDateX = Format(cdt1, "MM/dd/yyyy")
        ToDateX = Format(cdt2, "MM/dd/yyyy")

        ' chkso comes from Check2, the batch selection option, and opens a second picker. Its
        ' ticks go into duration as quoted text, for example "'B12','B40'".
        If chkso = 1 Then

            If filterby_groupwise = 1 Then

                ' With a company filter, products are listed once per stock batch. Ticked rows
                ' replace dt1 with the codes in column 6 and add their batch from column 3.
                selectqry = "SELECT DISTINCT product.pname, stock.batchno, str(product.pack1) + ' X ' + str(product.pack2) as Packing, product.groupname,product.pno1 " & _
                            "FROM product LEFT JOIN stock ON product.pno1 = stock.pno1 where product.company in (" & duration2 & ") order by product.pname"
                i0 = "SELECT PRODUCT,BATCH NO,PACKING,GROUP,CODE"
                s = "3500,2500,1500,2000,1000"
                To1 = "1,1,1,1,1"

                SK_FrmCusparty.MSHFlexGrid1.Clear()
                caption1 = "Select Product Wise Report"

                Sk_LoadCusparty(selectqry, 0, i0, s, To1, 1, con, 1, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, caption1, "", "", False)

                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    CloseStockLedgerConnections(con, array1)
                    Exit Function
                End If

                dt1 = ""

                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    CloseStockLedgerConnections(con, array1)
                    Exit Function
                End If

                For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 1) = 1 Then
                        If duration = "" Then
                            duration = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 3) & "'"
                        Else
                            duration = duration & ",'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 3) & "'"
                        End If
                        If dt1 = "" Then
                            dt1 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 6)
                        Else
                            dt1 = dt1 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 6)
                        End If
                    End If
                Next

            Else

                ' Without a company filter, the batches offered come from stock and four
                ' detail tables for the already chosen products. UNION lists each batch number
                ' once.
                selectqry = "SELECT stock.batchno AS [BATCH] " & _
                            " FROM STOCK" & _
                            " WHERE PNO1" & _
                            " IN(" & dt1 & ")" & _
                            " UNION SELECT breakagedetail.batchno AS [BATCH]" & _
                            " FROM breakagedetail" & _
                            " WHERE PNO1" & _
                            " IN(" & dt1 & ")" & _
                            " UNION SELECT creditdetail.batchno AS [BATCH]" & _
                            " FROM creditdetail" & _
                            " WHERE PNO1" & _
                            " IN(" & dt1 & ")" & _
                            " UNION SELECT salesreturndetail.batchno AS [BATCH]" & _
                            " FROM salesreturndetail" & _
                            " WHERE PNO1" & _
                            " IN(" & dt1 & ")" & _
                            " UNION SELECT toutreturndetail.batchno AS [BATCH]" & _
                            " FROM  toutreturndetail" & _
                            " WHERE PNO1" & _
                            " IN(" & dt1 & ")" & _
                            " ORDER BY [BATCH]"

                i0 = "SELECT BATCH"
                s = "3000"
                k = "1"

                SK_FrmCusparty.MSHFlexGrid1.Clear()
                batchwisestockledgercaption = "Select Batch Wise Report"

                Sk_LoadCusparty(selectqry, 0, i0, s, k, 1, con, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, batchwisestockledgercaption, "", "", False)

                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    CloseStockLedgerConnections(con, array1)
                    Exit Function
                End If

                is_product_sel = 0

                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    CloseStockLedgerConnections(con, array1)
                    Exit Function
                End If

                For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 1) = 1 Then
                        If duration = "" Then
                            duration = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 2) & "'"
                        Else
                            duration = duration & ",'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 2) & "'"
                        End If
                        updties = updties + 1
                        is_product_sel = is_product_sel + 1
                    End If
                Next

            End If

        Else

            If filterby_groupwise = 1 Then

                selectqry = "SELECT product.pname, str(product.pack1) + ' X ' + str(product.pack2) as Packing, product.groupname,product.pno1 " & _
                             "FROM product  where product.company in (" & duration2 & ") order by product.pname"
                i0 = "SELECT PRODUCT,PACKING,GROUP,CODE"
                s = "3500,1500,2000,1000"
                To1 = "1,1,1,1"

                SK_FrmCusparty.MSHFlexGrid1.Clear()
                caption1 = "Select Product Wise Report"

                Sk_LoadCusparty(selectqry, 0, i0, s, To1, 1, con, 1, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, caption1, "", "", False)

                If SK_FrmCusparty.MSHFlexGrid1.Rows > 1 Then

                    dt1 = ""

                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                        Exit Function
                    End If

                    For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 1) = 1 Then
                            If dt1 = "" Then
                                dt1 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 5)
                            Else
                                dt1 = dt1 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 5)
                            End If
                        End If
                    Next

                End If

            End If

            ' A product list that is empty at this point shows a message and ends without
            ' running the report.
            If dt1 = "" Then
                MsgBox("Please Select Product !", MsgBoxStyle.Information)
                SK_FrmCusparty.Close()
                CloseStockLedgerConnections(con, array1)
                Exit Function
            End If

        End If

        SK_FrmCusparty.Close()

        '21/01/2024
        If con.State = 1 Then con.Close()

        '16/06/2022
        DispStack = DispStack + 1
        ' Slot 0 names the report with Version_1. Slots 1 to 12 hold the form, the dates, the
        ' selections and the flags, in the same form as the arguments passed to
        ' MRV_StockLedgerProduct.
        DispRecord(DispStack, 0) = "STOCK REPORT STOCK LEDGER|PMS|" & Version_1

        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = FrmDateX
        DispRecord(DispStack, 4) = ToDateX
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = dt1 '- product codes separated by comma
        DispRecord(DispStack, 8) = duration1
        DispRecord(DispStack, 9) = duration
        DispRecord(DispStack, 10) = CStr(filterby_groupwise)
        DispRecord(DispStack, 11) = CStr(digit2)
        DispRecord(DispStack, 12) = summaizetoppgrplevel_yesno

        MRV_StockLedgerProduct(myform, constring, FrmDateX, ToDateX, cdt1, cdt2, dt1, duration1, duration, filterby_groupwise, digit2, Sel_all_or_not, LoginOperator, array1, array2, array3, boolselall1, D_pwd, WArea, RptMenuPath, RptLegend, letterformat, duration2, summaizetoppgrplevel_yesno)

        '16/06/2022
        retval11.Clear()
        ' retval11 returns the stack position under key "1" and the record table under key
        ' "2".
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11

    End Function

    Private Sub CloseStockLedgerConnections(ByVal con As ADODB.Connection, ByVal conns() As ADODB.Connection)
        If con IsNot Nothing AndAlso con.State = 1 Then con.Close()
        If conns Is Nothing Then Exit Sub
        For Each c As ADODB.Connection In conns
            If c IsNot Nothing AndAlso c.State = 1 Then c.Close()
        Next
    End Sub

End Class
