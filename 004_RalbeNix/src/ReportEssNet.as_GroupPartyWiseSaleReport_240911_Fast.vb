Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Data.SqlClient
Imports ADODB
Imports RalbeNix.SK_ModCusparty
Imports System.Security.AccessControl
Imports RalbeNix.modGlobolFunc
Imports System.Collections.Specialized

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Turns grid redraw off while the report is built. Under On Error Resume Next the redraw is
    ''' still switched back on if the inner call raises.
    ''' </summary>
    Public Function as_GroupPartyWiseSaleReport_240911_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        On Error Resume Next

        myform.MSHFlexGrid1.Redraw = False

        as_GroupPartyWiseSaleReport_240911_Fast = as_GroupPartyWiseSaleReport_240911(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend)

        myform.MSHFlexGrid1.Redraw = True

    End Function

    ''' <summary>
    ''' Asks for a period and selection, pushes it onto the navigation stack and draws the report.
    ''' Every early exit returns Nothing instead of the stack and record pair.
    ''' </summary>
    Public Function as_GroupPartyWiseSaleReport_240911(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object


        On Error Resume Next
        Dim cnt As Integer
        Dim EntryFound As Integer
        Dim rsdate As ADODB.Recordset
        Dim Sql As String
        Dim clog As New clsPmsErrorLog

        Dim cn As New ADODB.Connection
        cn.Open(constring)
        ' The grid is emptied before any dialog opens, so a cancelled run leaves it blank.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then

            '''''' at present only yearwise finac. yr.
            Dim rsco As New ADODB.Recordset
            Sql = "SELECT yearfrom, yearto,prefix From company"
            rsco.Open(Sql, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            Dim tempdate1 As Date
            Dim tempdate2 As Date

            ' A date still at midnight of the default value counts as not chosen. In that case the
            ' company's year range becomes the period.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsco.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsco.Fields("yearto").Value
                cdt1.AddDays(1)
                tempdate1 = rsco.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsco.Close()
            ' A return of 5 from the date dialog ends the run before anything is picked or drawn.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If

        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If
        ''''check the date start 
        Dim lDate1 As String
        Dim lDate2 As String

        lDate1 = Format(cdt1, "MM/dd/yyyy")
        lDate2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        Dim Cqur As String
        Dim Cfld As String
        Dim Cwid As String
        Dim CRetfld As String

        Dim CqurP As String
        Dim CfldP As String
        Dim CwidP As String
        Dim CRetfldP As String
        Dim CBstr As String

        Dim CqurS As String
        Dim CfldS As String
        Dim CwidS As String
        Dim CRetfldS As String
        Dim CrqurR As String
        Dim CBrfld As String
        Dim CBrwid As String
        Dim CRSeriesQur As String
        Dim CRSeriesFld As String
        Dim CRSeriesWid As String

        Dim EntryWiseTotal As Integer
        Dim i As Integer
        Dim D As Integer
        Dim dblSizeFlexGrid2 As Double
        Dim BookString As String
        Dim tempstring1 As String
        Dim tempstring As String
        Dim mstrSql As String
        Dim Comma As String
        Dim mstrError As String
        Dim c As Integer

        Dim CombinePartyProduct As Boolean
        Dim SeriesRFlag As String

        tempstring1 = ""
        tempstring = ""

        CRetfld = ""
        CfldP = ""
        CfldS = ""
        CBrfld = ""
        CRSeriesFld = ""

        Cqur = "Select groupname,gno from [group] order by groupname"
        Cfld = "PRODUCT GROUP,CODE"
        Cwid = "3600"
        CRetfld = "0"

        ' Lists parties with a sale or transfer-out in the period, using #-delimited month-first
        ' literals. For example, 5 March 2024 becomes #03/05/2024#. UNION drops parties found in
        ' both tables.
        CqurP = "SELECT DISTINCT party.pname, party.pcode FROM sale " & _
        "LEFT JOIN party ON sale.pcode = party.pcode " & _
        "WHERE sale.invdate between #" & Format(cdt1, "MM/dd/yyyy") & "# and #" & Format(cdt2, "MM/dd/yyyy") & "# " & _
        "union  " & _
        "SELECT DISTINCT party.pname, party.pcode " & _
        "FROM transferout LEFT JOIN party ON transferout.pcode = party.pcode " & _
        "WHERE transferout.invdate between #" & Format(cdt1, "MM/dd/yyyy") & "# and #" & Format(cdt2, "MM/dd/yyyy") & "#"

        CfldP = "PARTY NAME,CODE"
        CwidP = "3600"
        CRetfldP = "0"
        ' Options shown here map to rows 1 to 3 of MSHFlexGrid3, which are read back below.
        CBstr = "|SL|DISTRIBUTION,TRANSFER OUT,SHOW PRODUCT"

        CqurS = ""
        CfldS = ""
        CwidS = "3600"
        CRetfldS = "0"
        CrqurR = "Select SeriesName from billseries order by SeriesName"
        CBrfld = "BILL SERIES"
        CBrwid = "3600"

        'For Sale Report
        CRSeriesQur = ""
        CRSeriesFld = ""
        CRSeriesWid = "0"
        SeriesRFlag = ""
        Dim CRSeriesString As String

        Dim ProductCode As String = ""
        Dim PartyCode As String = ""
        Dim BillSeries As String = ""
        Dim ProductBool As String = "1"

        CombinePartyProduct = False

        BookString = "Select Product/Party/Bill Series/Group By Party Wise "

        Call Sk_LoadCusparty(Cqur, 0, Cfld, Cwid, CRetfld, 1, cn, 0, "", "Group by Party", CqurP, 0, CfldP, CwidP, CRetfldP, 1, cn, CBstr, 1, CqurS, CwidS, CRetfldS, 1, cn, CrqurR, 0, CBrfld, CBrwid, CRSeriesWid, 1, cn, "", 0, 0, 0, 0, 0, 0, 0, False, BookString, "", "", False)
        ' Reject ends the function with no report drawn.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If

        ' One row means only the header, so there is nothing to choose from.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            cn.Close()
            Exit Function
        End If

        ProductCode = ""
        PartyCode = ""
        BillSeries = ""
        ProductBool = "1"
        CombinePartyProduct = False


        Dim icnt As Integer
        EntryFound = 0
        ' Column 1 holds 1 for a ticked row and column 2 holds the code. Ticking A and B gives
        ' 'A','B', ready for an IN list.
        For icnt = 1 To (SK_FrmCusparty.MSHFlexGrid1.Rows - 1)
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(icnt, 1) = 1 Then
                If ProductCode = "" Then
                    ProductCode = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(icnt, 2) & "'"
                Else
                    ProductCode = ProductCode & "," & "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(icnt, 2) & "'"
                End If
                EntryFound = 1
            End If
        Next icnt
        ' If nothing is ticked, every listed group is used, so an empty selection means all.
        If EntryFound = 0 Then
            For icnt = 1 To (SK_FrmCusparty.MSHFlexGrid1.Rows - 1)
                If ProductCode = "" Then
                    ProductCode = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(icnt, 2) & "'"
                Else
                    ProductCode = ProductCode & "," & "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(icnt, 2) & "'"
                End If
            Next icnt
        End If

        EntryFound = 0
        ' Party codes come from column 3 and are joined without quotes, unlike groups and bill
        ' series.
        For icnt = 1 To (SK_FrmCusparty.MSHFlexGrid2.Rows - 1)
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(icnt, 1) = 1 Then
                If PartyCode = "" Then
                    PartyCode = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(icnt, 3)
                Else
                    PartyCode = PartyCode & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(icnt, 3)
                End If
                EntryFound = 1
            End If
        Next icnt
        If EntryFound = 0 Then
            For icnt = 1 To (SK_FrmCusparty.MSHFlexGrid2.Rows - 1)
                If PartyCode = "" Then
                    PartyCode = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(icnt, 3)
                Else
                    PartyCode = PartyCode & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(icnt, 3)
                End If
            Next icnt
        End If

        EntryFound = 0
        For icnt = 1 To (SK_FrmCusparty.MSHFlexGrid4.Rows - 1)
            If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(icnt, 1) = 1 Then
                If BillSeries = "" Then
                    BillSeries = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(icnt, 2) & "'"
                Else
                    BillSeries = BillSeries & "," & "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(icnt, 2) & "'"
                End If
                EntryFound = 1
            End If
        Next icnt
        If EntryFound = 0 Then
            For icnt = 1 To (SK_FrmCusparty.MSHFlexGrid4.Rows - 1)
                If BillSeries = "" Then
                    BillSeries = "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(icnt, 2) & "'"
                Else
                    BillSeries = BillSeries & "," & "'" & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(icnt, 2) & "'"
                End If
            Next icnt
        End If

        ' Ticking both distribution and transfer-out, or neither, gives "1:2". Ticking only one
        ' gives "1" or "2".
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            ProductBool = "1:2"
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 0 Then
            ProductBool = "1"
        ElseIf SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            ProductBool = "2"
        Else
            ProductBool = "1:2"
        End If


        Dim ShowProductFlag As Integer
        ShowProductFlag = 0
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
            ShowProductFlag = 1
        Else
            ShowProductFlag = 0
        End If

        ' This can only be empty when the list had no data rows.
        If ProductCode = "" Then
            SK_FrmCusparty.Close()
            cn.Close()
            Exit Function
        End If
        If PartyCode = "" Then
            SK_FrmCusparty.Close()
            cn.Close()
            Exit Function
        End If
        Dim BillSeriesbool As Boolean = False

        ' Check1 decides whether the bill series filter applies. The series list is built either
        ' way.
        If SK_FrmCusparty.Check1.Checked Then
            BillSeriesbool = True
        End If

        SK_FrmCusparty.Close()

        ' Pushes one navigation entry. Slots 0 to 10 must keep this order for whatever replays the
        ' stack. DispStack is passed ByVal, so the new depth reaches the caller only through
        ' retval11. Writes into DispRecord reach the caller's array directly.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Sale Report Party Group Wise" & "|PMS|" & 9
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = ProductCode
        DispRecord(DispStack, 4) = PartyCode
        DispRecord(DispStack, 5) = BillSeries
        DispRecord(DispStack, 6) = ProductBool
        DispRecord(DispStack, 7) = CStr(BillSeriesbool)
        DispRecord(DispStack, 8) = CStr(ShowProductFlag)
        ' These are the dates after defaults were applied, not the dates passed in.
        DispRecord(DispStack, 9) = CStr(cdt1)
        DispRecord(DispStack, 10) = CStr(cdt2)
        ' The worker has no operator argument; it logs the run under Module1.LoginOperator.
        Module1.LoginOperator = LoginOperator
        Call AS_PrepairGroupPartyWiseSaleReport_240911(myform, constring, ProductCode, PartyCode, BillSeries, ProductBool, BillSeriesbool, ShowProductFlag)

        If cn.State = ObjectStateEnum.adStateOpen Then cn.Close()
        ' retval11 is never created here, so it must already exist. Key "1" carries the stack
        ' depth and "2" carries the record array.
        retval11.Clear()
        Call retval11.Add("1", DispStack)
        Call retval11.Add("2", DispRecord)
        cn.Close()

        Return retval11

    End Function

End Class
