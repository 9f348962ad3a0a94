Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Data.SqlClient
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Asks for report options, records the report in the navigation history, then fills myform's
    ''' grid. Returns retval11 holding the new stack index under "1" and the history array under
    ''' "2".
    ''' </summary>
    Function StockStatusBatAll(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        Dim ObjPmsErrorLog As New clsPmsErrorLog
        Dim rs As New ADODB.Connection
        rs.Open(constring)
        On Error Resume Next
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim lno
        Dim Abbr, FirstTabHead, SecondTabHead As String
        Dim FirstTabWidth As String
        Dim firstcolheadgrpcnt As String
        Dim MR_Tbhd As Boolean = False
        Dim CompoundUsersUnit As Boolean = False
        Dim rsun As New ADODB.Recordset
        Dim sqlstrtrn As String
        sqlstrtrn = ""
        ' The compound-unit choice is offered only when a UnitName table exists and holds at least
        ' one row.
        MR_Tbhd = MR_CheckTable("UnitName", constring, True)
        If MR_Tbhd = False Then
            sqlstrtrn = ""
        ElseIf MR_Tbhd = True Then
            lno = "Select * from unitname"
            rsun.Open(lno, rs, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If rsun.State = 1 Then
                If rsun.RecordCount > 0 Then
                    CompoundUsersUnit = True
                    sqlstrtrn = "SHOW COMPOUND UNIT"
                End If
            End If
        End If
        If rsun.State = 1 Then rsun.Close()
        Dim issueedate As String
        Dim pageup As String
        Dim empcode As String
        Dim groupcode As String
        Dim strhead As String
        Dim Gtotalreport As Boolean = False
        Abbr = "|SL|WITH TOTAL"
        SecondTabHead = "SELECT TYPE"
        FirstTabWidth = "3000"
        firstcolheadgrpcnt = "1"
        strhead = "Select With Total Wise Report"
        Call SK_LoadCusparty(Abbr, 1, SecondTabHead, FirstTabWidth, firstcolheadgrpcnt, 1, rs, 0, "", sqlstrtrn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, strhead, "", "", False)

        ' On cancel the function returns before any history entry is added, leaving the grid
        ' already cleared.
        If SK_FrmCusparty.cbCheckReject.Checked Then
            rs.Close()
            Exit Function
        End If

        Dim LoadNegativeBatchStock As Integer
        ' A value of 1 in cell (1,1) means negative batch stock is included.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then LoadNegativeBatchStock = 1 Else LoadNegativeBatchStock = 0
        ' The checkbox counts only when compound units were offered.
        If CompoundUsersUnit Then
            If SK_FrmCusparty.Check1.Checked = True Then
                CompoundUsersUnit = True
            Else
                CompoundUsersUnit = False
            End If
        Else
            CompoundUsersUnit = False
        End If
        SK_FrmCusparty.Close()

        ' DispStack is passed ByVal, so the caller sees the new index only through the returned
        ' dictionary.
        DispStack += 1
        DispRecord(DispStack, 0) = "Stock Report Batch Wise, All Batch Wise Report" & "|" & "PMS" & "|" & CStr(3)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(cdt1)
        DispRecord(DispStack, 4) = CStr(cdt2)
        DispRecord(DispStack, 5) = CStr(LoadNegativeBatchStock)
        DispRecord(DispStack, 6) = CompoundUsersUnit

        If CompoundUsersUnit Then
            Call MR_MltunitStockStatusAll(myform, constring, cdt1, cdt2, LoadNegativeBatchStock, CompoundUsersUnit, LoginOperator)
        Else


            Call StockStatusAll(myform, constring, cdt1, cdt2, LoadNegativeBatchStock, LoginOperator)
        End If

        ' ListDictionary.Add throws on a duplicate key, so entries from an earlier call are
        ' cleared first.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        rs.Close()
        Return retval11
    End Function


End Class
