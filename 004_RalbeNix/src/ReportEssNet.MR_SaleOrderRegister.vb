' Builds a sale order register in a flex grid on a form passed in by the caller, reading orders,
' parties, districts, products and godowns through one ADODB connection for a date range. The
' single method first checks whether a godown column is needed. It then lays out the fixed order
' columns, one column per selected product, and GROSS, REMARKS and optionally GODOWN columns,
' recording in a lookup array which grid column each product number received. Next it walks the
' grouped order lines, sorted by date and order number, and writes one grid row per order. Each
' line's quantity goes into its product's column, and a subtotal row is inserted between orders
' that had more than one line. A highlighted grand total row closes the grid. The column layout
' must be finished before the data loop, because the loop finds product columns only through that
' lookup array and the saved GROSS position.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Drawing
Partial Public Class ReportEssNet

    ''' <summary>
    ''' The p_Dt1 and p_Dt2 values are pasted between # delimiters in the SQL, while cdt1 and cdt2
    ''' are used only for the caption text. P_TPROD7, P_TPROD1 and G_DWN2 are pasted inside IN(...),
    ''' so each must already be a comma-separated list in SQL literal form. chkval switches
    ''' quantities to cases, wtmro limits rows to orders with no refno, trans picks the product list
    ''' source, and a nonzero letterformat hides the form and skips the progress window.
    ''' </summary>
    Public Sub MR_SaleOrderRegister(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD7 As String, ByVal P_TPROD8 As String, ByVal P_TPROD9 As String, ByVal chkval As Boolean, ByVal P_TPROD1 As String, ByVal trans As Integer, ByVal G_DWN1 As String, ByVal G_DWN2 As String, ByVal wtmro As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Errors do not stop execution here. Each recordset open that matters is preceded by
        ' Err.Clear and followed by an Err.Number check, so only the failure of that particular
        ' open is reported before the method leaves.
        On Error Resume Next
        Dim cntSrl As Object, Tot As Object, RowVar As Object, ColVar As Object, RecVar As Object
        Dim CurrentRec As Object, ProductPos As Object, RecTemp As Object, PrevLine As Object, TotQty As Object
        Dim ErrLog As New clsPmsErrorLog
        Dim CurrQty As Object, TotalQty(,) As Object
        Dim TotRemA3 As Object, TotWhole() As Double
        Dim Process As Integer, ProcPos As Integer, ColPos As Integer, CurrLine As Integer
        Dim processcount As Long, rowcounts As Long, TotRems4 As Object, TotRems3 As Object
        Dim SQLS As String, SQLS1 As String, TmpStr As String
        Dim GrandGrossTotal As Object, GrandTotalQtyEqua As Object, Remarks As Object
        Dim RecCnt As Object, RecCnt2 As Object
        Dim oCn As New ADODB.Connection
        ' A failed open is caught by the Err check below. Every later exit path closes this
        ' connection before leaving.
        oCn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If

        Dim SRPos(15) As String
        Dim StrTitle As String
        Dim Fnd As Boolean = False
        Dim rs2 As New ADODB.Recordset
        Dim rsProd As New ADODB.Recordset
        Dim rsTmp As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        ' myform is late bound, so Text, Label3, MSHFlexGrid1 and Show are resolved at run time,
        ' and the form must expose members with those names.
        myform.text = "Sale Order Register "
        With myform.Label3
            .Font = New System.Drawing.Font(.Font.name.ToString(), .Font.size, FontStyle.Bold)
            .text = " Sale Order Register From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End With
        rsTmp = Nothing
        rsTmp = New ADODB.Recordset
        ' The static cursor is needed so that RecordCount holds a real count instead of -1.
        rsTmp.Open("select GodownName,GodownNo from Godown ORDER BY GodownName", oCn, ADODB.CursorTypeEnum.adOpenStatic)
        If rsTmp.RecordCount > 0 Then
            rs3 = Nothing
            rs3 = New ADODB.Recordset
            ' The godown column and the godown variants of the main query are used only when
            ' godowns exist and at least one order line in the date range names a godown. cntSrl
            ' carries that decision as the godown count, or 0 otherwise.
            rs3.Open("select Orderindetail.GodownName from Orderin left join Orderindetail on Orderin.sno=Orderindetail.sno where (GodownName<>'' and GodownName is not null) and Orderin.date between #" & p_Dt1 & "# and #" & p_Dt2 & "# ORDER BY GodownName", oCn, ADODB.CursorTypeEnum.adOpenStatic)
            If rs3.RecordCount > 0 Then
                cntSrl = 0
                cntSrl = rsTmp.RecordCount
            Else
                cntSrl = 0
            End If
        Else
            cntSrl = 0
        End If
        If rsTmp.State = ADODB.ObjectStateEnum.adStateOpen Then rsTmp.Close()
        With myform
            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If
            ' Row 0 is the fixed header row, and row 1 is created in advance for the first order,
            ' so the data loop writes its first order there instead of appending a row.
            .MSHFlexGrid1.set_Cols(9)
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.FixedRows = 1
            ColPos = 0
            ' Columns 0 to 6 are fixed order columns. ColPos ends at 6 (QTY), so the first product
            ' column is 7, and later code relies on that value.
            .MSHFlexGrid1.set_TextMatrix(0, ColPos, "SRO NO") : ColPos = ColPos + 1
            .MSHFlexGrid1.set_TextMatrix(0, ColPos, "SRO DATE") : ColPos = ColPos + 1
            .MSHFlexGrid1.set_TextMatrix(0, ColPos, "MRO NO") : ColPos = ColPos + 1
            .MSHFlexGrid1.set_TextMatrix(0, ColPos, "MRO DATE") : ColPos = ColPos + 1
            .MSHFlexGrid1.set_TextMatrix(0, ColPos, "PARTY") : ColPos = ColPos + 1
            .MSHFlexGrid1.set_TextMatrix(0, ColPos, "DISTRICT") : ColPos = ColPos + 1
            .MSHFlexGrid1.set_TextMatrix(0, ColPos, "QTY")
            ' With trans = 0, every product in P_TPROD7 gets a column. Otherwise only the products
            ' that were actually ordered by the listed parties in the date range get a column.
            If trans = 0 Then
                SQLS = "Select product.pname,Product.pno1,Product.noofcase from Product where  Product.PNO1 IN(" & P_TPROD7 & ") order by product.pname"
            Else
                SQLS = "Select distinct product.pname,Product.pno1,Product.noofcase from (((orderin left join orderindetail on orderin.sno=orderindetail.sno)left join product on orderindetail.pno1=product.pno1)left join party on orderin.pcode=party.pcode)left join district on party.partydistrict=district.districtno where orderindetail.PNO1 IN(" & P_TPROD7 & ") and PARTY.PCODE in(" & P_TPROD1 & ") and orderin.date between # " & p_Dt1 & "# and # " & p_Dt2 & "# "
                SQLS = SQLS & " order by product.pname "
            End If
            rsProd = Nothing
            rsProd = New ADODB.Recordset
            Err.Clear()
            rsProd.Open(SQLS, oCn, ADODB.CursorTypeEnum.adOpenStatic)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                oCn.Close()
                Exit Sub
            End If
            ' When no product qualifies, the report stops here, because without product columns
            ' the lookup array below would have nothing to map.
            If rsProd.RecordCount > 0 Then
                RecVar = Val(rsProd.RecordCount)
                ' The first index of TotalQty runs from 0 to the product count, so it has one slot
                ' more than there are products. Column 0 holds the grid column and column 1 holds
                ' pno1.
                ReDim TotalQty(RecVar, 2)
                ReDim Preserve SRPos(Tot + 1 + RecVar)
            Else
                MsgBox("No Transaction Found!, Exiting")
                oCn.Close()
                Exit Sub
            End If
            ' ColVar starts at 9 to match the initial column count. Each product raises it before
            ' set_Cols, so the grid always has spare columns while headers are being written. The
            ' exact column count is set again after the loop.
            RowVar = 0 : ColVar = 9 : CurrentRec = ColPos + 1 : RecCnt = CurrentRec
            While Not rsProd.EOF
                ColPos = ColPos + 1 : ColVar = ColVar + 1 : myform.MSHFlexGrid1.set_Cols(ColVar)
                .MSHFlexGrid1.set_TextMatrix(0, ColPos, rsProd.Fields("pname").Value)
                myform.MSHFlexGrid1.set_Colwidth(ColPos, 2500)
                myform.MSHFlexGrid1.set_ColAlignment(ColPos, flexAlignRightCenter)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(ColPos, flexAlignRightCenter)
                ' Example: with products A, B and C sorted by name, TotalQty maps A to column 7, B
                ' to column 8 and C to column 9. The data loop uses this map to place each line's
                ' quantity.
                TotalQty(RowVar, 0) = ColPos
                TotalQty(RowVar, 1) = rsProd.Fields("pno1").Value
                RowVar = RowVar + 1
                RecCnt = RecCnt + 1
                rsProd.MoveNext()
            End While
            ' RecCnt ends as the index of the last product column, for example 9 when there are
            ' three products.
            RecCnt = RecCnt - 1
            ' TotWhole is indexed directly by grid column, so it is sized to the last product
            ' column index.
            ReDim TotWhole(ColPos)
            ' GROSS sits right after the last product (column 10 in the three-product example).
            ' RecCnt2 keeps that index, and the data loop writes gross, remarks and godown
            ' relative to it.
            ColPos = ColPos + 1 : RecCnt2 = ColPos
            myform.MSHFlexGrid1.set_Cols(ColPos + 1)
            myform.MSHFlexGrid1.set_ColAlignment(ColPos, flexAlignRightCenter)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(ColPos, flexAlignRightCenter)
            myform.MSHFlexGrid1.set_Colwidth(ColPos, 1300)
            .MSHFlexGrid1.set_TextMatrix(0, ColPos, "GROSS")
            ' REMARKS is always RecCnt2 + 1, and GODOWN, when present, is RecCnt2 + 2.
            ' set_Cols(ColPos + 1) trims the grid to exactly the columns in use.
            ColPos = ColPos + 1
            myform.MSHFlexGrid1.set_Cols(ColPos + 1)
            myform.MSHFlexGrid1.set_ColAlignment(ColPos, flexAlignLeftCenter)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(ColPos, flexAlignLeftCenter)
            myform.MSHFlexGrid1.set_Colwidth(ColPos, 1300)
            .MSHFlexGrid1.set_TextMatrix(0, ColPos, "REMARKS")
            If Val(cntSrl) > 0 Then
                ColPos = ColPos + 1
                myform.MSHFlexGrid1.set_Cols(ColPos + 1)
                myform.MSHFlexGrid1.set_ColAlignment(ColPos, flexAlignLeftCenter)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(ColPos, flexAlignLeftCenter)
                myform.MSHFlexGrid1.set_Colwidth(ColPos, 1300)
                .MSHFlexGrid1.set_TextMatrix(0, ColPos, "GODOWN")
            End If
            ' This sets widths and alignments for the six fixed text columns. Column 6, QTY, only
            ' gets a width and keeps its default alignment.
            ColPos = 0
            .MSHFlexGrid1.set_ColAlignmentFixed(ColPos, flexAlignLeftCenter) : .MSHFlexGrid1.set_ColWidth(ColPos, 1000) : .MSHFlexGrid1.set_ColAlignment(ColPos, flexAlignLeftCenter) : .MSHFlexGrid1.set_ColAlignmentfixed(ColPos, flexAlignLeftCenter)
            ColPos = ColPos + 1 : .MSHFlexGrid1.set_ColWidth(ColPos, 1300) : .MSHFlexGrid1.set_ColAlignment(ColPos, flexAlignLeftCenter) : .MSHFlexGrid1.set_ColAlignmentfixed(ColPos, flexAlignLeftCenter)
            ColPos = ColPos + 1 : .MSHFlexGrid1.set_ColWidth(ColPos, 1000) : .MSHFlexGrid1.set_ColAlignment(ColPos, flexAlignLeftCenter) : .MSHFlexGrid1.set_ColAlignmentfixed(ColPos, flexAlignLeftCenter)
            ColPos = ColPos + 1 : .MSHFlexGrid1.set_ColWidth(ColPos, 1300) : .MSHFlexGrid1.set_ColAlignment(ColPos, flexAlignLeftCenter) : .MSHFlexGrid1.set_ColAlignmentfixed(ColPos, flexAlignLeftCenter)
            ColPos = ColPos + 1 : .MSHFlexGrid1.set_ColWidth(ColPos, 2800) : .MSHFlexGrid1.set_ColAlignment(ColPos, flexAlignLeftCenter) : .MSHFlexGrid1.set_ColAlignmentfixed(ColPos, flexAlignLeftCenter)
            ColPos = ColPos + 1 : .MSHFlexGrid1.set_ColWidth(ColPos, 1300) : .MSHFlexGrid1.set_ColAlignment(ColPos, flexAlignLeftCenter) : .MSHFlexGrid1.set_ColAlignmentfixed(ColPos, flexAlignLeftCenter)
            ColPos = ColPos + 1 : .MSHFlexGrid1.set_ColWidth(ColPos, 1300)
            ' The four query variants differ in only two ways. wtmro = 1 keeps orders whose refno
            ' is empty or null, and a nonzero cntSrl adds the godown join, the godownname column
            ' and the G_DWN2 filter. Every variant groups by order and product, so each row is one
            ' product line of one order, with quantity plus free summed as qty.
            If wtmro = 1 Then
                If Val(cntSrl) > 0 Then
                    SQLS = " Select Orderin.sno,Orderin.date,Orderin.refno,Orderin.validdate,Party.pname as party,district.districtname,Product.pno1,Product.pname as Product,Product.noofcase,Orderin.gross,Orderin.narration as remarks,godown.godownname,Sum(Orderindetail.quantity+Orderindetail.free) as qty  from ((((Orderin left join Orderindetail on Orderin.sno=Orderindetail.sno)left join party on Orderin.pcode=party.pcode)left join district on party.partydistrict=district.districtno)left join product on Orderindetail.pno1=Product.pno1)left join godown on Orderindetail.godownname=godown.godownname "
                    SQLS = SQLS & " where (orderin.refno='' or orderin.refno is null) and Orderindetail.PNO1 IN(" & P_TPROD7 & ")  and godown.godownname in (" & G_DWN2 & ") and PARTY.PCODE in(" & P_TPROD1 & ") and Orderin.date between #" & p_Dt1 & "# and #" & p_Dt2 & "#"
                    SQLS = SQLS & " group by Orderin.sno,Orderin.date,Orderin.refno,Orderin.validdate,Party.pname,district.districtname,Product.pno1,Product.pname,Product.noofcase ,Orderin.gross,Orderin.narration,godown.godownname Order by Orderin.date,Orderin.sno,Product.pname"
                Else
                    SQLS = " Select Orderin.sno,Orderin.date,Orderin.refno,Orderin.validdate,Party.pname as party,district.districtname,Product.pno1,Product.pname as Product,Product.noofcase,Orderin.gross,Orderin.narration as remarks,Sum(Orderindetail.quantity+Orderindetail.free) as qty  from ((((Orderin left join Orderindetail on Orderin.sno=Orderindetail.sno)left join party on Orderin.pcode=party.pcode)left join district on party.partydistrict=district.districtno)left join product on Orderindetail.pno1=Product.pno1) "
                    SQLS = SQLS & " where (orderin.refno='' or orderin.refno is null) and Orderindetail.PNO1 IN(" & P_TPROD7 & ") and PARTY.PCODE in(" & P_TPROD1 & ")  and Orderin.date between #" & p_Dt1 & "# and #" & p_Dt2 & "#"
                    SQLS = SQLS & " group by Orderin.sno,Orderin.date,Orderin.refno,Orderin.validdate,Party.pname,district.districtname,Product.pno1,Product.pname,Product.noofcase ,Orderin.gross,Orderin.narration Order by Orderin.date,Orderin.sno,Product.pname"
                End If
            Else
                If Val(cntSrl) > 0 Then
                    SQLS = " Select Orderin.sno,Orderin.date,Orderin.refno,Orderin.validdate,Party.pname as party,district.districtname,Product.pno1,Product.pname as Product,Product.noofcase,Orderin.gross,Orderin.narration as remarks,godown.godownname,Sum(Orderindetail.quantity+Orderindetail.free) as qty  from ((((Orderin left join Orderindetail on Orderin.sno=Orderindetail.sno)left join party on Orderin.pcode=party.pcode)left join district on party.partydistrict=district.districtno)left join product on Orderindetail.pno1=Product.pno1)left join godown on Orderindetail.godownname=godown.godownname "
                    SQLS = SQLS & " where Orderindetail.PNO1 IN(" & P_TPROD7 & ")  and godown.godownname in (" & G_DWN2 & ") and PARTY.PCODE in(" & P_TPROD1 & ") and Orderin.date between #" & p_Dt1 & "# and #" & p_Dt2 & "#"
                    SQLS = SQLS & " group by Orderin.sno,Orderin.date,Orderin.refno,Orderin.validdate,Party.pname,district.districtname,Product.pno1,Product.pname,Product.noofcase ,Orderin.gross,Orderin.narration,godown.godownname Order by Orderin.date,Orderin.sno,Product.pname"
                Else
                    SQLS = " Select Orderin.sno,Orderin.date,Orderin.refno,Orderin.validdate,Party.pname as party,district.districtname,Product.pno1,Product.pname as Product,Product.noofcase,Orderin.gross,Orderin.narration as remarks,Sum(Orderindetail.quantity+Orderindetail.free) as qty  from ((((Orderin left join Orderindetail on Orderin.sno=Orderindetail.sno)left join party on Orderin.pcode=party.pcode)left join district on party.partydistrict=district.districtno)left join product on Orderindetail.pno1=Product.pno1) "
                    SQLS = SQLS & " where Orderindetail.PNO1 IN(" & P_TPROD7 & ") and PARTY.PCODE in(" & P_TPROD1 & ")  and Orderin.date between #" & p_Dt1 & "# and #" & p_Dt2 & "#"
                    SQLS = SQLS & " group by Orderin.sno,Orderin.date,Orderin.refno,Orderin.validdate,Party.pname,district.districtname,Product.pno1,Product.pname,Product.noofcase ,Orderin.gross,Orderin.narration Order by Orderin.date,Orderin.sno,Product.pname"
                End If
            End If
            If SQLS <> "" Then
                rs2 = Nothing
                rs2 = New ADODB.Recordset
                Err.Clear()
                rs2.Open(SQLS, oCn, ADODB.CursorTypeEnum.adOpenStatic)
                If Err.Number <> 0 Then
                    MsgBox(Err.Description)
                    oCn.Close()
                    Exit Sub
                End If
            End If
            ' A second copy of the same result set is opened into rsProd. It is filtered per order
            ' in the loop, so the order's total can be summed without moving rs2's position.
            If SQLS <> "" Then
                rsProd = Nothing
                rsProd = New ADODB.Recordset
                rsProd.Open(SQLS, oCn, ADODB.CursorTypeEnum.adOpenStatic)
            End If
            ' An empty result ends the report before any data rows are written, so only the header
            ' and the empty row 1 remain.
            If rs2.RecordCount <= 0 Then
                MsgBox("NO Record Found!!, Exiting")
                oCn.Close()
                Exit Sub
            End If
            ' CurrLine = 0 marks that no order has been written yet. TotQty counts the product
            ' lines of the current order.
            CurrLine = 0 : TotQty = 0
            If rs2.RecordCount > 0 Then

                rs2.MoveFirst()
                rowcounts = rs2.RecordCount

                While Not rs2.EOF
                    ' The progress window is created on the first record. On each later record
                    ' pmsProcessStatus is polled, and a True result ends the method with the
                    ' connection closed and the grid only partly filled.
                    If letterformat = 0 Then
                        ProcPos = CInt(rs2.AbsolutePosition)
                        processcount = ProcPos
                        StrTitle = "Quotation Without Sale Order From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If Val(processcount) = 1 Then
                            Process = pmsSetProcess("Please Wait !!! Preparing Report.....", StrTitle)
                        Else
                            If pmsProcessStatus(Process, StrTitle) = True Then oCn.Close() : Exit Sub
                        End If
                    End If

                    Remarks = ""
                    Remarks = LTrim(RTrim(rs2.Fields("remarks").Value))
                    ColPos = 0

                    ' An order is identified by sno joined with its date. A change from the
                    ' previous key (TmpStr) starts a new grid row. Lines of the same order share a
                    ' row and fill different product columns.
                    SQLS1 = rs2.Fields("sno").Value & "" & rs2.Fields("date").Value
                    If SQLS1 <> TmpStr Then
                        ' A subtotal row is written only when the previous order had at least two
                        ' lines. It shows the line count in column 7 and that order's product
                        ' quantity sum (TotRemA3) in column 8.
                        If TotQty > 1 Then
                            PrevLine = CurrLine - 1
                            CurrLine = .MSHFlexGrid1.rows
                            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                            .MSHFlexGrid1.row = CurrLine
                            .MSHFlexGrid1.col = 7
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(CurrLine, 7, "TOTAL:" & Val(TotQty))
                            .MSHFlexGrid1.row = CurrLine
                            .MSHFlexGrid1.col = 8
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(CurrLine, 8, Format(Val(TotRemA3), "########0.00"))
                        Else
                            If CurrLine > 1 Then
                                PrevLine = CurrLine - 1
                            Else
                                PrevLine = CurrLine
                            End If
                        End If
                        ' The first order reuses the pre-created row 1, and each later order
                        ' appends a row, which comes after any subtotal row just added.
                        If CurrLine = 0 Then
                            CurrLine = 1
                        Else
                            CurrLine = .MSHFlexGrid1.rows
                            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                        End If

                        .MSHFlexGrid1.set_TextMatrix(CurrLine, ColPos, rs2.Fields("sno").Value)
                        ColPos = ColPos + 1
                        .MSHFlexGrid1.set_TextMatrix(CurrLine, ColPos, Format(rs2.Fields("date").Value, "dd/MM/yy"))
                        ColPos = ColPos + 1

                        ' refno, validdate and districtname can be null because of the left joins,
                        ' and a null leaves the cell blank. The party name is written without a
                        ' null check.
                        If Not IsDBNull(rs2.Fields("refno").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(CurrLine, ColPos, rs2.Fields("refno").Value)
                        End If
                        ColPos = ColPos + 1

                        If Not IsDBNull(rs2.Fields("validdate").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(CurrLine, ColPos, Format(rs2.Fields("validdate").Value, "dd/MM/yy"))
                        End If
                        ColPos = ColPos + 1

                        .MSHFlexGrid1.set_TextMatrix(CurrLine, ColPos, rs2.Fields("party").Value)
                        ColPos = ColPos + 1

                        If Not IsDBNull(rs2.Fields("districtname").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(CurrLine, ColPos, rs2.Fields("districtname").Value)
                        End If
                        ColPos = ColPos + 1

                        ' The QTY cell shows the whole order's quantity. RecTemp collects it from
                        ' the filtered copy when the order has more than one line.
                        Fnd = False : RecTemp = 0
                        ' The filter matches on sno only. When exactly one line matches, Fnd stays
                        ' False and the current rs2 row's qty is used instead.
                        rsProd.Filter = "sno=" & rs2.Fields("sno").Value
                        If rsProd.RecordCount > 1 Then
                            While Not rsProd.EOF
                                Fnd = True
                                If chkval = True Then
                                    ' In case mode, each line's qty is divided by that product's
                                    ' noofcase, and lines whose noofcase is zero or less add
                                    ' nothing. Example: 24 units with 12 per case plus 10 units
                                    ' with 5 per case gives 2 + 2 = 4.000, while plain mode gives
                                    ' 34.
                                    If Val(rsProd.Fields("noofcase").Value) > 0 Then
                                        RecTemp = RecTemp + (Val(rsProd.Fields("qty").Value) / Val(rsProd.Fields("noofcase").Value))
                                    End If
                                Else
                                    RecTemp = RecTemp + Val(rsProd.Fields("qty").Value)
                                End If
                                rsProd.MoveNext()
                            End While
                        End If

                        ' The filter must be cleared so that the next order's filter starts from
                        ' the full set.
                        rsProd.Filter = ADODB.FilterGroupEnum.adFilterNone

                        If Fnd = True Then
                            ' In case mode the summed value is printed only if the current line's
                            ' product has a positive noofcase; otherwise the cell shows 0.000.
                            ' TotRems4 collects the grand QTY total, and TotRems3 is reset for
                            ' each order.
                            If chkval = True Then
                                If Val(rs2.Fields("noofcase").Value) > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(CurrLine, ColPos, Format(Val(RecTemp), "########0.000")) : ColPos = ColPos + 1
                                    TotRems3 = TotRems3 + Val(RecTemp)
                                    TotRems4 = TotRems4 + Val(RecTemp)
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(CurrLine, ColPos, "0.000")
                                End If
                            Else
                                .MSHFlexGrid1.set_TextMatrix(CurrLine, ColPos, Val(RecTemp)) : ColPos = ColPos + 1
                                TotRems3 = TotRems3 + Val(RecTemp)
                                TotRems4 = TotRems4 + Val(RecTemp)
                            End If
                        Else
                            If chkval = True Then
                                If Val(rs2.Fields("noofcase").Value) > 0 Then
                                    .MSHFlexGrid1.set_TextMatrix(CurrLine, ColPos, Format((Val(rs2.Fields("qty").Value) / Val(rs2.Fields("noofcase").Value)), "########0.000")) : ColPos = ColPos + 1
                                    TotRems3 = TotRems3 + (Val(rs2.Fields("qty").Value) / Val(rs2.Fields("noofcase").Value))
                                    TotRems4 = TotRems4 + (Val(rs2.Fields("qty").Value) / Val(rs2.Fields("noofcase").Value))
                                Else
                                    .MSHFlexGrid1.set_TextMatrix(CurrLine, ColPos, "0.000")
                                End If
                            Else
                                .MSHFlexGrid1.set_TextMatrix(CurrLine, ColPos, Val(rs2.Fields("qty").Value)) : ColPos = ColPos + 1
                                TotRems3 = TotRems3 + Val(rs2.Fields("qty").Value)
                                TotRems4 = TotRems4 + Val(rs2.Fields("qty").Value)
                            End If
                        End If

                        ' Gross and remarks come from the order header, so they are written and
                        ' added to GrandGrossTotal once per order, on its first line only.
                        .MSHFlexGrid1.set_TextMatrix(CurrLine, RecCnt2, Format(Val(rs2.Fields("gross").Value), "########0.00"))
                        ColPos = RecCnt2 + 1
                        .MSHFlexGrid1.set_TextMatrix(CurrLine, ColPos, LTrim(RTrim(rs2.Fields("remarks").Value)))
                        GrandGrossTotal = GrandGrossTotal + Val(rs2.Fields("gross").Value)
                        ColPos = RecCnt2 + 2
                        If Val(cntSrl) > 0 Then
                            ' The value is converted with ToString before IsDBNull is checked, so
                            ' a null godown name is written as whatever ToString returns for it.
                            If Not IsDBNull(rs2.Fields("godownname").Value.ToString()) Then
                                .MSHFlexGrid1.set_TextMatrix(CurrLine, ColPos, rs2.Fields("godownname").Value.ToString())
                            End If
                        End If
                        ' The per-order counters are reset after the new row's header cells are
                        ' filled, so the subtotal logic above has already used the values of the
                        ' previous order.
                        TotQty = 0 : TotRems3 = 0 : TotRemA3 = 0
                    Else
                        ' On a continuation line no header cells are written, and only the product
                        ' cell below is filled on the existing row.
                        ColPos = ColPos + 7
                    End If
                    TmpStr = rs2.Fields("sno").Value & "" & rs2.Fields("date").Value
                    ColPos = ColPos + 1

                    ' This is a linear search of the product map. CurrQty is reset to 0 on every
                    ' pass and keeps the grid column only when pno1 matches, so a product with no
                    ' column leaves it at 0.
                    For ProductPos = 0 To UBound(TotalQty, 1)
                        CurrQty = 0
                        If TotalQty(ProductPos, 1) = rs2.Fields("pno1").Value Then
                            CurrQty = TotalQty(ProductPos, 0)
                            Exit For
                        End If
                    Next
                    ' Product columns start at 7, so a value above 6 means the line's product has
                    ' a column. Lines for unmapped products add to no totals.
                    If CurrQty > 6 Then
                        If chkval = True Then
                            If Val(rs2.Fields("noofcase").Value) > 0 Then
                                ' In case mode the cell shows qty divided by noofcase to three
                                ' decimals. TotWhole collects per-column totals and TotRemA3
                                ' collects the order's sum for the subtotal row.
                                .MSHFlexGrid1.set_TextMatrix(CurrLine, CurrQty, Format(Val(rs2.Fields("QTY").Value) / Val(rs2.Fields("noofcase").Value), "########0.000"))
                                TotWhole(CurrQty) = TotWhole(CurrQty) + Val(Val(rs2.Fields("QTY").Value) / Val(rs2.Fields("noofcase").Value))
                                TotRemA3 = TotRemA3 + (Val(rs2.Fields("QTY").Value) / Val(rs2.Fields("noofcase").Value))
                            Else
                                .MSHFlexGrid1.set_TextMatrix(CurrLine, CurrQty, "0.000")
                            End If
                        Else
                            .MSHFlexGrid1.set_TextMatrix(CurrLine, CurrQty, Val(rs2.Fields("QTY").Value))
                            TotWhole(CurrQty) = TotWhole(CurrQty) + Val(rs2.Fields("QTY").Value)
                            TotRemA3 = TotRemA3 + Val(rs2.Fields("QTY").Value)
                        End If
                    End If

                    ' TotQty counts the current order's lines for the subtotal test.
                    ' GrandTotalQtyEqua counts every line across the whole report.
                    TotQty = TotQty + 1
                    GrandTotalQtyEqua = GrandTotalQtyEqua + 1
                    rs2.MoveNext()
                End While
            End If
            ' The grand total row is added after the loop, below the last order. It is highlighted
            ' in yellow and bold in the party column, the QTY column and the GROSS column.
            CurrLine = .MSHFlexGrid1.rows
            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
            .MSHFlexGrid1.row = CurrLine : .MSHFlexGrid1.col = 5
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            ' The number after GRAND TOTAL: is the count of order lines, not a quantity.
            .MSHFlexGrid1.set_TextMatrix(CurrLine, 5, "GRAND TOTAL:" & Val(GrandTotalQtyEqua))
            .MSHFlexGrid1.row = CurrLine : .MSHFlexGrid1.col = 6
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            ' The QTY grand total is formatted with two decimals, even though case-mode cells use
            ' three.
            .MSHFlexGrid1.set_TextMatrix(CurrLine, 6, Format(Val(TotRems4), "########0.00"))
            .MSHFlexGrid1.row = CurrLine
            .MSHFlexGrid1.col = RecCnt2
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(CurrLine, RecCnt2, Format(Val(GrandGrossTotal), "########0.00"))
            ' One empty row is appended after the grand total.
            CurrLine = .MSHFlexGrid1.rows
            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1

            If IsNothing(rs2) = False Then
                If rs2.State = ADODB.ObjectStateEnum.adStateOpen Then rs2.Close()
                rs2 = Nothing
            End If
            ' Process is zero when letterformat is nonzero, because no progress window was opened
            ' in that case.
            pmsCloseProcess(Process)
            ' The user log entry gets the form caption and at most the first 200 characters of the
            ' Label3 title.
            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With
        oCn.Close()
        rs2 = Nothing
        GC.Collect()

        Exit Sub
    End Sub


End Class
