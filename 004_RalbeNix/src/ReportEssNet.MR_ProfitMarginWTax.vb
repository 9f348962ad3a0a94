Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Returns compamt and taxprofit joined by the marker "PMS", so callers must split the string
    ''' on it to read both values.
    ''' </summary>
    Function MR_ProfitMarginWTax(ByVal ppno1 As Long, ByVal Mrp1 As Double, ByVal Rate1 As Double, ByVal Qty1 As Double, ByVal Free1 As Double, ByVal Dis1 As Double, ByVal disamt As Double, ByVal Batch1 As String, ByVal TaxPlan As String, ByVal TaxAmt As Double, ByVal mytemp41 As Recordset, ByVal TaxPl As Recordset, ByVal Constring As String, ByVal stockNetRate As Double, ByVal StockPurchaeRate As Double)
        On Error Resume Next
        Dim si As New clsPmsErrorLog
        Dim con6 As New ADODB.Connection
        con6.Open(Constring)
        Dim srate1 As Double
        Dim srate2 As Double
        Dim grate1 As Double
        Dim pft1 As Double
        Dim pft2 As Double
        Dim pft3 As Double
        Dim taxamt1 As Double
        Dim ss1 As Double

        Dim ss2 As Double
        Dim pf As Double


        ' Free units earn nothing but still add to cost. Example: Qty 10, Rate 12, disamt 5 give
        ' pf 115; with Free 2 and stockNetRate 8, ss2 is 96.
        pf = Qty1 * Rate1 - disamt

        ss2 = (Qty1 + Free1) * stockNetRate

        ss1 = StockPurchaeRate
        taxamt1 = TaxAmt
        srate1 = pf + taxamt1
        ' Continuing the example with TaxAmt 10: srate1 is 125, and srate2 is 125 - 96 = 29.
        srate2 = srate1 - ss2
        Dim compamt As Double
        Dim taxprofit As Double
        ' Doubling quotes keeps a plan name with an apostrophe from breaking the filter, and
        ' leading spaces are dropped before matching.
        TaxPl.Filter = "taxname='" & Replace(LTrim(TaxPlan), "'", "''") & "'"
        If TaxPl.RecordCount > 0 Then
            TaxPl.MoveFirst()
        End If

        Dim inclamt As Double = srate2
        Dim twtaxprofit As Double




        grate1 = 0
        pft1 = 0
        pft2 = 0
        pft3 = 0

        ' Purchase cost also counts free units. Example: StockPurchaeRate 7 gives grate1 84 and
        ' pft2 31, so pft3 is about 36.9 percent, pft1 about 35.43 and taxprofit about 4.43.
        grate1 = (Qty1 + Free1) * Val(ss1)
        pft1 = ss2
        pft2 = pf - Val(grate1)
        ' A zero purchase cost would divide by zero, so the margin stays 0 and taxprofit keeps its
        ' default of 0.
        If Val(grate1) = 0 Then
            pft3 = 0
        Else
            pft3 = Val(pft2) * 100 / Val(grate1)

            pft1 = Val(pft1) * Val(pft3) / 100
            taxprofit = Val(pft1) - Val(pft2)
        End If


        ' Each matching row overwrites compamt, so only the last one counts. If no row matches,
        ' compamt stays 0. Any other reimbursable value leaves both results unchanged.
        While Not TaxPl.EOF


            If TaxPl.Fields("reimbursable").Value = 0 Then  'non reimb
                compamt = srate2 - TaxAmt
                taxprofit = 0
            ElseIf TaxPl.Fields("reimbursable").Value = 1 Then  'reimb
                compamt = srate2 - taxprofit
            ElseIf TaxPl.Fields("reimbursable").Value = -1 Then 'inclusive
                compamt = inclamt
                taxprofit = 0
            End If
NextTaxPlan:
            TaxPl.MoveNext()
        End While

        ' The filter is cleared so the caller gets its recordset back unfiltered.
        TaxPl.Filter = FilterGroupEnum.adFilterNone
        If con6.State = ObjectStateEnum.adStateOpen Then
            con6.Close()
        End If
        MR_ProfitMarginWTax = CStr(compamt) & "PMS" & CStr(taxprofit)

    End Function


    ''' <summary>
    ''' Runs two selection dialogs and then the report. It returns retval11 only when all choices
    ''' are made; any early exit returns Nothing.
    ''' </summary>
    Function SK_MonthlyReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim si As New clsPmsErrorLog
        Dim CONN As New ADODB.Connection
        CONN.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.label3.text = ""
        myform.text = ""

        Dim cusparty1 As String
        Dim cusparty()
        Dim field1 As String
        Dim field2()
        Dim BatchNo()
        Dim str As String
        Dim str1 As String
        Dim qfr1 As String
        Dim strcusname As String
        Dim str2 As String
        Dim i As Integer
        Dim monthnm As String = ""
        Dim ch As String
        Dim ch1 As String
        Dim cdt1fm As String
        Dim cdt2fm As String
        Dim strcdt1 As String
        Dim strcdt2 As String
        Dim dt As Date
        Dim flg1 As Integer
        Dim i1 As Integer
        Dim mno As Integer
        Dim ck2 As Integer
        Dim index As Integer
        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then


            Dim regyr As New ADODB.Recordset

            str1 = "SELECT yearfrom, yearto,prefix From company"
            regyr.Open(str1, CONN, 3, -1)
            ' Comparing with "12:00:00 AM" catches an unset Date, which then falls back to the
            ' company year range.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then

                cdt1 = regyr.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = regyr.Fields("yearto").Value
                cdt1.AddDays(1)

                dt = regyr.Fields("yearfrom").Value
                cdt1.AddDays(-1)

            Else

                cdt1 = cddt1
                cdt2 = cddt2
            End If
            regyr.Close()


            ' A dialog result of 5 ends the report with no output.
            If Sk_CallDateDialog(constring, 0) = 5 Then CONN.Close() : Exit Function

        Else

            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then CONN.Close() : Exit Function
            End If

        End If

        cdt1fm = Format(cdt1, "MM/dd/yyyy")
        cdt2fm = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        strcdt1 = Format(DateSerial(Year(cdt1), Month(cdt1), 1), "yyyy-MM-dd")
        strcdt2 = Format(cdt2, "yyyy-MM-dd")


        ' Builds one label per month by stepping a month at a time from the first of the start
        ' month, so a partly covered last month still gets a label.
        While CDate(strcdt1) <= CDate(strcdt2)
            If monthnm = "" Then
                monthnm = Format(CDate(strcdt1), "MMM yy")
            Else
                monthnm = monthnm + "," + Format(CDate(strcdt1), "MMM yy")
            End If
            strcdt1 = DateAdd("m", 1, CDate(strcdt1))

        End While

        ' The order of this list fixes the row index used below: 1 is sale, 2 is purchase, and so
        ' on.
        cusparty1 = "|SL|FOR SALE,FOR PURCHASE,FOR CREDIT NOTE,FOR STOCK TRANSFER IN,FOR STOCK TRANSFER OUT,FOR REPLACE IN,FOR REPLACE OUT,FOR RETURN TO SUPPLIER,FOR STOCK SHORTAGE,FOR STOCK SURPLUS,FOR STOCK BREAKAGE/EXPIRY,FOR STOCK HOLD,FOR STOCK RELEASE"
        str2 = "Select Invoice Type Month Wise Report"

        Call Sk_ModCusparty.Sk_LoadCusparty(monthnm, 1, "", "3000", "1", 1, CONN, 1, "", "", cusparty1, 1, "", "3500", "1", 2, CONN, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, str2, "", "", False)

        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
            CONN.Close()
            Exit Function
        End If

        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            CONN.Close()
            Exit Function

        End If
        index = 0
        ' Only the first ticked transaction type is used. An index of 0 means none was ticked.
        For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then


                field1 = "MONTHLY REPORT " & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2)
                index = i
                Exit For
            End If
        Next


        If index = 0 Then CONN.Close() : Exit Function

        flg1 = 0


        For i1 = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1

            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i1, 1) = 1 Then
                flg1 = flg1 + 1

            End If
        Next
        ' If no month is ticked, every month is taken.
        If flg1 = 0 Then
            mno = (Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows) - 2
        Else
            mno = flg1 - 1
        End If
        ReDim cusparty(mno)
        ReDim field2(mno)
        ReDim BatchNo(mno)

        ck2 = 0


        For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1

            If flg1 = 0 Or Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                cusparty(ck2) = LTrim(RTrim(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)))
                ck2 = ck2 + 1


                ' ch collects the chosen months as a quoted, comma-separated list for use in a
                ' query.
                If ch = "" Then
                    ch = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                Else
                    ch = ch & ",'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & "'"
                End If

            End If
        Next

        Sk_ModCusparty.SK_FrmCusparty.Close()

        ' Rows 1, 2, 4, 5, 6 and 7 are sale, purchase, stock transfer in and out, and replace in
        ' and out. Only these also offer RPL.
        If index = 1 Or index = 2 Or index = 4 Or index = 5 Or index = 6 Or index = 7 Then
            qfr1 = "QTY,FREE,RPL"
        Else
            qfr1 = "QTY,FREE"
        End If

        str2 = "Select  QTY / FREE / RPL"

        Call Sk_ModCusparty.Sk_LoadCusparty(qfr1, 1, "", "3500", "1", 1, CONN, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, str2, "", "", False)

        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
            CONN.Close()
            Exit Function

        End If

        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            CONN.Close()
            Exit Function

        End If

        flg1 = 0

        ' flg1 of 0 means nothing was ticked, so all quantities are counted.
        For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1

            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                flg1 = 5
                Exit For
            End If
        Next

        For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1

            If flg1 = 0 Or Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                ' Grid rows map by position to Q, F and R, so str reads like "Q+F".
                If i = 1 Then ch1 = "Q"
                If i = 2 Then ch1 = "F"
                If i = 3 Then ch1 = "R"

                If str = "" Then
                    str = ch1
                Else
                    str = str & "+" & ch1
                End If

            End If

        Next
        Sk_ModCusparty.SK_FrmCusparty.Close()

        ' DispStack is passed by value, so its new value reaches the caller only through retval11.
        ' Rows written into the DispRecord array are seen by the caller.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Monthly Analysis,Monthly Sale/Purchase Report|PMS|" & 3
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(cddt1)
        DispRecord(DispStack, 4) = CStr(cddt2)
        DispRecord(DispStack, 5) = ch
        DispRecord(DispStack, 6) = CStr(index)
        DispRecord(DispStack, 7) = cusparty
        DispRecord(DispStack, 8) = field2
        ' Here i holds the value left by the last loop, which is the row count of the quantity
        ' grid.
        DispRecord(DispStack, 9) = CStr(i)
        DispRecord(DispStack, 10) = ch1
        DispRecord(DispStack, 11) = str
        DispRecord(DispStack, 12) = CStr(flg1)

        Call SK_MonthlyReport(myform, constring, cddt1, cddt2, ch, index, cusparty, field2, BatchNo, i, ch1, str, flg1, LoginOperator)

        ' retval11 must already exist, because it is never created here.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        CONN.Close()

        SK_MonthlyReport_Main = retval11

    End Function
End Class
