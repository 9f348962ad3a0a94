Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports ADODB
Imports RalbeNix.CLS_Operator_POPUP
Imports RalbeNix.SK_FrmPrintEx
Imports RalbeNix.modCheckPrinter
Imports RalbeNix.Misexx
Imports RalbeNix.Sk_ModCusparty
Imports RalbeNix.Sk_ModChange_grid_column_width
Imports RalbeNix.SK_MOD_Billbook_Colm_Width

Imports RalbeNix.Sk_ModPrinterList
Imports RalbeNix.SK_PrinterCodes

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Same flow as ProductWisePurchaseReport_Main, with pmsUseFastMode set to True and passed
    ''' through to ProductWisePurchaseReport.
    ''' </summary>
    Function ProductWisePurchaseReport_Fast_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        Return ProductWisePurchaseReport_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function

''' <summary>
''' Sets the period, lets the user pick Purchase and/or TransferIn and the companies, records the
''' choices as a new DispRecord row and runs ProductWisePurchaseReport. Returns retval11 with the
''' new stack position and DispRecord, or Nothing when the date dialog returns 5, the user cancels,
''' or a list is empty.
''' </summary>
Function ProductWisePurchaseReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0,Optional ByVal pmsUseFastMode As Boolean = False) As Object
        ' With this in force, a failed open, query or grid read does not stop the method; later
        ' steps run with whatever values were left.
        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
        Dim con As New ADODB.Connection
        Dim SELECTEDCOMPANY, RECORDSELECTIONFORMULA As String
        Dim SHORTDESCRIPTION, RETURNSDESCRIPTION As String
        Dim ORDERDESCRIPTION As String
        Dim LISTAMTFIELD, LISTVATFIELD, LISTNAMEFIELD, LISTCODEFIELD, ListSRP As String
        Dim PMSreleasefield As String
        Dim pnames, pnos As String
        Dim strcdt1, strcdt2 As String
        Dim listwidth As String
        Dim listalign As String
        Dim sortfield As String
        Dim tdt As Date
        Dim CompOrDiv As String
        Dim i As Object
        Dim pmsTitle As String

        Dim pCount As Integer
        Dim ii As Integer
        Dim jj As Integer
        Dim cnt As Integer
        Dim intTempcnt As Integer
        Dim retval As Object
        Dim PmsUseBatchNo As Integer
        Dim pmsBatchno As String
        Dim sonpBatchno As String
        Dim pnoList As String
        Dim pnoStr As String
        Dim pdiscount, SDISC As String

        con.Open(constring)
        ' code to removing blanks rows from mshflexgrid1
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        Dim sonpToolStockPostingRequired As Integer
        Dim pmsWithStockPosting As Integer
        Dim ProductNames As String
        Dim ProductCodes As String
        Dim TMPSUNDRYNAME As String
        Dim TMPSUNDRYADD2 As String
        Dim TMPSUNDRYADD3 As String
        Dim TMPSUNDRYADD1 As String
        Dim TMPSUNDRYEMAIL1 As String
        Dim TMPSUNDRYPHONE1 As String
        Dim tmpTransferOut As Boolean
        Dim tmpTransferIn As Boolean
        Dim tmpWithRejection As Boolean

        Dim logn As Long
        Dim PRVYEARDATE As Date
        Dim tmpcbCorp As Integer
        Dim pmsSection As Integer
        Dim sonpSection As Integer
        Dim pmsRetailReportLogo As Integer
        Dim pmsRetailReportLine As Integer
        Dim sonpAutoPrintInvoice As Integer
        Dim LISTSUBTOTALFIELD As String
        Dim vatcode As String
        Dim salesmancode As String
        Dim listnamefieldII As String
        Dim myreportformat As Integer
        Dim tmpPlainColumnReport As Integer
        Dim tmpSONPWithEntryBatch As Integer
        Dim tmplistfield1 As String
        Dim tmplistname1 As String
        Dim tmplistprec1 As String
        Dim tmplisttotal1 As String
        Dim tmplistprec1II As String
        Dim ProductNamesex As String
        Dim ProductCodesex As String
        Dim CompOrex As String
        Dim tmplistsub1 As String
        Dim pProductSArr As String
        Dim tmpBillDate As String
        Dim tmpprecFormat As String
        Dim tmpvatCaption As String
        Dim pmaxno As Integer
        Dim maxrecF2, datearr, num, maxrec, tmpsalesr1, tmpsalesr2 As Integer

        Dim AllMainGroupStr As String
        Dim AllSubGroupStr As String
        Dim AllBatchNoStr As String
        Dim AllVendorStr As String
        Dim AllProductStr As String
        Dim AllBrandStr As String
        Dim tmpdate1, AllDivisionStr As String
        Dim StartCode As String


        Dim tmpdate2, tmpcustypestr, tmpcustypestr1 As String
        Dim TMPSUB1FROM, TMPSUB1TO, TMPSUB2FROM, TMPSUB2TO, tmpIntMon, td As Date
        Dim BillNoStr, TMPPARTYADD2, tmpsdesc, tmpproducts, tmptstring, tmptjstring, tmptcstring, vatcaption As String
        Dim TMPPARTYADD3, TMPPARTYADD1 As String
        Dim TMPPARTYPHONE1, TMPPARTYEMAIL1, TMPPARTYNAME As String

        Dim pmaxrec, tmpIntAmount As Double
        Dim tmpcbSales As Boolean

        Dim billdatestr, TMPPAYMENTMODE As String

        Dim tmpadvance, tmptdiscount, tmpFreight, tmpCashdiscount As Double
        Dim tmpVatamount, tmpadvance1, tmpsalestaxamount As Double

        Dim tmpslno As Double


        Dim tmpTotalamount, tmpTotalAddAmt, tmpTotalLessAmt, RoundOffAmt As Double
        Dim TMPPARTYREGNO As String
        Dim tmpinvno As Double
        Dim tmpcst, tmpstate As String

        Dim byname, bycode As String
        Dim mshRow As Long

        Dim tmpsupplier As String
        Dim tmpproductname As String

        Dim tmpiamt As Double

        Dim tmpmshflexrows As Long
        Dim tmppartyname1 As String
        Dim tmpdate As String
        Dim tmpamount, tmpnewamount As Double

        Dim pmspurchasesendingletter As Integer
        Dim tmpdate11, tmpdate22 As String
        Dim grandtotal, tmppendings, tmpdiscountamount As Double
        Dim tmpnewrate As Double
        Dim SREC As ADODB.Recordset
        Dim statement1 As String


        Dim tmpqty As Double

        Dim Txb12 As String
        Dim ssql As String
        Dim tmpcode As String
        Dim tmpcode1 As String
        Dim Testflag As Boolean
        Dim Incflag As Boolean
        Dim tmpvalue As Double
        Dim tmpconvfactjs As Double
        Dim TMPAMT1, tmpagstinregfld As String

        Dim pmaxpage As Integer
        Dim PMSvatfield, PRVYEARF As String
        Dim pmsdate As Date
        Dim ptype, ssql1 As String
        '------------new variable declared -----------------------------
        Dim shift As Integer
        Dim srno, fAmount, fQty, fDiscount As Double
        '---------------------------------------------------------------

        Dim pitemname, ProductNamessql As String
        Dim fsp, fpurrate, fprate, famount1, f_cst, ftaxcre, fvat As String
        Dim message1, newloaddate As Date
        Dim ptot As Double
        Dim psline As Integer
        Dim griddata, SCONTNO, SCONTREMARKS As String
        Dim newdate As Date
        Dim con1 As ADODB.Connection
        Dim myrecordset As Recordset
        Dim Profiledisc As String
        Dim PMSMarketName1, PMSMarketName2, PMSMarketName3, PMSMarketName4 As String
        Dim pmstinnofld, sonpcode, pmsbatchfld As String
        Dim adoPrimaryRS As ADODB.Recordset
        Dim rPOS As Long
        Dim MaxPages As Integer

        Dim y As Integer
        'Set Printer objects
        Dim Printer As Printer
        Dim rowpos As Long
        Dim columnpos As Long

        Dim journalno As Boolean
        Dim line As Integer
        Dim Maxline As Integer
        Dim page, Adjustline As Integer
        Dim ItemCode As String
        Dim msg, myname As String
        Dim prvbrandname As String
        Dim myrecordset1 As Recordset

        Dim CN As ADODB.Connection
        Dim cn1 As ADODB.Connection
        Dim pBrandList As String
        Dim pPRNCODE As String
        Dim Pservicetaxfld As String
        Dim Pamountfld As String
        Dim journalfld As String
        Dim Strsql As String
        Dim adocomm As ADODB.Command

        Dim promode As String
        Dim expl As SK_FrmPrintEx

        Dim PMSPRNCODE As String
        Dim PMSVILDFIELD As String
        Dim psfld, swfld, sefld, Tsetstring As String
        Dim pType_B As Integer
        Dim pType_0, pType_1, pType_2, pType_3, pType_3a, pType_4 As Integer
        Dim ps, pw As Double
        Dim pMaxflds As Integer, pMaxsort As Integer
        Dim pmaxwidthp As Integer
        Dim i30 As Integer
        Dim MyReportName As String
        Dim ReportFormatNo As Long
        Dim ReportSrNo As Long
        Dim adobatch As ADODB.Recordset
        Dim pprint As ADODB.Recordset
        Dim pmsautogstdisp As Integer
        Dim PMSTOPVALUE As String
        Dim pagestart As Integer
        Dim linestart As Integer
        Dim temppage, templine As Integer
        Dim pmsdefinespace As Integer
        Dim pline1percent As Single
        Dim pline2percent As Single
        Dim pline3percent As Single
        Dim pline4percent As Single
        Dim pline5percent As Single
        Dim pline6percent As Single
        Dim pline7percent As Single
        Dim pline8percent As Single
        Dim pline9percent As Single
        Dim pline10percent As Single

        Dim rptsoft As ADODB.Recordset
        Dim pmsIntSerPur As Integer
        Dim pItemDescription As String
        Dim pmsItemDescription As String
        Dim pisDescription As Boolean
        Dim pItemDesc As String
        Dim pcumstock As Double
        Dim pPQTY As Double
        Dim pSQTY As Double
        Dim totqty As String
        Dim tempslno As Integer
        Dim pline1len As Integer
        Dim pline2len As Integer
        Dim pline3len As Integer
        Dim pline4len As Integer
        Dim pline5len As Integer
        Dim pline6len As Integer
        Dim pline7len As Integer
        Dim pline8len As Integer
        Dim pline9len As Integer
        Dim pline10len As Integer

        Dim rowbrkcode As String 'in Sales Report
        Dim diffsign, qtynos, lqty As String
        Dim pFDate As Date
        Dim pfdatestr As String
        Dim pTillDate, mpTillDate As Date
        Dim pmsshortname As String
        Dim mpTillDate_into As Date
        Dim SrvTaxFldstr As String
        Dim AmountFldstr As String

        Dim pBillBook As String
        Dim pSOcasttype As String

        Dim AllBillBookStr As String
        Dim billbookstr As String
        Dim PMSsqty As String
        Dim PMSINVNO As Double
        Dim pBookCode As String


        Dim CASTTEXT As String
        Dim AllitemgroupStr As String
        Dim itemgroupstr As String

        Dim cust1, tmpcusttype As String
        Dim soncustfilter As String
        Dim covernotecode As String
        Dim DESP As String, ordbydesp As String, pCategory As String

        Dim soncategoryfilter As String

        Dim sortrow As Integer

        Dim AllCategoryStr As String
        Dim allsalesmanstr As String
        Dim rowHead As String
        Dim mpddd As Date
        Dim pmsphoneres1 As String
        Dim pmscovernote As String
        Dim pmspartyadd1 As String
        Dim pmsdatefdate As String
        Dim pmsDocNo As String
        Dim pmsDocumentName As String
        Dim pmsDocumentDate As String
        Dim pmsbilldate As String
        Dim pmscdate As String
        Dim pmsorderdate As String
        Dim pmsdateftdate As String
        Dim pmsCaption As String
        Dim PMSFromPer As String


        '-------------------End of Variable-----------------------------


        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim adouser As New ADODB.Recordset
            Dim precision As String
            Dim yearfrom As String
            Strsql = "SELECT yearfrom, yearto,prefix From company"
            adouser.Open(Strsql, con, CursorTypeEnum.adOpenStatic)
            With adouser

                ' An unassigned Date equals CDate("12:00:00 AM"), so passing no date in either
                ' argument makes the report use the company's yearfrom to yearto range instead.
                If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then

                    ' cdt1 and cdt2 take the company year bounds, and PRVYEARDATE keeps yearfrom
                    ' for the report.
                    cdt1 = .Fields("yearfrom").Value
                    cdt1.AddDays(-1)
                    cdt2 = .Fields("yearto").Value
                    cdt1.AddDays(+1)

                    PRVYEARDATE = .Fields("yearfrom").Value
                    cdt1.AddDays(-1)
                Else
                    cdt1 = cddt1
                    cdt2 = cddt2
                End If
            End With
            adouser.Close()

            ' A return of 5 ends the launch before any list is shown; the function returns Nothing
            ' and adds no stack row.
            If Sk_CallDateDialog(constring, 0) = 5 Then con.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then

                If Sk_CallDateDialog(constring, 0) = 5 Then con.Close() : Exit Function
            End If
        End If

        ' Month comes first because these strings go between # delimiters in the Access-style SQL
        ' below, which reads month before day. For day 5 of month 3 the string starts "03/05/".
        strcdt1 = Format(cdt1, "MM/dd/yyyy")
        strcdt2 = Format(cdt2, "MM/dd/yyyy")


        cddt1 = cdt1
        cddt2 = cdt2

        ' These two options become the check rows that tmpcbCorp reads by position below; changing
        ' their order swaps the meaning of 2 and 3.
        tmpdate = "|SL|Purchase, TransferIn"
        ProductNames = "Select type"
        Listwidth = "2000"
        listalign = "1"


        ' Companies are parties named as product.company on any purchase or transfer-in line whose
        ' invoice falls in the period. UNION lists a company found in both halves only once, and
        ' the final ORDER BY sorts the combined list.
        StartCode = "select distinct(party.pname),party.pcode from ((party left join product on product.company=party.pcode )left join purchasedetail on purchasedetail.pno1=product.pno1)left join purchase on purchase.sno=purchasedetail.sno where purchase.invdate between #" _
                    & strcdt1 & "# and #" & strcdt2 & " #" _
                    & " UNION select distinct(party.pname),party.pcode from ((party left join product on product.company = party.pcode )left join transferindetail on transferindetail.pno1=product.pno1)left join transferin on transferin.sno=transferindetail.sno where transferin.invdate between #" _
                    & strcdt1 & "# and #" & strcdt2 & " #" _
                    & " order by pname"
        ' Captions, widths and alignments are parallel lists with one entry per column of
        ' StartCode (name, then code); keep their counts equal.
        ProductNamessql = "Comapny Name,Comapny Code"
        ProductNamesex = "4000,1000"
        ProductCodesex = "1,1"

        Call Sk_LoadCusparty(tmpdate, 1, ProductNames _
           , Listwidth, listalign, 1, con, 0, "", "Group By Company", StartCode, 0, ProductNamessql, ProductNamesex, ProductCodesex, 1, con, "",
              0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, 1,
            "Select Invoice Type Company Wise Report",
            "", "", False)
        ' Cancelling returns Nothing without adding a stack row, so callers must treat Nothing as
        ' no report run.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            con.Close()
            Exit Function
        Else

            ' Rows = 1 means the grid holds only its header row, so there is nothing to choose;
            ' the launch ends with Nothing and no stack row.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                Exit Function
            End If
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                Exit Function
            End If

            Dim tmpcheck1 As Integer
            ' Rows 1 and 2 of MSHFlexGrid1 are the Purchase and TransferIn options from tmpdate,
            ' read by position. Both checked or both unchecked gives 1, only Purchase gives 2,
            ' only TransferIn gives 3. Each cell's text is converted to a number for the
            ' comparison, so "1" counts as checked.
            If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) _
                Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
                tmpcbCorp = 1
            ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                tmpcbCorp = 2
                bycode = "1"
            ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                tmpcbCorp = 3
                byname = "1"
            End If

            Dim pname As String
            ' Column 3 of each checked row is joined with commas. With three rows and rows 1 and 3
            ' checked, pname is the row 1 value, a comma, then the row 3 value.
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1) = 1 Then
                    If pname = "" Then
                        pname = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    Else
                        pname = pname & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    End If
                    pmaxno = pmaxno + 1
                    maxrec = maxrec + 1
                End If
            Next
            ' Checking nothing means every listed company, so pname is never empty once the list
            ' has rows.
            If maxrec = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If pname = "" Then
                        pname = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    Else
                        pname = pname & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    End If
                    pmaxno = pmaxno + 1
                Next
            End If

            ' Passed on as 0 or 1; slot 9 stores it as text.
            If SK_FrmCusparty.Check1.Checked = True Then
                tmpcheck1 = 1
            Else
                tmpcheck1 = 0
            End If

            ' Closed only after both grids and Check1 have been read.
            SK_FrmCusparty.Close()


            ' DispStack is passed ByVal, so the new position reaches the caller only through entry
            ' "1" of the returned dictionary. DispRecord is an array and its rows are written in
            ' place, so it must already have a row at the new DispStack with at least eleven
            ' columns.
            DispStack = DispStack + 1

            ' Slot 0 holds the title and tag text, ending here in "|PMS|5". Slots 2 to 10 follow
            ' the argument order of the ProductWisePurchaseReport call below; keep both in step
            ' when an argument is added.
            DispRecord(DispStack, 0) = "Purchase Report, Product Wise  All|PMS|" & 5

            DispRecord(DispStack, 1) = myform

            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = strcdt1
            DispRecord(DispStack, 4) = strcdt2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = pname
            DispRecord(DispStack, 8) = CStr(tmpcbCorp)
            DispRecord(DispStack, 9) = CStr(tmpcheck1)
            ' PRVYEARDATE is set only when the company year was used; otherwise this stores an
            ' unassigned Date.
            DispRecord(DispStack, 10) = CStr(PRVYEARDATE)

            ProductWisePurchaseReport(myform, constring, strcdt1, strcdt2, cdt1,
                                    cdt2, pname, tmpcbCorp, tmpcheck1, PRVYEARDATE, LoginOperator, RptMenuPath, RptLegend, letterformat,pmsUseFastMode)

            ' retval11 must already hold a ListDictionary before this method runs. The same
            ' instance is cleared and returned on every launch, so a caller that keeps the
            ' returned object sees its contents replaced by the next launch from this class.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            con.Close()
            Return retval11
        End If

    End Function


    ''' <summary>
    ''' Sets the period, lets the user pick All or Pending quotations, the parties and, when a
    ''' quotation in the period names a salesman found in party, the salesmen. Records a DispRecord
    ''' row and runs K_Disp_ReportQUOTATIONB. Returns retval11, or Nothing when the date dialog
    ''' returns 5, the user cancels, or a list is empty.
    ''' </summary>
    Public Function K_Disp_ReportQUOTATIONB_main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0) As Object

        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
        Dim con As New ADODB.Connection

        Dim item1 As ComboBoxItem
        Dim listcodewidth As String
        Dim listwidth As String
        Dim listname As String
        Dim listalign As String
        Dim listdecimal As String
        Dim listvisible As String
        Dim listmultiselect As String
        Dim sortfield As String
        Dim statement As String
        Dim Getdate1, Getdate2 As String
        Dim StartDate1 As Date
        Dim StartDate2 As Date
        Dim tmpcomp As String
        Dim tmpname As String
        Dim tmpcode As String
        Dim tmpdate As String
        Dim tmpcomp2 As String
        Dim tmpname2 As String
        Dim tmpcode2 As String
        Dim sql1 As String
        Dim tmpGROUP As String
        Dim tmpGROUPID As String

        Dim pname, Sdisc2, pBranch As String
        Dim Sdisc As String

        Dim i As Object, j As Integer

        Dim pCount As Integer
        Dim ptcount As Integer
        Dim ii As Integer
        Dim jj As Integer
        Dim cnt As Integer
        Dim maxrec As Integer
        Dim maxrec1 As Integer
        Dim renrefcol As Integer


        Dim retstr As String
        Dim retcostcode As String

        Dim tmpstr As String
        Dim adorefreceipt As ADODB.Recordset

        Dim retval As Object
        Dim anamel0, fildel1, wherec2, Ousf3, ouso4, ugrp5, sortf6 As String

        Dim intTempCnt As Long
        Dim strTempCode As String

        Dim tmpcbpartywise As Boolean
        Dim tmpcbSales As Boolean
        Dim cashcustomer As Integer
        Dim headingi As String
        Dim pcreditdays As Integer
        Dim tmpDiscount As String
        Dim pdiscount As String
        Dim tmpsmanname As String
        Dim pcredit As String
        Dim pcredit1, cday As Integer

        Dim pcdt As Date
        Dim pprevdays As Integer
        Dim tmppcreditdays As Integer
        Dim tmpcreditdate As String
        Dim TMPCREDAYS As String

        Dim pno As String
        Dim tmpsalesr1, tmpsalesr2, num As Integer
        Dim constringpersonnel As String
        Dim tmpsalesr As String

        Dim tmppartyname As String
        Dim tmppnoid As String
        Dim pCustListing As String
        Dim paramlabel As String
        Dim ip As Integer
        Dim pcurdate As String
        Dim TMPPARTYCODE As String  'This variable holds cutomer code with ( ) 
        Dim TMPPARTYREGNO As String

        Dim f, ff As String

        Dim itemdesc As String
        Dim constringitem As String
        Dim tmpiamt As Double
        Dim radvance As String
        Dim newpayment As String
        Dim totaladvance As Double
        Dim tmpadvance As Double
        Dim tmpdiscountamount As Double
        Dim tmptdiscount As Double
        Dim tmpVatamount As Double
        Dim tmpsalestaxamount As Double
        Dim TMPcdate As String

        Dim ccode As String
        Dim tmpsubgroup As String
        Dim tmpbankname As String
        Dim tmpchequeno As Double
        Dim tmpchequedate As String
        Dim TMPPAYMENTMODE As String
        Dim tmpnewrate As Double
        Dim tmpgridrateII As Double
        Dim tmpnonbrandname As String
        Dim tmpqty As Double


        Dim tmprows As Integer
        Dim lst As String
        Dim tmpmregno As String
        Dim rowsrl As String
        Dim tmpvatexempted As String
        Dim tmpcstexempted As String
        Dim bm As String
        Dim tmpamount As Double
        Dim MyRTF As System.Windows.Forms.RichTextBox
        Dim tmpcustbalance As String
        Dim tmpcustindent As String
        Dim tmpcustdistance As String
        Dim tmppbbal As String
        Dim pmoqty As Integer
        Dim yy As String
        Dim tmpcustorderno As String
        Dim tmpcustorderdate As String
        Dim Profiledisc As String
        Dim ackno, capname, ackno2, capname2, custname As String
        Dim PMSMarketName1, PMSMarketName2, PMSMarketName3, PMSMarketName4 As String
        Dim pmstinnofld, sonpcode, pmsbatchfld As String
        Dim myrecordset As ADODB.Recordset
        Dim gridarrI, gridarrII As String
        Dim remarksstr As String
        Dim remarksstr1 As String
        Dim pcashdiscount As Double
        Dim tmpdiscountamount1 As Double
        Dim sdesp As String
        Dim ptempprod As String
        Dim ptempprodcat As String
        Dim pedd As String
        Dim prd As String
        Dim prcode As String
        Dim parrc As String
        Dim CASTTEXT As String
        Dim CASTTEXT1 As String
        Dim prdlst As String
        Dim validitystr As String
        Dim personnelsq As String
        Dim radvance1 As String
        Dim newpayment1 As String
        Dim totaladvance1 As Double
        Dim custvalue As String
        Dim pnamestr As String
        Dim pnamestr1 As String
        Dim pproductnameSTR As String
        Dim mname As String
        Dim pitemnameqty As String
        Dim mhead As ADODB.Recordset
        Dim pitemwise As Integer
        Dim pseleclineqty As String
        Dim receivedline As String
        Dim pheading As String
        Dim mysaleman As String
        Dim sonpsmanfld As String
        Dim smancode As String
        Dim tmpaddressst1 As String
        Dim pitem1, pitem2, pitemname, IR, IC As String
        Dim receivedstr As String
        Dim listfield As String
        Dim lisw As String
        Dim lisa As String
        Dim IB As String
        Dim listname1 As String
        Dim listwidth1 As String
        Dim listalign1 As String
        Dim listcodewidth1 As String
        Dim Credittilldate As String
        Dim ssql As String
        Dim retval1 As Object
        Dim pmsdone As Boolean
        Dim nextdays As Integer
        Dim nextdate As String
        Dim custtype1, custtype2, casttype1, casttype2 As String
        Dim castall, chbx As String
        Dim soncusfld As String
        Dim cusstring As String
        Dim castfield As String
        Dim SOcasttype As String
        Dim SMAN1, SMAN2 As String
        Dim smanall As String
        Dim tblname As String
        Dim lresult As String
        Dim grandtotal, tmppendings, tmptotamt As Double

        Dim soncodeii As String
        Dim sonstr As String
        Dim SMComm, CRLIMITFIDCTR, CRPERIODFIDCTR, CRDISCPER, pmstdsdisplay, CBNAME As String
        Dim sregno, itemdiscinamt, billdiscinamt As String
        Dim tmpstrunit, tmpstrunitII As String
        Dim nrefrencecol As Integer
        Dim oldgroup As String
        Dim oldsubgroup As String
        Dim mspref As Integer
        Dim smanslno As Double
        Dim tmpsmanslno As Double
        Dim drow As Boolean
        Dim slno As String
        Dim shead As String
        Dim shead1 As String
        Dim sotherdeductfld As String
        Dim liste As String
        Dim listr As String
        Dim tmplistgroup As String
        Dim ssql11 As String
        Dim tmpcstnote As String
        Dim tmpcst As String
        Dim tmpstate As String
        Dim pcreditcash As Double
        Dim powarrayvar1 As String
        Dim powarrayvar2 As String
        Dim pmsstockfld As String
        Dim tmpsoncasttype As String
        Dim SOcasttype1, chbx1, mchbx1 As String
        Dim RoundOffFld As String
        Dim tmpamounttotal As Double
        Dim dateassigned As Boolean
        Dim itemstr1 As String
        Dim tmpsoncusttype As String
        Dim socode As String
        Dim cusstr As String
        Dim sonpsalesmanwise As Integer
        Dim savance As String
        Dim outstanding As Double
        Dim dir12 As String
        Dim pmscash As String
        Dim tmptamt As Double
        Dim mtdsrate As String
        Dim soncode As String
        Dim soncodestr As String
        Dim prvadvance As Double
        Dim tmppendamt As Double
        Dim tmppendamtFld As String
        Dim pmspurchasesendingletter As Integer
        Dim strvoucher As String
        Dim pmaxpage As Integer
        Dim cname, cname2 As String
        Dim TMPPARTYADD1 As String
        Dim TMPPARTYADD2 As String
        Dim TMPPARTYADD3 As String
        Dim TMPPARTYCSTNO As String
        Dim TMPPARTYDLNO1 As String
        Dim TMPPARTYDLNO2 As String
        Dim TMPPARTYKNO As String
        Dim TMPPARTYPHONE1 As String
        Dim TMPPARTYEMAIL1 As String
        Dim pvlocal As String
        Dim pvcst As String
        Dim vartmpadvance As Double
        Dim sonpcode1 As String
        Dim sso1, sso2 As Integer
        Dim pslno As Integer
        Dim tmpCashdiscount As Double
        Dim tmpTotalAddAmt As Double
        Dim tmpTotalLessAmt As Double
        Dim RoundOffAmt As Double
        Dim tmpTotalamount As Double
        Dim myconfile As System.IO.StreamWriter
        Dim pnewgross As Double
        Dim tmpunit As String
        Dim tmpnooffree As Integer
        Dim datearr1, datearr2, datearr3, datearr4 As String
        Dim tmpfreeitmqty As Double
        Dim whereclause As String
        Dim billdatestr As String
        Dim billdate As String
        Dim billdateII As String
        Dim pcname1 As String
        Dim pcname2 As String
        Dim tmpsalerate As Double

        Dim newri As Double
        Dim pmscashdisc As String
        Dim sonpinduscode As String


        Dim writestring As String

        Dim tmprate1, tmprate2, tmprate3, tmprate4 As String

        Dim tmphono As String
        Dim pLREType As Integer
        Dim tmpbrandname As String
        Dim tmpbrandcode As String
        Dim tmpproductname As String
        Dim tmpproductcode As String
        Dim pbrandcode As String
        Dim psql, StStokQry As String
        Dim pqty As Double
        Dim pfQty As Double
        Dim pTotQty As Double
        Dim pratepu As Double
        Dim pmpcode As String
        Dim stcontrolfield As String
        Dim FreeControlStockField As String
        Dim pstock As Double
        Dim pstock1 As Double
        Dim pstock2 As Double
        Dim pstock3 As Double
        Dim inclusive As Boolean
        Dim nettstock As Double
        Dim nettstock1 As Double
        Dim FreeStock As Double
        Dim planstock As Double
        Dim planstock1 As Double
        Dim freeStock1 As Double
        Dim expnstock As Double
        Dim promstock As Double
        Dim pmsonlystock As Double
        Dim stockfld As String
        Dim serialfld As String
        Dim stancefield As String
        Dim itemdisc As Double
        Dim actualsale1 As Double
        Dim actualsale As Double
        Dim tmpvchtypeii As String
        Dim myvatrate As Double
        Dim temppage As Integer

        Dim sortrow As Integer
        Dim tmpdocumentdate As String
        Dim tmpinvdate As String
        Dim pchallan As String
        'Printer support variables
        Dim templine As Integer
        Dim SortStr1, SortStr2, SortStr3, SortStr4, SortStr5 As String

        Dim NewLoadDate As Date
        Dim tmpflag As Boolean
        Dim tmpuser As String
        Dim myName1 As String
        Dim tmpstring As String
        Dim tpmkey As Integer
        Dim pGroupStr As String
        Dim tmpTransferOut As Boolean
        Dim tmpTransferIn As Boolean
        Dim tmpwith As Integer
        Dim tmptransout As Integer

        '-----------------------------
        Dim reason As String

        Dim tmpValform As String
        Dim tmpValto As String
        Dim tmpAlldivision As String
        Dim reason1 As String
        Dim reason2 As String
        Dim reason3 As String
        Dim tmptransin As String


        Dim pAmountdata As String
        Dim adopassoutdtl As ADODB.Recordset
        Dim adopassoutdtl1 As ADODB.Recordset
        Dim adopassoutdtl2 As ADODB.Recordset
        Dim itemnoqty1 As Long
        Dim itemnoqty2 As Long
        Dim rowHead As String

        Dim gridarrI1, gridarrII1 As String

        Dim Prd1, Prcode1 As String
        Dim Billdate1 As String
        Dim ST1 As String

        Dim visibility As String
        Dim choice3 As Boolean
        Dim rowsross, rowrtail As Long

        Dim vChoice As Boolean

        Dim pLink As Boolean
        Dim Prcodess As String


        Dim pcreate As Boolean

        Dim plink1 As String
        Dim pChkInc As Boolean

        Dim Pmshow As Boolean
        Dim Pshow As Boolean


        Dim pprint As ADODB.Recordset
        Dim pprint1 As ADODB.Recordset
        Dim pmsbreaklist, pmsbatchhold, sonpbatchholdcode As Integer
        Dim SALES As Boolean
        Dim tact As Integer


        Dim choice6 As Boolean

        Dim raditm2, radpara As Boolean
        Dim pcustomer As String


        Dim myTransaction As Object
        Dim pintMon, newpdc As Date

        Dim tmpadvance1 As Double
        Dim tmpvoucherno As String
        Dim buildstringpr As String
        Dim ptotalreceipt As Double
        Dim pTotAmt As Double
        Dim Pamount As Double
        Dim tmpreversebill As Boolean
        Dim custgroupstring1 As String
        Dim custgroupstring As String
        Dim pmmgname, pGrpFld, pmsmgname, pshowsonline As String

        Dim pprdtype As String

        Dim tottax As Double
        Dim custgroupstring2 As String
        Dim pCustomerGroup As Integer
        Dim pccc As String

        Dim soncusttypefilter As String


        Dim PmsVatSlno As Integer
        Dim packtext As String
        Dim PMSPACKNAME As String

        Dim logn As Long
        Dim pintf3 As String
        Dim pintf4 As String
        Dim pDates As String
        Dim mstdstr As String
        Dim sonpcommfield As String
        Dim PmsBonusFree As Integer
        Dim pmsBatchno As String
        Dim sonpBatchno As String
        Dim pnoList As String
        Dim pnoStr As String

        con.Open(constring)
        ' code to removing blanks rows from mshflexgrid1
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)


        ' Cleared before the selection form appears, so a cancelled launch leaves the caption and
        ' title blank.
        myform.Label3.Text = ""
        myform.Text = ""


        Dim rsParty As New ADODB.Recordset
        Dim sonpToolStockPostingRequired As Integer
        Dim pmsWithStockPosting As Integer
        Dim ProductNames As String
        Dim ProductCodes As String
        Dim TMPSUNDRYNAME As String
        Dim TMPSUNDRYADD2 As String
        Dim TMPSUNDRYADD3 As String
        Dim TMPSUNDRYADD1 As String
        Dim TMPSUNDRYEMAIL1 As String
        Dim TMPSUNDRYPHONE1 As String
        Dim bycode1 As String
        Dim byname1 As String
        Dim tmpWithRejection As Boolean

        Dim pcashfld As String
        Dim PRVYEARDATE As Date
        Dim pmsSection As Integer
        Dim sonpSection As Integer

        Dim pmsAutoPrintInvoice As Integer

        Dim vatcode As String
        Dim salesmancode As String
        Dim myreportformat As Integer

        Dim tmplistfield1 As String
        Dim tmplistname1 As String
        Dim tmplistprec1 As String
        Dim tmplisttotal1 As String
        Dim tmplistprec1II As String

        Dim CompOrex As String

        Dim pProductSArr As String
        Dim tmpBillDate As String
        Dim tmpprecFormat As String
        Dim tmpvatCaption As String

        Dim AllProductStr As String
        Dim tmpdate1 As String

        Dim sortrow1 As Integer

        Dim billbookstr As String
        Dim pBookCode As String
        Dim AllBillBookStr As String

        Dim AllCategoryStr As String
        Dim allsalesmanstr As String

        Dim mpddd As Date

        Dim pmsdatefdate As String
        Dim pmsDocNo As String
        Dim pmsDocumentName As String
        Dim pmsDocumentDate As String
        Dim pmsbilldate As String
        Dim pmscdate As String
        Dim pmsorderdate As String
        Dim pmsdateftdate As String
        Dim PMSFromPer As String


        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim adouser As New ADODB.Recordset
            Dim precision As String
            Dim yearfrom As String
            Dim Strsql As String
            Strsql = "SELECT yearfrom, yearto,prefix From company"
            adouser.Open(Strsql, con, CursorTypeEnum.adOpenStatic)
            With adouser

                ' Same fallback as the purchase launcher: an unassigned Date in either argument
                ' switches to the company year.
                If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then

                    cdt1 = .Fields("yearfrom").Value
                    cdt1.AddDays(-1)
                    cdt2 = .Fields("yearto").Value
                    cdt1.AddDays(+1)

                    PRVYEARDATE = .Fields("yearfrom").Value
                    cdt1.AddDays(-1)
                Else
                    cdt1 = cddt1
                    cdt2 = cddt2
                End If
            End With
            adouser.Close()

            If Sk_CallDateDialog(constring, 0) = 5 Then con.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then

                If Sk_CallDateDialog(constring, 0) = 5 Then con.Close() : Exit Function
            End If
        End If
        ' Month first for the # date literals in the queries below.
        Getdate1 = Format(cdt1, "MM/dd/yyyy")
        Getdate2 = Format(cdt2, "MM/dd/yyyy")


        Dim M As String, SONPMAINGRPFLD As String
        Dim SONPSUBGRPFLD As String


        cddt1 = cdt1
        cddt2 = cdt2

        ' Parties with a quotation dated in the period; DISTINCT keeps one row per party however
        ' many quotations it has.
        pCustListing = "select distinct party.pname,party.pcode from party right join Quotation ON Quotation.pcode=party.pcode WHERE Quotation.invdate between # " _
            & Getdate1 & "# and # " _
            & Getdate2 & "#  ORDER BY party.pname"
        listfield = "SELECT PARTY, PCODE"
        lisw = "3500,1500"
        lisa = "1,1"

        ' ALL and PENDING become rows 1 and 2 of MSHFlexGrid2, which the cashcustomer test reads
        ' by position.
        tmpdate = "|SL|ALL,PENDING"
        ProductNames = "SELECT TYPE"
        Listwidth = "3000"
        listalign = "1"

        Dim query1 As String
        ' Salesmen are rows of the party table matched through Quotation.salespersonno, so only
        ' salesmen with a quotation in the period appear.
        query1 = "SELECT DISTINCT party.pname, party.pcode FROM party INNER JOIN Quotation ON party.pcode=Quotation.salespersonno where Quotation.invdate between # " _
            & Getdate1 & "# and # " _
            & Getdate2 & "# ORDER BY party.pname"
        rsParty = Nothing
        rsParty = New ADODB.Recordset
        ' A static cursor gives a real RecordCount; a forward-only cursor reports -1, which would
        ' hide the salesman list.
        rsParty.Open(query1, con, CursorTypeEnum.adOpenStatic)
        listname1 = "SELECT SALESMAN, NO"
        listwidth1 = "3500,1500"
        listalign1 = "1,1"

        ' With no salesman in the period the form gets no third list, and MSHFlexGrid3 is not read
        ' further down.
        If rsParty.RecordCount > 0 Then

            Call Sk_LoadCusparty(pCustListing, 0, listfield _
                , lisw, lisa, 1, con, 0, "", "SALESMAN WISE", tmpdate, 1, ProductNames, Listwidth, listalign, 2, con, query1,
                  0, listname1, listwidth1, listalign1,
                 1, con, "", 0, "", "",
                 "", 0, Nothing, "", 0, 0, 0, 0, 0,
                  0, 0, False, "Select Invoice Type/ Party/ Salesman Wise ", "", "", False)

        Else
            Call Sk_LoadCusparty(pCustListing, 0, listfield _
                , lisw, lisa, 1, con, 0, "", _
                  "SALESMAN WISE", tmpdate, 1, ProductNames, Listwidth, listalign, 2, con, "",
                 0, "", "", "",
                 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False,
                      "Select Invoice type", "", "", False)

        End If


        ' Cancelling returns Nothing and adds no stack row.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            If rsParty.State = 1 Then rsParty.Close()
            con.Close()
            Exit Function
        End If
        If SK_FrmCusparty.cbCheckReject.Checked = True Then

            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
        Else
            Dim i1 As Integer

            Dim tmpcbcust As Integer

            'Prepare Pno String

            i1 = 0

            ' Only the header row means no party had a quotation in the period; the launch ends
            ' with Nothing.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                Exit Function
            End If
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 1) = 1 Then
                    If pno = "" Then
                        pno = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                    Else
                        pno = pno & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                    End If


                    i1 = i1 + 1
                    tmpcbcust = tmpcbcust + 1
                End If
            Next

            ' Checking no party means every listed party.
            If i1 = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If pno = "" Then
                        pno = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                    Else
                        pno = pno & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                    End If
                    tmpcbcust = tmpcbcust + 1
                Next
            End If

            Dim pstockcol As Integer
            Dim nocount As Integer

            ' ALL wins when both rows are checked. PENDING alone gives cashcustomer 1 and a filter
            ' keeping only quotations whose CONVERTEDINVNO is null. With neither checked,
            ' cashcustomer stays 0 and headingi stays empty, so no pending filter text is passed.
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
                cashcustomer = 0
                headingi = " "
            Else
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
                    cashcustomer = 1
                    ' headingi is a WHERE fragment appended by the report, so it keeps its leading
                    ' space and "and".
                    headingi = " and ISNULL(CONVERTEDINVNO)=TRUE "
                End If
            End If

            Dim newblank As Boolean
            newblank = False
            ' Reset so the salesman count does not include parties already checked in
            ' MSHFlexGrid1.
            i1 = 0

            Dim propc As Integer


            ' Reads RecordCount again, so rsParty must stay open until after this test.
            If rsParty.RecordCount > 0 Then


                If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
                    Exit Function
                End If
                ' Same rule as for parties: checked rows are joined from column 3, and checking
                ' nothing means every listed salesman.
                For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 1) = 1 Then
                        If soncode = "" Then
                            soncode = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                        Else
                            soncode = soncode & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                        End If
                        i1 = i1 + 1
                        tmpcbcust = tmpcbcust + 1
                    End If
                Next
                If i1 = 0 Then
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                        If soncode = "" Then
                            soncode = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                        Else
                            soncode = soncode & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                        End If
                        tmpcbcust = tmpcbcust + 1
                    Next
                End If


                ' Set only when the salesman list was shown; otherwise tmpcbSales stays False.
                If SK_FrmCusparty.Check1.Checked = True Then
                    tmpcbSales = True
                Else
                    tmpcbSales = False
                End If

            End If

            ' Closed only after the second RecordCount test above.
            If Not IsNothing(rsParty) Then
                If rsParty.State = 1 Then
                    rsParty.Close()
                End If
                rsParty = Nothing
            End If


            DispStack = DispStack + 1

            ' Slots 2 to 12 follow the argument order of the K_Disp_ReportQUOTATIONB call below:
            ' party selection, salesman selection (empty without a salesman list), tmpcbSales as
            ' "True" or "False", cashcustomer, headingi, PRVYEARDATE. Keep both in step.
            DispRecord(DispStack, 0) = "Sale Report Pack-Challan-Sale, Quotation Bill Wise|PMS|" & 5

            DispRecord(DispStack, 1) = myform

            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = Getdate1
            DispRecord(DispStack, 4) = Getdate2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = pno
            DispRecord(DispStack, 8) = soncode
            DispRecord(DispStack, 9) = CStr(tmpcbSales)
            DispRecord(DispStack, 10) = CStr(cashcustomer)
            DispRecord(DispStack, 11) = headingi
            DispRecord(DispStack, 12) = CStr(PRVYEARDATE)

            K_Disp_ReportQUOTATIONB(myform, constring, Getdate1, Getdate2, cdt1, cdt2, pno, soncode, tmpcbSales, cashcustomer, headingi, PRVYEARDATE, LoginOperator, RptMenuPath, RptLegend, LetterFormat)


            ' Same shared retval11 as the purchase launcher; the next launch clears what this
            ' returns.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            con.Close()
            Return retval11

        End If
    End Function
End Class
