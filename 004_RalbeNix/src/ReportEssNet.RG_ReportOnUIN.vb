Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Image
Imports System.Drawing.Printing

Partial Public Class ReportEssNet

    Public Sub RG_ReportOnUIN(ByVal myform As Object, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date)
        Dim mString As Object
        Dim I, J, K As Object

        On Error Resume Next
        Dim Open_Error_log As New clsPmsErrorLog
        Dim DbConn1 As New ADODB.Connection
        DbConn1.Open(constring)
        ' The three options become rows 1 to 3 of the picker grid, in this order, and the checks
        ' below rely on that order.
        mString = "|SL|UIN NO,PAN NO,CST NO"
        Call SK_LoadCusparty(mString, 1, "", "3000", "1", 2, DbConn1, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            DbConn1.Close()
            Exit Sub
        End If

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            DbConn1.Close()
            Exit Sub
        End If

        Dim Fld As Object
        Dim Fld2 As Object
        Fld = ""
        Fld2 = ""
        ' Column 1 holds the tick and column 2 the entered number. The first ticked row wins. If
        ' none is ticked, Fld stays empty.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            Fld = "Aadhaarno"
            Fld2 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 2)
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            Fld = "pancardno"
            Fld2 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 2)
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 1) = 1 Then
            Fld = "cstno"
            Fld2 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(3, 2)
        End If
        SK_FrmCusparty.Close()
        If Fld = "" Then
            DbConn1.Close()
            Exit Sub
        End If


        Dim sqlstr As String
        Dim dbs As New ADODB.Recordset

        ' Any # in the dates is removed before they are wrapped as # date literals. Rows are
        ' sorted by date, then csno.
        sqlstr = "SELECT sale.csno,party.statecode,party.state, party.Aadhaarno,party.pancardno, party.pname , party.address1, party.phone1, party.bstno ,sale.invno,sale.invdate,sale.gross FROM sale LEFT JOIN party ON sale.pcode = party.pcode WHERE " & Fld & " <> '' and gross>0 and sale.invdate between #" & Replace(P_Dt1, "#", "") & "# and #" & Replace(P_Dt2, "#", "") & "# " & "order by sale.invdate,sale.csno"

        ' Cursor type 3 is a static cursor, so RecordCount gives the real row count.
        dbs.Open(sqlstr, DbConn1, 3)

        myform.MSHFlexGrid1.set_Cols(7)
        ' The grid starts with a spare row and gains one per record. Data fills rows 1 to N, and
        ' the spare row stays blank after them.
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.fixedRows = 1
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "INV NO")
        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "INV DATE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "GROSS")
        myform.MSHFlexGrid1.set_TextMatrix(0, 3, "PARTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "ADDRESS")
        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "STATE NAME")
        myform.MSHFlexGrid1.set_TextMatrix(0, 6, "STATE CODE")

        myform.MSHFlexGrid1.set_ColWidth(2, 1500)
        myform.MSHFlexGrid1.set_ColWidth(3, 3000)
        myform.MSHFlexGrid1.set_ColWidth(4, 3000)
        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColWidth(6, 1400)

        For K = 0 To 6
            ' The gross column keeps its default alignment.
            If K <> 2 Then
                myform.MSHFlexGrid1.set_ColAlignment(K, 1)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(K, 1)
            End If
        Next

        I = 1 : J = 0
        J = dbs.RecordCount
        While Not dbs.EOF

            myform.MSHFlexGrid1.set_TextMatrix(I, 0, dbs.Fields("invno").Value)
            myform.MSHFlexGrid1.set_TextMatrix(I, 1, Format(dbs.Fields("invdate").Value, "dd/MM/yy"))
            myform.MSHFlexGrid1.set_TextMatrix(I, 2, Format(dbs.Fields("gross").Value, "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(I, 3, dbs.Fields("pname").Value)
            myform.MSHFlexGrid1.set_TextMatrix(I, 4, dbs.Fields("address1").Value)
            myform.MSHFlexGrid1.set_TextMatrix(I, 5, dbs.Fields("state").Value)
            myform.MSHFlexGrid1.set_TextMatrix(I, 6, dbs.Fields("statecode").Value)

            I = I + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            dbs.MoveNext()
        End While

        myform.Show()

        ' The total appears only for two or more invoices. With 5 invoices, row 6 stays blank and
        ' the total goes in row 7.
        If J > 1 Then
            I = I + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.Row = I
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(I, 3, "INVOICE TOTAL : " & J)

        End If

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "INVOICE ON " & Fld2
        myform.Label3.Text = "INVOICE ON " & Fld2 & " FROM " & cdt1 & " TO " & cdt2




        myform.Show()
        dbs.Close()
        DbConn1.Close()
    End Sub

End Class
