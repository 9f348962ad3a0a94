Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class ReportEssNet


    '********************************************* SK_ProductStockReport_Main ****************************************************
    Public Function SK_ProductStockReport_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object

        ' Any runtime error is skipped and the next statement runs, so a failure part-way does not
        ' stop the remaining steps.
        On Error Resume Next

        Dim rs As ADODB.Recordset
        Dim Cn As ADODB.Connection
        Dim strdb As String
        Dim retrep As String
        Dim sdate As Date
        Dim ErrLog As New clsPmsErrorLog

        '---------------
        Call ReportHideObject(myform)
        '------------

        Cn = New ADODB.Connection
        Cn.Open(constring)

        'Added on 31 Jan 2010
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        'Added on 25 Jan 2010
        myform.label3.text = ""

        '-------This is just to erase next time---------
        myform.text = ""
        '---------------------------
        Call InitFrmCusparty(myform, cddt1, cddt2, UseReportDateUniv, Cn, 0, 0, 0, 0, 0, ReportName:="Select Invoice Type / Rate Wise Products")
        '----------------
        Module1.cdt1 = cddt1
        Module1.cdt2 = cddt2
        '-------------
        If UseReportDateUniv = False Then
            rs = New ADODB.Recordset
            strdb = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(strdb, Cn, 3, ADODB.LockTypeEnum.adLockUnspecified)
            ' A date equal to midnight with no day part counts as unset, so the company's
            ' financial year is used instead.
            If Not IsDate(Module1.cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(Module1.cdt2) Or cdt2 = "12:00:00 AM") Then
                ' The company's first row supplies the default period, from yearfrom to yearto.
                Module1.cdt1 = rs.Fields("yearfrom").Value

                Module1.cdt1.AddDays(-1)
                Module1.cdt2 = rs.Fields("yearto").Value
                Module1.cdt1.AddDays(1)
                sdate = rs.Fields("yearfrom").Value
                Module1.cdt1.AddDays(-1)
            Else
                Module1.cdt1 = cddt1
                Module1.cdt2 = cddt2
            End If

            rs.Close()
            ' A date dialog result of 5 ends here with no report and no navigation record.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                Cn.Close()
                Exit Function
            End If
        Else
            ' With the universal report date in use, the prompt appears only when either date is
            ' unset.
            If Not IsDate(Module1.cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(Module1.cdt2) Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then

                    Cn.Close()
                    Exit Function
                End If
            End If
        End If
        '-------------------------
        Dim cdt1Temp As String
        Dim cdt2Temp As String
        ' The MM/dd/yyyy strings go to the report and the navigation record next to the Date
        ' values.
        cdt1Temp = (Format(Module1.cdt1, "MM/dd/yyyy"))
        cdt2Temp = (Format(Module1.cdt2, "MM/dd/yyyy"))

        cddt1 = Module1.cdt1
        cddt2 = Module1.cdt2

        ' Comma-separated transaction types offered in the first selection grid.
        strdb = "SALE,PACKING SLIP,SAMPLE,PURCHASE INVOICE,CHALLAN,CREDIT NOTE,STOCK TRANSFER IN,STOCK TRANSFER OUT,REPLACE IN,REPLACE OUT,STOCK SHORTAGE,STOCK SURPLUS,GODOWN BREAKAGE/EXPIRY,STOCK HOLD,STOCK RELEASE,RETURN TO SUPPLIER,SALES RETURN,PACK RETURN,TOUT RETURN,PURCHASE RETURN,TIN RETURN"

        Dim FormLoadReset As String
        Dim RecLimit As String
        Dim MaxSelected As String
        Dim PassCriteria As String
        Dim CompUsage As String
        Dim TBFlexArray() As String
        Dim ProductList As String
        Dim ProductFilter As String
        Dim ProductLimit As String
        Dim RateList As String
        Dim RateFilter As String
        Dim RateLimit As String
        FormLoadReset = "1"
        RecLimit = "3000"
        MaxSelected = ""
        ReDim TBFlexArray(21)
        ProductList = " |SL|PRODUCT IN TRANSACTION,ALL PRODUCTS"
        ProductFilter = ""
        ProductLimit = "3000"
        RateList = "|SL|PURCHASE RATE,SALE RATE,TRADE RATE,INST RATE,NET RATE,MRP RATE"
        RateFilter = ""
        RateLimit = "3000"
        PassCriteria = "Select Invoice Type / Rate Wise Products"
        Sk_LoadCusparty(strdb, 1, MaxSelected, RecLimit, FormLoadReset, 1, Cn, 0, "", "", ProductList, 1, ProductFilter, ProductLimit, FormLoadReset, 2, Cn, RateList, 1, RateFilter, RateLimit, FormLoadReset, 2, Cn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, PassCriteria, "", "", False)

        ' A rejected selection dialog ends without a report.
        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
            Cn.Close()
            Exit Function
        End If


        Dim K As Integer
        Dim J As Object
        Dim PrdIndx As Integer        'Added on 25 jan 2010
        K = 0 'Added on 25 jan 2010


        'Added on 25 jan 2010
        '-------------------
        If Sk_ModCusparty.SK_FrmCusparty.mshflexgrid1.rows = 1 Then

            Cn.Close()
            Exit Function
        End If

        For J = 1 To Sk_ModCusparty.SK_FrmCusparty.mshflexgrid1.rows - 1
            If Sk_ModCusparty.SK_FrmCusparty.mshflexgrid1.TextMatrix(J, 1) = 1 Then
                ' Slot J-1 mirrors grid row J, so unticked rows leave empty slots between the
                ' chosen types.
                TBFlexArray(J - 1) = Sk_ModCusparty.SK_FrmCusparty.mshflexgrid1.TextMatrix(J, 2)
                PrdIndx = PrdIndx + 1
                K = K + 1
            End If
        Next J
        ' If no type is ticked, every listed type is taken.
        If K = 0 Then
            For J = 1 To Sk_ModCusparty.SK_FrmCusparty.mshflexgrid1.rows - 1
                TBFlexArray(J - 1) = Sk_ModCusparty.SK_FrmCusparty.mshflexgrid1.TextMatrix(J, 2)
                PrdIndx = PrdIndx + 1
            Next J
        End If


        '-----------------------------
        If Sk_ModCusparty.SK_FrmCusparty.mshflexgrid2.TextMatrix(1, 1) = 1 Then
            retrep = "Transacted Products Stock Report"
        Else
            retrep = "All Products Stock Report"
        End If
        ' Rows 1 to 6 follow RateList order, from purchase rate to MRP. The first ticked row wins,
        ' and with none ticked CompUsage stays empty.
        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            CompUsage = "First(Stock.Purchaserate)"
        Else
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
                CompUsage = "First(Stock.SaleRate)"
            Else
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
                    CompUsage = "First(Stock.Traderate)"
                Else
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
                        CompUsage = "First(Stock.InstRate)"
                    Else
                        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(5, 1) = 1 Then
                            CompUsage = "First(Stock.NetRate)"
                        Else
                            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(6, 1) = 1 Then
                                CompUsage = "First(Stock.Mrp)"
                            End If
                        End If
                    End If
                End If
            End If
        End If
        myform.text = retrep

        Sk_ModCusparty.SK_FrmCusparty.Close()
        ' DispStack is a local copy, so the new depth reaches the caller only through retval11.
        DispStack = DispStack + 1
        'Added on 18 Jan 2011
        DispRecord(DispStack, 0) = "Transacted Products Stock Report|PMS|" & 5
        '----------------
        DispRecord(DispStack, 1) = myform
        ' Slots 1 to 9 keep every argument the report needs, so it can be rebuilt later without
        ' prompting again.
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = cdt1Temp
        DispRecord(DispStack, 4) = cdt2Temp
        DispRecord(DispStack, 5) = CStr(Module1.cdt1)
        DispRecord(DispStack, 6) = CStr(Module1.cdt2)
        DispRecord(DispStack, 7) = TBFlexArray
        DispRecord(DispStack, 8) = retrep
        DispRecord(DispStack, 9) = CompUsage
        SK_ProductStockReport(myform, constring, cdt1Temp, cdt2Temp, Module1.cdt1, Module1.cdt2, TBFlexArray, retrep, CompUsage, LoginOperator, RptMenuPath, RptLegend)
        ' Key "1" returns the stack depth and key "2" the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Cn.Close()
        SK_ProductStockReport_Main = retval11
    End Function
    '********************************************* EO: Sk_ProductStockReportmain ****************************************************

End Class
