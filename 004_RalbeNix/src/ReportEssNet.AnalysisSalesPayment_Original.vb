Imports ADODB
Imports System.Math
Imports System.IO
Imports SK_ModGlobal
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Builds the party- and product-wise sale report in MSHFlexGrid1 of myform. For each party
    ''' code in p_tprod it writes a heading row, one row per product with quantity, cases, free,
    ''' replacement, amounts, credit, weights and per-size quantities, and then a total row. A grand
    ''' total follows at the end. qtype selects sales (2), transfer-outs (3) or both (1).
    ''' </summary>
    Public Sub AnalysisSalesPayment_Original(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal p_tprod As String, ByVal netfree As Double, ByVal p_SReturn As Double, ByVal P_ToutReturn As Double, ByVal qtype As Integer, ByVal SH_CASE As Integer, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        '================================================================================================
        ' Report Purpose  : This report is about to show the Sale Report and Sale Report on the basis of 
        '                   party name.
        '================================================================================================
        Dim As1 As Integer
        Dim pno1 As String
        Dim Tot_T_mrp As Double
        Dim Tot_case As Double
        Dim Tot_caseFree As Double
        Dim Tot_Pfree As Double
        Dim teqty As Double
        Dim teamt As Double
        Dim teamtT As Double
        Dim teqtyT As Double
        Dim nos_case As Double
        Dim TTCASE As Double
        Dim TTFree As Double
        Dim Tot_wtA As Double
        ' Errors do not stop the report. Each failing statement is skipped and the next one runs,
        ' so a query that returns no row leaves the variables it would have set unchanged.
        On Error Resume Next
        'Create ADO Connections
        Dim Hcn As New ADODB.Connection
        'Open ADO Connection
        Hcn.Open(constring)
        ' The dates are stripped of "#" because every query wraps them in its own # delimiters.
        p_Dt1 = Replace(p_Dt1, "#", "")
        p_Dt2 = Replace(p_Dt2, "#", "")
        Dim k As String
        Dim o As Long
        Dim s As Long
        Dim partyarr() As Object
        Dim pnar() As Object
        Dim p_cdt1 As String = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
        Dim p_cdt2 As String = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)
        Dim par1 As String
        Dim sbeg As String
        Dim par2 As String
        Dim locsql_sc As String
        Dim rptdate As String
        Dim locsql2_sc As String
        Dim caseqtya As String
        Dim pcodesql As String
        Dim send As Integer
        Dim M_t As Integer
        Dim M_t1 As Integer
        Dim Ain As Integer
        Dim s1 As Integer
        Dim Noofcols As Integer
        Dim m As Integer
        Dim nosh As Integer
        Dim sheet As Integer
        Dim ain2 As Integer
        Dim ain1 As Integer
        Dim sname As String
        Dim p_Weight As String
        Dim camt As Double
        Dim damt As Double
        Dim caseqty As Double
        Dim freeqty As Double
        Dim dmrp As Double
        Dim paamt As Double
        Dim dic As Double
        Dim qcol As Double
        ' Recordset variables for ADODB connection
        Dim hrs As New ADODB.Recordset
        Dim hrs2 As New ADODB.Recordset
        Dim hrs3 As New ADODB.Recordset
        Dim hrs4 As New ADODB.Recordset
        Dim hrs5 As New ADODB.Recordset
        Dim hrs6 As New ADODB.Recordset
        Dim hrs1 As New ADODB.Recordset
        Dim h_sql As String
        Dim h_sql1 As String
        Dim Hfg As Object = myform

        'Looping Button-I for To Diplay Form
        Select Case letterformat
            ' Format 0 shows the form. Any other value keeps it hidden.
            Case 0  ' Normal Printing
                myform.Show()
            Case Else   ' Text File
                myform.Hide()
        End Select

        Dim Tot_T_All As Double
        Dim Tot_All As Double
        Dim j As Integer
        Dim strdataa As Integer
        Dim cpno1 As String
        Dim Tot_mrp As Double
        Dim Tot_Free As Double
        Dim Tot_rpl As Double
        Dim Tot_amt As Double
        Dim Tot_Disamt As Double
        Dim Tot_T_Disamt As Double
        Dim Tot_T_net As Double
        Dim Tot_net As Double
        Dim Tot_FreeAmt As Double
        Dim Tot_CrAmt As Double
        Dim Tot_T_Free As Double
        Dim Tot_T_CrAmt As Double
        Dim Tot_T_FreeAmt As Double
        Dim Tot_wt As Double
        Dim Tot_CrWt As Double
        Dim Tot_NetWt As Double
        Dim Tot_T_wt As Double
        Dim Tot_Tcase As Double
        Dim Tot_Tfree As Double
        Dim totaldnetwt As Double
        Dim Tot_T_NoCase As Double
        Dim Tot_T_amt As Double
        Dim qtyrs1 As New ADODB.Recordset
        M_t = 0
        M_t1 = 0
        h_sql = "select SizeMaster.* from SizeMaster "
        If qtyrs1.State = 1 Then qtyrs1.Close()
        ' A static cursor is used so that RecordCount returns the real row count. A forward-only
        ' cursor reports -1.
        qtyrs1.Open(h_sql, Hcn, ADODB.CursorTypeEnum.adOpenStatic)
        Noofcols = 0
        If qtyrs1.RecordCount > 0 Then
            ' Each SizeMaster row adds one size column to the grid.
            Noofcols = qtyrs1.RecordCount
        End If
        ' Header slots 1 to 17 hold the fixed columns and slots from 18 upward hold one size each,
        ' so the array needs 17 + Noofcols slots above index 0, which stays unused.
        ReDim pnar(17 + Noofcols)
        Ain = 1
        pnar(Ain) = "PNO"
        Ain = Ain + 1
        pnar(Ain) = "P Name"
        Ain = Ain + 1
        pnar(Ain) = "PCODE"
        Ain = Ain + 1
        pnar(Ain) = "QTY"
        Ain = Ain + 1
        pnar(Ain) = "CASE"
        Ain = Ain + 1
        pnar(Ain) = "FREE"
        Ain = Ain + 1
        pnar(Ain) = "RPL"
        Ain = Ain + 1
        pnar(Ain) = "AMT"
        Ain = Ain + 1
        pnar(Ain) = "DISC"
        Ain = Ain + 1
        pnar(Ain) = "NET AMT"
        Ain = Ain + 1
        pnar(Ain) = "FREE AMT"
        Ain = Ain + 1
        pnar(Ain) = "CR QTY"
        Ain = Ain + 1
        pnar(Ain) = "CR AMT"
        Ain = Ain + 1
        pnar(Ain) = "QTY(S-C)"
        Ain = Ain + 1
        pnar(Ain) = "SALE WT"
        Ain = Ain + 1
        pnar(Ain) = "CR WT"
        Ain = Ain + 1
        pnar(Ain) = "NET WT"
        If qtyrs1.RecordCount > 0 Then

            qtyrs1.MoveFirst()

            'Loop For Copy Matrix One By One

            Do While Not qtyrs1.EOF

                'Add size names to the header

                Ain = Ain + 1

                ' The size names are appended after the 17 fixed headers in recordset order, and
                ' the size columns are filled in that same order.
                pnar(Ain) = qtyrs1.Fields("size").Value

                qtyrs1.MoveNext()

            Loop

        End If
        Hfg.MSHFlexGrid1.Rows = 2
        ' Ain now equals 17 + Noofcols, which is exactly the column count. With 4 sizes the grid
        ' has 21 columns: 0 to 16 are fixed and 17 to 20 are sizes.
        Hfg.MSHFlexGrid1.set_Cols(Ain)
        ' Row 0 is the fixed header row, and data starts at row 1 or later.
        Hfg.MSHFlexGrid1.Fixedrows = 1
        For strdataa = 1 To Ain
            ' Header slot n goes to grid column n - 1, so the first size name (slot 18) lands in
            ' column 17.
            Hfg.MSHFlexGrid1.set_TextMatrix(0, strdataa - 1, pnar(strdataa))
        Next strdataa
        ' Widths are set for the 17 fixed columns only. Size columns keep the grid's default
        ' width.
        Hfg.MSHFlexGrid1.set_ColWidth(0, 1000)
        Hfg.MSHFlexGrid1.set_ColWidth(1, 3500)
        Hfg.MSHFlexGrid1.set_ColWidth(2, 1000)
        Hfg.MSHFlexGrid1.set_ColWidth(3, 1100)
        Hfg.MSHFlexGrid1.set_ColWidth(4, 1000)
        Hfg.MSHFlexGrid1.set_ColWidth(5, 1000)
        Hfg.MSHFlexGrid1.set_ColWidth(6, 1000)
        Hfg.MSHFlexGrid1.set_ColWidth(7, 1700)
        Hfg.MSHFlexGrid1.set_ColWidth(8, 1200)
        Hfg.MSHFlexGrid1.set_ColWidth(9, 1700)
        Hfg.MSHFlexGrid1.set_ColWidth(10, 1200)
        Hfg.MSHFlexGrid1.set_ColWidth(11, 1000)
        Hfg.MSHFlexGrid1.set_ColWidth(12, 1200)
        Hfg.MSHFlexGrid1.set_ColWidth(13, 1200)
        Hfg.MSHFlexGrid1.set_ColWidth(14, 1200)
        Hfg.MSHFlexGrid1.set_ColWidth(15, 1200)
        Hfg.MSHFlexGrid1.set_ColWidth(16, 1200)
        ' 1 and 7 are the grid's left-centre and right-centre alignment codes. Text columns are
        ' left aligned and numbers right aligned.
        Hfg.MSHFlexGrid1.set_ColAlignment(0, 1)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        Hfg.MSHFlexGrid1.set_ColAlignment(1, 1)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        Hfg.MSHFlexGrid1.set_ColAlignment(2, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
        Hfg.MSHFlexGrid1.set_ColAlignment(3, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
        Hfg.MSHFlexGrid1.set_ColAlignment(4, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
        Hfg.MSHFlexGrid1.set_ColAlignment(5, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
        Hfg.MSHFlexGrid1.set_ColAlignment(6, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
        Hfg.MSHFlexGrid1.set_ColAlignment(7, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
        Hfg.MSHFlexGrid1.set_ColAlignment(8, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
        Hfg.MSHFlexGrid1.set_ColAlignment(9, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
        Hfg.MSHFlexGrid1.set_ColAlignment(10, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
        Hfg.MSHFlexGrid1.set_ColAlignment(11, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
        Hfg.MSHFlexGrid1.set_ColAlignment(12, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
        Hfg.MSHFlexGrid1.set_ColAlignment(13, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(13, 7)
        Hfg.MSHFlexGrid1.set_ColAlignment(14, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(14, 7)
        Hfg.MSHFlexGrid1.set_ColAlignment(15, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(15, 7)
        Hfg.MSHFlexGrid1.set_ColAlignment(16, 7)
        Hfg.MSHFlexGrid1.set_ColAlignmentFixed(16, 7)
        Hfg.Text = "Sale Report Party Product Wise Report"
        If cdt1 = h_cdt1 Then
            Hfg.Label3.Text = "Sale Report, Party Product Wise From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            Hfg.Label3.Text = "Sale Report, Party Product Wise From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        Tot_mrp = 0
        Tot_Free = 0
        Tot_rpl = 0
        Tot_amt = 0
        Tot_Disamt = 0
        Tot_net = 0
        Tot_FreeAmt = 0
        Tot_CrAmt = 0
        Tot_T_Free = 0
        Tot_T_NoCase = 0
        Tot_T_amt = 0
        Tot_T_net = 0
        Tot_T_Disamt = 0
        Tot_T_CrAmt = 0
        Tot_T_FreeAmt = 0
        Tot_wt = 0
        Tot_CrWt = 0
        Tot_NetWt = 0
        Tot_T_wt = 0
        Tot_Tcase = 0
        Tot_Tfree = 0
        totaldnetwt = 0
        Tot_T_All = 0
        Tot_All = 0
        strdataa = 1
        s1 = 1
        ' A comma is appended so that Split always leaves a trailing empty element. UBound then
        ' equals the number of codes, and the loop stops before the empty one. For example,
        ' "12,15" becomes "12,15," and splits into {"12","15",""}, so o is 2.
        par1 = p_tprod & ","
        partyarr = Split(par1, ",")
        o = UBound(partyarr)
        For j = 0 To o - 1
            ' Val turns any text into a number (a non-numeric code gives 0), and Str adds a
            ' leading space for positive numbers, which LTrim removes. Only digits reach the SQL.
            ' For example, "12" gives "12".
            pcodesql = LTrim(Str(Val(partyarr(j))))
            par2 = "select pname,city from party where pcode =" & "(" & pcodesql & ")" & "and accounttype=1"
            If hrs1.State = 1 Then hrs1.Close()
            hrs1.Open(par2, Hcn, ADODB.CursorTypeEnum.adOpenStatic)
            sbeg = hrs1.Fields("pname").Value
            ' The city is appended after a comma only when it is not blank. For example,
            ' "Name,City".
            If LTrim(hrs1.Fields("city").Value.ToString) <> "" Then
                sbeg = sbeg & "," & hrs1.Fields("city").Value.ToString
            End If
            hrs1.Close()
            send = partyarr(j)
            If (qtype = 1) Then
                h_sql = "SELECT DISTINCT (product.pno1) AS pno1, product.weight, product.pname,product.pno,product.noofcase as noofcase, sum(saledetail.quantity) AS ss, sum(saledetail.freequantity) AS ssfree, sum(saledetail.repqty) AS ssrepl, sum(saledetail.quantity * saledetail.rate) AS sss, sum (saledetail.discount) AS sssdis, sum(saledetail.freequantity * saledetail.rate) AS freeamt FROM ((product LEFT JOIN saledetail ON saledetail.pno1=product.pno1) LEFT JOIN sale ON saledetail.invno = sale.invno) LEFT JOIN party ON party.pcode=sale.pcode WHERE product.saleable=true and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & pcodesql & ")" & " GROUP BY product.pname,product.pno, product.weight, product.pno1,product.noofcase"
                h_sql1 = "SELECT DISTINCT (product.pno1) AS pno1, product.weight, product.pname,product.pno,product.noofcase as noofcase, sum(transferoutdetail.quantity) AS ss, sum(transferoutdetail.freequantity) AS ssfree, sum(transferoutdetail.repqty) AS ssrepl, sum(transferoutdetail.quantity * transferoutdetail.rate) AS sss, sum (transferoutdetail.discount) AS sssdis, sum(transferoutdetail.freequantity * transferoutdetail.rate) AS freeamt FROM ((product LEFT JOIN transferoutdetail ON transferoutdetail.pno1=product.pno1) LEFT JOIN transferout ON transferoutdetail.invno = transferout.invno) LEFT JOIN party ON party.pcode=transferout.pcode WHERE product.saleable=true and transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & pcodesql & ")" & " GROUP BY product.pname,product.pno, product.weight, product.pno1,product.noofcase"
                ' For qtype 1 the sale and transfer-out results are combined and summed again per
                ' product, so each product appears on a single row. qtype 2 reads sales only and
                ' qtype 3 reads transfer-outs only.
                h_sql = "SELECT PNO1,WEIGHT,PNAME,pno,noofcase,SUM(SS) AS SS,SUM(SSFREE) AS SSFREE,SUM(SSREPL) AS SSREPL,SUM(SSS) AS SSS,SUM(SSSDIS) AS SSSDIS,SUM(FREEAMT) AS FREEAMT FROM (" & h_sql & " UNION ALL " & h_sql1 & " ) GROUP BY PNO1,WEIGHT,PNAME,pno,noofcase"
            ElseIf (qtype = 2) Then
                h_sql = "SELECT DISTINCT (product.pno1) AS pno1, product.weight, product.pname,product.pno,product.noofcase, sum(saledetail.quantity) AS ss, sum(saledetail.freequantity) AS ssfree, sum(saledetail.repqty) AS ssrepl, sum(saledetail.quantity * saledetail.rate) AS sss, sum (saledetail.discount) AS sssdis, sum(saledetail.freequantity * saledetail.rate) AS freeamt FROM ((product LEFT JOIN saledetail ON saledetail.pno1=product.pno1) LEFT JOIN sale ON saledetail.invno = sale.invno) LEFT JOIN party ON party.pcode=sale.pcode WHERE product.saleable=true and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & pcodesql & ")" & "GROUP BY product.pname,product.pno, product.weight, product.pno1,product.noofcase ORDER BY product.pname"
            ElseIf (qtype = 3) Then
                h_sql = "SELECT DISTINCT (product.pno1) AS pno1, product.weight, product.pname,product.pno,product.noofcase, sum(transferoutdetail.quantity) AS ss, sum(transferoutdetail.freequantity) AS ssfree, sum(transferoutdetail.repqty) AS ssrepl, sum(transferoutdetail.quantity * transferoutdetail.rate) AS sss, sum (transferoutdetail.discount) AS sssdis, sum(transferoutdetail.freequantity * transferoutdetail.rate) AS freeamt FROM ((product LEFT JOIN transferoutdetail ON transferoutdetail.pno1=product.pno1) LEFT JOIN transferout ON transferoutdetail.invno = transferout.invno) LEFT JOIN party ON party.pcode=transferout.pcode WHERE product.saleable=true and transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and party.pcode in (" & pcodesql & ")" & "GROUP BY product.pname,product.pno, product.weight, product.pno1,product.noofcase ORDER BY product.pname"
            End If
            ' A fresh recordset is used for each party's product query.
            hrs = Nothing
            hrs = New ADODB.Recordset
            ' A static cursor gives a valid RecordCount and AbsolutePosition, both of which the
            ' loop below relies on.
            hrs.Open(h_sql, Hcn, ADODB.CursorTypeEnum.adOpenStatic)
            nosh = 0
            sheet = 1
            If (hrs.RecordCount > 0) Then
                hrs.MoveFirst()
            End If
            ' For qtype 1, pno1 is seeded with the first product so that the first row is not
            ' treated as a product change.
            If qtype = 1 Then ' Added on 29 Apr 2013
                pno1 = hrs.Fields("pno1").Value
            End If
            Do While Not hrs.EOF
                ' AbsolutePosition starts at 1. The progress check is skipped for the first row
                ' and runs for every later one.
                m = hrs.AbsolutePosition
                s = m
                rptdate = "Sale Report, Party Product Wise From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(s) = 1 Then
                Else
                    ' When pmsProcessStatus returns True, the sub exits at once and no totals are
                    ' written.
                    If pmsProcessStatus(As1, "") Then
                        CloseRecordsetsAndConnection(Hcn, hrs, qtyrs1)
                        Exit Sub
                    End If
                End If
                k = "Gathering Information....."
                cpno1 = hrs.Fields("pno1").Value
                p_Weight = hrs.Fields("weight").Value
                If Not IsDBNull(hrs.Fields("NOOFCASE").Value) Then
                    nos_case = hrs.Fields("NOOFCASE").Value
                End If
                ' A new product adds a row and clears the per-product accumulators. pno1 is
                ' updated at the end of each pass for this test.
                If cpno1 <> pno1 Then
                    Hfg.MSHFlexGrid1.Rows = Hfg.MSHFlexGrid1.Rows + 1
                    strdataa = strdataa + 1
                    Tot_wtA = 0
                    Tot_Pfree = 0
                    teqty = 0
                    teamt = 0
                    teamtT = 0
                    teqtyT = 0
                End If
                If qtype = 1 Then ' Added on 29 Apr 2013
                    If Not IsDBNull(hrs.Fields("ss").Value) Then
                        Tot_wtA = Tot_wtA + hrs.Fields("ss").Value
                    End If
                    If Not IsDBNull(hrs.Fields("ssfree").Value) Then
                        Tot_Pfree = Tot_Pfree + hrs.Fields("ssfree").Value
                    End If
                    If Not IsDBNull(hrs.Fields("ssrepl").Value) Then
                        teqty = teqty + hrs.Fields("ssrepl").Value
                    End If
                    If Not IsDBNull(hrs.Fields("SSS").Value) Then
                        teamt = teamt + hrs.Fields("SSS").Value
                    End If
                    If Not IsDBNull(hrs.Fields("sssdis").Value) Then
                        teamtT = teamtT + hrs.Fields("sssdis").Value
                    End If
                    If Not IsDBNull(hrs.Fields("freeamt").Value) Then
                        teqtyT = teqtyT + hrs.Fields("freeamt").Value
                    End If
                ElseIf qtype = 2 Then
                    If Not IsDBNull(hrs.Fields("ss").Value) Then
                        Tot_wtA = Tot_wtA + hrs.Fields("ss").Value
                    End If
                    If Not IsDBNull(hrs.Fields("ssfree").Value) Then
                        Tot_Pfree = Tot_Pfree + hrs.Fields("ssfree").Value
                    End If
                    If Not IsDBNull(hrs.Fields("ssrepl").Value) Then
                        teqty = teqty + hrs.Fields("ssrepl").Value
                    End If
                    If Not IsDBNull(hrs.Fields("SSS").Value) Then
                        teamt = teamt + hrs.Fields("SSS").Value
                    End If
                    If Not IsDBNull(hrs.Fields("sssdis").Value) Then
                        teamtT = teamtT + hrs.Fields("sssdis").Value
                    End If
                    If Not IsDBNull(hrs.Fields("freeamt").Value) Then
                        teqtyT = teqtyT + hrs.Fields("freeamt").Value
                    End If
                ElseIf qtype = 3 Then
                    If Not IsDBNull(hrs.Fields("ssfree").Value) Then
                        Tot_Pfree = Tot_Pfree + hrs.Fields("ssfree").Value
                    End If
                    If Not IsDBNull(hrs.Fields("ss").Value) Then
                        Tot_wtA = Tot_wtA + hrs.Fields("ss").Value
                    End If
                    If Not IsDBNull(hrs.Fields("ssrepl").Value) Then
                        teqty = teqty + hrs.Fields("ssrepl").Value
                    End If
                    If Not IsDBNull(hrs.Fields("SSS").Value) Then
                        teamt = teamt + hrs.Fields("SSS").Value
                    End If
                    If Not IsDBNull(hrs.Fields("sssdis").Value) Then
                        teamtT = teamtT + hrs.Fields("sssdis").Value
                    End If
                    If Not IsDBNull(hrs.Fields("freeamt").Value) Then
                        teqtyT = teqtyT + hrs.Fields("freeamt").Value
                    End If
                End If
                camt = 0
                damt = 0
                ' Credit notes are counted for this party and product within the date range,
                ' excluding status 'P'. camt receives the quantity and damt the amount net of
                ' discount.
                locsql_sc = "select sum(quantity) as ss, sum((amount)-discount) as sss from creditdetail where creditno in (select credit.creditno from credit where ((creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#) and pcode =" & LTrim(RTrim(Str(send))) & ")) and (pno1= " & LTrim(RTrim(Str(cpno1))) & " and status<>'P')"
                hrs4 = Nothing
                hrs4 = New ADODB.Recordset
                hrs4.Open(locsql_sc, Hcn, ADODB.CursorTypeEnum.adOpenStatic)
                If Not IsDBNull(hrs4.Fields("ss").Value) Then
                    camt = hrs4.Fields("ss").Value
                End If
                If Not IsDBNull(hrs4.Fields("SSS").Value) Then
                    damt = hrs4.Fields("SSS").Value
                    ' The credit amount enters the party total here, before the row-visibility
                    ' test further down.
                    Tot_T_CrAmt = Tot_T_CrAmt + damt
                End If
                hrs4.Close()
                ' Sales returns are added to the credit quantity and amount only when p_SReturn is
                ' 1.
                If p_SReturn = 1 Then
                    locsql_sc = "select sum(salesreturndetail.quantity) as ss, sum((salesreturndetail.amount)-salesreturndetail.discount) as sss from salesreturndetail inner join sale on salesreturndetail.creditno = sale.invno where ((invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#) and pcode =" & LTrim(RTrim(Str(send))) & ") and (pno1= " & LTrim(RTrim(Str(cpno1))) & " and status<>'P')"
                    If hrs4.State = 1 Then hrs4.Close()
                    hrs4.Open(locsql_sc, Hcn, ADODB.CursorTypeEnum.adOpenStatic)
                    If Not IsDBNull(hrs4.Fields("ss").Value) Then
                        camt = camt + hrs4.Fields("ss").Value
                    End If
                    If Not IsDBNull(hrs4.Fields("SSS").Value) Then
                        damt = damt + hrs4.Fields("SSS").Value
                        Tot_T_CrAmt = Tot_T_CrAmt + hrs4.Fields("SSS").Value
                    End If
                    If Not IsNothing(hrs4) Then
                        If hrs4.State = 1 Then
                            hrs4.Close()
                            hrs4 = Nothing
                        End If
                    End If
                End If

                ' Transfer-out returns are added only when P_ToutReturn is 1.
                If P_ToutReturn = 1 Then
                    locsql2_sc = "select sum(quantity) as ss, sum((toutreturndetail.amount)-toutreturndetail.discount) as sss from Toutreturndetail inner join transferout on Toutreturndetail.creditno = transferout.invno where ((invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#) and pcode =" & LTrim(RTrim(Str(send))) & ") and (pno1= " & LTrim(RTrim(Str(cpno1))) & " and status<>'P')"
                    ' The sales-return block may have set hrs4 to Nothing, so a new recordset is
                    ' created before it is reused.
                    If IsNothing(hrs4) Then hrs4 = New ADODB.Recordset
                    hrs4.Open(locsql2_sc, Hcn, ADODB.CursorTypeEnum.adOpenStatic)
                    If Not IsDBNull(hrs4.Fields("ss").Value) Then
                        camt = camt + hrs4.Fields("ss").Value
                    End If
                    If Not IsDBNull(hrs4.Fields("SSS").Value) Then
                        damt = damt + hrs4.Fields("SSS").Value
                        Tot_T_CrAmt = Tot_T_CrAmt + hrs4.Fields("SSS").Value
                    End If
                    If Not IsNothing(hrs4) Then
                        If hrs4.State = 1 Then
                            hrs4.Close()
                            hrs4 = Nothing
                        End If
                    End If
                End If
                ' A product row is shown only when its sold, free or replacement quantity or its
                ' credit quantity is positive. Rows with amounts alone are skipped, but their
                ' credit amount has already been added to the party total.
                If Tot_wtA > 0 Or Tot_Pfree > 0 Or teqty > 0 Or camt > 0 Then
                    ' nosh counts the rows shown for this party. The party total block is written
                    ' only when it is above zero.
                    nosh = nosh + 1
                    ' sheet is 1 at the start of each party. The first product that is shown
                    ' writes the bold yellow party heading (name and, if present, city), then
                    ' moves to a fresh row. sheet is then set to 0 so the heading appears only
                    ' once per party.
                    If sheet > 0 Then
                        Hfg.MSHFlexGrid1.Rows = Hfg.MSHFlexGrid1.Rows + 1
                        strdataa = strdataa + 1
                        Hfg.MSHFlexGrid1.Row = strdataa
                        Hfg.MSHFlexGrid1.Col = 1
                        Hfg.MSHFlexGrid1.CellFontBold = True
                        Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 1, sbeg)
                        Hfg.MSHFlexGrid1.Rows = Hfg.MSHFlexGrid1.Rows + 1
                        strdataa = strdataa + 1
                        sheet = 0
                    End If
                    Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 0, hrs.Fields("pno1").Value)
                    Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 1, hrs.Fields("pname").Value)
                    Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 2, hrs.Fields("pno").Value)
                    If Tot_wtA > 0 Then
                        caseqty = Tot_wtA
                        ' A fractional quantity is rounded to one decimal before display, and the
                        ' rounded value is also what goes into the party total. For example, 2.46
                        ' is shown and added as 2.5.
                        If Int(Tot_wtA) - Tot_wtA <> 0 Then
                            caseqty = Format(Tot_wtA, "########0.0")
                        End If
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 3, caseqty)
                        Tot_T_NoCase = Tot_T_NoCase + caseqty
                    Else
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 3, 0)
                    End If

                    ' nos_case and the sold quantity are passed to CaseConv for the CASE column.
                    Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 4, CaseConv(nos_case, Tot_wtA, 0))
                    caseqtya = CaseConv(nos_case, Tot_wtA, 0)
                    ' The CaseConv text is split at the first "-". The part before it is added to
                    ' the case total and the part after it to the loose total. For example, "3-4"
                    ' adds 3 and 4. Empty or "0" results add nothing.
                    If caseqtya <> "" And caseqtya <> "0" Then
                        TTCASE = TTCASE + Val(Left(caseqtya, InStr(caseqtya, "-") - 1).ToString)
                        TTFree = TTFree + Val(Mid(caseqtya, InStr(caseqtya, "-") + 1).ToString)
                    End If
                    If Tot_Pfree > 0 Then
                        freeqty = Tot_Pfree
                        If Int(freeqty) - freeqty <> 0 Then
                            freeqty = Format(freeqty, "########0.0")
                        End If
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 5, freeqty)
                        Tot_T_Free = Tot_T_Free + freeqty
                    Else
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 5, 0)
                    End If


                    If teqty > 0 Then
                        dmrp = teqty
                        If Int(dmrp) - dmrp <> 0 Then
                            dmrp = Format(dmrp, "########0.0")
                        End If
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 6, dmrp)
                        Tot_T_mrp = Tot_T_mrp + dmrp
                    Else
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 6, 0)
                    End If


                    paamt = 0
                    dic = 0
                    If teamt > 0 Then
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 7, Format(teamt, "########0.00"))
                        paamt = teamt
                        Tot_T_amt = Tot_T_amt + teamt
                    Else
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 7, 0)
                    End If
                    If teamtT > 0 Then
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 8, Format(teamtT, "########0.00"))
                        dic = teamtT
                        Tot_T_Disamt = Tot_T_Disamt + teamtT
                    Else
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 8, 0)
                    End If
                    ' The net amount is the amount less the discount. For example, 1000.00 - 50.00
                    ' gives 950.00, and the same difference goes into the party net total.
                    Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 9, Format(paamt - dic, "########0.00"))
                    Tot_T_net = Tot_T_net + paamt - dic
                    If teqtyT > 0 Then
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 10, Format(teqtyT, "########0.00"))
                        dic = teqtyT
                        Tot_T_FreeAmt = Tot_T_FreeAmt + teqtyT
                    Else
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 10, 0)
                    End If

                    ' The credit quantity and amount are always shown, even when they are zero.
                    Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 11, Format(camt, "########0.00"))
                    Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 12, Format(damt, "########0.00"))

                    ' QTY(S-C) is sale + free + replacement - credit quantity. For example, 100 +
                    ' 10 + 2 - 5 = 107. A fractional result is shown with one to four decimals.
                    If Int(Tot_wtA + Tot_Pfree + teqty - camt) <> (Tot_wtA + Tot_Pfree + teqty - camt) Then
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 13, Format(Tot_wtA + Tot_Pfree + teqty - camt, "########0.0###"))
                    Else
                        Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 13, Tot_wtA + Tot_Pfree + teqty - camt)
                    End If

                    Tot_T_All = Tot_T_All + Tot_wtA + Tot_Pfree + teqty - camt

                    ' With netfree = 1 the net weight counts only the sold quantity, less credit.
                    ' Otherwise it also includes free and replacement. For example, with weight
                    ' 0.5, qty 100, free 10, rpl 2 and credit 5: sale wt is 56 and cr wt is 2.5 in
                    ' both cases, while net wt is 47.5 with netfree = 1 and 53.5 otherwise.
                    If netfree = 1 Then
                        ' A weight cell is left blank when its value is zero, but the zero is
                        ' still added to the total.
                        If (Tot_wtA + Tot_Pfree + teqty) * p_Weight <> 0 Then
                            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 14, Format((Tot_wtA + Tot_Pfree + teqty) * p_Weight, "########0.0##"))
                        End If
                        Tot_T_wt = Tot_T_wt + (Tot_wtA + Tot_Pfree + teqty) * p_Weight
                        If camt * p_Weight <> 0 Then
                            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 15, Format(camt * p_Weight, "########0.0##"))
                        End If
                        Tot_Tcase = Tot_Tcase + camt * p_Weight
                        If Tot_wtA * p_Weight - camt * p_Weight <> 0 Then
                            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 16, Format(Tot_wtA * p_Weight - camt * p_Weight, "########0.0##"))
                        End If
                        Tot_Tfree = Tot_Tfree + Tot_wtA * p_Weight - camt * p_Weight
                    Else
                        If (Tot_wtA + Tot_Pfree + teqty) * p_Weight <> 0 Then
                            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 14, Format((Tot_wtA + Tot_Pfree + teqty) * p_Weight, "########0.0##"))
                        End If
                        Tot_T_wt = Tot_T_wt + (Tot_wtA + Tot_Pfree + teqty) * p_Weight
                        If camt * p_Weight <> 0 Then
                            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 15, Format(camt * p_Weight, "########0.0##"))
                        End If
                        Tot_Tcase = Tot_Tcase + camt * p_Weight
                        If (Tot_wtA + Tot_Pfree + teqty) * p_Weight - camt * p_Weight <> 0 Then
                            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 16, Format((Tot_wtA + Tot_Pfree + teqty) * p_Weight - camt * p_Weight, "########0.0##"))
                        End If

                        Tot_Tfree = Tot_Tfree + (Tot_wtA + Tot_Pfree + teqty) * p_Weight - camt * p_Weight
                    End If

                    ' Starting at 16 means the first size quantity is written to column 17, under
                    ' the first size header.
                    ain2 = 16

                    'Loop For Copy Matrix One By One
                    If qtyrs1.RecordCount > 0 Then
                        qtyrs1.MoveFirst()
                        ain1 = 1
                        Do While Not qtyrs1.EOF
                            m = qtyrs1.AbsolutePosition
                            s = m
                            rptdate = "Sale Report Party Product Wise From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                            If Val(s) = 1 Then
                            Else
                                If pmsProcessStatus(As1, "") Then
                                    CloseRecordsetsAndConnection(Hcn, hrs, qtyrs1)
                                    Exit Sub
                                End If
                            End If
                            k = "Gathering Information....."

                            ' The sizedata column is chosen by position. The Nth SizeMaster row,
                            ' in the order the recordset returns it, is read from column sN. For
                            ' example, the third size reads s3.
                            sname = "s" & LTrim(Str(ain1))
                            qcol = 0
                            ' Size quantities come from sizedata rows linked to this party's
                            ' invoices in the range. recordof 'SALE' matches sales and 'TOUT'
                            ' matches transfer-outs. qtype 1 adds both together.
                            If qtype = 1 Then
                                h_sql = "select sum((" & LTrim(RTrim(sname)) & ")) as stot " & " from sizedata where pno1 =" & LTrim(Str(cpno1)) & " and rno in (select sale.invno from sale where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(send)) & ") and recordof='SALE'"
                                hrs5 = Nothing
                                hrs5 = New ADODB.Recordset
                                hrs5.Open(h_sql, Hcn, ADODB.CursorTypeEnum.adOpenStatic)

                                If IsDBNull(hrs5.Fields("stot").Value) Then
                                    qcol = 0
                                Else
                                    qcol = hrs5.Fields("stot").Value
                                End If
                                h_sql = "select sum((" & LTrim(RTrim(sname)) & ")) as stot " & " from sizedata where pno1 =" & LTrim(Str(cpno1)) & " and rno in (select transferout.invno from transferout where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(send)) & ") and recordof='TOUT'"
                                hrs6 = Nothing
                                hrs6 = New ADODB.Recordset
                                hrs6.Open(h_sql, Hcn, ADODB.CursorTypeEnum.adOpenStatic)
                                ' A null transfer-out sum leaves the sale quantity unchanged.
                                If IsDBNull(hrs6.Fields("stot").Value) Then

                                Else
                                    qcol = qcol + hrs6.Fields("stot").Value
                                End If
                            ElseIf (qtype = 2) Then
                                h_sql = "select sum((" & LTrim(RTrim(sname)) & ")) as stot " & " from sizedata where pno1 =" & LTrim(Str(cpno1)) & " and rno in (select sale.invno from sale where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(send)) & ") and recordof='SALE'"
                                If IsNothing(hrs5) Then hrs5 = New ADODB.Recordset
                                If hrs5.State = 1 Then hrs5.Close()
                                hrs5.Open(h_sql, Hcn, ADODB.CursorTypeEnum.adOpenStatic)
                                If IsDBNull(hrs5.Fields("stot").Value) Then
                                    qcol = 0
                                Else
                                    qcol = hrs5.Fields("stot").Value
                                End If
                            ElseIf (qtype = 3) Then
                                h_sql = "select sum((" & LTrim(RTrim(sname)) & ")) as stot " & " from sizedata where pno1 =" & LTrim(Str(cpno1)) & " and rno in (select transferout.invno from transferout where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and pcode = " & LTrim(Str(send)) & ") and recordof='TOUT'"
                                If IsNothing(hrs6) Then hrs6 = New ADODB.Recordset
                                If hrs6.State = 1 Then hrs6.Close()
                                hrs6.Open(h_sql, Hcn, ADODB.CursorTypeEnum.adOpenStatic)
                                If IsDBNull(hrs6.Fields("stot").Value) Then

                                Else
                                    qcol = qcol + hrs6.Fields("stot").Value
                                End If
                            End If
                            ' Fill Data in the Cell
                            ain2 = ain2 + 1
                            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, ain2, qcol)

                            ain1 = ain1 + 1
                            If Not IsNothing(hrs5) Then
                                If hrs5.State = 1 Then
                                    hrs5.Close()
                                    hrs5 = Nothing
                                End If
                            End If
                            If Not IsNothing(hrs6) Then
                                If hrs6.State = 1 Then
                                    hrs6.Close()
                                    hrs6 = Nothing
                                End If
                            End If

                            qtyrs1.MoveNext()
                        Loop
                        ' The progress opened during the size loop is closed once the loop ends.
                        pmsCloseProcess(As1)
                    End If
                End If

                ' The current product is remembered for the product-change test on the next row.
                pno1 = hrs.Fields("pno1").Value
                hrs.MoveNext()
            Loop
            pmsCloseProcess(As1)
            ' This row after the party's products holds the party total when one is written.
            Hfg.MSHFlexGrid1.Rows = Hfg.MSHFlexGrid1.Rows + 1
            strdataa = strdataa + 1
            ' The per-product accumulators are cleared so the next party starts from zero.
            Tot_wtA = 0
            Tot_Pfree = 0
            teqty = 0
            teamt = 0
            teamtT = 0
            teqtyT = 0
            If Not IsNothing(hrs) Then
                If hrs.State = 1 Then
                    hrs.Close()
                    hrs = Nothing
                End If
            End If
            ' The total block is written only if at least one product row was shown for this
            ' party.
            If (nosh > 0) Then
                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 1
                Hfg.MSHFlexGrid1.CellFontBold = True
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 1, "Total ")
                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 3
                Hfg.MSHFlexGrid1.CellFontBold = True
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 3, Tot_T_NoCase)
                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 4
                Hfg.MSHFlexGrid1.CellFontBold = True
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 4, TTCASE & "-" & TTFree)

                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 5
                Hfg.MSHFlexGrid1.CellFontBold = True
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 5, Tot_T_Free)

                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 6
                Hfg.MSHFlexGrid1.CellFontBold = True
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 6, Tot_T_mrp)

                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 7
                Hfg.MSHFlexGrid1.CellFontBold = True
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 7, Format(Tot_T_amt, "########0.00"))

                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 8
                Hfg.MSHFlexGrid1.CellFontBold = True
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 8, Format(Tot_T_Disamt, "########0.00"))

                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 9
                Hfg.MSHFlexGrid1.CellFontBold = True
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 9, Format(Tot_T_net, "########0.00"))

                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 10
                Hfg.MSHFlexGrid1.CellFontBold = True
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 10, Format(Tot_T_FreeAmt, "########0.00"))

                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 12
                Hfg.MSHFlexGrid1.CellFontBold = True
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 12, Format(Tot_T_CrAmt, "########0.00"))

                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 13
                Hfg.MSHFlexGrid1.CellFontBold = True
                If Int(Tot_T_All) <> Tot_T_All Then
                    Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 13, Format(Tot_T_All, "########0.0##"))
                Else
                    Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 13, Tot_T_All)
                End If
                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 14
                Hfg.MSHFlexGrid1.CellFontBold = True
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 14, Format(Tot_T_wt, "########0.0##"))
                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 15
                Hfg.MSHFlexGrid1.CellFontBold = True
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 15, Format(Tot_Tcase, "########0.0##"))
                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 16
                Hfg.MSHFlexGrid1.CellFontBold = True
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 16, Format(Tot_Tfree, "########0.0##"))
                Hfg.MSHFlexGrid1.Rows = Hfg.MSHFlexGrid1.Rows + 1
                strdataa = strdataa + 1
                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 11
                Hfg.MSHFlexGrid1.CellFontBold = True
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 11, "Less Cr.")
                Hfg.MSHFlexGrid1.Row = strdataa
                Hfg.MSHFlexGrid1.Col = 12
                Hfg.MSHFlexGrid1.CellFontBold = True
                ' The "Less Cr." figure is the party net amount minus its credit amount. For
                ' example, 950.00 - 120.00 gives 830.00.
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 12, Format(Tot_T_net - Tot_T_CrAmt, "########0.00"))

                ' The party totals are rolled into the grand totals here, before they are zeroed
                ' below. Moving the reset above this block would make the grand totals zero.
                Tot_case = Tot_case + TTCASE
                Tot_caseFree = Tot_caseFree + TTFree
                ' Tot_T_NoCase holds quantity, Tot_T_mrp holds replacement, Tot_Tcase holds credit
                ' weight and Tot_Tfree holds net weight. The grand totals follow the same mapping.
                Tot_mrp = Tot_mrp + Tot_T_NoCase
                Tot_Free = Tot_Free + Tot_T_Free
                Tot_rpl = Tot_rpl + Tot_T_mrp
                Tot_amt = Tot_amt + Tot_T_amt
                Tot_Disamt = Tot_Disamt + Tot_T_Disamt
                Tot_net = Tot_net + Tot_T_net
                Tot_FreeAmt = Tot_FreeAmt + Tot_T_FreeAmt
                Tot_CrAmt = Tot_CrAmt + Tot_T_CrAmt
                Tot_wt = Tot_wt + Tot_T_wt
                Tot_CrWt = Tot_CrWt + Tot_Tcase
                Tot_NetWt = Tot_NetWt + Tot_Tfree
                Tot_All = Tot_All + Tot_T_All
                Tot_T_All = 0
            End If
            ' The party totals are cleared for every party, including one with no shown rows, so
            ' nothing carries over to the next party.
            TTCASE = 0
            TTFree = 0
            Tot_T_NoCase = 0
            Tot_T_Free = 0
            Tot_T_mrp = 0
            Tot_T_amt = 0
            Tot_T_Disamt = 0
            Tot_T_net = 0
            Tot_T_FreeAmt = 0
            Tot_T_CrAmt = 0
            Tot_T_wt = 0
            Tot_Tcase = 0
            Tot_Tfree = 0
            Tot_T_All = 0

            s1 = s1 + 1
        Next

        ' Grand total row
        If Tot_mrp > 0 Or Tot_Free > 0 Or Tot_rpl > 0 Or Tot_CrAmt > 0 Then
            ' Adding two rows leaves a blank row between the last party and the grand total.
            Hfg.MSHFlexGrid1.Rows = Hfg.MSHFlexGrid1.Rows + 2
            strdataa = strdataa + 2
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 1
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            ' After the loop, j equals o, so the label shows the number of party codes entered.
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 1, "Grand Total:" & Val(j))
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 3
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 3, Tot_mrp)
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 4
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 4, Tot_case & "-" & Tot_caseFree)
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 5
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 5, Tot_Free)
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 6
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 6, Tot_rpl)
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 7
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 7, Format(Tot_amt, "########0.00"))
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 8
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 8, Format(Tot_Disamt, "########0.00"))
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 9
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 9, Format(Tot_net, "########0.00"))
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 10
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 10, Format(Tot_FreeAmt, "########0.00"))
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 12
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 12, Format(Tot_CrAmt, "########0.00"))
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 13
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            If Int(Tot_All) <> Tot_All Then
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 13, Format(Tot_All, "########0.0##"))
            Else
                Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 13, Tot_All)
            End If
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 14
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 14, Format(Tot_wt, "########0.0##"))
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 15
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 15, Format(Tot_CrWt, "########0.0##"))
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 16
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 16, Format(Tot_NetWt, "########0.0##"))
            Hfg.MSHFlexGrid1.Rows = Hfg.MSHFlexGrid1.Rows + 1
            strdataa = strdataa + 1
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 11
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 11, "Less Cr.")
            Hfg.MSHFlexGrid1.Row = strdataa
            Hfg.MSHFlexGrid1.Col = 12
            Hfg.MSHFlexGrid1.CellFontBold = True
            Hfg.MSHFlexGrid1.CellBackColor = Color.Yellow
            Hfg.MSHFlexGrid1.set_TextMatrix(strdataa, 12, Format(Tot_net - Tot_CrAmt, "########0.00"))
            Hfg.MSHFlexGrid1.Rows = Hfg.MSHFlexGrid1.Rows + 1
        End If

        If SH_CASE = 0 Then
            ' When SH_CASE is 0 the CASE column (index 4) is moved to the last position and the
            ' column count is then cut by one. This drops the cases column. Every column after it
            ' shifts one place left, size columns included.
            Hfg.MSHFlexGrid1.set_ColPosition(4, Hfg.MSHFlexGrid1.get_Cols - 1)
            Hfg.MSHFlexGrid1.set_Cols(Hfg.MSHFlexGrid1.get_Cols - 1)
        End If
        If (Hcn.State = 1) Then
            Hcn.Close()
        End If
        pmsCloseProcess(As1)
        Hfg = Nothing
    End Sub

End Class
