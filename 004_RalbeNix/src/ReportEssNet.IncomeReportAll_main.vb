Imports ADODB
Partial Public Class ReportEssNet


    Function IncomeReportAll_main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        'Execute Collection Report
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim oconn As New Connection
        oconn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        Dim ors As Recordset
        Dim df As Date
        Dim dd As String
        Dim da As String
        Dim db As String

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            ors = New Recordset
            da = "SELECT yearfrom, yearto,prefix From company"
            ors.Open(da, oconn, 3)
            ' A bare midnight value counts as no date. When either end is missing, the company's
            ' yearfrom and yearto take its place.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = ors("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = ors("yearto").Value
                cdt1.AddDays(1)
                df = ors("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            ors.Close()
            ' A return of 5 ends the report without output.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                oconn.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    oconn.Close()
                    Exit Function
                End If
            End If
        End If
        ' For example, 1 April 2023 becomes "04/01/2023".
        dd = Format$(cdt1, "MM/dd/yyyy")
        db = Format$(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        Dim tables3 As String
        Dim fields3 As String
        Dim PrimaryKey3 As String
        Dim Captions3 As String
        Dim InitialValue3 As String
        Dim WidthValue3 As String
        Dim refcaption As String

        tables3 = "|SL|Dr To Party By Voucher,Dr To Party By Journal,Cr To Party By Journal "
        InitialValue3 = "Adjusted,Un Adjusted,|SL|All "

        fields3 = "SELECT TYPE"
        PrimaryKey3 = "1"
        WidthValue3 = "3500"

        Dim ors2 As Recordset
        Dim strsql As String
        ors2 = New Recordset
        strsql = "SELECT party.pname, money.SalesPersonNo FROM [money] INNER JOIN party ON money.SalesPersonNo = party.pcode union SELECT party.pname, voucher.SalesPersonNo FROM voucher INNER JOIN party ON voucher.SalesPersonNo = party.pcode union  SELECT party.pname, journal.SalesPersonNo FROM journal INNER JOIN party ON journal.SalesPersonNo = party.pcode ORDER BY pname"
        ors2.Open(strsql, oconn, 3)
        ' The grouping option is offered only when at least one salesman appears in the money,
        ' voucher or journal tables.
        If ors2.RecordCount > 0 Then
            refcaption = "Sales Man Wise Coll Grouping"
        Else
            refcaption = ""
        End If
        ors2.Close()

        Call sk_LoadCusparty(tables3, 1, fields3, WidthValue3, PrimaryKey3, 1, oconn, 0, "", refcaption, InitialValue3, 1, fields3, WidthValue3, PrimaryKey3, 2, oconn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked Then
            oconn.Close()
            Exit Function
        End If

        Dim di As String, db1, db2 As Integer
        Dim da10, da20, da30, di1, di2 As Integer
        Dim dn As Integer
        ' A grid with a single row holds only the header, so there is nothing to read.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            oconn.Close()
            Exit Function
        End If
        ' Column 1 holds 1 for a ticked row. The first grid's rows fill db1, db2 and da30 in that
        ' order.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            db1 = 1
        Else
            db1 = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            db2 = 1
        Else
            db2 = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
            da30 = 1
        Else
            da30 = 0
        End If

        ' A value of 1 means Adjusted and 2 means Un Adjusted. A value of 0 covers All or no row
        ' ticked.
        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(1, 1) = 1 Then
            di2 = 1
        Else
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(2, 1) = 1 Then
                di2 = 2
            Else
                di2 = 0
            End If
        End If

        di = ""
        If SK_FrmCusparty.Check1.Checked = True Then
            di1 = 1
        Else
            di1 = 0
        End If
        ' The form is closed before sk_LoadCusparty is called again, because the second call shows
        ' it with different content.
        SK_FrmCusparty.Close()
        If di1 = 1 Then
            Captions3 = "Sales Man,Pcode"
            PrimaryKey3 = "1,1"
            WidthValue3 = "3000,1000"
            Call sk_LoadCusparty(strsql, 0, Captions3, WidthValue3, PrimaryKey3, 1, oconn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

            If SK_FrmCusparty.cbCheckReject.Checked Then
                oconn.Close()
                Exit Function
            End If
            dn = 0
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                oconn.Close()
                Exit Function
            End If
            ' Column 3 holds the pcode. Ticked rows are joined with commas, for example "S01,S04".
            For da10 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(da10, 1) = 1 Then
                    If di = "" Then
                        di = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(da10, 3)
                    Else
                        di = di & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(da10, 3)
                    End If
                    da20 = da20 + 1
                    dn = dn + 1
                End If
            Next
            ' When no salesman is ticked, every listed pcode is used, so the grouping covers all
            ' salesmen.
            If dn = 0 Then
                For da10 = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If di = "" Then
                        di = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(da10, 3)
                    Else
                        di = di & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(da10, 3)
                    End If
                    da20 = da20 + 1
                Next
            End If
        End If
        oconn.Close()

        ' The depth is raised before writing, so DispRecord must already have a row at DispStack +
        ' 1.
        DispStack = DispStack + 1

        ' This tag identifies the entry so the report can be run again from the history with the
        ' parameters stored in columns 1 to 11.
        DispRecord(DispStack, 0) = "Collection Report All|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = dd
        DispRecord(DispStack, 4) = db
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = db1
        DispRecord(DispStack, 8) = db2
        DispRecord(DispStack, 9) = da30
        DispRecord(DispStack, 10) = di2
        DispRecord(DispStack, 11) = di

        IncomeReportAll(myform, constring, dd, db, cdt1, cdt2, db1, db2, da30, di2, di, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ' The shared dictionary is cleared before adding because ListDictionary.Add throws on a
        ' key that is already present. Key "1" holds the new stack depth and key "2" holds the
        ' records, since DispStack is passed ByVal and the caller only sees the new depth here.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11

    End Function

End Class
