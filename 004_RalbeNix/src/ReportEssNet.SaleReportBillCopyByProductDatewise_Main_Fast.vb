Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32
Imports System.Collections.Specialized
Partial Public Class ReportEssNet
	
	
    'Sale Report Bill Copy by Product Datewise
    Public Function SaleReportBillCopyByProductDatewise_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Integer, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional letterformat As Int32 = 0) As Object
        ' Errors are skipped line by line, so Redraw is switched back on even when building the
        ' report fails.
        On Error Resume Next
        ' Redraw stays off while the grid fills, so it repaints once at the end instead of per
        ' cell.
        myform.MSHFlexGrid1.Redraw = False
        SaleReportBillCopyByProductDatewise_Main_Fast = SaleReportBillCopyByProductDatewise_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)
        myform.MSHFlexGrid1.Redraw = True
        Exit Function
    End Function
    Public Function SaleReportBillCopyByProductDatewise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Integer, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional letterformat As Int32 = 0) As Object
        On Error Resume Next
        Dim myerror As New clsPmsErrorLog

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim yf1stdate As Date
        Dim rs As ADODB.Recordset
        Dim wfspk1 As String
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            rs = New ADODB.Recordset
            wfspk1 = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(wfspk1, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' An unset Date reads as 12:00:00 AM. Either date being unset falls back to the
            ' company's yearfrom and yearto range.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                yf1stdate = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            ' A dialog result of 5 ends the report with no grid output and nothing returned.
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If
        Dim bdatefrom, bdateto As String
        ' Both range bounds are kept as MM/dd/yyyy text, independent of the machine's locale.
        bdatefrom = Format(cdt1, "MM/dd/yyyy")
        bdateto = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Dim typecap As String
        Dim typewidth As String
        Dim typealign As String
        Dim seriesqry As String
        Dim seriescap As String
        Dim companyqry As String
        Dim companycap As String
        Dim companywidth As String
        Dim companyalign As String
        Dim taxqry As String
        Dim rptcap As String

        Dim cvar As String
        Dim ReadPcodeSpecific As Boolean = False

        cvar = "|SL|Sale, Transferout,Repeat Inv NO Inv Date And Other Info"
        typecap = "Select type"
        typewidth = "5000"
        typealign = "1"
        seriesqry = "SELECT seriesname FROM billseries"
        seriescap = "Select Bill Series Type"
        companyqry = "select party.pname,party.pcode from party WHERE party.accounttype=2 order by pname"
        companycap = "Company Name, Company Code"
        companywidth = "4000,2000"
        companyalign = "1,1"
        taxqry = "SELECT party.pname,party.pcode FROM party  WHERE party.accounttype=20 ORDER BY party.pname"
        rptcap = "Select Invoice / Bill Series/ Company/ Tax Wise"

        Call SK_LoadCusParty(cvar, 1, typecap, typewidth, typealign, 1, cn, 0, "", "Show Tax Detail", seriesqry, 0, seriescap, typewidth, typealign, 1, cn, companyqry, 0, companycap, companywidth, companyalign, 1, cn, taxqry, 0, "Select Tax,Code", "4000,1000", "1,1", 1, cn, "", 0, 0, 0, 0, 0, 0, 0, False, rptcap, "", "", False)

        Dim I As Object
        Dim chkvoucherseries As Integer
        Dim chkvoucherseries1 As Integer

        ' A rejected filter dialog, or one whose first grid has only its header row, returns
        ' nothing.
        If SK_FrmCusParty.cbCheckReject.Checked Then
            cn.Close()
            Exit Function
        Else
            If SK_FrmCusParty.MSHFlexGrid1.Rows = 1 Then
                cn.Close()
                Exit Function
            End If
            ' Both type rows ticked, or neither ticked, gives 1. Only row 1 ticked gives 2, and
            ' only row 2 ticked gives 3.
            If SK_FrmCusParty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusParty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Or SK_FrmCusParty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusParty.MSHFlexGrid1.TextMatrix(2, 1) = 0 Then
                chkvoucherseries = 1
            Else
                If SK_FrmCusParty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    chkvoucherseries = 2
                Else
                    If SK_FrmCusParty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                        chkvoucherseries = 3
                    End If
                End If
            End If

            If SK_FrmCusParty.MSHFlexGrid1.TextMatrix(3, 1) = 1 Then
                ReadPcodeSpecific = True
            Else
                ReadPcodeSpecific = False
            End If

            If SK_FrmCusParty.MSHFlexGrid2.Rows = 1 Then
                cn.Close()
                Exit Function
            End If
            Dim I1 As Object
            Dim chkvoucherseries0 As Integer
            Dim chkvoucherseries3 As String
            ' Ticked series names are joined as quoted SQL text, for example 'A','B'.
            For I1 = 1 To SK_FrmCusParty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusParty.MSHFlexGrid2.TextMatrix(I1, 1) = 1 Then
                    If chkvoucherseries3 = "" Then
                        chkvoucherseries3 = "'" & SK_FrmCusParty.MSHFlexGrid2.TextMatrix(I1, 2) & "'"
                    Else
                        chkvoucherseries3 = chkvoucherseries3 & "," & "'" & SK_FrmCusParty.MSHFlexGrid2.TextMatrix(I1, 2) & "'"
                    End If
                    chkvoucherseries1 = chkvoucherseries1 + 1
                    chkvoucherseries0 = chkvoucherseries0 + 1
                End If
            Next
            ' If no series is ticked, every listed series is used instead, so the list is never
            ' empty while the grid has rows.
            If chkvoucherseries0 = 0 Then
                For I = 1 To SK_FrmCusParty.MSHFlexGrid2.Rows - 1
                    If chkvoucherseries3 = "" Then
                        chkvoucherseries3 = "'" & SK_FrmCusParty.MSHFlexGrid2.TextMatrix(I, 2) & "'"
                    Else
                        chkvoucherseries3 = chkvoucherseries3 & "," & "'" & SK_FrmCusParty.MSHFlexGrid2.TextMatrix(I, 2) & "'"
                    End If
                    chkvoucherseries1 = chkvoucherseries1 + 1
                Next I
            End If
            chkvoucherseries0 = 0


            Dim chkvoucherseries4 As String
            ' The company code list starts as "0", so it is never empty. Each code is appended
            ' after a comma, for example "0,101,205".
            chkvoucherseries4 = "0"
            For I1 = 1 To SK_FrmCusParty.MSHFlexGrid3.Rows - 1
                If SK_FrmCusParty.MSHFlexGrid3.TextMatrix(I1, 1) = 1 Then
                    If chkvoucherseries4 = "" Then
                        chkvoucherseries4 = SK_FrmCusParty.MSHFlexGrid3.TextMatrix(I1, 3)
                    Else
                        chkvoucherseries4 = chkvoucherseries4 & "," & SK_FrmCusParty.MSHFlexGrid3.TextMatrix(I1, 3)
                    End If
                    ' chkvoucherseries1 counts the series and company codes added, whether they
                    ' were ticked or filled in by default. Tax codes are not counted.
                    chkvoucherseries1 = chkvoucherseries1 + 1
                    chkvoucherseries0 = chkvoucherseries0 + 1
                End If
            Next
            ' If no company is ticked, every listed company code is appended after the leading
            ' "0".
            If chkvoucherseries0 = 0 Then
                For I = 1 To SK_FrmCusParty.MSHFlexGrid3.Rows - 1
                    If chkvoucherseries4 = "" Then
                        chkvoucherseries4 = SK_FrmCusParty.MSHFlexGrid3.TextMatrix(I, 3)
                    Else
                        chkvoucherseries4 = chkvoucherseries4 & "," & SK_FrmCusParty.MSHFlexGrid3.TextMatrix(I, 3)
                    End If
                    chkvoucherseries1 = chkvoucherseries1 + 1
                Next I
            End If
            Dim chkvoucherseries5 As String
            ' Tax codes follow the same rule: the list starts at "0", and all codes are used when
            ' none is ticked.
            chkvoucherseries5 = "0"
            chkvoucherseries0 = 0
            For I1 = 1 To SK_FrmCusParty.MSHFlexGrid4.Rows - 1
                If SK_FrmCusParty.MSHFlexGrid4.TextMatrix(I1, 1) = 1 Then
                    If chkvoucherseries5 = "" Then
                        chkvoucherseries5 = SK_FrmCusParty.MSHFlexGrid4.TextMatrix(I1, 3)
                    Else
                        chkvoucherseries5 = chkvoucherseries5 & "," & SK_FrmCusParty.MSHFlexGrid4.TextMatrix(I1, 3)
                    End If
                    chkvoucherseries0 = chkvoucherseries0 + 1
                End If
            Next
            If chkvoucherseries0 = 0 Then
                For I = 1 To SK_FrmCusParty.MSHFlexGrid4.Rows - 1
                    If chkvoucherseries5 = "" Then
                        chkvoucherseries5 = SK_FrmCusParty.MSHFlexGrid4.TextMatrix(I, 3)
                    Else
                        chkvoucherseries5 = chkvoucherseries5 & "," & SK_FrmCusParty.MSHFlexGrid4.TextMatrix(I, 3)
                    End If
                Next I
            End If

            Dim chkvoucherseries6 As Integer = 0
            If SK_FrmCusParty.Check1.Checked Then
                chkvoucherseries6 = 1
            Else
                chkvoucherseries6 = 0
            End If

            ' The same dialog form is loaded again for the format choices, so every filter value
            ' must be read before this close.
            SK_FrmCusParty.Close()

            cvar = "|SL|Show Total / G.Total, Date format 30-Jan-24"
            typecap = "Select type"
            typewidth = "5000"
            typealign = "1"
            rptcap = "Format / Style"


            Call SK_LoadCusParty(cvar, 1, typecap, typewidth, typealign, 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, rptcap, "", "", False)
            Dim selction As Integer
            Dim byqty As Integer
            ' Both options stay 0 unless their row is ticked. Row 1 sets selction and row 2 sets
            ' byqty.
            selction = 0
            byqty = 0

            If SK_FrmCusParty.cbCheckReject.Checked Then
                cn.Close()
                Exit Function
            Else
                If SK_FrmCusParty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    selction = 1
                End If

                If SK_FrmCusParty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    byqty = 1
                End If
            End If

            SK_FrmCusParty.Close()


            ' The connection is needed only for the dialogs and the company year lookup.
            cn.Close()

            ' The request is pushed onto the display stack so it can be shown again later. Columns
            ' 0 to 13 hold everything needed to rerun it, and DispRecord must already have room
            ' for row DispStack and column 13.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Report Bill Copy, Bill By Product [DateWise]|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = bdatefrom
            DispRecord(DispStack, 4) = bdateto
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)

            DispRecord(DispStack, 7) = CStr(chkvoucherseries)
            DispRecord(DispStack, 8) = chkvoucherseries3
            DispRecord(DispStack, 9) = chkvoucherseries4
            DispRecord(DispStack, 10) = CStr(yf1stdate)
            DispRecord(DispStack, 11) = chkvoucherseries5
            DispRecord(DispStack, 12) = chkvoucherseries6
            DispRecord(DispStack, 13) = ReadPcodeSpecific
            SaleReportBillCopyByProductDatewise(myform, constring, bdatefrom, bdateto, cdt1, cdt2, chkvoucherseries, chkvoucherseries3, chkvoucherseries4, yf1stdate, chkvoucherseries5, chkvoucherseries6, ReadPcodeSpecific, LoginOperator, RptMenuPath, RptLegend, letterformat, False, selction, byqty)
            ' retval11 is a shared field that is cleared and refilled here. Every call returns the
            ' same instance, so a later call replaces the stack position and records seen by an
            ' earlier caller.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            SaleReportBillCopyByProductDatewise_Main = retval11
        End If
        Exit Function
    End Function
End Class
