Imports ADODB

Partial Public Class ReportEssNet


    Public Sub MR_QuotationWithoutOrder_g17062019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' A failing statement is skipped and execution carries on with the next one; a failed
        ' open or query is reported and ends the report.
        On Error Resume Next
        Dim lco As New ADODB.Connection
        Err.Clear()
        lco.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If

        Dim Crocess As Int32
        Dim rowcount As Long
        Dim newrow As Int32
        Dim cinvno, grandtotal As Object
        Dim REmp As Integer

        Dim rscom As New ADODB.Recordset
        Dim rsrep As New ADODB.Recordset

        Dim rptstr As String
        Dim newsrno As Object
        Dim newtotalqty, newtotalamt, cinvdate, GToTalAmt As Object

        Dim CustCode As String
        Dim repString As String
        Dim remarks As Object
        Dim j As Integer
        Dim tempcno As Object
        Dim Counting As Long
        Dim BilledAmount As Object
        Dim gross As Object

        myform.text = "Quotation Without Sale Order "


        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.text = " Quotation Without Sale Order Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")


        ' A nonzero letterformat hides the form and also skips the progress feedback in the loop.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If


        ' The header row is row 0 and data starts at row 1, so one empty row is always kept below
        ' the last written row.
        myform.MSHFlexGrid1.set_Cols(7)
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.FixedRows = 1

        'Assign the Column Headers One By One
        j = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "QR NO")
        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "QR DATE")
        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "PARTY NAME")
        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "PRODUCT")
        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "QR QTY")
        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "GROSS")
        j = j + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, j, "REMARKS")


        j = j + 1
        ' Widths are in twips. Alignment 1 is left-centre and 7 is right-centre; the quantity and
        ' gross columns are right-aligned.
        j = 0
        myform.MSHFlexGrid1.set_ColAlignmentFixed(j, 1)
        myform.MSHFlexGrid1.set_ColWidth(j, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(j, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(j, 1)
        j = j + 1
        myform.MSHFlexGrid1.set_ColWidth(j, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(j, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(j, 1)
        j = j + 1
        myform.MSHFlexGrid1.set_ColWidth(j, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(j, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(j, 1)
        j = j + 1
        myform.MSHFlexGrid1.set_ColWidth(j, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(j, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(j, 1)
        j = j + 1
        myform.MSHFlexGrid1.set_ColWidth(j, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(j, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(j, 7)
        j = j + 1
        myform.MSHFlexGrid1.set_ColWidth(j, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(j, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(j, 7)
        j = j + 1
        myform.MSHFlexGrid1.set_ColWidth(j, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(j, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(j, 1)
        j = j + 1
        Dim sql As String


        ' Each row is one product of one quotation that has no order number, with quantity plus
        ' free quantity summed. The loop starts a new quotation block whenever invno plus invdate
        ' changes, so this ordering must keep the rows of one quotation together. The text of
        ' p_Dt1 and p_Dt2 must be a form the database parses inside # delimiters.
        sql = " Select Quotation.invno,Quotation.csno,Quotation.invdate," & _
              "Party.pname as party,Product.pname as Product,Quotation.gross," & _
              "Quotation.remarks,Sum(Quotationdetail.quantity+Quotationdetail.freequantity) as qty " & _
              " from ((Quotation left join Quotationdetail on Quotation.invno=Quotationdetail.invno)" & _
              "left join party on Quotation.pcode=party.pcode)left join product on Quotationdetail.pno1=Product.pno1 " & _
              " where (Quotation.Orderno='' or Quotation.Orderno is NULL) and  Quotation.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#" & _
              " group by Quotation.invno,Quotation.csno,Quotation.invdate,Party.pname " & _
              ",Product.pname ,Quotation.gross,Quotation.remarks Order by Quotation.invdate,Quotation.csno,Product.pname"


        If sql <> "" Then
            rscom = Nothing
            rscom = New ADODB.Recordset
            Err.Clear()
            rscom.Open(sql, lco, ADODB.CursorTypeEnum.adOpenStatic)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                lco.Close()
                Exit Sub
            End If
        End If

        If rscom.RecordCount <= 0 Then
            MsgBox("NO Record Found!!, Exiting")
            rscom.Close()
            lco.Close()
            Exit Sub
        End If

        newrow = 1
        cinvno = 0
        If rscom.RecordCount > 0 Then
            rscom.MoveFirst()
            If rscom.RecordCount > 1 Then
                tempcno = rscom.Fields("invno").Value
                myform.MSHFlexGrid1.set_TextMatrix(newrow, 6, LTrim(RTrim(rscom.Fields("remarks").Value)))
            End If
            rowcount = rscom.RecordCount

            Do While rscom.EOF = False
                ' The first record opens the progress display. On later records, a True result
                ' from the status call ends the report.
                If letterformat = 0 Then
                    REmp = rscom.AbsolutePosition
                    Counting = REmp
                    rptstr = "Quotation Without Sale Order " & "From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(Counting) = 1 Then
                        Crocess = pmsSetProcess("Please Wait !!! Preparing Report.....", rptstr)
                    Else
                        If pmsProcessStatus(Crocess, rptstr) = True Then
                            rscom.Close()
                            lco.Close()
                            Exit Sub
                        End If
                    End If
                End If

                ' Column 5 is GROSS. After the loop it tells where the last quotation's gross
                ' goes.
                grandtotal = 5
                remarks = ""
                remarks = LTrim(RTrim(rscom.Fields("remarks").Value))
                j = 0

                ' repString starts empty, so the first row always opens a block.
                CustCode = rscom.Fields("invno").Value & "" & rscom.Fields("invdate").Value
                If (CustCode <> repString) Then


                    ' A subtotal row appears only for quotations with more than one product. It
                    ' shows the product count and the summed quantity; for example, quantities 2
                    ' and 3 give "TOTAL:2" and 5.00. newtotalqty becomes the previous quotation's
                    ' last product row.
                    If cinvno > 1 Then
                        newtotalqty = newrow - 1
                        myform.MSHFlexGrid1.row = newrow
                        myform.MSHFlexGrid1.col = 3
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(newrow, 3, "TOTAL:" & Val(cinvno))

                        myform.MSHFlexGrid1.row = newrow
                        myform.MSHFlexGrid1.col = 4
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(newrow, 4, Format(Val(newtotalamt), "########0.00"))

                        ' newrow always points at the empty spare row, and one more is added below
                        ' it.
                        newrow = myform.MSHFlexGrid1.rows
                        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                    Else
                        If newrow > 1 Then
                            newtotalqty = newrow - 1
                        Else
                            newtotalqty = newrow
                        End If
                    End If



                    myform.MSHFlexGrid1.set_TextMatrix(newrow, j, rscom.Fields("invno").Value)
                    j = j + 1
                    myform.MSHFlexGrid1.set_TextMatrix(newrow, j, Format(rscom.Fields("invdate").Value, "dd/MM/yy"))
                    j = j + 1
                    myform.MSHFlexGrid1.set_TextMatrix(newrow, j, rscom.Fields("party").Value)
                    j = j + 1
                    cinvno = 0
                    newtotalamt = 0

                Else

                    ' Later products of the same quotation leave the number, date and party cells
                    ' blank.
                    j = j + 3

                End If

                repString = rscom.Fields("invno").Value & "" & rscom.Fields("invdate").Value

                myform.MSHFlexGrid1.set_TextMatrix(newrow, j, rscom.Fields("PRODUCT").Value)
                j = j + 1
                myform.MSHFlexGrid1.set_TextMatrix(newrow, j, Format(Val(rscom.Fields("qty").Value), "########0.00"))
                j = j + 1

                ' Both sums are quantities, not money. BilledAmount feeds the grand total's QR QTY
                ' cell.
                newtotalamt = newtotalamt + Val(rscom.Fields("qty").Value)
                BilledAmount = BilledAmount + Val(rscom.Fields("qty").Value)
                cinvdate = rscom.Fields("invno").Value


                ' A change of invno means the previous quotation has ended. Its gross is written
                ' once, on its last product row, and added once to GToTalAmt.
                If cinvdate <> tempcno Then
                    grandtotal = j
                    myform.MSHFlexGrid1.set_TextMatrix(newtotalqty, j, Format(Val(gross), "########0.00"))
                    j = j + 1
                    myform.MSHFlexGrid1.set_TextMatrix(newrow, j, LTrim(RTrim(rscom.Fields("remarks").Value)))
                    GToTalAmt = GToTalAmt + Val(gross)


                Else

                    j = j + 1

                End If
                tempcno = rscom.Fields("invno").Value
                cinvno = cinvno + 1
                newsrno = newsrno + 1
                ' This must stay after the invno check, so that gross there still holds the
                ' previous quotation's value.
                gross = Val(rscom.Fields("gross").Value)
                newrow = myform.MSHFlexGrid1.rows
                myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1

                rscom.MoveNext()


            Loop

            ' The last quotation is followed by no change of invno, so its gross and remarks are
            ' written here on its last product row.
            myform.MSHFlexGrid1.set_TextMatrix(newrow - 1, grandtotal, Format(Val(gross), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(newrow - 1, grandtotal + 1, remarks)

            GToTalAmt = GToTalAmt + Val(gross)

            If cinvno > 1 Then
                myform.MSHFlexGrid1.row = newrow
                myform.MSHFlexGrid1.col = 3
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(newrow, 3, "TOTAL:" & Val(cinvno))

                myform.MSHFlexGrid1.row = newrow
                myform.MSHFlexGrid1.col = 4
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.set_TextMatrix(newrow, 4, Format(Val(newtotalamt), "########0.00"))

                newrow = myform.MSHFlexGrid1.rows
                myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            End If

        End If
        ' Grand total cells: column 3 holds the count of product rows, column 4 the summed
        ' quantity and column 5 the sum of gross taken once per quotation.
        newrow = myform.MSHFlexGrid1.rows
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
        myform.MSHFlexGrid1.row = newrow
        myform.MSHFlexGrid1.col = 3
        myform.MSHFlexGrid1.cellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(newrow, 3, "GRAND TOTAL:" & Val(newsrno))

        myform.MSHFlexGrid1.row = newrow
        myform.MSHFlexGrid1.col = 4
        myform.MSHFlexGrid1.cellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(newrow, 4, Format(Val(BilledAmount), "########0.00"))

        myform.MSHFlexGrid1.row = newrow
        myform.MSHFlexGrid1.col = 5
        myform.MSHFlexGrid1.cellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True
        myform.MSHFlexGrid1.set_TextMatrix(newrow, 5, Format(Val(GToTalAmt), "########0.00"))

        newrow = myform.MSHFlexGrid1.rows
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1

        If Not IsNothing(rscom) Then
            If rscom.State = ADODB.ObjectStateEnum.adStateOpen Then
                rscom.Close()
            End If
            rscom = Nothing
        End If

        pmsCloseProcess(Crocess)
        myform = Nothing
        lco.Close()

        rscom = Nothing
        GC.Collect()
    End Sub
End Class
