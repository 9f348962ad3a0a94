Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Collections.Specialized

Partial Public Class ReportEssNet

    Function ShortListProdAll_Main_Fast(ByVal Form11 As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next
        ' Redraw is turned off while the grid fills, to avoid repainting on every cell change.
        ' With Resume Next it is switched back on even if the inner call fails.
        Form11.MSHFlexGrid1.Redraw = False
        ShortListProdAll_Main_Fast = ShortListProdAll_Main(Form11, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)
        Form11.MSHFlexGrid1.Redraw = True
    End Function
    Function ShortListProdAll_Main(ByVal Form11 As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object


        On Error Resume Next
        Dim str As String
        Dim Errlog As New clsPmsErrorLog
        Dim con As Adodb.Connection
        con = New Adodb.Connection
        con.Open(constring)
        If con.State <> ObjectStateEnum.adStateOpen Then MsgBox(Err.Description) : Return Nothing

        Dim startdt As Date

        ' Clear the grid, label and caption first so a cancelled run leaves nothing from the
        ' previous report on screen.
        Form11.mshflexgrid1.rows = 0
        Form11.mshflexgrid1.set_cols(0)
        Form11.Label3.Text = ""
        Form11.Text = ""

        Module1.cdt1 = cddt1
        Module1.cdt2 = cddt2

        Dim R As Object

        Dim rs111 As Recordset

        If UseReportDateUniv = False Then
            rs111 = New Adodb.Recordset
            str = "SELECT yearfrom, yearto,prefix From company"
            ' Only the first company row supplies the financial year bounds.
            Err.Clear()
            rs111.Open(str, con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            ' An unassigned Date equals midnight of the default day, so a "12:00:00 AM" value
            ' counts as no date given and the financial year is used instead.
            If IsDate(Module1.cdt1) = False Or Module1.cdt1 = "12:00:00 AM" Or (IsDate(Module1.cdt2) = False Or Module1.cdt2 = "12:00:00 AM") Then
                Module1.cdt1 = rs111.Fields("yearfrom").Value
                Module1.cdt1.AddDays(-1)
                Module1.cdt2 = rs111.Fields("yearto").Value
                Module1.cdt1.AddDays(1)
                startdt = rs111.Fields("yearfrom").Value
                Module1.cdt1.AddDays(-1)
            Else
                Module1.cdt1 = cddt1
                Module1.cdt2 = cddt2
            End If
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                rs111.Close()
                con.Close()
                Return Nothing
            End If

            rs111.Close()
            ' Ignore from the date dialog cancels the whole report.
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = MsgBoxResult.Ignore Then
                con.Close()
                Exit Function
            End If
        Else
            If IsDate(Module1.cdt1) = False Or Module1.cdt1 = "12:00:00 AM" Or (IsDate(Module1.cdt2) = False Or Module1.cdt2 = "12:00:00 AM") Then
                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = MsgBoxResult.Ignore Then
                    con.Close()
                    Exit Function
                End If
            End If
        End If


        ' The query dates are always month first, whatever the machine's locale.
        Dim firstDate As String = Module1.cdt1.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        Dim secondDate As String = Module1.cdt2.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)

        cddt1 = Module1.cdt1
        cddt2 = Module1.cdt2

        Dim SelAll As Double = 0
        Dim uptoInt As Double = 0
        Dim Str1 As String

        Str1 = "SELECT pname,pcode from party where accounttype=2 order by pname"
        Dim ssql1 As String

        Dim Swidth, sheading, salign, squery As String

        Swidth = "4000,1000"
        sheading = "COMPANY ,CODE"
        salign = "1,1"
        squery = "Select Company Wise With Batch Report"

        Sk_ModCusparty.Sk_LoadCusparty(Str1, 0, sheading, Swidth, salign, 1, con, 0, "", "With Batch", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, True, squery, "", "", False)
        ' A ticked reject box means the picker was cancelled, so the function returns Nothing.
        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then

        Else
            ' Only the header row means there are no companies to choose from.
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                con.Close()
                Exit Function
            End If

            If Sk_ModCusparty.SK_FrmCusparty.Check1.Checked = True Then
                SelAll = 1
            Else
                SelAll = 0
            End If
            For R = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                ' Column 1 holds 1 for a ticked row and column 3 holds its code. The codes are
                ' joined with commas, e.g. "A01,B07".
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(R, 1) = 1 Then
                    If ssql1 = "" Then
                        ssql1 = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(R, 3)
                    Else
                        ssql1 = ssql1 & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(R, 3)
                    End If
                    uptoInt = 1
                End If
            Next
            ' If no company is ticked, every listed company is included.
            If uptoInt = 0 Then
                For R = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If ssql1 = "" Then
                        ssql1 = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(R, 3)
                    Else
                        ssql1 = ssql1 & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(R, 3)
                    End If
                Next
            End If
            Sk_ModCusparty.SK_FrmCusparty.Close()

            ' Push this report onto the display stack so the user can return to it. Slot 0 holds
            ' the title, module and type, and slots 1 to 8 hold the arguments needed to rerun it.
            DispStack += 1
            DispRecord(DispStack, 0) = "SHORT LIST ALL" & "|" & "PMS" & "|" & 5
            DispRecord(DispStack, 1) = Form11
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = firstDate
            DispRecord(DispStack, 4) = secondDate
            DispRecord(DispStack, 5) = CStr(Module1.cdt1)
            DispRecord(DispStack, 6) = CStr(Module1.cdt2)
            DispRecord(DispStack, 7) = CStr(SelAll)
            DispRecord(DispStack, 8) = ssql1

            ShortListProdAll(Form11, constring, firstDate, secondDate, Module1.cdt1, Module1.cdt2, SelAll, ssql1, LoginOperator, RptMenuPath, RptLegend, letterformat)

            ' retval11 must already exist. Clear drops the previous run's entries before the stack
            ' and records are returned.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            Call con.Close()
            Return retval11

        End If
        con.Close()
        Return Nothing
    End Function
End Class
