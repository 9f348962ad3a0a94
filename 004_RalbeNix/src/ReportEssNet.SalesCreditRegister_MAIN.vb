Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet

    Public Function SalesCreditRegister_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object

        Dim dt1, dt2 As Object
        Dim Cusparty_INV_NO As Object
        Dim arr As Object
        Dim cnt As Object
        Dim CNTREC As Object

        ' Any failing statement is skipped and the next one runs, so later steps still execute
        ' after most failures; a failed open or query ends the function.
        On Error Resume Next
        Dim Display As New clsPmsErrorLog

        Dim mycn As New ADODB.Connection
        mycn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Function
        End If

        'To Reset the Qty after Change of Date
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        cdt1 = cddt1
        cdt2 = cddt2


        Dim sqlStr As String
        Dim rsdisrec As ADODB.Recordset

        If UseReportDateUniv = False Then
            rsdisrec = New ADODB.Recordset
            sqlStr = "SELECT yearfrom, yearto,prefix From company"

            Err.Clear()
            rsdisrec.Open(sqlStr, mycn, ADODB.CursorTypeEnum.adOpenStatic)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                mycn.Close()
                Exit Function
            End If

            ' A date is taken as unset when it is not a date or holds only the midnight time, the
            ' value of an empty Date.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                cdt1 = rsdisrec.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsdisrec.Fields("yearto").Value
                cdt1.AddDays(1)

                h_cdt1 = rsdisrec.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2

            End If
            rsdisrec.Close()
            ' A dialog result of 5 ends the function before any selection form is shown or stack
            ' entry is made.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                mycn.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                'IF PMS DATE IS FALSE
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    mycn.Close()
                    Exit Function
                End If
            End If
        End If
        ' Month comes first whatever the locale, because these strings go inside the # date
        ' literals of the series query.
        dt1 = Format(cdt1, "MM\/dd\/yyyy")
        dt2 = Format(cdt2, "MM\/dd\/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Dim Qry As Object
        'GET THE QUERY & FIELDS TO TO PASS TO THE CUSTOMER PARTY & ITEMS SELECTION FORM

        Call SK_FrmCusparty.MSHFlexGrid1.Clear()
        Call SK_FrmCusparty.MSHFlexGrid2.Clear()
        Call SK_FrmCusparty.MSHFlexGrid3.Clear()
        Call SK_FrmCusparty.MSHFlexGrid4.Clear()


        Dim lblstr As String
        Dim datawidth As String
        Dim datacnt As String
        Dim combowidth As String
        Dim combocnt As String
        Dim pmstr As String
        Dim comboname As String
        Dim datatypeopt As String

        lblstr = "|SL|SALE, TRANSEROUT"
        datatypeopt = "SELECT TYPE"
        datawidth = "3000"
        datacnt = "1"
        ' UNION drops duplicates, so a series used in both sale and TRANSFEROUT is listed once.
        pmstr = "select distinct sale.SeriesName as series,sale.SeriesName from sale where sale.invdate between # " & dt1 & "# and # " & dt2 & "#  Union  select distinct TRANSFEROUT.SeriesName as series,TRANSFEROUT.SeriesName from TRANSFEROUT where TRANSFEROUT.invdate between # " & dt1 & "# and # " & dt2 & "# order by SeriesName"
        comboname = "SELECT SERIES NAME"
        combowidth = "3000,2000"
        combocnt = "1,1"
        Sk_LoadCusparty(lblstr, 1, datatypeopt, datawidth, datacnt, 1, mycn, 0, "", "", pmstr, 0, comboname, combowidth, combocnt, 1, mycn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)


        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            mycn.Close()
            Exit Function
        End If


        'EXECUTES IF ALL OR CUSTOMER PARTY IS SELECTED
        If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
            Qry = 3
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            'EXECUTES IF SALES SERIES IS SELECTED
            Qry = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            'EXECUTES IF SALES SERIES IS SELECTED
            Qry = 2
        End If


        cnt = 0
        ' A grid with only its header row means no series exists in the period, so nothing is run
        ' or returned.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            mycn.Close()
            Exit Function
        End If

        'THIS ROUTINE RUNS IF VOUCHER RANGE IS SELECTED
        For arr = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            ' Column 1 is 1 when ticked and column 3 holds the series. Quotes are doubled, so
            ' series A and B' give "INVNO LIKE 'A%' OR INVNO LIKE 'B''%'".
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(CInt(arr), 1) = 1 Then
                If Cusparty_INV_NO = "" Then
                    Cusparty_INV_NO = "INVNO LIKE '" & Replace(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(CInt(arr), 3), "'", "''") & "%'"
                Else
                    Cusparty_INV_NO = Cusparty_INV_NO & " OR INVNO LIKE '" & Replace(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(CInt(arr), 3), "'", "''") & "%'"
                End If
                CNTREC = CNTREC + 1
                cnt = cnt + 1
            End If
        Next

        ' With no series ticked, every listed series is put in the filter.
        If cnt = 0 Then
            For arr = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If Cusparty_INV_NO = "" Then
                    Cusparty_INV_NO = "INVNO LIKE '" & Replace(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(CInt(arr), 3), "'", "''") & "%'"
                Else
                    Cusparty_INV_NO = Cusparty_INV_NO & " OR INVNO LIKE '" & Replace(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(CInt(arr), 3), "'", "''") & "%'"
                End If
                CNTREC = CNTREC + 1
            Next
        End If

        'UNLOAD THE PARTY SELCTION FORM
        SK_FrmCusparty.Close()

        'REPORT ROUTINE CALLED FROM THIS MODULE

        mycn.Close()
        ' DispStack is passed by value, so the new depth reaches the caller only through key "1".
        ' The DispRecord array itself is shared with the caller.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Sales / Credit Register" & "|" & "PMS" & "|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(dt1)
        DispRecord(DispStack, 4) = CStr(dt2)
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(Qry)
        DispRecord(DispStack, 8) = CStr(Cusparty_INV_NO)
        SalesCreditRegister(myform, constring, dt1, dt2, cdt1, cdt2, Qry, Cusparty_INV_NO, LoginOperator, RptMenuPath, RptLegend, 0)

        ' The same shared dictionary is returned on every call and is cleared so that it holds
        ' only keys "1" and "2".
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11

    End Function


End Class
