' Builds a short-list report on a caller-supplied form's flex grid. It first selects the products
' of the chosen companies that appear on a sale, transfer-out, shortage, pack, breakage, sample or
' hold document dated in the range. It keeps only those whose stock at the end date, as returned
' by ReturnOpeningStock, is zero or below. Each kept product gets one row with its packing, latest
' receipt, latest sale and the newest stock row's prices, grouped under yellow company header
' lines with per-company counts and a closing grand count. A progress dialog opened on the first
' record is polled on later records and can end the run early; a completed run is logged through
' WriteUserlog.
Imports System.Drawing
Imports ADODB

Partial Public Class ReportEssNet

#Region "Short List All"

    ''' <summary>
    ''' p_Dt1 and p_Dt2 are placed between # marks as date literals, so they must already be in a
    ''' form the database accepts; cdt1 and cdt2 are used for captions, and cdt2 is also the stock
    ''' date. GPno is pasted inside IN (...) as a list of company codes. cbox = 1 turns on the batch
    ''' column. letterformat = 0 shows the form and runs the progress dialog; any other value hides
    ''' the form and skips progress polling entirely.
    ''' </summary>
    Public Sub ShortListProdAll(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal cbox As Integer, ByVal GPno As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Failures after this point fall through to the next statement, so only the connection
        ' open and the main query test Err and abort with a message box.
        On Error Resume Next
        Dim pErrLog As New clsPmsErrorLog
        Dim myConn As Connection = New ADODB.Connection
        myConn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Dim totalamt, amount, botamt, toamt, totamt As Double
        Dim Sqlstr As String
        Dim xdate As String
        Dim z As Integer, Columnno As Integer, y As Integer
        Dim Pakng As String
        Dim xdsp As String
        Dim xstring As String
        Dim xexp As String, xtemp As String
        Dim RecCt As Long
        Dim reccnt As Long
        Dim xpack As Double
        Dim xup As String
        Dim xitemno As Long
        Dim nstock As Double
        Dim x As Integer
        Dim xitm(20) As String
        Dim ProgId As Integer
        Dim selistr As String
        Dim rs As Recordset = New ADODB.Recordset
        Dim rs1 As Recordset = New ADODB.Recordset
        Dim rs4 As Recordset = New ADODB.Recordset
        Dim rs2 As Recordset = New ADODB.Recordset
        Dim rs3 As Recordset = New ADODB.Recordset
        ' letterformat is checked again inside the loop, so a hidden form also means no progress
        ' dialog and no cancellation check.
        If letterformat = 0 Then
            myform.show()
        Else
            myform.hide()
        End If
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.text = "|| Short List All ||"
        myform.Label3.text = "Short List All Company Wise From : " & Format(cdt1, "dd/MM/yy") & " To  " & Format(cdt2, "dd/MM/yy")

        ' A product qualifies if its pno1 appears in the detail lines of any of the seven document
        ' types whose header invdate is in range, and its company is in GPno. The LEFT JOIN to
        ' party supplies pnme as the company name. The order by company name, then product name,
        ' is what the company-break logic in the loop depends on.
        selistr = " select party.pname as pnme,Product.* from product LEFT JOIN party on product.company=party.pcode " & _
                         " where pno1 in( select pno1 from product " & _
                         " where  pno1 in (select saledetail.pno1 from saledetail where invno in " & _
                         "(select sale.invno from sale where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# )) " & _
                         "or pno1 in(select transferoutdetail.pno1 from transferoutdetail where invno in " & _
                         "(select transferout.invno from transferout where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ))" & _
                         "or pno1 in(select shortagedetail.pno1 from shortagedetail where invno in " & _
                         "(select shortage.invno from shortage where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ))" & _
                         "or pno1 in(select packdetail.pno1 from packdetail where invno in " & _
                         "(select pack.invno from pack where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ))" & _
                         "or pno1 in(select breakagedetail.pno1 from breakagedetail where invno in " & _
                         "(select breakage.invno from breakage where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ))" & _
                         "or pno1 in(select sampledetail.pno1 from sampledetail where invno in " & _
                         "(select sample.invno from sample where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ))" & _
                         "or pno1 in(select holddetail.pno1 from holddetail where invno in " & _
                         "(select hold.invno from hold where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ))) and product.company in (" & GPno & ") order by party.pname,Product.pname"
        rs3 = Nothing
        rs3 = New ADODB.Recordset
        ' Err is cleared so that the check after the open reflects only this query.
        Err.Clear()
        rs3.Open(selistr, myConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            myConn.Close()
            Exit Sub
        End If

        Columnno = 0
        ' Row 0 is the header and row 1 stays blank; data starts at row 2 (y = 2), and Rows is
        ' grown as lines are written.
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.set_Cols(17)
        myform.MSHFlexGrid1.Fixedrows = 1
        ' xitm is one-based, so xitm(n) becomes the header of grid column n - 1. xitm(3), the
        ' batch caption, is filled only when cbox = 1; otherwise column 2 has an empty header and
        ' is later given width 0.
        xitm(1) = "NO"
        xitm(2) = "COMPANY / PRODUCT"
        If cbox = 1 Then
            ' The batch caption comes from the parameter table's batchprintname and falls back to
            ' "BATCH" when that field is null.
            Sqlstr = "select batchprintname from parameter"
            rs = Nothing
            rs = New ADODB.Recordset
            rs.Open(Sqlstr, myConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If IsDBNull(rs.Fields("batchprintname").Value) = False Then
                xitm(3) = rs.Fields("batchprintname").Value
            Else
                xitm(3) = "BATCH"
            End If
            rs.Close()
        End If
        xitm(4) = "PACKING"
        xitm(5) = "COMPANY"
        xitm(6) = "SUPPLIER"
        xitm(7) = "REC NO"
        xitm(8) = "REC DATE"
        xitm(9) = "P INVNO"
        xitm(10) = "P INVDATE"
        xitm(11) = "S INVNO"
        xitm(12) = "S INVDATE"
        xitm(13) = "MRP"
        xitm(14) = "S RATE"
        xitm(15) = "P RATE"
        xitm(16) = "SCHEME"
        xitm(17) = "DISC"
        Columnno = 0
        Do While Columnno <= 16
            myform.MSHFlexGrid1.set_TextMatrix(0, Columnno, xitm(Columnno + 1))
            Columnno = Columnno + 1
        Loop
        myform.MSHFlexGrid1.set_ColWidth(0, 1000)
        myform.MSHFlexGrid1.set_ColWidth(1, 3000)
        myform.MSHFlexGrid1.set_ColWidth(2, 1200)
        myform.MSHFlexGrid1.set_ColWidth(3, 1200)
        myform.MSHFlexGrid1.set_ColWidth(4, 2500)
        myform.MSHFlexGrid1.set_ColWidth(5, 2500)
        myform.MSHFlexGrid1.set_ColWidth(6, 1000)
        myform.MSHFlexGrid1.set_ColWidth(7, 1200)
        myform.MSHFlexGrid1.set_ColWidth(8, 1000)
        myform.MSHFlexGrid1.set_ColWidth(9, 1300)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColWidth(11, 1200)
        myform.MSHFlexGrid1.set_ColWidth(12, 1200)
        myform.MSHFlexGrid1.set_ColWidth(13, 1000)
        myform.MSHFlexGrid1.set_ColWidth(14, 1000)
        myform.MSHFlexGrid1.set_ColWidth(15, 1000)
        myform.MSHFlexGrid1.set_ColWidth(16, 1000)
        ' In MSHFlexGrid alignment settings, 1 is left-centre and 7 is right-centre; both data and
        ' fixed cells of each column get the same value.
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
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 1)
        myform.MSHFlexGrid1.set_ColAlignment(7, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 1)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 1)
        myform.MSHFlexGrid1.set_ColAlignment(10, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 1)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(13, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(13, 7)
        myform.MSHFlexGrid1.set_ColAlignment(14, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(14, 7)
        myform.MSHFlexGrid1.set_ColAlignment(15, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(15, 1)
        myform.MSHFlexGrid1.set_ColAlignment(16, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(16, 7)
        ' y is always the next grid row to write into.
        y = 2
        Columnno = 0
        If rs3.RecordCount > 0 Then
            rs3.MoveFirst()
        End If
        x = rs3.Fields("pno1").Value
        nstock = 0
        totamt = 0
        toamt = 0
        botamt = 0
        ' xtemp holds the previous company name. Starting it blank makes the first listed product
        ' open a company header.
        RecCt = rs3.RecordCount
        xexp = ""
        xtemp = ""
        Do Until rs3.EOF
            If letterformat = 0 Then
                ' AbsolutePosition 1 means the first record opens the progress dialog; on every
                ' later record a True result from pmsProcessStatus closes the recordset and
                ' connection and leaves without totals or a log entry.
                z = rs3.AbsolutePosition
                reccnt = z
                xdate = " Short List All (Product Ledger) From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(reccnt) = 1 Then
                    ProgId = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", xdate)
                Else
                    If pmsProcessStatus(ProgId, "") = True Then
                        rs3.Close()
                        myConn.Close()
                        Exit Sub
                    End If
                End If
                xstring = "Gathering Information....."
            End If
            amount = 0
            botamt = 0
            totalamt = 0
            xitemno = rs3.Fields("pno1").Value
            ' Products with positive stock at cdt2 skip straight to MoveNext, so they add no grid
            ' rows and no count.
            nstock = ReturnOpeningStock(xitemno, cdt2, constring, "", "")
            If nstock <= 0 Then
                xexp = rs3.Fields("pnme").Value
                ' The company comparison ignores case and surrounding spaces. For example, "ABC
                ' Ltd" and " abc ltd" count as the same group.
                If UCase(LTrim(RTrim(xexp))) <> UCase(LTrim(RTrim(xtemp))) Then
                    ' toamt counts the products listed for the current company. A TOTAL row is
                    ' written only when it exceeds 1, so a company with a single listed product
                    ' gets no subtotal line. For example, 3 products produce "TOTAL : 3".
                    If toamt > 1 Then
                        myform.MSHFlexGrid1.row = y
                        myform.MSHFlexGrid1.col = 1
                        myform.MSHFlexGrid1.Cellfontbold = True
                        myform.MSHFlexGrid1.set_TextMatrix(y, 1, "TOTAL : " & LTrim(Str(toamt)))
                        y = y + 1
                        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                    End If
                    ' totamt accumulates each finished company's count for the grand total; toamt
                    ' restarts at 0 for the new company.
                    totamt = totamt + toamt
                    toamt = 0
                    myform.MSHFlexGrid1.row = y
                    myform.MSHFlexGrid1.col = 1
                    ' CellBackColor and Cellfontbold act on the current Row/Col, which is why row
                    ' and col are set just before each styled cell.
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(y, 1, rs3.Fields("pnme").Value)
                    y = y + 1
                    myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                End If
                xtemp = rs3.Fields("pnme").Value
                ' Growing Rows before writing keeps one spare row below y, so Rows stays equal to
                ' y + 1 throughout the loop.
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                myform.MSHFlexGrid1.set_TextMatrix(y, 0, rs3.Fields("pno1").Value)
                myform.MSHFlexGrid1.set_TextMatrix(y, 1, rs3.Fields("pname").Value)
                If cbox = 1 Then
                    ' Only the first stock row returned for the product supplies the batch number.
                    Sqlstr = "SELECT batchno from stock where pno1= " & rs3.Fields("pno1").Value & ""
                    rs = Nothing
                    rs = New ADODB.Recordset
                    rs.Open(Sqlstr, myConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    If IsDBNull(rs.Fields("batchno").Value) = False Then
                        myform.MSHFlexGrid1.set_TextMatrix(y, 2, rs.Fields("batchno").Value)
                    End If
                    If Not IsNothing(rs) Then
                        If rs.State = 1 Then
                            rs.Close()
                        End If
                        rs = Nothing
                    End If
                Else
                    ' When cbox is not 1, the batch column is hidden by zeroing its width rather
                    ' than removed, so the later column indexes stay fixed.
                    myform.MSHFlexGrid1.set_ColWidth(2, 0)
                End If
                ' Val turns a null or blank UNIT into 0 before the unit lookup. A missing unit row
                ' leaves the packing suffix empty.
                Sqlstr = "SELECT UNIT.subhead1 FROM unit WHERE unit.unitno =" & Val(rs3.Fields("UNIT").Value) & ""
                rs = Nothing
                rs = New ADODB.Recordset
                rs.Open(Sqlstr, myConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                If rs.RecordCount > 0 Then
                    Pakng = rs.Fields("subhead1").Value
                Else
                    Pakng = ""
                End If
                If Not IsNothing(rs) Then
                    If rs.State = 1 Then
                        rs.Close()
                    End If
                    rs = Nothing
                End If
                ' Packing text is formed as follows. pack2 = 0 gives pack1 plus 5 unit characters
                ' (10, "TABLETS" gives "10TABLE"). pack1 = 0 gives pack2 plus 5 characters.
                ' Otherwise the result is pack1 x pack2 plus 3 characters (10, 15 gives
                ' "10x15TAB"). Str adds a leading space, which LTrim removes.
                xdsp = LTrim(Str(rs3.Fields("pack1").Value))
                xpack = CDbl(LTrim(Str(rs3.Fields("pack2").Value)))
                If xpack = 0 Then
                    xup = LTrim(RTrim(Str(xdsp))) & Mid$(Pakng, 1, 5)
                Else
                    If CDbl(xdsp) = 0 Then
                        xup = LTrim(RTrim(Str(xpack))) & Mid$(Pakng, 1, 5)
                    Else
                        xup = LTrim(RTrim(Str(xdsp))) & "x" & LTrim(RTrim(Str(xpack))) & Mid$(Pakng, 1, 3)
                    End If
                End If
                myform.MSHFlexGrid1.set_TextMatrix(y, 3, xup)
                myform.MSHFlexGrid1.set_TextMatrix(y, 4, rs3.Fields("pnme").Value)

                ' All purchases and transfers-in containing the product are combined and sorted by
                ' sdate, so MoveLast lands on the most recent receipt. Its supplier, type-sno,
                ' receipt date, invoice number and invoice date fill columns 5 to 9.
                Sqlstr = "select purchase.sno,purchase.sdate,purchase.invno,purchase.invdate,purchase.type,party.pname from purchase inner join party on purchase.pcode = party.pcode where sno in (select purchasedetail.sno from purchasedetail where pno1 = " & LTrim(Str(xitemno)) & ")union select transferin.sno,transferin.sdate,transferin.invno,transferin.invdate,transferin.type,party.pname from transferin inner join party on transferin.pcode = party.pcode where sno in  (select transferindetail.sno from transferindetail where pno1 = " & LTrim(Str(xitemno)) & " ) order by sdate"
                rs2 = Nothing
                rs2 = New ADODB.Recordset
                rs2.Open(Sqlstr, myConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                If rs2.RecordCount > 0 Then
                    rs2.MoveLast()
                    myform.MSHFlexGrid1.set_TextMatrix(y, 5, rs2.Fields("pname").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(y, 6, rs2.Fields("type").Value + "-" + LTrim(CStr(rs2.Fields("sno").Value)))
                    myform.MSHFlexGrid1.set_TextMatrix(y, 7, Format(CDate(rs2.Fields("sdate").Value), "dd/MM/yy"))
                    myform.MSHFlexGrid1.set_TextMatrix(y, 8, rs2.Fields("invno").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(y, 9, Format(CDate(rs2.Fields("invdate").Value), "dd/MM/yy"))
                End If
                If Not IsNothing(rs2) Then
                    If rs2.State = 1 Then
                        rs2.Close()
                    End If
                    rs2 = Nothing
                End If

                ' The same approach over sales and transfers-out, sorted by invdate, gives the
                ' latest outgoing document in columns 10 and 11.
                Sqlstr = "select sale.invno,sale.invdate,sale.type,party.pname from sale inner join party on sale.pcode = party.pcode where invno in (select saledetail.invno from saledetail where pno1 = " & LTrim(Str(xitemno)) & ") union select transferout.invno,transferout.invdate,transferout.type,party.pname from transferout inner join party on transferout.pcode = party.pcode where invno in  (select transferoutdetail.invno from transferoutdetail where pno1 = " & LTrim(Str(xitemno)) & " ) order by invdate "
                rs1 = Nothing
                rs1 = New ADODB.Recordset
                rs1.Open(Sqlstr, myConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                If rs1.RecordCount > 0 Then
                    rs1.MoveLast()
                    myform.MSHFlexGrid1.set_TextMatrix(y, 10, rs1.Fields("type").Value + "-" + LTrim(CStr(rs1.Fields("invno").Value)))
                    myform.MSHFlexGrid1.set_TextMatrix(y, 11, Format(CDate(rs1.Fields("invdate").Value), "dd/MM/yy"))

                    ' The price columns are filled only when the product has an outgoing document.
                    ' The stock row with the highest pno2 is taken, for MRP, sale rate, purchase
                    ' rate, scheme and discount in columns 12 to 16.
                    Sqlstr = "select stock.* from stock where pno1 = " & LTrim(Str(xitemno)) & " order by pno2 desc"
                    rs4 = Nothing
                    rs4 = New ADODB.Recordset
                    rs4.Open(Sqlstr, myConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    If rs4.RecordCount > 0 Then
                        rs4.MoveFirst()
                        myform.MSHFlexGrid1.set_TextMatrix(y, 12, Format(rs4.Fields("mrp").Value, "#######0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(y, 13, DecimalUpto24Num(CDbl(rs4.Fields("salerate").Value)))
                        myform.MSHFlexGrid1.set_TextMatrix(y, 14, DecimalUpto24Num(CDbl(rs4.Fields("purchaserate").Value)))
                        myform.MSHFlexGrid1.set_TextMatrix(y, 15, DecimalUpto24Num(CDbl(rs4.Fields("scheme").Value)))
                        myform.MSHFlexGrid1.set_TextMatrix(y, 16, Format(rs4.Fields("discount").Value, "##0.00"))
                    End If
                    If Not IsNothing(rs4) Then
                        If rs4.State = 1 Then
                            rs4.Close()
                        End If
                        rs4 = Nothing
                    End If

                End If
                If Not IsNothing(rs1) Then
                    If rs1.State = 1 Then
                        rs1.Close()
                    End If
                    rs1 = Nothing
                End If
                ' Only listed products advance y and add to the company count.
                y = y + 1
                toamt = toamt + 1

            End If

            rs3.MoveNext()
        Loop

        ' After the loop, the last company's count is added to the grand total, and its subtotal
        ' follows the same more-than-one rule.
        totamt = totamt + toamt
        If toamt > 1 Then
            myform.MSHFlexGrid1.row = y
            myform.MSHFlexGrid1.col = 1
            myform.MSHFlexGrid1.Cellfontbold = True
            myform.MSHFlexGrid1.set_TextMatrix(y, 1, "TOTAL : " & LTrim(Str(toamt)))
            y = y + 1
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
        End If

        ' The grand total goes on the new last row, which sits one row below y, leaving a blank
        ' row before it. With no products listed, Rows goes from 3 to 4 and "GRAND TOTAL : 0"
        ' lands on row 3.
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.Row = myform.MSHFlexGrid1.Rows - 1
        y = myform.MSHFlexGrid1.Rows - 1
        myform.MSHFlexGrid1.col = 1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(y, 1, " GRAND TOTAL : " & LTrim(Str(totamt)))

        y = y + 1
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1

        If Not IsNothing(rs3) Then
            If rs3.State = 1 Then
                rs3.Close()
            End If
            rs3 = Nothing
        End If

        pmsCloseProcess(ProgId)
        ' The log entry records the form caption and the first 200 characters of the report
        ' heading.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        myConn.Close()
        rs = Nothing
        rs1 = Nothing
        rs4 = Nothing
        rs2 = Nothing
        rs3 = Nothing
        ' All recordset references are released before the forced collection, so the ADO COM
        ' objects can be freed.
        System.GC.Collect()

    End Sub

#End Region

End Class
