Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Data.OleDb

Partial Public Class ReportEssNet

#Region "Purchase Remarks Varification"
    Public Sub PurchaseRemarksReportsub(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        ' Any failing statement is skipped and execution carries on with the next one.
        On Error Resume Next
        Dim Constr As New clsPmsErrorLog
        Dim CN2 As ADODB.Connection
        Dim rs1, rsmst, rs2 As ADODB.Recordset
        CN2 = New ADODB.Connection
        CN2.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.Label3.Text = ""
        myform.Text = ""

        Dim fldArr(8) As String
        Dim cnt As Integer
        Dim cnts As Integer
        rs1 = New ADODB.Recordset
        rsmst = New ADODB.Recordset
        rs2 = New ADODB.Recordset
        rsmst = Nothing
        rsmst = New ADODB.Recordset
        ' Mid picks day, month and year out of the date's text form and reorders them into
        ' month-day-year literals, assuming that text is dd/MM/yyyy: 05/03/2024 becomes
        ' #03-05-2024#. Cursor type 3 is static, so RecordCount is filled in.
        rsmst.Open("select purchase.* from purchase where (sdate between #" & Mid(CDt1, 4, 2) & "-" & Mid(CDt1, 1, 2) & "-" & Mid(CDt1, 7, 4) & "# and #" & Mid(CDt2, 4, 2) & "-" & Mid(CDt2, 1, 2) & "-" & Mid(CDt2, 7, 4) & "# and message=" & "1" & ") order by [sdate],[pcode]", CN2, 3)
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.set_Cols(7)
        myform.MSHFlexGrid1.Fixedrows = 1

        myform.Label3.Font = New Font(myform.Label3.Font.Name.ToString, myform.Label3.Font.size, FontStyle.Bold)

        myform.Text = "|| " & "Purchase Report (Remarks Verification)" & " ||"
        myform.Label3.Text = "Purchase Report (Remarks Verification) From : " & Format(CDt1, "dd/MM/yy") & " To " & Format(CDt2, "dd/MM/yy")
        myform.Show()

        fldArr(1) = "SNO"
        fldArr(2) = "S DATE"
        fldArr(3) = "INVNO"
        fldArr(4) = "INVDATE"
        fldArr(5) = "COMPANY"
        fldArr(6) = "AMT"
        fldArr(7) = "REMARKS"

        ' Header text sits in fldArr(1) to fldArr(7) and is shifted by one, so fldArr(0) stays
        ' unused.
        For cnts = 0 To 6
            myform.MSHFlexGrid1.set_TextMatrix(0, cnts, fldArr(cnts + 1))
        Next

        myform.MSHFlexGrid1.set_ColWidth(0, 1300)
        myform.MSHFlexGrid1.set_ColWidth(1, 1100)
        myform.MSHFlexGrid1.set_ColWidth(2, 1100)
        myform.MSHFlexGrid1.set_ColWidth(3, 1100)
        myform.MSHFlexGrid1.set_ColWidth(4, 2500)
        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColWidth(6, 3500)

        ' Alignment 1 is left-centre and 7 is right-centre, so only the amount column is
        ' right-aligned.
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
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        myform.MSHFlexGrid1.set_ColAlignment(6, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 1)

        Dim Crow As Integer
        cnts = 0
        Crow = 1
        Dim rptheader1 As String

        Dim catno As String
        If rsmst.RecordCount > 0 Then
            rsmst.MoveFirst()
        End If

        Dim RcdCnt As Long
        Dim gsamt As Double

        Dim recd As Integer

        gsamt = 0
        While Not rsmst.EOF
            recd = rsmst.AbsolutePosition()
            RcdCnt = recd
            rptheader1 = "Purchase Report (Remarks Verification) From : " & Format(CDt1, "dd/MM/yy") & " To " & Format(CDt2, "dd/MM/yy")
            If Val(RcdCnt) = 1 Then
                cnt = pmsSetProcess("Please Wait !!! Preparing Report.....", rptheader1)
            Else
                ' A True result ends the routine here, so the total row and the user log are not
                ' written.
                If pmsProcessStatus(cnt, "") Then
                    rsmst.Close()
                    CN2.Close()
                    Exit Sub
                End If
            End If

            Dim rgname As String
            Dim rs As String
            rgname = "Gathering Information....."
            myform.MSHFlexGrid1.set_TextMatrix(Crow, 0, rsmst.Fields("sno").Value)
            myform.MSHFlexGrid1.set_TextMatrix(Crow, 1, Format(rsmst.Fields("sdate").Value, "dd/MM/yy"))
            myform.MSHFlexGrid1.set_TextMatrix(Crow, 2, rsmst.Fields("invno").Value)
            myform.MSHFlexGrid1.set_TextMatrix(Crow, 3, Format(rsmst.Fields("invdate").Value, "dd/MM/yy"))
            catno = rsmst.Fields("pcode").Value
            rs = "select * from party where pcode=?"
            rs2 = Nothing
            rs2 = New ADODB.Recordset()
            Dim cmdParty As New ADODB.Command
            cmdParty.ActiveConnection = CN2
            cmdParty.CommandText = rs
            ' The parameter takes its type and size from the purchase pcode field, so it matches
            ' the column it is compared with.
            cmdParty.Parameters.Append(cmdParty.CreateParameter("pcode", rsmst.Fields("pcode").Type, ADODB.ParameterDirectionEnum.adParamInput, rsmst.Fields("pcode").DefinedSize, rsmst.Fields("pcode").Value))
            rs2.Open(cmdParty, , 3, -1)
            If rs2.RecordCount > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(Crow, 4, rs2.Fields("pname").Value)
            Else
                ' A purchase with no matching party still gets a row, with blanks in the company
                ' column.
                myform.MSHFlexGrid1.set_TextMatrix(Crow, 4, "  ")
            End If
            If IsNothing(rs2) = False Then
                If rs2.State = 1 Then rs2.Close()
                rs2 = Nothing
            End If
            ' Always gives two decimals and at least one integer digit, so 1234.5 shows as
            ' 1234.50.
            myform.MSHFlexGrid1.set_TextMatrix(Crow, 5, Format(rsmst.Fields("gross").Value, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(Crow, 6, rsmst.Fields("remarks").Value)

            gsamt = gsamt + rsmst.Fields("gross").Value
            Crow = Crow + 1
            cnts = cnts + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            rsmst.MoveNext()
        End While
        If IsNothing(rsmst) = False Then
            If rsmst.State = 1 Then rsmst.Close()
            rsmst = Nothing
        End If
        ' Skips one row, so a blank line separates the data from the total. With 2 records, rows
        ' 1-2 hold data, row 3 stays blank, row 4 is the total and Rows is 5.
        Crow = Crow + 1
        myform.MSHFlexGrid1.row = Crow
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(Crow, 0, "TOTAL : " & cnts)

        myform.MSHFlexGrid1.row = Crow
        myform.MSHFlexGrid1.col = 5
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(Crow, 5, Format(gsamt, "########0.00"))

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        Crow = Crow + 1

        pmsCloseProcess(cnt)
        ' Only the first 200 characters of the caption are logged.
        WriteUserlog(myform.Text, Mid(CStr(myform.Label3.Text), 1, 200), constring, LoginOperator)
        CN2.Close()
        rs2 = Nothing

        rsmst = Nothing
        GC.Collect()

    End Sub

#End Region


End Class
