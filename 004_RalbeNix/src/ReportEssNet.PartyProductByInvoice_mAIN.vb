Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb
Imports Microsoft.VisualBasic

Partial Public Class ReportEssNet
	
    Function PartyProductByInvoice_mAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' With On Error Resume Next any failing statement is skipped and the next one runs, so
        ' later steps can work on partly set values instead of stopping.
        On Error Resume Next
        Dim ErrObj As New clsPmsErrorLog
        Dim db As New ADODB.Connection
        db.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.Text = ""
        myform.text = ""
        cdt1 = cddt1
        cdt2 = cddt2
        Dim frmdate As Date

        If UseReportDateUniv = False Then
            Dim rs As New ADODB.Recordset
            Dim sql As String
            sql = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(sql, db, ADODB.CursorTypeEnum.adOpenStatic)
            ' Falls back to the company year bounds when either date is not a date or equals the
            ' bare midnight value that an unset Date holds.
            If (IsDate(cdt1)) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2)) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                ' frmdate is set only on this path; otherwise it keeps its default value, which is
                ' stored in slot 15 and passed to the report.
                frmdate = rs.Fields("yearfrom").Value ' FOR OPENING BILL DATE TIME
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()

            Dim dt As Integer
            ' On this path the date dialog always opens; a return of 5 ends the function before
            ' any picker is shown.
            dt = Sk_CallDateDialog(constring, 0)
            If dt = 5 Then
                db.Close()
                Exit Function
            End If


        Else
            ' With UseReportDateUniv set, the dialog opens only when a bound is missing.
            If (IsDate(cdt1)) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2)) = False Or cdt2 = "12:00:00 AM" Then
                Dim dt As Integer
                dt = Sk_CallDateDialog(constring, 0)
                If dt = 5 Then
                    db.Close()
                    Exit Function
                End If
            End If
        End If
        Dim amydate, bmydate As String
        ' The month comes first, so the fifth of March becomes 03/05 followed by the four-digit
        ' year.
        amydate = Format(cdt1, "MM/dd/yyyy")
        bmydate = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        Dim strProds3, strProdTypes, storesstring As String
        Dim compnames, compnos3, strfields1, strrecords1, stralign1, setcaption1, strhiddencols1 As String

        Dim strrecords3, strfields3, stralign3, strhiddencols3 As String
        Dim strrecords4, strfields4, stralign4, strhiddencols4 As String
        Dim strfields5, stralign5, strhiddencols5, hidden, setcaption5 As String
        Dim cnt5, UseComposition, HaveComposition, Rackwise, ShowPartyvat, detailqty As Integer
        Dim tabq2, qty As Integer

        strfields3 = "select party.pname as company,party.pcode as pcode from party party where accounttype=1 order by pname"
        strrecords3 = "SELECT PARTY,PCODE"
        strhiddencols3 = "3000,1500"
        stralign3 = "1,1"
        strfields5 = "SELECT product.pname AS PRODUCT, product.pno1 AS PNO1 FROM product WHERE product.saleable=TRUE order by pname"
        stralign5 = "SELECT PRODUCT,PNO1"
        strhiddencols5 = "3000,1500"
        hidden = "1,1"
        strrecords1 = "|SL|SALE, TRANSFEROUT,CREDIT"
        strfields1 = "SELECT TYPE"
        strhiddencols1 = "2000"
        stralign1 = "1"
        strfields4 = "select party.pname as company,party.pcode as pcode from party party where accounttype=2 order by pname"
        strrecords4 = "SELECT COMPANY,PCODE"
        strhiddencols4 = "3000,1500"
        stralign4 = "1,1"
        setcaption1 = "Select Invoice Type Party Product Company "
        ' First picker: grid 1 lists parties (accounttype 1), grid 2 saleable products, grid 3 the
        ' type options, grid 4 companies (accounttype 2).
        Call Sk_LoadCusparty(strfields3, 0, strrecords3, strhiddencols3, stralign3, 1, db, 0, "", "Composition Wise", strfields5, 0, stralign5, strhiddencols5, hidden, 1, db, strrecords1, 1, strfields1, strhiddencols1, stralign1, 1, db, strfields4, 0, strrecords4, strhiddencols4, stralign4, 1, db, "", 0, 0, 0, 0, 0, 0, 0, False, setcaption1, "", "", False)
        ' When the dialog is rejected nothing below runs and the function returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            db.Close()
        Else

            If SK_FrmCusparty.cbCheckReject.Checked = True Then db.Close() : Exit Function
            qty = 0
            ' A grid holding only its header row offers no choices, so the report is not run.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then db.Close() : Exit Function
            ' Column 1 is the tick flag and column 3 the code; ticked codes are joined with
            ' commas, for example codes 12 and 40 give "12,40".
            For cnt5 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt5, 1) = 1) Then
                    If compnames = "" Then
                        compnames = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt5, 3)
                    Else
                        compnames = compnames & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt5, 3)
                    End If
                    tabq2 = tabq2 + 1
                    qty = qty + 1
                End If
            Next

            ' With nothing ticked, every listed row is taken, so an empty pick means "all".
            If qty = 0 Then
                For cnt5 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If compnames = "" Then
                        compnames = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt5, 3)
                    Else
                        compnames = compnames & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt5, 3)
                    End If
                    tabq2 = tabq2 + 1
                Next
            End If

            qty = 0
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then db.Close() : Exit Function
            For cnt5 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If (SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt5, 1) = 1) Then
                    If strProds3 = "" Then
                        strProds3 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt5, 3)
                    Else
                        strProds3 = strProds3 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt5, 3)
                    End If
                    tabq2 = tabq2 + 1
                    qty = qty + 1
                End If
            Next

            If qty = 0 Then
                For cnt5 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If strProds3 = "" Then
                        strProds3 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt5, 3)
                    Else
                        strProds3 = strProds3 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt5, 3)
                    End If
                    tabq2 = tabq2 + 1
                Next
            End If


            ' Ticking both of rows 1 and 2, or neither, gives mode 1; only row 1 gives 2; only row
            ' 2 gives 3.
            If (SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 0) Then
                UseComposition = 1

            Else
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
                    UseComposition = 2

                ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
                    UseComposition = 3
                End If

            End If
            detailqty = 0
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then detailqty = 1
            ' On this first dialog Check1 chooses whether the next dialog lists compositions or
            ' product groups.
            If SK_FrmCusparty.Check1.Checked = True Then HaveComposition = 1 Else HaveComposition = 0
            qty = 0
            If SK_FrmCusparty.MSHFlexGrid4.Rows = 1 Then db.Close() : Exit Function


            For cnt5 = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If (SK_FrmCusparty.MSHFlexGrid4.TextMatrix(cnt5, 1) = 1) Then
                    If compnos3 = "" Then
                        compnos3 = SK_FrmCusparty.MSHFlexGrid4.TextMatrix(cnt5, 3)
                    Else
                        compnos3 = compnos3 & "," & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(cnt5, 3)
                    End If
                    tabq2 = tabq2 + 1
                    qty = qty + 1
                End If
            Next

            If qty = 0 Then
                For cnt5 = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                    If compnos3 = "" Then
                        compnos3 = SK_FrmCusparty.MSHFlexGrid4.TextMatrix(cnt5, 3)
                    Else
                        compnos3 = compnos3 & "," & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(cnt5, 3)
                    End If
                    tabq2 = tabq2 + 1
                Next
            End If
            SK_FrmCusparty.Dispose()
            SK_FrmCusparty.Close()

            If HaveComposition = 1 Then
                ' The product and company lists go unquoted into IN(...), which relies on those
                ' codes being numeric.
                strfields3 = "SELECT DISTINCT [comp].compname, [comp].compno FROM ([comp] INNER JOIN prodcompdetail ON prodcompdetail.compno=[comp].compno) INNER JOIN product ON product.pno1=prodcompdetail.pno where product.pno1 in(" & strProds3 & ") And product.company in(" & compnos3 & ") order by [comp].compname"
                strrecords3 = "SELECT COMPOSITION"
            Else
                strfields3 = "select  distinct product.groupname from product  where product.pno1 in(" & strProds3 & ") And product.company in(" & compnos3 & ") order by groupname"
                strrecords3 = "SELECT GROUP NAME"
            End If
            strfields5 = "SELECT DISTINCT PRODUCT.RACK FROM PRODUCT WHERE PRODUCT.PNO1 IN (" & strProds3 & ") ORDER BY RACK "
            stralign5 = "RACK"
            strhiddencols5 = "2000"
            hidden = "1"
            setcaption5 = "Select Composition Group Wise"

            ' Second picker: grid 1 holds the composition or group names, grid 2 the racks of the
            ' chosen products, grid 3 the party VAT option.
            Call Sk_LoadCusparty(strfields3, 0, strrecords3, strhiddencols3, stralign3, 1, db, 0, "", "SHOW OPENING BILL", strfields5, 0, stralign5, strhiddencols5, hidden, 1, db, "SHOW PARTY VAT/DL", 1, "", "3000", "1", 1, db, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, setcaption5, "", "", False)

            If SK_FrmCusparty.cbCheckReject.Checked = True Then db.Close() : Exit Function


            '*******          PRODUCT          *****
            qty = 0
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then db.Close() : Exit Function
            ' Here column 2, the name, is taken and each value is wrapped in single quotes, for
            ' example 'A','B'.
            For cnt5 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt5, 1) = 1) Then
                    If strProdTypes = "" Then
                        strProdTypes = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt5, 2) & "'"
                    Else
                        strProdTypes = strProdTypes & ",'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt5, 2) & "'"
                    End If
                    tabq2 = tabq2 + 1
                    qty = qty + 1
                End If
            Next

            If qty = 0 Then
                For cnt5 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If strProdTypes = "" Then
                        strProdTypes = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt5, 2) & "'"
                    Else
                        strProdTypes = strProdTypes & ",'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt5, 2) & "'"
                    End If
                    tabq2 = tabq2 + 1
                Next
            End If
            '************             STORE              *****
            qty = 0
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then db.Close() : Exit Function
            ' This loop does not add to tabq2, unlike the other pick loops.
            For cnt5 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If (SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt5, 1) = 1) Then
                    If storesstring = "" Then
                        storesstring = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt5, 2) & "'"
                    Else
                        storesstring = storesstring & ",'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt5, 2) & "'"
                    End If
                    qty = qty + 1
                End If
            Next

            If qty = 0 Then
                For cnt5 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If storesstring = "" Then
                        storesstring = "'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt5, 2) & "'"
                    Else
                        storesstring = storesstring & ",'" & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt5, 2) & "'"
                    End If
                Next
            End If

            ' On this second dialog the same Check1 control means rack-wise output, not
            ' composition.
            If SK_FrmCusparty.Check1.Checked = True Then
                Rackwise = 1
            Else
                Rackwise = 0
            End If
            If (SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1)) = 1 Then
                ShowPartyvat = 1
            Else
                ShowPartyvat = 0
            End If
            SK_FrmCusparty.Close()
            SK_FrmCusparty.Dispose()


            If strProds3 = "" Then db.Close() : Exit Function

            ' The report runs only when parties, products and companies all produced a list.
            If strProds3 = "" Or compnames = "" Or compnos3 = "" Then db.Close() : Exit Function

            ' DispStack is passed ByVal, so the caller sees the new depth only through entry "1"
            ' of the returned dictionary; the new index must stay within DispRecord's first
            ' dimension.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report Product Wise" & "|PMS|" & 6
            ' Slots 1 to 17 follow the argument order of PartyProductByInvoice, so a saved row can
            ' be replayed by passing its slots in sequence.
            DispRecord(DispStack, 1) = detailqty ' Mqty fqty
            DispRecord(DispStack, 2) = myform
            DispRecord(DispStack, 3) = constring
            DispRecord(DispStack, 4) = amydate
            DispRecord(DispStack, 5) = bmydate
            DispRecord(DispStack, 6) = cdt1
            DispRecord(DispStack, 7) = cdt2
            DispRecord(DispStack, 8) = UseComposition
            DispRecord(DispStack, 9) = compnames
            DispRecord(DispStack, 10) = strProds3
            DispRecord(DispStack, 11) = compnos3
            DispRecord(DispStack, 12) = strProdTypes
            DispRecord(DispStack, 13) = HaveComposition
            DispRecord(DispStack, 14) = Rackwise
            DispRecord(DispStack, 15) = frmdate
            DispRecord(DispStack, 16) = storesstring
            DispRecord(DispStack, 17) = ShowPartyvat
            Call PartyProductByInvoice(detailqty, myform, constring, amydate, bmydate, cdt1, cdt2, UseComposition, compnames, strProds3, compnos3, strProdTypes, HaveComposition, Rackwise, frmdate, storesstring, ShowPartyvat, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ' retval11 is a shared field; clearing it first keeps ListDictionary.Add from failing
            ' on the keys "1" and "2" already added by an earlier run.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            db.Close()

            ' The same shared instance is returned, so a later call clears what an earlier caller
            ' still holds.
            PartyProductByInvoice_mAIN = retval11

        End If
    End Function

End Class
