Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports System.Collections.Specialized
Imports ADODB
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Key is the trimmed numeric text of Pno1 followed by the trimmed, upper-cased batch number,
    ''' e.g. Pno1 "0042" with batch " ab1 " gives "42AB1".
    ''' </summary>
    Private Function PmsDumpListKey(ByVal pPno1 As Object, ByVal pBatchNo As Object) As String
        On Error Resume Next
        PmsDumpListKey = LTrim(RTrim(Str(Val(pPno1)))) & UCase(Trim(pBatchNo))
    End Function

    ''' <summary>
    ''' Fills the lookup with the first row seen for each Pno1/batch key, and later duplicate keys
    ''' are ignored. It returns without change on Nothing, a recordset that is not open, or a
    ''' RecordCount of zero or less.
    ''' </summary>
    Private Sub PmsLoadDumpListInfo(ByVal pRs As ADODB.Recordset, ByVal pInfoByBatch As Dictionary(Of String, Object()))
        On Error Resume Next
        If pRs Is Nothing Then Exit Sub
        If pRs.State <> 1 Then Exit Sub
        ' ADO reports -1 when the count is unknown, so such a recordset loads nothing.
        If pRs.RecordCount <= 0 Then Exit Sub
        pRs.MoveFirst()
        Do Until pRs.EOF
            Dim pKey As String
            pKey = PmsDumpListKey(pRs.Fields("Pno1").Value, pRs.Fields("Batchno").Value)
            If pInfoByBatch.ContainsKey(pKey) = False Then
                ' Readers index this array by position: 0 Batchno, 1 Type, 2 Sno, 3 Invno, 4
                ' Sdate, 5 Invdate.
                pInfoByBatch.Add(pKey, _
                    New Object() {pRs.Fields("Batchno").Value, pRs.Fields("Type").Value, pRs.Fields("Sno").Value, pRs.Fields("Invno").Value, pRs.Fields("Sdate").Value, pRs.Fields("Invdate").Value})
            End If
            pRs.MoveNext()
        Loop
        ' The recordset is left on its first row so the caller can walk it again.
        pRs.MoveFirst()
    End Sub

    ''' <summary>
    ''' Returns False with pInfo Nothing when there is no lookup or the key is absent.
    ''' </summary>
    Private Function PmsTryGetDumpListInfo(ByVal pInfoByBatch As Dictionary(Of String, Object()), ByVal pPno1 As Object, ByVal pBatchNo As Object, ByRef pInfo() As Object) As Boolean
        On Error Resume Next
        pInfo = Nothing
        If pInfoByBatch Is Nothing Then
            PmsTryGetDumpListInfo = False
            Exit Function
        End If
        PmsTryGetDumpListInfo = pInfoByBatch.TryGetValue(PmsDumpListKey(pPno1, pBatchNo), pInfo)
    End Function
    ''' <summary>
    ''' Same as the main entry with fast mode forced on.
    ''' </summary>
    Function SK_StockDumpReportDatewise_Fast_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        Return SK_StockDumpReportDatewise_MAIN(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function

    Function SK_StockDumpReportDatewise_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = True) As Object
        On Error Resume Next
        Dim k1 As New clsPmsErrorLog
        Dim Cn As New ADODB.Connection
        Cn.Open(constring)
        If Cn.State <> 1 Then Exit Function
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim s As String
        Dim cdt111 As Date
        Dim beno As Double
        beno = 0
        Dim cb As String
        Dim dh As String
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rsbeno As New ADODB.Recordset
            s = "SELECT yearfrom, yearto,prefix From company"
            rsbeno.Open(s, Cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' An unset Date parameter holds midnight of the default date, so either date at
            ' midnight counts as missing and the company financial year is used instead.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsbeno.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsbeno.Fields("yearto").Value
                cdt1.AddDays(1)
                cdt111 = rsbeno.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsbeno.Close()
            Dim retval21 As Integer
            ' A dialog result of 5 ends the run with no report, and the function returns Nothing.
            retval21 = Sk_CallDateDialog(constring, 0)
            If retval21 = 5 Then
                Cn.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                Dim retval21 As Integer
                retval21 = Sk_CallDateDialog(constring, 0)
                If retval21 = 5 Then
                    Cn.Close()
                    Exit Function
                End If
            End If
        End If
        ' cb and dh carry the range as MM/dd/yyyy text, while cdt1 and cdt2 keep the Date values.
        cb = Format(cdt1, "MM/dd/yyyy")
        dh = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Dim SelectOrderByQuery As String
        Dim SelectType As String
        Dim nFRate As String
        Dim nFRatetext As String
        Dim select2 As Integer
        Dim optionall As Integer
        Dim opt111 As Integer

        Dim SK_Columnwidthttl1 As String
        SK_Columnwidthttl1 = "Select Distinct Party.Pname As Company From Product INNER JOIN Party On Product.Company = Party.Pcode Order By Party.Pname"

        Dim SK_FLDNM7 As String
        Dim SK_TOTLSIZ6 As String
        Dim SK_FLDSLNO7 As String
        Dim SK_dummy22 As String
        Dim lblselqry As String
        Dim optind As Integer

        SK_FLDNM7 = "SELECT COMPANY"
        SK_TOTLSIZ6 = "3000"
        SK_FLDSLNO7 = "1"
        SK_dummy22 = "|SL|3,4,5,6"

        lblselqry = "SELECT TYPE"
        Dim SK_TOTLSIZ21 As String
        Dim SK_FLDSLNO21 As String
        Dim SK_PrnType21 As String
        Dim SK_FilterF21 As String

        SK_TOTLSIZ21 = "3000"
        SK_FLDSLNO21 = "1"
        ' The order of these rate options must match the MSHFlexGrid3 rows 1 to 6 tested below.
        SK_PrnType21 = "|SL|PURCHASERATE,SALE RATE, TRADE RATE,INST RATE,NET RATE,MRP RATE"
        SK_FilterF21 = "SELECT RATE"

        Dim SK_TOTLSIZ31 As String
        Dim SK_FLDSLNO31 As String
        Dim SK_PrnType31 As String
        Dim SK_FilterF31 As String

        SK_TOTLSIZ31 = "3000"
        SK_FLDSLNO31 = "1"
        SK_PrnType31 = "Product Wise"
        SK_FilterF31 = "SELECT:"
        Dim SK_FLDTITLE6 As String
        Dim SK_TOTLSIZ5 As String
        Dim SK_FLDSLNO6 As String
        SK_TOTLSIZ5 = "3000"
        SK_FLDSLNO6 = "1"
        SK_FLDTITLE6 = "Select Company / Rate wise/ Product wise "
        Call Sk_LoadCusparty(SK_Columnwidthttl1, 0, SK_FLDNM7, SK_TOTLSIZ6, SK_FLDSLNO7, 1, Cn, 0, "", "", SK_dummy22, 1, lblselqry, SK_TOTLSIZ21, SK_FLDSLNO21, 2, Cn, SK_PrnType21, 1, SK_FilterF21, SK_TOTLSIZ31, SK_FLDSLNO31, 2, Cn, SK_PrnType31, 1, SK_FilterF31, SK_TOTLSIZ5, SK_FLDSLNO6, 2, Cn, "", 0, 0, 0, 0, 0, 0, 0, False, SK_FLDTITLE6, "", "", False)
        ' A rejected dialog runs nothing, and the function returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            Cn.Close()
        Else
            opt111 = 0
            ' A grid with only its header row offers no companies, so the run stops.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                Cn.Close()
                Exit Function
            End If
            For select2 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(select2, 1) = 1 Then
                    If SelectOrderByQuery = "" Then
                        ' Company names are quoted and comma-joined for use in an SQL IN list.
                        SelectOrderByQuery = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(select2, 2), "'", "''") & "'"
                    Else
                        SelectOrderByQuery = SelectOrderByQuery & "," & "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(select2, 2), "'", "''") & "'"
                    End If
                    optionall = optionall + 1
                    opt111 = opt111 + 1
                End If
            Next select2
            ' When no company is ticked, every listed company is included.
            If opt111 = 0 Then
                For select2 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If SelectOrderByQuery = "" Then
                        SelectOrderByQuery = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(select2, 2), "'", "''") & "'"
                    Else
                        SelectOrderByQuery = SelectOrderByQuery & "," & "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(select2, 2), "'", "''") & "'"
                    End If
                    optionall = optionall + 1
                Next select2
            End If

            opt111 = 0
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                Cn.Close()
                Exit Function
            End If
            ' When several types are ticked, only the last one is kept.
            For select2 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(select2, 1) = 1 Then
                    SelectType = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(select2, 2)
                    optionall = optionall + 1
                    opt111 = opt111 + 1
                End If
            Next select2

            ' The first ticked rate row wins. If none is ticked, nFRate and nFRatetext stay empty.
            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
                nFRate = "Stock.Purchaserate"
                nFRatetext = "PUR RATE"
            ElseIf SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Then
                nFRate = "Stock.SaleRate"
                nFRatetext = "SALE RATE"
            ElseIf SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(3, 1) = 1 Then
                nFRate = "Stock.Traderate"
                nFRatetext = "TRADE RATE"
            ElseIf SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(4, 1) = 1 Then
                nFRate = "Stock.InstRate"
                nFRatetext = "INST RATE"
            ElseIf SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(5, 1) = 1 Then
                nFRate = "Stock.NetRate"
                nFRatetext = "NET RATE"
            ElseIf SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(6, 1) = 1 Then
                nFRate = "Stock.Mrp"
                nFRatetext = "MRP RATE"
            End If
            optind = 0
            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(1, 1) = 1 Then
                optind = 1
            Else : optind = 0
            End If

            SK_FrmCusparty.Close()
            ' This pushes a history entry. DispRecord must have room for row DispStack and columns
            ' 0 to 11, because replaying the report reads these columns by position.
            DispStack = DispStack + 1
            DispRecord(CInt(DispStack), 0) = "STOCK DUMP REPORT DATE WISE|PMS|" & 5
            DispRecord(CInt(DispStack), 1) = myform
            DispRecord(CInt(DispStack), 2) = constring
            DispRecord(CInt(DispStack), 3) = cb
            DispRecord(CInt(DispStack), 4) = dh
            DispRecord(CInt(DispStack), 5) = CStr(cdt1)
            DispRecord(CInt(DispStack), 6) = CStr(cdt2)
            DispRecord(CInt(DispStack), 7) = SelectOrderByQuery
            DispRecord(CInt(DispStack), 8) = SelectType
            DispRecord(CInt(DispStack), 9) = nFRate
            DispRecord(CInt(DispStack), 10) = nFRatetext
            DispRecord(CInt(DispStack), 11) = CStr(optind)
            Call SK_StockDumpReportDatewise(myform, constring, cb, dh, cdt1, cdt2, SelectOrderByQuery, SelectType, nFRate, nFRatetext, optind, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)
            ' retval11 is reused across calls. Clear drops the previous run's entries before key
            ' "1" (stack depth) and key "2" (records) are returned.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            Cn.Close()
            SK_StockDumpReportDatewise_MAIN = retval11

        End If

    End Function

End Class
