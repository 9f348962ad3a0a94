Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class ReportEssNet
	
    ''' <summary>
    ''' Collects the stock ledger selection through the SK_FrmCusparty dialogs, stores the two
    ''' settings, opens one connection per chosen year and hands everything to the ledger builder.
    ''' It returns retval11 only when a report is built; every early exit returns Nothing. Under On
    ''' Error Resume Next, a failing statement is skipped and the next one runs.
    ''' </summary>
    Public Function MRV_StockLedgerProduct_MAIN_RUNNINGONLYTRANSACTED_15042021(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByRef cddt1 As Date, ByRef cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal D_pwd As String = "", Optional ByVal WArea1 As String = "", Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next
        Dim tmpCdt1DateAsOn As Date

        Dim sql11 As String
        Dim i As Object
        Dim strSQL As String
        Dim strdeclvalue As String
        Dim datefrom As String
        Dim dateto As String
        Dim tmpSelectedProduct As String
        Dim tmpCounter As Integer
        Dim tmpAllcompany As Integer
        Dim FilterAllTotal As String
        Dim FilterPno1 As String
        Dim AllProduct As String
        Dim PRODUCTCODE As String
        Dim TOPSTR As String
        Dim AllTotal As String
        Dim TopAll As String
        Dim FilterPartyWise As String
        Dim datasingle As String
        Dim strtempproductbatch As String
        Dim sqlstrparty As String
        Dim checkcash As Integer
        Dim tmpcalyear As Integer
        Dim tmpcalyear1 As String
        Dim strcheckproductAll As Integer
        Dim tmpFindDataAvailable As Boolean
        Dim tmpQueryProductList As String
        Dim tmpSelectedYear() As ADODB.Connection
        Dim tmp1() As Date
        Dim tmp2() As Date
        Dim freefont1 As Object
        Dim rsMaterialRcvVou As ADODB.Recordset

        Dim GetError As New clsPmsErrorLog
        Dim myrptcon As New ADODB.Connection
        myrptcon.Open(constring)

        ' Clears the output grid and captions before any dialog, so a run that ends early leaves
        ' the form empty.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.Text = ""
        myform.text = ""
        Dim AllDatesCondition As String

        rsMaterialRcvVou = New ADODB.Recordset

        ' Seeds the multi-year setting with 1 when no row exists or its value is null. The read at
        ' 161 and the updates at 295 and 371 need a row, because an UPDATE on a missing row
        ' changes nothing.
        strSQL = "SELECT FieldValue1 FROM internalpara where FieldName1='rptmultyyearstockledger'"
        rsMaterialRcvVou = Nothing
        rsMaterialRcvVou = New ADODB.Recordset
        rsMaterialRcvVou.Open(strSQL, myrptcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If rsMaterialRcvVou.EOF = False Then
            If rsMaterialRcvVou.RecordCount > 0 Then

                If IsDBNull(rsMaterialRcvVou.Fields("FieldValue1").Value) = False Then
                Else
                    strdeclvalue = "insert into internalpara(FieldName1,FieldValue1) values('rptmultyyearstockledger',1)"
                    myrptcon.Execute(strdeclvalue)
                End If
            Else
                strdeclvalue = "insert into internalpara(FieldName1,FieldValue1) values('rptmultyyearstockledger',1)"
                myrptcon.Execute(strdeclvalue)
            End If
        Else
            strdeclvalue = "insert into internalpara(FieldName1,FieldValue1) values('rptmultyyearstockledger',1)"
            myrptcon.Execute(strdeclvalue)
        End If
        If rsMaterialRcvVou.State = 1 Then
            rsMaterialRcvVou.Close()
        End If

        ' Same seeding for the one-time notice flag. A value of 1 means the notice at 326 is still
        ' shown.
        strSQL = "SELECT FieldValue1 FROM internalpara where FieldName1='rptadvdevmsgstockledger'"
        rsMaterialRcvVou = Nothing
        rsMaterialRcvVou = New ADODB.Recordset
        rsMaterialRcvVou.Open(strSQL, myrptcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If rsMaterialRcvVou.EOF = False Then
            If rsMaterialRcvVou.RecordCount > 0 Then

                If IsDBNull(rsMaterialRcvVou.Fields("FieldValue1").Value) = False Then
                Else
                    strdeclvalue = "insert into internalpara(FieldName1,FieldValue1) values('rptadvdevmsgstockledger',1)"
                    myrptcon.Execute(strdeclvalue)
                End If
            Else
                strdeclvalue = "insert into internalpara(FieldName1,FieldValue1) values('rptadvdevmsgstockledger',1)"
                myrptcon.Execute(strdeclvalue)
            End If
        Else
            strdeclvalue = "insert into internalpara(FieldName1,FieldValue1) values('rptadvdevmsgstockledger',1)"
            myrptcon.Execute(strdeclvalue)
        End If
        If rsMaterialRcvVou.State = 1 Then
            rsMaterialRcvVou.Close()
        End If


        strtempproductbatch = ""
        tmpSelectedProduct = ""
        tmpCounter = 0
        ' cdt1 and cdt2 are the working range. After the date dialog they are copied back to the
        ' ByRef arguments at 154, so the caller keeps the final dates.
        cdt1 = cddt1
        cdt2 = cddt2
        Dim recs1 As ADODB.Recordset

        ' calculate the dates------------------

        If UseReportDateUniv = False Then

            recs1 = New ADODB.Recordset
            strSQL = "SELECT yearfrom, yearto,prefix From company"
            recs1.Open(strSQL, myrptcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' Comparing a Date with "12:00:00 AM" converts the text to the default Date value, so
            ' this also catches dates that were never set.
            If Not (IsDate(cdt1) = True) Or cdt1 = "12:00:00 AM" Or Not (IsDate(cdt2) = True) Or cdt2 = "12:00:00 AM" Then

                ' When either date is missing, the range falls back to the year bounds on the
                ' first company row.
                cdt1 = recs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = recs1.Fields("yearto").Value
                cdt1.AddDays(+1)

                tmpCdt1DateAsOn = recs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)

            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            recs1.Close()

            ' A dialog result of 5 ends the routine before any selection list is shown.
            If Sk_CallDateDialog(constring, 1) = 5 Then CloseStockLedgerConnections(myrptcon, tmpSelectedYear) : Exit Function


        Else
            ' With the shared report dates, the dialog appears only when one of the dates is
            ' missing.
            If Not (IsDate(cdt1) = True) Or cdt1 = "12:00:00 AM" Or Not (IsDate(cdt2) = True) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 1) = 5 Then CloseStockLedgerConnections(myrptcon, tmpSelectedYear) : Exit Function
            End If

        End If


        ' Jet reads #...# date literals as month/day/year, so 5 April 2021 is written #04/05/2021#
        ' in the query at 187.
        datefrom = Format(cdt1, "MM/dd/yyyy")
        dateto = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2


        Dim tmpcheckstatusofChk11True As Boolean
        tmpcheckstatusofChk11True = False

        sql11 = "Select FieldValue1 from internalpara where FieldName1='rptmultyyearstockledger'"
        rsMaterialRcvVou = Nothing
        rsMaterialRcvVou = New ADODB.Recordset
        rsMaterialRcvVou.Open(sql11, myrptcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        If rsMaterialRcvVou.State = 1 Then
            If rsMaterialRcvVou.EOF = False Then
                If rsMaterialRcvVou.RecordCount > 0 Then
                    If Val(rsMaterialRcvVou.Fields("FieldValue1").Value.ToString()) > 0 Then
                        SK_FrmCusparty.Check1.Checked = True
                        tmpcheckstatusofChk11True = True
                    End If

                End If
            End If
        End If
        Dim tmpAllProductProperty As String
        AllProduct = "SELECT pname,pcode from party where accounttype=2 order by pname"
        AllDatesCondition = "1,1"
        AllTotal = "4000,1000"
        FilterAllTotal = "SELECT COMPANY,CODE"
        FilterPno1 = "SELECT product.pname As Product,party.pname As Company,product.groupname As Grp,Product.pno1 As Pno1, product.pno As Pno FROM product LEFT JOIN party ON product.company = party.pcode Order By Product.Pname"
        PRODUCTCODE = "PRODUCT NAME,COMPANY,GROUP,NO,CODE"
        TOPSTR = "3500,3500,2000,1000,1000"
        tmpAllProductProperty = "1,1,1,1,1"
        sqlstrparty = "SELECT 'BLANK' AS PNAME,0 AS PCODE FROM PARTY UNION SELECT PARTY.PNAME,PARTY.PCODE FROM PARTY WHERE PARTY.ACCOUNTTYPE IN(1,2,30) ORDER BY PNAME"
        tmpQueryProductList = "select pcode from purchase where purchase.sdate between # " & datefrom & "# and # " & dateto & "# union  select pcode from credit where credit.creditdate between # " & datefrom & "# and # " & dateto & "# union   select pcode from transferin where sdate between # " & datefrom & "# and # " & dateto & "# union  select pcode from hold where invdate between # " & datefrom & "# and # " & dateto & "# union select pcode from surplus where surplus.invdate between # " & datefrom & "# and # " & dateto & "# union select pcode from transferout where transferout.invdate between # " & datefrom & "# and # " & dateto & "# union  select pcode from sale where sale.invdate between # " & datefrom & "# and # " & dateto & "# union  select pcode from [sample] where [sample].invdate between # " & datefrom & "# and # " & dateto & "# union  select pcode from debit  where debit.creditdate between # " & datefrom & "# and # " & dateto & "# union  select pcode from breakage where breakage.invdate between # " & datefrom & "# and # " & dateto & "# union  select pcode from shortage where shortage.invdate between # " & datefrom & "# and # " & dateto & "# union  select pcode from replacein where replacein.creditdate between # " & datefrom & "# and # " & dateto & "# union  select pcode from replaceout where replaceout.invdate between # " & datefrom & "# and # " & dateto & "# union  select pcode from release where release.invdate between # " & datefrom & "# and # " & dateto & "# union  select pcode from pack where pack.invdate between # " & datefrom & "# and # " & dateto & "# union  select pcode from challan where challan.invdate between # " & datefrom & "# and # " & dateto & "# "
        ' Lists only parties whose code appears in at least one of these transaction tables within
        ' the chosen range. UNION drops repeated codes, and the right join keeps codes with no
        ' party row, giving them a null name.
        sqlstrparty = " select  party.pname, pquery.pcode from party right join (" & tmpQueryProductList & ") as pquery on party.pcode=pquery.pcode order by party.pname"

        TopAll = "3000,1000"
        FilterPartyWise = "SELECT PARTY,PCODE"
        tmpAllProductProperty = "1,1"

        Dim FilterNameSource As String
        FilterNameSource = "Select Product / Party / Company Wise"


        ' The two calls differ only in the flag after the zeros, which follows the saved
        ' multi-year choice read at 161.
        If tmpcheckstatusofChk11True = True Then
            Call Sk_LoadCusparty(FilterPno1, 0, PRODUCTCODE, TOPSTR, tmpAllProductProperty, 1, myrptcon, 0, "", "Show Multi Year Stock Ledger", sqlstrparty, 0, FilterPartyWise, TopAll, datasingle, 1, myrptcon, AllProduct, 0, FilterAllTotal, AllTotal, AllDatesCondition, 1, myrptcon, "INCLUDE OP QTY IN [IN TOTAL]", 1, "", "3000", "1", 1, myrptcon, "", 0, 0, 0, 0, 0, 0, 0, True, FilterNameSource, "", "SHOW BATCH SELECTION", False)
        Else
            Call Sk_LoadCusparty(FilterPno1, 0, PRODUCTCODE, TOPSTR, tmpAllProductProperty, 1, myrptcon, 0, "", "Show Multi Year Stock Ledger", sqlstrparty, 0, FilterPartyWise, TopAll, datasingle, 1, myrptcon, AllProduct, 0, FilterAllTotal, AllTotal, AllDatesCondition, 1, myrptcon, "INCLUDE OP QTY IN [IN TOTAL]", 1, "", "3000", "1", 1, myrptcon, "", 0, 0, 0, 0, 0, 0, 0, False, FilterNameSource, "", "SHOW BATCH SELECTION", False)

        End If


        ' A checked cbCheckReject ends the routine with nothing built and Nothing returned.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            CloseStockLedgerConnections(myrptcon, tmpSelectedYear)
            Exit Function

        Else



            If SK_FrmCusparty.MSHFlexGrid4.Rows > 1 Then
                strcheckproductAll = 0
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
                    strcheckproductAll = 1
                End If

            End If
            tmpAllcompany = 0

            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                CloseStockLedgerConnections(myrptcon, tmpSelectedYear)
                Exit Function

            End If

            ' A 1 in column 1 marks a ticked row. Column 5 of each ticked row is appended to a
            ' comma-separated list.
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If tmpSelectedProduct = "" Then
                        tmpSelectedProduct = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)
                    Else
                        tmpSelectedProduct = tmpSelectedProduct & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)

                    End If
                    tmpCounter = tmpCounter + 1
                    tmpAllcompany = tmpAllcompany + 1


                End If

            Next 'i

            ' With nothing ticked, every row is taken, so three unticked rows give a list of all
            ' three codes rather than an empty list.
            If tmpAllcompany = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

                    If tmpSelectedProduct = "" Then
                        tmpSelectedProduct = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)
                    Else
                        tmpSelectedProduct = tmpSelectedProduct & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)

                    End If
                    tmpCounter = tmpCounter + 1


                Next 'i
            End If

            sqlstrparty = ""

            tmpAllcompany = 0
            ' A header-only party grid ends the routine. Unlike products, ticking no party leaves
            ' sqlstrparty empty, with no fallback to all parties.
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                CloseStockLedgerConnections(myrptcon, tmpSelectedYear)
                Exit Function

            End If

            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                    If sqlstrparty = "" Then
                        sqlstrparty = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        sqlstrparty = sqlstrparty & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)

                    End If
                    tmpCounter = tmpCounter + 1
                    tmpAllcompany = tmpAllcompany + 1


                End If

            Next 'i

            If SK_FrmCusparty.Check2.Checked = True Then
                checkcash = 1
            Else
                checkcash = 0
            End If
            Dim copiesBlankProduct As Boolean
            copiesBlankProduct = False


            ' Saves the multi-year tick so the next run opens with the same choice.
            ' copiesBlankProduct keeps it for the check at 369.
            If SK_FrmCusparty.Check1.Checked = True Then
                copiesBlankProduct = True
                sql11 = "update internalpara set FieldValue1=1 where FieldName1='rptmultyyearstockledger'"
                myrptcon.Execute(CommandText:=sql11)
            Else
                copiesBlankProduct = False
                sql11 = "update internalpara set FieldValue1=0 where FieldName1='rptmultyyearstockledger'"
                myrptcon.Execute(CommandText:=sql11)
            End If

            Dim tmpMultiyearFlag As Boolean

            tmpMultiyearFlag = False
            tmpFindDataAvailable = False
            Dim tmpCounterQty As Object
            Dim tmpquery12 As Object
            tmpCounterQty = 0

            Call preMultiYear(myrptcon.ConnectionString, D_pwd, WArea1)


            sql11 = "Select FieldValue1 from internalpara where FieldName1='rptadvdevmsgstockledger'"
            rsMaterialRcvVou = Nothing
            rsMaterialRcvVou = New ADODB.Recordset
            rsMaterialRcvVou.Open(sql11, myrptcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            If rsMaterialRcvVou.State = 1 Then
                If rsMaterialRcvVou.EOF = False Then
                    If rsMaterialRcvVou.RecordCount > 0 Then
                        tmpquery12 = rsMaterialRcvVou.Fields("FieldValue1").Value
                    End If
                End If
            End If
            ' Button 2 turns the notice off for later runs by storing 0. Button 1 leaves the flag
            ' at 1, so the notice shows again next time.
            If tmpquery12 = 1 Then
                Dim msgsettings1 As New TextStylejk
                Dim title1freefont As New System.Drawing.Font("Consolas", 13, System.Drawing.FontStyle.Bold)
                Dim title2freefont As New TextStylejk
                msgsettings1.Font = freefont1
                msgsettings1.ForColor = System.Drawing.Color.White
                msgsettings1.TextAlign = System.Drawing.ContentAlignment.TopLeft
                title2freefont.Font = title1freefont
                title2freefont.ForColor = System.Drawing.Color.DarkRed
                title2freefont.TextAlign = System.Drawing.ContentAlignment.TopLeft

                Dim tempmyfreemsg As String
                Dim tempmyfreemsgbutton As String
                tempmyfreemsg = ""
                tempmyfreemsg = Space(5) & "New Update!!! " + vbCr + Space(5) & "Now, You Can See Stock Ledger For Multi Year, " + vbCr + Space(5) & "On A Single Click. "

                tempmyfreemsgbutton = "&Ok,&Got It! Now Disable This Msg"
                Dim intfreeresult1 As Integer = JK_ModCustomeMsgBox.ShowCustomeMsgBoxJK(tempmyfreemsg, tempmyfreemsgbutton, "Update Information", "", "1", JK_ModCustomeMsgBox.enmMsgBoxStyle.MsgInfo, 30, msgsettings1, title2freefont)

                If intfreeresult1 = 2 Then
                    sql11 = "update internalpara set FieldValue1=0 where FieldName1='rptadvdevmsgstockledger'"
                    myrptcon.Execute(CommandText:=sql11)
                End If


            End If
            ' The year list is offered only when temp333 has rows after preMultiYear has run and
            ' the multi-year box was ticked.
            strSQL = "SELECT dstring,pno,barcodepno,mfg,packing FROM temp333"

            rsMaterialRcvVou = New ADODB.Recordset
            rsMaterialRcvVou = Nothing
            rsMaterialRcvVou = New ADODB.Recordset
            rsMaterialRcvVou.Open(strSQL, myrptcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            If rsMaterialRcvVou.EOF = False Then
                If rsMaterialRcvVou.RecordCount > 0 Then
                    tmpFindDataAvailable = True
                Else
                    tmpFindDataAvailable = False
                End If
            Else
                tmpFindDataAvailable = False
            End If

            ' An unticked box forces the single-year path even when temp333 has rows, and stores 0
            ' again.
            If copiesBlankProduct = False Then
                tmpFindDataAvailable = False
                sql11 = "update internalpara set FieldValue1=0 where FieldName1='rptmultyyearstockledger'"
                myrptcon.Execute(CommandText:=sql11)

            End If
            If tmpSelectedProduct = "" Then
                CloseStockLedgerConnections(myrptcon, tmpSelectedYear)
                Exit Function

            Else

                tmpcalyear = 0
                tmpcalyear1 = ""

                ' Ticked rows of the third grid give the company list used in product.company IN
                ' (...) at 525 and 605. tmpcalyear becomes 1 when at least one row is ticked.
                For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1

                    If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 1) = 1 Then
                        If tmpcalyear1 = "" Then
                            tmpcalyear1 = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                        Else
                            tmpcalyear1 = tmpcalyear1 & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)

                        End If
                        tmpcalyear = 1
                    End If

                Next 'i

                rsMaterialRcvVou = New ADODB.Recordset

                rsMaterialRcvVou = Nothing
                rsMaterialRcvVou = New ADODB.Recordset
                rsMaterialRcvVou.Open("Select * From Company", myrptcon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

                ' These dd/MM/yyyy year bounds of the current company feed tmp1 and tmp2, and are
                ' then cleared at 498 or 513. The report range itself is rebuilt from cdt1 and
                ' cdt2 at 519.
                datefrom = Format(rsMaterialRcvVou.Fields("yearfrom").Value, "dd/MM/yyyy")
                dateto = Format(rsMaterialRcvVou.Fields("yearto").Value, "dd/MM/yyyy")

                If Not IsNothing(rsMaterialRcvVou) = True Then
                    If rsMaterialRcvVou.State = 1 Then
                        rsMaterialRcvVou.Close()
                    End If
                    rsMaterialRcvVou = Nothing
                End If


                ' The year grid is filled from temp333 ordered by netrate. MSHFlexGrid1 is reused
                ' here, so its columns now have year meanings.
                If tmpFindDataAvailable = True Then

                    FilterPartyWise = "ORGANISATION INFO,FROM YEAR,TO YEAR,FYEAR,CONSTR"
                    TopAll = "3000,1500,1500,1,1"
                    AllDatesCondition = "1,1,1,1,1"
                    AllProduct = "SELECT dstring,ddate1,ddate2,mfg,packing,netrate FROM temp333 order by netrate "

                    Dim tmpOrgSelector As String
                    tmpOrgSelector = "Select Invoice Type Report"

                    Call Sk_LoadCusparty(AllProduct, 0, FilterPartyWise, TopAll, AllDatesCondition, 1, myrptcon, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, tmpOrgSelector, "", "", False)

                    If SK_FrmCusparty.cbCheckReject.Checked = True Then
                        CloseStockLedgerConnections(myrptcon, tmpSelectedYear)
                        Exit Function

                    Else
                        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                            CloseStockLedgerConnections(myrptcon, tmpSelectedYear)
                            Exit Function

                        End If

                        If SK_FrmCusparty.MSHFlexGrid1.Rows > 1 Then

                            If Not (IsDBNull(tmpSelectedYear) = True) And Not (IsNothing(tmpSelectedYear) = True) Then


                                For i = LBound(tmpSelectedYear) To UBound(tmpSelectedYear)


                                    tmpSelectedYear(i).Close()
                                Next 'i
                            End If

                            ' Counts ticked year rows by the numeric value of column 1, so blank
                            ' or non-numeric text counts as unticked.
                            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                                If Val(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1)) > 0 Then
                                    tmpCounterQty = tmpCounterQty + 1
                                    tmpMultiyearFlag = True
                                End If
                            Next 'i
                            ' Arrays are sized with tmpCounterQty as the upper bound, so they hold
                            ' one slot more than the ticked years. With two years ticked, indices
                            ' 0 and 1 take those years and index 2 takes the current company at
                            ' 475.
                            ReDim tmpSelectedYear(tmpCounterQty)
                            ReDim tmp1(tmpCounterQty)
                            ReDim tmp2(tmpCounterQty)

                            If tmpCounterQty > 0 Then
                                Dim tmpCountermulti12 As Object
                                Dim tmpMyConstring As Object
                                tmpCountermulti12 = 0


                                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                                    If Val(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1)) > 0 Then
                                        ' Columns 3, 4 and 6 of a ticked row are read as its from
                                        ' date, to date and connection string.
                                        tmpMyConstring = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 6)
                                        tmpSelectedYear(tmpCountermulti12) = New ADODB.ConnectionClass
                                        ' -1 is adConnectUnspecified, so each connection opens
                                        ' synchronously before its dates are stored.
                                        tmpSelectedYear(tmpCountermulti12).Open(tmpMyConstring, "", "", -1)

                                        ' tmp1 and tmp2 are Date arrays, so grid text and the
                                        ' dd/MM/yyyy strings are converted to Date under the
                                        ' current culture when stored.
                                        tmp1(tmpCountermulti12) = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                                        tmp2(tmpCountermulti12) = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 4)
                                        tmpCountermulti12 = tmpCountermulti12 + 1

                                    End If
                                Next 'i
                                ' The current company always takes the last slot, after every
                                ' ticked earlier year. It uses the year bounds read at 403.
                                tmpSelectedYear(tmpCountermulti12) = New ADODB.ConnectionClass
                                tmpSelectedYear(tmpCountermulti12).Open(myrptcon.ConnectionString, "", "", -1)
                                tmp1(tmpCountermulti12) = DateTime.ParseExact(datefrom, "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)
                                tmp2(tmpCountermulti12) = DateTime.ParseExact(dateto, "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)

                            Else
                                ' With no year ticked, the single slot holds a fresh connection to
                                ' the current database and its year bounds.
                                tmpSelectedYear(0) = New ADODB.ConnectionClass
                                tmpSelectedYear(0).Open(myrptcon.ConnectionString, "", "", -1)
                                tmp1(0) = datefrom
                                tmp2(0) = dateto
                            End If

                        Else
                            ReDim tmp1(0)
                            ReDim tmp2(0)
                            ReDim tmpSelectedYear(0)
                            tmpSelectedYear(0) = New ADODB.ConnectionClass
                            tmpSelectedYear(0).Open(myrptcon.ConnectionString, "", "", -1)
                            tmp1(0) = datefrom
                            tmp2(0) = dateto
                        End If
                    End If

                    datefrom = ""
                    dateto = ""

                    SK_FrmCusparty.Close()
                Else
                    ReDim tmp1(0)
                    ReDim tmp2(0)
                    ReDim tmpSelectedYear(0)

                    tmpSelectedYear(0) = New ADODB.ConnectionClass
                    tmpSelectedYear(0).Open(myrptcon.ConnectionString, "", "", -1)

                    tmp1(0) = datefrom
                    tmp2(0) = dateto

                    datefrom = ""
                    dateto = ""
                End If

            End If

            ' Restores the chosen range in MM/dd/yyyy after datefrom and dateto were reused for
            ' year bounds. This is the form recorded in DispRecord and passed to the ledger
            ' builder.
            datefrom = Format(cdt1, "MM/dd/yyyy")
            dateto = Format(cdt2, "MM/dd/yyyy")


            ' Check2 selects the batch path. Batch values are quoted because they go into a text
            ' IN list, for example 'B1','B2'.
            If checkcash = 1 Then
                If tmpcalyear = 1 Then
                    AllProduct = "SELECT DISTINCT product.pname, stock.batchno, str(product.pack1) + ' X ' + str(product.pack2) as Packing, product.groupname,product.pno1 FROM product LEFT JOIN stock ON product.pno1 = stock.pno1 where product.company in (" & tmpcalyear1 & ") order by product.pname"
                    PRODUCTCODE = "SELECT PRODUCT,BATCH NO,PACKING,GROUP,CODE"
                    TOPSTR = "3500,2500,1500,2000,1000"
                    tmpAllProductProperty = "1,1,1,1,1"
                    SK_FrmCusparty.MSHFlexGrid1.Clear()


                    FilterNameSource = "Select Product Wise Report"
                    Call Sk_LoadCusparty(AllProduct, 0, PRODUCTCODE, TOPSTR, tmpAllProductProperty, 1, myrptcon, 1, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, FilterNameSource, "", "", False)
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then

                        CloseStockLedgerConnections(myrptcon, tmpSelectedYear)
                        Exit Function
                    End If

                    ' Product codes picked earlier are dropped, so only products ticked in this
                    ' list reach the report.
                    tmpSelectedProduct = ""

                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                        Exit Function

                    End If


                    ' In this grid, column 3 is read as the batch and column 6 as the product code
                    ' for each ticked row.
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                            If strtempproductbatch = "" Then
                                strtempproductbatch = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3) & "'"
                            Else
                                strtempproductbatch = strtempproductbatch & ",'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3) & "'"

                            End If
                            If tmpSelectedProduct = "" Then
                                tmpSelectedProduct = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 6)
                            Else
                                tmpSelectedProduct = tmpSelectedProduct & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 6)

                            End If
                        End If
                    Next 'i

                    If tmpSelectedProduct = "" Then
                        MsgBox("Please Select Product !", MsgBoxStyle.Information)
                        SK_FrmCusparty.Close()
                        CloseStockLedgerConnections(myrptcon, tmpSelectedYear)
                        Exit Function
                    End If

                Else
                    ' Batches come from stock and four detail tables for the chosen products.
                    ' UNION removes repeats, so a batch seen in several tables appears once.
                    strSQL = "SELECT stock.batchno AS [BATCH]  FROM STOCK WHERE PNO1 IN(" & tmpSelectedProduct & ") UNION SELECT breakagedetail.batchno AS [BATCH] FROM breakagedetail WHERE PNO1 IN(" & tmpSelectedProduct & ") UNION SELECT creditdetail.batchno AS [BATCH] FROM creditdetail WHERE PNO1 IN(" & tmpSelectedProduct & ") UNION SELECT salesreturndetail.batchno AS [BATCH] FROM salesreturndetail WHERE PNO1 IN(" & tmpSelectedProduct & ") UNION SELECT toutreturndetail.batchno AS [BATCH] FROM  toutreturndetail WHERE PNO1 IN(" & tmpSelectedProduct & ") ORDER BY [BATCH]"

                    PRODUCTCODE = "SELECT BATCH"
                    TOPSTR = "3000"
                    tmpAllProductProperty = "1"
                    SK_FrmCusparty.MSHFlexGrid1.Clear()

                    FilterNameSource = "Select Batch Wise Report"

                    Call Sk_LoadCusparty(strSQL, 0, PRODUCTCODE, TOPSTR, tmpAllProductProperty, 1, myrptcon, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, FilterNameSource, "", "", False)
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then

                        CloseStockLedgerConnections(myrptcon, tmpSelectedYear)
                        Exit Function
                    End If
                    tmpAllcompany = 0

                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                        Exit Function

                    End If


                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                            If strtempproductbatch = "" Then
                                strtempproductbatch = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                            Else
                                strtempproductbatch = strtempproductbatch & ",'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"

                            End If
                            tmpCounter = tmpCounter + 1
                            tmpAllcompany = tmpAllcompany + 1
                        End If
                    Next 'i
                End If

            Else
                If tmpcalyear = 1 Then
                    AllProduct = "SELECT product.pname, str(product.pack1) + ' X ' + str(product.pack2) as Packing, product.groupname,product.pno1 FROM product  where product.company in (" & tmpcalyear1 & ") order by product.pname"
                    PRODUCTCODE = "SELECT PRODUCT,PACKING,GROUP,CODE"
                    TOPSTR = "3500,1500,2000,1000"
                    tmpAllProductProperty = "1,1,1,1"
                    SK_FrmCusparty.MSHFlexGrid1.Clear()


                    FilterNameSource = "Select Product Wise Report"

                    Call Sk_LoadCusparty(AllProduct, 0, PRODUCTCODE, TOPSTR, tmpAllProductProperty, 1, myrptcon, 1, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, FilterNameSource, "", "", False)


                    tmpSelectedProduct = ""
                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                        CloseStockLedgerConnections(myrptcon, tmpSelectedYear)
                        Exit Function

                    End If
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1


                        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then

                            If tmpSelectedProduct = "" Then
                                tmpSelectedProduct = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)
                            Else
                                tmpSelectedProduct = tmpSelectedProduct & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 5)

                            End If
                        End If
                    Next 'i

                End If

                If tmpSelectedProduct = "" Then
                    MsgBox("Please Select Product !", MsgBoxStyle.Information)
                    SK_FrmCusparty.Close()
                    CloseStockLedgerConnections(myrptcon, tmpSelectedYear)

                    Exit Function

                End If
            End If

            SK_FrmCusparty.Close()

            ' The shared connection is closed before the builder runs. From here on, work goes
            ' through constring and the connections in tmpSelectedYear.
            If myrptcon.State = 1 Then
                myrptcon.Close()
            End If

            ' DispStack is passed ByVal, so the new depth reaches the caller only through
            ' retval11. DispRecord holds an array reference, so its new row is written into the
            ' caller's array.
            DispStack = DispStack + 1

            ' Slots 0 to 11 hold the report tag and every selection, in the same order as the
            ' arguments of the call at 668.
            DispRecord(DispStack, 0) = "STOCK REPORT STOCK LEDGER|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = datefrom
            DispRecord(DispStack, 4) = dateto
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = tmpSelectedProduct
            DispRecord(DispStack, 8) = sqlstrparty
            DispRecord(DispStack, 9) = strtempproductbatch
            DispRecord(DispStack, 10) = CStr(tmpcalyear)
            DispRecord(DispStack, 11) = CStr(strcheckproductAll)

            ' datefrom and dateto carry the chosen range. tmp1 and tmp2 carry each year's bounds,
            ' with one entry per connection in tmpSelectedYear.
            Call MRV_StockLedgerProduct(myform, constring, datefrom, dateto, cdt1, cdt2, tmpSelectedProduct, sqlstrparty, strtempproductbatch, tmpcalyear, strcheckproductAll, LoginOperator, tmpSelectedYear, tmp1, tmp2, tmpMultiyearFlag, D_pwd, WArea, RptMenuPath, RptLegend, letterformat)

            ' retval11 is not local, so it is cleared before reuse. Key "1" holds the stack depth
            ' and key "2" the record array.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            Return retval11
        End If

    End Function

End Class
