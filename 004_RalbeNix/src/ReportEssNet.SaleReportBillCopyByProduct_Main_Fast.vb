Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports GlobalRoutines

Partial Public Class ReportEssNet

   ''' <summary>
   ''' Turns off grid repainting while the report fills it. Under On Error Resume Next, a failure
   ''' inside the main routine still falls through to the line that turns repainting back on.
   ''' </summary>
   Public Function SaleReportBillCopyByProduct_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional letterformat As Integer = 0) As Object
        On Error Resume Next
        myform.MSHFlexGrid1.Redraw = False
        SaleReportBillCopyByProduct_Main_Fast = SaleReportBillCopyByProduct_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)
        myform.MSHFlexGrid1.Redraw = True
    End Function
   Public Function SaleReportBillCopyByProduct_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional letterformat As Integer = 0) As Object
        On Error Resume Next
        Dim objerrlog As New clsPmsErrorLog
        Dim mcon As New ADODB.Connection
        mcon.Open(constring)
        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.cols = 0
        Dim billseriessizestring, tstr, sqlstring As String
        Dim prs As New ADODB.Recordset, mrs As ADODB.Recordset, i As Long
        Dim ProdCodes, ProdDescs, ProdRates, PartyCodes, PartyNames, CompanyCodes, CompanyNames, SourceWare, DestinationWare, FStr, toStr, tPartyName, cstr2 As String
        '****************SET PARTY ACCORDING TO ACCOUNTTYPE
        Dim dt As String '''' Party Type
        Dim dt1 As String ''''Period
        Dim dt2 As String '' include
        Dim dt3, dt4, dt5, dt6, dt7, dt8, dt17 As String
        Dim rtp As Integer
        '***************************************************************
        Dim typ As Integer, cnt As Long, j, k As Integer, ansno As Long
        Dim allsupflag, allpflag, ShopFlag, GodownFlag, wAllFlag, wShopFlag, wGodownFlag, billcopybyproduct As Integer
        Dim wname, SourceWareCode, DestinationWareCode, cdt, mDispCaption As String
        Dim mParty, mWare, mPnameUnique As String
        Dim actualdate As Date
        'Report Header
        Dim hrow, hcol, i1 As Long
        '**********************SET DATE ********************************
        Dim frmdd1, frmdd2 As String
        Dim replaceDate As Integer

        sqlstring = "select * from parameter"
        prs = Nothing
        prs = New ADODB.Recordset
        ' Cursor type 3 is a static ADO cursor.
        prs.Open(sqlstring, mcon, 3, -1)
        billseriessizestring = prs.Fields("billseriessize").Value
        ' Any non-null godown value sets the flag. Otherwise it stays at the Integer default of 0.
        If Not IsDBNull(prs.Fields("godown").Value) Then
            wGodownFlag = 1
        End If
        If Not IsNothing(prs) Then
            If prs.State = 1 Then
                prs.Close()
            End If
            prs = Nothing
        End If

        cdt1 = cddt1
        cdt2 = cddt2
        If Not UseReportDateUniv Then
            mrs = New ADODB.Recordset
            sqlstring = "SELECT yearfrom, yearto,prefix From company"
            mrs.Open(sqlstring, mcon, 3, -1)
            ' An unset Date parameter equals CDate("12:00:00 AM"), midnight of the default date.
            ' So that comparison detects a caller that passed no date.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = mrs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = mrs.Fields("yearto").Value
                cdt1.AddDays(1)
                actualdate = mrs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            mrs.Close()
            replaceDate = Sk_CallDateDialog(constring, 0)
            ' A dialog result of 5 ends the report with no grid output and no stack entry.
            If replaceDate = 5 Then mcon.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                replaceDate = Sk_CallDateDialog(constring, 0)
                If replaceDate = 5 Then mcon.Close() : Exit Function
            End If
        End If

        ' Jet SQL reads #...# date literals as month/day/year. The US format keeps the queries
        ' below correct whatever the regional settings are.
        frmdd1 = Format(cdt1, "MM/dd/yyyy")
        frmdd2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        dt = "|SL|Sale, TransferOut"
        dt1 = "Select Type"
        dt2 = "2000"
        dt3 = "1"
        ' Lists account-type 1 parties that have a sale or transfer-out in the range. UNION
        ' removes parties that appear in both.
        dt4 = "SELECT party.PNAME AS PNAME,party.PCODE AS PCODE FROM party LEFT JOIN sale ON sale.pcode=party.pcode where SALE.invdate between # " + frmdd1 + "# and # " + frmdd2 + " # and party.accounttype=1 UNION SELECT party.PNAME AS PNAME,party.PCODE AS PCODE FROM party LEFT JOIN transferout ON transferout.pcode=party.pcode where TRANSFEROUT.invdate between # " + frmdd1 + "# and # " + frmdd2 + " # AND party.accounttype=1 ORDER BY pname"
        dt5 = "Party Name, Pcode"
        dt6 = "4000,1000"
        dt7 = "1,1"
        '**************************************
        tstr = "SELECT DISTINCT(party.pname) AS PNAME ,party.pcode AS PCODE" & _
         " FROM (((party RIGHT JOIN product ON product.company=party.pcode) RIGHT JOIN saledetail ON saledetail.pno1=product.pno1) LEFT JOIN sale ON SALE.invno=saledetail.invno)" & _
         "WHERE party.accounttype=2 AND SALE.invdate between # " + frmdd1 + "# and # " + frmdd2 + " #" & _
         " UNION SELECT DISTINCT(party.pname) AS PNAME ,party.pcode AS PCODE" & _
         " FROM (((party RIGHT JOIN product ON product.company=party.pcode) RIGHT JOIN transferoutdetail ON transferoutdetail.pno1=product.pno1) LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno)" & _
         "WHERE party.accounttype=2 AND TRANSFEROUT.invdate between # " + frmdd1 + "# and # " + frmdd2 + " # "


        dt8 = "Company Name, Company Code"
        dt17 = "Select Invoice Type/ Party/ Company/ Sales Return"

        '*************************************
        Sk_LoadCusparty(dt, 1, dt1, dt2, dt3, 1, mcon, 0, "", "INCLUDING SALES RETURN", dt4, 0, dt5, dt6, dt7, 1, mcon, tstr, 0, dt8, dt6, dt7, 1, mcon, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, dt17, "", "", False)
        '***************************************************************
       If SK_FrmCusparty.cbCheckReject.Checked = True Then
            '**********
            mcon.Close()
            Exit Function
        End If
        'TO FIND TYPE
        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
            ' Both type rows checked, or neither, gives 1. Only the first row gives 2. Only the
            ' second row gives 3.
            typ = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            typ = 2
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            typ = 3
        End If

        'TO FIND NOTHING IS SELECTED THEN RETURN
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            'do nothing and exit
            mcon.Close()
            Exit Function
        Else
            ' Column 1 is the check flag. Column 3 builds FStr and column 2 builds toStr, so both
            ' lists stay in the same row order. For example, checked rows with codes A and B give
            ' "A,B".
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                'TO FIND WHICH PARTIES AR SELECTED
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                    'FStr Formation
                    If FStr = "" Then
                        FStr = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        FStr = FStr + "," + SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                    'toStr Formation
                    If toStr = "" Then
                        toStr = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2)
                    Else
                        toStr = toStr + "," + SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2)
                    End If
                    j = j + 1
                    k = k + 1
                End If
            Next i

        End If

        'IF NO SELECTION IS DONE THEN ALL IS CONSIDERED
        If k = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                'FStr Formation
                If FStr = "" Then
                    FStr = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                Else
                    FStr = FStr + "," + SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                End If
                'toStr Formation 
                If toStr = "" Then
                    toStr = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2)
                Else
                    toStr = toStr + "," + SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2)
                End If
                j = j + 1
            Next i
        End If
        '**********************************MSHFLEXGRID3************************
        k = 0
        For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
            'TO FIND WHICH COMPANIES ARE SELECTED
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 1) = 1 Then
                'cstr2 Formation
                If cstr2 = "" Then
                    cstr2 = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                Else
                    cstr2 = cstr2 + "," + SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                End If
                j = j + 1
                k = k + 1
            End If
        Next i

        If k = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                'cstr2 Formation
                If cstr2 = "" Then
                    cstr2 = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                Else
                    cstr2 = cstr2 + "," + SK_FrmCusparty.MSHFlexGrid3.TextMatrix(i, 3)
                End If
                j = j + 1
            Next i
        End If

        ' The dialog's Check1 selects bill-copy-by-product mode and is passed on as 1 or 0.
        If SK_FrmCusparty.Check1.Checked = True Then
            billcopybyproduct = 1
        Else
            billcopybyproduct = 0
        End If

        ' Every grid and checkbox value has to be read before the selection form is closed.
        SK_FrmCusparty.Close()
        ' DispStack is passed ByVal, so this increment is local. The caller gets the new depth
        ' only through key "1" of retval11.
        DispStack = DispStack + 1
        ' Slot 0 holds the title tag. Slots 1 to 14 hold the inputs in the same order as the
        ' SaleReportBillCopyByProduct call below, so the report can be run again from the stack.
        DispRecord(DispStack, 0) = "Bill Copy Product [Party Wise]|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = frmdd1
        DispRecord(DispStack, 4) = frmdd2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = FStr ''PartyCode
        DispRecord(DispStack, 8) = toStr
        DispRecord(DispStack, 9) = CStr(typ)
        DispRecord(DispStack, 10) = cstr2
        DispRecord(DispStack, 11) = CStr(wGodownFlag)
        DispRecord(DispStack, 12) = billseriessizestring
        DispRecord(DispStack, 13) = CStr(actualdate)
        DispRecord(DispStack, 14) = CStr(billcopybyproduct)

        ' FStr is empty only when the selected party rows carry no code in column 3.
        If FStr = "" Then
            MsgBox("Data Not Found...!!!")
            mcon.Close()
            Exit Function
        Else
            SaleReportBillCopyByProduct(myform, constring, frmdd1, frmdd2, cdt1, cdt2, FStr, toStr, typ, cstr2, wGodownFlag, billseriessizestring, actualdate, billcopybyproduct, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ' retval11 is a class field, so each call replaces the previous result. Key "1" is the
            ' new stack depth and key "2" is the record array.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            mcon.Close()
            Return retval11
        End If
    End Function
End Class
