Imports Microsoft.VisualBasic
Imports System
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Linq
Imports System.Collections
Imports ADODB
Imports System.Math
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Runs the price list step: asks for dates, a rate type and optionally companies or groups,
    ''' records the choices on the display stack, then builds the report. retval11 must already
    ''' exist. It returns retval11 with "1" holding the new stack depth and "2" holding DispRecord,
    ''' because DispStack is passed ByVal and its change would not otherwise reach the caller. It
    ''' returns Nothing when the user cancels or a selection grid is empty.
    ''' </summary>
    Function PriceListAll_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, cddt1 As Date, cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any runtime error jumps to the end, so the function returns Nothing and shows no
        ' message.
        On Error GoTo ExitSub
        Dim ErrObj As New clsPmsErrorLog
        Dim cscnt As Connection = New ADODB.Connection
        cscnt.Open(constring)
        ' The grid and captions are cleared first, so output from an earlier run is not left on
        ' screen if the user cancels.
        myform.MSHFLexgrid1.rows = 0
        myform.MSHFLexgrid1.Cols = 0
        myform.label3.text = ""
        myform.Text = ""

        Dim rststemp As ADODB.Recordset = New ADODB.Recordset
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rst As ADODB.Recordset = New ADODB.Recordset
            Dim StrTemp As String
            Dim Prefix As String

            StrTemp = "SELECT yearfrom, yearto,prefix From company"
            rst.Open(StrTemp, cscnt, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            ' A Date that was never assigned equals midnight of the default date, so either bound
            ' at that value counts as unset.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                ' Unset bounds default to the financial year in the first company row.
                cdt1 = CDate(rst.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
                cdt2 = CDate(rst.Fields("yearto").Value)
                cdt1.AddDays(1)
                Prefix = rst.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rst.Close()
            '// call from date 

            If Sk_CallDateDialog(constring, 0) = 5 Then
                GoTo ExitSub
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    GoTo ExitSub
                End If
            End If
        End If
        ' These strings use a month-first, two-digit-year form and are passed to the report
        ' alongside the Date values.
        Dim dt1 As String = Format(cdt1, "MM/dd/yy")
        Dim dt2 As String = Format(cdt2, "MM/dd/yy")

        cddt1 = cdt1
        cddt2 = cdt2
        Dim strsql As String
        Dim billuptosize As String
        strsql = "select * from parameter"
        rststemp = Nothing
        rststemp = New ADODB.Recordset
        rststemp.Open(strsql, cscnt, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        billuptosize = rststemp.Fields("billseriessize").Value
        If Not IsNothing(rststemp) Then
            If rststemp.State = ADODB.ObjectStateEnum.adStateOpen Then rststemp.Close()
            rststemp = Nothing
        End If

        Dim strsql1 As String
        Dim strtitle As String
        Dim fldhdg As String = ""
        Dim Fldwidth As String
        Dim fldalign As String
        Dim reporttitle As String = ""
        Dim Ratetype As String
        Dim Selcttype As Integer
        Dim Fldwidth1 As String
        Dim fldalign1 As String
        Dim Fldcnt1 As Integer
        Dim reporttitle11 As String
        Dim reporttitle12 As String
        Dim reporttitle13 As String
        Dim groupnamee As String
        Dim Selcttype1 As Integer
        Dim Ratetype1 As String
        Dim serialnumber As Integer
        Dim lncnt As Object
        Dim Ratetype11 As String

        '// call from item group dialog
        strtitle = "COMPANY WISE, GROUP WISE," & "|SL|ALL"
        fldhdg = "|SL|" & "PURCHASE RATE, SALE RATE, TRADE RATE, INST RATE, NET RATE, MRP RATE"
        reporttitle = "DATEWISE PRICELIST"
        reporttitle11 = "SELECT TYPE"
        reporttitle12 = "SELECT RATE"
        Fldwidth = "2500"
        fldalign = "1"
        reporttitle13 = " Select Invoice Type Rate Wise PriceList Report"
        ' In this dialog, grid 1 rows 1 and 2 are company-wise and group-wise, and grid 2 rows 1
        ' to 6 are the rate types in fldhdg order. Column 1 holds 1 when a row is ticked.
        Call Sk_LoadCusparty(strtitle, 1, reporttitle11, Fldwidth, fldalign, 2, cscnt, 0, "", "", fldhdg, 1, reporttitle12, Fldwidth, fldalign, 2, cscnt, reporttitle, 1, reporttitle12, Fldwidth, fldalign, 1, cscnt, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, reporttitle13)

        '// end

        If Not SK_FrmCusparty.cbCheckReject.Checked = True Then

            '// for selection sort of ratetype
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
                Ratetype = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 2)
                Ratetype1 = "PURCHASERATE"

            ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
                Ratetype = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 2)
                Ratetype1 = "SALERATE"
            ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1) = 1 Then
                Ratetype = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 2)
                Ratetype1 = "TRADERATE"

            ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(4, 1) = 1 Then
                Ratetype = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(4, 2)
                Ratetype1 = "INSTRATE"

            ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(5, 1) = 1 Then
                Ratetype = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(5, 2)
                Ratetype1 = "NETRATE"

            ElseIf SK_FrmCusparty.MSHFlexGrid2.TextMatrix(6, 1) = 1 Then
                Ratetype = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(6, 2)
                Ratetype1 = "MRP"

            End If

            Selcttype1 = 0
            '// we are checking 1.since we want to inert value int crystak 
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                Selcttype = 1
                ' Only parties with accounttype 2 that are the company of at least one product are
                ' listed.
                strsql1 = "SELECT DISTINCT party.pname, party.pcode FROM (party RIGHT JOIN product ON product.company=party.pcode) WHERE party.accounttype=2 ORDER BY party.pname"
                reporttitle11 = "SELECT COMPANY NAME, COMPANY NO"
                fldhdg = "select product.pname,product.pno1,PARTY.PCODE from (product LEFT JOIN PARTY ON PARTY.PCODE=PRODUCT.COMPANY) order by PRODUCT.pname  "
            ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                strsql1 = "SELECT DISTINCT product.groupname AS GNAME FROM product ORDER BY groupname"
                fldhdg = "SELECT PRODUCT.PNAME,PRODUCT.PNO1, product.groupname FROM product ORDER BY product.pname "
                reporttitle11 = "SELECT GROUPNAME, GROUPNO"
                Selcttype = 2
            Else
                Selcttype = 0

            End If
            If Selcttype <> 0 Then
                ' The same form is reopened for the second dialog, so the grids read below hold
                ' its rows, not the first dialog's.
                SK_FrmCusparty.Close()
                Fldwidth = "3000,1000"
                fldalign = "1,1"
                Fldwidth1 = "3000,1000"
                fldalign1 = "1,1"
                reporttitle12 = "PRODUCT NAME, PNO1"
                reporttitle13 = "Select [Company/Group] / Product Wise Report "
                Call Sk_LoadCusparty(strsql1, 0, reporttitle11, Fldwidth, fldalign, 1, cscnt, 0, "", "", fldhdg, 0, reporttitle12, Fldwidth1, fldalign1, 1, cscnt, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, reporttitle13)
                If SK_FrmCusparty.cbCheckReject.Checked Then
                    GoTo ExitSub
                End If

                serialnumber = 0
                ' One row means only the header is present, with nothing to choose.
                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                    GoTo ExitSub
                End If
                '// 1 for company 
                '// 2 for group
                For lncnt = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(lncnt, 1) = 1 Then
                        ' This builds a quoted, comma-separated list of the names in column 2. For
                        ' example, ticking A and C gives 'A','C'.
                        If groupnamee = "" Then
                            groupnamee = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(lncnt, 2) & "'"
                        Else
                            groupnamee = groupnamee & "," & "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(lncnt, 2) & "'"
                        End If
                        Fldcnt1 = Fldcnt1 + 1
                        serialnumber = serialnumber + 1
                    End If
                Next lncnt
                '// end
                If serialnumber = 0 Then
                    For lncnt = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If groupnamee = "" Then
                            groupnamee = "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(lncnt, 2) & "'"
                        Else
                            groupnamee = groupnamee & "," & "'" & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(lncnt, 2) & "'"
                        End If
                        Fldcnt1 = Fldcnt1 + 1
                    Next lncnt
                End If
                serialnumber = 0
                If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                    GoTo ExitSub
                End If
                ' Product picks come from column 3 and are joined without quotes.
                For lncnt = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(lncnt, 1) = 1 Then
                        If Ratetype11 = "" Then
                            Ratetype11 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(lncnt, 3)
                        Else
                            Ratetype11 = Ratetype11 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(lncnt, 3)
                        End If
                        Fldcnt1 = Fldcnt1 + 1
                        serialnumber = serialnumber + 1
                    End If
                Next lncnt
                '// end
                If serialnumber = 0 Then
                    For lncnt = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If Ratetype11 = "" Then
                            Ratetype11 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(lncnt, 3)
                        Else
                            Ratetype11 = Ratetype11 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(lncnt, 3)
                        End If
                        Fldcnt1 = Fldcnt1 + 1

                    Next lncnt
                End If
            End If
            ' Each run pushes one entry so the report can be redisplayed. Slot 0 holds the report
            ' name, system and number, and slots 1 to 12 hold the arguments used below.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "PRICE LIST ALL" & "|PMS|" & 5 'ReportNumber
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = dt1
            DispRecord(DispStack, 4) = dt2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = groupnamee
            DispRecord(DispStack, 8) = Ratetype
            DispRecord(DispStack, 9) = CStr(Selcttype)
            DispRecord(DispStack, 10) = Ratetype11
            DispRecord(DispStack, 11) = CStr(Selcttype1)
            DispRecord(DispStack, 12) = Ratetype1

            ' The datewise report runs when row 1 of the grid now on the form is ticked. It
            ' returns at once, so only one report is built per call.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                Selcttype1 = 1
                DispRecord(DispStack, 11) = CStr(Selcttype1)
                Call PriceListDatewise(myform, constring, dt1, dt2, cdt1, cdt2, groupnamee, Ratetype, Selcttype, Ratetype11, Selcttype1, Ratetype1, LoginOperator, RptMenuPath, RptLegend)

                retval11.Clear()
                retval11.Add("1", DispStack)
                retval11.Add("2", DispRecord)
                cscnt.Close()
                Return retval11
            End If
            ' This branch is reached only when the datewise branch did not return. It rewrites
            ' slots 0 to 10 of the entry pushed above.
            DispRecord(DispStack, 0) = "PRICE LIST ALL" & "|PMS|" & 5 'ReportNumber
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = dt1
            DispRecord(DispStack, 4) = dt2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = groupnamee
            DispRecord(DispStack, 8) = Ratetype
            DispRecord(DispStack, 9) = CStr(Selcttype)
            DispRecord(DispStack, 10) = Ratetype11

            Call PriceListAll(myform, constring, dt1, dt2, cdt1, cdt2, groupnamee, Ratetype, Selcttype, Ratetype11, LoginOperator, RptMenuPath, RptLegend)
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            cscnt.Close()
            Return retval11

        End If
ExitSub:
        If cscnt.State = ObjectStateEnum.adStateOpen Then cscnt.Close()
    End Function

End Class
