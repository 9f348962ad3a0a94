Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports ADODB
Imports System.Collections.Specialized
Imports System.Drawing.Printing
Imports System.Data.SqlClient

Partial Public Class ReportEssNet

    Public Function StatewiseCollection(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing step is skipped and execution carries on with the next line, so later steps
        ' can run on partial state.
        On Error Resume Next
        Dim err1 As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        Dim dt1 As Date

        cdt1 = cddt1 : cdt2 = cddt2
        Dim rstemp As ADODB.Recordset
        Dim sql As String
        Dim tdt1, tdt2 As String
        Dim str16 As String
        Dim str6 As String
        Dim str5 As String
        Dim str15 As String
        Dim strcolheadwidth As String
        Dim str14 As String
        Dim str7 As String
        Dim strStateList As String
        Dim srno As Integer
        Dim i As Object
        Dim j As Integer
        ' When UseReportDateUniv is False, a missing date pair falls back to the company's
        ' yearfrom/yearto before the date dialog is shown.
        If UseReportDateUniv = False Then
            rstemp = New ADODB.Recordset
            sql = "SELECT yearfrom, yearto,prefix From company"
            rstemp.Open(sql, cn, ADODB.CursorTypeEnum.adOpenStatic)
            ' The default, unset Date compares equal to "12:00:00 AM", so this test treats it as
            ' missing.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                cdt1 = rstemp.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rstemp.Fields("yearto").Value
                cdt1.AddDays(1)
                dt1 = rstemp.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1 : cdt2 = cddt2
            End If
            rstemp.Close()
            ' A dialog result of 5 ends the function without running a report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If

        ' The # delimiters in the query expect month-first dates whatever the locale, e.g.
        ' 03/31/2024.
        tdt1 = Format(cdt1, "MM\/dd\/yyyy")
        tdt2 = Format(cdt2, "MM\/dd\/yyyy")
        cddt1 = cdt1 : cddt2 = cdt2

        Dim myd1 As String
        'Call Partylist Form
        sql = "Select Distinct State.Statename As State, STATE.STATENO From Party ,Moneydetail,District,Area,State Where Moneydetail.Pcode = Party.Pcode And Party.Partydistrict = District.Districtno And District.Areano = Area.Areano And Area.Stateno = State.Stateno And Moneydetail.Mdate Between #" & tdt1 & "# And #" & tdt2 & "#"
        myd1 = "SELECT STATE NAME, STATE NO"
        str16 = "1,1"
        str6 = "3500,2000"
        str5 = "|SL|SUMMARY, DETAIL"
        str15 = "1"
        strcolheadwidth = "SELECT TYPE"
        str14 = "2000"   ' width of column
        str7 = "Select State Wise / Summary Or Detail"  ' caption
        Call Sk_LoadCusparty(sql, 0, myd1, str6, str16, 1, cn, 0, "", "", str5, 1, strcolheadwidth, str14, str15, 2, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, str7, "", "", False)
        ' A ticked reject box means the pick list was cancelled.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If
        srno = 0
        ' One row is the header alone, so no state had collections in the range.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            cn.Close()
            Exit Function
        End If
        Dim IntSumDet As Integer
        For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            ' Column 1 holds 1 for a ticked row; column 3 values are joined with commas, e.g.
            ' "4,7".
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                If strStateList = "" Then
                    strStateList = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)

                Else
                    strStateList = strStateList & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                End If
                j = j + 1
                srno = srno + 1
            End If
        Next
        ' When nothing is ticked, every listed state is used.
        If srno = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If strStateList = "" Then
                    strStateList = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                Else
                    strStateList = strStateList & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                End If
                j = j + 1
            Next
        End If
        If strStateList = "" Then
            cn.Close()
            Exit Function
        End If

        ' Row 1 of the second grid is SUMMARY; any other choice gives the detail report.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            IntSumDet = 1
        Else
            IntSumDet = 2
        End If

        ' Both grids are read before the pick-list form is closed.
        SK_FrmCusparty.Close()

        If IntSumDet = 1 Then

            ' The stack count is raised before storing, so the first entry lands at index 1 and
            ' DispRecord must have room for it.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Collection[Income] Report State Wise / Party Wise Summary" & "|PMS|" & Enumdate.Mis
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = tdt1
            DispRecord(DispStack, 4) = tdt2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = strStateList
            Call SK_PartyCollectionStateWise(myform, constring, tdt1, tdt2, cdt1, cdt2, strStateList, LoginOperator, RptMenuPath, RptLegend)

        Else

            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Collection[Income] Report State Wise / Party Wise Detail" & "|PMS|" & Enumdate.Mis
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = tdt1
            DispRecord(DispStack, 4) = tdt2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = strStateList
            Call SK_PartyCollStateWiseDetail(myform, constring, tdt1, tdt2, cdt1, cdt2, strStateList, LoginOperator, RptMenuPath, RptLegend)

        End If

        ' retval11 must already exist; key "1" returns the new stack count and key "2" the
        ' records, since both parameters are passed ByVal.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()
        StatewiseCollection = retval11

    End Function


End Class
