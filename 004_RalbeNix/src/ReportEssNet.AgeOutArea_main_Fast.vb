Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Shortcut that runs the same report with fast mode switched on.
    ''' </summary>
    Public Function AgeOutArea_main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        Return AgeOutArea_main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function

    Public Function AgeOutArea_main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        ' Any failing statement closes the connection and passes the error to the caller.
        On Error GoTo ErrHandler

        Dim obja As New clsPmsErrorLog

        Dim cnn13 As ADODB.Connection
        cnn13 = New ADODB.Connection
        cnn13.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.Label3.Text = ""
        myform.Text = ""
        cdt1 = cddt1
        cdt2 = cddt2

        Dim cdt1Str As String
        Dim cdt2Str As String
        Dim cprom As String
        If UseReportDateUniv = False Then
            Dim rsd As ADODB.Recordset
            rsd = New ADODB.Recordset
            Dim CompQry As String
            CompQry = "SELECT yearfrom, yearto,prefix From company"
            rsd.Open(CompQry, cnn13, ADODB.CursorTypeEnum.adOpenStatic)
            ' An unset Date equals #12:00:00 AM#, so a missing or default bound counts as absent
            ' and the company's financial year is used.
            If (((Not IsDate(cdt1)) Or (cdt1 = "12:00:00 AM")) Or ((Not IsDate(cdt2)) Or (cdt2 = "12:00:00 AM"))) Then
                cdt1 = rsd!yearfrom
                cdt1.AddDays(-1)
                cdt2 = rsd!yearto
                cdt1.AddDays(1)
                Dim OneYearback As Date
                OneYearback = rsd!yearfrom
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsd.Close()
            ' A dialog result of 5 ends the report with no output.
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                cnn13.Close()
                Exit Function
            End If
        Else
            If (((Not IsDate(cdt1)) Or (cdt1 = "12:00:00 AM")) Or ((Not IsDate(cdt2)) Or (cdt2 = "12:00:00 AM"))) Then
                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then
                    cnn13.Close()
                    Exit Function
                End If
            End If
        End If

        ' Month-first strings are passed to the report, while the Date values are kept alongside
        ' them.
        cdt1Str = Format(cdt1, "MM/dd/yyyy")
        cdt2Str = Format(cdt2, "MM/dd/yyyy")

        cddt1 = Cdt1
        cddt2 = cdt2

        Dim psselect As String
        Dim pscaption As String
        Dim pswidth As String
        Dim pscaptionpos As String
        ' DISTINCT is needed because the joins repeat an area once per party. Only areas with at
        ' least one district holding a party are offered.
        psselect = "SELECT DISTINCT area.areaname, area.areano FROM ((area inner join  district on district.areano=area.areano) INNER JOIN party ON party.partydistrict=district.districtno) ORDER BY area.areaname"
        pscaption = "SELECT AREA, AREA NO"
        pswidth = "3500,1500"
        pscaptionpos = "1,1"
        cprom = "Select Area Wise Report"
        SK_ModCusparty.Sk_LoadCusparty(psselect, 0, pscaption, pswidth, pscaptionpos, 1, cnn13, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, cprom, "", "", False)
        Dim i As Object
        Dim X As Integer
        Dim areas As String
        ' Rejecting the picker produces no report and returns Nothing.
        If SK_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
            cnn13.Close()
        Else
            Dim nr As Integer
            nr = 0
            ' Only the header row is present, so there are no areas to choose from.
            If SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                cnn13.Close()
                Exit Function
            End If
            For i = 1 To SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                ' Column 1 holds "1" for a ticked row. Column 3's text is collected into a
                ' comma-separated list.
                If SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(CInt(i), 1) = 1 Then
                    If areas = "" Then
                        areas = SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(CInt(i), 3)
                    Else
                        areas = areas & "," & SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(CInt(i), 3)
                    End If
                    X = X + 1
                    nr = nr + 1
                End If
            Next
            ' If nothing is ticked, every listed area is reported.
            If nr = 0 Then
                For i = 1 To SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If areas = "" Then
                        areas = SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(CInt(i), 3)
                    Else
                        areas = areas & "," & SK_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(CInt(i), 3)
                    End If
                    X = X + 1
                Next
            End If
            SK_ModCusparty.SK_FrmCusparty.Close()


            ' The entry is stored one slot above the current depth. Slot 0 tags the report, and
            ' slots 1 to 7 hold everything needed to redisplay it.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Area Wise Age Wise Outstanding|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cdt1Str
            DispRecord(DispStack, 4) = cdt2Str
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = areas

            AgeOutArea(myform, constring, cdt1Str, cdt2Str, cdt1, cdt2, areas, LoginOperator, RptMenuPath, RptLegend, pmsUseFastMode)
            ' The caller reads key "1" for the new stack depth and key "2" for the record array.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            cnn13.Close()
            Return retval11
        End If

        Exit Function
ErrHandler:
        Dim pmsErr As Exception = Err.GetException()
        If cnn13 IsNot Nothing AndAlso cnn13.State <> ADODB.ObjectStateEnum.adStateClosed Then cnn13.Close()
        Throw pmsErr
    End Function
End Class
