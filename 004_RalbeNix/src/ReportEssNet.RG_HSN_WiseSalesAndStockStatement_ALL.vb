Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet
	Public Sub RG_HSN_WiseSalesAndStockStatement_ALL(ByVal sqlQuery As String, ByVal constring As String, ByVal myform As Object)
        ' With this in effect, any statement that raises an error is skipped and execution carries
        ' on with the next one.
        On Error Resume Next
        Dim i As Object
        Dim objErrorLog As New clsPmsErrorLog

        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim srno As Integer
        Dim openqty As Double
        Dim openamt As Double
        Dim inqty As Double
        Dim inamt As Double
        Dim outqty As Double
        Dim outamt As Double
        Dim closingqty As Double
        Dim closingamt As Double
        Dim TotCount As Double
        Dim frmCaption As String, TotProd As Integer, PrgTitle As String
        Dim msg1 As Integer
        Dim CurRec As Long
        Dim rs As New ADODB.Recordset

        With myform
            .Label3.Font = New Font(.Label3.Font.name.ToString, .Label3.Font.size, FontStyle.Bold)

            .text = "|| HSN WISE STOCK REPORT DETAIL ||"
            .Label3.text = "HSN Wise Sales And Stock Statement Summary From : " & VB.Format(cdt1, "dd/MM/yy") & " TO " & VB.Format(cdt2, "dd/MM/yy")
        End With
        myform.Show()

        rs = Nothing
        rs = New ADODB.Recordset
        ' A static cursor makes RecordCount and AbsolutePosition return real values, which the
        ' progress check and the totals label rely on.
        rs.Open(sqlQuery, cn, ADODB.CursorTypeEnum.adOpenStatic)

        With myform.MSHFlexGrid1
            .set_Cols(9)
            ' Row 0 is the fixed header and row 1 is ready for the first record; each pass fills
            ' row srno and then adds one row.
            .rows = 2
            .FixedRows = 1
            .set_TextMatrix(0, 0, "HSN")
            .set_ColAlignment(0, 1)
            .set_ColAlignmentFixed(0, 1)
            .set_ColWidth(0, 1500)
            .set_TextMatrix(0, 1, "OP QTY")
            .set_ColAlignment(1, 7)
            .set_ColAlignmentFixed(1, 7)
            .set_TextMatrix(0, 2, "OP AMT")
            .set_ColAlignment(2, 7)
            .set_ColAlignmentFixed(2, 7)
            .set_ColWidth(2, 1500)
            .set_TextMatrix(0, 3, "IN QTY")
            .set_ColAlignment(3, 7)
            .set_ColAlignmentFixed(3, 7)
            .set_TextMatrix(0, 4, "IN AMT")
            .set_ColAlignment(4, 7)
            .set_ColAlignmentFixed(4, 7)
            .set_ColWidth(4, 1500)
            .set_TextMatrix(0, 5, "OUT QTY")
            .set_ColAlignment(5, 7)
            .set_ColAlignmentFixed(5, 7)
            .set_TextMatrix(0, 6, "OUT AMT")
            .set_ColAlignment(6, 7)
            .set_ColAlignmentFixed(6, 7)
            .set_ColWidth(6, 1500)
            .set_TextMatrix(0, 7, "CLOSING QTY")
            .set_ColAlignment(7, 7)
            .set_ColAlignmentFixed(7, 7)
            .set_ColWidth(7, 1500)
            .set_TextMatrix(0, 8, "CLOSING AMT")
            .set_ColAlignment(8, 7)
            .set_ColAlignmentFixed(8, 7)
            .set_ColWidth(8, 1500)
        End With


        ' Data starts at row 1 because row 0 holds the headings.
        srno = 1

        openqty = 0
        openamt = 0
        inqty = 0
        inamt = 0
        outqty = 0
        outamt = 0
        closingqty = 0
        closingamt = 0
        TotCount = 0
        TotCount = Val(rs.RecordCount)
        Do While rs.State = ADODB.ObjectStateEnum.adStateOpen AndAlso rs.EOF = False

            ' AbsolutePosition counts from 1, so the first record opens the progress window and
            ' later records only poll it.
            TotProd = rs.AbsolutePosition
            CurRec = TotProd

            frmCaption = "Stock Report Detail From : " & VB.Format(cdt1, "dd/MM/yy") & " To " & VB.Format(cdt2, "dd/MM/yy")
            If Val(CurRec) = 1 Then
                msg1 = pmsSetProcess("Please Wait !!! Preparing Report.....", frmCaption)
            Else
                ' A True status leaves the sub at once, before the totals row is written.
                If pmsProcessStatus(msg1, "") = True Then
                    rs.Close()
                    cn.Close()
                    Exit Sub
                End If
            End If
            PrgTitle = "Gathering Information....."

            ' A null prodpack leaves that HSN cell blank.
            If Not IsDBNull(rs.Fields("prodpack").Value) Then myform.MSHFlexGrid1.set_TextMatrix(srno, 0, rs.Fields("prodpack").Value)
            openqty = openqty + rs.Fields("OPQTY").Value
            myform.MSHFlexGrid1.set_TextMatrix(srno, 1, rs.Fields("OPQTY").Value)
            ' This format gives two decimals and no thousands separators, so 1234.5 shows as
            ' 1234.50.
            myform.MSHFlexGrid1.set_TextMatrix(srno, 2, VB.Format(rs.Fields("OPAMT").Value, "########0.00"))
            openamt = openamt + rs.Fields("OPAMT").Value

            myform.MSHFlexGrid1.set_TextMatrix(srno, 3, rs.Fields("INQTY").Value)
            inqty = inqty + rs.Fields("INQTY").Value
            myform.MSHFlexGrid1.set_TextMatrix(srno, 4, VB.Format(rs.Fields("INAMT").Value, "########0.00"))
            inamt = inamt + rs.Fields("INAMT").Value
            myform.MSHFlexGrid1.set_TextMatrix(srno, 5, rs.Fields("OUTQTY").Value)
            outqty = outqty + rs.Fields("OUTQTY").Value
            myform.MSHFlexGrid1.set_TextMatrix(srno, 6, VB.Format(rs.Fields("OUTAMT").Value, "########0.00"))
            outamt = outamt + rs.Fields("OUTAMT").Value
            myform.MSHFlexGrid1.set_TextMatrix(srno, 7, rs.Fields("CLOSINGQTY").Value)
            closingqty = closingqty + rs.Fields("CLOSINGQTY").Value
            myform.MSHFlexGrid1.set_TextMatrix(srno, 8, VB.Format(rs.Fields("CLOSINGAMT").Value, "########0.00"))
            closingamt = closingamt + rs.Fields("CLOSINGAMT").Value

            srno = srno + 1

            ' Adding a row here keeps one empty row ready ahead of srno.
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

            rs.MoveNext()

        Loop

        If Not IsNothing(rs) Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If


        ' This second step leaves a blank row before the totals. With 3 records, rows 1 to 3 hold
        ' data, row 4 is blank, totals go in row 5 and Rows is 6. With no records, the totals go
        ' in row 2.
        srno = srno + 1

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

        ' Cell font and colour apply only to the current Row and Col, so each cell must be
        ' selected before it is styled.
        For i = 0 To 8
            myform.MSHFlexGrid1.Row = srno
            myform.MSHFlexGrid1.col = i
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        Next i

        myform.MSHFlexGrid1.row = srno
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.cellfontbold = True
        ' The label shows the record count from the static cursor, not a sum.
        myform.MSHFlexGrid1.set_TextMatrix(srno, 0, "TOTAL : " & TotCount)
        myform.MSHFlexGrid1.row = srno
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(srno, 1, openqty)
        myform.MSHFlexGrid1.row = srno
        myform.MSHFlexGrid1.col = 2
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(srno, 2, VB.Format(Val(openamt), "########0.00"))
        myform.MSHFlexGrid1.row = srno
        myform.MSHFlexGrid1.col = 3
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(srno, 3, inqty)
        myform.MSHFlexGrid1.set_TextMatrix(srno, 4, VB.Format(Val(inamt), "########0.00"))

        myform.MSHFlexGrid1.row = srno
        myform.MSHFlexGrid1.col = 5
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(srno, 5, outqty)
        myform.MSHFlexGrid1.row = srno
        myform.MSHFlexGrid1.col = 6
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(srno, 6, VB.Format(Val(outamt), "########0.00"))

        myform.MSHFlexGrid1.row = srno
        myform.MSHFlexGrid1.col = 7
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(srno, 7, closingqty)
        myform.MSHFlexGrid1.row = srno
        myform.MSHFlexGrid1.col = 8
        myform.MSHFlexGrid1.cellfontbold = True
        myform.MSHFlexGrid1.set_TextMatrix(srno, 8, VB.Format(Val(closingamt), "########0.00"))


        myform.MSHFlexGrid1.fixedrows = 1
        pmsCloseProcess(msg1)

        ' Only the first 200 characters of the caption are logged.
        WriteUserlog(myform.Text, Mid$(CStr(myform.Label3.Text), 1, 200), constring, LoginOperator)
        cn.Close()

        rs = Nothing


        GC.Collect()


    End Sub
End Class
