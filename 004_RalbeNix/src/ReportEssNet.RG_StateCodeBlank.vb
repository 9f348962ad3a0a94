Partial Public Class ReportEssNet

    ''' <summary>
    ''' Lists parties with a zero, empty or null state code and positive gross sales in the period.
    ''' Only P_Dt1 and P_Dt2 filter; cdt1 and cdt2 only title the report.
    ''' </summary>
    Public Sub RG_StateCodeBlank(ByVal myform As Object, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date)


        On Error Resume Next
        Dim I, J As Object
        Dim oPmsErrlog As New clsPmsErrorLog
        Dim SSQL As String
        SSQL = ""
        Dim Dcn As New ADODB.Connection
        Dcn.Open(constring)
        SSQL = "SELECT DISTINCT "
        SSQL = SSQL & "party.statecode,party.state, party.Aadhaarno,party.pancardno, party.pname , party.address1, party.phone1, party.bstno "
        SSQL = SSQL & "FROM sale LEFT JOIN party ON sale.pcode = party.pcode "
        ' Jet date literals need # delimiters, so any # already in the inputs is stripped first.
        SSQL = SSQL & "WHERE (party.statecode='0' OR party.statecode='' OR IsNull([party].[STATECODE])=TRUE) and gross>0 and sale.invdate between #" & Replace(P_Dt1, "#", "") & "# and #" & Replace(P_Dt2, "#", "") & "# order by party.pname"
        Dim RowNo As Integer
        Dim oRs As New ADODB.Recordset
        ' Cursor type 3 is static, so RecordCount holds the real count used for the total.
        oRs.Open(SSQL, Dcn, 3)
        myform.MSHFlexGrid1.Cols = 8
        ' Each record adds a row, so one blank row always trails the data.
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.fixedRows = 1
        myform.MSHFlexGrid1.TextMatrix(0, 0) = "PARTY"
        myform.MSHFlexGrid1.TextMatrix(0, 1) = "GST NO"
        myform.MSHFlexGrid1.TextMatrix(0, 2) = "ADDRESS"
        myform.MSHFlexGrid1.TextMatrix(0, 3) = "STATE NAME"
        myform.MSHFlexGrid1.TextMatrix(0, 4) = "STATE CODE"
        myform.MSHFlexGrid1.TextMatrix(0, 5) = "PHONE"
        myform.MSHFlexGrid1.TextMatrix(0, 6) = "AADHAR NO"
        myform.MSHFlexGrid1.TextMatrix(0, 7) = "PAN NO"
        RowNo = 1
        J = 0
        J = oRs.RecordCount
        Do While oRs.EOF = False
            myform.MSHFlexGrid1.TextMatrix(RowNo, 0) = oRs.Fields("pname").Value
            myform.MSHFlexGrid1.TextMatrix(RowNo, 1) = oRs.Fields("bstno").Value
            myform.MSHFlexGrid1.TextMatrix(RowNo, 2) = oRs.Fields("address1").Value
            myform.MSHFlexGrid1.TextMatrix(RowNo, 3) = oRs.Fields("state").Value
            myform.MSHFlexGrid1.TextMatrix(RowNo, 4) = oRs.Fields("statecode").Value
            myform.MSHFlexGrid1.TextMatrix(RowNo, 5) = oRs.Fields("phone1").Value
            myform.MSHFlexGrid1.TextMatrix(RowNo, 6) = oRs.Fields("Aadhaarno").Value
            myform.MSHFlexGrid1.TextMatrix(RowNo, 7) = oRs.Fields("pancardno").Value
            RowNo = RowNo + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            oRs.MoveNext()
        Loop
        oRs.Close()
        Dcn.Close()
        ' Only two or more parties get a total row, placed after that blank row; five parties put
        ' it in row 7.
        If J > 1 Then
            RowNo = RowNo + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            ' Selecting the cell first limits the yellow to column 0 of the total row.
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.Row = RowNo
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(RowNo, 0) = "TOTAL PARTY : " & J
        End If
        myform.MSHFlexGrid1.ColWidth(0) = 3500
        myform.MSHFlexGrid1.ColWidth(1) = 2000
        myform.MSHFlexGrid1.ColWidth(2) = 4000
        myform.MSHFlexGrid1.ColWidth(3) = 1500
        myform.MSHFlexGrid1.ColWidth(4) = 1500
        myform.MSHFlexGrid1.ColWidth(5) = 1400
        myform.MSHFlexGrid1.ColWidth(6) = 1600
        myform.MSHFlexGrid1.ColWidth(7) = 1600
        For I = 0 To 7
            myform.MSHFlexGrid1.ColAlignment(I) = 1
            myform.MSHFlexGrid1.ColAlignmentFixed(I) = 1
        Next
        ' Font objects are immutable, so a bold copy with the same name and size replaces it.
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, CSng(myform.Label3.Font.size), FontStyle.Bold)
        myform.Text = "BLANK PARTY STATECODE REPORT"
        myform.Label3.Text = "BLANK PARTY STATECODE REPORT FROM " & cdt1 & " TO " & cdt2
        myform.Show()
    End Sub


End Class
