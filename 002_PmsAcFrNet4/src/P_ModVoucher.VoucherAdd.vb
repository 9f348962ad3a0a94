Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop.Access.Dao
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module P_ModVoucher

    ''' <summary>
    ''' Saves the voucher from the form. In modify mode it first takes the old detail amounts back
    ''' out of the party totals and deletes the old detail and headquarter rows. It then rewrites
    ''' the header, the reverse-charge rows, the advance tax rows, the detail lines and the
    ''' headquarter shares.
    ''' </summary>
    Public Sub VoucherAdd(ByRef frmVhr As Form7JK, ByRef frmAdvance As frmMoneyDetailJK, ByRef pmsFrmRevChargeVHR As pmsFrmRevChargeVhrObjJK)
        ' A failing statement goes to the handler at bye, which shows the error message.
        On Error GoTo bye
        Dim VNO As String
        Dim VNO2 As String
        Dim moption As Object = ""
        Mytable11.Index = "voucher1"
        Mytable.Index = "purchase1"
        Mytable3.Index = "party2"
        Mytable3.Index = "party1"
        Mytable13.Index = "voucherdetail1"
        If frmVhr.Command1.Text = "&Modify" Then
            VNO = frmVhr.Text1.Text
            Mytable11.Index = "voucher1"
            Mytable11.Seek("=", VNO)
            If Mytable11.NoMatch = True Then
                MsgBox("No. Not Found")
                Exit Sub
            End If

            Mytable11.Edit()
            mytemp = Db.OpenRecordset("select voucherdetail.* from voucherdetail where mno ='" & Replace(LTrim(RTrim(VNO)), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
            Dim AMTLESS As Object = 0
            If mytemp.RecordCount > 0 Then
                mytemp.MoveFirst()
                Do While mytemp.EOF = False
                    Dim ACC As Object = mytemp.Fields!pcode.Value
                    Mytable3.Index = "party1"
                    Mytable3.Seek("=", mytemp.Fields!pcode.Value)
                    If Mytable3.NoMatch = False Then
                        Mytable3.Edit()
                        Mytable3.Fields!debit.Value = Mytable3.Fields!debit.Value - mytemp.Fields!dramount.Value
                        Mytable3.Fields!credit.Value = Mytable3.Fields!credit.Value - mytemp.Fields!cramount.Value
                        Mytable3.Update()
                    End If
                    ' This runs once for each detail row. Only the first pass finds rows to
                    ' delete, and the shares are written again from List1 further down.
                    mytempadj = Db.OpenRecordset("select voucherheadadj.* from voucherheadadj where mno ='" & Replace(LTrim(VNO), "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
                    If mytempadj.RecordCount > 0 Then
                        mytempadj.MoveFirst()
                        Do While mytempadj.EOF = False
                            mytempadj.Delete()
                            mytempadj.MoveNext()
                        Loop
                    End If
                    ' Detail rows are rewritten from the grid below, with mno2 numbered again from
                    ' 1.
                    mytemp.Delete()
                    mytemp.MoveNext()
                Loop
            End If
        ElseIf frmVhr.Command1.Text = "&Accept" Then
            If Mytable11.RecordCount > 0 Then
                Mytable11.MoveLast()
            End If
            Mytable11.AddNew()
            Mytable11.Fields!mno.Value = LTrim(RTrim(frmVhr.Text1.Text))
            VNO = LTrim(RTrim(frmVhr.Text1.Text))
        End If

        If DateFormatDllClass1_definst.IsMaskDateBlank(frmVhr.Text2) = True Then
            Mytable11.Fields!mdate.Value = Nothing
        Else
            Mytable11.Fields!mdate.Value = CDate(frmVhr.Text2.Text)
        End If
        Mytable11.Fields!numberd.Value = Val(frmVhr.Text10.Text)
        ' Payment mode codes are CASH C, CHEQUE H, D.DRAFT D, ECS E and CARD R. Any other text
        ' leaves moption at its starting value.
        If UCase(LTrim(RTrim(frmVhr.Combo1.Text))) = "CASH" Then
            moption = "C"
        ElseIf UCase(LTrim(RTrim(frmVhr.Combo1.Text))) = "CHEQUE" Then
            moption = "H"
        ElseIf UCase(LTrim(RTrim(frmVhr.Combo1.Text))) = "D.DRAFT" Then
            moption = "D"
        ElseIf UCase(LTrim(RTrim(frmVhr.Combo1.Text))) = "ECS" Then
            moption = "E"
        ElseIf UCase(LTrim(RTrim(frmVhr.Combo1.Text))) = "CARD" Then
            moption = "R"
        End If
        Mytable11.Fields!mop.Value = moption
        ' Instrument number, dates, payee and bank are written only for non-cash modes. For cash
        ' they are cleared, so in modify mode earlier values do not stay.
        If moption = "H" Or moption = "D" Or moption = "E" Or moption = "R" Then
            Mytable11.Fields!mopno.Value = frmVhr.Text11.Text
            If DateFormatDllClass1_definst.IsMaskDateBlank(frmVhr.Text12) = True Then
                Mytable11.Fields!mopdate.Value = Nothing
            Else
                Mytable11.Fields!mopdate.Value = CDate(frmVhr.Text12.Text)
            End If

            If DateFormatDllClass1_definst.IsMaskDateBlank(frmVhr.Text20) = True Then
                Mytable11.Fields!cleardate.Value = Nothing
            Else
                Mytable11.Fields!cleardate.Value = CDate(frmVhr.Text20.Text)
            End If
            Mytable11.Fields!moppay.Value = frmVhr.Text14.Text
            Mytable11.Fields!mopbank.Value = frmVhr.Text13.Text
        ElseIf moption = "C" Then
            Mytable11.Fields!mopno.Value = ""
            Mytable11.Fields!mopdate.Value = Nothing
            Mytable11.Fields!cleardate.Value = Nothing
            Mytable11.Fields!moppay.Value = ""
            Mytable11.Fields!mopbank.Value = ""
        End If
        Mytable11.Fields!noofitem.Value = Val(frmVhr.Text7.Text)
        Mytable11.Fields!narration.Value = frmVhr.Text15.Text
        If frmVhr.Raddexpense.Checked = True Then
            ' voucherstate is 2 when Raddexpense is checked and 1 otherwise.
            Mytable11.Fields!voucherstate.Value = 2
        Else
            Mytable11.Fields!voucherstate.Value = 1
        End If

        If frmVhr.Raddexpense.Checked = True And pmsFrmRevChargeVHR.rcmapplicable.Checked = True Then
            Mytable11.Fields!ReverseChargeBasis.Value = 1
        Else
            Mytable11.Fields!ReverseChargeBasis.Value = 0
        End If

        If frmVhr.Raddexpense.Checked = True And pmsFrmRevChargeVHR.rcmapplicable.Checked = True Then
            Mytable11.Fields!ReverseChargeBasisamount.Value = Val(frmVhr.txtReverseBasisGross.Text)
        Else
            Mytable11.Fields!ReverseChargeBasisamount.Value = 0
        End If

        If frmVhr.Raddexpense.Checked = True And pmsFrmRevChargeVHR.rcmapplicable.Checked = True Then
            ' The format gives a two-decimal string, for example 12.5 becomes "12.50".
            Mytable11.Fields!RevTotalAmt.Value = VB6.Format(Val(pmsFrmRevChargeVHR.lbltotAmt.Text), "########0.00")
            Mytable11.Fields!Revprodtax.Value = VB6.Format(Val(pmsFrmRevChargeVHR.lbltaxamt.Text), "########0.00")
            Mytable11.Fields!revroundedoff.Value = VB6.Format(Val(pmsFrmRevChargeVHR.lblroundedoff.Text), "########0.00")
            Mytable11.Fields!Revproddis.Value = VB6.Format(Val(pmsFrmRevChargeVHR.lblproddisc.Text), "########0.00")
            Mytable11.Fields!RevonAmt.Value = VB6.Format(Val(pmsFrmRevChargeVHR.lbonamt.Text), "########0.00")
            ' This overwrites the amount stored in ReverseChargeBasisamount above, because Access
            ' field names ignore case. The value comes from the gross label on the reverse-charge
            ' form.
            Mytable11.Fields!ReverseChargeBasisAmount.Value = VB6.Format(Val(pmsFrmRevChargeVHR.lblGross.Text), "########0.00")
            Mytable11.Fields!TotalAmt.Value = VB6.Format(Val(pmsFrmRevChargeVHR.lbqltotAmt.Text), "########0.00")
            Mytable11.Fields!Proddis.Value = VB6.Format(Val(pmsFrmRevChargeVHR.lbqproddisc.Text), "########0.00")
            Mytable11.Fields!Roundedoff.Value = VB6.Format(Val(pmsFrmRevChargeVHR.lbqroundedoff.Text), "########0.00")
            Mytable11.Fields!Vamt.Value = VB6.Format(Val(pmsFrmRevChargeVHR.lbvoucheramt.Text), "########0.00")
        ElseIf frmVhr.Raddexpense.Checked = True Then
            ' Without reverse charge, the Rev fields are not written here. In modify mode they
            ' keep their old values.
            Mytable11.Fields!TotalAmt.Value = VB6.Format(Val(pmsFrmRevChargeVHR.lbqltotAmt.Text), "########0.00")
            Mytable11.Fields!Proddis.Value = VB6.Format(Val(pmsFrmRevChargeVHR.lbqproddisc.Text), "########0.00")
            Mytable11.Fields!Roundedoff.Value = VB6.Format(Val(pmsFrmRevChargeVHR.lbqroundedoff.Text), "########0.00")
            Mytable11.Fields!Vamt.Value = VB6.Format(Val(pmsFrmRevChargeVHR.lbvoucheramt.Text), "########0.00")
        Else
            Mytable11.Fields!RevTotalAmt.Value = 0
            Mytable11.Fields!Revprodtax.Value = 0
            Mytable11.Fields!revroundedoff.Value = 0
            Mytable11.Fields!Revproddis.Value = 0
            Mytable11.Fields!ReverseChargeBasisAmount.Value = 0
            Mytable11.Fields!RevonAmt.Value = 0
            Mytable11.Fields!TotalAmt.Value = 0
            Mytable11.Fields!Proddis.Value = 0
            Mytable11.Fields!Roundedoff.Value = 0
            Mytable11.Fields!Vamt.Value = 0
        End If


        rKChkExistingVCHRCM()
        Dim S As Short, ModuleSeries As String, SeriesList As String, tmpSql As String
        Dim Rs As Recordset, tmp1 As Short
        If frmVhr.Raddexpense.Checked = True Then
            With pmsFrmRevChargeVHR
                If .Lblstatus.Text = 1 Then
                    tmpSql = "" : ModuleSeries = "VRCM"
                    ' The series id reuses the label text, or else takes the next number after the
                    ' highest numeric CSNO, falling back to UIDNO. Example: a highest value of 41
                    ' gives "VRCM42".
                    If .Label24.Text <> "" Then
                        SeriesList = .Label24.Text
                    Else
                        tmpSql = "select max(val(iif(CSNO is null,iif(UIDNO is null,0,UIDNO),CSNO))) as tot from voucherrevchargedetail where isnumeric(CSNO)=true Or isnumeric(UIDNO)=true"
                        Rs = Db.OpenRecordset(tmpSql, RecordsetTypeEnum.dbOpenDynaset)
                        If IsDBNull(Rs.Fields!tot.Value) = False Then
                            SeriesList = ModuleSeries & (Rs.Fields!tot.Value + 1)
                        Else
                            SeriesList = ModuleSeries & CStr(1)
                        End If
                        Rs.Close()
                    End If
                    S = 0
                    ' Reverse-charge rows for this voucher are deleted and written again in full,
                    ' so saving twice does not add duplicates.
                    tmpSql = "delete * from voucherrevchargedetail Where sno = '" & Replace(VNO, "'", "''") & "' and invtype='VHR'"
                    Db.Execute(tmpSql)
                    tmpSql = "select * from voucherrevchargedetail where sno='" & Replace(VNO, "'", "''") & "' and invtype='VHR'"
                    Dim Rs1 As Recordset = Db.OpenRecordset(tmpSql, RecordsetTypeEnum.dbOpenDynaset)
                    ' Row 0 is skipped. Only rows with text in column 12 are saved.
                    For tmp1 = 1 To .RkFlexGrid.Rows - 1
                        If CStr(.RkFlexGrid.TextMatrix(tmp1, 12)) <> "" Then
                            Rs1.AddNew()
                            Rs1.Fields!sno.Value = VNO
                            If DateFormatDllClass1_definst.IsMaskDateBlank(frmVhr.Text2) = True Then
                                Rs1.Fields!Revdate.Value = Nothing
                            Else
                                Rs1.Fields!Revdate.Value = CDate(frmVhr.Text2.Text)
                            End If
                            Rs1.Fields!invtype.Value = Trim(.RkFlexGrid.TextMatrix(tmp1, 13))
                            Rs1.Fields!pno1.Value = Val(.RkFlexGrid.TextMatrix(tmp1, 12))
                            Rs1.Fields!taxplan.Value = Trim(.RkFlexGrid.TextMatrix(tmp1, 7))
                            Rs1.Fields!taxamt.Value = Val(.RkFlexGrid.TextMatrix(tmp1, 10))
                            Rs1.Fields!batchno.Value = Trim(.RkFlexGrid.TextMatrix(tmp1, 1))
                            Rs1.Fields!quantity.Value = Val(.RkFlexGrid.TextMatrix(tmp1, 4))
                            Rs1.Fields!freequantity.Value = Val(.RkFlexGrid.TextMatrix(tmp1, 5))
                            Rs1.Fields!purchaserate.Value = Val(.RkFlexGrid.TextMatrix(tmp1, 3))
                            ' The grid row number is kept as the product position.
                            Rs1.Fields!ProductPos.Value = tmp1
                            Rs1.Fields!ProdPack.Value = Trim(.RkFlexGrid.TextMatrix(tmp1, 2))
                            Rs1.Fields!discountper.Value = Val(.RkFlexGrid.TextMatrix(tmp1, 6))
                            Rs1.Fields!scheme.Value = Trim(.RkFlexGrid.TextMatrix(tmp1, 8))
                            Rs1.Fields!total.Value = Val(.RkFlexGrid.TextMatrix(tmp1, 11))
                            Rs1.Fields!discountamount.Value = Val(.RkFlexGrid.TextMatrix(tmp1, 9))
                            Rs1.Fields!mrp.Value = Val(.RkFlexGrid.TextMatrix(tmp1, 14))
                            Rs1.Fields!gstProdCategory.Value = Val(.RkFlexGrid.TextMatrix(tmp1, 16))
                            Rs1.Fields!onamt.Value = Val(.RkFlexGrid.TextMatrix(tmp1, 17))
                            Rs1.Fields!UIDNO.Value = SeriesList
                            Rs1.Fields!UID.Value = SeriesList
                            Rs1.Fields!SeriesName.Value = ModuleSeries
                            ' CSNO is the numeric tail of the series id, so "VRCM42" gives 42.
                            Rs1.Fields!CSNO.Value = Val(Mid(LTrim(RTrim(SeriesList)), Len(Trim(ModuleSeries)) + 1))
                            Rs1.Update()
                        End If
                    Next
                    Rs1.Close()
                End If
            End With
        Else
            ' When the voucher is not an expense voucher, any reverse-charge rows are removed.
            tmpSql = "delete * from voucherrevchargedetail Where sno = '" & Replace(VNO, "'", "''") & "' and invtype='VHR'"
            Db.Execute(tmpSql)
        End If
        '--------------------------- Head Quarter Adjustment ------------------------------------------
        If frmVhr.List1.Items.Count > 0 Then
            Mytable11.Fields!headqtradj.Value = True
        Else
            Mytable11.Fields!headqtradj.Value = False
        End If

        'For set credit notes tranfer with credit invoice
        If frmVhr.ChkCreditinput.Checked = True Then
            Mytable11.Fields!CreditInput.Value = 1
        Else
            Mytable11.Fields!CreditInput.Value = 0
        End If
        '-----------------------------------------end ----------------------------------------------

        '======================================For GST PURCHASE===================================================
        If pmsGSTActive = True Then
            ' Advance fields are cleared first so that a modified voucher without an advance drops
            ' its old values.
            Mytable11.Fields!isAdvancePayment.Value = 0
            Mytable11.Fields!isInterState.Value = 0
            Mytable11.Fields!PlaceOfSupply.Value = ""
            Mytable11.Fields!StateOfSupply.Value = ""
            Mytable11.Fields!ProductCode.Value = 0
            Mytable11.Fields!ProductDescription.Value = ""
            Mytable11.Fields!TaxPlanAdvance.Value = ""
            Mytable11.Fields!AdvanceAmount.Value = 0
            Mytable11.Fields!AdvanceTaxOnAmount.Value = 0
            Mytable11.Fields!AdvanceTaxAmount.Value = 0

            ' The advance is stored only when the box is checked and the tax amount is above zero.
            If frmVhr.cbAdvancePayment.Checked = True And Val(frmAdvance.txtTaxAmount.Text) > 0 Then
                Mytable11.Fields!isAdvancePayment.Value = 1
                If frmAdvance.cbInterState.Value = True Then
                    Mytable11.Fields!isInterState.Value = 1
                    Mytable11.Fields!PlaceOfSupply.Value = frmAdvance.txtPlaceOfSupply.Text
                    Mytable11.Fields!StateOfSupply.Value = frmAdvance.txtSupplyStateCode.Text
                Else
                    Mytable11.Fields!isInterState.Value = 0
                End If

                Mytable11.Fields!ProductCode.Value = frmAdvance.txtProductCode.Text
                Mytable11.Fields!ProductDescription.Value = frmAdvance.txtProductDesc.Text
                Mytable11.Fields!TaxPlanAdvance.Value = frmAdvance.txtTaxPlan.Text
                Mytable11.Fields!AdvanceAmount.Value = VB6.Format(Val(frmAdvance.txtAmount.Text), "###0.00")
                Mytable11.Fields!AdvanceTaxOnAmount.Value = VB6.Format(Val(frmAdvance.txtOnAmount.Text), "###0.00")
                Mytable11.Fields!AdvanceTaxAmount.Value = VB6.Format(Val(frmAdvance.txtTaxAmount.Text), "###0.00")
            End If

            ' Advance tax rows are always deleted, and then rebuilt only under the same condition
            ' as above.
            Db.Execute("Delete * from advancetax where invtype='VHR' AND MNO='" & Replace(VNO, "'", "''") & "'")
            If frmVhr.cbAdvancePayment.Checked = True And Val(frmAdvance.txtTaxAmount.Text) > 0 Then
                If frmAdvance.lblTaxDetails.Text <> "" Then
                    ' Entries are split on "|PMS|", and each entry is account;percent;on
                    ' amount;tax amount. The first part goes into the SQL without quotes.
                    Dim arrTax() As String = Split(frmAdvance.lblTaxDetails.Text, "|PMS|"), k As Short, arrTax1() As String

                    For k = LBound(arrTax) To UBound(arrTax)
                        arrTax1 = Split(arrTax(k), ";")
                        Db.Execute("insert into advancetax (invtype,mno,AccountNo,TaxPercent,OnAmount,TaxAmount)values('VHR','" & Replace(VNO, "'", "''") & "'," & arrTax1(0) & "," & VB6.Format(arrTax1(1), "###0.00") & "," & VB6.Format(arrTax1(2), "###0.00") & "," & VB6.Format(arrTax1(3), "###0.00") & ")")
                    Next
                End If
            End If
        End If

        ' The header is committed before the detail lines and adjustments are written under VNO.
        Mytable11.Update()
        VNO2 = CStr(1)
        ' The party2 index is used to seek by the text in grid column 1. party1 is restored after
        ' the loop.
        Mytable3.Index = "party2"
        Dim I As Object
        ' The loop starts at row 0. A row with no matching party still gets a detail row, but with
        ' no party code, no amounts and no ledger posting.
        For I = 0 To frmVhr.MSHFlexGrid1.Rows - 1
            Mytable13.AddNew()
            Mytable13.Fields!mno.Value = VNO
            Mytable13.Fields!mno2.Value = VNO2
            If DateFormatDllClass1_definst.IsMaskDateBlank(frmVhr.Text2) = True Then
                Mytable13.Fields!mdate.Value = Nothing
            Else
                Mytable13.Fields!mdate.Value = CDate(frmVhr.Text2.Text)
            End If
            Mytable13.Fields!acctype.Value = LTrim(RTrim(frmVhr.MSHFlexGrid1.TextMatrix(I, 0)))
            Mytable3.Seek("=", LTrim(RTrim(frmVhr.MSHFlexGrid1.TextMatrix(I, 1))))
            If Mytable3.NoMatch = False Then
                Mytable13.Fields!pcode.Value = Val(Mytable3.Fields!pcode.Value)
                Mytable13.Fields!dramount.Value = Val(frmVhr.MSHFlexGrid1.TextMatrix(I, 2))
                Mytable13.Fields!cramount.Value = Val(frmVhr.MSHFlexGrid1.TextMatrix(I, 3))
                Mytable3.Edit()
                Mytable3.Fields!debit.Value = Mytable3.Fields!debit.Value + Val(frmVhr.MSHFlexGrid1.TextMatrix(I, 2))
                Mytable3.Fields!credit.Value = Mytable3.Fields!credit.Value + Val(frmVhr.MSHFlexGrid1.TextMatrix(I, 3))
                Mytable3.Update()
            End If
            Mytable13.Update()
            ' With Option Strict Off, "1" + 1 gives 2, so mno2 runs 1, 2, 3 and so on.
            VNO2 = VNO2 + 1
        Next
        Mytable3.Index = "party1"
        Dim Expression As Object
        For Expression = 1 To frmVhr.List1.Items.Count
            Mytable335.AddNew()
            ' Both lists get the same index, so List1 and List2 must hold paired entries in the
            ' same order.
            frmVhr.List1.SelectedIndex = Expression - 1
            frmVhr.List2.SelectedIndex = Expression - 1
            Mytable335.Fields!mno.Value = VNO
            Dim List11 As Object
            List11 = CObj(DateFormatDllClass1_definst.Cutting(frmVhr.List1))
            Mytable335.Fields!districtno.Value = CObj(List11)

            Mytable335.Fields!headper.Value = Val(frmVhr.List2.Text)
            Mytable335.Update()
        Next
        ' Bill adjustments are saved with "&MODIFY" in both modes.
        SK_ModAdjustBillDAO.Sk_SaveBillAdjDetailDAO(LTrim(RTrim(VNO)), frmVhr.LabelAdj, SK_ModAdjustBill.ADJ_TYPE.ADJ_VHR, Db, "&MODIFY")
        Exit Sub
bye:
        MsgBox(Err.Description, MsgBoxStyle.Information)
        Resume Next
    End Sub

End Module
