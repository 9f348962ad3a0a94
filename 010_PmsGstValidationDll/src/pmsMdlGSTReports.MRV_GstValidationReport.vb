Imports System.Data.OleDb
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Partial Module pmsMdlGSTReports
    ''' <summary>
    ''' Runs each selected check on sale, credit, purchase and debit documents dated FromDate to
    ''' ToDate. Both ends are included because every query uses BETWEEN on the document date.
    ''' Each check fills its own DataTable and adds it to ds under a fixed name. When
    ''' gridorexcel is False, every non-empty result is then laid out one after another in
    ''' dtFinal, bound to dg, and coloured cell by cell. Checks 23, 26, 27 and 32, and the
    ''' tax-structure and batch listings at the end, look only at the invoices named in bill_no.
    ''' </summary>
    Private Sub MRV_GstValidationReport(ByVal dg As DataGridView, ByVal FromDate As Date, ByVal ToDate As Date, ByVal gridorexcel As Boolean, ByVal PBAR As ProgressBar, Optional ByVal ConnectionString As String = "", Optional ByVal wbkname As String = "", Optional ByVal RPTTYPE As Integer = 1, Optional ByVal frm2 As Object = Nothing, Optional ByVal EINVCETYPE As Boolean = False, Optional ByVal bill_no As String = "", Optional ByVal dtMn As DataTable = Nothing)
        ' Every runtime error in the rest of this method is skipped and execution continues
        ' with the next statement. If pmsFillTable throws, its assignment is skipped, so that
        ' check keeps the empty DataTable created just before it, shows nothing, and the run
        ' goes on. Any new code that relies on an earlier step having worked has to test for
        ' this itself.
        On Error Resume Next
        Dim cn As New OleDbConnection
        If ConnectionString = "" Then
            ' pmsOpenConnection prepares cn. Every pmsFillTable call below shares it, and the
            ' separate adapters use its connection string.
            Call pmsOpenConnection(cn)
        End If
        Dim dgg As New DataGridView
        If gridorexcel = True Then
            ' dg is passed ByVal, so pointing it at a new grid changes only this method's copy
            ' and leaves the caller's grid alone. With gridorexcel True the grid step at the
            ' end is skipped anyway.
            dg = Nothing
            dgg = New DataGridView
            dg = New DataGridView
            dg = dgg
        End If

        Dim spd100 As String = ""
        Dim spd1 As String = ""
        Dim spd2 As String = ""
        Dim spd3 As String = ""
        Dim spd4 As String = ""
        Dim spd5 As String = ""
        Dim spd6 As String = ""
        Dim spd7 As String = ""
        Dim spd8 As String = ""
        Dim spd9 As String = ""
        Dim spd10 As String = ""
        Dim spd11 As String = ""
        Dim spd12 As String = ""
        Dim spd13 As String = ""
        Dim spd14 As String = ""
        Dim spd15 As String = ""
        Dim spd16 As String = ""
        Dim spd17 As String = ""
        Dim spd18 As String = ""
        Dim spd19 As String = ""
        Dim spd20 As String = ""
        Dim spd21 As String = ""
        Dim spd22 As String = ""
        Dim spd23 As String = ""
        Dim spd24 As String = ""
        Dim spd25 As String = ""
        Dim spd26 As String = ""
        Dim spd27 As String = ""
        Dim spd28 As String = ""
        Dim spd29 As String = ""
        Dim spd30 As String = ""
        Dim spd31 As String = ""
        Dim spd32 As String = ""
        Dim spd33 As String = ""
        Dim spd34 As String = ""
        Dim spd35 As String = ""
        Dim spd36 As String = ""
        Dim spd37 As String = ""
        Dim spd38 As String = ""
        Dim spd39 As String = ""
        Dim spd40 As String = ""

        Dim dtacc As New DataTable
        Dim dtMst1 As New DataTable
        Dim dtMst2 As New DataTable
        Dim dtMst3 As New DataTable
        Dim dtMst4 As New DataTable
        Dim dtMst5 As New DataTable
        Dim dtMst6 As New DataTable
        Dim dtMst7 As New DataTable
        Dim dtMst8 As New DataTable
        Dim dtMst9 As New DataTable
        Dim dtMst10 As New DataTable
        Dim dtMst11 As New DataTable
        Dim dtMst12 As New DataTable
        Dim dtMst13 As New DataTable
        Dim dtMst14 As New DataTable
        Dim dtMst15 As New DataTable
        Dim dtMst16 As New DataTable
        Dim dtMst17 As New DataTable
        Dim dtCompany As New DataTable
        Dim dtMst22 As New DataTable
        Dim dtMst18 As New DataTable
        Dim dtMst19 As New DataTable
        Dim dtMst20 As New DataTable
        Dim dtMst23 As New DataTable
        Dim dtMst33 As New DataTable
        Dim dtMst26 As New DataTable
        Dim dtMst27 As New DataTable
        Dim dtMst28 As New DataTable
        Dim dtMst29 As New DataTable
        Dim dtMst30 As New DataTable
        Dim dtMst31 As New DataTable
        Dim dtMst32 As New DataTable
        Dim dtMst100 As New DataTable
        Dim ds As New DataSet
        Dim dgvr As DataRow
        Dim i, nm, cmpstcode, rowcnt, colc, cnt As Integer
        Dim r As Integer = 0
        Dim pb3 As Integer = 0
        Dim countv As Long = 0

        ' A check runs only when the value fetched for its number equals its label text
        ' exactly, character for character. That includes the double space in labels 5 and 6,
        ' the lower-case "Of" in label 2 and spellings such as "CONTANING" in label 19.
        ' Changing a label on either side turns that check off without any error.
        spd1 = CStr(MRV_SPD("1"))
        spd2 = CStr(MRV_SPD("2"))
        spd3 = CStr(MRV_SPD("3"))
        spd4 = CStr(MRV_SPD("4"))
        spd5 = CStr(MRV_SPD("5"))
        spd6 = CStr(MRV_SPD("6"))
        spd7 = CStr(MRV_SPD("7"))
        spd8 = CStr(MRV_SPD("8"))
        spd9 = CStr(MRV_SPD("9"))
        spd10 = CStr(MRV_SPD("10"))
        spd11 = CStr(MRV_SPD("11"))
        spd12 = CStr(MRV_SPD("12"))
        spd13 = CStr(MRV_SPD("13"))
        spd14 = CStr(MRV_SPD("14"))
        spd15 = CStr(MRV_SPD("15"))
        spd16 = CStr(MRV_SPD("16"))
        spd17 = CStr(MRV_SPD("17"))
        spd18 = CStr(MRV_SPD("18"))
        spd19 = CStr(MRV_SPD("19"))
        spd20 = CStr(MRV_SPD("20"))
        spd21 = CStr(MRV_SPD("21"))
        spd22 = CStr(MRV_SPD("22"))
        spd23 = CStr(MRV_SPD("23"))
        spd24 = CStr(MRV_SPD("24"))
        spd25 = CStr(MRV_SPD("25"))
        spd26 = CStr(MRV_SPD("26"))
        spd27 = CStr(MRV_SPD("27"))
        spd28 = CStr(MRV_SPD("28"))
        spd29 = CStr(MRV_SPD("29"))
        spd30 = CStr(MRV_SPD("30"))
        spd31 = CStr(MRV_SPD("31"))
        spd32 = CStr(MRV_SPD("32"))
        spd33 = CStr(MRV_SPD("33"))
        spd34 = CStr(MRV_SPD("34"))
        spd35 = CStr(MRV_SPD("35"))
        spd36 = CStr(MRV_SPD("36"))
        spd37 = CStr(MRV_SPD("37"))
        spd38 = CStr(MRV_SPD("38"))
        spd39 = CStr(MRV_SPD("39"))
        spd40 = CStr(MRV_SPD("40"))

        '---- tax structure master must exist before any check
        dtMst13.Clear()
        dtMst13.Columns.Clear()
        dtMst13.Dispose()
        dtMst13 = New DataTable
        Dim gstq As String = "SELECT taxplanstructure.StructureName AS mr FROM taxplanstructure "
        dtMst13 = pmsFillTable(gstq, cn)
        ' At least two structure rows are needed to continue. With zero or one, the message is
        ' shown and the method returns before any check runs or dg is changed. If the query
        ' itself fails, the table stays empty and the same exit is taken.
        If dtMst13.Rows.Count > 1 Then

        Else
            MsgBox("Tax Structure Master Is Not Created!!" & vbCrLf & " Plz Create First And Then Try The REport Again..", MsgBoxStyle.Information, "Exiting..")
            Exit Sub
        End If
        ' dtMst13 is used again by check 13, which creates a fresh table before filling it.
        dtMst13.Clear()
        dtMst13.Columns.Clear()
        dtMst13.Dispose()

        ' cnt holds the highest zero-based column index the combined grid needs. A check with
        ' rows raises it to its own column count minus one when that count is above cnt.
        ' Example: with 7 result columns and cnt at 4, cnt becomes 6, and dtFinal later gets
        ' seven columns named "1" to "7".
        cnt = 0
        ds.Tables.Clear()

        Dim codeq1, codeq2, codeq3, codeq4, codeq5, codeq6, codeq7, codeq8, gstq2, gstq3, actlist, invlist, intertaxq, partystate, prevpartystate, zerotaxq, taxlist, codeq9, codeq10, codeq11, codeq12, codeq13, codeq14, codeq15, codeq16 As String
        Dim unitdict As Dictionary(Of String, String)

        If spd1 = "1. LIST OF PARTY HAVING WRONG GST NO" Then
            dtMst1.Clear()
            dtMst1.Columns.Clear()
            dtMst1.Dispose()
            dtMst1 = New DataTable

            ' Dates are written as #MM/dd/yyyy# literals, which Jet reads as month/day/year
            ' whatever the regional settings are. Every query below depends on FromDate and
            ' ToDate keeping this format. This check takes only parties with accounttype 1 and
            ' a non-empty GST number that appear on a sale or a credit in the period.
            codeq1 = "SELECT distinct party.pname AS [PARTY NAME],party.pcode as PCODE,party.statecode AS  [STATE CODE],state AS [STATE NAME],party.pancardno as [PAN NO], party.bstno AS  [GST NO] FROM ( sale left join party on sale.pcode=party.pcode)left join statemaster on party.statecode=statemaster.statecode  where sale.invdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and PARTY.ACCOUNTTYPE=1 and party.bstno <>'' "
            codeq2 = "SELECT distinct party.pname AS [PARTY NAME],party.pcode as PCODE,party.statecode AS  [STATE CODE],state AS [STATE NAME],party.pancardno as [PAN NO], party.bstno AS  [GST NO] FROM ( Credit left join party on Credit.pcode=party.pcode)left join statemaster on party.statecode=statemaster.statecode  where Credit.Creditdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and PARTY.ACCOUNTTYPE=1 and party.bstno <>'' "

            ' Keeps a party when any of these holds:
            gstq = "SELECT distinct [PARTY NAME],PCODE,[STATE CODE],[STATE NAME],[PAN NO],[GST NO],'' as REMARKS from (" & codeq1 & vbCr & " union all " & vbCr & codeq2 & ") where (((isnull([GST NO])=false and [GST NO]<>'') and ( len([GST NO])<15 or len([GST NO])>15 )" _
                & " OR iif((isnull([GST NO])=false and len([GST NO])>0) AND (isnull([STATE CODE])=false and len([STATE CODE])>0)" _
                & " AND (isnull([PAN NO])=false and len([PAN NO])>0),[GST NO] NOT LIKE [STATE CODE] + [PAN NO] + '[0-9]Z[0-9A-Z]',False)) or" _
                & " (isnull([STATE CODE]) or len([STATE CODE])<=0) or (isnull([PAN NO]) or len([PAN NO])<=0))" _
                & " ORDER BY [PARTY NAME]"

            ' Holds the indexes of the rows that pass all three tests below. Those rows are
            ' removed afterwards, so only faulty parties remain. The starting size of 11 is
            ' replaced by the ReDim that follows.
            Dim wrngher(0 To 10) As Long
            pb3 = 0
            dtMst1 = pmsFillTable(gstq, cn)
            ' One slot per row, the most that can pass. With no rows this is the empty range 0
            ' To -1, which VB accepts.
            ReDim Preserve wrngher(0 To dtMst1.Rows.Count - 1)

            For countv = 0 To dtMst1.Rows.Count - 1
                ' The tests run in order and only the first failure is recorded. First the
                ' state code is compared with the first two characters of the trimmed GST
                ' number. Then the 13th character is tested against GSTIN_13th. Last, the 15th
                ' character is compared with GenerateCheckSum of every character before the
                ' last. Rows reaching here always have a non-empty GST number, because both
                ' source queries require bstno <> ''.
                If LTrim(RTrim(dtMst1.Rows(countv).Item("STATE CODE").ToString)) <> Mid(LTrim(RTrim(dtMst1.Rows(countv).Item("GST NO").ToString)), 1, 2) Then
                    dtMst1.Rows(countv).Item("remarks") = "Party Statecode in GSTIN is wrong."
                ElseIf Not Regex.IsMatch(Mid(LTrim(RTrim(dtMst1.Rows(countv).Item("GST NO").ToString)), 13, 1), GSTIN_13th) Then
                    dtMst1.Rows(countv).Item("remarks") = "13th Digit Of GSTIN Should Be Alpha Numeric, Which Not Match In Party GSTIN"
                ElseIf Not Mid(LTrim(RTrim(dtMst1.Rows(countv).Item("GST NO").ToString)), 15, 1).Equals(CStr(GenerateCheckSum(dtMst1.Rows(countv).Item("GST NO").ToString.Substring(0, dtMst1.Rows(countv).Item("GST NO").ToString.Length - 1)))) Then
                    dtMst1.Rows(countv).Item("remarks") = "Party GSTIN Is Wrong, Plz Verify."
                Else
                    ' A row that passes every test needs no correction, so it is marked for
                    ' removal; pb3 counts the marked rows.
                    wrngher(pb3) = countv
                    pb3 = pb3 + 1
                End If
            Next

            countv = 0
            ' Shrinks the array to the rows actually marked. With pb3 = 0 it becomes empty and
            ' the loop below does nothing.
            ReDim Preserve wrngher(0 To pb3 - 1)
            Do While countv <= pb3 - 1
                ' The marked indexes are in ascending order, and every removal shifts the
                ' later rows up by one. So the n-th removal, counting from 0, subtracts n.
                ' Example: marked rows 1, 3 and 4 are removed as RemoveAt(1), RemoveAt(2),
                ' RemoveAt(2).
                dtMst1.Rows.RemoveAt(wrngher(countv) - countv)
                countv = countv + 1
            Loop

            ' Only a check that returned rows can widen the combined grid.
            If dtMst1.Rows.Count > 0 Then
                If Val(dtMst1.Columns.Count) > cnt Then
                    cnt = dtMst1.Columns.Count - 1
                End If
            End If
            ' Table names inside ds must be unique, because adding a table whose name is
            ' already present throws.
            dtMst1.TableName = "WRONG GSTIN OF PARTY"
            ds.Tables.Add(dtMst1)
        End If

        If spd2 = "2. LIST Of SUPPLIER HAVING WRONG GST NO" Then
            dtMst2.Clear()
            dtMst2.Columns.Clear()
            dtMst2.Dispose()
            dtMst2 = New DataTable

            ' Same filter as check 1, for parties with accounttype 2 on purchases and debit
            ' notes.
            codeq1 = "SELECT distinct party.pname AS [PARTY NAME],party.pcode as PCODE,party.statecode AS  [STATE CODE],state AS [STATE NAME],party.pancardno as [PAN NO], party.bstno AS  [GST NO] FROM (PURCHASE left join party on PURCHASE.pcode=party.pcode)left join statemaster on party.statecode=statemaster.statecode where PURCHASE.Sdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and PARTY.ACCOUNTTYPE=2 and party.bstno <>'' "
            codeq2 = "SELECT distinct party.pname AS [PARTY NAME],party.pcode as PCODE,party.statecode AS  [STATE CODE],state AS [STATE NAME],party.pancardno as [PAN NO], party.bstno AS  [GST NO] FROM (DEBIT left join party on DEBIT.pcode=party.pcode)left join statemaster on party.statecode=statemaster.statecode where DEBIT.Creditdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and PARTY.ACCOUNTTYPE=2 and party.bstno <>'' "

            gstq = "SELECT distinct [PARTY NAME],PCODE,[STATE CODE],[STATE NAME],[PAN NO],[GST NO],'' as REMARKS from (" & codeq1 & vbCr & " union all " & vbCr & codeq2 & ") where (((isnull([GST NO])=false and [GST NO]<>'') and ( len([GST NO])<15 or len([GST NO])>15 )" _
                & " OR iif((isnull([GST NO])=false and len([GST NO])>0) AND (isnull([STATE CODE])=false and len([STATE CODE])>0)" _
                & " AND (isnull([PAN NO])=false and len([PAN NO])>0),[GST NO] NOT LIKE [STATE CODE] + [PAN NO] + '[0-9]Z[0-9A-Z]',False)) or" _
                & " (isnull([STATE CODE]) or len([STATE CODE])<=0) or (isnull([PAN NO]) or len([PAN NO])<=0))" _
                & " ORDER BY [PARTY NAME]"

            ' Same scheme as wrngher in check 1: indexes of rows that pass, which are then
            ' removed.
            Dim wrngher2(0 To 10) As Long
            pb3 = 0
            dtMst2 = pmsFillTable(gstq, cn)
            ReDim Preserve wrngher2(0 To dtMst2.Rows.Count - 1)

            For countv = 0 To dtMst2.Rows.Count - 1
                If LTrim(RTrim(dtMst2.Rows(countv).Item("STATE CODE").ToString)) <> Mid(LTrim(RTrim(dtMst2.Rows(countv).Item("GST NO").ToString)), 1, 2) Then
                    dtMst2.Rows(countv).Item("remarks") = "Supplier Statecode in GSTIN is wrong."
                ElseIf Not Regex.IsMatch(Mid(LTrim(RTrim(dtMst2.Rows(countv).Item("GST NO").ToString)), 13, 1), GSTIN_13th) Then
                    dtMst2.Rows(countv).Item("remarks") = "13th Digit Of GSTIN Should Be Alpha Numeric, Which Not Match In Supplier GSTIN"
                ElseIf Not Mid(LTrim(RTrim(dtMst2.Rows(countv).Item("GST NO").ToString)), 15, 1).Equals(CStr(GenerateCheckSum(dtMst2.Rows(countv).Item("GST NO").ToString.Substring(0, dtMst2.Rows(countv).Item("GST NO").ToString.Length - 1)))) Then
                    dtMst2.Rows(countv).Item("remarks") = "Supplier GSTIN Is Wrong, Plz Verify."
                Else
                    wrngher2(pb3) = countv
                    pb3 = pb3 + 1
                End If
            Next

            countv = 0
            ReDim Preserve wrngher2(0 To pb3 - 1)
            Do While countv <= pb3 - 1
                dtMst2.Rows.RemoveAt(wrngher2(countv) - countv)
                countv = countv + 1
            Loop

            If dtMst2.Rows.Count > 0 Then
                If Val(dtMst2.Columns.Count) > cnt Then
                    cnt = dtMst2.Columns.Count - 1
                End If
            End If
            dtMst2.TableName = "WRONG GSTIN OF SUPPLIER"
            ds.Tables.Add(dtMst2)
        End If

        If spd3 = "3. LIST OF PRODUCT WHICH HSN CODE IS NOT DEFINED" Then
            dtMst3.Clear()
            dtMst3.Columns.Clear()
            dtMst3.Dispose()
            dtMst3 = New DataTable

            ' A product is listed when it appears on a sale, credit, purchase or debit line in
            ' the period and its HSN code (ProdPack) is null, empty or "0".
            codeq1 = "SELECT distinct product.pname as PRODUCT,product.pno1 as PRODCODE, party.pname AS COMPANY, product.groupNAME as [GROUP NAME], product.ProdPack AS [HSN CODE] ,product.gstProdCategory AS [P CATEGORY2] FROM ((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE sale.invdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and (((product.ProdPack) Is Null Or (product.ProdPack)='' Or (product.ProdPack)='0'))  "
            codeq2 = "SELECT distinct product.pname as PRODUCT,product.pno1 as PRODCODE, party.pname AS COMPANY, product.groupNAME as [GROUP NAME], product.ProdPack AS [HSN CODE] ,product.gstProdCategory AS [P CATEGORY2] FROM ((Credit left join Creditdetail on Credit.Creditno=Creditdetail.Creditno) left join product on Creditdetail.pno1=product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE Credit.Creditdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and (((product.ProdPack) Is Null Or (product.ProdPack)='' Or (product.ProdPack)='0'))  "
            codeq3 = "SELECT distinct product.pname as PRODUCT,product.pno1 as PRODCODE, party.pname AS COMPANY, product.groupNAME as [GROUP NAME], product.ProdPack AS [HSN CODE] ,product.gstProdCategory AS [P CATEGORY2] FROM ((Purchase left join Purchasedetail on Purchase.sno=Purchasedetail.sno) left join product on Purchasedetail.pno1=product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE Purchase.sdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and (((product.ProdPack) Is Null Or (product.ProdPack)='' Or (product.ProdPack)='0'))  "
            codeq4 = "SELECT distinct product.pname as PRODUCT,product.pno1 as PRODCODE, party.pname AS COMPANY, product.groupNAME as [GROUP NAME], product.ProdPack AS [HSN CODE] ,product.gstProdCategory AS [P CATEGORY2] FROM ((Debit left join Debitdetail on Debit.Creditno=Debitdetail.Creditno) left join product on Debitdetail.pno1=product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE Debit.Creditdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and (((product.ProdPack) Is Null Or (product.ProdPack)='' Or (product.ProdPack)='0'))  "

            ' Category codes 1, 2, 3 and 5 are shown as text labels. The same IIF chain is
            ' repeated in checks 5, 6, 12, 16, 18 and 19, so a new code must be added to every
            ' copy. UNION ALL keeps duplicates from the four sources, and the outer DISTINCT
            ' removes them once.
            gstq = "SELECT distinct PRODUCT,PRODCODE,COMPANY, [GROUP NAME], [HSN CODE], IIF([P CATEGORY2]=2,'NIL RATED',IIF([P CATEGORY2]=3,'EXEMPTED',IIF([P CATEGORY2]=5,'ZERO RATED',IIF([P CATEGORY2]=1,'GST APPLICABLE')))) AS [P CATEGORY]  from (" & codeq1 & vbCr & " union all " & vbCr & codeq2 & " union all " & vbCr & codeq3 & " union all " & vbCr & codeq4 & ") where PRODUCT<>'' ORDER BY PRODUCT"

            dtMst3 = pmsFillTable(gstq, cn)
            If dtMst3.Rows.Count > 0 Then
                If Val(dtMst3.Columns.Count) > cnt Then
                    cnt = dtMst3.Columns.Count - 1
                End If
            End If
            dtMst3.TableName = "PRODCUT HAVING NO HSN"
            ds.Tables.Add(dtMst3)
        End If

        If spd4 = "4. REPORT FOR CREDIT/DEBIT WHOSE POSTINGINACCOUNT IS FALSE" Then
            dtMst4.Clear()
            dtMst4.Columns.Clear()
            dtMst4.Dispose()
            dtMst4 = New DataTable

            ' Lists every credit and debit note in the period whose PostingInAccount is False.
            ' The CDT- and DBT- prefixes keep a credit and a debit with the same number apart,
            ' both in the DISTINCT and in the grid.
            codeq1 = "Select 'CDT-'as doctype,'CDT-' & Credit.Creditno AS Creditno2,Format(Credit.Creditdate,'dd/MM/yy') as cdate,Credit.gross,Credit.prodtax,Credit.PostingInAccount,Credit.Creditdate as cdt2,Credit.csno FROM CREDIT WHERE CREDIT.CREDITDATE BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and Credit.PostingInAccount=False"
            codeq2 = "Select 'DBT-'as doctype,'DBT-' & Debit.Creditno AS Creditno2,Format(Debit.Creditdate,'dd/MM/yy') as cdate,Debit.gross,Debit.prodtax,Debit.PostingInAccount,Debit.Creditdate as cdt2,Debit.csno FROM Debit WHERE Debit.CREDITDATE BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and Debit.PostingInAccount=False"

            ' cdt2, csno and doctype come last in the select list and are there only for
            ' ordering.
            gstq = "SELECT distinct CREDITNO2 AS CREDITNO,cdate as CREDITDATE,GROSS,prodtax AS TAXAMT,POSTINGINACCOUNT,cdt2,csno,doctype from (" & codeq1 & vbCr & " union all " & vbCr & codeq2 & ") ORDER BY doctype,cdt2,csno"

            dtMst4 = pmsFillTable(gstq, cn)
            ' Removes the last three columns (doctype, csno, cdt2) by position. Most checks
            ' below follow this pattern. Helper columns used only for sorting must stay at the
            ' end of the select list, and in the number removed here; otherwise visible
            ' columns are dropped instead.
            dtMst4.Columns.RemoveAt(dtMst4.Columns.Count - 1)
            dtMst4.Columns.RemoveAt(dtMst4.Columns.Count - 1)
            dtMst4.Columns.RemoveAt(dtMst4.Columns.Count - 1)
            If dtMst4.Rows.Count > 0 Then
                If Val(dtMst4.Columns.Count) > cnt Then
                    cnt = dtMst4.Columns.Count - 1
                End If
            End If
            dtMst4.TableName = "CREDIT/DEBIT WHOSE POSTINGINACCOUNT IS FALSE"
            ds.Tables.Add(dtMst4)
        End If

        If spd5 = "5. REPORT  OF PRODUCT HAVING WRONG TAXPLAN IN RESPECT OF EXEMPTED/NIL/ZERO RATED PRODUCT" Then
            dtMst5 = New DataTable
            ' Names of tax plans in a tax structure whose rate is above 0.
            gstq = "SELECT taxplan.taxname FROM taxplanstructure INNER JOIN taxplan ON taxplanstructure.AccountNo = taxplan.account where taxplan.percent>0"
            taxlist = ""
            dtacc.Clear()
            dtacc = Nothing
            dtacc = New DataTable
            Dim joinstr As String
            ' A separate connection built from cn's connection string. Fill opens it for the
            ' query and closes it again, since it starts closed.
            Using na As New OleDbDataAdapter(gstq, New OleDbConnection(cn.ConnectionString.ToString))
                na.Fill(dtacc)
            End Using
            ' Builds a quoted SQL list of names with any embedded single quote doubled.
            ' Example: the names GST 5 and O'Tax become 'GST 5','O''Tax'. With no rows the
            ' join is empty and the list is '', which matches no tax name and keeps the IN
            ' clause valid.
            joinstr = String.Join("','", (From row In dtacc.Rows Select row.item("taxname").ToString.Replace("'", "''")).ToArray)
            taxlist = "'" & joinstr.ToString & "'"
            dtacc.Dispose()
            If taxlist = "" Or taxlist = "''" Then
                taxlist = "''"
            End If

            dtMst5.Clear()
            dtMst5.Columns.Clear()
            dtMst5.Dispose()
            dtMst5 = New DataTable

            ' Keeps lines of products in categories 2, 3 and 5; the outer query then keeps
            ' only those whose tax name is on the positive-rate list. Sale and purchase lines
            ' carry the tax name in taxper, credit and debit lines in taxtype. Purchases
            ' supply AUTOINC under the csno alias so that all four parts sort alike.
            codeq1 = "SELECT DISTINCT 1 as doctype,'SALE-' & sale.invno as INVNO2, Format(sale.invdate,'dd/MM/yy') AS INVDATE2, product.pname AS PRODUCT,product.gstProdCategory AS [P CATEGORY2], saledetail.taxper AS TAXNAME,sale.invdate AS BILLDATE,sale.csno FROM (sale INNER JOIN saledetail ON sale.invno = saledetail.invno) INNER JOIN product ON saledetail.pno1 = product.pno1 where sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and product.gstProdCategory in (2,3,5) "
            codeq2 = "SELECT DISTINCT 2 as doctype,'CDT-' & Credit.Creditno as INVNO2, Format(Credit.Creditdate,'dd/MM/yy') AS INVDATE2, product.pname AS PRODUCT,product.gstProdCategory AS [P CATEGORY2], Creditdetail.taxtype AS TAXNAME,Credit.Creditdate AS BILLDATE,Credit.csno FROM (Credit INNER JOIN Creditdetail ON Credit.Creditno = Creditdetail.Creditno) INNER JOIN product ON Creditdetail.pno1 = product.pno1 where Credit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and product.gstProdCategory in (2,3,5) "
            codeq3 = "SELECT DISTINCT 3 as doctype,'PUR-' & Purchase.sno as INVNO2, Format(Purchase.Sdate,'dd/MM/yy') AS INVDATE2, product.pname AS PRODUCT,product.gstProdCategory AS [P CATEGORY2], Purchasedetail.taxPER AS TAXNAME,Purchase.Sdate AS BILLDATE,Purchase.AUTOINC AS csno FROM (Purchase INNER JOIN Purchasedetail ON Purchase.Sno = Purchasedetail.Sno) INNER JOIN product ON Purchasedetail.pno1 = product.pno1 where Purchase.Sdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and product.gstProdCategory in (2,3,5) "
            codeq4 = "SELECT DISTINCT 4 as doctype,'DBT-' & Debit.Creditno as INVNO2, Format(Debit.Creditdate,'dd/MM/yy') AS INVDATE2, product.pname AS PRODUCT,product.gstProdCategory AS [P CATEGORY2], Debitdetail.taxtype AS TAXNAME,Debit.Creditdate AS BILLDATE,Debit.csno FROM (Debit INNER JOIN Debitdetail ON Debit.Creditno = Debitdetail.Creditno) INNER JOIN product ON Debitdetail.pno1 = product.pno1 where Debit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and product.gstProdCategory in (2,3,5) "

            ' doctype 1 to 4 orders sales, credits, purchases and debits, then by date and
            ' csno. BILLDATE, CSNO and doctype are removed after the fill.
            gstq = "SELECT distinct INVNO2 as INVNO,INVDATE2 AS INVDATE,PRODUCT, IIF([P CATEGORY2]=2,'NIL RATED',IIF([P CATEGORY2]=3,'EXEMPTED',IIF([P CATEGORY2]=5,'ZERO RATED',IIF([P CATEGORY2]=1,'GST APPLICABLE')))) AS [P CATEGORY],TAXNAME,BILLDATE,CSNO,doctype  from (" & codeq1 & vbCr & " union all " & vbCr & codeq2 & " union all " & vbCr & codeq3 & " union all " & vbCr & codeq4 & ") WHERE TAXNAME in (" & taxlist & ") ORDER BY doctype,billdate,csno,PRODUCT"

            dtMst5 = pmsFillTable(gstq, cn)
            dtMst5.Columns.RemoveAt(dtMst5.Columns.Count - 1)
            dtMst5.Columns.RemoveAt(dtMst5.Columns.Count - 1)
            dtMst5.Columns.RemoveAt(dtMst5.Columns.Count - 1)
            If dtMst5.Rows.Count > 0 Then
                If Val(dtMst5.Columns.Count) > cnt Then
                    cnt = dtMst5.Columns.Count - 1
                End If
            End If
            dtMst5.TableName = "NIL_EXEMPTED_ZERO RATED PRODUCTS HAVE TAX IN BILL"
            ds.Tables.Add(dtMst5)
        End If

        If spd6 = "6. REPORT  OF PRODUCT HAVING WRONG TAXPLAN IN RESPECT OF GST APPLICABLE PRODUCT" Then
            taxlist = ""
            dtMst6 = New DataTable
            ' Zero-rate tax names: those in a structure, plus those with no quantity tax
            ' (taxinqty = 0). The outer DISTINCT removes names found both ways.
            gstq = "Select distinct taxname from (SELECT taxplan.taxname FROM taxplanstructure INNER JOIN taxplan ON taxplanstructure.AccountNo = taxplan.account where taxplan.percent=0 union all SELECT taxplan.taxname FROM taxplan  where taxplan.percent=0 and taxinqty=0)"
            taxlist = ""
            dtacc.Clear()
            dtacc = Nothing
            dtacc = New DataTable
            Dim joinstr As String
            Using na As New OleDbDataAdapter(gstq, New OleDbConnection(cn.ConnectionString.ToString))
                na.Fill(dtacc)
            End Using
            joinstr = String.Join("','", (From row In dtacc.Rows Select row.item("taxname").ToString.Replace("'", "''")).ToArray)
            taxlist = "'" & joinstr.ToString & "'"
            dtacc.Dispose()
            If taxlist = "" Or taxlist = "''" Then
                taxlist = "''"
            End If

            dtMst6.Clear()
            dtMst6.Columns.Clear()
            dtMst6.Dispose()
            dtMst6 = New DataTable

            ' Here the products are in categories 0 and 1 or have none, and the outer filter keeps lines
            ' whose tax is on the zero-rate list.
            codeq1 = "SELECT DISTINCT 1 as doctype,'SALE-' & sale.invno as INVNO2, Format(sale.invdate,'dd/MM/yy') AS INVDATE2, product.pname AS PRODUCT,product.gstProdCategory AS [P CATEGORY2], saledetail.taxper AS TAXNAME,sale.invdate AS BILLDATE,sale.csno FROM (sale INNER JOIN saledetail ON sale.invno = saledetail.invno) INNER JOIN product ON saledetail.pno1 = product.pno1 where sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and (product.gstProdCategory in (0,1) OR gstProdCategory is null) "
            codeq2 = "SELECT DISTINCT 2 as doctype,'CDT-' & Credit.Creditno as INVNO2, Format(Credit.Creditdate,'dd/MM/yy') AS INVDATE2, product.pname AS PRODUCT,product.gstProdCategory AS [P CATEGORY2], Creditdetail.taxtype AS TAXNAME,Credit.Creditdate AS BILLDATE,Credit.csno FROM (Credit INNER JOIN Creditdetail ON Credit.Creditno = Creditdetail.Creditno) INNER JOIN product ON Creditdetail.pno1 = product.pno1 where Credit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and (product.gstProdCategory in (0,1) OR gstProdCategory is null) "
            codeq3 = "SELECT DISTINCT 3 as doctype,'PUR-' & Purchase.sno as INVNO2, Format(Purchase.Sdate,'dd/MM/yy') AS INVDATE2, product.pname AS PRODUCT,product.gstProdCategory AS [P CATEGORY2], Purchasedetail.taxPER AS TAXNAME,Purchase.Sdate AS BILLDATE,Purchase.AUTOINC AS csno FROM (Purchase INNER JOIN Purchasedetail ON Purchase.Sno = Purchasedetail.Sno) INNER JOIN product ON Purchasedetail.pno1 = product.pno1 where Purchase.Sdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and (product.gstProdCategory in (0,1) OR gstProdCategory is null) "
            codeq4 = "SELECT DISTINCT 4 as doctype,'DBT-' & Debit.Creditno as INVNO2, Format(Debit.Creditdate,'dd/MM/yy') AS INVDATE2, product.pname AS PRODUCT,product.gstProdCategory AS [P CATEGORY2], Debitdetail.taxtype AS TAXNAME,Debit.Creditdate AS BILLDATE,Debit.csno FROM (Debit INNER JOIN Debitdetail ON Debit.Creditno = Debitdetail.Creditno) INNER JOIN product ON Debitdetail.pno1 = product.pno1 where Debit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and (product.gstProdCategory in (0,1) OR gstProdCategory is null) "

            gstq = "SELECT distinct INVNO2 as INVNO,INVDATE2 AS INVDATE,PRODUCT, IIF([P CATEGORY2]=2,'NIL RATED',IIF([P CATEGORY2]=3,'EXEMPTED',IIF([P CATEGORY2]=5,'ZERO RATED',IIF([P CATEGORY2]=1,'GST APPLICABLE')))) AS [P CATEGORY],TAXNAME,BILLDATE,CSNO,doctype  from (" & codeq1 & vbCr & " union all " & vbCr & codeq2 & " union all " & vbCr & codeq3 & " union all " & vbCr & codeq4 & ") WHERE TAXNAME in (" & taxlist & ") ORDER BY doctype,billdate,csno,PRODUCT"

            dtMst6 = pmsFillTable(gstq, cn)
            dtMst6.Columns.RemoveAt(dtMst6.Columns.Count - 1)
            dtMst6.Columns.RemoveAt(dtMst6.Columns.Count - 1)
            dtMst6.Columns.RemoveAt(dtMst6.Columns.Count - 1)
            If dtMst6.Rows.Count > 0 Then
                If Val(dtMst6.Columns.Count) > cnt Then
                    cnt = dtMst6.Columns.Count - 1
                End If
            End If
            dtMst6.TableName = "GST APPLICABLE PRODUCTS HAVING ZERO TAX IN BILL"
            ds.Tables.Add(dtMst6)
        End If

        If spd7 = "7. PARTY BILL WISE REPORT FOR WRONG TAX APPLIED ON PARTY ACCORDING TO ITS STATE" Then
            dtMst7.Clear()
            dtMst7.Columns.Clear()
            dtMst7.Dispose()
            dtMst7 = New DataTable

            ' The company's state code. Only the first row returned is used.
            dtCompany = pmsFillTable("select statecode from company where (((company.statecode)<>'0')) OR (((IsNull([company].[STATECODE]))=False))", cn)
            nm = 0
            nm = dtCompany.Rows.Count
            ' With no company row, cmpstcode keeps 0, because reading Rows(0) below fails and
            ' is skipped.
            If nm = 0 Then
                cmpstcode = CInt("0")
            End If
            ' CInt drops a leading zero, so "07" becomes 7. The queries below add it back
            ' where needed.
            cmpstcode = CInt(dtCompany.Rows(0).Item("statecode"))
            dtCompany.Dispose()

            '---- interstate taxes
            gstq = "SELECT distinct taxplan.taxname FROM taxplan INNER JOIN taxplanstructure ON taxplan.account = taxplanstructure.AccountNo where taxplanstructure.gsttype=1"
            ' Names of taxes whose structure has gsttype 1, quoted the same way as in check 5.
            intertaxq = ""
            dtacc.Clear()
            dtacc = Nothing
            dtacc = New DataTable
            Dim joinstr, joinstr2 As String
            Using na As New OleDbDataAdapter(gstq, New OleDbConnection(cn.ConnectionString.ToString))
                na.Fill(dtacc)
            End Using
            joinstr = String.Join("','", (From row In dtacc.Rows Select row.item("taxname").ToString.Replace("'", "''")).ToArray)
            intertaxq = "'" & joinstr.ToString & "'"
            dtacc.Dispose()
            If intertaxq = "" Or intertaxq = "''" Then
                intertaxq = "''"
            End If

            '---- zero taxes
            gstq = "SELECT distinct taxplan.taxname FROM taxplan where percent=0 and TAXINQTY=0"
            dtacc.Clear()
            dtacc = Nothing
            dtacc = New DataTable
            Using na As New OleDbDataAdapter(gstq, New OleDbConnection(cn.ConnectionString.ToString))
                na.Fill(dtacc)
            End Using
            joinstr2 = String.Join("','", (From row In dtacc.Rows Select row.item("taxname").ToString.Replace("'", "''")).ToArray)
            zerotaxq = "'" & joinstr2.ToString & "'"
            dtacc.Dispose()
            If zerotaxq = "" Or zerotaxq = "''" Then
                zerotaxq = "''"
            End If

            ' Compares a party's state code with the company's.
            codeq9 = "SELECT statemaster.StateName,statemaster.StateCode,1 as doctype,'1' as ttp,'SALE-' & sale.invno as INVNO, sale.invdate AS INVDATE, sale.gross AS GROSS,party.pname AS PARTY, party.address1 AS ADDRESS, party.phone1 AS PHONE, party.bstno AS [GST NO],saledetail.taxper,sale.csno FROM ((sale LEFT JOIN party ON sale.pcode = party.pcode) left join saledetail on sale.invno=saledetail.invno ) left join statemaster on party.statecode=statemaster.StateCode WHERE iif(len(party.statecode)=1, party.statecode='" & cmpstcode & "',iif(val(mid(party.statecode,1,1))=0,party.statecode='0" & cmpstcode & "',party.statecode='" & cmpstcode & "')) and gross>0 AND party.statecode<>'' AND (((party.statecode)<>'0')) and (((IsNull([party].[STATECODE]))=False)) and sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq10 = "SELECT statemaster.StateName,statemaster.StateCode,1 as doctype,'2' as ttp,'SALE-' & sale.invno as INVNO, sale.invdate AS INVDATE, sale.gross AS GROSS,party.pname AS PARTY, party.address1 AS ADDRESS, party.phone1 AS PHONE, party.bstno AS [GST NO],saledetail.taxper,sale.csno FROM ((sale LEFT JOIN party ON sale.pcode = party.pcode) left join saledetail on sale.invno=saledetail.invno ) left join statemaster on party.statecode=statemaster.StateCode WHERE iif(len(party.statecode)=1, party.statecode<>'" & cmpstcode & "',iif(val(mid(party.statecode,1,1))=0,party.statecode<>'0" & cmpstcode & "',party.statecode<>'" & cmpstcode & "')) and gross>0 AND party.statecode<>'' AND (((party.statecode)<>'0')) and (((IsNull([party].[STATECODE]))=False)) and sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq11 = "SELECT statemaster.StateName,statemaster.StateCode,2 as doctype,'1' as ttp,'CDT-' & Credit.Creditno as INVNO, Credit.Creditdate AS INVDATE, Credit.gross AS GROSS,party.pname AS PARTY, party.address1 AS ADDRESS, party.phone1 AS PHONE, party.bstno AS [GST NO],Creditdetail.taxtype as taxper,Credit.csno FROM ((Credit LEFT JOIN party ON Credit.pcode = party.pcode) left join Creditdetail on Credit.Creditno=Creditdetail.Creditno ) left join statemaster on party.statecode=statemaster.StateCode WHERE iif(len(party.statecode)=1, party.statecode='" & cmpstcode & "',iif(val(mid(party.statecode,1,1))=0,party.statecode='0" & cmpstcode & "',party.statecode='" & cmpstcode & "')) and gross>0 AND party.statecode<>'' AND (((party.statecode)<>'0')) and (((IsNull([party].[STATECODE]))=False)) and Credit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq12 = "SELECT statemaster.StateName,statemaster.StateCode,2 as doctype,'2' as ttp,'CDT-' & Credit.Creditno as INVNO, Credit.Creditdate AS INVDATE, Credit.gross AS GROSS,party.pname AS PARTY, party.address1 AS ADDRESS, party.phone1 AS PHONE, party.bstno AS [GST NO],Creditdetail.taxtype as taxper,Credit.csno FROM ((Credit LEFT JOIN party ON Credit.pcode = party.pcode) left join Creditdetail on Credit.Creditno=Creditdetail.Creditno ) left join statemaster on party.statecode=statemaster.StateCode WHERE iif(len(party.statecode)=1, party.statecode<>'" & cmpstcode & "',iif(val(mid(party.statecode,1,1))=0,party.statecode<>'0" & cmpstcode & "',party.statecode<>'" & cmpstcode & "')) and gross>0 AND party.statecode<>'' AND (((party.statecode)<>'0')) and (((IsNull([party].[STATECODE]))=False)) and Credit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq13 = "SELECT statemaster.StateName,statemaster.StateCode,3 as doctype,'1' as ttp,'PUR-' & Purchase.sno as INVNO, Purchase.sdate AS INVDATE, Purchase.gross AS GROSS,party.pname AS PARTY, party.address1 AS ADDRESS, party.phone1 AS PHONE, party.bstno AS [GST NO],Purchasedetail.taxper ,Purchase.autoinc as csno FROM ((Purchase LEFT JOIN party ON Purchase.pcode = party.pcode) left join Purchasedetail on Purchase.sno=Purchasedetail.sno ) left join statemaster on party.statecode=statemaster.StateCode WHERE iif(len(party.statecode)=1, party.statecode='" & cmpstcode & "',iif(val(mid(party.statecode,1,1))=0,party.statecode='0" & cmpstcode & "',party.statecode='" & cmpstcode & "')) and gross>0 AND party.statecode<>'' AND (((party.statecode)<>'0')) and (((IsNull([party].[STATECODE]))=False)) and Purchase.sdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq14 = "SELECT statemaster.StateName,statemaster.StateCode,3 as doctype,'2' as ttp,'PUR-' & Purchase.sno as INVNO, Purchase.sdate AS INVDATE, Purchase.gross AS GROSS,party.pname AS PARTY, party.address1 AS ADDRESS, party.phone1 AS PHONE, party.bstno AS [GST NO],Purchasedetail.taxper,Purchase.autoinc as csno FROM ((Purchase LEFT JOIN party ON Purchase.pcode = party.pcode) left join Purchasedetail on Purchase.sno=Purchasedetail.sno ) left join statemaster on party.statecode=statemaster.StateCode WHERE iif(len(party.statecode)=1, party.statecode<>'" & cmpstcode & "',iif(val(mid(party.statecode,1,1))=0,party.statecode<>'0" & cmpstcode & "',party.statecode<>'" & cmpstcode & "')) and gross>0 AND party.statecode<>'' AND (((party.statecode)<>'0')) and (((IsNull([party].[STATECODE]))=False)) and Purchase.sdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq15 = "SELECT statemaster.StateName,statemaster.StateCode,4 as doctype,'1' as ttp,'DBT-' & Debit.Creditno as INVNO, Debit.Creditdate AS INVDATE, Debit.gross AS GROSS,party.pname AS PARTY, party.address1 AS ADDRESS, party.phone1 AS PHONE, party.bstno AS [GST NO],Debitdetail.taxtype as taxper,Debit.csno FROM ((Debit LEFT JOIN party ON Debit.pcode = party.pcode) left join Debitdetail on Debit.Creditno=Debitdetail.Creditno ) left join statemaster on party.statecode=statemaster.StateCode WHERE iif(len(party.statecode)=1, party.statecode='" & cmpstcode & "',iif(val(mid(party.statecode,1,1))=0,party.statecode='0" & cmpstcode & "',party.statecode='" & cmpstcode & "')) and gross>0 AND party.statecode<>'' AND (((party.statecode)<>'0')) and (((IsNull([party].[STATECODE]))=False)) and Debit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq16 = "SELECT statemaster.StateName,statemaster.StateCode,4 as doctype,'2' as ttp,'DBT-' & Debit.Creditno as INVNO, Debit.Creditdate AS INVDATE, Debit.gross AS GROSS,party.pname AS PARTY, party.address1 AS ADDRESS, party.phone1 AS PHONE, party.bstno AS [GST NO],Debitdetail.taxtype as taxper,Debit.csno FROM ((Debit LEFT JOIN party ON Debit.pcode = party.pcode) left join Debitdetail on Debit.Creditno=Debitdetail.Creditno ) left join statemaster on party.statecode=statemaster.StateCode WHERE iif(len(party.statecode)=1, party.statecode<>'" & cmpstcode & "',iif(val(mid(party.statecode,1,1))=0,party.statecode<>'0" & cmpstcode & "',party.statecode<>'" & cmpstcode & "')) and gross>0 AND party.statecode<>'' AND (((party.statecode)<>'0')) and (((IsNull([party].[STATECODE]))=False)) and Debit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# "

            ' Same-state parties whose bill line uses an interstate tax.
            codeq1 = "select distinct PARTY,STATECODE,STATENAME, [GST NO],INVNO,taxper AS TAXNAME,ttp,INVDATE,CSNO,doctype FROM (" & codeq9 & vbCr & " union " & vbCr & codeq11 & vbCr & " union " & vbCr & codeq13 & vbCr & " union " & vbCr & codeq15 & " ) where taxper in (" & intertaxq & ") "
            ' Other-state parties whose bill line uses a tax that is neither interstate nor
            ' zero-rate, so a zero-rate tax is accepted for them.
            codeq2 = "select distinct PARTY,STATECODE,STATENAME, [GST NO],INVNO,taxper AS TAXNAME,ttp,INVDATE,CSNO,doctype FROM (" & codeq10 & vbCr & " union " & vbCr & codeq12 & vbCr & " union " & vbCr & codeq14 & vbCr & " union " & vbCr & codeq16 & " ) where taxper not in (" & intertaxq & ") and taxper not in (" & zerotaxq & ")"

            ' ttp is turned into the error text. After the fill, INVDATE, CSNO and doctype are
            ' removed. That leaves PARTY, STATECODE, STATENAME, GST NO, INVNO, TAXNAME and
            ' ERR_DESCRIPTION in that order, which the grid step reads by position. Sorting by
            ' PARTY first keeps each party's bills together, and the grid grouping depends on
            ' that.
            gstq = "select distinct PARTY,STATECODE,STATENAME, [GST NO],INVNO,TAXNAME,iif(ttp='1','LOCAL PARTY HAVING INTERSTATE TAX',iif(ttp='2','INTERSTATE PARTY HAVING LOCAL TAX'))as ERR_DESCRIPTION,INVDATE,CSNO,doctype FROM (" & codeq1 & vbCr & " union " & vbCr & codeq2 & " ) ORDER BY PARTY,doctype,INVDATE,CSNO"

            dtMst7 = pmsFillTable(gstq, cn)
            dtMst7.Columns.RemoveAt(dtMst7.Columns.Count - 1)
            dtMst7.Columns.RemoveAt(dtMst7.Columns.Count - 1)
            dtMst7.Columns.RemoveAt(dtMst7.Columns.Count - 1)
            If dtMst7.Rows.Count > 0 Then
                ' The grid shows this check in three columns only, so cnt only needs to reach
                ' 2.
                If 2 > cnt Then
                    cnt = 2
                End If
            End If
            dtMst7.TableName = "LOCAL PARTY HAVE INTERSTATE TAX_INTERSTATE PARTY HAVE LOCAL TAX"
            ds.Tables.Add(dtMst7)
        End If

        If spd8 = "8. LIST OF PARTY WHOSE PLACE OF SUPPLY IS NOT DEFINED" Then
            dtMst8.Clear()
            dtMst8.Columns.Clear()
            dtMst8.Dispose()
            dtMst8 = New DataTable

            ' Parties with accounttype 1 on sales or credits whose state code is "0", empty or
            ' null.
            codeq10 = "SELECT DISTINCT party.pname AS PARTY,party.address1 AS ADDRESS, party.bstno AS [GST NO],party.statecode AS STATECODE,party.accounttype as ACCOUNTTYPE FROM SALE LEFT JOIN party ON SALE.PCODE=PARTY.PCODE WHERE sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "#  AND (party.statecode='0' OR party.statecode='' OR IsNull([party].[STATECODE])=TRUE) and accounttype in (1) "
            codeq11 = "SELECT DISTINCT party.pname AS PARTY,party.address1 AS ADDRESS, party.bstno AS [GST NO],party.statecode AS STATECODE,party.accounttype as ACCOUNTTYPE FROM Credit LEFT JOIN party ON Credit.PCODE=PARTY.PCODE WHERE Credit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "#  AND (party.statecode='0' OR party.statecode='' OR IsNull([party].[STATECODE])=TRUE) and accounttype in (1) "
            codeq9 = "SELECT DISTINCT PARTY,ADDRESS, [GST NO],STATECODE,ACCOUNTTYPE from (" & codeq10 & " union " & codeq11 & ") order by PARTY"

            dtMst8 = pmsFillTable(codeq9, cn)
            If dtMst8.Rows.Count > 0 Then
                If Val(dtMst8.Columns.Count) > cnt Then
                    cnt = dtMst8.Columns.Count - 1
                End If
            End If
            dtMst8.TableName = "PARTY HAVING NO PLACE OF SUPPLY"
            ds.Tables.Add(dtMst8)
        End If

        If spd9 = "9. LIST OF SUPPLIER WHOSE PLACE OF SUPPLY IS NOT DEFINED" Then
            dtMst9.Clear()
            dtMst9.Columns.Clear()
            dtMst9.Dispose()
            dtMst9 = New DataTable

            ' The same test for purchases and debit notes, with no accounttype filter.
            codeq10 = "SELECT DISTINCT party.pname AS PARTY,party.address1 AS ADDRESS, party.bstno AS [GST NO],party.statecode AS STATECODE,party.accounttype as ACCOUNTTYPE FROM Purchase LEFT JOIN party ON Purchase.PCODE=PARTY.PCODE WHERE Purchase.sdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "#  AND (party.statecode='0' OR party.statecode='' OR IsNull([party].[STATECODE])=TRUE)  "
            codeq11 = "SELECT DISTINCT party.pname AS PARTY,party.address1 AS ADDRESS, party.bstno AS [GST NO],party.statecode AS STATECODE,party.accounttype as ACCOUNTTYPE FROM Debit LEFT JOIN party ON Debit.PCODE=PARTY.PCODE WHERE Debit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "#  AND (party.statecode='0' OR party.statecode='' OR IsNull([party].[STATECODE])=TRUE)  "
            codeq9 = "SELECT DISTINCT PARTY,ADDRESS, [GST NO],STATECODE,ACCOUNTTYPE from (" & codeq10 & " union " & codeq11 & ") order by PARTY"

            dtMst9 = pmsFillTable(codeq9, cn)
            If dtMst9.Rows.Count > 0 Then
                If Val(dtMst9.Columns.Count) > cnt Then
                    cnt = dtMst9.Columns.Count - 1
                End If
            End If
            dtMst9.TableName = "SUPPLIER HAVING NO PLACE OF SUPPLY"
            ds.Tables.Add(dtMst9)
        End If

        If spd10 = "10. LIST OF INVALID INVOICES DEFINED FOR BILL" Then
            dtMst10.Clear()
            dtMst10.Columns.Clear()
            dtMst10.Dispose()
            dtMst10 = New DataTable

            ' Lists an invoice or credit number longer than 16 characters. doctype only orders
            ' the result and is removed after the fill.
            codeq1 = "select 1 as doctype,'SALE-' & sale.invno as INVNO,sale.invdate as INVDATE,party.pname as PARTYNAME, party.address1 as ADDRESS,party.bstno as [GST NO],format(sale.gross,'########0.00') as GROSS from sale left join party on sale.pcode=party.pcode where len(invno)>16 and sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq2 = "select 2 as doctype,'CDT-' & Credit.Creditno as INVNO,Credit.Creditdate as INVDATE,party.pname as PARTYNAME, party.address1 as ADDRESS,party.bstno as [GST NO],format(Credit.gross,'########0.00') as GROSS from Credit left join party on Credit.pcode=party.pcode where len(Credit.Creditno)>16 and Credit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# "

            gstq = "select INVNO,INVDATE,PARTYNAME, ADDRESS,[GST NO],GROSS,doctype from (" & codeq1 & " union " & codeq2 & ") order by doctype,invdate"

            dtMst10 = pmsFillTable(gstq, cn)
            dtMst10.Columns.RemoveAt(dtMst10.Columns.Count - 1)
            If dtMst10.Rows.Count > 0 Then
                If Val(dtMst10.Columns.Count) > cnt Then
                    cnt = dtMst10.Columns.Count - 1
                End If
            End If
            dtMst10.TableName = "LIST OF INVALID INVOICES"
            ds.Tables.Add(dtMst10)
        End If

        If spd11 = "11. LIST OF INVALID TAXPLAN USED IN BILL" Then
            actlist = ""
            gstq = "SELECT taxplanstructure.AccountNo from taxplanstructure"
            dtacc.Clear()
            dtacc = Nothing
            dtacc = New DataTable
            Dim joinstr As String
            Using na As New OleDbDataAdapter(gstq, New OleDbConnection(cn.ConnectionString.ToString))
                na.Fill(dtacc)
            End Using
            ' Account numbers are joined without quotes, so AccountNo values must be numeric
            ' for the IN list below to parse. An empty list becomes "0".
            joinstr = String.Join(",", (From row In dtacc.Rows Select row.item("AccountNo")).ToArray)
            actlist = joinstr.ToString
            dtacc.Dispose()
            If actlist = "" Then actlist = "0"

            dtMst11.Clear()
            dtMst11.Columns.Clear()
            dtMst11.Dispose()
            dtMst11 = New DataTable

            ' Accounts of zero-rate plans without quantity tax are added to the same list, so
            ' those plans are not reported as invalid.
            gstq = "SELECT distinct taxplan.Account from taxplan where percent=0 and taxinqty=0"
            dtMst11 = pmsFillTable(gstq, cn)

            For r = 0 To dtMst11.Rows.Count - 1
                If actlist = "" Then
                    actlist = dtMst11.Rows(r).Item("Account").ToString
                Else
                    actlist = actlist & "," & dtMst11.Rows(r).Item("Account").ToString
                End If
            Next

            dtMst11.Clear()
            dtMst11.Columns.Clear()
            dtMst11.Dispose()
            dtMst11 = New DataTable

            ' Plans whose account is neither a structure account nor a zero-rate account.
            ' Their names become a quoted list.
            gstq = "select taxname from taxplan where account not in (" & actlist & ")"
            dtMst11 = pmsFillTable(gstq, cn)

            actlist = ""
            For r = 0 To dtMst11.Rows.Count - 1
                If actlist = "" Then
                    actlist = "'" & dtMst11.Rows(r).Item("taxname").ToString.Replace("'", "''") & "'"
                Else
                    actlist = actlist & ",'" & dtMst11.Rows(r).Item("taxname").ToString.Replace("'", "''") & "'"
                End If
            Next

            ' With no such plan the list is '0', which keeps the IN clause valid.
            If actlist = "" Then actlist = "'0'"

            dtMst11.Clear()
            dtMst11.Columns.Clear()
            dtMst11.Dispose()
            dtMst11 = New DataTable

            '---- taxplans whose account is not a tax account
            codeq1 = "select 1 AS DOCTYPE,'SALE-' & sale.invno as INVNO,Format(sale.invdate,'dd/MM/yy') as INVDATE,party.pname as PARTYNAME,Product.pname as PRODUCT,TAXPER AS [TAXNAME],sale.invdate as invdates,sale.csno,saledetail.taxper,'' as Remarks from ((sale left join party on sale.pcode=party.pcode ) left join saledetail on sale.invno=saledetail.invno)left join product on saledetail.pno1=product.pno1 where sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq2 = "select 2 AS DOCTYPE,'CDT-' & Credit.Creditno as INVNO,Format(Credit.Creditdate,'dd/MM/yy') as INVDATE,party.pname as PARTYNAME,Product.pname as PRODUCT,TAXPER AS [TAXNAME],Credit.Creditdate as invdates,Credit.csno,Creditdetail.taxtype as taxper,'' as Remarks from ((Credit left join party on Credit.pcode=party.pcode ) left join Creditdetail on Credit.Creditno=Creditdetail.Creditno)left join product on Creditdetail.pno1=product.pno1 where Credit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq3 = "select 3 AS DOCTYPE,'PUR-' & Purchase.sno as INVNO,Format(Purchase.sdate,'dd/MM/yy') as INVDATE,party.pname as PARTYNAME,Product.pname as PRODUCT,TAXPER AS [TAXNAME],Purchase.sdate as invdates,Purchase.autoinc as csno,Purchasedetail.taxper,'' as Remarks from ((Purchase left join party on Purchase.pcode=party.pcode ) left join Purchasedetail on Purchase.sno=Purchasedetail.sno)left join product on Purchasedetail.pno1=product.pno1 where Purchase.sdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq4 = "select 4 AS DOCTYPE,'DBT-' & Debit.Creditno as INVNO,Format(Debit.Creditdate,'dd/MM/yy') as INVDATE,party.pname as PARTYNAME,Product.pname as PRODUCT,TAXPER AS [TAXNAME],Debit.Creditdate as invdates,Debit.csno,Debitdetail.taxtype as taxper,'' as Remarks from ((Debit left join party on Debit.pcode=party.pcode ) left join Debitdetail on Debit.Creditno=Debitdetail.Creditno)left join product on Debitdetail.pno1=product.pno1 where Debit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# "

            ' First part: bill lines using one of those plans, with an empty remark.
            gstq2 = "select INVNO,INVDATE, PARTYNAME,PRODUCT,[TAXNAME],Remarks,invdates,csno,taxper,doctype from (" & codeq1 & " union " & codeq2 & " union " & codeq3 & " union " & codeq4 & ") where taxper in (" & actlist & ") order by doctype,invdates,csno"

            '---- taxplans used against their applicability
            codeq5 = "select 1 AS DOCTYPE,'SALE-' & sale.invno as INVNO,Format(sale.invdate,'dd/MM/yy') as INVDATE,party.pname as PARTYNAME,Product.pname as PRODUCT,TAXPER AS [TAXNAME],sale.invdate as invdates,sale.csno,saledetail.taxper,'Taxplan Is Not Applicable For Sale' as Remarks from (((sale left join party on sale.pcode=party.pcode ) left join saledetail on sale.invno=saledetail.invno)left join product on saledetail.pno1=product.pno1)LEFT JOIN TAXPLAN ON   Saledetail.taxper=taxplan.taxname where taxplan.applicablefor=2 and sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq6 = "select 2 AS DOCTYPE,'CDT-' & Credit.Creditno as INVNO,Format(Credit.Creditdate,'dd/MM/yy') as INVDATE,party.pname as PARTYNAME,Product.pname as PRODUCT,TAXPER AS [TAXNAME],Credit.Creditdate as invdates,Credit.csno,Creditdetail.taxtype as taxper,'Taxplan Is Not Applicable For Credit' as Remarks from (((Credit left join party on Credit.pcode=party.pcode ) left join Creditdetail on Credit.Creditno=Creditdetail.Creditno)left join product on Creditdetail.pno1=product.pno1)LEFT JOIN TAXPLAN ON  Creditdetail.taxtype=taxplan.taxname where taxplan.applicablefor=2 and Credit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq7 = "select 3 AS DOCTYPE,'PUR-' & Purchase.sno as INVNO,Format(Purchase.sdate,'dd/MM/yy') as INVDATE,party.pname as PARTYNAME,Product.pname as PRODUCT,TAXPER AS [TAXNAME],Purchase.sdate as invdates,Purchase.autoinc as csno,Purchasedetail.taxper,'Taxplan Is Not Applicable For Purchase' as Remarks from (((Purchase left join party on Purchase.pcode=party.pcode ) left join Purchasedetail on Purchase.sno=Purchasedetail.sno)left join product on Purchasedetail.pno1=product.pno1)LEFT JOIN TAXPLAN ON  Purchasedetail.taxper=taxplan.taxname where taxplan.applicablefor=1 and Purchase.sdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq8 = "select distinct 4 AS DOCTYPE,'DBT-' & Debit.Creditno as INVNO,Format(Debit.Creditdate,'dd/MM/yy') as INVDATE,party.pname as PARTYNAME,Product.pname as PRODUCT,TAXPER AS [TAXNAME],Debit.Creditdate as invdates,Debit.csno,Debitdetail.taxtype as taxper,'Taxplan Is Not Applicable For Debit' as Remarks  from (((Debit left join party on Debit.pcode=party.pcode ) left join Debitdetail on Debit.Creditno=Debitdetail.Creditno)left join product on Debitdetail.pno1=product.pno1)LEFT JOIN TAXPLAN ON  Debitdetail.taxtype=taxplan.taxname where taxplan.applicablefor=1 and Debit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# "

            ' Second part: plans marked applicablefor 2 are flagged on sale and credit lines,
            ' and plans marked 1 on purchase and debit lines.
            gstq3 = "select INVNO,INVDATE, PARTYNAME,PRODUCT,[TAXNAME],Remarks,invdates,csno,taxper,doctype from (" & codeq5 & " union " & codeq6 & " union " & codeq7 & " union " & codeq8 & ")  order by doctype,invdates,csno"

            ' UNION ALL keeps a line that turns up in both parts once per part.
            gstq = "select INVNO,INVDATE, PARTYNAME,PRODUCT,[TAXNAME],Remarks,invdates,csno,taxper,doctype from (" & gstq2 & " union all " & gstq3 & ")  order by doctype,invdates,csno"

            dtMst11 = pmsFillTable(gstq, cn)
            ' The last four columns (invdates, csno, taxper, doctype) are removed, leaving
            ' INVNO, INVDATE, PARTYNAME, PRODUCT, TAXNAME and Remarks.
            dtMst11.Columns.RemoveAt(dtMst11.Columns.Count - 1)
            dtMst11.Columns.RemoveAt(dtMst11.Columns.Count - 1)
            dtMst11.Columns.RemoveAt(dtMst11.Columns.Count - 1)
            dtMst11.Columns.RemoveAt(dtMst11.Columns.Count - 1)
            If dtMst11.Rows.Count > 0 Then
                If Val(dtMst11.Columns.Count) > cnt Then
                    cnt = dtMst11.Columns.Count - 1
                End If
            End If
            dtMst11.TableName = "LIST OF INVALID TAXPLAN ACCOUNT"
            ds.Tables.Add(dtMst11)
        End If

        If spd12 = "12. LIST OF PRODUCT WHOSE UNIT QUANTITY CODE(UQC) IS NOT DEFINED" Then
            dtMst12.Clear()
            dtMst12.Columns.Clear()
            dtMst12.Dispose()
            dtMst12 = New DataTable

            ' PNO1 is kept so that two products with the same name stay as separate rows.
            codeq1 = "SELECT DISTINCT  PRODUCT.PNO1,product.pname AS PRODUCT,gstProdCategory AS [P CATEGORY2],PRODUCT.UNIT AS [UNIT2] FROM (sale INNER JOIN saledetail ON sale.invno = saledetail.invno) INNER JOIN product ON saledetail.pno1 = product.pno1 where sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "#  "
            codeq2 = "SELECT DISTINCT  PRODUCT.PNO1,product.pname AS PRODUCT,gstProdCategory AS [P CATEGORY2],PRODUCT.UNIT AS [UNIT2] FROM (Credit INNER JOIN Creditdetail ON Credit.Creditno = Creditdetail.Creditno) INNER JOIN product ON Creditdetail.pno1 = product.pno1 where Credit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "#  "
            codeq3 = "SELECT DISTINCT  PRODUCT.PNO1,product.pname AS PRODUCT,gstProdCategory AS [P CATEGORY2],PRODUCT.UNIT AS [UNIT2] FROM (Purchase INNER JOIN Purchasedetail ON Purchase.sno = Purchasedetail.sno) INNER JOIN product ON Purchasedetail.pno1 = product.pno1 where Purchase.sdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "#  "
            codeq4 = "SELECT DISTINCT  PRODUCT.PNO1,product.pname AS PRODUCT,gstProdCategory AS [P CATEGORY2],PRODUCT.UNIT AS [UNIT2] FROM (Debit INNER JOIN Debitdetail ON Debit.Creditno = Debitdetail.Creditno) INNER JOIN product ON Debitdetail.pno1 = product.pno1 where Debit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# "

            ' A product counts as having no unit when UNIT is null or 0.
            gstq = "SELECT DISTINCT  PRODUCT,PNO1,IIF([P CATEGORY2]=2,'NIL RATED',IIF([P CATEGORY2]=3,'EXEMPTED',IIF([P CATEGORY2]=5,'ZERO RATED',IIF([P CATEGORY2]=1,'GST APPLICABLE')))) AS [P CATEGORY],IIF([UNIT2] is NULL or [UNIT2]=0,'',[UNIT2]) AS [UNIT] from (" & codeq1 & " union " & codeq2 & " union " & codeq3 & " union " & codeq4 & ") where ([UNIT2] Is NULL Or [UNIT2] = 0) order by PRODUCT"

            dtMst12 = pmsFillTable(gstq, cn)
            If dtMst12.Rows.Count > 0 Then
                If Val(dtMst12.Columns.Count) > cnt Then
                    cnt = dtMst12.Columns.Count - 1
                End If
            End If
            dtMst12.TableName = "LIST Of PRODUCT WHICH UQC Is Not DEFINED"
            ds.Tables.Add(dtMst12)
        End If

        If spd13 = "13. LIST OF TAX USED IN INVOICE BUT NOT ADDED TO TAX STRUCTURE MASTER" Then
            taxlist = ""
            ' Account numbers of all tax structures, joined the same way as in check 11.
            gstq = "Select AccountNo from taxplanstructure"
            dtacc.Clear()
            dtacc = Nothing
            dtacc = New DataTable
            Dim joinstr As String
            Using na As New OleDbDataAdapter(gstq, New OleDbConnection(cn.ConnectionString.ToString))
                na.Fill(dtacc)
            End Using
            joinstr = String.Join(",", (From row In dtacc.Rows Select row.item("AccountNo")).ToArray)
            taxlist = joinstr.ToString
            dtacc.Dispose()
            If taxlist = "" Then taxlist = "0"

            dtMst13.Clear()
            dtMst13.Columns.Clear()
            dtMst13.Dispose()
            dtMst13 = New DataTable

            ' For each bill line, the tax plan's account is looked up as a party. The test
            ' party.pname <> '' drops lines whose plan or account was not found.
            codeq1 = "Select distinct party.pcode,party.pname,party.accounttype,taxplan.percent,taxplan.TAXINQTY from ((sale left join saledetail On sale.invno=saledetail.invno)left join taxplan On saledetail.taxper=taxplan.taxname)left join party On taxplan.account=party.pcode where sale.invdate between #" & Format(FromDate, "MM/dd/yyyy") & "# And #" & Format(ToDate, "MM/dd/yyyy") & "# And party.pname <>''"
            codeq2 = "select distinct party.pcode,party.pname,party.accounttype,taxplan.percent,taxplan.TAXINQTY from ((Credit left join Creditdetail on Credit.Creditno=Creditdetail.Creditno)left join taxplan on Creditdetail.taxtype=taxplan.taxname)left join party on taxplan.account=party.pcode where Credit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# AND party.pname <>''"
            codeq3 = "select distinct party.pcode,party.pname,party.accounttype,taxplan.percent,taxplan.TAXINQTY from ((Purchase left join Purchasedetail on Purchase.sno=Purchasedetail.sno)left join taxplan on Purchasedetail.taxper=taxplan.taxname)left join party on taxplan.account=party.pcode where Purchase.sdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# AND party.pname <>''"
            codeq4 = "select distinct party.pcode,party.pname,party.accounttype,taxplan.percent,taxplan.TAXINQTY from ((Debit left join Debitdetail on Debit.Creditno=Debitdetail.Creditno)left join taxplan on Debitdetail.taxtype=taxplan.taxname)left join party on taxplan.account=party.pcode where Debit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "# AND party.pname <>''"

            ' Tax accounts with a rate or a quantity tax that are not in any structure.
            ' percent and TAXINQTY are used only in the filter and are removed after the fill.
            gstq = "select distinct pname as TAXNAME,pcode as ACCOUNTNO,'NOT ADDED TO TAX STRUCTURE' as ERR_DESCRIPTION,percent,TAXINQTY  from (" & codeq1 & " union " & codeq2 & " union " & codeq3 & " union " & codeq4 & ") where pcode not in(" & taxlist & ") and (percent>0 or TAXINQTY>0)"

            dtMst13 = pmsFillTable(gstq, cn)
            dtMst13.Columns.RemoveAt(dtMst13.Columns.Count - 1)
            dtMst13.Columns.RemoveAt(dtMst13.Columns.Count - 1)
            If dtMst13.Rows.Count > 0 Then
                If Val(dtMst13.Columns.Count) > cnt Then
                    cnt = dtMst13.Columns.Count - 1
                End If
            End If
            dtMst13.TableName = "TAX NOT ADDED TO TAX STRUCTURE MASTER"
            ds.Tables.Add(dtMst13)
        End If

        ' RPTTYPE is set to 0 here, so checks 14 and 15 depend only on their labels, whatever
        ' value the caller passed.
        RPTTYPE = 0
        If RPTTYPE = 0 Then
            If spd14 = "14. LIST OF CREDIT NOTES WHICH CONTAINS MULTIPLE INVOICES" Then
                taxlist = ""
                ' The inner DISTINCT leaves one row per note and return invoice, so the count
                ' is the number of different return invoices. Example: lines returning
                ' invoices A, A and B give 2, so the note is listed; lines returning only A
                ' give 1, so it is not.
                gstq = "Select  Creditno,Creditdate,count(retinvno) as sbill from (Select  distinct Credit.Creditno,Credit.Creditdate,Creditdetail.retinvno from ((((credit LEFT JOIN creditdetail ON credit.creditno = creditdetail.creditno) LEFT JOIN product ON creditdetail.pno1 = product.pno1)  LEFT JOIN party ON credit.pcode = party.pcode) left JOIN StateMaster ON party.STATECODE = StateMaster.StateCode) where Creditdetail.retinvno <> '' and Credit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "#) group by Creditno,Creditdate HAVING count(retinvno) >1"
                dtacc.Clear()
                dtacc = Nothing
                dtacc = New DataTable
                Dim joinstr As String
                Using na As New OleDbDataAdapter(gstq, New OleDbConnection(cn.ConnectionString.ToString))
                    na.Fill(dtacc)
                End Using
                joinstr = String.Join("','", (From row In dtacc.Rows Select row.item("Creditno").ToString.Replace("'", "''")).ToArray)
                ' Quoted list of the note numbers. With none it becomes '0', so the IN clause
                ' stays valid.
                taxlist = "'" & joinstr.ToString & "'"
                dtacc.Dispose()
                If taxlist = "''" Then
                    taxlist = "'0'"
                End If

                actlist = ""
                gstq = "Select  Creditno,Creditdate,count(retinvno) as sbill from (Select  distinct Debit.Creditno,Debit.Creditdate,Debitdetail.retinvno from ((((Debit LEFT JOIN Debitdetail ON Debit.creditno = Debitdetail.creditno) LEFT JOIN product ON Debitdetail.pno1 = product.pno1)  LEFT JOIN party ON Debit.pcode = party.pcode) left JOIN StateMaster ON party.STATECODE = StateMaster.StateCode) where Debitdetail.retinvno <> '' and Debit.Creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# and #" & Format(ToDate, "MM/dd/yyyy") & "#) group by Creditno,Creditdate HAVING count(retinvno) >1"
                dtacc.Clear()
                dtacc = Nothing
                dtacc = New DataTable
                Using na As New OleDbDataAdapter(gstq, New OleDbConnection(cn.ConnectionString.ToString))
                    na.Fill(dtacc)
                End Using
                joinstr = String.Join("','", (From row In dtacc.Rows Select row.item("Creditno").ToString.Replace("'", "''")).ToArray)
                actlist = "'" & joinstr.ToString & "'"
                dtacc.Dispose()
                If actlist = "''" Then
                    actlist = "'0'"
                End If

                dtMst14.Clear()
                dtMst14.Columns.Clear()
                dtMst14.Dispose()
                dtMst14 = New DataTable

                ' Shows every line of each listed note that names a return invoice, with both
                ' dates formatted dd/MM/yy. Creditdate, csno and doctype are removed after the
                ' fill.
                codeq1 = "Select 1 as doctype,'CDT-' & Credit.Creditno AS INVNO,Format(Credit.Creditdate,'dd/MM/yy') AS INVDATE,Format(Credit.gross,'########0.00') AS [INVOICE VALUE],Creditdetail.retinvno as RETINVNO,Format(Creditdetail.retinvdate,'dd/MM/yy') as RETINVDATE,Credit.Creditdate,Credit.csno from Credit left join Creditdetail on Credit.Creditno=Creditdetail.Creditno WHERE Credit.CreditNO in (" & taxlist & ") and Creditdetail.retinvno <> '' order by Credit.Creditdate,Credit.csno"
                codeq2 = "Select 2 as doctype,'DBT-' & Debit.Creditno AS INVNO,Format(Debit.Creditdate,'dd/MM/yy') AS INVDATE,Format(Debit.gross,'########0.00') AS [INVOICE VALUE],Debitdetail.retinvno as RETINVNO,Format(Debitdetail.retinvdate,'dd/MM/yy') as RETINVDATE,Debit.Creditdate,Debit.csno from Debit left join Debitdetail on Debit.Creditno=Debitdetail.Creditno WHERE Debit.CreditNO in (" & actlist & ") and Debitdetail.retinvno <> '' order by Credit.Creditdate,Credit.csno"

                gstq = "Select INVNO,INVDATE,[INVOICE VALUE],RETINVNO,RETINVDATE,Creditdate,csno,doctype from (" & codeq1 & " union " & codeq2 & ") order by doctype,Creditdate,csno"

                dtMst14 = pmsFillTable(gstq, cn)
                dtMst14.Columns.RemoveAt(dtMst14.Columns.Count - 1)
                dtMst14.Columns.RemoveAt(dtMst14.Columns.Count - 1)
                dtMst14.Columns.RemoveAt(dtMst14.Columns.Count - 1)
                If dtMst14.Rows.Count > 0 Then
                    If Val(dtMst14.Columns.Count) > cnt Then
                        cnt = dtMst14.Columns.Count - 1
                    End If
                End If
                dtMst14.TableName = "CREDIT NOTE WITH MULTIPLE INVOICE"
                ds.Tables.Add(dtMst14)
            End If

            If spd15 = "15. LIST OF CREDIT NOTES WHICH RETURN INVOICE NO IS NOT MENTIONED" Then
                dtMst15.Clear()
                dtMst15.Columns.Clear()
                dtMst15.Dispose()
                dtMst15 = New DataTable

                ' Credit and debit notes in the period with at least one line whose return
                ' invoice number is an empty string.
                codeq1 = "Select DISTINCT 1 as doctype,'CDT-' & Credit.Creditno AS INVNO,Format(Credit.Creditdate,'dd/MM/yy') AS INVDATE,Format(Credit.gross,'########0.00') AS [INVOICE VALUE],Creditdetail.retinvno as RETINVNO,Credit.CreditDATE,Credit.csno from Credit left join Creditdetail on Credit.Creditno=Creditdetail.Creditno WHERE CREDIT.CREDITDATE BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# AND Creditdetail.retinvno = '' "
                codeq2 = "Select DISTINCT 2 as doctype,'DBT-' & Debit.Creditno AS INVNO,Format(Debit.Creditdate,'dd/MM/yy') AS INVDATE,Format(Debit.gross,'########0.00') AS [INVOICE VALUE],Debitdetail.retinvno as RETINVNO,Debit.CreditDATE,Debit.csno from Debit left join Debitdetail on Debit.Creditno=Debitdetail.Creditno WHERE DEBIT.CREDITDATE BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# AND Debitdetail.retinvno = '' "

                gstq = "Select DISTINCT INVNO,INVDATE,[INVOICE VALUE],RETINVNO,CreditDATE,csno,doctype from (" & codeq1 & " union " & codeq2 & ") order by doctype,Creditdate,csno"

                dtMst15 = pmsFillTable(gstq, cn)
                dtMst15.Columns.RemoveAt(dtMst15.Columns.Count - 1)
                dtMst15.Columns.RemoveAt(dtMst15.Columns.Count - 1)
                dtMst15.Columns.RemoveAt(dtMst15.Columns.Count - 1)
                If dtMst15.Rows.Count > 0 Then
                    If Val(dtMst15.Columns.Count) > cnt Then
                        cnt = dtMst15.Columns.Count - 1
                    End If
                End If
                dtMst15.TableName = "CREDIT NOTE WHICH RETURN INVOICE NO IS NOT DEFINED"
                ds.Tables.Add(dtMst15)
            End If
        End If

        If spd16 = "16. LIST OF PRODUCT HAVING WRONG HSN(HARMONIZED SYSTEM NOMENCLATURE)" Then
            dtMst16.Clear()
            dtMst16.Columns.Clear()
            dtMst16.Dispose()
            dtMst16 = New DataTable

            codeq1 = "SELECT distinct product.pname as PRODUCT,product.pno1 as PRODCODE, party.pname AS COMPANY, product.groupNAME as [GROUP NAME], product.ProdPack AS [HSN CODE] ,product.gstProdCategory AS [P CATEGORY2] FROM ((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE sale.invdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "#  "
            codeq2 = "SELECT distinct product.pname as PRODUCT,product.pno1 as PRODCODE, party.pname AS COMPANY, product.groupNAME as [GROUP NAME], product.ProdPack AS [HSN CODE] ,product.gstProdCategory AS [P CATEGORY2] FROM ((Credit left join Creditdetail on Credit.Creditno=Creditdetail.Creditno) left join product on Creditdetail.pno1=product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE Credit.Creditdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq3 = "SELECT distinct product.pname as PRODUCT,product.pno1 as PRODCODE, party.pname AS COMPANY, product.groupNAME as [GROUP NAME], product.ProdPack AS [HSN CODE] ,product.gstProdCategory AS [P CATEGORY2] FROM ((Purchase left join Purchasedetail on Purchase.sno=Purchasedetail.sno) left join product on Purchasedetail.pno1=product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE Purchase.sdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq4 = "SELECT distinct product.pname as PRODUCT,product.pno1 as PRODCODE, party.pname AS COMPANY, product.groupNAME as [GROUP NAME], product.ProdPack AS [HSN CODE] ,product.gstProdCategory AS [P CATEGORY2] FROM ((Debit left join Debitdetail on Debit.Creditno=Debitdetail.Creditno) left join product on Debitdetail.pno1=product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE Debit.Creditdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# "

            ' A non-empty HSN code is tested for a length from 2 to 8, for being numeric, and
            ' for containing any of the character codes listed.
            gstq = "SELECT distinct PRODUCT,PRODCODE,COMPANY, [GROUP NAME], [HSN CODE], IIF([P CATEGORY2]=2,'NIL RATED',IIF([P CATEGORY2]=3,'EXEMPTED',IIF([P CATEGORY2]=5,'ZERO RATED',IIF([P CATEGORY2]=1,'GST APPLICABLE')))) AS [P CATEGORY]  from (" & codeq1 & vbCr & " union all " & vbCr & codeq2 & " union all " & vbCr & codeq3 & " union all " & vbCr & codeq4 & ") where IIF([HSN CODE]<>null,(val(LEN([HSN CODE]))<2 or val(LEN([HSN CODE]))>8 or isnumeric([HSN CODE])=false OR  val(instr([HSN CODE],chr(33)))>0 or  val(instr([HSN CODE],chr(34)))>0 or  val(instr([HSN CODE],chr(35)))>0 or  val(instr([HSN CODE],chr(36)))>0  or  val(instr([HSN CODE],chr(37)))>0 or  val(instr([HSN CODE],chr(38)))>0 or  val(instr([HSN CODE],chr(39)))>0 or  val(instr([HSN CODE],chr(40)))>0 or  val(instr([HSN CODE],chr(41)))>0 or  val(instr([HSN CODE],chr(42)))>0 or  val(instr([HSN CODE],chr(43)))>0 or  val(instr([HSN CODE],chr(44)))>0 or  val(instr([HSN CODE],chr(46)))>0 or  val(instr([HSN CODE],chr(46)))>0 or  val(instr([HSN CODE],chr(46)))>0 or  val(instr([HSN CODE],chr(46)))>0  or  val(instr([HSN CODE],chr(45)))>0 or  val(instr([HSN CODE],chr(46)))>0 or  val(instr([HSN CODE],chr(47)))>0 or  val(instr([HSN CODE],chr(58)))>0 or  val(instr([HSN CODE],chr(59)))>0 or  val(instr([HSN CODE],chr(60)))>0 or  val(instr([HSN CODE],chr(61)))>0 or  val(instr([HSN CODE],chr(62)))>0 or  val(instr([HSN CODE],chr(63)))>0 or  val(instr([HSN CODE],chr(64)))>0 or  val(instr([HSN CODE],chr(91)))>0 or  val(instr([HSN CODE],chr(92)))>0  or  val(instr([HSN CODE],chr(93)))>0 or  val(instr([HSN CODE],chr(94)))>0 or  val(instr([HSN CODE],chr(95)))>0 or  val(instr([HSN CODE],chr(96)))>0 or  val(instr([HSN CODE],chr(123)))>0 or  val(instr([HSN CODE],chr(124)))>0 or  val(instr([HSN CODE],chr(125)))>0 or  val(instr([HSN CODE],chr(126)))>0 or  val(instr([HSN CODE],chr(127)))>0 )) and ([HSN CODE]<>'' and [HSN CODE] <>null) and PRODUCT<>'' ORDER BY PRODUCT"

            dtMst16 = pmsFillTable(gstq, cn)
            If dtMst16.Rows.Count > 0 Then
                If Val(dtMst16.Columns.Count) > cnt Then
                    cnt = dtMst16.Columns.Count - 1
                End If
            End If
            dtMst16.TableName = "PRODCUT HAVING WRONG HSN"
            ds.Tables.Add(dtMst16)
        End If

        If spd17 = "17. LIST OF DEBIT NOTES HAVING TAX FOR UNREGISTERED PARTY" Then
            dtMst17.Clear()
            dtMst17.Columns.Clear()
            dtMst17.Dispose()
            dtMst17 = New DataTable

            ' Debit notes in the period with a taxed line (taxamount > 0) for a party whose
            ' GST number is empty or null. Creditdate and csno only order the result and are
            ' removed.
            gstq = "Select DISTINCT 'DBT-' & Debit.Creditno as [CREDIT NO],Format(Debit.Creditdate,'dd/MM/yy') as [CREDIT DATE],Party.pname as[PARTY],party.bstno as [GST NO],Debitdetail.taxtype as [TAX NAME],Debit.Creditdate,Debit.csno from (debit left join debitdetail on debit.creditno=debitdetail.creditno)left join party on Debit.pcode=party.pcode where (party.bstno='' or party.bstno is null) and debitdetail.taxamount> 0 and debit.creditdate between #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# order by Debit.Creditdate,Debit.csno"

            dtMst17 = pmsFillTable(gstq, cn)
            dtMst17.Columns.RemoveAt(dtMst17.Columns.Count - 1)
            dtMst17.Columns.RemoveAt(dtMst17.Columns.Count - 1)
            If dtMst17.Rows.Count > 0 Then
                If Val(dtMst17.Columns.Count) > cnt Then
                    cnt = dtMst17.Columns.Count - 1
                End If
            End If
            dtMst17.TableName = "DEBIT NOTES HAVING TAX FOR UNREGISTERED PARTY"
            ds.Tables.Add(dtMst17)
        End If

        If spd18 = "18. LIST OF PRODUCTS WHOSE INPUT TAX CREDIT(ITC) CAN'T BE AVAILED" Then
            dtMst18.Clear()
            dtMst18.Columns.Clear()
            dtMst18.Dispose()
            dtMst18 = New DataTable

            codeq1 = "SELECT distinct product.pname as PRODUCT,product.pno1 as PRODCODE, party.pname AS COMPANY, product.groupNAME as [GROUP NAME], product.ITC AS [ITC CODE] ,product.gstProdCategory AS [P CATEGORY2] FROM ((sale left join saledetail on sale.invno=saledetail.invno) left join product on saledetail.pno1=product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE sale.invdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "#  "
            codeq2 = "SELECT distinct product.pname as PRODUCT,product.pno1 as PRODCODE, party.pname AS COMPANY, product.groupNAME as [GROUP NAME], product.ITC AS [ITC CODE] ,product.gstProdCategory AS [P CATEGORY2] FROM ((Credit left join Creditdetail on Credit.Creditno=Creditdetail.Creditno) left join product on Creditdetail.pno1=product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE Credit.Creditdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq3 = "SELECT distinct product.pname as PRODUCT,product.pno1 as PRODCODE, party.pname AS COMPANY, product.groupNAME as [GROUP NAME], product.ITC AS [ITC CODE] ,product.gstProdCategory AS [P CATEGORY2] FROM ((Purchase left join Purchasedetail on Purchase.sno=Purchasedetail.sno) left join product on Purchasedetail.pno1=product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE Purchase.sdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# "
            codeq4 = "SELECT distinct product.pname as PRODUCT,product.pno1 as PRODCODE, party.pname AS COMPANY, product.groupNAME as [GROUP NAME], product.ITC AS [ITC CODE] ,product.gstProdCategory AS [P CATEGORY2] FROM ((Debit left join Debitdetail on Debit.Creditno=Debitdetail.Creditno) left join product on Debitdetail.pno1=product.pno1) LEFT JOIN party ON product.company = party.pcode WHERE Debit.Creditdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# "

            ' ITC codes 0 and 1 pass and any other value lists the product. Only code 1 is
            ' shown as ELIGIBLE.
            gstq = "SELECT distinct PRODUCT,PRODCODE,COMPANY, [GROUP NAME], IIF([ITC CODE]=1,'ELIGIBLE','NON-ELIGIBLE') AS [ITC], IIF([P CATEGORY2]=2,'NIL RATED',IIF([P CATEGORY2]=3,'EXEMPTED',IIF([P CATEGORY2]=5,'ZERO RATED',IIF([P CATEGORY2]=1,'GST APPLICABLE')))) AS [P CATEGORY]  from (" & codeq1 & vbCr & " union all " & vbCr & codeq2 & " union all " & vbCr & codeq3 & " union all " & vbCr & codeq4 & ") where [ITC CODE] not in(0,1) and PRODUCT<>'' ORDER BY PRODUCT"

            dtMst18 = pmsFillTable(gstq, cn)
            If dtMst18.Rows.Count > 0 Then
                If Val(dtMst18.Columns.Count) > cnt Then
                    cnt = dtMst18.Columns.Count - 1
                End If
            End If
            dtMst18.TableName = "PRODUCTS WHOSE INPUT TAX CREDIT(ITC) CAN'T BE AVAILED"
            ds.Tables.Add(dtMst18)
        End If

        If spd19 = "19. LIST OF INVOICES CONTANING BOTH ITC ELIGIBLE AND NON-ELIGIBLE PRODUCTS" Then
            dtMst19.Clear()
            dtMst19.Columns.Clear()
            dtMst19.Dispose()
            dtMst19 = New DataTable

            ' Finds purchases that have both a line with ITC code 0 or 1 and a line with code
            ' 2. Each count covers only the lines where its condition holds. Example: lines
            ' with codes 1, 2 and 2 give itc1 = 1 and itc2 = 2, so the purchase is listed.
            ' This search covers all dates; the period is applied in codeq3.
            codeq10 = "SELECT distinct invno from (select invno,itc1,itc2 from(select distinct invno,count(iif(itc=0 or itc=1,itc)) as Itc1,count(iif(itc=2,itc)) as itc2 from(select purchase.sno as invno,product.pno1,product.pname as product,product.itc from (purchase left join purchasedetail on purchase.sno=purchasedetail.sno) left join product on purchasedetail.pno1=product.pno1)group by invno) where itc1>0 and itc2>0)"
            invlist = ""
            dtacc.Clear()
            dtacc = Nothing
            dtacc = New DataTable
            Dim joinstr As String
            Using na As New OleDbDataAdapter(codeq10, New OleDbConnection(cn.ConnectionString.ToString))
                na.Fill(dtacc)
            End Using
            joinstr = String.Join("','", (From row In dtacc.Rows Select row.item("invno").ToString.Replace("'", "''")).ToArray)
            invlist = "'" & joinstr.ToString & "'"
            dtacc.Dispose()
            If invlist = "''" Then
                invlist = "'0'"
            End If

            ' Only the code 2 lines of those purchases are shown, with net amounts summed per
            ' product.
            codeq3 = "SELECT 'PUR-' & PURCHASE.SNO AS INVNO,PURCHASE.SDATE AS INVDATE2,PRODUCT.PNAME AS PRODUCT,ITC AS [ITC CODE],SUM(PURCHASEDETAIL.NETAMOUNT)AS NETAMT,Product.gstprodcategory as [P CATEGORY2],'1' AS TYPE1,PURCHASE.AUTOINC as csno FROM (Purchase left join Purchasedetail on Purchase.sno=Purchasedetail.sno) left join product on Purchasedetail.pno1=product.pno1 WHERE Purchase.sdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and purchase.sno in( " & invlist & " ) and itc=2 GROUP BY PURCHASE.SNO,PURCHASE.SDATE,PRODUCT.PNAME,ITC,Product.gstprodcategory,PURCHASE.AUTOINC "

            codeq11 = "SELECT distinct invno from (select invno,itc1,itc2 from(select distinct invno,count(iif(itc=0 or itc=1,itc)) as Itc1,count(iif(itc=2,itc)) as itc2 from(select Debit.Creditno as invno,product.pno1,product.pname as product,product.itc from (Debit left join Debitdetail on Debit.Creditno=Debitdetail.Creditno) left join product on Debitdetail.pno1=product.pno1)group by invno) where itc1>0 and itc2>0)"
            invlist = ""
            dtacc.Clear()
            dtacc = Nothing
            dtacc = New DataTable
            Using na As New OleDbDataAdapter(codeq11, New OleDbConnection(cn.ConnectionString.ToString))
                na.Fill(dtacc)
            End Using
            joinstr = String.Join("','", (From row In dtacc.Rows Select row.item("invno").ToString.Replace("'", "''")).ToArray)
            invlist = "'" & joinstr.ToString & "'"
            dtacc.Dispose()
            If invlist = "''" Then
                invlist = "'0'"
            End If

            ' Same for debit notes, where the net amount is amount minus discount plus tax.
            codeq4 = "SELECT 'DEBT-' & DEBIT.CREDITNO AS INVNO,DEBIT.CREDITDATE AS INVDATE2,PRODUCT.PNAME AS PRODUCT,ITC AS [ITC CODE],SUM((DEBITDETAIL.AMOUNT-DEBITDETAIL.DISCOUNT)+DEBITDETAIL.TAXAMOUNT)AS NETAMT,Product.gstprodcategory as [P CATEGORY2],'2' AS TYPE1,debit.csno FROM (Debit left join Debitdetail on Debit.Creditno=Debitdetail.Creditno) left join product on Debitdetail.pno1=product.pno1 WHERE Debit.Creditdate BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and Debit.Creditno in( " & invlist & " ) and itc=2 GROUP BY DEBIT.CREDITNO,DEBIT.CREDITDATE,PRODUCT.PNAME,ITC,Product.gstprodcategory,DEBIT.CSNO "

            ' type1 and csno only order the result and are removed after the fill.
            gstq = "SELECT INVNO,Format(INVDATE2,'dd/MM/yy') as INVDATE,PRODUCT, IIF([ITC CODE]=1,'ELIGIBLE','NON-ELIGIBLE') AS [ITC], IIF([P CATEGORY2]=2,'NIL RATED',IIF([P CATEGORY2]=3,'EXEMPTED',IIF([P CATEGORY2]=5,'ZERO RATED',IIF([P CATEGORY2]=1,'GST APPLICABLE')))) AS [P CATEGORY],NETAMT,type1,csno  from (" & vbCr & codeq3 & vbCr & " union all " & vbCr & codeq4 & vbCr & ")  ORDER BY type1,invdate2,csno"

            dtMst19 = pmsFillTable(gstq, cn)
            dtMst19.Columns.RemoveAt(dtMst19.Columns.Count - 1)
            dtMst19.Columns.RemoveAt(dtMst19.Columns.Count - 1)
            If dtMst19.Rows.Count > 0 Then
                If Val(dtMst19.Columns.Count) > cnt Then
                    cnt = dtMst19.Columns.Count - 1
                End If
            End If
            dtMst19.TableName = "ITC ELIGIBLE AND NON-ELIGIBLE PRODUCT IN ONE BILL"
            ds.Tables.Add(dtMst19)
        End If

        If spd20 = "20. LIST OF PARTY WHOSE ADDRESS OR CITY OR PHONE OR STATE OR PINCODE IS NOT DEFINED" Then
            dtMst20.Clear()
            dtMst20.Columns.Clear()
            dtMst20.Dispose()
            dtMst20 = New DataTable

            ' Parties with a GST number on sales in the period whose state code or pin code is
            ' null or not a positive number.
            gstq = "select DISTINCT PARTY.PCODE,party.pname as PARTYNAME,PARTY.ADDRESS1,PARTY.CITY,PARTY.STATECODE,PARTY.PINCODE,PARTY.phone1 as [PHONE],'' AS REMARKS from sale left join party on sale.pcode=party.pcode WHERE SALE.INVDATE BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# AND party.bstno <>'' AND (IIF(PARTY.STATECODE IS NULL,TRUE,VAL(PARTY.STATECODE)<=0) OR IIF(PARTY.PINCODE IS NULL,TRUE,VAL(PARTY.PINCODE)<=0) ) order by PARTY.PNAME "

            dtMst20 = pmsFillTable(gstq, cn)
            If dtMst20.Rows.Count > 0 Then
                If Val(dtMst20.Columns.Count) > cnt Then
                    cnt = dtMst20.Columns.Count - 1
                End If
            End If
            dtMst20.TableName = "LIST OF PARTY WHOSE STATE OR PINCODE IS NOT DEFINED"
            ds.Tables.Add(dtMst20)
        End If

        If EINVCETYPE = True Then
            If spd22 = "22. COMPANY INFORMATION IS NOT CORRECT" Then
                dtMst22.Clear()
                dtMst22.Columns.Clear()
                dtMst22.Dispose()
                dtMst22 = New DataTable

                ' One SELECT per company field, each with its own TYPE letter from A to G,
                ' joined with UNION ALL. A company with three faulty fields therefore gives
                ' three rows, each reporting one field. A pin code over 6 characters, a phone
                ' over 12 and a GSTIN over 15 characters also count as faults.
                gstq = "select Company.NAME,Company.address1 AS [ADD1],Company.CITY,Company.pincode AS [PIN],statemaster.statename AS [STATE],Company.Phone1 AS [PHONE],Company.bstno AS [GSTIN],'' AS REMARKS,'A' AS TYPE from Company left join statemaster on company.statecode=statemaster.statecode WHERE (Company.NAME IS NULL OR Company.NAME='') " _
                    & " UNION ALL " _
                    & "select Company.NAME,Company.address1 AS [ADD1],Company.CITY,Company.pincode AS [PIN],statemaster.statename AS [STATE],Company.Phone1 AS [PHONE],Company.bstno AS [GSTIN],'' AS REMARKS,'B' AS TYPE from Company left join statemaster on company.statecode=statemaster.statecode WHERE (Company.address1 IS NULL OR Company.address1='') " _
                    & " UNION ALL " _
                    & "select Company.NAME,Company.address1 AS [ADD1],Company.CITY,Company.pincode AS [PIN],statemaster.statename AS [STATE],Company.Phone1 AS [PHONE],Company.bstno AS [GSTIN],'' AS REMARKS,'C' AS TYPE from Company left join statemaster on company.statecode=statemaster.statecode WHERE (Company.CITY IS NULL OR Company.CITY='') " _
                    & " UNION ALL " _
                    & "select Company.NAME,Company.address1 AS [ADD1],Company.CITY,Company.pincode AS [PIN],statemaster.statename AS [STATE],Company.Phone1 AS [PHONE],Company.bstno AS [GSTIN],'' AS REMARKS,'D' AS TYPE from Company left join statemaster on company.statecode=statemaster.statecode WHERE (Company.pincode IS NULL OR Company.pincode='' OR VAL(LEN(Company.pincode))>6) " _
                    & " UNION ALL " _
                    & "select Company.NAME,Company.address1 AS [ADD1],Company.CITY,Company.pincode AS [PIN],statemaster.statename AS [STATE],Company.Phone1 AS [PHONE],Company.bstno AS [GSTIN],'' AS REMARKS,'E' AS TYPE from Company left join statemaster on company.statecode=statemaster.statecode WHERE (statemaster.statename IS NULL OR statemaster.statename='') " _
                    & " UNION ALL " _
                    & "select Company.NAME,Company.address1 AS [ADD1],Company.CITY,Company.pincode AS [PIN],statemaster.statename AS [STATE],Company.Phone1 AS [PHONE],Company.bstno AS [GSTIN],'' AS REMARKS,'F' AS TYPE from Company left join statemaster on company.statecode=statemaster.statecode WHERE (Company.Phone1 IS NULL OR Company.Phone1='' OR VAL(LEN(Company.Phone1))>12) " _
                    & " UNION ALL " _
                    & "select Company.NAME,Company.address1 AS [ADD1],Company.CITY,Company.pincode AS [PIN],statemaster.statename AS [STATE],Company.Phone1 AS [PHONE],Company.bstno AS [GSTIN],'' AS REMARKS,'G' AS TYPE from Company left join statemaster on company.statecode=statemaster.statecode WHERE (Company.bstno IS NULL OR Company.bstno='' OR VAL(LEN(Company.bstno))>15) "

                dtMst22 = pmsFillTable(gstq, cn)

                ' Sets REMARKS from each row's TYPE letter. Only the field named by that
                ' letter is examined.
                For countv = 0 To dtMst22.Rows.Count - 1
                    If dtMst22.Rows(countv).Item("TYPE") = "A" Then
                        If IsDBNull(dtMst22.Rows(countv).Item("NAME")) Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY NAME IS NOT DEFINED"
                        ElseIf dtMst22.Rows(countv).Item("NAME") = "" Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY NAME IS NOT DEFINED"
                        End If
                    End If
                    If dtMst22.Rows(countv).Item("TYPE") = "B" Then
                        If IsDBNull(dtMst22.Rows(countv).Item("address1")) Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY ADDRESS1 IS NOT DEFINED"
                        ElseIf dtMst22.Rows(countv).Item("address1") = "" Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY ADDRESS1 IS NOT DEFINED"
                        End If
                    End If
                    If dtMst22.Rows(countv).Item("TYPE") = "C" Then
                        If IsDBNull(dtMst22.Rows(countv).Item("CITY")) Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY CITY IS NOT DEFINED"
                        ElseIf dtMst22.Rows(countv).Item("CITY") = "" Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY CITY IS NOT DEFINED"
                        End If
                    End If
                    If dtMst22.Rows(countv).Item("TYPE") = "D" Then
                        If IsDBNull(dtMst22.Rows(countv).Item("PIN")) Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY ADDRESS1 IS NOT DEFINED"
                        ElseIf dtMst22.Rows(countv).Item("PIN") = "" Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY ADDRESS1 IS NOT DEFINED"
                        ElseIf Len(dtMst22.Rows(countv).Item("PIN")) > 6 Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY PINCODE CONTAINS EXTRA CHARACTERS"
                        End If
                    End If
                    If dtMst22.Rows(countv).Item("TYPE") = "E" Then
                        If IsDBNull(dtMst22.Rows(countv).Item("STATE")) Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY STATECODE IS NOT DEFINED"
                        ElseIf dtMst22.Rows(countv).Item("STATE") = "" Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY STATECODE IS NOT DEFINED"
                        End If
                    End If
                    If dtMst22.Rows(countv).Item("TYPE") = "F" Then
                        If IsDBNull(dtMst22.Rows(countv).Item("PHONE")) Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY PHONE1 IS NOT DEFINED"
                        ElseIf dtMst22.Rows(countv).Item("PHONE") = "" Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY PHONE1 IS NOT DEFINED"
                        ElseIf Len(dtMst22.Rows(countv).Item("PHONE")) > 12 Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY PHONE CONTAINS EXTRA CHARACTERS"
                        ElseIf Not Regex.IsMatch(LTrim(RTrim(CStr(dtMst22.Rows(countv).Item("PHONE")))), PHNUM_REGEX) Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY PHONE IS NOT IN CORRECT FORMAT"
                        End If
                    End If
                    If dtMst22.Rows(countv).Item("TYPE") = "G" Then
                        If IsDBNull(dtMst22.Rows(countv).Item("GSTIN")) Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY GSTIN IS NOT DEFINED"
                        ElseIf dtMst22.Rows(countv).Item("GSTIN") = "" Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY GSTIN IS NOT DEFINED"
                        ElseIf Not Regex.IsMatch(Mid(LTrim(RTrim(dtMst22.Rows(countv).Item("GSTIN").ToString)), 13, 1), GSTIN_13th) Then
                            dtMst22.Rows(countv).Item("remarks") = "13th Digit Of GSTIN Should Be Alpha Numeric, Which Not Match In Party GSTIN"
                        ElseIf Not Mid(LTrim(RTrim(dtMst22.Rows(countv).Item("GSTIN").ToString)), 15, 1).Equals(CStr(GenerateCheckSum(dtMst22.Rows(countv).Item("GSTIN").ToString.Substring(0, dtMst22.Rows(countv).Item("GSTIN").ToString.Length - 1)))) Then
                            dtMst22.Rows(countv).Item("remarks") = "COMPANY GSTIN Is Wrong, Plz Verify."
                        End If
                    End If
                Next

                If dtMst22.Rows.Count > 0 Then
                    If Val(dtMst22.Columns.Count) > cnt Then
                        ' TYPE is the last column and is not copied to the grid, so the grid
                        ' needs one column fewer than this table has.
                        cnt = dtMst22.Columns.Count - 2
                    End If
                End If
                dtMst22.TableName = "COMPANY INFORMATION IS NOT CORRECT"
                ds.Tables.Add(dtMst22)
            End If

            ' dtMn is read by fixed row index. Row 9 switches check 23, row 5 check 26 and row
            ' 7 check 27, each only when column 1 holds "Yes". A non-empty dtMn therefore
            ' needs at least 10 rows. The same rows are read again in the grid step.
            If dtMn.Rows.Count > 0 Then
                If dtMn.Rows(9).Item(1) = "Yes" Then
                    If spd23 = "23. VEHICLE NO IS NOT IN CORRECT FORMAT" Then
                        Dim wrngher3(0 To 10) As Long
                        pb3 = 0

                        dtMst23.Clear()
                        dtMst23.Columns.Clear()
                        dtMst23.Dispose()
                        dtMst23 = New DataTable

                        ' bill_no is inserted as the body of an IN list, so it must already be
                        ' a comma-separated list of invoice numbers written as SQL values. A
                        ' sale is listed when any of these holds:
                        gstq = "select sale.INVNO,Format(SALE.INVDATE,'dd/MM/yyyy') as [INV DATE],SALE.VehicleNo AS [VEHICLE NO],Format(SALE.LRDATE,'dd/MM/yyyy') as TRANSDATE,SALE.TRANSPORT AS [TRANSPORT NAME],transportmaster.transgstin as [GSTIN],TransportMaster.transId AS [TRANSPORTER ID],IIF(sale.TransModeNo=1,'Road',IIF(sale.TransModeNo=2,'Rail',IIF(sale.TransModeNo=3,'Air',IIF(sale.TransModeNo=4,'Ship','')))) AS [TRANSPORTATION MODE],SALE.PartyDistanceInKM AS [DISTANCE],SALE.LRNO AS [TRASNPORTATION NO],'' AS REMARKS1,'' AS REMARKS2,'' AS REMARKS3 from (sale left join party on sale.pcode=party.pcode)left join transportmaster on sale.transport=transportmaster.transportname WHERE SALE.INVDATE BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and sale.invno in (" & bill_no & ") AND (((SALE.TRANSPORT IS NULL OR SALE.TRANSPORT='') OR (SALE.TransModeNo IS NULL OR LEN(SALE.TransModeNo)<=0) OR (SALE.PartyDistanceInKM IS NULL OR LEN(SALE.PartyDistanceInKM)<=0 OR SALE.PartyDistanceInKM=0) OR (SALE.LRNO IS NULL OR SALE.LRNO='')) OR (SALE.VehicleNo is null or SALE.VehicleNo='' or instr(SALE.VehicleNo,'-')>0 or instr(SALE.VehicleNo,' ')>0) OR Format(SALE.INVDATE,'dd/MM/yyyy') <> Format(SALE.LRDATE,'dd/MM/yyyy'))  order by SALE.INVDATE,SALE.CSNO "

                        dtMst23 = pmsFillTable(gstq, cn)
                        If dtMst23.Rows.Count > 0 Then
                            If Val(dtMst23.Columns.Count) > cnt Then
                                cnt = dtMst23.Columns.Count - 1
                            End If
                        End If

                        ' REMARKS1 covers the vehicle number and REMARKS2 the date. The other
                        ' faults are marked only by colour in the grid.
                        For countv = 0 To dtMst23.Rows.Count - 1
                            If dtMst23.Rows(countv).Item("VEHICLE NO").ToString = "" Then
                                dtMst23.Rows(countv).Item("remarks1") = "VEHICLE NO IS NOT DEFINED."
                            ElseIf Not Regex.IsMatch(LTrim(RTrim(CStr(dtMst23.Rows(countv).Item("VEHICLE NO")).Replace("-", "").Replace(" ", ""))), VCHNUM_REGEX) Then
                                dtMst23.Rows(countv).Item("remarks1") = "VEHICLE NO IS NOT IN CORRECT FORMAT, PLZ VERIFY!!"
                            End If
                            ' Both values are dd/MM/yyyy text built in the query, so only the
                            ' calendar day is compared and any time part is ignored.
                            If dtMst23.Rows(countv).Item("INV DATE") <> dtMst23.Rows(countv).Item("TRANSDATE") Then
                                dtMst23.Rows(countv).Item("remarks2") = "BILL NO AND TRANSPORTATION DATE IS DIFFERENT."
                            End If
                        Next

                        countv = 0
                        dtMst23.TableName = "LIST OF PARTY WHOSE STATE OR PINCODE IS NOT DEFINED"
                        ds.Tables.Add(dtMst23)
                    End If
                End If
            End If

            If dtMn.Rows.Count > 0 Then
                If dtMn.Rows(5).Item(1) = "Yes" Then
                    If spd26 = "26. LIST OF PRODUCT WHOSE BAR CODE IS NOT PROPER" Then
                        dtMst26.Clear()
                        dtMst26.Columns.Clear()
                        dtMst26.Dispose()
                        dtMst26 = New DataTable

                        ' A bar code is listed when it is non-empty and is "0" or "/", or is
                        ' shorter than 3 or longer than 30 characters.
                        gstq = "select sale.INVNO,Format(SALE.INVDATE,'dd/MM/yyyy') as [INV DATE],Product.pname as [PRODUCT NAME],Product.Pno as [BAR CODE],'IN BAR CODE, ALPNANUMERIC AND SPECIAL CHARACTERS ARE ALLOWED EXCEPT DOUBLE QUOTES AND BACK SLASH AND LENGTH BETWEEN 3 to 30 CHARACTERS' AS REMARKS from (sale left join saledetail on sale.invno=saledetail.invno)left join product on saledetail.pno1=product.pno1 where ( len(product.pno)>0 AND (product.pno='0' or  product.pno='/' or len(product.pno)<3 or  len(product.pno)>30)) and SALE.INVDATE BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and sale.invno in (" & bill_no & ") order by sale.csno,sale.invdate,Product.PNAME "

                        dtMst26 = pmsFillTable(gstq, cn)
                        If dtMst26.Rows.Count > 0 Then
                            If Val(dtMst26.Columns.Count) > cnt Then
                                cnt = dtMst26.Columns.Count - 1
                            End If
                        End If
                        dtMst26.TableName = "LIST OF PRODUCT WHOSE BAR CODE IS NOT PROPER"
                        ds.Tables.Add(dtMst26)
                    End If
                End If

                If dtMn.Rows(7).Item(1) = "Yes" Then
                    If spd27 = "27. LIST OF PRODUCT WHOSE BATCH IS NOT PROPER" Then
                        dtMst27.Clear()
                        dtMst27.Columns.Clear()
                        dtMst27.Dispose()
                        dtMst27 = New DataTable

                        ' A batch number is listed when it is non-empty and is "/", or is
                        ' shorter than 3 or longer than 20 characters.
                        gstq = "select sale.INVNO,Format(SALE.INVDATE,'dd/MM/yyyy') as [INV DATE],Product.pname as [PRODUCT NAME],saledetail.Batchno as [BATCH CODE],'IN BATCH NO, ALPNANUMERIC AND SPECIAL CHARACTERS ARE ALLOWED EXCEPT DOUBLE QUOTES AND BACK SLASH AND LENGTH BETWEEN 3 to 30 CHARACTERS' AS REMARKS from (sale left join saledetail on sale.invno=saledetail.invno)left join product on saledetail.pno1=product.pno1 where ( len(saledetail.Batchno)>0 AND (saledetail.Batchno='/' or len(saledetail.Batchno)<3 or  len(saledetail.Batchno)>20)) and SALE.INVDATE BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and sale.invno in (" & bill_no & ") order by sale.csno,sale.invdate,Product.PNAME "

                        dtMst27 = pmsFillTable(gstq, cn)
                        If dtMst27.Rows.Count > 0 Then
                            If Val(dtMst27.Columns.Count) > cnt Then
                                cnt = dtMst27.Columns.Count - 1
                            End If
                        End If
                        dtMst27.TableName = "LIST OF PRODUCT WHOSE BATCH IS NOT PROPER"
                        ds.Tables.Add(dtMst27)
                    End If
                End If
            End If
        End If

        If spd28 = "28. LIST OF PRODUCT HAVING HSN WITH MULTI RATES" Then
            dtMst28.Clear()
            dtMst28.Columns.Clear()
            dtMst28.Dispose()
            dtMst28 = New DataTable
            ' vldhsn holds the query text. When it is empty the table stays empty but is still
            ' added to ds under its name.
            If vldhsn <> "" Then
                dtMst28 = pmsFillTable(vldhsn, cn)
            End If
            If dtMst28.Rows.Count > 0 Then
                If Val(dtMst28.Columns.Count) > cnt Then
                    cnt = dtMst28.Columns.Count - 1
                End If
            End If
            dtMst28.TableName = "LIST PRODUCT HAVING HSN WITH MULTI RATES"
            ds.Tables.Add(dtMst28)
        End If

        If EINVCETYPE = True Then
            If spd32 = "32. MANDATORY FIELDS ARE BLANK FOR UNREGISTER PARTY" Then
                dtMst32.Clear()
                dtMst32.Columns.Clear()
                dtMst32.Dispose()
                dtMst32 = New DataTable

                ' Unregistered parties (empty or null GST number) on the invoices in bill_no
                ' where any of these holds: city, an address line, phone, email or state is
                ' empty; the pin code is null or not positive; or the distance is null, empty
                ' or 0.
                gstq = "select DISTINCT Party.Pname as [PARTY NAME],PARTY.CITY,PARTY.ADDRESS1,PARTY.ADDRESS2,PARTY.PHONE1,PARTY.PINCODE,PARTY.EMAIL,STATEMASTER.STATENAME,PARTY.PartyDistanceInKM AS [DISTANCE] from (sale left join party on sale.pcode=party.pcode)left join STATEMASTER on PARTY.STATECODE=STATEMASTER.STATECODE WHERE SALE.INVDATE BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# and sale.invno in (" & bill_no & ") AND (PARTY.BSTNO IS NULL OR PARTY.BSTNO='') AND (PARTY.CITY='' OR PARTY.ADDRESS1='' OR PARTY.ADDRESS2='' OR PARTY.PHONE1='' OR IIF(PARTY.PINCODE IS NULL,TRUE,VAL(PARTY.PINCODE)<=0) OR PARTY.EMAIL='' OR STATEMASTER.STATENAME='' OR (PARTY.PartyDistanceInKM IS NULL OR LEN(PARTY.PartyDistanceInKM)<=0 OR PARTY.PartyDistanceInKM=0)) order by PARTY.PNAME "

                dtMst32 = pmsFillTable(gstq, cn)
                If dtMst32.Rows.Count > 0 Then
                    If Val(dtMst32.Columns.Count) > cnt Then
                        cnt = dtMst32.Columns.Count - 1
                    End If
                End If
                dtMst32.TableName = "MANDATORY FIELDS ARE BLANK FOR UNREGISTER PARTY"
                ds.Tables.Add(dtMst32)
            End If

            If spd24 = "33. MANDATORY FIELDS ARE BLANK FOR UNREGISTER SUPPLIER" Then
                dtMst33.Clear()
                dtMst33.Columns.Clear()
                dtMst33.Dispose()
                dtMst33 = New DataTable

                ' The same test for suppliers (SUPPLIER = -1, the Jet value for True) on
                ' purchases in the period.
                gstq = "select DISTINCT Party.Pname as [PARTY NAME],PARTY.CITY,PARTY.ADDRESS1,PARTY.ADDRESS2,PARTY.PHONE1,PARTY.PINCODE,PARTY.EMAIL,STATEMASTER.STATENAME,PARTY.PartyDistanceInKM AS [DISTANCE] from (Purchase left join party on Purchase.pcode=party.pcode)left join STATEMASTER on PARTY.STATECODE=STATEMASTER.STATECODE WHERE Purchase.SDATE BETWEEN #" & Format(FromDate, "MM/dd/yyyy") & "# AND #" & Format(ToDate, "MM/dd/yyyy") & "# AND PARTY.SUPPLIER=-1 AND (PARTY.BSTNO IS NULL OR PARTY.BSTNO='') AND (PARTY.CITY='' OR PARTY.ADDRESS1='' OR PARTY.ADDRESS2='' OR PARTY.PHONE1='' OR IIF(PARTY.PINCODE IS NULL,TRUE,VAL(PARTY.PINCODE)<=0) OR PARTY.EMAIL='' OR STATEMASTER.STATENAME='' OR (PARTY.PartyDistanceInKM IS NULL OR LEN(PARTY.PartyDistanceInKM)<=0 OR PARTY.PartyDistanceInKM=0)) order by PARTY.PNAME "

                dtMst33 = pmsFillTable(gstq, cn)
                If dtMst33.Rows.Count > 0 Then
                    If Val(dtMst33.Columns.Count) > cnt Then
                        cnt = dtMst33.Columns.Count - 1
                    End If
                End If
                dtMst33.TableName = "MANDATORY FIELDS ARE BLANK FOR UNREGISTER SUPPLIER"
                ds.Tables.Add(dtMst33)
            End If
        End If

        If spd100 = "100. IS TAX STRUCTURE MASTER IS AVAILABLE?" Then
            dtMst100.Clear()
            dtMst100.Columns.Clear()
            dtMst100.Dispose()
            dtMst100 = New DataTable

            gstq = "SELECT  iif(count(taxplanstructure.StructureName)<=0,'Tax Structure Master Is Not Available','TRUE') AS errmsg FROM taxplanstructure INNER JOIN party ON taxplanstructure.AccountNo = party.pcode "

            dtMst100 = pmsFillTable(gstq, cn)
            If dtMst100.Rows.Count > 0 Then
                If Val(dtMst100.Columns.Count) > cnt Then
                    cnt = dtMst100.Columns.Count - 1
                End If
            End If
            dtMst100.TableName = "TAX STRUCTURE IS AVAILABLE OR NOT?"
            ds.Tables.Add(dtMst100)
        End If

        '---- unit names and their unit quantity codes
        unitdict = New Dictionary(Of String, String)
        ' Keys are full unit names and values are their UQC codes. Add throws on a repeated
        ' key. The keys are also pasted into SQL between single quotes without escaping, so
        ' each key must be unique and must not contain a quote.
        unitdict.Add("BAGS", "BAG")
        unitdict.Add("BALE", "BAL")
        unitdict.Add("BUNDLES", "BDL")
        unitdict.Add("BUCKLES", "BKL")
        unitdict.Add("BILLION OF UNITS", "BOU")
        unitdict.Add("BOX", "BOX")
        unitdict.Add("BOTTLES", "BTL")
        unitdict.Add("BUNCHES", "BUN")
        unitdict.Add("CANS", "CAN")
        unitdict.Add("CUBIC METERS", "CBM")
        unitdict.Add("CUBIC CENTIMETERS", "CCM")
        unitdict.Add("CENTIMETERS", "CMS")
        unitdict.Add("CARTONS", "CTN")
        unitdict.Add("DOZENS", "DOZ")
        unitdict.Add("DRUMS", "DRM")
        unitdict.Add("GREAT GROSS", "GGK")
        unitdict.Add("GRAMMES", "GMS")
        unitdict.Add("GROSS", "GRS")
        unitdict.Add("GROSS YARDS", "GYD")
        unitdict.Add("KILOGRAMS", "KGS")
        unitdict.Add("KILOLITRE", "KLR")
        unitdict.Add("KILOMETRE", "KME")
        unitdict.Add("LITRES", "LTR")
        unitdict.Add("MILILITRE", "MLT")
        unitdict.Add("METERS", "MTR")
        unitdict.Add("METRIC TON", "MTS")
        unitdict.Add("NUMBERS", "NOS")
        unitdict.Add("OTHERS", "OTH")
        unitdict.Add("PACKS", "PAC")
        unitdict.Add("PIECES", "PCS")
        unitdict.Add("PAIRS", "PRS")
        unitdict.Add("QUINTAL", "QTL")
        unitdict.Add("ROLLS", "ROL")
        unitdict.Add("SETS", "SET")
        unitdict.Add("SQUARE FEET", "SQF")
        unitdict.Add("SQUARE METERS", "SQM")
        unitdict.Add("SQUARE YARDS", "SQY")
        unitdict.Add("TABLETS", "TBS")
        unitdict.Add("TEN GROSS", "TGM")
        unitdict.Add("THOUSANDS", "THD")
        unitdict.Add("TONNES", "TON")
        unitdict.Add("TUBES", "TUB")
        unitdict.Add("US GALLONS", "UGS")
        unitdict.Add("UNITS", "UNT")
        unitdict.Add("YARDS", "YDS")

        If Not gridorexcel Then
            '---- dtHead: heading cells, dtRed: red text, dtParty: party lines, dtPink: missing values
            Dim dtHead As New DataTable
            Dim dtRed As New DataTable
            Dim dtParty As New DataTable
            Dim dtPink As New DataTable
            Dim dtFinal As New DataTable
            dtFinal.Clear()
            dtFinal.Columns.Clear()
            dtFinal = New DataTable
            dtFinal.TableName = "SaleTable"
            Dim rowno, colno As Integer
            Dim spc As Integer = 0
            rowcnt = -1
            i = 0
            ' Keeps at least five grid columns. It also keeps cnt above zero for the width
            ' division at the end.
            If cnt < 5 Then
                cnt = 4
            End If
            Dim dtrow As DataRow
            Dim unitlist As String

            ' dtFinal columns are named "1" to cnt + 1 and typed Object, so any value can be
            ' stored in any column.
            For i = 0 To cnt
                dtFinal.Columns.Add(New DataColumn(CStr(i + 1), GetType(Object)))
            Next

            ' Each colour table holds pairs of (grid row index, grid column index). They are
            ' applied after the grid is bound.
            dtHead.Columns.Add()
            dtHead.Columns.Add()
            dtRed.Columns.Add()
            dtRed.Columns.Add()
            dtParty.Columns.Add()
            dtParty.Columns.Add()
            dtPink.Columns.Add()
            dtPink.Columns.Add()

            ' Row 0 stays blank. rowcnt always points one row above the last row of dtFinal,
            ' so the last row is a spare blank line. Each block adds two rows and moves rowcnt
            ' by 2: the old spare becomes a separator and the heading goes in the row just
            ' before the new spare. Example: for the first block, row 0 is blank, row 1 holds
            ' the heading, row 2 the column names and rows 3 onward the data, with one blank
            ' row after them.
            dgvr = dtFinal.NewRow
            dtFinal.Rows.Add(dgvr)

            If dtMst1.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                ' Heading text always goes in column 0, and dtHead records the cell so it is
                ' coloured green.
                dtFinal.Rows(rowcnt).Item(0) = "1. LIST OF PARTY HAVING WRONG GST NO"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                ' The check's column names are written as an ordinary row under the heading.
                ' The grid's own header texts are cleared later.
                For colc = 0 To dtMst1.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst1.Columns(colc).ToString
                Next
                For i = 0 To dtMst1.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst1.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst1.Rows(i).Item(colc).ToString
                        ' STATE CODE (column 2) and PAN NO (column 4) are shaded when empty.
                        ' These positions follow the select list of check 1.
                        If Len(dtMst1.Rows(i).Item("STATE CODE").ToString) <= 0 Then
                            dtrow = dtPink.NewRow
                            dtPink.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 2
                        End If
                        If Len(dtMst1.Rows(i).Item("PAN NO").ToString) <= 0 Then
                            dtrow = dtPink.NewRow
                            dtPink.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 4
                        End If
                    Next
                    ' GST NO (column 5) and REMARKS (column 6) are shown in red for every
                    ' listed party.
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 5
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 6
                Next
            End If

            If dtMst2.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "2. LIST OF SUPPLIER HAVING WRONG GST NO"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst2.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst2.Columns(colc).ToString
                Next
                For i = 0 To dtMst2.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst2.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst2.Rows(i).Item(colc).ToString
                        If Len(dtMst2.Rows(i).Item("STATE CODE").ToString) <= 0 Then
                            dtrow = dtPink.NewRow
                            dtPink.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 2
                        End If
                        If Len(dtMst2.Rows(i).Item("PAN NO").ToString) <= 0 Then
                            dtrow = dtPink.NewRow
                            dtPink.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 4
                        End If
                    Next
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 5
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 6
                Next
            End If

            If dtMst3.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "3. LIST OF PRODUCT WHICH HSN CODE IS NOT DEFINED"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst3.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst3.Columns(colc).ToString
                Next
                For i = 0 To dtMst3.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst3.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst3.Rows(i).Item(colc).ToString
                        ' HSN CODE is column 4 of this check.
                        dtrow = dtPink.NewRow
                        dtPink.Rows.Add(dtrow)
                        dtrow(0) = rowcnt
                        dtrow(1) = 4
                    Next
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 4
                Next
            End If

            If dtMst4.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "4. REPORT FOR CREDIT/DEBIT WHOSE POSTINGINACCOUNT IS FALSE"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst4.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst4.Columns(colc).ToString
                Next
                For i = 0 To dtMst4.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst4.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst4.Rows(i).Item(colc).ToString
                    Next
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 5
                Next
            End If

            If dtMst5.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "5. REPORT  OF PRODUCT HAVING WRONG TAXPLAN IN RESPECT OF EXEMPTED/NIL/ZERO RATED PRODUCT"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst5.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst5.Columns(colc).ToString
                Next
                For i = 0 To dtMst5.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst5.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst5.Rows(i).Item(colc).ToString
                    Next
                    ' TAXNAME is column 4 once the helper columns are removed.
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 4
                Next
            End If

            If dtMst6.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "6. REPORT  OF PRODUCT HAVING WRONG TAXPLAN IN RESPECT OF GST APPLICABLE PRODUCT"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst6.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst6.Columns(colc).ToString
                Next
                For i = 0 To dtMst6.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst6.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst6.Rows(i).Item(colc).ToString
                    Next
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 4
                Next
            End If

            If dtMst7.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "7. PARTY BILL WISE REPORT FOR WRONG TAX APPLIED ON PARTY ACCORDING TO ITS STATE"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                ' This check uses its own three-column layout. A party line shows the name,
                ' state and GST number, followed by one line per bill with the invoice, tax
                ' name and error text.
                dtFinal.Rows(rowcnt).Item(0) = "PARTY/INVNO"
                dtFinal.Rows(rowcnt).Item(1) = "STATE/TAXNAME"
                dtFinal.Rows(rowcnt).Item(2) = "GSTNO/ERROR_DESC"
                partystate = ""
                prevpartystate = ""
                For i = 0 To dtMst7.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    ' Party name and state name together identify a group. Rows arrive sorted
                    ' by PARTY, so a new group starts whenever this key changes.
                    partystate = dtMst7.Rows(i).Item("PARTY").ToString & dtMst7.Rows(i).Item("STATENAME").ToString
                    If partystate <> prevpartystate Then
                        dtrow = dtParty.NewRow
                        dtParty.Rows.Add(dtrow)
                        dtrow(0) = rowcnt
                        dtrow(1) = 0
                        dtFinal.Rows(rowcnt).Item(0) = dtMst7.Rows(i).Item("PARTY").ToString
                        dtrow = dtParty.NewRow
                        dtParty.Rows.Add(dtrow)
                        dtrow(0) = rowcnt
                        dtrow(1) = 1
                        dtFinal.Rows(rowcnt).Item(1) = dtMst7.Rows(i).Item("STATECODE").ToString & "-" & dtMst7.Rows(i).Item("STATENAME").ToString
                        dtrow = dtParty.NewRow
                        dtParty.Rows.Add(dtrow)
                        dtrow(0) = rowcnt
                        dtrow(1) = 2
                        dtFinal.Rows(rowcnt).Item(2) = dtMst7.Rows(i).Item("GST NO").ToString
                        ' The party line takes the current row, and a new row is added for the
                        ' bill line under it.
                        dgvr = dtFinal.NewRow
                        dtFinal.Rows.Add(dgvr)
                        rowcnt = rowcnt + 1
                    End If
                    prevpartystate = dtMst7.Rows(i).Item("PARTY").ToString & dtMst7.Rows(i).Item("STATENAME").ToString
                    spc = 4
                    ' Columns 4 to 6 of dtMst7 are INVNO, TAXNAME and ERR_DESCRIPTION.
                    For colc = 0 To 2
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst7.Rows(i).Item(spc).ToString
                        spc = spc + 1
                    Next
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    ' Red marks the error text in grid column 2.
                    dtrow(1) = 2
                Next
                spc = 0
            End If

            If dtMst8.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "8. LIST OF PARTY WHOSE PLACE OF SUPPLY IS NOT DEFINED"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst8.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst8.Columns(colc).ToString
                Next
                For i = 0 To dtMst8.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst8.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst8.Rows(i).Item(colc).ToString
                    Next
                    ' STATECODE is column 3 in checks 8 and 9.
                    dtrow = dtPink.NewRow
                    dtPink.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 3
                Next
            End If

            If dtMst9.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "9. LIST OF SUPPLIER WHOSE PLACE OF SUPPLY IS NOT DEFINED"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst9.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst9.Columns(colc).ToString
                Next
                For i = 0 To dtMst9.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst9.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst9.Rows(i).Item(colc).ToString
                    Next
                    dtrow = dtPink.NewRow
                    dtPink.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 3
                Next
            End If

            If dtMst10.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "10. LIST OF INVALID INVOICES DEFINED FOR BILL"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst10.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst10.Columns(colc).ToString
                Next
                For i = 0 To dtMst10.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst10.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst10.Rows(i).Item(colc).ToString
                    Next
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 5
                Next
            End If

            If dtMst11.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "11. LIST OF INVALID TAXPLAN USED IN BILL"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst11.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst11.Columns(colc).ToString
                Next
                For i = 0 To dtMst11.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst11.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst11.Rows(i).Item(colc).ToString
                    Next
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 4
                Next
            End If

            If dtMst12.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "12. LIST OF PRODUCT WHOSE UNIT QUANTITY CODE(UQC) IS NOT DEFINED"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst12.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst12.Columns(colc).ToString
                Next
                For i = 0 To dtMst12.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst12.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst12.Rows(i).Item(colc).ToString
                    Next
                    ' UNIT is column 3 of this check.
                    dtrow = dtPink.NewRow
                    dtPink.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 3
                Next
            End If

            If dtMst13.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "13. LIST OF TAX USED IN INVOICE BUT NOT ADDED TO TAX STRUCTURE MASTER"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst13.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst13.Columns(colc).ToString
                Next
                For i = 0 To dtMst13.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst13.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst13.Rows(i).Item(colc).ToString
                    Next
                    ' ERR_DESCRIPTION is column 2.
                    dtrow = dtPink.NewRow
                    dtPink.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 2
                Next
            End If

            If dtMst14.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "14. LIST OF CREDIT NOTES WHICH CONTAINS MULTIPLE INVOICES"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst14.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst14.Columns(colc).ToString
                Next
                For i = 0 To dtMst14.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst14.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst14.Rows(i).Item(colc).ToString
                    Next
                    ' RETINVNO is column 3 in checks 14 and 15.
                    dtrow = dtPink.NewRow
                    dtPink.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 3
                Next
            End If

            If dtMst15.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "15. LIST OF CREDIT NOTES WHICH RETURN INVOICE NO IS NOT MENTIONED"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst15.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst15.Columns(colc).ToString
                Next
                For i = 0 To dtMst15.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst15.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst15.Rows(i).Item(colc).ToString
                    Next
                    dtrow = dtPink.NewRow
                    dtPink.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 3
                Next
            End If

            If dtMst16.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "16. LIST OF PRODUCT HAVING WRONG HSN(HARMONIZED SYSTEM NOMENCLATURE)"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst16.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst16.Columns(colc).ToString
                Next
                For i = 0 To dtMst16.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst16.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst16.Rows(i).Item(colc).ToString
                    Next
                    ' HSN CODE is column 4.
                    dtrow = dtPink.NewRow
                    dtPink.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 4
                Next
            End If

            If dtMst17.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "17. LIST OF DEBIT NOTES HAVING TAX FOR UNREGISTERED PARTY"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst17.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst17.Columns(colc).ToString
                Next
                For i = 0 To dtMst17.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst17.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst17.Rows(i).Item(colc).ToString
                    Next
                    ' TAX NAME is column 4.
                    dtrow = dtPink.NewRow
                    dtPink.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 4
                Next
            End If

            If dtMst18.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "18. LIST OF PRODUCTS WHOSE INPUT TAX CREDIT(ITC) CAN'T BE AVAILED"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst18.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst18.Columns(colc).ToString
                Next
                For i = 0 To dtMst18.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst18.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst18.Rows(i).Item(colc).ToString
                    Next
                    ' ITC is column 4.
                    dtrow = dtPink.NewRow
                    dtPink.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 4
                Next
            End If

            If dtMst19.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "19. LIST OF INVOICES CONTANING BOTH ITC ELIGIBLE AND NON-ELIGIBLE PRODUCTS"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst19.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst19.Columns(colc).ToString
                Next
                For i = 0 To dtMst19.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst19.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst19.Rows(i).Item(colc).ToString
                    Next
                    ' ITC is column 3 of this check.
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 3
                Next
            End If

            If dtMst20.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "20. LIST OF PARTY WHOSE ADDRESS OR CITY OR PHONE OR STATE OR PINCODE IS NOT DEFINED"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst20.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst20.Columns(colc).ToString
                Next
                For i = 0 To dtMst20.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst20.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst20.Rows(i).Item(colc).ToString
                        ' Columns here are PCODE 0, PARTYNAME 1, ADDRESS1 2, CITY 3, STATECODE
                        ' 4, PINCODE 5, PHONE 6 and REMARKS 7. REMARKS is set inside the
                        ' column loop while colc is still below 7, so the remark written here
                        ' is copied into the grid in the same pass.
                        If Len(dtMst20.Rows(i).Item("STATECODE").ToString) <= 0 Then
                            dtrow = dtPink.NewRow
                            dtPink.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 4
                        ElseIf Val(dtMst20.Rows(i).Item("STATECODE").ToString) <= 0 Then
                            dtrow = dtPink.NewRow
                            dtPink.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 4
                        End If
                        If Len(dtMst20.Rows(i).Item("PINCODE").ToString) <= 0 Then
                            dtrow = dtPink.NewRow
                            dtPink.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 5
                        ElseIf Val(dtMst20.Rows(i).Item("PINCODE").ToString) <= 0 Then
                            dtrow = dtPink.NewRow
                            dtPink.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 5
                        End If
                        ' The phone tests run in order: missing, then longer than 12
                        ' characters, then PHNUM_REGEX. Only the first fault is noted. A
                        ' missing phone is shaded; a malformed one is shown in red.
                        If IsDBNull(dtMst20.Rows(i).Item("PHONE")) Then
                            dtrow = dtPink.NewRow
                            dtPink.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 6
                            dtMst20.Rows(i).Item("remarks") = "PARTY PHONE IS NOT DEFINED"
                        ElseIf dtMst20.Rows(i).Item("PHONE") = "" Then
                            dtrow = dtPink.NewRow
                            dtPink.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 6
                            dtMst20.Rows(i).Item("remarks") = "PARTY PHONE IS NOT DEFINED"
                        ElseIf Len(dtMst20.Rows(i).Item("PHONE")) > 12 Then
                            dtrow = dtRed.NewRow
                            dtRed.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 6
                            dtMst20.Rows(i).Item("remarks") = "PARTY PHONE CONTAINS EXTRA CHARACTERS"
                        ElseIf Not Regex.IsMatch(LTrim(RTrim(CStr(dtMst20.Rows(i).Item("PHONE")))), PHNUM_REGEX) Then
                            dtrow = dtRed.NewRow
                            dtRed.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 6
                            dtMst20.Rows(i).Item("remarks") = "PARTY PHONE IS NOT IN CORRECT FORMAT"
                        End If
                    Next
                Next
            End If

            If EINVCETYPE = True Then
                If dtMst22.Rows.Count > 0 Then
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 2
                    dtFinal.Rows(rowcnt).Item(0) = "22. COMPANY INFORMATION IS NOT CORRECT"
                    dtrow = dtHead.NewRow
                    dtHead.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 0
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst22.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst22.Columns(colc).ToString
                    Next
                    For i = 0 To dtMst22.Rows.Count - 1
                        dgvr = dtFinal.NewRow
                        dtFinal.Rows.Add(dgvr)
                        rowcnt = rowcnt + 1
                        ' Stops one column early so TYPE is not copied. A row without a remark
                        ' stays blank in the grid.
                        For colc = 0 To dtMst22.Columns.Count - 2
                            If dtMst22.Rows(i).Item("REMARKS").ToString <> "" Then
                                dtFinal.Rows(rowcnt).Item(colc) = dtMst22.Rows(i).Item(colc).ToString
                                dtrow = dtRed.NewRow
                                dtRed.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                ' TYPE letters A to G map to columns 0 to 6: NAME, ADD1, CITY,
                                ' PIN, STATE, PHONE and GSTIN, in that order.
                                If dtMst22.Rows(i).Item("TYPE") = "A" Then
                                    dtrow(1) = 0
                                ElseIf dtMst22.Rows(i).Item("TYPE") = "B" Then
                                    dtrow(1) = 1
                                ElseIf dtMst22.Rows(i).Item("TYPE") = "C" Then
                                    dtrow(1) = 2
                                ElseIf dtMst22.Rows(i).Item("TYPE") = "D" Then
                                    dtrow(1) = 3
                                ElseIf dtMst22.Rows(i).Item("TYPE") = "E" Then
                                    dtrow(1) = 4
                                ElseIf dtMst22.Rows(i).Item("TYPE") = "F" Then
                                    dtrow(1) = 5
                                ElseIf dtMst22.Rows(i).Item("TYPE") = "G" Then
                                    dtrow(1) = 6
                                End If
                            End If
                        Next
                    Next
                End If

                If dtMn.Rows.Count > 0 Then
                    If dtMn.Rows(9).Item(1) = "Yes" Then
                        If dtMst23.Rows.Count > 0 Then
                            dgvr = dtFinal.NewRow
                            dtFinal.Rows.Add(dgvr)
                            dgvr = dtFinal.NewRow
                            dtFinal.Rows.Add(dgvr)
                            rowcnt = rowcnt + 2
                            dtFinal.Rows(rowcnt).Item(0) = "23. VEHICLE NO IS NOT IN CORRECT FORMAT"
                            dtrow = dtHead.NewRow
                            dtHead.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 0
                            rowcnt = rowcnt + 1
                            dgvr = dtFinal.NewRow
                            dtFinal.Rows.Add(dgvr)
                            dtFinal.Rows(rowcnt).Item(0) = "23. BILL NO AND TRANSPORTATION DATE IS DIFFERENT"
                            dtrow = dtHead.NewRow
                            dtHead.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 0
                            rowcnt = rowcnt + 1
                            dgvr = dtFinal.NewRow
                            dtFinal.Rows.Add(dgvr)
                            dtFinal.Rows(rowcnt).Item(0) = "23. TRANSPORTER NAME OR TRANSPORTATION ID OR TRANSPORTATION MODE OR TRANSPORTATION NO OR DISTANCE IS NOT DEFINED"
                            dtrow = dtHead.NewRow
                            dtHead.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 0
                            dgvr = dtFinal.NewRow
                            dtFinal.Rows.Add(dgvr)
                            rowcnt = rowcnt + 1
                            ' Columns in order: INVNO 0, INV DATE 1, VEHICLE NO 2, TRANSDATE
                            ' 3, TRANSPORT NAME 4, GSTIN 5, TRANSPORTER ID 6, TRANSPORTATION
                            ' MODE 7, DISTANCE 8, TRASNPORTATION NO 9, then REMARKS1 to
                            ' REMARKS3. The shaded indexes below follow this order, and the
                            ' aliases are read by their exact query spelling.
                            For colc = 0 To dtMst23.Columns.Count - 1
                                dtFinal.Rows(rowcnt).Item(colc) = dtMst23.Columns(colc).ToString
                            Next
                            For i = 0 To dtMst23.Rows.Count - 1
                                dgvr = dtFinal.NewRow
                                dtFinal.Rows.Add(dgvr)
                                rowcnt = rowcnt + 1
                                For colc = 0 To dtMst23.Columns.Count - 1
                                    dtFinal.Rows(rowcnt).Item(colc) = dtMst23.Rows(i).Item(colc).ToString
                                    If dtMst23.Rows(i).Item("REMARKS1").ToString <> "" Then
                                        dtrow = dtPink.NewRow
                                        dtPink.Rows.Add(dtrow)
                                        dtrow(0) = rowcnt
                                        dtrow(1) = 2
                                    End If
                                    If dtMst23.Rows(i).Item("REMARKS2").ToString <> "" Then
                                        dtrow = dtPink.NewRow
                                        dtPink.Rows.Add(dtrow)
                                        dtrow(0) = rowcnt
                                        dtrow(1) = 3
                                    End If
                                    If IsDBNull(dtMst23.Rows(i).Item("TRANSPORT NAME")) Or dtMst23.Rows(i).Item("TRANSPORT NAME").ToString = "" Then
                                        dtrow = dtPink.NewRow
                                        dtPink.Rows.Add(dtrow)
                                        dtrow(0) = rowcnt
                                        dtrow(1) = 4
                                    End If
                                    ' A transporter GSTIN is tested only when one is present;
                                    ' an empty one is not marked.
                                    If Not IsDBNull(dtMst23.Rows(i).Item("GSTIN")) Then
                                        If dtMst23.Rows(i).Item("GSTIN").ToString <> "" Then
                                            If Not Regex.IsMatch(Mid(LTrim(RTrim(dtMst23.Rows(i).Item("GSTIN").ToString)), 13, 1), GSTIN_13th) Then
                                                dtrow = dtPink.NewRow
                                                dtPink.Rows.Add(dtrow)
                                                dtrow(0) = rowcnt
                                                dtrow(1) = 5
                                                ' This is set inside the column loop, before column
                                                ' 12 (REMARKS3) is copied, so the remark appears in
                                                ' this same row.
                                                dtMst23.Rows(i).Item("remarks3") = "13th Digit Of GSTIN Should Be Alpha Numeric, Which Not Match In Party GSTIN"
                                            ElseIf Not Mid(LTrim(RTrim(dtMst23.Rows(i).Item("GSTIN").ToString)), 15, 1).Equals(CStr(GenerateCheckSum(dtMst23.Rows(i).Item("GSTIN").ToString.Substring(0, dtMst23.Rows(i).Item("GSTIN").ToString.Length - 1)))) Then
                                                dtrow = dtPink.NewRow
                                                dtPink.Rows.Add(dtrow)
                                                dtrow(0) = rowcnt
                                                dtrow(1) = 5
                                                dtMst23.Rows(i).Item("remarks3") = "Transporter GSTIN Is Wrong, Plz Verify."
                                            End If
                                        End If
                                    End If
                                    If IsDBNull(dtMst23.Rows(i).Item("TRANSPORTATION MODE")) Or Len(dtMst23.Rows(i).Item("TRANSPORTATION MODE")) = 0 Then
                                        dtrow = dtPink.NewRow
                                        dtPink.Rows.Add(dtrow)
                                        dtrow(0) = rowcnt
                                        dtrow(1) = 7
                                    End If
                                    If IsDBNull(dtMst23.Rows(i).Item("DISTANCE")) Then
                                        dtrow = dtPink.NewRow
                                        dtPink.Rows.Add(dtrow)
                                        dtrow(0) = rowcnt
                                        dtrow(1) = 8
                                    ElseIf Len(dtMst23.Rows(i).Item("DISTANCE")) = 0 Or Val(dtMst23.Rows(i).Item("DISTANCE").ToString) = 0 Then
                                        dtrow = dtPink.NewRow
                                        dtPink.Rows.Add(dtrow)
                                        dtrow(0) = rowcnt
                                        dtrow(1) = 8
                                    End If
                                    If IsDBNull(dtMst23.Rows(i).Item("TRASNPORTATION NO")) Or dtMst23.Rows(i).Item("TRASNPORTATION NO").ToString = "" Then
                                        dtrow = dtPink.NewRow
                                        dtPink.Rows.Add(dtrow)
                                        dtrow(0) = rowcnt
                                        dtrow(1) = 9
                                    End If
                                Next
                            Next
                        End If

                        If dtMst33.Rows.Count > 0 Then
                            dgvr = dtFinal.NewRow
                            dtFinal.Rows.Add(dgvr)
                            dgvr = dtFinal.NewRow
                            dtFinal.Rows.Add(dgvr)
                            rowcnt = rowcnt + 2
                            dtFinal.Rows(rowcnt).Item(0) = "24. BILL NO AND TRANSPORTATION DATE IS DIFFERENT"
                            dtrow = dtHead.NewRow
                            dtHead.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 0
                            dgvr = dtFinal.NewRow
                            dtFinal.Rows.Add(dgvr)
                            rowcnt = rowcnt + 1
                            For colc = 0 To dtMst33.Columns.Count - 1
                                dtFinal.Rows(rowcnt).Item(colc) = dtMst33.Columns(colc).ToString
                            Next
                            For i = 0 To dtMst33.Rows.Count - 1
                                dgvr = dtFinal.NewRow
                                dtFinal.Rows.Add(dgvr)
                                rowcnt = rowcnt + 1
                                For colc = 0 To dtMst33.Columns.Count - 1
                                    dtFinal.Rows(rowcnt).Item(colc) = dtMst33.Rows(i).Item(colc).ToString
                                    If dtMst33.Rows(i).Item("REMARKS").ToString <> "" Then
                                        dtrow = dtRed.NewRow
                                        dtRed.Rows.Add(dtrow)
                                        dtrow(0) = rowcnt
                                        dtrow(1) = 3
                                    End If
                                Next
                            Next
                        End If
                    End If
                End If

                If dtMn.Rows(5).Item(1) = "Yes" Then
                    If dtMst26.Rows.Count > 0 Then
                        dgvr = dtFinal.NewRow
                        dtFinal.Rows.Add(dgvr)
                        dgvr = dtFinal.NewRow
                        dtFinal.Rows.Add(dgvr)
                        rowcnt = rowcnt + 2
                        dtFinal.Rows(rowcnt).Item(0) = "26. LIST OF PRODUCT WHOSE BAR CODE IS NOT PROPER"
                        dtrow = dtHead.NewRow
                        dtHead.Rows.Add(dtrow)
                        dtrow(0) = rowcnt
                        dtrow(1) = 0
                        dgvr = dtFinal.NewRow
                        dtFinal.Rows.Add(dgvr)
                        rowcnt = rowcnt + 1
                        For colc = 0 To dtMst26.Columns.Count - 1
                            dtFinal.Rows(rowcnt).Item(colc) = dtMst26.Columns(colc).ToString
                        Next
                        For i = 0 To dtMst26.Rows.Count - 1
                            dgvr = dtFinal.NewRow
                            dtFinal.Rows.Add(dgvr)
                            rowcnt = rowcnt + 1
                            For colc = 0 To dtMst26.Columns.Count - 1
                                dtFinal.Rows(rowcnt).Item(colc) = dtMst26.Rows(i).Item(colc).ToString
                                If dtMst26.Rows(i).Item("REMARKS").ToString <> "" Then
                                    dtrow = dtRed.NewRow
                                    dtRed.Rows.Add(dtrow)
                                    dtrow(0) = rowcnt
                                    dtrow(1) = 3
                                End If
                            Next
                        Next
                    End If
                End If

                If dtMn.Rows(7).Item(1) = "Yes" Then
                    If dtMst27.Rows.Count > 0 Then
                        dgvr = dtFinal.NewRow
                        dtFinal.Rows.Add(dgvr)
                        dgvr = dtFinal.NewRow
                        dtFinal.Rows.Add(dgvr)
                        rowcnt = rowcnt + 2
                        dtFinal.Rows(rowcnt).Item(0) = "27. LIST OF PRODUCT WHOSE BATCH IS NOT PROPER"
                        dtrow = dtHead.NewRow
                        dtHead.Rows.Add(dtrow)
                        dtrow(0) = rowcnt
                        dtrow(1) = 0
                        dgvr = dtFinal.NewRow
                        dtFinal.Rows.Add(dgvr)
                        rowcnt = rowcnt + 1
                        For colc = 0 To dtMst27.Columns.Count - 1
                            dtFinal.Rows(rowcnt).Item(colc) = dtMst27.Columns(colc).ToString
                        Next
                        For i = 0 To dtMst27.Rows.Count - 1
                            dgvr = dtFinal.NewRow
                            dtFinal.Rows.Add(dgvr)
                            rowcnt = rowcnt + 1
                            For colc = 0 To dtMst27.Columns.Count - 1
                                dtFinal.Rows(rowcnt).Item(colc) = dtMst27.Rows(i).Item(colc).ToString
                                If dtMst27.Rows(i).Item("REMARKS").ToString <> "" Then
                                    dtrow = dtRed.NewRow
                                    dtRed.Rows.Add(dtrow)
                                    dtrow(0) = rowcnt
                                    dtrow(1) = 3
                                End If
                            Next
                        Next
                    End If
                End If
            End If

            If dtMst28.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "28. LIST OF PRODUCT HAVING HSN WITH MULTI RATES"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For colc = 0 To dtMst28.Columns.Count - 1
                    dtFinal.Rows(rowcnt).Item(colc) = dtMst28.Columns(colc).ToString
                Next
                For i = 0 To dtMst28.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst28.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst28.Rows(i).Item(colc).ToString
                        dtrow = dtRed.NewRow
                        dtRed.Rows.Add(dtrow)
                        dtrow(0) = rowcnt
                        dtrow(1) = 3
                    Next
                Next
            End If

            If EINVCETYPE = True Then
                If dtMst29.Rows.Count > 0 Then
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 2
                    dtFinal.Rows(rowcnt).Item(0) = "29. VEHICLE NO OR (TRANSPORTATION DOCUMENT NO AND DATE) IS NOT PROPER ACCORDING TO TRANSPORTATION MODE"
                    dtrow = dtHead.NewRow
                    dtHead.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 0
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst29.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst29.Columns(colc).ToString
                    Next
                    For i = 0 To dtMst29.Rows.Count - 1
                        dgvr = dtFinal.NewRow
                        dtFinal.Rows.Add(dgvr)
                        rowcnt = rowcnt + 1
                        For colc = 0 To dtMst29.Columns.Count - 1
                            dtFinal.Rows(rowcnt).Item(colc) = dtMst29.Rows(i).Item(colc).ToString
                            If dtMst29.Rows(i).Item("REMARKS").ToString <> "" Then
                                If dtMst29.Rows(i).Item("TRANSPORTATION MODE") = "" Then
                                    dtrow = dtPink.NewRow
                                    dtPink.Rows.Add(dtrow)
                                    dtrow(0) = rowcnt
                                    dtrow(1) = 2
                                ElseIf dtMst29.Rows(i).Item("TRANSPORTATION MODE") = "Road" Then
                                    dtrow = dtPink.NewRow
                                    dtPink.Rows.Add(dtrow)
                                    dtrow(0) = rowcnt
                                    dtrow(1) = 3
                                ElseIf dtMst29.Rows(i).Item("TRASNPORTATION DOCNO").ToString = "" And IsDBNull(dtMst29.Rows(i).Item("TRASNPORTATION DATE")) Then
                                    dtrow = dtPink.NewRow
                                    dtPink.Rows.Add(dtrow)
                                    dtrow(0) = rowcnt
                                    dtrow(1) = 4
                                    dtrow = dtPink.NewRow
                                    dtPink.Rows.Add(dtrow)
                                    dtrow(0) = rowcnt
                                    dtrow(1) = 5
                                ElseIf dtMst29.Rows(i).Item("TRASNPORTATION DOCNO").ToString = "" Then
                                    dtrow = dtPink.NewRow
                                    dtPink.Rows.Add(dtrow)
                                    dtrow(0) = rowcnt
                                    dtrow(1) = 4
                                ElseIf IsDBNull(dtMst29.Rows(i).Item("TRASNPORTATION DATE")) Then
                                    dtrow = dtPink.NewRow
                                    dtPink.Rows.Add(dtrow)
                                    dtrow(0) = rowcnt
                                    dtrow(1) = 5
                                End If
                            End If
                        Next
                    Next
                End If

                If dtMst30.Rows.Count > 0 Then
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 2
                    dtFinal.Rows(rowcnt).Item(0) = "30. SPECIAL CHARACTERS ARE NOT ALLOWED IN PARTY NAME"
                    dtrow = dtHead.NewRow
                    dtHead.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 0
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst30.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst30.Columns(colc).ToString
                    Next
                    For i = 0 To dtMst30.Rows.Count - 1
                        dgvr = dtFinal.NewRow
                        dtFinal.Rows.Add(dgvr)
                        rowcnt = rowcnt + 1
                        For colc = 0 To dtMst30.Columns.Count - 1
                            If dtMst30.Rows(i).Item("REMARKS").ToString <> "" Then
                                dtFinal.Rows(rowcnt).Item(colc) = dtMst30.Rows(i).Item(colc).ToString
                                dtrow = dtRed.NewRow
                                dtRed.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 0
                            End If
                        Next
                    Next
                End If

                If dtMst31.Rows.Count > 0 Then
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 2
                    dtFinal.Rows(rowcnt).Item(0) = "31. SPECIAL CHARACTERS ARE NOT ALLOWED IN PRODUCT NAME"
                    dtrow = dtHead.NewRow
                    dtHead.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 0
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst31.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst31.Columns(colc).ToString
                    Next
                    For i = 0 To dtMst31.Rows.Count - 1
                        dgvr = dtFinal.NewRow
                        dtFinal.Rows.Add(dgvr)
                        rowcnt = rowcnt + 1
                        For colc = 0 To dtMst31.Columns.Count - 1
                            If dtMst31.Rows(i).Item("REMARKS").ToString <> "" Then
                                dtFinal.Rows(rowcnt).Item(colc) = dtMst31.Rows(i).Item(colc).ToString
                                dtrow = dtRed.NewRow
                                dtRed.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 0
                            End If
                        Next
                    Next
                End If

                If dtMst32.Rows.Count > 0 Then
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 2
                    dtFinal.Rows(rowcnt).Item(0) = "32. MANDATORY FIELDS ARE BLANK FOR UNREGISTER PARTY"
                    dtrow = dtHead.NewRow
                    dtHead.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 0
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst32.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst32.Columns(colc).ToString
                    Next
                    For i = 0 To dtMst32.Rows.Count - 1
                        dgvr = dtFinal.NewRow
                        dtFinal.Rows.Add(dgvr)
                        rowcnt = rowcnt + 1
                        For colc = 0 To dtMst32.Columns.Count - 1
                            dtFinal.Rows(rowcnt).Item(colc) = dtMst32.Rows(i).Item(colc).ToString
                            ' Columns in order: PARTY NAME 0, CITY 1, ADDRESS1 2, ADDRESS2 3,
                            ' PHONE1 4, PINCODE 5, EMAIL 6, STATENAME 7, DISTANCE 8.
                            If dtMst32.Rows(i).Item("CITY").ToString = "" Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 1
                            End If
                            If dtMst32.Rows(i).Item("ADDRESS1").ToString = "" Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 2
                            End If
                            If dtMst32.Rows(i).Item("ADDRESS2").ToString = "" Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 3
                            End If
                            If dtMst32.Rows(i).Item("PHONE1").ToString = "" Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 4
                            End If
                            If IsDBNull(dtMst32.Rows(i).Item("PINCODE")) Or Val(dtMst32.Rows(i).Item("PINCODE").ToString) <= 0 Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 5
                            End If
                            If dtMst32.Rows(i).Item("EMAIL").ToString = "" Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 6
                            End If
                            If dtMst32.Rows(i).Item("STATENAME").ToString = "" Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 7
                            End If
                            If IsDBNull(dtMst32.Rows(i).Item("DISTANCE")) Or Len(dtMst32.Rows(i).Item("DISTANCE").ToString) <= 0 Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 8
                            ElseIf dtMst32.Rows(i).Item("DISTANCE") = 0 Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 9
                            End If
                        Next
                    Next
                End If

                If dtMst33.Rows.Count > 0 Then
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 2
                    dtFinal.Rows(rowcnt).Item(0) = "33. MANDATORY FIELDS ARE BLANK FOR UNREGISTER SUPPLIER"
                    dtrow = dtHead.NewRow
                    dtHead.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 0
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    rowcnt = rowcnt + 1
                    For colc = 0 To dtMst33.Columns.Count - 1
                        dtFinal.Rows(rowcnt).Item(colc) = dtMst33.Columns(colc).ToString
                    Next
                    For i = 0 To dtMst33.Rows.Count - 1
                        dgvr = dtFinal.NewRow
                        dtFinal.Rows.Add(dgvr)
                        rowcnt = rowcnt + 1
                        For colc = 0 To dtMst33.Columns.Count - 1
                            dtFinal.Rows(rowcnt).Item(colc) = dtMst33.Rows(i).Item(colc).ToString
                            ' Same column positions as check 32.
                            If dtMst33.Rows(i).Item("CITY").ToString = "" Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 1
                            End If
                            If dtMst33.Rows(i).Item("ADDRESS1").ToString = "" Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 2
                            End If
                            If dtMst33.Rows(i).Item("ADDRESS2").ToString = "" Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 3
                            End If
                            If dtMst33.Rows(i).Item("PHONE1").ToString = "" Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 4
                            End If
                            If IsDBNull(dtMst33.Rows(i).Item("PINCODE")) Or Val(dtMst33.Rows(i).Item("PINCODE").ToString) <= 0 Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 5
                            End If
                            If dtMst33.Rows(i).Item("EMAIL").ToString = "" Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 6
                            End If
                            If dtMst33.Rows(i).Item("STATENAME").ToString = "" Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 7
                            End If
                            If IsDBNull(dtMst33.Rows(i).Item("DISTANCE")) Or Len(dtMst33.Rows(i).Item("DISTANCE").ToString) <= 0 Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 8
                            ElseIf dtMst33.Rows(i).Item("DISTANCE") = 0 Then
                                dtrow = dtPink.NewRow
                                dtPink.Rows.Add(dtrow)
                                dtrow(0) = rowcnt
                                dtrow(1) = 9
                            End If
                        Next
                    Next
                End If
            End If

            If dtMst100.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "100. IS TAX STRUCTURE MASTER IS AVAILABLE"
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 1
                For i = 0 To dtMst100.Rows.Count - 1
                    For colc = 0 To dtMst100.Columns.Count - 1
                        If UCase(LTrim(RTrim(dtMst100.Rows(i).Item(colc).ToString))) = "TRUE" Then
                            dtFinal.Rows(rowcnt).Item(colc) = ""
                            dtFinal.Rows.RemoveAt(rowcnt - 1)
                            dtHead.Rows.RemoveAt(dtHead.Rows.Count - 1)
                        Else
                            dtFinal.Rows(rowcnt).Item(colc) = dtMst100.Rows(i).Item(colc).ToString
                            dtrow = dtRed.NewRow
                            dtRed.Rows.Add(dtrow)
                            dtrow(0) = rowcnt
                            dtrow(1) = 0
                        End If
                    Next
                Next
            End If

            '---- units whose name is not a standard unit name
            dtMst100.Clear()
            dtMst100.Columns.Clear()
            dtMst100.Dispose()
            dtMst100 = New DataTable
            unitlist = ""
            Dim unitkey As String
            ' Builds the quoted list of standard unit names from the dictionary keys.
            For Each unitkey In unitdict.Keys
                If unitlist = "" Then
                    unitlist = "'" & unitkey & "'"
                Else
                    unitlist = unitlist & ",'" & unitkey & "'"
                End If
            Next
            ' Lists the units whose name is not one of those keys.
            gstq = "SELECT  Unitname FROM unit where unitname not in (" & unitlist & ")  "
            dtMst100 = pmsFillTable(gstq, cn)
            If dtMst100.Rows.Count > 0 Then
                If Val(dtMst100.Columns.Count) > cnt Then
                    cnt = dtMst100.Columns.Count - 1
                End If
            End If
            dtMst100.TableName = "UNIT NAME IS NOT IN PROPER FORMATE."
            ds.Tables.Add(dtMst100)

            If dtMst100.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "101. UNIT NAME IS NOT IN PROPER FORMATE."
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr(0) = "Current"
                dgvr(1) = "Recommend"
                rowcnt = rowcnt + 2
                For i = 0 To dtMst100.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    dgvr(0) = dtMst100.Rows(i).Item(0)
                    dgvr(1) = ReturnkeyDictionary(CStr(dgvr(0)), unitdict)
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 0
                    rowcnt = rowcnt + 1
                Next
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
            End If

            '---- phone numbers of parties and of the own company
            gstq = "SELECT * FROM (select * from ( SELECT party.Pcode, party.Pname, party.phone1 FROM party Union select  0 as Pcode,'My Origination Info' as Pname,company.phone1 from company )  WHERE (((Len([phone1]))>12 Or (Len([phone1]))<6)))  AS a WHERE (((Len([Phone1]))<>0));"
            ' Party phones plus the company's own phone, which is listed with Pcode 0 under a
            ' fixed name. A phone is listed when it is not empty and is shorter than 6 or
            ' longer than 12 characters. Example: a 5-character phone is listed; an empty one
            ' is not.
            dtMst100 = New DataTable
            dtMst100 = pmsFillTable(gstq, cn)
            If dtMst100.Rows.Count > 0 Then
                If Val(dtMst100.Columns.Count) > cnt Then
                    cnt = dtMst100.Columns.Count - 1
                End If
            End If
            dtMst100.TableName = "PHONE NO IS NOT IN PROPER FORMATE"
            ds.Tables.Add(dtMst100)

            If dtMst100.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "102. PARTY PHOEN NO IS NOT IN PROPER FORMATE."
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr(0) = "Party Code"
                dgvr(1) = "Party Name"
                dgvr(2) = "Phone No"
                rowcnt = rowcnt + 2
                For i = 0 To dtMst100.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    dgvr(0) = dtMst100.Rows(i).Item(0)
                    dgvr(1) = dtMst100.Rows(i).Item(1)
                    dgvr(2) = dtMst100.Rows(i).Item(2)
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 2
                    rowcnt = rowcnt + 1
                Next
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
            End If

            '---- taxes of the bills without a tax structure
            gstq = "SELECT DISTINCT party.pcode, party.pname, taxplan.taxname, 'Tax Structure is not created' as dec FROM ((saledetail LEFT JOIN taxplan ON saledetail.taxper = taxplan.taxname) LEFT JOIN party ON taxplan.account = party.pcode) LEFT JOIN taxplanstructure ON taxplan.account = taxplanstructure.AccountNo WHERE (((saledetail.invno)  In (" & bill_no & ")) AND ((taxplan.account) Not In ([taxplanstructure].[AccountNo])));"
            ' Tax plans used on the invoices in bill_no whose account is not a structure
            ' account.
            dtMst100 = New DataTable
            dtMst100 = pmsFillTable(gstq, cn)
            If dtMst100.Rows.Count > 0 Then
                If Val(dtMst100.Columns.Count) > cnt Then
                    cnt = dtMst100.Columns.Count - 1
                End If
            End If
            dtMst100.TableName = "TAX STRUCTURE IS NOT CREATED OF TAX"
            ds.Tables.Add(dtMst100)

            If dtMst100.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "104.Tax STRUCTURE IS NOT CREATED OF TAX."
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr(0) = "TAX Party No"
                dgvr(1) = "TAX NAME"
                dgvr(2) = "TAX PLAN NAME"
                dgvr(3) = "Status"
                rowcnt = rowcnt + 2
                For i = 0 To dtMst100.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    dgvr(0) = dtMst100.Rows(i).Item(0)
                    dgvr(1) = dtMst100.Rows(i).Item(1)
                    dgvr(2) = dtMst100.Rows(i).Item(2)
                    dgvr(3) = dtMst100.Rows(i).Item(3)
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 2
                    rowcnt = rowcnt + 1
                Next
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
            End If

            '---- batch numbers of the bills with a wrong length
            gstq = "SELECT * FROM (Select Product.pno1, Product.Pname, stock.batchno FROM (stock LEFT JOIN Product On stock.pno1 = Product.pno1) LEFT JOIN saledetail On stock.batchno = saledetail.batchno WHERE (((saledetail.invno) In (" & bill_no & "))) and Product.pno1 = saledetail.pno1 )  AS t WHERE (((Len([t].[batchno]))>20 Or (Len([t].[batchno]))<3));"
            ' Batches on the bill lines, joined to stock by batch number and product, listed
            ' when shorter than 3 or longer than 20 characters.
            dtMst100 = New DataTable
            dtMst100 = pmsFillTable(gstq, cn)
            If dtMst100.Rows.Count > 0 Then
                If Val(dtMst100.Columns.Count) > cnt Then
                    cnt = dtMst100.Columns.Count - 1
                End If
            End If
            dtMst100.TableName = "BATCHNO LENGTH IS LESS THEN 3 OR GRETER THAN 20 CHARCTER."
            ds.Tables.Add(dtMst100)

            If dtMst100.Rows.Count > 0 Then
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                rowcnt = rowcnt + 2
                dtFinal.Rows(rowcnt).Item(0) = "103. BATCHNO LENGTH Is LESS Then 3 Or GRETER THAN 20 CHARCTER."
                dtrow = dtHead.NewRow
                dtHead.Rows.Add(dtrow)
                dtrow(0) = rowcnt
                dtrow(1) = 0
                dgvr(0) = "Product Code"
                dgvr(1) = "Product Name"
                dgvr(2) = "BatchNo"
                rowcnt = rowcnt + 2
                For i = 0 To dtMst100.Rows.Count - 1
                    dgvr = dtFinal.NewRow
                    dtFinal.Rows.Add(dgvr)
                    dgvr(0) = dtMst100.Rows(i).Item(0)
                    dgvr(1) = dtMst100.Rows(i).Item(1)
                    dgvr(2) = dtMst100.Rows(i).Item(2)
                    dtrow = dtRed.NewRow
                    dtRed.Rows.Add(dtrow)
                    dtrow(0) = rowcnt
                    dtrow(1) = 2
                    rowcnt = rowcnt + 1
                Next
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
                dgvr = dtFinal.NewRow
                dtFinal.Rows.Add(dgvr)
            End If

            '---- show the result and colour it
            dg.DataSource = Nothing
            dg.Rows.Clear()
            dg.Columns.Clear()
            dg.DataSource = dtFinal
            For i = 0 To cnt
                dg.Columns(i).HeaderText = ""
                ' Column 0 is fixed at 380 pixels. The grid width less 430 is shared out by
                ' cnt. Example: a grid 1230 pixels wide with cnt 8 gives each column (1230 -
                ' 430) / 8 = 100 pixels. cnt is at least 4 here, so this never divides by
                ' zero.
                dg.Columns(i).Width = CInt((dg.Width - 430) / cnt)
            Next
            dg.Columns(0).Width = 380

            If dtHead.Rows.Count > 0 Then
                For i = 0 To dtHead.Rows.Count - 1
                    rowno = CInt(dtHead.Rows(i).Item(0))
                    colno = CInt(dtHead.Rows(i).Item(1))
                    ' Heading cells are green, wrap their text and get a taller row.
                    dg.Rows(rowno).Cells(colno).Style.BackColor = Color.LightGreen
                    dg.Rows(rowno).Cells(colno).Style.WrapMode = DataGridViewTriState.True
                    dg.Rows(rowno).Height = 28
                    For colc = 0 To dg.Columns.Count - 1
                        ' Counts how many leading cells of the column-name row under the
                        ' heading hold a value. The first null cell ends the run, and a row
                        ' filled to the last column uses every column. Those cells are greyed.
                        ' Example: a check with 5 columns in an 8-column grid greys cells 0 to
                        ' 4.
                        If IsDBNull(dg.Rows(rowno + 1).Cells(colc).Value) Or colc = dg.Columns.Count - 1 Then
                            If IsDBNull(dg.Rows(rowno + 1).Cells(colc).Value) Then
                                spc = colc
                                Exit For
                            End If
                            If colc = dg.Columns.Count - 1 Then
                                spc = colc + 1
                                Exit For
                            End If
                            spc = colc
                            Exit For
                        End If
                    Next
                    For colc = 0 To spc - 1
                        dg.Rows(rowno + 1).Cells(colc).Style.BackColor = Color.LightGray
                    Next
                Next
            End If

            If dtRed.Rows.Count > 0 Then
                For i = 0 To dtRed.Rows.Count - 1
                    rowno = CInt(dtRed.Rows(i).Item(0))
                    colno = CInt(dtRed.Rows(i).Item(1))
                    ' Red is a text colour, so it combines with whatever background the cell
                    ' gets.
                    dg.Rows(rowno).Cells(colno).Style.ForeColor = Color.Tomato
                Next
            End If

            If dtParty.Rows.Count > 0 Then
                For i = 0 To dtParty.Rows.Count - 1
                    rowno = CInt(dtParty.Rows(i).Item(0))
                    colno = CInt(dtParty.Rows(i).Item(1))
                    dg.Rows(rowno).Cells(colno).Style.BackColor = Color.FromArgb(243, 247, 185)
                Next
            End If

            If dtPink.Rows.Count > 0 Then
                For i = 0 To dtPink.Rows.Count - 1
                    rowno = CInt(dtPink.Rows(i).Item(0))
                    colno = CInt(dtPink.Rows(i).Item(1))
                    ' Pink is applied after the party colour, so a cell listed in both tables
                    ' ends up pink.
                    dg.Rows(rowno).Cells(colno).Style.BackColor = Color.FromArgb(250, 203, 212)
                Next
            End If

            dg.Rows.RemoveAt(dg.Rows.Count - 1)
            dg.Focus()
        End If
    End Sub
End Module
