Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Partial Public Class ReportEssNet
	
	Public Function PartyProductByOrderIn_Main_Original15122020(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
		' Any failing statement is skipped and the next one runs, so a missing row, column or
		' failed query leaves the affected variable at its previous or default value instead of
		' stopping the report.
		On Error Resume Next
		Dim o As clsPmsErrorLog = New clsPmsErrorLog()
		Dim cn As New ADODB.Connection
		cn.Open(constring, "", "", -1)
		myform.mshflexgrid1.rows = 0
		myform.mshflexgrid1.set_cols(0)
		myform.Label3.text = ""
		myform.text = ""
		
		Dim j As Object
		Dim ss As String
		Dim t1, t2, fstr As String
		Dim str1 As Date
		Dim rspara As New ADODB.Recordset
		cdt1 = cddt1
		cdt2 = cddt2
		
		If UseReportDateUniv = False Then
			Dim rs As ADODB.Recordset
			Dim str_rs As String
			rs = New ADODB.Recordset
			str_rs = "SELECT yearfrom, yearto,prefix From company"
			rs.Open(str_rs, cn, CursorTypeEnum.adOpenStatic)
			' An unset date compares equal to midnight of the zero date. If either bound is unset,
			' the company's financial-year range is used as the default.
			If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
				cdt1 = rs.Fields("yearfrom").Value
				cdt1.AddDays(-1)
				cdt2 = rs.Fields("yearto").Value
				cdt1.AddDays(1)
				
				str1 = rs.Fields("yearfrom").Value
				cdt1.AddDays(-1)
			Else
				cdt1 = cddt1
				cdt2 = cddt2
			End If

			rs.Close()

			' A return of 5 from the date dialog ends the function without building a report.
			If Sk_CallDateDialog(constring, 0) = 5 Then
				cn.Close()
				Exit Function
			End If
		Else
			If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then

				If Sk_CallDateDialog(constring, 0) = 5 Then
					cn.Close()
					Exit Function
				End If

			End If
		End If
		' The dates are embedded in #...# literals, which are read month-first, so 15 March 2020
		' must become "03/15/2020" whatever the regional setting.
		t1 = Format(cdt1, "MM\/dd\/yyyy")
		t2 = Format(cdt2, "MM\/dd\/yyyy")
		cddt1 = cdt1
        cddt2 = cdt2
        Dim sta As Integer = 0
        ' The value read here (0 if the row is absent) gates the batch option further down.
        Dim str_rspara As String = "select FieldValue1 from parameter2 where FieldName1=ucase(ltrim(rtrim('SALEORDERBATCH')))"
        rspara = Nothing
        rspara = New ADODB.Recordset
        rspara.Open(str_rspara, cn, CursorTypeEnum.adOpenStatic)
        If rspara.RecordCount > 0 Then
            sta = rspara.Fields("FieldValue1").Value
        End If
        If Not IsNothing(rspara) Then
            If rspara.State = ADODB.ObjectStateEnum.adStateOpen Then
                rspara.Close()
            End If
            rspara = Nothing
        End If


        Dim pplfirst, rrr, prob As Integer
		pplfirst = 0
		rrr = 0
		prob = 0

        Dim temp_str, temp_party As String
        temp_str = ""
        temp_party = ""

        ss = "select DISTINCT(party.pname) as pname ,party.pcode as pcode from (party right join orderin on orderin.pcode=party.pcode)where party.accounttype=1 and OrderIn.date between  # " & t1 & "# and # " & t2 & "#  order by party.pname "
        fstr = "select distinct(product.pname) as pname,product.pno1 as pno1,OrderIndetail.batchno from ((product right join OrderIndetail on OrderIndetail.pno1=product.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno)where product.saleable=true and OrderIn.date between  # " & t1 & "# and # " & t2 & "# order by product.pname"
        Dim hdrstring As String = "Party Name, Product No"
        Dim hdrstring1 As String = "Product Name, Product No"
        Dim hdr_aln As String = "1,1"
        Dim hdr_wid As String = "4000,2000"
        Const cessn As Integer = 1
        Dim str_bill As String = "SELECT DISTINCT party.pname, party.pcode FROM party INNER JOIN orderin ON party.pcode=orderin.salespersonno where orderin.date between # " & t1 & "# and # " & t2 & "# ORDER BY party.pname"
        rspara = Nothing
        rspara = New ADODB.Recordset
        ' rspara stays open until the report is dispatched because its RecordCount is checked
        ' again when options and salespeople are read.
        rspara.Open(str_bill, cn, CursorTypeEnum.adOpenStatic)

        Dim hdr_bill As String = "SELECT SALESMAN, NO"
        Dim wid_hdr_bill As String = "3500,1500"
        Dim aln_bill As String = "1,1"
        Dim rt As String
        Dim reportname As String
        ' The order of these options fixes the option-grid rows that are read back later: row 1
        ' sets repcount, row 2 sets prob, row 3 sets pplfirst and row 4 sets rrr.
        rt = "SHOW PRODUCT SUMMARY,WITH BATCH,PENDING ORDER ONLY,SHOW PENDING QTY IN [-ve] ALSO"

        ' Whether any salesperson placed an order in the range decides the dialog layout. With
        ' salespeople there is a third list and the options land in MSHFlexGrid4; without them
        ' MSHFlexGrid3 holds the options.
        If rspara.RecordCount > 0 Then
            reportname = "Select Party / Product / SalesMan Wise Report"
            Call Sk_LoadCusparty(ss, 0, hdrstring, hdr_wid, hdr_aln, cessn, cn, 0, "", "SALES MAN WISE REPORT", fstr, 0, hdrstring1, hdr_wid, hdr_aln, cessn, cn, str_bill, 0, hdr_bill, wid_hdr_bill, aln_bill, cessn, cn, rt, 1, "", "3000", "1", cessn, cn, "", 0, 0, 0, 0, 0, 0, 0, False, reportname, "", "", False)
        Else
            reportname = "Select Party / Product Wise Report"
            Call Sk_LoadCusparty(ss, 0, hdrstring, hdr_wid, hdr_aln, cessn, cn, 0, "", "", fstr, 0, hdrstring1, hdr_wid, hdr_aln, cessn, cn, rt, 1, "", "3000", "1", cessn, cn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, reportname, "", "", False)
        End If


        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            rspara.Close()
            cn.Close()
            Exit Function
        End If
        ' A grid with only its header row means there was nothing to choose, so preparation stops.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
            rspara.Close()
            cn.Close()
            Exit Function
        End If

        Dim repcount As Integer
        repcount = 0
        If rspara.RecordCount > 0 Then
            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(1, 1) = 1 Then
                repcount = 1
            End If
            ' Batch-wise output is enabled only when the SALEORDERBATCH parameter is 1 and the
            ' user also ticks the batch row.
            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(2, 1) = 1 And sta = 1 Then
                prob = 1
            Else
                prob = 0
            End If

            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(3, 1) = 1 Then
                pplfirst = 1
            End If
            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(4, 1) = 1 Then
                rrr = 1
            End If

        Else
            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
                repcount = 1
            End If
            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 And sta = 1 Then
                prob = 1
            Else
                prob = 0
            End If
            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(3, 1) = 1 Then
                pplfirst = 1
            End If
            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(4, 1) = 1 Then
                rrr = 1
            End If
        End If

        Dim flag As Integer
        Dim oprstr, strproduct, salesmanstr As String
        Dim temp As Integer

        flag = 0
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            rspara.Close()
            cn.Close()
            Exit Function
        End If
        ' Column 1 holds 1 for a ticked row and column 3 holds the code. Codes are joined with
        ' commas, so ticking rows with codes A and C gives "A,C".
        For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 1) = 1 Then
                If oprstr = "" Then
                    oprstr = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 3)
                Else
                    oprstr = oprstr + "," + SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 3)
                End If
                temp = temp + 1
                flag = flag + 1
            End If
        Next j
        ' When nothing is ticked, every row is taken. For example, three rows with codes A, B and
        ' C give "A,B,C".
        If flag = 0 Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If oprstr = "" Then
                    oprstr = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 3)
                Else
                    oprstr = oprstr + "," + SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(j, 3)
                End If
                temp = temp + 1
            Next j
        End If
        
        flag = 0
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            rspara.Close()
            cn.Close()
            Exit Function
        End If

        For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 1) = 1 Then
                If strproduct = "" Then
                    strproduct = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 3)
                Else
                    strproduct = strproduct + "," + SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 3)
                End If
                ' Column 4 values are wrapped in single quotes for use in an SQL IN list, so X and
                ' Y become 'X','Y'.
                If temp_party = "" Then
                    temp_party = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 4) & "'"
                Else
                    temp_party = temp_party + ",'" + SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 4) & "'"
                End If
                temp = temp + 1
                flag = flag + 1
            End If
        Next j
        If flag = 0 Then
            For j = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If strproduct = "" Then
                    strproduct = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 3)
                Else
                    strproduct = strproduct + "," + SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 3)
                End If
                If temp_party = "" Then
                    temp_party = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 4) & "'"
                Else
                    temp_party = temp_party + ",'" + SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(j, 4) & "'"
                End If
                temp = temp + 1
            Next j
        End If
        Dim Check1 As Boolean = False
        flag = 0
        If rspara.RecordCount > 0 Then
            If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
                rspara.Close()
                cn.Close()
                Exit Function
            End If
            ' Salespeople are collected only when the third list was shown. Otherwise salesmanstr
            ' stays empty.
            For j = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 1) = 1 Then
                    If salesmanstr = "" Then
                        salesmanstr = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 3)
                    Else
                        salesmanstr = salesmanstr + "," + SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 3)
                    End If
                    temp = temp + 1
                    flag = flag + 1
                End If
            Next j
            If flag = 0 Then
                For j = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If salesmanstr = "" Then
                        salesmanstr = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 3)
                    Else
                        salesmanstr = salesmanstr + "," + SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(j, 3)
                    End If
                    temp = temp + 1
                Next j
            End If

            If SK_FrmCusparty.Check1.Checked Then
                Check1 = True
            Else
                Check1 = False
            End If

        End If


        ' Without at least one party and one product there is nothing to report.
        If strproduct = "" Or oprstr = "" Then
            rspara.Close()
            cn.Close()
            Exit Function
        End If

        cddt1 = cdt1
        cddt2 = cdt2
        If Not IsNothing(rspara) Then
            If rspara.State = ADODB.ObjectStateEnum.adStateOpen Then
                rspara.Close()
            End If
            rspara = Nothing
        End If
        ' The product-summary tick (repcount) and the pending-only tick (pplfirst) together select
        ' one of four reports. The negative-pending flag rrr goes only to the product-wise and
        ' party/product reports.
        If repcount = 1 And pplfirst = 0 Then
            ' DispStack is passed by value, so the increased depth reaches the caller only through
            ' retval11. Every branch pushes the same thirteen columns so a history entry can be
            ' rerun whatever report it produced.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report ALL, Order In Report, Pending Order Party/Product|PMS|" & 5

            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = t1
            DispRecord(DispStack, 4) = t2
            ' These columns use the default date-to-string conversion, unlike the fixed
            ' month-first format in columns 3 and 4.
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = oprstr
            DispRecord(DispStack, 8) = strproduct
            DispRecord(DispStack, 9) = salesmanstr
            DispRecord(DispStack, 10) = CStr(Check1)
            DispRecord(DispStack, 11) = CStr(prob)
            DispRecord(DispStack, 12) = temp_party
            RG_ProductWiseOrder(myform, constring, t1, t2, cdt1, cdt2, oprstr, strproduct, salesmanstr, Check1, prob, temp_party, rrr, LoginOperator, RptMenuPath, RptLegend, letterformat, False)

        ElseIf repcount = 1 And pplfirst = 1 Then
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report ALL, Order In Report, Pending Order Party/Product|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = t1
            DispRecord(DispStack, 4) = t2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = oprstr
            DispRecord(DispStack, 8) = strproduct
            DispRecord(DispStack, 9) = salesmanstr
            DispRecord(DispStack, 10) = CStr(Check1)
            DispRecord(DispStack, 11) = CStr(prob)
            DispRecord(DispStack, 12) = temp_party
            MR_ProductWisePendingOrder(myform, constring, t1, t2, cdt1, cdt2, oprstr, strproduct, salesmanstr, Check1, prob, temp_party, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ElseIf pplfirst = 1 And repcount = 0 Then
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report ALL, Order In Report, Pending Order Party/Product|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = t1
            DispRecord(DispStack, 4) = t2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = oprstr
            DispRecord(DispStack, 8) = strproduct
            DispRecord(DispStack, 9) = salesmanstr
            DispRecord(DispStack, 10) = CStr(Check1)
            DispRecord(DispStack, 11) = CStr(prob)
            DispRecord(DispStack, 12) = temp_party
            MR_PendingPartyProductOrderIn(myform, constring, t1, t2, cdt1, cdt2, oprstr, strproduct, salesmanstr, Check1, prob, temp_party, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ElseIf pplfirst = 0 And repcount = 0 Then
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report ALL, Order In Report, Pending Order Party/Product|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = t1
            DispRecord(DispStack, 4) = t2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = oprstr
            DispRecord(DispStack, 8) = strproduct
            DispRecord(DispStack, 9) = salesmanstr
            DispRecord(DispStack, 10) = CStr(Check1)
            DispRecord(DispStack, 11) = CStr(prob)
            DispRecord(DispStack, 12) = temp_party
            PartyProductByOrderIn(myform, constring, t1, t2, cdt1, cdt2, oprstr, strproduct, salesmanstr, Check1, prob, temp_party, rrr, LoginOperator, RptMenuPath, RptLegend, letterformat)
        End If
        ' The shared retval11 is cleared first because ListDictionary.Add throws on a key that
        ' already exists from an earlier call. Key "1" holds the new stack depth and key "2" holds
        ' the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()
        Return retval11
    End Function
    
End Class
