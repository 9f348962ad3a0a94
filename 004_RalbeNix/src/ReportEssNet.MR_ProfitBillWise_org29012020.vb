' Builds and shows a bill-wise profit analysis for a date range, with one grid row per sale bill,
' per transfer-out bill, or per bill of both kinds. The single method reads prefix words from the
' parameter table and assembles optional SQL fragments from its flags. Those fragments are spliced
' into two Access queries: one grouped per bill and one that totals the whole range. The per-bill
' result fills the form's flex grid in one clipboard-style paste. The totals row is written under
' it, then helper columns are trimmed, the progress window is closed and a user-log entry is
' written. The connection, the progress id and the SQL strings are shared locals, and each query
' reuses one recordset variable that is rebuilt before every open.
Partial Public Class ReportEssNet
#Region "Sales Management"

    ''' <summary>
    ''' Drives the whole report against a late-bound form that must expose Label3, Text, Show and
    ''' MSHFlexGrid1. qtype picks the source: 2 is sales, 3 is transfer-outs and 1 is both. P_Dt1
    ''' and P_Dt2 go straight into Access #date# literals. P_SRS is raw SQL for the unit cost rate.
    ''' S_RET, Stp, IN_CDT, CDIS and m_check switch extra columns or filters on or off. No value is
    ''' assigned to the function name, so callers get Nothing back.
    ''' </summary>
    Public Function MR_ProfitBillWise_org29012020(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As String, ByVal m_check As String, ByVal IN_CDT As String, ByVal W_CTAX As String, ByVal H_CDT1 As String, ByVal S_RET As Integer, ByVal CDIS As String, ByVal EXCOL As String, ByVal Stp As String, ByVal P_SRS As String, ByVal LoginOperator As String)
        ' With this in force, a failing statement is skipped and the next one runs. Errors are
        ' only reported where Err is tested explicitly: after connecting and after the per-bill
        ' query. A failure elsewhere, such as in the totals query, leaves the grid partly filled
        ' without a message.
        On Error Resume Next
        Dim ObjError As New clsPmsErrorLog
        Dim con As New ADODB.Connection
        ' The connection string comes from the caller; every later recordset uses this one
        ' connection, which is closed on each normal exit path.
        con.Open(constring)
        ' Err is checked here because Resume Next would otherwise carry on with a closed
        ' connection. The function returns before the form is shown.
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If
        Dim rs As New ADODB.Recordset
        Dim RSP As New ADODB.Recordset
        Dim RSSR As New ADODB.Recordset
        Dim rsstkrep As New ADODB.Recordset
        Dim rspara As New ADODB.Recordset
        Dim I As Integer
        Dim Str As String
        ' Rearranges the input by character position: characters 4-5, then 1-2, then 9-10. For
        ' example, "01/15/2020" becomes "15/01/20", which CDate then parses by the current
        ' culture.
        Dim frmdate As Date = CDate(Mid(P_Dt1, 4, 2) & "/" & Mid(P_Dt1, 1, 2) & "/" & Mid(P_Dt1, 9, 2))
        Dim todate As Date = CDate(Mid(P_Dt2, 4, 2) & "/" & Mid(P_Dt2, 1, 2) & "/" & Mid(P_Dt2, 9, 2))
        Dim o1 As Integer
        Dim o2 As Integer
        Dim STR3 As String
        Dim STR4 As String
        Dim STR6 As String
        Dim STR7 As String
        Dim STR2 As String
        Dim n1 As String
        Dim n2 As String
        Dim ProcessID As Integer
        Dim ProcessTotal As Integer
        Dim Str1 As String
        Dim GridStr As Object
        Dim st As String
        Dim st1 As String
        Dim st2, st3 As String
        Dim ms As String
        Dim ARG1 As String
        Dim ff As String
        Dim fg As String
        Dim fq As Integer
        Dim fp As Integer
        Dim CDT1_HED As Integer
        Dim tag As String() = New String(10) {}
        Dim J As Integer
        Dim I1 As Integer
        ' The form is shown before any query runs, so its title and header are visible while the
        ' progress window is up.
        myform.Show()
        myform.Text = "Bill Wise Profit Analysis"
        ' Either way the header label gets a bold copy of its current font and the range cdt1 to
        ' cdt2 in dd/MM/yy form, e.g. "From - 01/04/19 To 31/03/20".
        If H_CDT1 = cdt1 Then
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Profit Analysis, Bill Wise From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Profit Analysis, Bill Wise From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        o1 = 1
        ' Each part of this string picks the numeric tail of invno with Mid; it is rebuilt below
        ' once the parameter row supplies the starting offset.
        Str = "'S' as a1,val(mid(invno," & o1.ToString.Trim & ")) as a2,"

        ' Only the current (first) row of the parameter table is read; a static cursor (type 3) is
        ' used as for every query here.
        st = "SELECT * FROM parameter"
        rspara.Open(st, con, 3, -1)
        ' A non-blank SaleReportWord becomes the sale bill prefix with a hyphen, e.g. "INV" gives
        ' "INV-" and bills show as "INV-123". If it is blank, n1 stays Nothing and concatenates as
        ' an empty string, so the SQL gets '' as the prefix.
        If rspara.Fields("SaleReportWord").Value <> "" Then
            n1 = rspara.Fields("SaleReportWord").Value & "-"
        End If
        ' Same rule for transfer-out bills through ToutReportWord and n2.
        If rspara.Fields("ToutReportWord").Value <> "" Then
            n2 = rspara.Fields("ToutReportWord").Value & "-"
        End If
        ' BillSeriesSize is taken as the Mid start offset in the sale column expression built on
        ' the next line.
        STR4 = rspara.Fields("BillSeriesSize").Value
        o2 = 1
        Str = "'S' as a1, val(mid(invno," & STR4.ToString.Trim & ")) as a2,"
        STR2 = "'T' as a1, val(mid(invno," & o2.ToString.Trim & ")) as a2,"

        ProcessTotal = 1000
        ' fp is a fresh local starting at zero, so it becomes 1 and the progress window below
        ' opens on every call.
        fq = fq + 1

        fp = fp + 1
        Str1 = fp
        ms = "Profit Report Bill wise From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        If Val(Str1) = 1 Then
            ' ProcessID identifies the progress window; every later exit path that closes it
            ' passes this id.
            ProcessID = pmsSetProcess("Please Wait !!! Preparing Report.....", ms)
        End If
        Dim O_stk As String
        O_stk = "Gathering Information....."

        STR6 = ""
        STR7 = ""
        st = ""
        st2 = ""
        ' Looks for credit dates on which no sale (qtype 2), no transfer-out (qtype 3) or neither
        ' kind (qtype 1, a union of both lookups) has an invoice date inside the range.
        If qtype = 2 Then
            st = " select creditdate from credit where creditdate not in(select distinct invdate from sale where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"
        ElseIf qtype = 3 Then
            st = " select creditdate from credit where creditdate not in(select distinct invdate from Transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"
        ElseIf qtype = 1 Then
            st1 = " select creditdate from credit where creditdate not in(select distinct invdate from sale where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"
            st2 = " select creditdate from credit where creditdate not in(select distinct invdate from Transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"
            st = "Select distinct creditdate from ( " & st1 & " union " & st2 & " )"
        End If
        ' st stays empty when qtype is outside 1-3, so the lookup is skipped.
        If st <> "" Then
            ' The recordset is replaced with a new closed one before each Open, because opening a
            ' recordset that is already open raises an error.
            RSP = Nothing
            RSP = New ADODB.Recordset
            RSP.Open(st, con, 3, -1)
            ' The exclusion clause is built only when at least one such credit date exists. It
            ' removes those dates from a Credit-based query; for qtype 1 it embeds the combined
            ' union in st unchanged.
            If RSP.RecordCount > 0 Then
                If qtype = 2 Then
                    STR6 = " and Credit.Creditdate not in(select distinct creditdate from credit where creditdate not in(select distinct invdate from sale where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #))"
                ElseIf qtype = 3 Then
                    STR6 = " and Credit.Creditdate not in(select distinct creditdate from credit where creditdate not in(select distinct invdate from Transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #))"
                ElseIf qtype = 1 Then
                    STR6 = " and Credit.Creditdate not in( " & st & " )"
                End If
            End If
        End If
        ' Cleared so that the next lookup runs only when qtype 3 sets it.
        st = ""

        If qtype = 3 Then
            ' For transfer-out reports, finds dates of sales that have return detail lines
            ' (salesreturndetail.creditno matched to sale.invno) and that also fall on a
            ' transfer-out date within the range.
            st = " select distinct sale.invdate  from salesreturndetail inner join sale on salesreturndetail.creditno=sale.invno where invdate  in(select distinct invdate from transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #)"
        End If
        If st <> "" Then
            RSP = Nothing
            RSP = New ADODB.Recordset
            RSP.Open(st, con, 3, -1)
            ' When such dates exist, STR7 restricts sale invoice dates to them; STR7 is spliced
            ' into the S_RET sale leg built below, and stays empty for qtype 1 and 2.
            If RSP.RecordCount > 0 Then

                If qtype = 3 Then
                    STR7 = " and sale.invdate in(select distinct sale.invdate  from salesreturndetail inner join sale on salesreturndetail.creditno=sale.invno where invdate  in(select distinct invdate from transferout where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " #))"
                End If
            End If
        End If

        ' st1 is never filled and st2 is filled only when S_RET is 1, so their splice into the
        ' main queries adds nothing in other cases.
        st = ""
        st2 = ""
        st3 = ""
        ' With CDIS 1 the summed cash discount is subtracted inside the margin amount formulas.
        ' For example, net sale 1050, cost 800 and cash discount 20 give 230 instead of 250.
        If CDIS = 1 Then
            st3 = "-sum(cdis)"
        End If

        ARG1 = ""
        ff = ""
        fg = ""
        st1 = ""
        ' S_RET 1 adds F5 GROSS and S-F5 MARGIN. ARG1 pads every base UNION ALL leg with two zero
        ' columns so all legs keep the same column count. ff adds their outer sums, where S-F5
        ' MARGIN is sale minus cost (minus cash discount when CDIS is 1) minus the summed F5
        ' gross.
        If S_RET = 1 Then
            ARG1 = ",'0.00' as [F5 GROSS1],'0.00' as [S-F5 MARGIN1]"
            ff = ", sum([F5 GROSS1]) as [F5 GROSS] ,Format(((sum([SALE VALUE1]))-sum([COST VALUE1])" & st3 & ")-sum([F5 GROSS1]),'########0.00') as [S-F5 MARGIN] "
            fg = ", sum([F5 GROSS]) as [F5 GROSS2] ,Format(sum([S-F5 MARGIN]),'########0.00') as [S-F5 MARGIN2] "
            If Stp = 0 Then
                ' Stp 0 variant: an extra UNION ALL leg giving each sale's cgross as F5 GROSS1
                ' with all other values zero, filtered by STR7. Its bill numbers carry the literal
                ' prefix SALE-, so in the outer per-bill grouping they merge with a bill's other
                ' rows only when n1 produces that same prefix.
                st2 = " UNION ALL SELECT invdate as invdate1,invno,pname,cty,spname, '0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],  '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis,   sgross as [F5 GROSS1],'0.00' as [S-F5 MARGIN1],TYPE,CSNO,AUTOINC from(SELECT sale.invdate,'SALE-' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,SALE.cgross AS sgross,'S2' as type,SALE.csno,sale.autoinc   FROM (SALE left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode   where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & STR7 & "  ) group by invdate,invno,pname,CTY,spname,sgross,type,csno,autoinc"
                ' IN_CDT is a string evaluated as a Boolean, so it must hold a value that
                ' converts, such as "True" or "False".
                If IN_CDT Then
                    ' With IN_CDT on, the same leg also carries four zero-valued credit columns
                    ' (CR GROSS1, CR COST1, CR MARGIN1, S-C MARGIN1) ahead of F5 GROSS1.
                    st2 = " UNION ALL SELECT invdate as invdate1,invno,pname,cty,spname, '0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],  '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis,'0.00' as [CR GROSS1],'0.00' as [CR COST1],'0.00' as [CR MARGIN1],'0.00' as [S-C MARGIN1],   sgross as [F5 GROSS1],'0.00' as [S-F5 MARGIN1],TYPE,CSNO,AUTOINC from(SELECT sale.invdate,'SALE-' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,SALE.cgross AS sgross,'S2' as type,SALE.csno,sale.autoinc   FROM (SALEleft join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode   where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & STR7 & "  ) group by invdate,invno,pname,CTY,spname,sgross,type,csno,autoinc"
                End If
            Else
                ' Other Stp values: sales are left-joined to their return detail lines and stock,
                ' and only sales with a return quantity above zero are kept. The inner query also
                ' computes the summed return quantity and the P_SRS rate, but only sgross reaches
                ' the outer leg.
                st2 = " UNION ALL SELECT invdate as invdate1,invno,pname,cty,spname, '0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],  '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis,   sgross as [F5 GROSS1],'0.00' as [S-F5 MARGIN1],TYPE,CSNO,AUTOINC from(SELECT sale.invdate,'SALE-' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,SALE.cgross AS sgross,sum(salesreturndetail.quantity) as sqty2,  " & P_SRS & " as netrate,'S2' as type,SALE.csno,sale.autoinc FROM (((SALE left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode) LEFT JOIN salesreturndetail ON SALE.invno = salesreturndetail.creditno)  LEFT JOIN stock ON (salesreturndetail.batchno = stock.batchno) AND (salesreturndetail.pno1 = stock.pno1) where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & STR7 & " and salesreturndetail.quantity > 0  group by sale.invdate,sale.invno,party.pname,party.city,party1.pname,SALE.cgross,sale.type,SALE.csno,sale.autoinc ) group by invdate,invno,pname,CTY,spname,sgross,type,csno,autoinc"

                If IN_CDT Then
                    ' Same return-based leg with the four zero credit columns added for IN_CDT.
                    st2 = " UNION ALL SELECT invdate as invdate1,invno,pname,cty,spname, '0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],  '0.00' AS [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis,'0.00' as [CR GROSS1],'0.00' as [CR COST1],'0.00' as [CR MARGIN1],'0.00' as [S-C MARGIN1],   sgross as [F5 GROSS1],'0.00' as [S-F5 MARGIN1],TYPE,CSNO,AUTOINC from(SELECT sale.invdate,'SALE-' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,SALE.cgross AS sgross,sum(salesreturndetail.quantity) as sqty2,  " & P_SRS & " as netrate,'S2' as type,SALE.csno,sale.autoinc FROM (((SALE left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode) LEFT JOIN salesreturndetail ON SALE.invno = salesreturndetail.creditno)  LEFT JOIN stock ON (salesreturndetail.batchno = stock.batchno) AND (salesreturndetail.pno1 = stock.pno1) where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # " & STR7 & "  and salesreturndetail.quantity > 0  group by sale.invdate,sale.invno,party.pname,party.city,party1.pname,SALE.cgross,sale.type,SALE.csno,sale.autoinc ) group by invdate,invno,pname,CTY,spname,sgross,type,csno,autoinc"

                End If
            End If


        End If

        ' Sales-only report. The first inner leg gives per bill the header gross, sale value as
        ' the sum of quantity times rate less discount, tax and cash discount, with cost zero. The
        ' second leg gives cost as (quantity + free quantity) times the P_SRS rate. The outer
        ' query sums both legs per bill. Example: sale 1000, cost 800 and tax 50 give margin 200,
        ' Margin % 25.00, net sale 1050 and NET MARGIN % 31.25.
        If qtype = 2 Then
            ' In the cost leg, inner joins to party and stock drop detail lines without a matching
            ' party or stock batch. Grouping on recpos keeps two identical lines on one bill as
            ' separate rows, so both are costed.
            st = "Select  invno as [BILL NO],Format(invdate1,'dd/MM/yy') as [DATE],pname as PARTY,cty as [CITY], Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE],Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE],  Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE],Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE],Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) ,'########0.00')as [Margin %],  Format(sum(PRODTAX),'########0.00') AS [TAX], Format (sum([SALE VALUE1]) +sum(PRODTAX),'########0.00') as [NET SALE],Format(((((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1]))*100)/sum([COST VALUE1])) ,'########0.00')as [NET MARGIN %],  Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & st3 & "),'########0.00')  as [MARAGIN AMT]  " & ff & " ,spname as [SALES EXC] ,[type] as TYPE1,csno AS [CSNUM],autoinc AS [AUTONUM]  FROM(select invdate as invdate1,'" & n1 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,sale.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],sale.prodwisetax as PRODTAX,sale.cashdiscount as cdis " & ARG1 & " ,'S2' as type,SALE.csno,sale.autoinc from  (( sale left join saledetail ON sale.invno=saledetail.invno)left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode  where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,sale.invno,party.pname,party.city,party1.pname,sale.gross,sale.prodwisetax,sale.cashdiscount,sale.type,SALE.csno,sale.autoinc  UNION ALL  SELECT INVDATE as invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((saledetail.QUANTITY+saledetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & ARG1 & " ,type,csno,autoinc   from(SELECT SALE.INVDATE,'" & n1 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, saledetail.recpos,'S2' as type,SALE.csno,sale.autoinc  FROM ((( saledetail inner JOIN sale ON sale.invno=saledetail.invno)inner join party on sale.pcode=party.pcode)LEFT join party as party1 on sale.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and stock.batchno = saledetail.batchno)  where sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by SALE.INVDATE, sale.invno,party.pname,party.city,party1.pname, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, saledetail.recpos,sale.type,SALE.csno,sale.autoinc) group by invdate,invno,pname,cty,spname,type,csno,autoinc  " & st1 & st2 & " ) Group by  invno,invdate1,pname,CTY,spname,type,csno,autoinc order by invdate1,csno"
        ElseIf qtype = 3 Then
            ' Transfer-out report: the same two-leg structure over Transferout and
            ' Transferoutdetail, with the n2 prefix and type 'S1' instead of 'S2'.
            st = "Select  invno as [BILL NO],Format(invdate1,'dd/MM/yy') as [DATE],pname as PARTY,cty as [CITY], Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE],Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE],  Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE],Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE],Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) ,'########0.00')as [Margin %],  Format(sum(PRODTAX),'########0.00') AS [TAX], Format (sum([SALE VALUE1]) +sum(PRODTAX),'########0.00') as [NET SALE],Format(((((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1]))*100)/sum([COST VALUE1])) ,'########0.00')as [NET MARGIN %],  Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & st3 & "),'########0.00')  as [MARAGIN AMT] " & ff & " ,spname as [SALES EXC] ,[type] as TYPE1,csno AS [CSNUM],autoinc AS [AUTONUM] FROM(select invdate as invdate1,'" & n2 & "' + Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,Transferout.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],Transferout.prodwisetax as PRODTAX,Transferout.cashdiscount as cdis " & ARG1 & " ,'S1' as type,Transferout.csno,Transferout.autoinc from   (( Transferout left join Transferoutdetail ON Transferout.invno=Transferoutdetail.invno)left join party on Transferout.pcode=party.pcode)left join party as party1 on Transferout.salespersonno=party1.pcode  where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,Transferout.invno,party.pname,party.city,party1.pname,Transferout.gross,Transferout.prodwisetax,Transferout.cashdiscount,Transferout.type,Transferout.csno,Transferout.autoinc  UNION ALL  SELECT INVDATE as invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((Transferoutdetail.QUANTITY+Transferoutdetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & ARG1 & "  ,type,csno,autoinc  from(SELECT Transferout.INVDATE, '" & n2 & "' +  Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, Transferoutdetail.recpos,'S1' as type,Transferout.csno,Transferout.autoinc  FROM ((( Transferoutdetail inner JOIN Transferout ON Transferout.invno=Transferoutdetail.invno)inner join party on Transferout.pcode=party.pcode)LEFT join party as party1 on Transferout.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=TransferoutDETAIL.PNO1 and stock.batchno = Transferoutdetail.batchno)  where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by Transferout.INVDATE, Transferout.invno,party.pname,party.city,party1.pname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, Transferoutdetail.recpos,Transferout.type,Transferout.csno,Transferout.autoinc) group by invdate,invno,pname,cty,spname,type,csno,autoinc  " & st1 & st2 & " )Group by  invno,invdate1,pname,CTY,spname,type,csno,autoinc order by invdate1,csno"
        ElseIf qtype = 1 Then
            ' Combined report: all four legs, sales with n1 and 'S2', transfer-outs with n2 and
            ' 'S1'. Rows are ordered by date, then type, then csno, so on a given date
            ' transfer-outs come before sales.
            st = "Select  invno as [BILL NO],Format(invdate1,'dd/MM/yy') as [DATE],pname as PARTY,cty as [CITY], Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE],Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE],  Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE],Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE],Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) ,'########0.00')as [Margin %],  Format(sum(PRODTAX),'########0.00') AS [TAX], Format (sum([SALE VALUE1]) +sum(PRODTAX),'########0.00') as [NET SALE],Format(((((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1]))*100)/sum([COST VALUE1])) ,'########0.00')as [NET MARGIN %],  Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & st3 & "),'########0.00')  as [MARAGIN AMT]  " & ff & " ,spname as [SALES EXC] ,[type] as TYPE1,csno AS [CSNUM],autoinc AS [AUTONUM]  FROM(select invdate as invdate1,'" & n1 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,sale.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],sale.prodwisetax as PRODTAX,sale.cashdiscount as cdis " & ARG1 & " ,'S2' as type,SALE.csno,sale.autoinc from  (( sale left join saledetail ON sale.invno=saledetail.invno)left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode  where SALE.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# group by invdate,sale.invno,party.pname,party.city,party1.pname,sale.gross,sale.prodwisetax,sale.cashdiscount,sale.type,SALE.csno,sale.autoinc  UNION ALL  SELECT INVDATE as invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((saledetail.QUANTITY+saledetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & ARG1 & " ,type,csno,autoinc   from(SELECT SALE.INVDATE,'" & n1 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, saledetail.recpos,'S2' as type,SALE.csno,sale.autoinc  FROM ((( saledetail inner JOIN sale ON sale.invno=saledetail.invno)inner join party on sale.pcode=party.pcode)LEFT join party as party1 on sale.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and stock.batchno = saledetail.batchno)  where sale.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# group by SALE.INVDATE, sale.invno,party.pname,party.city,party1.pname, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, saledetail.recpos,sale.type,SALE.csno,sale.autoinc) group by invdate,invno,pname,cty,spname,type,csno,autoinc  UNION ALL  select invdate as invdate1,'" & n2 & "' + Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,Transferout.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],Transferout.prodwisetax as PRODTAX,Transferout.cashdiscount as cdis " & ARG1 & " ,'S1' as type,Transferout.csno,Transferout.autoinc from   (( Transferout left join Transferoutdetail ON Transferout.invno=Transferoutdetail.invno)left join party on Transferout.pcode=party.pcode)left join party as party1 on Transferout.salespersonno=party1.pcode  where Transferout.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & " # group by invdate,Transferout.invno,party.pname,party.city,party1.pname,Transferout.gross,Transferout.prodwisetax,Transferout.cashdiscount,Transferout.type,Transferout.csno,Transferout.autoinc  UNION ALL  SELECT INVDATE as invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((Transferoutdetail.QUANTITY+Transferoutdetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & ARG1 & "  ,type,csno,autoinc  from(SELECT Transferout.INVDATE, '" & n2 & "' +  Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, Transferoutdetail.recpos,'S1' as type,Transferout.csno,Transferout.autoinc  FROM ((( Transferoutdetail inner JOIN Transferout ON Transferout.invno=Transferoutdetail.invno)inner join party on Transferout.pcode=party.pcode)LEFT join party as party1 on Transferout.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=TransferoutDETAIL.PNO1 and stock.batchno = Transferoutdetail.batchno)  where Transferout.invdate between #" & P_Dt1 & "# and #" & P_Dt2 & "# group by Transferout.INVDATE, Transferout.invno,party.pname,party.city,party1.pname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, Transferoutdetail.recpos,Transferout.type,Transferout.csno,Transferout.autoinc) group by invdate,invno,pname,cty,spname,type,csno,autoinc  " & st1 & st2 & " ) Group by  invno,invdate1,pname,CTY,spname,type,csno,autoinc order by invdate1,type,csno"
        End If

        RSP = Nothing
        RSP = New ADODB.Recordset
        ' Err is cleared first so the test below reflects only this Open. On failure, the progress
        ' window and the connection are closed before returning.
        Err.Clear()
        RSP.Open(st, con, 3, -1)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            pmsCloseProcess(ProcessID)
            con.Close()
            Exit Function
        End If
        ' RecordCount is reliable here because the recordset uses a static cursor. With no rows,
        ' only the message is shown and the function goes straight to closing down.
        If RSP.RecordCount <= 0 Then
            MsgBox("No Transaction Found!!, Exiting")
        Else

            ' If pmsProcessStatus reports true for this progress id, the function returns at once
            ' and the grid is not filled.
            If pmsProcessStatus(ProcessID) Then Exit Function
            If Not RSP Is Nothing Then
                ' One extra grid row is kept for the header of field names.
                myform.MSHFlexGrid1.rows = RSP.RecordCount + 1

                ' GetString format 2 produces tab-separated columns and carriage-return-separated
                ' rows, which is the text layout the grid's Clip property takes. Nulls become
                ' empty strings, and removing CR LF pairs keeps a multi-line value from splitting
                ' a grid row.
                GridStr = RSP.GetString(2, RSP.RecordCount, , , "").Replace(vbCrLf, "")
                myform.MSHFlexGrid1.set_Cols(RSP.Fields.Count)
                For I = 0 To RSP.Fields.Count - 1
                    myform.MSHFlexGrid1.set_TextMatrix(0, I, RSP.Fields(I).Name)
                    myform.MSHFlexGrid1.set_colwidth(I, 1700)
                Next
                ' Selects the block from row 1, column 0 to the last cell, so assigning Clip
                ' pastes every record under the header in one step. The selection is then
                ' collapsed back to a single cell.
                myform.MSHFlexGrid1.fixedrows = 1
                myform.MSHFlexGrid1.row = 1
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.rowsel = myform.MSHFlexGrid1.rows - 1
                myform.MSHFlexGrid1.colsel = myform.MSHFlexGrid1.get_cols() - 1
                myform.MSHFlexGrid1.clip = GridStr
                myform.MSHFlexGrid1.rowsel = myform.MSHFlexGrid1.row
                myform.MSHFlexGrid1.colsel = myform.MSHFlexGrid1.col
            End If

            ' Grid column order follows the SELECT list: 0 bill no, 1 date, 2 party, 3 city, then
            ' 4 to 12 the amounts from GROSS VALUE to MARAGIN AMT, then the S_RET columns if
            ' present, then sales executive, type, csno and autoinc.
            myform.MSHFlexGrid1.set_Colwidth(0, 1200)
            myform.MSHFlexGrid1.set_Colwidth(1, 1200)
            myform.MSHFlexGrid1.set_Colwidth(2, 2200)
            ' Alignment 1 left-aligns the text columns 0 to 3 in both data and fixed cells.
            myform.MSHFlexGrid1.set_ColAlignment(0, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            myform.MSHFlexGrid1.set_ColAlignment(1, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            myform.MSHFlexGrid1.set_ColAlignment(2, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
            myform.MSHFlexGrid1.set_ColAlignment(3, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)

            ' Alignment 7 right-aligns the amount columns 4 to 12 so the figures line up.
            myform.MSHFlexGrid1.set_ColAlignment(4, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
            myform.MSHFlexGrid1.set_ColAlignment(5, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
            myform.MSHFlexGrid1.set_ColAlignment(6, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
            myform.MSHFlexGrid1.set_ColAlignment(7, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
            myform.MSHFlexGrid1.set_ColAlignment(8, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)
            myform.MSHFlexGrid1.set_ColAlignment(9, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
            myform.MSHFlexGrid1.set_ColAlignment(10, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)
            myform.MSHFlexGrid1.set_ColAlignment(11, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)
            myform.MSHFlexGrid1.set_ColAlignment(12, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)
            ' Column 13 is the sales executive when S_RET is off; with S_RET on, F5 GROSS occupies
            ' that index.
            myform.MSHFlexGrid1.set_ColAlignment(13, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(13, 1)
            ' With IN_CDT on, columns 15 to 18 are widened and 15 to 17 right-aligned.
            If IN_CDT Then
                myform.MSHFlexGrid1.set_ColWidth(15, 1500)
                myform.MSHFlexGrid1.set_ColWidth(16, 1500)
                myform.MSHFlexGrid1.set_ColWidth(17, 1500)
                myform.MSHFlexGrid1.set_ColWidth(18, 1500)
                myform.MSHFlexGrid1.set_ColAlignment(15, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(15, 7)
                myform.MSHFlexGrid1.set_ColAlignment(16, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(16, 7)
                myform.MSHFlexGrid1.set_ColAlignment(17, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(17, 7)
            End If
            ' CDT1_HED is the grid index at which the formatting for the two S_RET columns starts:
            ' 18 with IN_CDT, otherwise 14.
            If IN_CDT Then
                CDT1_HED = 18
            Else
                CDT1_HED = 14
            End If
            If S_RET = 1 Then
                myform.MSHFlexGrid1.set_ColWidth(CDT1_HED, 1500)
                myform.MSHFlexGrid1.set_ColWidth(CDT1_HED + 1, 1500)
                myform.MSHFlexGrid1.set_ColAlignment(CDT1_HED, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(CDT1_HED, 7)
                myform.MSHFlexGrid1.set_ColAlignment(CDT1_HED + 1, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(CDT1_HED + 1, 7)
            End If
            ' Totals query: the same inner union as the per-bill query for this qtype, but with no
            ' grouping or bill columns, so it returns a single row. The percentages are computed
            ' from the range totals, not averaged over bills. Its columns match grid columns 4
            ' onward in order.
            If qtype = 2 Then
                st = "Select  Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE],Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE],  Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE],Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE],Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) ,'########0.00')as [Margin %],  Format(sum(PRODTAX),'########0.00') AS [TAX], Format (sum([SALE VALUE1]) +sum(PRODTAX),'########0.00') as [NET SALE],Format(((((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1]))*100)/sum([COST VALUE1])) ,'########0.00')as [NET MARGIN %],  Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & st3 & "),'########0.00')  as [MARAGIN AMT]  " & ff & "   FROM(select invdate as invdate1,'" & n1 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,sale.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],sale.prodwisetax as PRODTAX,sale.cashdiscount as cdis " & ARG1 & " ,'S2' as type,SALE.csno,sale.autoinc from  (( sale left join saledetail ON sale.invno=saledetail.invno)left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode  where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,sale.invno,party.pname,party.city,party1.pname,sale.gross,sale.prodwisetax,sale.cashdiscount,sale.type,SALE.csno,sale.autoinc  UNION ALL  SELECT INVDATE as invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((saledetail.QUANTITY+saledetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & ARG1 & " ,type,csno,autoinc   from(SELECT SALE.INVDATE,'" & n1 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, saledetail.recpos,'S2' as type,SALE.csno,sale.autoinc  FROM ((( saledetail inner JOIN sale ON sale.invno=saledetail.invno)inner join party on sale.pcode=party.pcode)LEFT join party as party1 on sale.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and stock.batchno = saledetail.batchno)  where sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by SALE.INVDATE, sale.invno,party.pname,party.city,party1.pname, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, saledetail.recpos,sale.type,SALE.csno,sale.autoinc) group by invdate,invno,pname,cty,spname,type,csno,autoinc  " & st1 & st2 & " ) "
            ElseIf qtype = 3 Then
                st = "Select   Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE],Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE],  Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE],Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE],Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) ,'########0.00')as [Margin %],  Format(sum(PRODTAX),'########0.00') AS [TAX], Format (sum([SALE VALUE1]) +sum(PRODTAX),'########0.00') as [NET SALE],Format(((((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1]))*100)/sum([COST VALUE1])) ,'########0.00')as [NET MARGIN %],  Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & st3 & "),'########0.00')  as [MARAGIN AMT] " & ff & "  FROM(select invdate as invdate1,'" & n2 & "' + Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,Transferout.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],Transferout.prodwisetax as PRODTAX,Transferout.cashdiscount as cdis " & ARG1 & " ,'S1' as type,Transferout.csno,Transferout.autoinc from   (( Transferout left join Transferoutdetail ON Transferout.invno=Transferoutdetail.invno)left join party on Transferout.pcode=party.pcode)left join party as party1 on Transferout.salespersonno=party1.pcode  where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,Transferout.invno,party.pname,party.city,party1.pname,Transferout.gross,Transferout.prodwisetax,Transferout.cashdiscount,Transferout.type,Transferout.csno,Transferout.autoinc  UNION ALL  SELECT INVDATE as invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((Transferoutdetail.QUANTITY+Transferoutdetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & ARG1 & "  ,type,csno,autoinc  from(SELECT Transferout.INVDATE, '" & n2 & "' +  Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, Transferoutdetail.recpos,'S1' as type,Transferout.csno,Transferout.autoinc  FROM ((( Transferoutdetail inner JOIN Transferout ON Transferout.invno=Transferoutdetail.invno)inner join party on Transferout.pcode=party.pcode)LEFT join party as party1 on Transferout.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=TransferoutDETAIL.PNO1 and stock.batchno = Transferoutdetail.batchno)  where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by Transferout.INVDATE, Transferout.invno,party.pname,party.city,party1.pname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, Transferoutdetail.recpos,Transferout.type,Transferout.csno,Transferout.autoinc) group by invdate,invno,pname,cty,spname,type,csno,autoinc  " & st1 & st2 & " )"
            ElseIf qtype = 1 Then
                st = "Select  Format(sum([GROSS VALUE1]),'########0.00') AS  [GROSS VALUE],Format(sum([SALE VALUE1]),'########0.00') AS [SALE VALUE],  Format(sum([COST VALUE1]),'########0.00') AS [COST VALUE],Format(sum([SALE VALUE1]-[COST VALUE1]),'########0.00') as [MARGIN VALUE],Format(((sum([SALE VALUE1]-[COST VALUE1])*100)/sum([COST VALUE1])) ,'########0.00')as [Margin %],  Format(sum(PRODTAX),'########0.00') AS [TAX], Format (sum([SALE VALUE1]) +sum(PRODTAX),'########0.00') as [NET SALE],Format(((((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1]))*100)/sum([COST VALUE1])) ,'########0.00')as [NET MARGIN %],  Format(((sum([SALE VALUE1]) +sum(PRODTAX))-sum([COST VALUE1])" & st3 & "),'########0.00')  as [MARAGIN AMT]  " & ff & "   FROM(select invdate as invdate1,'" & n1 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,sale.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],sale.prodwisetax as PRODTAX,sale.cashdiscount as cdis " & ARG1 & " ,'S2' as type,SALE.csno,sale.autoinc from  (( sale left join saledetail ON sale.invno=saledetail.invno)left join party on sale.pcode=party.pcode)left join party as party1 on sale.salespersonno=party1.pcode  where SALE.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,sale.invno,party.pname,party.city,party1.pname,sale.gross,sale.prodwisetax,sale.cashdiscount,sale.type,SALE.csno,sale.autoinc  UNION ALL  SELECT INVDATE as invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((saledetail.QUANTITY+saledetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & ARG1 & " ,type,csno,autoinc   from(SELECT SALE.INVDATE,'" & n1 & "' + sale.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, saledetail.recpos,'S2' as type,SALE.csno,sale.autoinc  FROM ((( saledetail inner JOIN sale ON sale.invno=saledetail.invno)inner join party on sale.pcode=party.pcode)LEFT join party as party1 on sale.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=SALEDETAIL.PNO1 and stock.batchno = saledetail.batchno)  where sale.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by SALE.INVDATE, sale.invno,party.pname,party.city,party1.pname, saledetail.pno1, saledetail.QUANTITY, SALEDETAIL.FREEQUANTITY, saledetail.recpos,sale.type,SALE.csno,sale.autoinc) group by invdate,invno,pname,cty,spname,type,csno,autoinc  UNION ALL  select invdate as invdate1,'" & n2 & "' + Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname,Transferout.gross as [GROSS VALUE1], sum((quantity*rate)-discount) AS [SALE VALUE1],'0.00' as [COST VALUE1],Transferout.prodwisetax as PRODTAX,Transferout.cashdiscount as cdis " & ARG1 & " ,'S1' as type,Transferout.csno,Transferout.autoinc from   (( Transferout left join Transferoutdetail ON Transferout.invno=Transferoutdetail.invno)left join party on Transferout.pcode=party.pcode)left join party as party1 on Transferout.salespersonno=party1.pcode  where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by invdate,Transferout.invno,party.pname,party.city,party1.pname,Transferout.gross,Transferout.prodwisetax,Transferout.cashdiscount,Transferout.type,Transferout.csno,Transferout.autoinc  UNION ALL  SELECT INVDATE as invdate1,invno,pname,cty,spname,'0.00' AS  [GROSS VALUE1],'0.00' AS [SALE VALUE1],sum((Transferoutdetail.QUANTITY+Transferoutdetail.FREEQUANTITY)*netrate) as [COST VALUE1],'0.00' as PRODTAX,'0.00' as cdis " & ARG1 & "  ,type,csno,autoinc  from(SELECT Transferout.INVDATE, '" & n2 & "' +  Transferout.invno as invno,party.pname,party.city AS CTY,party1.pname as spname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, " & P_SRS & " as netrate, Transferoutdetail.recpos,'S1' as type,Transferout.csno,Transferout.autoinc  FROM ((( Transferoutdetail inner JOIN Transferout ON Transferout.invno=Transferoutdetail.invno)inner join party on Transferout.pcode=party.pcode)LEFT join party as party1 on Transferout.salespersonno=party1.pcode) inner JOIN stock ON (stock.PNO1=TransferoutDETAIL.PNO1 and stock.batchno = Transferoutdetail.batchno)  where Transferout.invdate between # " & P_Dt1 & "# and # " & P_Dt2 & " # group by Transferout.INVDATE, Transferout.invno,party.pname,party.city,party1.pname, Transferoutdetail.pno1, Transferoutdetail.QUANTITY, TransferoutDETAIL.FREEQUANTITY, Transferoutdetail.recpos,Transferout.type,Transferout.csno,Transferout.autoinc) group by invdate,invno,pname,cty,spname,type,csno,autoinc  " & st1 & st2 & " ) "
            End If

            RSP = Nothing
            RSP = New ADODB.Recordset
            ' This Open has no Err check; under Resume Next, a failure leaves the loop below with
            ' nothing to copy.
            RSP.Open(st, con, 3, -1)
            ' Two rows are added, leaving a blank spacer row before the totals row J. With 5
            ' bills, rows grows from 6 to 8, J is 7, row 6 stays blank and the label reads
            ' TOTAL:5, because J - 2 equals the bill count.
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            J = myform.MSHFlexGrid1.rows

            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            myform.MSHFlexGrid1.row = J
            myform.MSHFlexGrid1.col = 0
            ' Cell formatting applies to the current cell, so row and col are set before each
            ' colour and bold change.
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(J, 0, "TOTAL:" & Val(J - 2))

            I = 0
            I1 = 4
            Do While I < RSP.Fields.Count
                myform.MSHFlexGrid1.row = J
                myform.MSHFlexGrid1.col = I1
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(J, I1, RSP.Fields.Item(I).Value)
                I = I + 1
                I1 = I1 + 1
            Loop

            ' Adds one more blank row after the totals.
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            ' With m_check 0, moving column 7 to the end twice sends MARGIN VALUE and then Margin
            ' % (which has shifted into index 7) to the last two positions, and dropping two
            ' columns removes them. The totals cells move with their columns.
            If m_check = 0 Then
                myform.MSHFlexGrid1.set_ColPosition(7, myform.MSHFlexGrid1.get_cols() - 1)
                myform.MSHFlexGrid1.set_ColPosition(7, myform.MSHFlexGrid1.get_cols() - 1)
                myform.MSHFlexGrid1.set_cols(myform.MSHFlexGrid1.get_cols() - 2)
            End If
            ' Drops the last three columns, which at this point are the type, csno and autoinc
            ' fields that were only needed for sorting and grouping.
            myform.MSHFlexGrid1.set_cols(myform.MSHFlexGrid1.get_cols() - 3)
        End If

        ' Reached both when no rows are found and after a filled grid, so the progress window is
        ' closed in either case.
        pmsCloseProcess(ProcessID)
        ' The log entry uses the form title and at most the first 200 characters of the header
        ' text, together with the caller's connection string and operator.
        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        con.Close()
    End Function

#End Region
End Class
