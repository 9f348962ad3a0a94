Imports ADODB
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Compatibility
Imports System.Object
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports EssReportNet.UniversalExportLog

Partial Public Class ReportEssNet
    Public Sub MR_TaxStructureList(ByVal myform As Object, ByVal constring As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing step is skipped silently, so a bad connection or query leaves a partly
        ' filled grid with no error shown.
        On Error Resume Next
        Dim er As New clsPmsErrorLog
        Dim remarks As Object
        Dim dbconn10 As New ADODB.Connection
        dbconn10.Open(constring)
        Dim amnt1, amnt2, amnt3, amnt4, rws As Integer
        Dim titlestr As Object
        Dim dbrs1 As New ADODB.Recordset
        Dim a(25), i, j, nxtstuname As Object
        Dim pdt1, pdt2 As Object
        Dim sprdpos As Long
        Dim strsql As String
        remarks = myform
        myform.Show()
        amnt1 = 3
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "Tax Structure List"
        myform.Label3.Text = "Tax Structure List "
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.set_Cols(amnt1)
        a(1) = "PCODE" : a(2) = "TAXNAME" : a(3) = "PERCENT"
        For i = 0 To amnt1 - 1
            myform.MSHFlexGrid1.set_TextMatrix(0, i, a(i + 1))
            myform.MSHFlexGrid1.set_ColWidth(i, 1500)
        Next i
        ' These widths replace the 1500 set in the loop.
        myform.MSHFlexGrid1.set_ColWidth(0, 800)
        myform.MSHFlexGrid1.set_ColWidth(1, 2000)
        myform.MSHFlexGrid1.set_ColWidth(2, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        ' Row 0 is the header and row 1 stays blank, so data starts at row 2.
        rws = 2 : j = 0
        ' Left joins keep accounts with no party or tax plan, giving blank name or percent; an
        ' account with several plans gives several rows.
        strsql = "SELECT distinct structurename,accountno,party.pname,taxplan.percent from (taxplanstructure left join party on taxplanstructure.accountno=party.pcode)left join taxplan on taxplanstructure.accountno=taxplan.account order by structurename,accountno"
        dbrs1.Open(strsql, dbconn10, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If dbrs1.RecordCount > 0 Then dbrs1.MoveFirst()
        sprdpos = dbrs1.RecordCount
        nxtstuname = ""
        titlestr = ""
        j = 0
        While dbrs1.EOF = False
            pdt1 = dbrs1.AbsolutePosition
            sprdpos = pdt1
            pdt2 = "Tax Structure List"
            nxtstuname = dbrs1.Fields("structurename").Value
            ' Group breaks ignore case, so names differing only in case share one group; the ORDER
            ' BY keeps each group's rows together.
            If UCase(nxtstuname) <> UCase(titlestr) Then
                ' A group gets a Total row only when it has more than one detail row; j counts
                ' that group's detail rows.
                If j > 1 Then
                    myform.MSHFlexGrid1.Row = rws
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(rws, 1, "Total:" & Val(j))
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    rws = rws + 1
                End If
                j = 0

                myform.MSHFlexGrid1.Row = rws
                myform.MSHFlexGrid1.Col = 1
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(rws, 1, dbrs1.Fields("structurename").Value)
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                rws = rws + 1
            End If

            titlestr = dbrs1.Fields("structurename").Value
            myform.MSHFlexGrid1.set_TextMatrix(rws, 0, dbrs1.Fields("accountno").Value)
            myform.MSHFlexGrid1.set_TextMatrix(rws, 1, dbrs1.Fields("pname").Value)
            myform.MSHFlexGrid1.set_TextMatrix(rws, 2, dbrs1.Fields("percent").Value)
            j = j + 1

            ' Each write adds one row, so there is always an empty row at rws for the next write.
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            rws = rws + 1
            dbrs1.MoveNext()
        End While
        ' Closes the last group, because totals are otherwise written only when the next group
        ' starts.
        If j > 1 Then
            myform.MSHFlexGrid1.Row = rws
            myform.MSHFlexGrid1.Col = 1
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(rws, 1, "Total:" & Val(j))
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            rws = rws + 1
        End If
        WriteUserlog(myform.Text, Mid(CStr(myform.Label3.Text), 1, 200), constring, LoginOperator)
        If dbconn10.State = 1 Then dbconn10.Close()
        myform = Nothing
    End Sub
    Public Function MR_HSNProdList_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next
        Dim er As New clsPmsErrorLog
        Dim dbconn10 As New ADODB.Connection
        dbconn10.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""

        dbconn10.Close()
        ' DispStack is passed by value, so the new depth reaches the caller only through key "1"
        ' of the result.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "PRODUCT LIST WITH TAXPLAN" & "|PMS|" & 3
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(cddt1)
        DispRecord(DispStack, 4) = CStr(cddt2)
        MR_HSNProdList(myform, constring, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ' retval11 must already exist; it is cleared and refilled, so every call returns the same
        ' object.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11
    End Function
End Class
