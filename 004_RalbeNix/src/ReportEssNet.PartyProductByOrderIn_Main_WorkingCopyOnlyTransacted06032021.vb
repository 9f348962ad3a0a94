Imports VB = Microsoft.VisualBasic
Imports System
Imports adodb
Imports System.Math
Imports System.Object
Imports System.Array
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Asks for a date range and a report type, lets the user pick parties, products and, when
    ''' there are any, salesmen, then runs one of five reports. Each run adds one row to DispRecord.
    ''' The function returns retval11, where key "1" is the new DispStack and key "2" is DispRecord.
    ''' A cancel at any dialog exits with no return value and adds no row.
    ''' </summary>
    Function PartyProductByOrderIn_Main_WorkingCopyOnlyTransacted06032021(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' A failing statement does not stop the function; execution continues with the next line.
        On Error Resume Next
        Dim counter
        Dim mshMain As clsPmsErrorLog
        mshMain = New clsPmsErrorLog
        Dim mshCon As Connection
        mshCon = New Connection
        mshCon.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.text = ""
        myform.text = ""
        Dim Party, oby, typestring, Product, SQL, SQL1, SQLSalesman As String
        Dim Pnme, Pno1, fldname2, fldlen, fldlen2, fldtype, fldtype2 As String
        Dim filldt1, filldt2, FilterCostcentrecode, ValTranst As String
        Dim CheckBatch, Sr, uidpty, StRadVsOrd As Integer
        Dim yearfromdt As Date
        Dim Recordpath As Recordset
        Recordpath = New Recordset
        cdt1 = cddt1
        cdt2 = cddt2
        Dim rsCompany As Recordset
        ' An unset Date equals midnight of the zero date, which is why CDate("12:00:00 AM") serves
        ' as the "no date given" test. In this branch the company year limits replace missing
        ' dates before the dialog is shown.
        If UseReportDateUniv = False Then
            rsCompany = New Recordset
            SQL = "SELECT yearfrom, yearto,prefix From company"
            rsCompany.Open(SQL, mshCon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM")) Then
                cdt1 = rsCompany.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsCompany.Fields("yearto").Value
                cdt1.AddDays(1)
                yearfromdt = rsCompany.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsCompany.Close()
            ' A dialog result of 5 ends the function before any query on the ranges runs.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                CloseRecordsetsAndConnection(mshCon, Recordpath)
                Exit Function
            End If
        Else
            ' With UseReportDateUniv set, the company table is not read and the dialog is shown
            ' only when a date is missing.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM")) Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    CloseRecordsetsAndConnection(mshCon, Recordpath)
                    Exit Function
                End If
            End If
        End If
        ' Month comes first regardless of the machine locale because these strings go between #
        ' marks in the SQL below. The fifth of November becomes "11/05/" followed by the
        ' four-digit year.
        filldt1 = Format(cdt1, "MM\/dd\/yyyy")
        filldt2 = Format(cdt2, "MM\/dd\/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        Dim OrdBatch As Integer = 0
        ' OrdBatch stays 0 when parameter2 has no SALEORDERBATCH row. Only a value of 1 lets the
        ' "with batch" option set CheckBatch.
        SQL = "select FieldValue1 from parameter2 where FieldName1=ucase(ltrim(rtrim('SALEORDERBATCH')))"
        Recordpath = Nothing
        Recordpath = New Recordset
        Recordpath.Open(SQL, mshCon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If (Recordpath.RecordCount > 0) Then
            OrdBatch = Recordpath.Fields("FieldValue1").Value
        End If
        If IsNothing(Recordpath) = False Then
            If Recordpath.State = 1 Then Recordpath.Close()
            Recordpath = Nothing
        End If
        Dim blnSalePending As Boolean = False
        Dim StRadExcOrd As Integer = 0
        Dim StRadPndOrd As Integer = 0
        Dim Minus_Bal As Integer = 0
        CheckBatch = 0
        ValTranst = ""
        FilterCostcentrecode = ""
        ' First dialog: one list of two report kinds. A grid cell in column 1 holding 1 marks a
        ' ticked row, here and in every grid read below.
        SQL = "|SL|Order Report(Pending And All),Order Vs Sale Report"
        Pnme = "Select"
        fldtype = "1"
        fldlen = "4000"
        Sk_LoadCusparty(SQL, 1, Pnme, fldlen, fldtype, 2, mshCon, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            CloseRecordsetsAndConnection(mshCon, Recordpath)
            Exit Function
        Else
            ' Row 2 ticked selects the path that lists parties and products from both orders and
            ' sales; StRadExcOrd = 1 also decides which report runs at the end.
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                StRadExcOrd = 1
            End If
            If StRadExcOrd = 1 Then
                ' The union also lists parties that have sales but no order in the range. pnme<>''
                ' drops rows where the left join found no party, because a null name fails the
                ' test.
                SQL = "select distinct pnme as Party,pcode from " &
               "(select distinct Party.pname as pnme,Party.pcode from orderin left join Party on orderin.pcode=Party.pcode where orderin.date between #" & filldt1 & "# And #" & filldt2 & "#  " &
               "union all" &
               " select distinct Party.pname as pnme,Party.pcode from Sale left join Party on Sale.pcode=Party.pcode where sale.invdate between #" & filldt1 & "# And #" & filldt2 & "# ) where pnme<>'' order by pnme"
                SQL1 = "select distinct pnme as Product,pno1 from " &
               "(select distinct Product.pname as pnme,Product.pno1 from" &
               " (orderin left join orderindetail on orderin.sno=orderindetail.sno)left join product on orderindetail.pno1=product.pno1 " &
               "where orderin.date between #" & filldt1 & "# And #" & filldt2 & "#  union all" &
                   " select distinct Product.pname as pnme,Product.pno1 from (Sale left join Saledetail on Sale.invno=Saledetail.invno)left join product on Saledetail.pno1=product.pno1 where sale.invdate between #" & filldt1 & "# And #" & filldt2 & "# ) where pnme<>'' order by pnme"

                Pnme = "Party Name, Party Code"
                Pno1 = "Product Name, Product No"
                fldtype = "1,1"
                fldlen = "4000,2000"
                typestring = "Select Party / Product Wise Report"
                Sk_LoadCusparty(SQL, 0, Pnme, fldlen, fldtype, 1, mshCon, 0, "", "", SQL1, 0, Pno1, fldlen, fldtype, 1, mshCon, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, typestring, "", "", False)
                If SK_FrmCusparty.cbCheckReject.Checked = True Then
                    CloseRecordsetsAndConnection(mshCon, Recordpath)
                    Exit Function
                End If
                ' A grid with only its header row means nothing matched the range, so there is
                ' nothing to choose from.
                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    MsgBox("User has aborted report preparation!", 64, "Report Cancel")
                    CloseRecordsetsAndConnection(mshCon, Recordpath)
                    Exit Function
                End If
                ' This path always shows negative pending balances and never uses batch detail or
                ' salesmen.
                Minus_Bal = 1
                CheckBatch = 0
                FilterCostcentrecode = ""
                blnSalePending = False
                Sr = 0
                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    CloseRecordsetsAndConnection(mshCon, Recordpath)
                    Exit Function
                Else
                    ' Party becomes the comma-separated column 3 values of the ticked rows; codes
                    ' 12 and 40 give "12,40". If nothing is ticked (Sr = 0), the loop below takes
                    ' every row, so an empty selection means all parties.
                    For counter = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(counter, 1) = 1 Then
                            If Party = "" Then
                                Party = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(counter, 3)
                            Else
                                Party = Party & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(counter, 3)
                            End If
                            uidpty = uidpty + 1
                            Sr = Sr + 1
                        End If
                    Next
                End If
                If Sr = 0 Then
                    For counter = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If Party = "" Then
                            Party = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(counter, 3)
                        Else
                            Party = Party & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(counter, 3)
                        End If
                        uidpty = uidpty + 1
                    Next
                End If
                Sr = 0
                If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                    CloseRecordsetsAndConnection(mshCon, Recordpath)
                    Exit Function
                Else
                    For counter = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(counter, 1) = 1 Then
                            If Product = "" Then
                                Product = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(counter, 3)
                            Else
                                Product = Product & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(counter, 3)
                            End If
                            uidpty = uidpty + 1
                            Sr = Sr + 1
                        End If
                    Next
                End If
                If Sr = 0 Then
                    For counter = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If Product = "" Then
                            Product = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(counter, 3)
                        Else
                            Product = Product & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(counter, 3)
                        End If
                        uidpty = uidpty + 1
                    Next
                End If
            Else
                ' Only parties with accounttype 1 and an order in the range are listed; the WHERE
                ' on party columns discards the unmatched rows that the right join would keep.
                SQL = "select DISTINCT(party.pname) as Party ,party.pcode as pcode from (party right join orderin on orderin.pcode=party.pcode)where party.accounttype=1 and OrderIn.date between  # " & filldt1 & "# and # " & filldt2 & "#  order by party.pname "
                ' batchno is selected too, so a product can appear once per distinct batch and the
                ' same product code can be collected more than once.
                SQL1 = "select distinct(product.pname) as Product,product.pno1 as pno1,OrderIndetail.batchno from ((product right join OrderIndetail on OrderIndetail.pno1=product.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno)where product.saleable=true and OrderIn.date between  # " & filldt1 & "# and # " & filldt2 & "# order by product.pname"
                ' Salesmen are party rows whose pcode matches orderin.salespersonno.
                SQLSalesman = "SELECT DISTINCT party.pname as party, party.pcode FROM party INNER JOIN orderin ON party.pcode=orderin.salespersonno where orderin.date between # " & filldt1 & "# and # " & filldt2 & "# ORDER BY party.pname"
                Pnme = "Party Name, Party Code"
                Pno1 = "Product Name, Product No"
                fldtype = "1,1"
                fldlen = "4000,2000"
                Recordpath = Nothing
                Recordpath = New Recordset
                ' This recordset stays open until after the option grids are read: its RecordCount
                ' decides both which dialog layout is shown and which grid holds the options.
                Recordpath.Open(SQLSalesman, mshCon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                fldname2 = "SELECT SALESMAN, NO"
                fldlen2 = "3500,1500"
                fldtype2 = "1,1"
                ' The order of these four options fixes the grid rows read below. Row 1 sets
                ' StRadVsOrd, row 2 sets CheckBatch, row 3 sets StRadPndOrd and row 4 sets
                ' Minus_Bal. Reordering the text changes which flag each tick sets.
                ValTranst = "SHOW PRODUCT SUMMARY,WITH BATCH,PENDING ORDER ONLY,SHOW PENDING QTY IN [-ve] ALSO"
                If Recordpath.RecordCount > 0 Then
                    typestring = "Select Party / Product / SalesMan Wise Report"
                    Sk_LoadCusparty(SQL, 0, Pnme, fldlen, fldtype, 1, mshCon, 0, "", "SALES MAN WISE REPORT", SQL1, 0, Pno1, fldlen, fldtype, 1, mshCon, SQLSalesman, 0, fldname2, fldlen2, fldtype2, 1, mshCon, ValTranst, 1, "", "3000", "1", 1, mshCon, "", 0, 0, 0, 0, 0, 0, 0, False, typestring, "", "", False)
                Else
                    typestring = "Select Party / Product Wise Report"
                    Sk_LoadCusparty(SQL, 0, Pnme, fldlen, fldtype, 1, mshCon, 0, "", "", SQL1, 0, Pno1, fldlen, fldtype, 1, mshCon, ValTranst, 1, "", "3000", "1", 1, mshCon, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, typestring, "", "", False)
                End If
                If SK_FrmCusparty.cbCheckReject.Checked = True Then
                    CloseRecordsetsAndConnection(mshCon, Recordpath)
                    Exit Function
                End If
                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    MsgBox("User has aborted report preparation!", 64, "Report Cancel")
                    CloseRecordsetsAndConnection(mshCon, Recordpath)
                    Exit Function
                End If
                StRadVsOrd = 0
                ' With salesmen listed, grid 3 holds the salesmen and the options move to grid 4.
                ' Without salesmen, the options are in grid 3.
                If Recordpath.RecordCount > 0 Then
                    If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(1, 1) = 1 Then
                        StRadVsOrd = 1
                    End If
                    ' A "with batch" tick is ignored unless the SALEORDERBATCH parameter is 1.
                    If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(2, 1) = 1 And OrdBatch = 1 Then
                        CheckBatch = 1
                    Else
                        CheckBatch = 0
                    End If
                    If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(3, 1) = 1 Then
                        StRadPndOrd = 1
                    End If
                    If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(4, 1) = 1 Then
                        ' In this path Minus_Bal stays 0 unless row 4 is ticked.
                        Minus_Bal = 1
                    End If
                Else
                    If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
                        StRadVsOrd = 1
                    End If
                    If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 And OrdBatch = 1 Then
                        CheckBatch = 1
                    Else
                        CheckBatch = 0
                    End If
                    If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(3, 1) = 1 Then
                        StRadPndOrd = 1
                    End If
                    If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(4, 1) = 1 Then
                        Minus_Bal = 1
                    End If
                End If
                Sr = 0
                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    CloseRecordsetsAndConnection(mshCon, Recordpath)
                    Exit Function
                Else
                    For counter = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(counter, 1) = 1 Then
                            If Party = "" Then
                                Party = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(counter, 3)
                            Else
                                Party = Party & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(counter, 3)
                            End If
                            uidpty = uidpty + 1
                            Sr = Sr + 1
                        End If
                    Next
                End If
                If Sr = 0 Then
                    For counter = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If Party = "" Then
                            Party = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(counter, 3)
                        Else
                            Party = Party & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(counter, 3)
                        End If
                        uidpty = uidpty + 1
                    Next
                End If
                Sr = 0
                If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                    CloseRecordsetsAndConnection(mshCon, Recordpath)
                    Exit Function
                Else
                    For counter = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(counter, 1) = 1 Then
                            If Product = "" Then
                                Product = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(counter, 3)
                            Else
                                Product = Product & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(counter, 3)
                            End If
                            ' Column 4 values are wrapped in single quotes and joined with commas,
                            ' giving a list such as 'A1','B7' that can be placed inside an SQL IN
                            ' (...). The list follows the same ticked-or-all rule as Product.
                            If FilterCostcentrecode = "" Then
                                FilterCostcentrecode = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(counter, 4) & "'"
                            Else
                                FilterCostcentrecode = FilterCostcentrecode & ",'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(counter, 4) & "'"
                            End If
                            uidpty = uidpty + 1
                            Sr = Sr + 1
                        End If
                    Next
                End If
                If Sr = 0 Then
                    For counter = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If Product = "" Then
                            Product = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(counter, 3)
                        Else
                            Product = Product & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(counter, 3)
                        End If
                        If FilterCostcentrecode = "" Then
                            FilterCostcentrecode = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(counter, 4) & "'"
                        Else
                            FilterCostcentrecode = FilterCostcentrecode & ",'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(counter, 4) & "'"
                        End If
                        uidpty = uidpty + 1
                    Next
                End If
                blnSalePending = False
                Sr = 0
                ' oby and blnSalePending are filled only when the salesman list was shown;
                ' otherwise oby stays empty and blnSalePending stays False.
                If Recordpath.RecordCount > 0 Then
                    If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
                        CloseRecordsetsAndConnection(mshCon, Recordpath)
                        Exit Function
                    Else
                        For counter = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(counter, 1) = 1 Then
                                If oby = "" Then
                                    oby = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(counter, 3)
                                Else
                                    oby = oby & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(counter, 3)
                                End If
                                uidpty = uidpty + 1
                                Sr = Sr + 1
                            End If
                        Next
                    End If
                    If Sr = 0 Then
                        For counter = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                            If oby = "" Then
                                oby = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(counter, 3)
                            Else
                                oby = oby & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(counter, 3)
                            End If
                            uidpty = uidpty + 1
                        Next
                    End If
                    If SK_FrmCusparty.Check1.Checked = True Then
                        blnSalePending = True
                    Else
                        blnSalePending = False
                    End If
                End If
            End If
            ' Both lists must end up non-empty. Reaching this exit adds no DispRecord row and
            ' returns no value.
            If Product = "" Or Party = "" Then
                CloseRecordsetsAndConnection(mshCon, Recordpath)
                Exit Function
            End If
            cddt1 = cdt1
            cddt2 = cdt2
            ' The salesman recordset is closed only here, after both of its RecordCount checks are
            ' done.
            If IsNothing(Recordpath) = False Then
                If Recordpath.State = 1 Then Recordpath.Close()
                Recordpath = Nothing
            End If
            ' Every branch below increments DispStack before writing, so the new row is DispStack
            ' + 1. DispRecord must already have room for it. Columns 0 to 12 always hold: title,
            ' form, connection string, the two formatted dates, the two dates as text, party list,
            ' product list, salesman list, pending flag, batch flag and column-4 filter.
            If StRadExcOrd = 1 Then
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Sale Report ALL," _
                          & " Order In Report, Pending Order Party/Product" _
                          & "|PMS|" & CStr(5)

                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = filldt1
                DispRecord(DispStack, 4) = filldt2
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = Party
                DispRecord(DispStack, 8) = Product
                DispRecord(DispStack, 9) = oby
                DispRecord(DispStack, 10) = CStr(blnSalePending)
                DispRecord(DispStack, 11) = CStr(CheckBatch)
                DispRecord(DispStack, 12) = FilterCostcentrecode
                MR_PartyProductByOrderInIncludingNonSettledProduct_WorkingCopyOnlyTransacted06032021(myform, constring, filldt1, filldt2, cdt1, cdt2, Party, Product, oby, blnSalePending, CheckBatch, FilterCostcentrecode, Minus_Bal, StRadExcOrd, LoginOperator, RptMenuPath, RptLegend, letterformat)
            Else
                ' StRadVsOrd and StRadPndOrd are only ever 0 or 1, so the four cases below cover
                ' every combination. Only the report routine called differs between them; the row
                ' written to DispRecord has the same layout in each.
                If StRadVsOrd = 1 And StRadPndOrd = 0 Then
                    DispStack = DispStack + 1
                    DispRecord(DispStack, 0) = "Sale Report ALL," _
                          & " Order In Report, Pending Order Party/Product" _
                          & "|PMS|" & CStr(5)
                    DispRecord(DispStack, 1) = myform
                    DispRecord(DispStack, 2) = constring
                    DispRecord(DispStack, 3) = filldt1
                    DispRecord(DispStack, 4) = filldt2
                    DispRecord(DispStack, 5) = CStr(cdt1)
                    DispRecord(DispStack, 6) = CStr(cdt2)
                    DispRecord(DispStack, 7) = Party
                    DispRecord(DispStack, 8) = Product
                    DispRecord(DispStack, 9) = oby
                    DispRecord(DispStack, 10) = CStr(blnSalePending)
                    DispRecord(DispStack, 11) = CStr(CheckBatch)
                    DispRecord(DispStack, 12) = FilterCostcentrecode
                    RG_ProductWiseOrder(myform, constring, filldt1, filldt2, cdt1, cdt2, Party, Product, oby, blnSalePending, CheckBatch, FilterCostcentrecode, Minus_Bal, LoginOperator, RptMenuPath, RptLegend, letterformat, False)
                Else
                    If StRadVsOrd = 1 And StRadPndOrd = 1 Then
                        DispStack = DispStack + 1

                        DispRecord(DispStack, 0) = "Sale Report ALL," _
                                  & " Order In Report, Pending Order Party/Product" _
                                  & "|PMS|" & CStr(5)

                        DispRecord(DispStack, 1) = myform
                        DispRecord(DispStack, 2) = constring
                        DispRecord(DispStack, 3) = filldt1
                        DispRecord(DispStack, 4) = filldt2
                        DispRecord(DispStack, 5) = CStr(cdt1)
                        DispRecord(DispStack, 6) = CStr(cdt2)
                        DispRecord(DispStack, 7) = Party
                        DispRecord(DispStack, 8) = Product
                        DispRecord(DispStack, 9) = oby
                        DispRecord(DispStack, 10) = CStr(blnSalePending)
                        DispRecord(DispStack, 11) = CStr(CheckBatch)
                        DispRecord(DispStack, 12) = FilterCostcentrecode
                        MR_ProductWisePendingOrder(myform, constring, filldt1, filldt2, cdt1, cdt2, Party, Product, oby, blnSalePending, CheckBatch, FilterCostcentrecode, LoginOperator, RptMenuPath, RptLegend, letterformat)
                    Else
                        If StRadPndOrd = 1 And StRadVsOrd = 0 Then
                            DispStack = DispStack + 1

                            DispRecord(DispStack, 0) = "Sale Report ALL," _
                                      & " Order In Report, Pending Order Party/Product" _
                                      & "|PMS|" & CStr(5)
                            DispRecord(DispStack, 1) = myform
                            DispRecord(DispStack, 2) = constring
                            DispRecord(DispStack, 3) = filldt1
                            DispRecord(DispStack, 4) = filldt2
                            DispRecord(DispStack, 5) = CStr(cdt1)
                            DispRecord(DispStack, 6) = CStr(cdt2)
                            DispRecord(DispStack, 7) = Party
                            DispRecord(DispStack, 8) = Product
                            DispRecord(DispStack, 9) = oby
                            DispRecord(DispStack, 10) = CStr(blnSalePending)
                            DispRecord(DispStack, 11) = CStr(CheckBatch)
                            DispRecord(DispStack, 12) = FilterCostcentrecode
                            MR_PendingPartyProductOrderIn(myform, constring, filldt1, filldt2, cdt1, cdt2, Party, Product, oby, blnSalePending, CheckBatch, FilterCostcentrecode, LoginOperator, RptMenuPath, RptLegend, letterformat)
                        Else
                            If StRadPndOrd = 0 And StRadVsOrd = 0 Then
                                DispStack = DispStack + 1

                                DispRecord(DispStack, 0) = "Sale Report ALL," _
                                          & " Order In Report, Pending Order Party/Product" _
                                          & "|PMS|" & CStr(5)

                                DispRecord(DispStack, 1) = myform
                                DispRecord(DispStack, 2) = constring
                                DispRecord(DispStack, 3) = filldt1
                                DispRecord(DispStack, 4) = filldt2
                                DispRecord(DispStack, 5) = CStr(cdt1)
                                DispRecord(DispStack, 6) = CStr(cdt2)
                                DispRecord(DispStack, 7) = Party
                                DispRecord(DispStack, 8) = Product
                                DispRecord(DispStack, 9) = oby
                                DispRecord(DispStack, 10) = CStr(blnSalePending)
                                DispRecord(DispStack, 11) = CStr(CheckBatch)
                                DispRecord(DispStack, 12) = FilterCostcentrecode
                                PartyProductByOrderIn(myform, constring, filldt1, filldt2, cdt1, cdt2, Party, Product, oby, blnSalePending, CheckBatch, FilterCostcentrecode, Minus_Bal, LoginOperator, RptMenuPath, RptLegend, letterformat)
                            End If
                        End If
                    End If
                End If
            End If

            ' DispStack and DispRecord are passed ByVal, so the caller sees the new stack count
            ' only through this collection.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            ' The connection opened at the start is closed here, after the report call has
            ' returned.
            mshCon.Close()
            Return retval11
        End If
    End Function
End Class
