Option Strict Off
Option Explicit On

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with a party-wise ageing grid for the party codes in P_TPROD1,
    ''' using its own ADO connection opened from constring. Unpaid opening items are listed
    ''' regardless of date. Sales, transfers, credit notes, receipts and journals are listed only
    ''' when dated from cdt1 to cdt2. C_TYPE = 1 also counts receipts and journals whose mop is not
    ''' 'C' and that are uncleared at their full amount, and deducts adjustments from sales.
    ''' letterformat = 0 shows the form and a progress window; any other value hides the form.
    ''' </summary>
    Public Sub AgeOutParty_g31122018(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, _
                                ByVal P_TPROD1 As Object, ByVal C_TYPE As Integer, ByVal h_cdt1 As Date, _
                                ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Int32 = 0)
        ' Any runtime error skips the failing statement and execution continues with the next one.
        ' A bad field or failed query therefore leaves cells empty instead of stopping the report.
        On Error Resume Next
        Dim AgeOutParty_conn1 As New ADODB.Connection
        AgeOutParty_conn1.Open(constring, "", "", -1)

        Dim mtotal1 As Double
        Dim mtotal2 As Double
        Dim mtotal3 As Double
        Dim no1 As Double

        Dim mprocid As Int32
        Dim mProcessCode As String
        Dim mflag As Integer
        Dim nflag As Integer

        Dim l As Double
        Dim AgeOutParty_dayryb_1 As Double
        Dim AgeOutParty_dayryb_2 As Double
        Dim AgeOutParty_dayryb_3 As Double
        Dim AgeOutParty_DUEDATE_G As Double
        Dim AgeOutParty_WRPY_G As Double
        Dim dayry As Double
        Dim AgeOutParty_dayryb_ As Double
        Dim AgeOutParty_dayrymb_ As Double
        Dim AgeOutParty_TODAY As System.DateTime
        Dim AgeOutParty_MDATE As System.DateTime
        Dim AgeOutParty_CDT1 As System.DateTime
        Dim AgeOutParty_CDT2 As System.DateTime
        Dim AgeOutParty_PCODE As Integer
        Dim AgeOutParty_D_FLAG As Integer
        Dim AgeOutParty_C_INC As Integer
        Dim AgeOutParty_no As Long
        Dim AgeOutParty_bal As Double
        Dim AgeOutParty_opbal As Double
        Dim a As Double
        Dim AgeOutParty_mno As Integer
        Dim AgeOutParty_DRAMOUNT As Double
        Dim AgeOutParty_CRAMOUNT As Double
        Dim AgeOutParty_TAMT1 As Double
        Dim AgeOutParty_MODAG As String
        Dim AgeOutParty_LAGE As Double
        Dim AgeOutParty_MON As Double
        Dim AgeOutParty_MINV As Double
        Dim ah As Integer
        Dim AgeOutParty_FN1 As Double
        Dim AgeOutParty_FN2 As Double
        Dim AgeOutParty_FN3 As Double
        Dim AgeOutParty_FN4 As Double
        Dim AgeOutParty_FN5 As Double
        Dim AgeOutParty_FN6 As Double
        Dim AgeOutParty_FN7 As Double
        Dim AgeOutParty_FN8 As Double
        Dim AgeOutParty_FN9 As Double
        Dim AgeOutParty_FN10 As Double
        Dim AgeOutParty_FN11 As Double
        Dim AgeOutParty_FN12 As Double
        Dim AgeOutParty_ROW1 As Integer
        Dim AgeOutParty_D1 As Date
        Dim AgeOutParty_D1FROM As Date
        Dim AgeOutParty_DAYR As Integer
        Dim AgeOutParty_OBJRESULT As Integer
        Dim T1, T2, FL1, FLG As String
        Dim AgeOutParty_HEAD(15) As String
        ' The first parameter row supplies the sale label, the age limits and the transfer label.
        ' G1 stays open until after the party loop because transfer rows read toutreportword from
        ' it.
        T2 = "SELECT * FROM [parameter]"
        Dim G1 As New ADODB.Recordset
        G1 = New ADODB.Recordset
        G1.Open(T2, AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If G1.RecordCount > 0 Then
            ' DBNull.ToString gives an empty string, so a null label also falls back to "SALE".
            ' Both sides of And are evaluated.
            If G1.Fields("salereportword").Value.ToString <> "" And Not IsDBNull(G1.Fields("salereportword").Value) Then
                FL1 = G1.Fields("salereportword").Value
            Else
                FL1 = "SALE"
            End If
        Else
            FL1 = "SALE"
        End If
        ah = 0
        mtotal1 = 0.0#
        mtotal2 = 0.0#
        Dim rs As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim rs2 As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset
        Dim RS5 As New ADODB.Recordset
        Dim rs7 As New ADODB.Recordset
        Dim rs8 As New ADODB.Recordset
        Dim rs9 As New ADODB.Recordset
        Dim rs10 As New ADODB.Recordset
        Dim rs11 As New ADODB.Recordset
        Dim rs12 As New ADODB.Recordset
        Dim rs13 As New ADODB.Recordset
        Dim rs14 As New ADODB.Recordset
        Dim rs15 As New ADODB.Recordset

        ' There are twelve columns, 0 to 11, matching HEAD(1) to HEAD(12). HEAD(0) and HEAD(13) to
        ' HEAD(15) are not used.
        AgeOutParty_ROW1 = 12

        ' Row 0 is the fixed heading row, and party blocks start at row 2.
        myform.MSHFlexGrid1.Rows = 7
        myform.MSHFlexGrid1.set_Cols(AgeOutParty_ROW1)
        myform.MSHFlexGrid1.fixedRows = 1
        If (letterformat = 0) Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.Label3.Font = New Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.Text = "|| Party Age Wise Outstanding Analysis ||"
        ' The "As On" date is the run day, the same date the ages below are measured to.
        myform.Label3.Text = "Party Age Wise OutStanding Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy") & " As On: " & Format(Now.Date, "dd/MM/yy")


        Dim StrCode As String
        Dim icount As Integer
        Dim ab As Double
        Dim ac As Double
        Dim SL As Double
        Dim pcode As Integer
        Dim pcode2 As Integer
        Dim opbal As Double
        Dim dramt As Double
        Dim INO As Double
        Dim CLBAL As Double
        Dim DTMAIN As Date
        Dim T3 As String
        Dim saleword As String
        Dim PCODE1 As String
        Dim GRPNO As Integer
        Dim cr As Double
        Dim FILLROW As Integer
        Dim R As Double
        Dim SX As Integer
        Dim SX1 As Long
        Dim CRAMT As Double
        Dim RSA As New ADODB.Recordset
        Dim MONEYAMT As Double
        Dim MONEYADJ As Double
        Dim drbalamt As Double
        Dim NO2 As String
        Dim Tot_CREDITAMT As Double

        ' The band limits come from the parameter row and also build the headings. Limits of 30,
        ' 60 and 90 give "30 DAYS", "31-60 DAYS", "61-90 DAYS" and "> 90 DAYS". Str puts a leading
        ' space before non-negative numbers, hence the trims.
        AgeOutParty_dayryb_1 = CDbl(G1.Fields("outstandingage1").Value)
        AgeOutParty_dayryb_2 = CDbl(G1.Fields("outstandingage2").Value)
        AgeOutParty_dayryb_3 = CDbl(G1.Fields("outstandingage3").Value)

        AgeOutParty_HEAD(1) = "PARTY INFO"
        AgeOutParty_HEAD(2) = "NO"
        AgeOutParty_HEAD(3) = "AMT"
        AgeOutParty_HEAD(4) = "DATE"
        AgeOutParty_HEAD(5) = "LR DATE"
        AgeOutParty_HEAD(6) = "DUE DATE"
        AgeOutParty_HEAD(7) = LTrim(RTrim(Str(AgeOutParty_dayryb_1))) & " DAYS"
        AgeOutParty_HEAD(8) = LTrim(RTrim(Str(AgeOutParty_dayryb_1 + 1))) & "-" & LTrim(RTrim(Str(AgeOutParty_dayryb_2))) & " DAYS"
        AgeOutParty_HEAD(9) = LTrim(RTrim(Str(AgeOutParty_dayryb_2 + 1))) & "-" & LTrim(RTrim(Str(AgeOutParty_dayryb_3))) & " DAYS"
        AgeOutParty_HEAD(10) = "> " & LTrim(RTrim(Str(AgeOutParty_dayryb_3))) & " DAYS"
        AgeOutParty_HEAD(11) = "TOTAL"
        AgeOutParty_HEAD(12) = "NARRATION"
        ' ah is borrowed here as the column index; it is set to 6 before the party loop.
        For ah = 0 To 11
            myform.MSHFlexGrid1.set_TextMatrix(0, ah, AgeOutParty_HEAD(ah + 1))
        Next ah
        myform.MSHFlexGrid1.set_ColWidth(0, 4000)
        myform.MSHFlexGrid1.set_ColWidth(1, 1500)
        myform.MSHFlexGrid1.set_ColWidth(2, 1500)
        myform.MSHFlexGrid1.set_ColWidth(3, 1100)
        myform.MSHFlexGrid1.set_ColWidth(4, 1100)
        myform.MSHFlexGrid1.set_ColWidth(5, 1100)
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)

        myform.MSHFlexGrid1.set_ColWidth(8, 1500)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColWidth(11, 3000)
        ' Alignment 1 is left-centre for text columns. 1 + 6 = 7 is right-centre for the amount
        ' columns 2 and 6 to 10.
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1 + 6)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1 + 6)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 1 + 6)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 1 + 6)
        myform.MSHFlexGrid1.set_ColAlignment(7, 1 + 6)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 1 + 6)
        myform.MSHFlexGrid1.set_ColAlignment(8, 1 + 6)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 1 + 6)
        myform.MSHFlexGrid1.set_ColAlignment(9, 1 + 6)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 1 + 6)
        myform.MSHFlexGrid1.set_ColAlignment(10, 1 + 6)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 1 + 6)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
        AgeOutParty_mno = 2

        ' P_TPROD1 is inserted verbatim into IN (...), so it must be a non-empty, comma-separated
        ' list of numeric party codes. The LEFT JOIN keeps parties that have no district row.
        StrCode = "SELECT PARTY.*,DISTRICT.districtname" & _
                " FROM (PARTY LEFT JOIN district ON district.districtno=party.partydistrict)" & _
                " WHERE PARTY.PCODE IN (" & P_TPROD1 & ") ORDER BY PNAME "

        rs2 = New ADODB.Recordset
        rs2.Open(StrCode, AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' With no matching party the method goes straight to the closing steps here with only the
        ' headings filled, before the progress window.
        If rs2.RecordCount = 0 Then GoTo AgeOutParty_Done
        ' Starting ah at 6 keeps the padding step from firing on the first party. After that, ah
        ' counts the detail rows written for the party just finished.
        ah = 6
        AgeOutParty_bal = 0.0#
        rs2.MoveFirst()
        Dim utyy As Int64
        utyy = rs2.RecordCount
        Dim istg As String
        Do While Not rs2.EOF
            ' Each party block needs six rows: five yellow info rows in column 0 plus room below
            ' them. When the previous party wrote fewer than five detail rows, rows are added here
            ' and the start moves down. Example: a block starting on row 2 with two details puts
            ' its total on row 4 and leaves mno at 5. Padding by 3 then starts the next party on
            ' row 8, clear of the info rows on 2 to 6.
            If ah < 5 Then
                AgeOutParty_mno = AgeOutParty_mno + (5 - ah)
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + (5 - ah)
            End If
            ah = 0
            ' Only the on-screen mode drives the progress window. The first party
            ' (AbsolutePosition 1) creates it, and later parties check it for cancellation. In the
            ' hidden mode mprocid stays 0 and istg stays unset, yet the loops below still pass
            ' them to pmsProcessStatus.
            If letterformat = 0 Then
                Dim istr As Integer
                istr = rs2.AbsolutePosition
                Dim copyposition As Long
                copyposition = istr
                istg = "OutStanding AgeWise Party From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(copyposition) = 1 Then
                    mprocid = pmsSetProcess("Please Wait !!! Preparing Report.....", istg)
                Else
                    ' A True status abandons the report at once. The grid is left partly filled
                    ' and only the closing steps at the end are run.
                    If pmsProcessStatus(mprocid, "") Then GoTo AgeOutParty_Done
                End If
                mProcessCode = "Gathering Information....."
            End If

            AgeOutParty_PCODE = rs2.Fields("PCODE").Value
            a = 0
            ' Opening items of type 'Distribution' with paid below dramount are debits still owed.
            ' 'Credit' items with paid below cramount are credits still to be adjusted. Both are
            ' listed before the day walk, whatever their date.
            StrCode = "select openingbalance.* from openingbalance where paid < dramount and type = 'Distribution' and pcode = " & LTrim(Str(AgeOutParty_PCODE)) & " order by date,no1"
            rs8 = New ADODB.Recordset
            rs8.Open(StrCode, AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            StrCode = "select openingbalance.* from openingbalance where paid < cramount and type = 'Credit' and pcode = " & LTrim(Str(AgeOutParty_PCODE)) & " order by date,no1"
            rs9 = New ADODB.Recordset
            rs9.Open(StrCode, AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' Sales qualify while paid is below gross. Ordering by invdate and autoinc fixes the
            ' row order within a day.
            StrCode = "select sale.* from sale where paid < gross  and pcode = " & LTrim(Str(AgeOutParty_PCODE)) & " order by [invdate],[autoinc]"
            RS5 = New ADODB.Recordset
            RS5.Open(StrCode, AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' Unlike sales and transfers, credit notes are selected when paid differs from gross
            ' in either direction.
            StrCode = "select credit.* from credit where paid <> gross and pcode = " & LTrim(Str(AgeOutParty_PCODE)) & " order by [creditdate],val(creditno)"
            rs7 = New ADODB.Recordset
            rs7.Open(StrCode, AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            T3 = "select transferout.* from transferout where paid < gross and pcode = " & LTrim(Str(AgeOutParty_PCODE)) & " Order by [invdate],val(invno)"
            rs3 = New ADODB.Recordset
            rs3.Open(T3, AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' These are receipts with an unpaid remainder. With C_TYPE = 1, the UNION adds
            ' receipts whose mop is not 'C' and that are uncleared or partly unpaid. UNION drops
            ' rows matched by both halves, and the ORDER BY appended at open time sorts the
            ' combined result.
            StrCode = "select moneydetail.*, money.mop, money.cleardate FROM moneydetail " & _
                         "LEFT JOIN [money] ON money.mno=moneydetail.mno " & _
                         "where paid < cramount and pcode = " & LTrim(Str(AgeOutParty_PCODE))

            If C_TYPE = 1 Then
                StrCode = StrCode & " UNION SELECT moneydetail.*, [money].mop, [money].cleardate  FROM moneydetail LEFT JOIN [money] ON [money].mno=moneydetail.mno  WHERE [money].mop<>'C' AND ([money].cleardate is null or moneydetail.paid < moneydetail.cramount) and moneydetail.pcode = " & Trim(Str(AgeOutParty_PCODE))
            End If
            rs4 = New ADODB.Recordset
            rs4.Open(StrCode & " order by moneydetail.[mdate],moneydetail.mno", AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            StrCode = ""
            ' JOURNALdetail is read twice: Dr rows into rs13 and Cr rows into rs1. With C_TYPE =
            ' 1, each adds uncleared or partly unpaid entries whose mop is not 'C'.
            StrCode = "select journaldetail.*, JOURNAL.mop, JOURNAL.cleardate FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno where (paid < dramount)and acctype='Dr' and pcode = " & LTrim(Str(AgeOutParty_PCODE)) & " "
            If C_TYPE = 1 Then
                StrCode = StrCode & " UNION SELECT JOURNALdetail.*, JOURNAL.mop, JOURNAL.cleardate FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno WHERE mop<>'C' AND " & _
                        "(cleardate is NULL OR paid < DRamount)and acctype='Dr' and pcode = " & LTrim(Str(AgeOutParty_PCODE))
            End If
            rs13 = New ADODB.Recordset
            rs13.Open(StrCode & " order by JOURNALDETAIL.[mdate],JOURNALDETAIL.mno", AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            StrCode = "select journaldetail.*, JOURNAL.mop, JOURNAL.cleardate FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno where (paid < cramount)and acctype='Cr' and pcode = " & LTrim(Str(AgeOutParty_PCODE)) & " "
            If C_TYPE = 1 Then
                StrCode = StrCode & " UNION SELECT JOURNALdetail.*, JOURNAL.mop, JOURNAL.cleardate FROM JOURNALdetail LEFT JOIN JOURNAL ON JOURNAL.mno=JOURNALdetail.mno WHERE mop<>'C' AND " & _
                        "(cleardate is NULL OR paid < CRamount)and acctype='Cr' and pcode = " & LTrim(Str(AgeOutParty_PCODE))
            End If
            rs1 = New ADODB.Recordset
            rs1.Open(StrCode & " order by JOURNALDETAIL.[mdate],JOURNALDETAIL.mno", AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' MJOURNALdetail has no acctype filter; a row qualifies for rs12 by its dramount and
            ' for rs10 by its cramount. Both branches end with a space because the ORDER BY
            ' appended when opening rs12 has none in front.
            StrCode = "select MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate FROM MJOURNALdetail LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno where (paid < dramount) and pcode = " & LTrim(Str(AgeOutParty_PCODE)) & " "
            If C_TYPE = 1 Then
                StrCode = StrCode & " UNION SELECT MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate FROM MJOURNALdetail " & _
                     "LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno " & _
                     "WHERE mop<>'C' AND (cleardate is NULL OR paid < DRamount) and pcode = " & LTrim(Str(AgeOutParty_PCODE)) & " "
            End If
            rs12 = New ADODB.Recordset
            rs12.Open(StrCode & "order by MJOURNALDETAIL.[mdate],MJOURNALDETAIL.mno", AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            StrCode = "select MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate FROM MJOURNALdetail LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno where (paid < cramount) and pcode = " & LTrim(Str(AgeOutParty_PCODE)) & " "
            If C_TYPE = 1 Then
                StrCode = StrCode & " UNION SELECT MJOURNALdetail.*, MJOURNAL.mop, MJOURNAL.cleardate FROM MJOURNALdetail " & _
                     "LEFT JOIN MJOURNAL ON MJOURNAL.mno=MJOURNALdetail.mno " & _
                     "WHERE mop<>'C' AND (cleardate is NULL OR paid < CRamount) and pcode = " & LTrim(Str(AgeOutParty_PCODE)) & " "
            End If
            rs10 = New ADODB.Recordset
            rs10.Open(StrCode & " order by MJOURNALDETAIL.[mdate],MJOURNALDETAIL.mno", AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' mn keeps any time of day carried by cdt1. The equality tests against document dates
            ' below only match when both sides agree exactly, so cdt1 is expected to be a bare
            ' date.
            Dim mn As Date
            mn = cdt1
            ' ML and AMT1 in the journal loops below are these same variables, because VB names
            ' are case-insensitive. Each MJOURNAL row starts ML at 0.
            Dim ml As Double
            Dim Amt1 As Double
            Dim Amt2 As Double
            Dim Amt3 As Double
            ' Locals declared inside the party loop keep their values from the previous pass in
            ' VB.NET. That is why the totals are zeroed here for each party; without these resets
            ' one party's totals would carry into the next. AMT9, AMT110, AMT12 and AMT14 hold the
            ' four age bands (columns 6 to 9), and AMT16 holds the total column 10.
            Dim AMT9, AMT110, AMT12, AMT14, AMT16, AMT18 As Double
            Amt2 = 0.0#
            AMT9 = 0.0#
            AMT110 = 0.0#
            AMT12 = 0.0#
            AMT14 = 0.0#
            AMT16 = 0.0#

            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            myform.MSHFlexGrid1.Row = AgeOutParty_mno
            myform.MSHFlexGrid1.Col = 0
            ' Column 0 of rows mno to mno+4 holds the party info in yellow. Detail rows written
            ' from mno onward share those rows in columns 1 to 11.
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            Dim CNAME1, CNAME2 As String
            CNAME1 = ""
            CNAME1 = "NAME: " + rs2.Fields("pname").Value
            CNAME1 = CNAME1 + ", " + rs2.Fields("city").Value
            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 0, CNAME1)
            myform.MSHFlexGrid1.Row = AgeOutParty_mno + 1
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno + 1, 0, "HQtr: " + rs2.Fields("districtname").Value)

            myform.MSHFlexGrid1.Row = AgeOutParty_mno + 2
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno + 2, 0, "PH :" + rs2.Fields("phone1").Value + "," + rs2.Fields("phone2").Value)
            AgeOutParty_opbal = ReturnBalance(AgeOutParty_PCODE, cdt1, constring)
            myform.MSHFlexGrid1.Row = AgeOutParty_mno + 3
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            ' "########0.00" gives two decimals without grouping, so 1234.5 shows as "1234.50".
            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno + 3, 0, "OP BALA: " & Format(AgeOutParty_opbal, "########0.00"))
            ' This variable is reused for the closing balance below.
            AgeOutParty_opbal = 0.0#

            ' The closing balance is read with the day after cdt2, the same way the opening
            ' balance is read with cdt1.
            AgeOutParty_opbal = ReturnBalance(AgeOutParty_PCODE, cdt2.AddDays(1), constring)
            myform.MSHFlexGrid1.Row = AgeOutParty_mno + 4
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno + 4, 0, "CL BALA: " & Format(AgeOutParty_opbal, "########0.00"))

            ' MoveFirst raises an error on an empty recordset, hence the guard. A freshly opened
            ' recordset already sits on its first row.
            If rs8.RecordCount > 0 Then rs8.MoveFirst()
            Do While Not rs8.EOF
                If pmsProcessStatus(mprocid, istg) Then

                    GoTo AgeOutParty_Done
                Else
                    AgeOutParty_D_FLAG = 0
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    ' A narration starting with "@" swaps the texts. Column 1 shows the narration
                    ' without the "@", and the narration column shows the "O-Dist.-" number
                    ' instead.
                    If Mid(LTrim(RTrim(rs8.Fields("narration").Value)), 1, 1) <> "@" Then
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 1, "O-Dist.-" & LTrim(rs8.Fields("no1").Value))
                    Else
                        AgeOutParty_D_FLAG = 1
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 1, Mid(LTrim(rs8.Fields("narration").Value), 2))
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 2, Format(rs8.Fields("dramount").Value, "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 3, Format(rs8.Fields("date").Value, "dd/MM/yy"))    '' date
                    myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 5, Format(rs8.Fields("duedate").Value, "dd/MM/yy"))    '' duedate

                    dayry = 0
                    ' Age runs from the document date to today, not to cdt2. The same data
                    ' therefore ages differently on different run days.
                    dayry = DateDiff(DateInterval.Day, rs8.Fields("date").Value, Date.Today)
                    ' Upper bounds are inclusive. With limits of 30, 60 and 90, an age of 30 goes
                    ' to column 6, 31 to column 7, 90 to column 8 and 91 to column 9. The limits
                    ' must ascend; if outstandingage2 is not above outstandingage1, column 7 can
                    ' never receive a row.
                    If dayry <= AgeOutParty_dayryb_1 Then
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 6, Format((rs8.Fields("dramount").Value - rs8.Fields("paid").Value), "########0.00"))
                        AMT9 = AMT9 + Val(rs8.Fields("dramount").Value) - Val(rs8.Fields("paid").Value)
                    ElseIf dayry > AgeOutParty_dayryb_1 And dayry <= AgeOutParty_dayryb_2 Then
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 7, Format((rs8.Fields("dramount").Value - rs8.Fields("paid").Value), "########0.00"))
                        AMT110 = AMT110 + Val(rs8.Fields("dramount").Value) - Val(rs8.Fields("paid").Value)
                    ElseIf dayry > AgeOutParty_dayryb_2 And dayry <= AgeOutParty_dayryb_3 Then
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 8, Format((rs8.Fields("dramount").Value - rs8.Fields("paid").Value), "########0.00"))
                        AMT12 = AMT12 + Val(rs8.Fields("dramount").Value) - Val(rs8.Fields("paid").Value)
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 9, Format((rs8.Fields("dramount").Value - rs8.Fields("paid").Value), "########0.00"))
                        AMT14 = AMT14 + Val(rs8.Fields("dramount").Value) - Val(rs8.Fields("paid").Value)
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 10, Format((rs8.Fields("dramount").Value - rs8.Fields("paid").Value), "########0.00"))
                    AMT16 = AMT16 + Val(rs8.Fields("dramount").Value) - Val(rs8.Fields("paid").Value)


                    If AgeOutParty_D_FLAG = 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 11, rs8.Fields("narration").Value)
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 11, "O-Dist.-" & LTrim(rs8.Fields("no1").Value))
                    End If
                End If

                ah = ah + 1
                AgeOutParty_mno = AgeOutParty_mno + 1
                rs8.MoveNext()

            Loop

            If Not IsNothing(rs8) Then
                If rs8.State = 1 Then rs8.Close()
                rs8 = Nothing
            End If
            If rs9.RecordCount > 0 Then rs9.MoveFirst()
            Do While Not rs9.EOF
                If pmsProcessStatus(mprocid, istg) Then GoTo AgeOutParty_Done
                AgeOutParty_D_FLAG = 0
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                ' A null narration is checked first here because the next branch applies Mid and
                ' LTrim to it.
                If IsDBNull(rs9.Fields("narration").Value) Then
                    myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 1, "O-Credit-" & LTrim(rs9.Fields("no1").Value))
                Else
                    If Mid(LTrim(RTrim(rs9.Fields("narration").Value)), 1, 1) <> "@" Then
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 1, "O-Credit-" & LTrim(rs9.Fields("no1").Value))
                    Else
                        AgeOutParty_D_FLAG = 1
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 1, Mid(LTrim(rs9.Fields("narration").Value), 2))
                    End If
                End If
                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 2, Format(rs9.Fields("cramount").Value, "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 3, Format(rs9.Fields("date").Value, "dd/MM/yy"))    '' date
                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 5, Format(rs9.Fields("duedate").Value, "dd/MM/yy"))    '' duedate
                dayry = 0
                dayry = DateDiff(DateInterval.Day, rs9.Fields("date").Value, Date.Today)
                If dayry <= AgeOutParty_dayryb_1 Then
                    ' Opening credits and credit notes are shown and summed as negatives, so they
                    ' reduce the band they age into.
                    myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 6, Format((rs9.Fields("cramount").Value - rs9.Fields("paid").Value) * -1, "########0.00"))
                    AMT9 = AMT9 - (Val(rs9.Fields("cramount").Value) - Val(rs9.Fields("paid").Value))
                ElseIf dayry > AgeOutParty_dayryb_1 And dayry <= AgeOutParty_dayryb_2 Then
                    myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 7, Format((rs9.Fields("cramount").Value - rs9.Fields("paid").Value) * -1, "########0.00"))
                    AMT110 = AMT110 - (Val(rs9.Fields("cramount").Value) - Val(rs9.Fields("paid").Value))
                ElseIf dayry > AgeOutParty_dayryb_2 And dayry <= AgeOutParty_dayryb_3 Then
                    myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 8, Format((rs9.Fields("cramount").Value - rs9.Fields("paid").Value) * -1, "########0.00"))
                    AMT12 = AMT12 - (Val(rs9.Fields("cramount").Value) - Val(rs9.Fields("paid").Value))
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 9, Format((rs9.Fields("cramount").Value - rs9.Fields("paid").Value) * -1, "########0.00"))
                    AMT14 = AMT14 - (Val(rs9.Fields("cramount").Value) - Val(rs9.Fields("paid").Value))
                End If
                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 10, Format((rs9.Fields("cramount").Value - rs9.Fields("paid").Value) * -1, "########0.00"))
                AMT16 = AMT16 - (Val(rs9.Fields("cramount").Value) - Val(rs9.Fields("paid").Value))
                If AgeOutParty_D_FLAG = 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 11, rs9.Fields("narration").Value)
                Else
                    myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 11, "O-Credit-" & LTrim(rs9.Fields("no1").Value))
                End If
                ah = ah + 1
                AgeOutParty_mno = AgeOutParty_mno + 1
                rs9.MoveNext()
            Loop
            If Not IsNothing(rs9) Then
                If rs9.State = 1 Then rs9.Close()
                rs9 = Nothing
            End If

            ' This walks day by day from cdt1 to cdt2 inclusive. Every recordset is rewound and
            ' fully rescanned for each day, and only rows whose date equals mn are written. Output
            ' is therefore grouped by day, and within a day by sales, transfers, credit notes,
            ' receipts, Dr journals, Cr journals, then the two MJOURNAL sets. Cost grows with days
            ' times rows: 365 days over 200 open sales is 73,000 row visits for sales alone.
            ' Documents dated outside the range are never shown.
            Do Until mn > cdt2

                If RS5.RecordCount > 0 Then RS5.MoveFirst()
                Do Until RS5.EOF
                    If pmsProcessStatus(mprocid, istg) Then GoTo AgeOutParty_Done

                    ' Date values are compared exactly, so a stored time of day would keep the row
                    ' out of every day.
                    If RS5.Fields("invdate").Value = mn Then
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 1, FL1 & "-" & LTrim(RS5.Fields("invno").Value))
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 2, Format(RS5.Fields("gross").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 3, Format(RS5.Fields("invdate").Value, "dd/MM/yy"))    '' date
                        If IsDBNull(RS5.Fields("lrdate").Value) = False Then
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 4, Format(RS5.Fields("lrdate").Value, "dd/MM/yy"))
                        End If
                        If IsDBNull(RS5.Fields("duedate").Value) = False Then
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 5, Format(RS5.Fields("duedate").Value, "dd/MM/yy"))    '' duedate
                        End If

                        ' With C_TYPE = 1, the open sale amount is further reduced by the sum of
                        ' adjustvalue amounts whose tono is this invoice number, limited by the
                        ' receipt conditions in the WHERE clause. SUM over no rows gives null,
                        ' which becomes 0 here. Quotes in invno are doubled so the number stays
                        ' one SQL literal.
                        If C_TYPE = 1 Then
                            StrCode = "SELECT sum(adjustvalue.amount)as amount" & _
                                    " FROM (adjustvalue LEFT JOIN [money] ON money.mno=adjustvalue.fromno)" & _
                                    " LEFT JOIN moneydetail ON money.mno=moneydetail.mno" & _
                                    " WHERE money.mop<>'c' and money.cleardate is null and moneydetail.pcode=" & RS5.Fields("pcode").Value & " and adjustvalue.tono='" & _
                                    Replace(RS5.Fields("invno").Value & "", "'", "''") & "'"
                            RSA = New ADODB.Recordset
                            RSA.Open(StrCode, AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                            If Not IsDBNull(RSA.Fields("amount").Value) Then
                                MONEYADJ = CDbl(RSA.Fields("amount").Value)
                            Else
                                MONEYADJ = 0.0#
                            End If
                            If Not IsNothing(RSA) Then
                                If RSA.State = 1 Then RSA.Close()
                                RSA = Nothing
                            End If
                        Else
                            MONEYADJ = 0.0#
                        End If
                        dayry = 0
                        dayry = DateDiff(DateInterval.Day, RS5.Fields("invdate").Value, Date.Today)


                        If dayry <= AgeOutParty_dayryb_1 Then
                            ' Example: gross 1000, paid 300 and MONEYADJ 200 put 500.00 in both
                            ' the band column and column 10.
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 6, Format(Val(RS5.Fields("gross").Value) - Val(RS5.Fields("paid").Value) - Val(MONEYADJ), "########0.00"))
                            AMT9 = AMT9 + Val(RS5.Fields("gross").Value) - Val(RS5.Fields("paid").Value) - Val(MONEYADJ)

                        ElseIf dayry > AgeOutParty_dayryb_1 And dayry <= AgeOutParty_dayryb_2 Then
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 7, Format(Val(RS5.Fields("gross").Value) - Val(RS5.Fields("paid").Value) - Val(MONEYADJ), "########0.00"))
                            AMT110 = AMT110 + Val(RS5.Fields("gross").Value) - Val(RS5.Fields("paid").Value) - Val(MONEYADJ)

                        ElseIf dayry > AgeOutParty_dayryb_2 And dayry <= AgeOutParty_dayryb_3 Then
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 8, Format(Val(RS5.Fields("gross").Value) - Val(RS5.Fields("paid").Value) - Val(MONEYADJ), "########0.00"))
                            AMT12 = AMT12 + Val(RS5.Fields("gross").Value) - Val(RS5.Fields("paid").Value) - Val(MONEYADJ)

                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 9, Format(Val(RS5.Fields("gross").Value) - Val(RS5.Fields("paid").Value) - Val(MONEYADJ), "########0.00"))
                            AMT14 = AMT14 + Val(RS5.Fields("gross").Value) - Val(RS5.Fields("paid").Value) - Val(MONEYADJ)

                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 10, Format(Val(RS5.Fields("gross").Value) - Val(RS5.Fields("paid").Value) - Val(MONEYADJ), "########0.00"))
                        AMT16 = AMT16 + Val(RS5.Fields("gross").Value) - Val(RS5.Fields("paid").Value) - Val(MONEYADJ)

                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 11, RS5.Fields("remarks").Value)
                        ah = ah + 1
                        AgeOutParty_mno = AgeOutParty_mno + 1

                    End If
                    RS5.MoveNext()
                Loop


                If rs3.RecordCount > 0 Then rs3.MoveFirst()
                Do Until rs3.EOF
                    If pmsProcessStatus(mprocid, istg) Then GoTo AgeOutParty_Done

                    If rs3.Fields("invdate").Value = mn Then
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        ' The transfer label has no fallback like FL1; it is read from G1 for
                        ' every row.
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 1, G1.Fields("toutreportword").Value + "-" + LTrim(rs3.Fields("invno").Value))
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 2, Format(rs3.Fields("gross").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 3, Format(rs3.Fields("invdate").Value, "dd/MM/yy"))    '' date
                        If IsDBNull(rs3.Fields("lrdate").Value) = False Then
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 4, Format(rs3.Fields("lrdate").Value, "dd/MM/yy"))
                        End If
                        If IsDBNull(rs3.Fields("duedate").Value) = False Then
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 5, Format(rs3.Fields("duedate").Value, "dd/MM/yy"))    '' duedate
                        End If

                        dayry = 0
                        dayry = DateDiff(DateInterval.Day, rs3.Fields("invdate").Value, Date.Today)

                        If dayry <= AgeOutParty_dayryb_1 Then
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 6, Format(Val(rs3.Fields("gross").Value) - Val(rs3.Fields("paid").Value), "########0.00"))
                            AMT9 = AMT9 + Val(rs3.Fields("gross").Value) - Val(rs3.Fields("paid").Value)

                        ElseIf dayry > AgeOutParty_dayryb_1 And dayry <= AgeOutParty_dayryb_2 Then
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 7, Format(Val(rs3.Fields("gross").Value) - Val(rs3.Fields("paid").Value), "########0.00"))
                            AMT110 = AMT110 + Val(rs3.Fields("gross").Value) - Val(rs3.Fields("paid").Value)

                        ElseIf dayry > AgeOutParty_dayryb_2 And dayry <= AgeOutParty_dayryb_3 Then
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 8, Format(Val(rs3.Fields("gross").Value) - Val(rs3.Fields("paid").Value), "########0.00"))
                            AMT12 = AMT12 + Val(rs3.Fields("gross").Value) - Val(rs3.Fields("paid").Value)
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 9, Format(Val(rs3.Fields("gross").Value) - Val(rs3.Fields("paid").Value), "########0.00"))
                            AMT14 = AMT14 + Val(rs3.Fields("gross").Value) - Val(rs3.Fields("paid").Value)

                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 10, Format(Val(rs3.Fields("gross").Value) - Val(rs3.Fields("paid").Value), "########0.00"))
                        AMT16 = AMT16 + Val(rs3.Fields("gross").Value) - Val(rs3.Fields("paid").Value)

                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 11, rs3.Fields("remarks").Value)

                        AgeOutParty_mno = AgeOutParty_mno + 1
                        ah = ah + 1
                    End If
                    rs3.MoveNext()
                Loop

                If rs7.RecordCount > 0 Then rs7.MoveFirst()
                Do Until rs7.EOF
                    If pmsProcessStatus(mprocid, istg) Then GoTo AgeOutParty_Done
                    If rs7.Fields("creditdate").Value = mn Then
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        ' Str adds a leading space to a non-negative creditno, and the trims
                        ' remove it.
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 1, "Credit-" & LTrim(RTrim(Str(rs7.Fields("creditno").Value))))
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 2, Format(rs7.Fields("gross").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 3, Format(rs7.Fields("creditdate").Value, "dd/MM/yy"))    '' date

                        dayry = 0
                        dayry = DateDiff(DateInterval.Day, rs7.Fields("creditdate").Value, Date.Today)

                        If dayry <= AgeOutParty_dayryb_1 Then
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 6, Format((Val(rs7.Fields("gross").Value) - Val(rs7.Fields("paid").Value)) * -1, "########0.00"))
                            AMT9 = AMT9 - (Val(rs7.Fields("gross").Value) - Val(rs7.Fields("paid").Value))

                        ElseIf dayry > AgeOutParty_dayryb_1 And dayry <= AgeOutParty_dayryb_2 Then
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 7, Format((Val(rs7.Fields("gross").Value) - Val(rs7.Fields("paid").Value)) * -1, "########0.00"))
                            AMT110 = AMT110 - (Val(rs7.Fields("gross").Value) - Val(rs7.Fields("paid").Value))

                        ElseIf dayry > AgeOutParty_dayryb_2 And dayry <= AgeOutParty_dayryb_3 Then
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 8, Format((Val(rs7.Fields("gross").Value) - Val(rs7.Fields("paid").Value)) * -1, "########0.00"))
                            AMT12 = AMT12 - (Val(rs7.Fields("gross").Value) - Val(rs7.Fields("paid").Value))

                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 9, Format((Val(rs7.Fields("gross").Value) - Val(rs7.Fields("paid").Value)) * -1, "########0.00"))
                            AMT14 = AMT14 - (Val(rs7.Fields("gross").Value) - Val(rs7.Fields("paid").Value))

                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 10, Format((Val(rs7.Fields("gross").Value) - Val(rs7.Fields("paid").Value)) * -1, "########0.00"))
                        AMT16 = AMT16 - (Val(rs7.Fields("gross").Value) - Val(rs7.Fields("paid").Value))

                        myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 11, rs7.Fields("remarks").Value)
                        ah = ah + 1
                        AgeOutParty_mno = AgeOutParty_mno + 1
                    End If
                    rs7.MoveNext()
                Loop

                ' Receipts and all journal rows go to column 6 whatever their age. Only opening
                ' items, sales, transfers and credit notes are spread across the age bands.
                If rs4.RecordCount > 0 Then rs4.MoveFirst()
                Do While Not rs4.EOF
                    If pmsProcessStatus(mprocid, istg) Then GoTo AgeOutParty_Done
                    If rs4.Fields("mdate").Value = mn Then
                        If rs4.Fields("pcode").Value = AgeOutParty_PCODE Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 1, "Money-" & LTrim(rs4.Fields("mno").Value))
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 2, Format(rs4.Fields("cramount").Value, "########0.00"))
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 3, Format(mn, "dd/MM/yy"))    '' date
                            ' Under C_TYPE = 1, uncleared receipts whose mop is not 'C' count at
                            ' their full cramount, with paid ignored. Example: cramount 500 and
                            ' paid 200 give -300.00 normally, or -500.00 when uncleared.
                            If IsDBNull(rs4.Fields("cleardate").Value) And rs4.Fields("mop").Value.ToString <> "C" And C_TYPE = 1 Then
                                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 6, Format(Val(rs4.Fields("cramount").Value) * -1, "########0.00"))

                                AMT9 = AMT9 + Val(rs4.Fields("cramount").Value) * -1

                                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 10, Format(Val(rs4.Fields("cramount").Value) * -1, "########0.00"))

                                AMT16 = AMT16 - Val(rs4.Fields("cramount").Value)
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 6, Format((Val(rs4.Fields("cramount").Value) - Val(rs4.Fields("paid").Value)) * -1, "########0.00"))

                                AMT9 = AMT9 + (Val(rs4.Fields("cramount").Value) - Val(rs4.Fields("paid").Value)) * -1

                                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 10, Format((Val(rs4.Fields("cramount").Value) - Val(rs4.Fields("paid").Value)) * -1, "########0.00"))

                                AMT16 = AMT16 - (Val(rs4.Fields("cramount").Value) - Val(rs4.Fields("paid").Value))
                            End If

                            ' If no MONEY header matches, reading its narration fails and is
                            ' skipped, leaving column 11 empty.
                            StrCode = "SELECT [MONEY].* FROM [MONEY] WHERE MNO ='" & Replace(rs4.Fields("mno").Value & "", "'", "''") & "'"
                            rs = New ADODB.Recordset
                            rs.Open(StrCode, AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 11, rs.Fields("narration").Value)
                            If Not IsNothing(rs) Then
                                If rs.State = 1 Then rs.Close()
                                rs = Nothing
                            End If
                            AgeOutParty_mno = AgeOutParty_mno + 1
                            ah = ah + 1
                        End If
                    End If
                    rs4.MoveNext()
                Loop

                Amt3 = 0.0#
                If rs13.RecordCount > 0 Then rs13.MoveFirst()
                Do While Not rs13.EOF
                    If pmsProcessStatus(mprocid, istg) Then GoTo AgeOutParty_Done
                    DTMAIN = rs13.Fields("mdate").Value
                    If rs13.Fields("mdate").Value = mn Then
                        If rs13.Fields("pcode").Value = AgeOutParty_PCODE Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 3, Format(mn, "dd/MM/yy"))    '' date
                            NO2 = rs13.Fields("mno").Value
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 1, "Journal-" & LTrim(rs13.Fields("mno").Value))
                            ' Column 2 here shows the open journal amount, not the full entry
                            ' amount as for sales. Under C_TYPE = 1, uncleared entries whose mop
                            ' is not 'C' count in full.
                            MONEYAMT = Val(rs13.Fields("paid").Value)
                            If Val(rs13.Fields("dramount").Value) > 0 Then
                                If IsDBNull(rs13.Fields("cleardate").Value) And rs13.Fields("mop").Value <> "C" And C_TYPE = 1 Then
                                    ML = rs13.Fields("dramount").Value
                                Else
                                    ML = Val(rs13.Fields("dramount").Value) - MONEYAMT
                                End If

                                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 2, Format(ML, "########0.00"))
                            End If
                            AMT1 = 0.0
                            AMT1 = Tot_CREDITAMT + ML
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 6, Format(ML, "########0.00"))

                            AMT9 = AMT9 + (ML - AMT18)

                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 10, Format(ML, "########0.00"))

                            AMT16 = AMT16 + (ML - AMT18)

                            StrCode = "SELECT JOURNAL.* FROM JOURNAL WHERE MNO ='" & Replace(rs13.Fields("mno").Value & "", "'", "''") & "'"
                            rs = New ADODB.Recordset
                            rs.Open(StrCode, AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If rs.RecordCount > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 11, rs.Fields("narration").Value)
                            End If
                            If Not IsNothing(rs) Then
                                If rs.State = 1 Then rs.Close()
                                rs = Nothing
                            End If
                            AgeOutParty_mno = AgeOutParty_mno + 1
                            ah = ah + 1
                        End If
                    End If
                    rs13.MoveNext()
                Loop

                Amt3 = 0.0#
                If rs1.RecordCount > 0 Then rs1.MoveFirst()
                Do While Not rs1.EOF
                    If pmsProcessStatus(mprocid, istg) Then GoTo AgeOutParty_Done
                    DTMAIN = rs1.Fields("mdate").Value
                    If rs1.Fields("mdate").Value = mn Then
                        If rs1.Fields("pcode").Value = AgeOutParty_PCODE Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 3, Format(mn, "dd/MM/yy"))    '' date
                            NO2 = rs1.Fields("mno").Value
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 1, "Journal-" & LTrim(rs1.Fields("mno").Value))
                            MONEYAMT = Val(rs1.Fields("paid").Value)
                            If Val(rs1.Fields("cramount").Value) > 0 Then
                                ' Cr journal rows follow the same rule as Dr rows, negated so they
                                ' reduce column 6.
                                If IsDBNull(rs1.Fields("cleardate").Value) And rs1.Fields("mop").Value <> "C" And C_TYPE = 1 Then
                                    ML = rs1.Fields("cramount").Value * -1
                                Else
                                    ML = (rs1.Fields("cramount").Value - MONEYAMT) * -1
                                End If
                                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 2, Format(ML, "########0.00"))
                            End If

                            AMT1 = 0.0
                            AMT1 = Tot_CREDITAMT + ML

                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 6, Format(ML, "########0.00"))

                            AMT9 = AMT9 + (ML - AMT18)

                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 10, Format(ML, "########0.00"))

                            AMT16 = AMT16 + (ML - AMT18)

                            StrCode = "SELECT JOURNAL.* FROM JOURNAL WHERE MNO ='" & Replace(rs1.Fields("mno").Value & "", "'", "''") & "'"
                            rs = New ADODB.Recordset
                            rs.Open(StrCode, AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If rs.RecordCount > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 11, rs.Fields("narration").Value)
                            End If
                            If Not IsNothing(rs) Then
                                If rs.State = 1 Then rs.Close()
                                rs = Nothing
                            End If
                            ah = ah + 1
                            AgeOutParty_mno = AgeOutParty_mno + 1
                        End If
                    End If
                    rs1.MoveNext()
                Loop

                Amt3 = 0.0#
                If rs12.RecordCount > 0 Then rs12.MoveFirst()
                Do While Not rs12.EOF
                    If pmsProcessStatus(mprocid, istg) Then GoTo AgeOutParty_Done
                    DTMAIN = rs12.Fields("mdate").Value
                    If rs12.Fields("mdate").Value = mn Then
                        If rs12.Fields("pcode").Value = AgeOutParty_PCODE Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 3, Format(mn, "dd/MM/yy"))    '' date
                            NO2 = rs12.Fields("mno").Value
                            ' MJOURNAL rows show the bare mno, without the "Journal-" prefix used
                            ' for JOURNAL rows.
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 1, LTrim(rs12.Fields("mno").Value))
                            ' Under C_TYPE = 1, an uncleared entry whose mop is not 'C' counts at
                            ' its full amount by treating paid as 0.
                            If IsDBNull(rs12.Fields("cleardate").Value) And rs12.Fields("mop").Value <> "C" And C_TYPE = 1 Then
                                MONEYAMT = 0.0#
                            Else
                                MONEYAMT = Val(rs12.Fields("paid").Value)

                            End If

                            ML = 0.0#
                            If Val(rs12.Fields("dramount").Value) > 0 Then
                                ML = rs12.Fields("dramount").Value - MONEYAMT
                                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 2, Format(ML, "########0.00"))
                            End If

                            AMT1 = 0.0
                            AMT1 = Tot_CREDITAMT + ML

                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 6, Format(ML, "########0.00"))

                            AMT9 = AMT9 + (ML - AMT18)

                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 10, Format(ML, "########0.00"))


                            AMT16 = AMT16 + (ML - AMT18)

                            StrCode = "select mjournal.* from mjournal where mno ='" & Replace(LTrim(rs12.Fields("mno").Value), "'", "''") & "'"

                            rs11 = New ADODB.Recordset
                            rs11.Open(StrCode, AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                            If rs11.RecordCount > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 11, rs11.Fields("narration").Value)
                            End If

                            AgeOutParty_mno = AgeOutParty_mno + 1
                            ah = ah + 1
                            If Not IsNothing(rs11) Then
                                If rs11.State = 1 Then rs11.Close()
                                rs11 = Nothing
                            End If

                        End If
                    End If
                    rs12.MoveNext()

                Loop

                Amt3 = 0.0#
                If rs10.RecordCount > 0 Then rs10.MoveFirst()
                Do While Not rs10.EOF
                    If pmsProcessStatus(mprocid, istg) Then GoTo AgeOutParty_Done
                    DTMAIN = rs10.Fields("mdate").Value
                    If rs10.Fields("mdate").Value = mn Then
                        If rs10.Fields("pcode").Value = AgeOutParty_PCODE Then
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 3, Format(mn, "dd/MM/yy"))    '' date
                            NO2 = rs10.Fields("mno").Value
                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 1, LTrim(rs10.Fields("mno").Value))
                            If IsDBNull(rs10.Fields("cleardate").Value) And rs10.Fields("mop").Value <> "C" And C_TYPE = 1 Then
                                MONEYAMT = 0.0#
                            Else
                                MONEYAMT = Val(rs10.Fields("paid").Value)

                            End If

                            ML = 0.0#
                            If Val(rs10.Fields("cramount").Value) > 0 Then
                                ML = (rs10.Fields("cramount").Value - MONEYAMT) * -1
                                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 2, Format(ML, "########0.00"))
                            End If

                            AMT1 = 0.0
                            AMT1 = Tot_CREDITAMT + ML

                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 6, Format(ML, "########0.00"))

                            AMT9 = AMT9 + (ML - AMT18)

                            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 10, Format(ML, "########0.00"))


                            AMT16 = AMT16 + (ML - AMT18)

                            StrCode = "select mjournal.* from mjournal where mno ='" & Replace(LTrim(rs10.Fields("mno").Value), "'", "''") & "'"

                            rs11 = New ADODB.Recordset
                            rs11.Open(StrCode, AgeOutParty_conn1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                            If rs11.RecordCount > 0 Then
                                myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 11, rs11.Fields("narration").Value)
                            End If

                            If Not IsNothing(rs11) Then
                                If rs11.State = 1 Then rs11.Close()
                                rs11 = Nothing
                            End If
                            AgeOutParty_mno = AgeOutParty_mno + 1
                            ah = ah + 1
                        End If
                    End If
                    rs10.MoveNext()
                Loop
                mn = mn.AddDays(1)
            Loop

            If Not IsNothing(RS5) Then
                If RS5.State = 1 Then RS5.Close()
                RS5 = Nothing
            End If
            If Not IsNothing(rs3) Then
                If rs3.State = 1 Then rs3.Close()
                rs3 = Nothing
            End If
            If Not IsNothing(rs7) Then
                If rs7.State = 1 Then rs7.Close()
                rs7 = Nothing
            End If
            If Not IsNothing(rs4) Then
                If rs4.State = 1 Then rs4.Close()
                rs4 = Nothing
            End If
            If Not IsNothing(rs13) Then
                If rs13.State = 1 Then rs13.Close()
                rs13 = Nothing
            End If
            If Not IsNothing(rs1) Then
                If rs1.State = 1 Then rs1.Close()
                rs1 = Nothing
            End If
            If Not IsNothing(rs12) Then
                If rs12.State = 1 Then rs12.Close()
                rs12 = Nothing
            End If
            If Not IsNothing(rs10) Then
                If rs10.State = 1 Then rs10.Close()
                rs10 = Nothing
            End If

            ' CellFontBold acts on the current cell, so Row and Col are set before each bold
            ' total. Column 10 is marked with yellow instead.
            myform.MSHFlexGrid1.row = AgeOutParty_mno
            myform.MSHFlexGrid1.col = 1
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 1, "TOTAL : ")
            myform.MSHFlexGrid1.row = AgeOutParty_mno
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 6, Format(AMT9, "########0.00"))
            myform.MSHFlexGrid1.row = AgeOutParty_mno
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 7, Format(AMT110, "########0.00"))

            myform.MSHFlexGrid1.row = AgeOutParty_mno
            myform.MSHFlexGrid1.col = 8
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 8, Format(AMT12, "########0.00"))

            myform.MSHFlexGrid1.row = AgeOutParty_mno
            myform.MSHFlexGrid1.col = 9
            myform.MSHFlexGrid1.cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 9, Format(AMT14, "########0.00"))

            myform.MSHFlexGrid1.Row = AgeOutParty_mno
            myform.MSHFlexGrid1.Col = 10
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(AgeOutParty_mno, 10, Format(AMT16, "########0.00"))

            ' The next party starts directly after this total row unless padding moves it down.
            AgeOutParty_mno = AgeOutParty_mno + 1

            rs2.MoveNext()

        Loop

        If Not IsNothing(G1) Then
            If G1.State = 1 Then G1.Close()
            G1 = Nothing
        End If
        If Not IsNothing(rs2) Then
            If rs2.State = 1 Then rs2.Close()
            rs2 = Nothing
        End If
        ' This drops up to four rows from the bottom, fewer when the last party has under three
        ' detail rows so its info rows stay. Rows starts at 7 and grows by one per party, one
        ' per detail row and any padding, so a single party with n detail rows ends at 4 + n rows,
        ' or 7 when n is below 3.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows - Math.Min(4, 1 + ah)
        AgeOutParty_mno = AgeOutParty_mno - 4
        pmsCloseProcess(mprocid)

AgeOutParty_Done:
        CloseRecordset(G1)
        CloseRecordset(rs2)
        CloseRecordset(rs8)
        CloseRecordset(rs9)
        CloseRecordset(RS5)
        CloseRecordset(rs3)
        CloseRecordset(rs7)
        CloseRecordset(rs4)
        CloseRecordset(rs13)
        CloseRecordset(rs1)
        CloseRecordset(rs12)
        CloseRecordset(rs10)
        CloseRecordset(rs11)
        CloseRecordset(rs)
        CloseRecordset(RSA)

        AgeOutParty_conn1.Close()

        rs11 = Nothing
        rs4 = Nothing
        rs14 = Nothing
        rs15 = Nothing
        rs8 = Nothing
        rs9 = Nothing
        rs7 = Nothing
        rs3 = Nothing
        rs13 = Nothing
        rs1 = Nothing
        rs12 = Nothing
        rs10 = Nothing
        RS5 = Nothing
        rs2 = Nothing
        RSA = Nothing

        ' Dropping the references does not by itself reclaim the ADODB wrappers; the forced
        ' collection lets the runtime do so now.
        GC.Collect()
    End Sub

End Class
