Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Imports RalbeNix.reportclass
Imports System.Data.SqlClient
Partial Public Class ReportEssNet
    Function MR_QuotationSalePack_Main_g17062019(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0)
        On Error Resume Next

        Dim i

        Dim cn As New ADODB.Connection
        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim rs As New ADODB.Recordset

        Dim strsql As String
        Dim Label1 As String
        cdt1 = cddt1
        cdt2 = cddt2
        Dim rs1 As ADODB.Recordset
        If UseReportDateUniv = False Then
            rs1 = New ADODB.Recordset
            strsql = "SELECT yearfrom, yearto,prefix From company"
            rs1.Open(strsql, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' An unset Date equals "12:00:00 AM" (midnight of the default date), so a missing
            ' range falls back to the company's yearfrom and yearto.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs1.Fields("yearto").Value
                cdt1.AddDays(1)
                Dim dtfrom As Date
                dtfrom = rs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs1.Close()
            Dim retval As Short
            ' A dialog result of 5 ends the report before anything is built.
            retval = Sk_CallDateDialog(constring, 0)
            If retval = 5 Then cn.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                Dim retval As Short
                retval = Sk_CallDateDialog(constring, 0)
                If retval = 5 Then cn.Close() : Exit Function
            End If
        End If
        Dim strfdt As String
        ' Month-first text matches the #...# date literals in the queries below, e.g. 5 March 2019
        ' becomes 03/05/2019.
        strfdt = Format(cdt1, "MM/dd/yyyy")
        Dim strtdt As String
        strtdt = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1 : cddt2 = cdt2
        Dim partyMsql, partyMCap, partyMCaption, partyMColWidth As String


        strsql = "select distinct Party.pname,Party.pcode,Party.Address1 from  Quotation LEFT join party on Quotation.pcode=party.pcode " & " WHERE Quotation.invdate between # " & strfdt & "# and # " & strtdt & "#  ORDER BY party.pname"

        partyMsql = strsql
        partyMCap = "PARTY, CODE,ADDRESS"
        partyMCaption = "2500,1500,2000"
        partyMColWidth = "1,1,1"

        Dim prodMSql, prodMCaption, prodMColWidth, prodMColAlign As String


        strsql = "select distinct Product.pname,Product.pno1 from  (Quotation LEFT join Quotationdetail ON Quotation.INVNO=Quotationdetail.INVNO) LEFT join product on Quotationdetail.pno1=Product.pno1 " & " WHERE Quotation.invdate between # " & strfdt & "# and # " & strtdt & "#  ORDER BY Product.pname"

        prodMSql = strsql
        prodMCaption = "PRODUCT,NO"
        prodMColWidth = "2500,800"
        prodMColAlign = "1,1"
        Label1 = "Select QR NO/ Invoice Type/ Report Type "

        Sk_LoadCusparty(partyMsql, 0, partyMCap, partyMCaption, partyMColWidth, 1, cn, 0, "", "", prodMSql, 0, prodMCaption, prodMColWidth, prodMColAlign, 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, Label1, "", "", False)

        ' A ticked cbCheckReject means the picker was cancelled, so the grids are not read.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then cn.Close() : Exit Function
        Dim partylist As String
        Dim invlist As String

        Dim partylistcount As Integer
        Dim invlistcount As Integer

        partylist = ""

        partylistcount = 0
        Dim cnt As Integer

        ' Column 1 holds 1 on ticked rows and column 3 holds the code. Codes go in unquoted, so
        ' ticking 12 and 15 gives "12,15" for an IN list.
        For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                If partylist = "" Then
                    partylist = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                Else
                    partylist = partylist & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                End If
                partylistcount = partylistcount + 1
                cnt = cnt + 1

            End If
        Next
        ' If nothing is ticked, every listed party is taken.
        If cnt = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If partylist = "" Then
                    partylist = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                Else
                    partylist = partylist & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                End If
                partylistcount = partylistcount + 1

            Next
        End If
        invlist = ""
        invlistcount = 0
        cnt = 0
        For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                If invlist = "" Then
                    invlist = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                Else
                    invlist = invlist & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                End If
                partylistcount = partylistcount + 1
                cnt = cnt + 1

            End If
        Next
        ' If no product is ticked, every listed product is taken.
        If cnt = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If invlist = "" Then
                    invlist = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                Else
                    invlist = invlist & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                End If
                partylistcount = partylistcount + 1

            Next
        End If
        ' The picker is closed only after both of its grids have been read.
        SK_FrmCusparty.Close()

        If partylist = "" Then
            MsgBox("No Party Found!!, Exiting")
            cn.Close()
            Exit Function
        End If
        If invlist = "" Then
            MsgBox("No Transaction Found!!, Exiting")
            cn.Close()
            Exit Function
        End If


        Dim partyMSql1, partyMCap1, partyMCaption1, partyMColWidth1 As String


        ' Only quotations in range are listed that belong to a picked party and have a detail line
        ' whose pno1 is in the product list.
        partyMSql1 = "select distinct Quotation.invno,Quotation.invdate,Quotation.csno from  Quotation LEFT join Quotationdetail ON Quotation.INVNO=Quotationdetail.INVNO " & " WHERE QUOTATION.pcode in(" & partylist & ") and QUOTATIONDETAIL.pno1 in(" & invlist & ") and Quotation.invdate between # " & strfdt & "# and # " & strtdt & "#  ORDER BY csno,invdate"

        partyMCap1 = "SELECT INVNO, INVDATE,CSNO"
        partyMCaption1 = "1200,1500,800"
        partyMColWidth1 = "1,1,1"

        Dim prodMSql1, prodMCaption1, prodMColWidth1, prodMColAlign1 As String

        ' This is a fixed two-row list, not a query. Row 1 is SALE and row 2 is PACK, and rows 1
        ' and 2 are read back by position below.
        prodMSql1 = "|SL|SALE,PACK"
        prodMCaption1 = "SELECT TYPE"
        prodMColWidth1 = "1400"
        prodMColAlign1 = "1"

        Dim prodMSql2, prodMCaption2, prodMColWidth2, prodMColAlign2 As String

        ' Rows 1 to 3 (ALL, CONVERTED, PENDING) are read back by position into typeinvreport.
        prodMSql2 = "|SL|ALL,CONVERTED,PENDING"
        prodMCaption2 = "SELECT"
        prodMColWidth2 = "1500"
        prodMColAlign2 = "1"
        Label1 = "Select QR NO/ Invoice Type/ Report Type "

        Sk_LoadCusparty(partyMSql1, 0, partyMCap1, partyMCaption1, partyMColWidth1, 1, cn, 0, "", "", prodMSql1, 1, prodMCaption1, prodMColWidth1, prodMColAlign1, 1, cn, prodMSql2, 1, prodMCaption2, prodMColWidth2, prodMColAlign2, 2, cn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, Label1, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then cn.Close() : Exit Function

        If SK_FrmCusparty.cbCheckReject.Checked Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Information, "Report Cancel")
            Exit Function
        End If
        Dim invnoarray As String


        Dim invnoarraycount As Integer


        invnoarray = ""
        invnoarraycount = 0
        cnt = 0
        ' A grid with only its header row means no quotation matched, and the report ends without
        ' a message.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cn.Close() : Exit Function
        For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                If invnoarray = "" Then
                    ' Quotation numbers are quoted and embedded quotes doubled, so A1 and O'2 give
                    ' 'A1','O''2'.
                    invnoarray = "'" & Replace(CStr(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)), "'", "''") & "'"
                Else
                    invnoarray = invnoarray & ",'" & Replace(CStr(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)), "'", "''") & "'"
                End If
                invnoarraycount = invnoarraycount + 1
                cnt = cnt + 1

            End If
        Next
        If cnt = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If invnoarray = "" Then
                    invnoarray = "'" & Replace(CStr(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)), "'", "''") & "'"
                Else
                    invnoarray = invnoarray & ",'" & Replace(CStr(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)), "'", "''") & "'"
                End If
                invnoarraycount = invnoarraycount + 1

            Next
        End If
        If invnoarray = "''" Then
            MsgBox("No Transaction Found!!, Exiting")
            cn.Close()
            Exit Function
        End If

        Dim typeinvrepo, typeinvreport As Integer
        ' SALE only gives 1 and PACK only gives 2. Both or neither gives 3.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
                typeinvrepo = 3
            Else
                typeinvrepo = 1
            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
                typeinvrepo = 2
            Else
                typeinvrepo = 3
            End If
        End If

        typeinvreport = 1
        ' The first ticked of ALL, CONVERTED and PENDING wins, in that order. If none is ticked
        ' the value stays 1.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            typeinvreport = 1
        Else
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
                typeinvreport = 2
            Else
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then

                    typeinvreport = 3
                End If
            End If
        End If
        SK_FrmCusparty.Close()
        ' DispStack arrives ByVal, so the caller only sees the new depth through the "1" entry of
        ' retval11. Slots 3 to 11 hold the same values passed to MR_QuotationSalePack_g17062019
        ' below, so keep the two in step.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Quotation Vs Sale / Pack|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = strfdt
        DispRecord(DispStack, 4) = strtdt
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = invnoarray
        DispRecord(DispStack, 8) = CStr(typeinvrepo)
        DispRecord(DispStack, 9) = CStr(typeinvreport)
        DispRecord(DispStack, 10) = partylist
        DispRecord(DispStack, 11) = invlist


        Call MR_QuotationSalePack_g17062019(myform, constring, strfdt, strtdt, cdt1, cdt2, invnoarray, typeinvrepo, typeinvreport, partylist, invlist, LoginOperator, RptMenuPath, RptLegend, LetterFormat)
        ' retval11 is a field, so every call clears and returns the same instance. Read it before
        ' another report runs.
        retval11.Clear()

        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()
        Return retval11

    End Function
End Class
