Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.Office.Interop.Access.Dao
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module Module2
        ''' <summary>
        ''' Fills the popup grid with the latest invoice line for the party and product on frm, then
        ''' docks the popup inside the sender's form beside the field. An already visible popup is
        ''' left untouched.
        ''' </summary>
        Public Sub asLoadSaleQtyF2_1(ByRef frm As Object, ByRef asF2Form As Object, ByRef fld As String, ByRef sender As TextBox)
            On Error Resume Next
            If asF2Form.Visible = True Then Exit Sub
            Dim Mainrec As String
            Dim j, tempV, i As Object
            Dim k, l, p, q, temp1, temp2 As Object
            Dim LastCurRows As Object
            Dim LastCurCols As Object
            Dim well As Object
            Dim wTop, wHeight, wdt As Object, r, s, t, u, v, w, x, y As Object
            Dim lRet As Object
            Dim xHndl As Object
            Dim tblDef As Object
            Dim rs As Microsoft.Office.Interop.Access.Dao.Recordset
            Dim itype, Mainrec1, Mainrec2 As Object
            Dim QtyshowcfgType1, car1 As Object
            Dim QtyshowcfgType2, temp04, ssql, iFromP As String
            Dim rs1 As ADODB.Recordset = New ADODB.Recordset
            Dim pF1 As Object
            Dim pF2 As Object
            Dim yPos, dtTmp As String
            Dim PTyp As Object
            Dim RP, GP As RECT
            ' Resetting to 0 rows and columns first clears values left from the previous lookup.
            ' Columns 0 and 4 hold labels, 1 and 5 colons, 2 and 6 values, and 3 is a narrow
            ' spacer.
            With asF2Form
                .asGrid.Rows = 0
                .asGrid.Cols = 0
                .asGrid.Cols = 7
                .asGrid.Rows = 5
                .asGrid.TextMatrix(0, 0) = "Qty + Free " : .asGrid.ColWidth(0) = 1000
                .asGrid.TextMatrix(0, 1) = ":" : .asGrid.ColWidth(1) = 150
                .asGrid.TextMatrix(0, 2) = "" : .asGrid.ColWidth(2) = 1200
                .asGrid.TextMatrix(0, 3) = "" : .asGrid.ColWidth(3) = 100
                .asGrid.TextMatrix(0, 4) = "Tax Plan " : .asGrid.ColWidth(4) = 1000
                .asGrid.TextMatrix(0, 5) = ":" : .asGrid.ColWidth(5) = 150
                .asGrid.TextMatrix(0, 6) = "" : .asGrid.ColWidth(6) = 2000

                .asGrid.TextMatrix(1, 0) = "Scheme" : .asGrid.TextMatrix(1, 1) = ":" : .asGrid.TextMatrix(1, 2) = "" : .asGrid.TextMatrix(1, 3) = "" : .asGrid.TextMatrix(1, 4) = "MRP" : .asGrid.TextMatrix(1, 5) = ":" : .asGrid.TextMatrix(1, 6) = ""
                .asGrid.TextMatrix(2, 0) = "Rate" : .asGrid.TextMatrix(2, 1) = ":" : .asGrid.TextMatrix(2, 2) = "" : .asGrid.TextMatrix(2, 3) = "" : .asGrid.TextMatrix(2, 4) = "Inv & Date" : .asGrid.TextMatrix(2, 5) = ":" : .asGrid.TextMatrix(2, 6) = ""
                .asGrid.TextMatrix(3, 0) = "Net Rate" : .asGrid.TextMatrix(3, 1) = ":" : .asGrid.TextMatrix(3, 2) = "" : .asGrid.TextMatrix(3, 3) = "" : .asGrid.TextMatrix(3, 4) = "Dis (Rs)" : .asGrid.TextMatrix(3, 5) = ":" : .asGrid.TextMatrix(3, 6) = ""
                .asGrid.TextMatrix(4, 0) = "Discount" : .asGrid.TextMatrix(4, 1) = ":" : .asGrid.TextMatrix(4, 2) = "" : .asGrid.TextMatrix(4, 3) = "" : .asGrid.TextMatrix(4, 4) = "Dis (Amt)" : .asGrid.TextMatrix(4, 5) = ":" : .asGrid.TextMatrix(4, 6) = ""
            End With
            ' fld names the setting of the calling screen and selects the source table: sale,
            ' transfer-out or pack.
            If fld = "saleautoshowqtyf2" Then
                iFromP = "SALE"
            ElseIf fld = "toutautoshowqtyf2" Then
                iFromP = "TOUT"
            ElseIf fld = "AppRateShowAutoOnQty" Then
                iFromP = "PACK"
            Else
                iFromP = "SALETOUT" 'NEW CHANGE AS ON 13-DEC-2008
            End If
            If asF2Form.Visible = True Then
                If Mytable328.Fields(fld).Value = False Then
                    Exit Sub
                End If
            End If
            If asF2Form.Visible = False Then
                Dim tmppcode As String
                tmppcode = frm.TextParty.Text
                If tmppcode = "" Then GoTo sp1
                ' The party number is the text after the last space in TextParty. "RAM TRADERS
                ' 1045" gives 1045. With no space, the loop ends at 0 and the whole text goes to
                ' Val, which gives 0 for non-numeric text.
                For i = Len(tmppcode) To 1 Step -1
                    If Mid(tmppcode, i, 1) = " " Then Exit For
                Next i
                pF1 = Val(Mid(tmppcode, i + 1, Len(tmppcode)))
                pF2 = frm.TextPrd.Text
                If pF2 = "" Then GoTo sp1
                ' The product number is taken from WhatsThisHelpID, not from the text. The text is
                ' only checked for being non-empty.
                PTyp = Val(frm.TextPrd.WhatsThisHelpID)
                QtyshowcfgType1 = 0
                ' Parameter QtyDetailOnF2 selects the query. A value of 2 unions sale and
                ' transfer-out rows whatever screen called. A value of 1 reads only the source
                ' chosen by fld. A missing or zero value is treated as 1.
                QtyshowcfgType2 = "select fieldvalue1 from parameter2 where fieldname1='QtyDetailOnF2'"
                rs1.Open(QtyshowcfgType2, G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If rs1.RecordCount > 0 Then
                    QtyshowcfgType1 = rs1.Fields("fieldvalue1").Value
                End If
                If QtyshowcfgType1 = 0 Then
                    'to avoide blank query
                    QtyshowcfgType1 = 1
                End If
                rs1.Close()

                QtyshowcfgType2 = ""
                If QtyshowcfgType1 = 2 Then
                    QtyshowcfgType2 = "select 'SALE' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate," & _
                        " sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate  from sale s" & _
                        " inner join saledetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(pF1)) & " and sd.pno1=" & Trim(Str(PTyp)) & _
                        " union " & _
                        " select 'TOUT' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate," & _
                        " sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate  from transferout s" & _
                        " inner join transferoutdetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(pF1)) & " and sd.pno1=" & Trim(Str(PTyp)) & " order by" & _
                        " s.invdate desc,sd.recpos desc"
                ElseIf QtyshowcfgType1 = 1 Then
                    If iFromP = "SALE" Then
                        QtyshowcfgType2 = "select 'SALE' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate," & _
                            " sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate  from sale s" & _
                            " inner join saledetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(pF1)) & " and sd.pno1=" & Trim(Str(PTyp)) & " order by" & _
                            " s.invdate desc,sd.recpos desc"

                    ElseIf iFromP = "TOUT" Then
                        QtyshowcfgType2 = " select 'TOUT' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate," & _
                    " sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate  from transferout s" & _
                    " inner join transferoutdetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(pF1)) & " and sd.pno1=" & Trim(Str(PTyp)) & " order by" & _
                    " s.invdate desc,sd.recpos desc"
                    ElseIf iFromP = "PACK" Then
                        QtyshowcfgType2 = " select 'PACK' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate," & _
                   " sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,0 AS disqty,sd.discountrs,0 AS disfornet,sd.recpos,sd.netrate  from PACK s" & _
                   " inner join packdetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(pF1)) & " and sd.pno1=" & Trim(Str(PTyp)) & " order by" & _
                   " s.invdate desc,sd.recpos desc"
                    End If
                End If


                ' Type 2 opens a dynaset. Ordering by invdate desc, then recpos desc, makes the
                ' first row the most recent invoice line.
                rs = Db.OpenRecordset(QtyshowcfgType2, 2, , )
                j = 1
                If rs.RecordCount > 0 Then
                    rs.MoveFirst()
                Else
                    ' No matching row in the current database. Each earlier database of dbNames is
                    ' opened as WArea plus the entry plus ".accdb", from dbCount down to 1. The
                    ' first database with rows supplies rs. If none has rows, the sub exits and
                    ' the popup is not shown.
                    rs.Close()
                    tempV = 0
                    For i = dbCount To 1 Step -1
                        k = dbNames(i)
                        k = WArea + k
                        xHndl = DAODBEngine.Workspaces(0).OpenDatabase(k + ".accdb", False, False, DbSetPassword)
                        If QtyshowcfgType1 = 2 Then

                            ' The query is opened on xHndl, so it reads from that earlier
                            ' database.
                            QtyshowcfgType2 = "select 'SALE' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate," & _
                                " sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate  from sale s" & _
                                " inner join saledetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(pF1)) & " and sd.pno1=" & Trim(Str(PTyp)) & _
                                " union " & _
                                " select 'TOUT' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate," & _
                                " sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate " & _
                                " from transferout s" & _
                                " inner join transferoutdetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(pF1)) & " and sd.pno1=" & Trim(Str(PTyp)) & " order by" & _
                                " s.invdate desc,sd.recpos desc"

                        ElseIf QtyshowcfgType1 = 1 Then
                            If iFromP = "SALE" Then
                                QtyshowcfgType2 = "select 'SALE' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate," & _
                                " sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate  from sale s" & _
                                " inner join saledetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(pF1)) & " and sd.pno1=" & Trim(Str(PTyp)) & " order by" & _
                                " s.invdate desc,sd.recpos desc"
                            ElseIf iFromP = "TOUT" Then
                                QtyshowcfgType2 = " select 'TOUT' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate," & _
                                " sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,sd.disqty,sd.discountrs,sd.disfornet,sd.recpos,sd.netrate  from transferout s" & _
                                " inner join transferoutdetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(pF1)) & " and sd.pno1=" & Trim(Str(PTyp)) & " order by" & _
                                " s.invdate desc,sd.recpos desc"
                            ElseIf iFromP = "PACK" Then
                                QtyshowcfgType2 = " select 'PACK' AS iType,s.invno,s.invdate,s.pcode,sd.scheme,sd.quantity,sd.freequantity,sd.orgrate,sd.rate," & _
                               " sd.batchtoprint,sd.discountper,sd.taxper,sd.mrp,0 AS disqty,sd.discountrs,0 AS disfornet,sd.recpos,sd.netrate  from PACK s" & _
                               " inner join packdetail sd on s.invno=sd.invno where s.pcode =" & Trim(Str(pF1)) & " and sd.pno1=" & Trim(Str(PTyp)) & " order by" & _
                               " s.invdate desc,sd.recpos desc"
                            End If
                        End If
                        rs = xHndl.OpenRecordset(QtyshowcfgType2, 2)
                        If rs.RecordCount > 0 Then
                            tempV = 1
                            Exit For
                        End If
                        rs.Close()
                        xHndl.Close()
                    Next i
                    If tempV = 0 Then Exit Sub
                End If

                If rs.RecordCount > 0 Then
                    temp1 = ""
                    ' Str of a number always has length, so free quantity is always appended.
                    ' Quantity 10 and free 0 shows "10+0".
                    If Len(LTrim(RTrim(Str(rs.Fields("quantity").Value)))) > 0 Then
                        temp1 = Trim(Val(temp1) + LTrim(RTrim(Str(rs.Fields("quantity").Value))))
                    End If
                    If Len(LTrim(RTrim(Str(rs.Fields("freequantity").Value)))) > 0 Then
                        temp1 = temp1 & "+" & LTrim(RTrim(Str(rs.Fields("freequantity").Value)))
                    End If
                    asF2Form.asGrid.TextMatrix(0, 2) = temp1
                    temp04 = ""
                    temp04 = rs.Fields("invno").Value
                    ' The prefix (S), (T) or (P) marks sale, transfer-out or pack. The date is
                    ' shown as dd/MM/yy.
                    If rs.Fields("itype").Value = "SALE" Then
                        asF2Form.asGrid.TextMatrix(2, 6) = "(S) " & rs.Fields("invno").Value & " " & VB6.Format(rs.Fields("invdate").Value, "dd/MM/yy")
                    ElseIf rs.Fields("itype").Value = "TOUT" Then
                        asF2Form.asGrid.TextMatrix(2, 6) = "(T) " & rs.Fields("invno").Value & " " & VB6.Format(rs.Fields("invdate").Value, "dd/MM/yy")
                    ElseIf rs.Fields("itype").Value = "PACK" Then 'new change 12-dec-2008
                        asF2Form.asGrid.TextMatrix(2, 6) = "(P) " & rs.Fields("invno").Value & " " & VB6.Format(rs.Fields("invdate").Value, "dd/MM/yy")
                    End If

                    ' A scheme stored on the line wins over one derived from quantity and free.
                    ' With no scheme and no free quantity, "No Scheme" is shown.
                    If Len(LTrim(RTrim(rs.Fields("scheme").Value))) > 0 Then
                        asF2Form.asGrid.TextMatrix(1, 2) = LTrim(RTrim(rs.Fields("scheme").Value))
                    Else
                        If rs.Fields("freequantity").Value > 0 Then
                            ' When quantity and free are both whole numbers, the scheme is shown
                            ' as a reduced ratio. For example, 12 and 2 gives 12 Mod 2 = 0, so
                            ' "6+1". For 10 and 4, dividing by 2 gives "5+2". Otherwise both
                            ' values are shown with "#####.0#", so 10 and 2.5 shows "10.0+2.5".
                            If (rs.Fields("quantity").Value = Int(rs.Fields("quantity").Value)) Or (rs.Fields("freequantity").Value = Int(rs.Fields("freequantity").Value)) Then
                                temp1 = Int(rs.Fields("quantity").Value)
                                temp2 = Int(rs.Fields("freequantity").Value)
                                If (temp1 = rs.Fields("quantity").Value) And (temp2 = rs.Fields("freequantity").Value) Then
                                    temp1 = Int(rs.Fields("quantity").Value)
                                    temp2 = Int(rs.Fields("freequantity").Value)
                                    If temp1 < temp2 Then
                                        k = temp1
                                    Else
                                        k = temp2
                                    End If
                                    ' temp2 is at least 1 here, because freequantity is above zero
                                    ' and whole.
                                    If temp1 Mod temp2 = 0 Then
                                        temp1 = temp1 / temp2
                                        temp2 = 1
                                    End If
                                    Mainrec1 = temp1
                                    Mainrec2 = temp2
                                    l = 2
                                    ' Each divisor from 2 up to the smaller of the two numbers is
                                    ' tried repeatedly, dividing both while it fits.
                                    While l <= k
                                        If Mainrec1 Mod l = 0 And Mainrec2 Mod l = 0 Then
                                            Mainrec1 = Mainrec1 / l
                                            Mainrec2 = Mainrec2 / l
                                        Else
                                            l = l + 1
                                        End If
                                    End While
                                Else
                                    Mainrec1 = VB6.Format(rs.Fields("quantity").Value, "#####.0#")
                                    Mainrec2 = VB6.Format(rs.Fields("freequantity").Value, "#####.0#")
                                End If
                            Else
                                Mainrec1 = VB6.Format(rs.Fields("quantity").Value, "#####.0#")
                                Mainrec2 = VB6.Format(rs.Fields("freequantity").Value, "#####.0#")
                            End If

                            asF2Form.asGrid.TextMatrix(1, 2) = LTrim(RTrim(Mainrec1)) & "+" & LTrim(RTrim(Mainrec2))
                        Else
                            asF2Form.asGrid.TextMatrix(1, 2) = "No Scheme"
                        End If
                    End If


                    ' The original rate is shown when positive, otherwise the billed rate.
                    If rs.Fields("orgrate").Value > 0 Then
                        asF2Form.asGrid.TextMatrix(2, 2) = DecimalUpto24Num(rs.Fields("orgrate").Value)
                    Else
                        asF2Form.asGrid.TextMatrix(2, 2) = DecimalUpto24Num(rs.Fields("rate").Value)
                    End If

                    ' With the multidiscount setting on, the batchtoprint text replaces the
                    ' discount percent, but only when it is not blank.
                    If Mytable328.Fields("multidiscount").Value = True And Len(LTrim(RTrim(rs.Fields("batchtoprint").Value))) > 0 Then
                        asF2Form.asGrid.TextMatrix(4, 2) = rs.Fields("batchtoprint").Value
                    Else
                        asF2Form.asGrid.TextMatrix(4, 2) = VB6.Format(rs.Fields("discountper").Value, "########0.00")
                    End If

                    asF2Form.asGrid.TextMatrix(0, 6) = LTrim(RTrim(rs.Fields("taxper").Value))

                    asF2Form.asGrid.TextMatrix(1, 6) = VB6.Format(LTrim(RTrim(Str(rs.Fields("mrp").Value))), "########0.00")
                    ' Quantity discount, net discount and net rate cells stay blank when zero. The
                    ' pack query returns 0 for disqty and disfornet, so those two cells are always
                    ' blank for packs.
                    If rs.Fields("disqty").Value > 0 Then
                        asF2Form.asGrid.TextMatrix(3, 6) = rs.Fields("disqty").Value & "(" & VB6.Format(rs.Fields("discountrs").Value, "#######0.00") & ")"
                    End If
                    If rs.Fields("disfornet").Value > 0 Then
                        asF2Form.asGrid.TextMatrix(4, 6) = VB6.Format(rs.Fields("disfornet").Value, "#######0.00")
                    End If
                    If rs.Fields("netrate").Value > 0 Then
                        asF2Form.asGrid.TextMatrix(3, 2) = VB6.Format(rs.Fields("netrate").Value, "#######0.00")
                    End If
                End If
                rs.Close()
                If Not xHndl Is Nothing Then xHndl.Close()

                ' In MSHFlexGrid, alignment 1 is left-centre and 7 is right-centre, so labels sit
                ' left and values right.
                asF2Form.asGrid.ColAlignment(0) = 1
                asF2Form.asGrid.ColAlignment(1) = 1
                asF2Form.asGrid.ColAlignment(4) = 1
                asF2Form.asGrid.ColAlignment(2) = 7
                asF2Form.asGrid.ColAlignment(6) = 7

                ' CellFontBold acts on the current cell only, so Col and Row are set before each
                ' call. Only the label and colon columns become bold.
                asF2Form.asGrid.col = 0
                asF2Form.asGrid.Row = 0 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 1 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 2 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 3 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 4 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.col = 1
                asF2Form.asGrid.Row = 0 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 1 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 2 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 3 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 4 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.col = 4
                asF2Form.asGrid.Row = 0 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 1 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 2 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 3 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 4 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.col = 5
                asF2Form.asGrid.Row = 0 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 1 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 2 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 3 : asF2Form.asGrid.CellFontBold = True
                asF2Form.asGrid.Row = 4 : asF2Form.asGrid.CellFontBold = True
' Also reached straight from the empty party or product checks, so the popup then shows only the
' labels with blank values. RP is the text box rectangle and GP the form rectangle, both in screen
' pixels. wHeight becomes the distance from the form top to the text box bottom, and wdt the
' distance from the form left to the text box left.
sp1:        well = sender.Handle
                lRet = GetWindowRect(well.ToInt32, RP)
                well = sender.FindForm.Handle
                lRet = GetWindowRect(well.ToInt32, GP)
                wHeight = RP.bottom - GP.Top
                wdt = RP.Left_Renamed - GP.Left_Renamed
                y = VB6.PixelsToTwipsX(sender.Width) / VB6.TwipsPerPixelX
                u = VB6.PixelsToTwipsY(sender.Height + 115)
                t = Val(u) / VB6.TwipsPerPixelX
                r = wdt * VB6.TwipsPerPixelX
                s = wHeight * VB6.TwipsPerPixelX
                w = VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - 3100
                x = VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - 2950
                ' r and s are the pixel offsets in twips. They are compared with the screen size
                ' less 3100 and 2950 twips. Past the right edge, the popup is moved left by the
                ' width of the text box, and the result is back in pixels.
                If Val(r) > Val(w) Then
                    wdt = (Val(r) - VB6.PixelsToTwipsX(sender.Width)) / VB6.TwipsPerPixelX
                End If
                If Val(s) > Val(x) Then
                    wHeight = (Val(s) - Val(u)) / VB6.TwipsPerPixelX
                End If
                ' &H40000000 is WS_CHILD. Together with SetParent it turns the popup into a child
                ' of the sender's form, so the SetWindowPos coordinates are relative to that form,
                ' not to the screen.
                SetWindowLong(asF2Form.Handle.ToInt32, GWL_STYLE, &H40000000)
                xHndl = asF2Form.Handle.ToInt32
                well = sender.FindForm.Handle
                lRet = SetParent(xHndl, well.ToInt32)
                ' The popup is a fixed 380 x 115 pixels. Flag 32 is SWP_FRAMECHANGED, so the new
                ' child style takes effect.
                lRet = SetWindowPos(asF2Form.Handle.ToInt32, 0, wdt - 150, wHeight - 25, 380, 115, 32)
                asF2Form.Show()
            End If
        End Sub
End Module
