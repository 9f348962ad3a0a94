Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB

Partial Public Class ReportEssNet

    Sub AccountGroupListingSub(ByVal myform As Object, ByVal constring As String, ByVal cddt1 As String, ByVal cddt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and the next one runs.
        On Error Resume Next
        Dim myerror As New clsPmsErrorLog
        Dim mycon As New ADODB.Connection
        mycon.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        Dim sTitle As String
        Dim sInfo As String
        Dim ii As Integer
        Dim i As Integer
        Dim i19 As Integer
        Dim hh As Long
        Dim headarr(5) As String

        Dim rs9 As New ADODB.Recordset
        Dim rs As New ADODB.Recordset
        ' When letterformat is nonzero, the grid is filled on a hidden form.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "|| List Of The Account Groups Listing ||"
        myform.Label3.Text = "List Of The Account Group"
        rs = Nothing
        rs = New ADODB.Recordset
        ' This full read only supplies the record count that sizes the grid below. The same
        ' variable is reopened for each group's lookup inside the loop.
        rs.Open("select * from groupaccount", mycon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        '=================Headings======================
        Dim jj As Integer
        jj = 1
        headarr(jj) = "NO"
        jj = jj + 1
        headarr(jj) = "ACCOUNT NAME"
        jj = jj + 1
        headarr(jj) = "ACCOUNT UNDER"
        jj = jj + 1
        headarr(jj) = "ACCOUNT TYPE"
        jj = jj + 1
        headarr(jj) = "BOOKS UNDER"


        ' One header row, one row per group, a blank row and the total row. For example, 10 groups
        ' give 13 rows: header 0, data 1-10, blank 11 and total 12.
        myform.MSHFlexGrid1.Rows = rs.RecordCount + 3
        myform.MSHFlexGrid1.set_Cols(jj)

        myform.MSHFlexGrid1.Fixedrows = 1
        ' The headings array starts at 1, so heading i goes into grid column i - 1.
        For i = 1 To jj
            myform.MSHFlexGrid1.Col = i - 1
            myform.MSHFlexGrid1.Row = 0
            myform.MSHFlexGrid1.Text = headarr(i)
        Next
        '==============================================

        myform.MSHFlexGrid1.set_ColWidth(0, 800)
        myform.MSHFlexGrid1.set_ColWidth(1, 2500)
        myform.MSHFlexGrid1.set_ColWidth(2, 2500)
        myform.MSHFlexGrid1.set_ColWidth(3, 2000)
        myform.MSHFlexGrid1.set_ColWidth(4, 1800)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)

        rs9 = Nothing
        rs9 = New ADODB.Recordset
        rs9.Open("select groupaccount.* from groupaccount order by groupaccno", mycon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        i = 1
        If rs9.RecordCount > 0 Then rs9.MoveFirst()
        While Not rs9.EOF
            ' Position 1 opens the progress window. Every later record checks whether Cancel was
            ' pressed, and a cancel leaves with only the rows filled so far.
            i19 = rs9.AbsolutePosition
            hh = i19
            '************do not change the titles of this sending variable otherwise you have to change in the all the process status check up ************
            sTitle = "List Of The Account Group"
            '****************************************************
            If Val(hh) = 1 Then
                ' The value returned here is passed to the status check and the close call.
                ii = pmsSetProcess("Please Wait !!! Preparing Report.....", sTitle)
            Else
                '**** Checking user pressed Cancel or Not **********
                If pmsProcessStatus(ii, "") Then
                    If rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
                    If rs9.State = ObjectStateEnum.adStateOpen Then rs9.Close()
                    mycon.Close()
                    Exit Sub
                End If
            End If
            '************************End Process Status ************
            sInfo = "Gathering Information....."
            myform.MSHFlexGrid1.set_TextMatrix(i, 0, rs9.Fields("groupaccno").Value)
            myform.MSHFlexGrid1.set_TextMatrix(i, 1, rs9.Fields("groupname").Value)
            ' A groupunder of zero or less marks a top-level group, so the group looks itself up
            ' and column 2 shows its own name.
            If rs9.Fields("groupunder").Value <= 0 Then
                If rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
                rs = Nothing
                rs = New ADODB.Recordset
                rs.Open("select groupaccount.* from groupaccount where groupaccno=" & rs9.Fields("groupaccno").Value & "  order by groupaccno", mycon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            Else
                If rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
                rs = Nothing
                rs = New ADODB.Recordset
                rs.Open("select groupaccount.* from groupaccount where groupaccno=" & rs9.Fields("groupunder").Value & "  order by groupaccno", mycon, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            End If
            ' If no group matches the looked-up number, column 2 is left blank.
            If rs.RecordCount > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(i, 2, rs.Fields("groupname").Value)
            Else
                myform.MSHFlexGrid1.set_TextMatrix(i, 2, "")
            End If
            ' Any grouptype other than "A" is shown as Liabilities.
            If rs9.Fields("grouptype").Value = "A" Then
                myform.MSHFlexGrid1.set_TextMatrix(i, 3, "Assests")
            Else
                myform.MSHFlexGrid1.set_TextMatrix(i, 3, "Liabilities")
            End If
            ' Any accountbook other than "B" is shown as Profit & Loss.
            If rs9.Fields("accountbook").Value = "B" Then
                myform.MSHFlexGrid1.set_TextMatrix(i, 4, "Balance Sheet")
            Else
                myform.MSHFlexGrid1.set_TextMatrix(i, 4, "Profit & Loss")
            End If

            i = i + 1
            rs9.MoveNext()
        End While
        ' The extra step leaves one blank row before the total. After 10 groups, i is 12 and the
        ' total shows 12 - 2 = 10.
        i = i + 1
        myform.MSHFlexGrid1.row = i
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(i, 1, "TOTAL : " & i - 2)
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
        i = i + 1
        If Not IsNothing(rs) Then
            If rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
            rs = Nothing
        End If
        If Not IsNothing(rs9) Then
            If rs9.State = ObjectStateEnum.adStateOpen Then rs9.Close()
            rs9 = Nothing
        End If
        Call pmsCloseProcess(ii)

        ' Only the first 200 characters of the label are logged.
        Call WriteUserlog(myform.Text, VB.Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        mycon.Close()
        rs = Nothing
        rs9 = Nothing
        System.GC.Collect()
    End Sub
End Class
