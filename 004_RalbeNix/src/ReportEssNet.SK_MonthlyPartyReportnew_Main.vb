#Region "COMPANY PRODUCT WISE"

Imports System.Data.OleDb

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Every early Exit Function returns Nothing. Only a completed run returns retval11, holding
    ''' the stack depth under "1" and the record array under "2".
    ''' </summary>
    Function SK_MonthlyPartyReportnew_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String)
        ' A failing statement is skipped and the next one runs, so later steps work on whatever
        ' state is left.
        On Error Resume Next
        Dim sqlstring1 As Object
        Dim j As Object
        Dim val1 As Object
        Dim val2 As Object
        Dim val3 As Object
        Dim count As Object
        Dim qont As Object
        Dim pname As String = ""
        Dim Sk_ObjBaseCurrFormat As Object
        Dim rs As ADODB.Recordset
        Dim Sk_ObjBaseCurrType As Object
        Dim Sk_ObjBaseCurrDec As Object
        Dim SqlString As Object
        Dim g, k, s As Object
        Dim cm11 As Object
        Dim valchk1 As Object
        Dim daygap As Object
        Dim gapfrom As Object
        Dim gapTo As Integer
        Dim Valueand11 As Object
        Dim iReportDateMode As Object
        Dim Sk_CusPartyFldnames As Object
        Dim Sk_CusPartyFldLengths As Object
        Dim Sk_CusPartyFldTypes As Object
        Dim Sk_CusPartyCriteria1Name As Object
        Dim Sk_CusPartyCriteria1Prompt As Object
        Dim Sk_CusPartyCriteria1Type As Object
        Dim Sk_CusPartyCriteria1Length As Object
        Dim Sk_CusPartyFldnames1 As Object
        Dim Sk_CusPartyFldLengths1 As Object
        Dim Sk_CusPartyFldTypes1 As Object
        Dim ExtraCriteria1 As Object
        Dim ExtraCriteria2 As Object
        Dim ExtraMode As Object
        Dim ErrorLog As clsPmsErrorLog = New clsPmsErrorLog()
        Dim retval2 As Integer
        Dim ReportMaxLimit As Double
        Dim cn1 = New ADODB.Connection

        'open conn
        cn1.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        cdt1 = cddt1
        cdt2 = cddt2

        ' When UseReportDateUniv is False, the date dialog always opens. When it is True, the
        ' dialog opens only if a date is unset. A dialog return of 5 ends the function without a
        ' report.
        If UseReportDateUniv = False Then

            rs = New ADODB.RecordsetClass
            SqlString = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(SqlString, cn1, 3, -1)
            ' An unset Date shows as "12:00:00 AM". If either date is unset, both dates are
            ' replaced by the company's yearfrom and yearto.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                cdt1 = CDate(rs.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
                cdt2 = CDate(rs.Fields("yearto").Value)
                cdt1.AddDays(1)
                h_cdt1 = CDate(rs.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            retval2 = Sk_CallDateDialog(constring, 0)
            If retval2 = 5 Then
                If cn1.State = 1 Then cn1.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                retval2 = Sk_CallDateDialog(constring, 0)
                If retval2 = 5 Then
                    If cn1.State = 1 Then cn1.Close()
                    Exit Function
                End If
            End If
        End If

        ' g and k use MM/dd/yyyy because they go into the #...# date literals of the queries
        ' below.
        g = Format(cdt1, "MM/dd/yyyy")
        k = Format(cdt2, "MM/dd/yyyy")


        '----------------------------------------------------------------------------------------------
        '------ SELECT DATE RANGE AND CONVERT IT FROM DATE------
        cddt1 = cdt1
        cddt2 = cdt2

        ' s and cm11 are read back in this same dd/MM/yyyy order, whatever the machine's date
        ' settings.
        s = Format(cdt1, "dd/MM/yyyy")
        cm11 = Format(cdt2, "dd/MM/yyyy")
        Sk_ObjBaseCurrType = "2000" 'or 0 to refer base curr
        Sk_ObjBaseCurrDec = "1"
        Sk_ObjBaseCurrFormat = "Select Month"
        ' This builds the month list one month at a time and keeps the start day. For example,
        ' 15/01 to 10/03 gives "Jan 24,Feb 24", because 15/03 is later than 10/03. After the loop,
        ' s holds the first step past cm11, and that value is what gets stored in slot 10.
        While SkDayFirstDate(s) <= SkDayFirstDate(cm11)
            If pname = "" Then
                pname = Format(SkDayFirstDate(s), "MMM yy")
            Else
                pname = pname & "," & Format(s, "MMM yy")
            End If
            s = DateAdd("M", 1, SkDayFirstDate(s))
        End While

        ' This lists accounttype 1 parties that have a sale or a transfer in g..k.
        qont = "SELECT DISTINCT (party.pname) as pname, party.pcode as pcode FROM (party LEFT JOIN sale ON sale.pcode=party.pcode) LEFT JOIN transferout ON transferout.pcode=party.pcode WHERE party.accounttype=1 and (sale.invdate between(# " & g & " # ) and (# " & k & " # )or Transferout.invdate between(# " & g & " # ) and (# " & k & " # ) ) order by party.pname"

        Sk_CusPartyFldnames = "Party Name , pcode"
        Sk_CusPartyFldLengths = "3500,1000"
        Sk_CusPartyFldTypes = "1,1"
        Sk_CusPartyCriteria1Name = "|SL|Sale,Transferout"
        Sk_CusPartyCriteria1Prompt = "Seelct Type"
        Sk_CusPartyCriteria1Type = "1"
        Sk_CusPartyCriteria1Length = "2000"

        ' This lists accounttype 2 companies whose products were sold or transferred in g..k.
        sqlstring1 = "SELECT DISTINCT (party.pname) AS pname, party.pcode FROM ((((party LEFT JOIN product ON product.company =party.pcode) LEFT JOIN saledetail ON saledetail.pno1=product.pno1) LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN transferoutdetail ON product.pno1=transferoutdetail.pno1) LEFT JOIN transferout ON transferout.invno=transferoutdetail.invno where (transferout.invdate between(# " & g & " # ) and (# " & k & " #  )or sale.invdate between(# " & g & " # ) and (# " & k & " #  )) and party.accounttype=2 order by party.pname"

        Sk_CusPartyFldnames1 = "Company Name , pcode"
        Sk_CusPartyFldLengths1 = "3500,1000"
        Sk_CusPartyFldTypes1 = "1,1"


        Sk_LoadCusparty(pname, 1, Sk_ObjBaseCurrFormat, Sk_ObjBaseCurrType, Sk_ObjBaseCurrDec, 1, cn1, 0, "", "Including Free Quantity", qont, 0, Sk_CusPartyFldnames, Sk_CusPartyFldLengths, Sk_CusPartyFldTypes, 1, cn1, Sk_CusPartyCriteria1Name, 1, Sk_CusPartyCriteria1Prompt, Sk_CusPartyCriteria1Length, Sk_CusPartyCriteria1Type, 1, cn1, sqlstring1, 0, Sk_CusPartyFldnames1, Sk_CusPartyFldLengths1, Sk_CusPartyFldTypes1, 1, cn1, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            If cn1.State = 1 Then cn1.Close()
            Exit Function
        End If

        ' One row is only the header, so there is nothing to choose from.
        If SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then
            If cn1.State = 1 Then cn1.Close()
            Exit Function
        End If



        'select type

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            ' Ticking both type rows, or neither, gives 3. Ticking only row 1 gives 1, and ticking
            ' only row 2 gives 2.
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
                valchk1 = 3
            Else
                valchk1 = 1
            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
                valchk1 = 2
            Else
                valchk1 = 3
            End If
        End If


        If SK_FrmCusparty.MSHFlexGrid2.rows = 1 Then
            If cn1.State = 1 Then cn1.Close()
            Exit Function
        End If

        'Item names
        For j = 1 To SK_FrmCusparty.MSHFlexGrid2.rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 1) = 1 Then
                If val1 = "" Then
                    val1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                Else
                    val1 = val1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                End If

                count = count + 1
                val2 = val2 + 1
            End If
        Next
        ' If nothing is ticked, every row counts as selected. The same rule applies to companies
        ' and parties.
        If val2 = 0 Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid2.rows - 1
                If val1 = "" Then
                    val1 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                Else
                    val1 = val1 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(j, 3)
                End If
                count = count + 1
            Next
        End If

        'Fixing Variable
        val2 = 0

        'company names
        If SK_FrmCusparty.MSHFlexGrid4.rows = 1 Then
            If cn1.State = 1 Then cn1.Close()
            Exit Function
        End If
        For j = 1 To SK_FrmCusparty.MSHFlexGrid4.rows - 1
            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(j, 1) = 1 Then
                If val3 = "" Then
                    ' Company codes are single-quoted for a SQL list. Product and party values are
                    ' left bare.
                    val3 = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(j, 2) & "'"
                Else
                    val3 = val3 & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(j, 2) & "'"
                End If

                count = count + 1
                val2 = val2 + 1
            End If
        Next
        If val2 = 0 Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid4.rows - 1
                If val3 = "" Then
                    val3 = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(j, 2) & "'"
                Else
                    val3 = val3 & ",'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(j, 2) & "'"
                End If

                count = count + 1
            Next
        End If

        'Party names
        val2 = 0

        If SK_FrmCusparty.MSHFlexGrid1.rows = 1 Then
            If cn1.State = 1 Then cn1.Close()
            Exit Function
        End If
        gapTo = 0
        For j = 1 To SK_FrmCusparty.MSHFlexGrid1.rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 1) = 1 Then
                If Valueand11 = "" Then
                    Valueand11 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 2)
                Else
                    Valueand11 = Valueand11 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 2)
                End If

                gapfrom = gapfrom + 1
                count = count + 1
                ' gapTo ends as the number of parties used, whether they were ticked or all rows
                ' were taken.
                gapTo = gapTo + 1
                val2 = val2 + 1
            End If
        Next


        If val2 = 0 Then
            If gapfrom = 0 Then
                daygap = SK_FrmCusparty.MSHFlexGrid1.rows - 1
            Else
                daygap = gapfrom - 1
            End If
            For j = 1 To SK_FrmCusparty.MSHFlexGrid1.rows - 1
                If Valueand11 = "" Then
                    Valueand11 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 2)
                Else
                    Valueand11 = Valueand11 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(j, 2)
                End If

                gapTo = gapTo + 1
            Next
        End If

        If val3 = "" Or val1 = "" Or Valueand11 = "" Then
            If cn1.State = 1 Then cn1.Close()
            Exit Function
        End If



        ' ReportMaxLimit gets the row count only when no party was ticked. Otherwise it stays 0.
        If gapfrom = 0 Then
            ReportMaxLimit = SK_FrmCusparty.MSHFlexGrid1.rows
        End If

        If SK_FrmCusparty.Check1.Checked = True Then
            iReportDateMode = 1
        Else
            iReportDateMode = 0
        End If

        ' The selection is pushed onto the report stack before the report runs. Slots 0 to 16 hold
        ' the arguments passed on the next call.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = ("Company/Product Wise Debit Register|PMS|" & 5)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(g)
        DispRecord(DispStack, 4) = CStr(k)
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(gapTo)
        DispRecord(DispStack, 8) = CStr(val1)
        DispRecord(DispStack, 9) = CStr(val3)
        DispRecord(DispStack, 10) = CStr(s)
        DispRecord(DispStack, 11) = CStr(cm11)
        DispRecord(DispStack, 12) = CStr(ReportMaxLimit)
        DispRecord(DispStack, 13) = CStr(Valueand11)
        DispRecord(DispStack, 14) = CStr(valchk1)
        DispRecord(DispStack, 15) = CStr(h_cdt1)
        DispRecord(DispStack, 16) = CStr(iReportDateMode)

        SK_MonthlyPartyReportnew(myform, constring, g, k, cdt1, cdt2, gapTo, CStr(val1), CStr(val3), s, cm11, ReportMaxLimit, CStr(Valueand11), valchk1, h_cdt1, iReportDateMode, LoginOperator, ExtraCriteria1, ExtraCriteria2, ExtraMode)

        If cn1.State = 1 Then cn1.Close()

        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11

    End Function

    Private Function SkDayFirstDate(ByVal v As Object) As Date
        If TypeOf v Is Date Then Return CDate(v)
        Return Date.ParseExact(CStr(v), "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)
    End Function

End Class
#End Region
