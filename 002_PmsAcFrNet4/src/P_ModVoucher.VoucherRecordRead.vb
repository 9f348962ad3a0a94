Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module P_ModVoucher

    ''' <summary>
    ''' Opens Sql on G_Con with its one ? bound to P_Value.
    ''' </summary>
    Private Function OpenWithParameter(ByVal Sql As String, ByVal P_Value As String) As ADODB.Recordset
        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = G_Con
        Cmd.CommandText = Sql
        Cmd.Parameters.Append(Cmd.CreateParameter("mno", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(P_Value)), P_Value))
        OpenWithParameter = New ADODB.Recordset
        OpenWithParameter.Open(Cmd, , ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
    End Function

    ''' <summary>
    ''' Reads voucher VNO back as VoucherAdd wrote it. P_Part 0 fills the entry window (header,
    ''' Dr/Cr lines, head/district shares, bill adjustment), the reverse-charge window and the
    ''' advance-payment window; P_Part 1 fills only the advance-payment window, and only while it
    ''' is still empty, so what the user typed there stays. An unknown number changes nothing.
    ''' </summary>
    Public Sub VoucherRecordRead(ByRef frmVhr As Form7JK, ByVal VNO As String, ByRef frmAdvance As frmMoneyDetailJK, ByRef pmsFrmRevChargeVHR As pmsFrmRevChargeVhrObjJK, ByVal P_Part As Integer)
        On Error Resume Next
        Dim Rs As ADODB.Recordset, R As Integer, I As Integer, S As String
        VNO = LTrim(RTrim(VNO))
        Mytable11.Index = "voucher1"
        Mytable11.Seek("=", VNO)
        If VNO = "" Or Mytable11.NoMatch Then Exit Sub
        With Mytable11
            If .Fields!isAdvancePayment.Value = 1 And (P_Part = 0 Or frmAdvance.txtTaxAmount.Text = "") Then
                frmVhr.cbAdvancePayment.CheckState = CheckState.Checked
                frmAdvance.cbInterState.Value = (.Fields!isInterState.Value = 1)
                frmAdvance.txtPlaceOfSupply.Text = "" & .Fields!PlaceOfSupply.Value
                frmAdvance.txtSupplyStateCode.Text = "" & .Fields!StateOfSupply.Value
                frmAdvance.txtProductCode.Text = "" & .Fields!ProductCode.Value
                frmAdvance.txtProductDesc.Text = "" & .Fields!ProductDescription.Value
                frmAdvance.txtTaxPlan.Text = "" & .Fields!TaxPlanAdvance.Value
                frmAdvance.txtAmount.Text = VB6.Format(.Fields!AdvanceAmount.Value, "###0.00")
                frmAdvance.txtOnAmount.Text = VB6.Format(.Fields!AdvanceTaxOnAmount.Value, "###0.00")
                frmAdvance.txtTaxAmount.Text = VB6.Format(.Fields!AdvanceTaxAmount.Value, "###0.00")
                ' The tax rows go back into the "account;percent;on amount;tax|PMS|..." text.
                S = ""
                Rs = OpenWithParameter("select AccountNo,TaxPercent,OnAmount,TaxAmount from advancetax where invtype='VHR' and mno=?", VNO)
                Do While Not Rs.EOF
                    S = S & IIf(S = "", "", "|PMS|") & Rs.Fields(0).Value & ";" & Rs.Fields(1).Value & ";" & Rs.Fields(2).Value & ";" & Rs.Fields(3).Value
                    Rs.MoveNext()
                Loop
                Rs.Close()
                frmAdvance.lblTaxDetails.Text = S
            End If
            If P_Part = 1 Then Exit Sub

            ' A stored number is opened for modification; delete mode keeps its caption.
            If frmVhr.Command1.Text = "&Accept" Then frmVhr.Command1.Text = "&Modify"
            frmVhr.Text2.Text = VB6.Format(.Fields!mdate.Value, "dd/MM/yyyy")
            frmVhr.Text10.Text = "" & .Fields!numberd.Value
            ' Mode codes C, H, D, E and R back to the Combo1 texts; others show Cash.
            frmVhr.Combo1.Text = Choose(InStr("CHDER", "" & .Fields!mop.Value) + 1, "Cash", "Cash", "Cheque", "D.Draft", "ECS", "CARD")
            frmVhr.Text11.Text = "" & .Fields!mopno.Value
            If Not IsDBNull(.Fields!mopdate.Value) Then frmVhr.Text12.Text = VB6.Format(.Fields!mopdate.Value, "dd/MM/yyyy")
            If Not IsDBNull(.Fields!cleardate.Value) Then frmVhr.Text20.Text = VB6.Format(.Fields!cleardate.Value, "dd/MM/yyyy")
            frmVhr.Text14.Text = "" & .Fields!moppay.Value
            frmVhr.Text13.Text = "" & .Fields!mopbank.Value
            frmVhr.Text7.Text = "" & .Fields!noofitem.Value
            frmVhr.Text15.Text = "" & .Fields!narration.Value
            frmVhr.Raddexpense.Checked = (.Fields!voucherstate.Value = 2)
            frmVhr.Radpapur.Checked = Not frmVhr.Raddexpense.Checked
            frmVhr.ChkCreditinput.CheckState = IIf(.Fields!CreditInput.Value = 1, CheckState.Checked, CheckState.Unchecked)
            frmVhr.txtReverseBasisGross.Text = "" & .Fields!ReverseChargeBasisAmount.Value
            With pmsFrmRevChargeVHR
                .rcmapplicable.Checked = (Mytable11.Fields!ReverseChargeBasis.Value = 1)
                .lbltotAmt.Text = "" & Mytable11.Fields!RevTotalAmt.Value
                .lbltaxamt.Text = "" & Mytable11.Fields!Revprodtax.Value
                .lblroundedoff.Text = "" & Mytable11.Fields!revroundedoff.Value
                .lblproddisc.Text = "" & Mytable11.Fields!Revproddis.Value
                .lbonamt.Text = "" & Mytable11.Fields!RevonAmt.Value
                .lblGross.Text = "" & Mytable11.Fields!ReverseChargeBasisAmount.Value
                .lbqltotAmt.Text = "" & Mytable11.Fields!TotalAmt.Value
                .lbqproddisc.Text = "" & Mytable11.Fields!Proddis.Value
                .lbqroundedoff.Text = "" & Mytable11.Fields!Roundedoff.Value
                .lbvoucheramt.Text = "" & Mytable11.Fields!Vamt.Value
            End With
        End With

        ' Dr/Cr lines in the order they were entered: type, party name, debit, credit.
        Rs = OpenWithParameter("select voucherdetail.acctype, party.pname, voucherdetail.dramount, voucherdetail.cramount from voucherdetail left join party on voucherdetail.pcode = party.pcode where voucherdetail.mno=? order by val(voucherdetail.mno2)", VNO)
        frmVhr.MSHFlexGrid1.Rows = 0
        Do While Not Rs.EOF
            R = frmVhr.MSHFlexGrid1.Rows
            frmVhr.MSHFlexGrid1.Rows = R + 1
            frmVhr.MSHFlexGrid1.set_TextMatrix(R, 0, "" & Rs.Fields(0).Value)
            frmVhr.MSHFlexGrid1.set_TextMatrix(R, 1, "" & Rs.Fields(1).Value)
            frmVhr.MSHFlexGrid1.set_TextMatrix(R, 2, VB6.Format(Rs.Fields(2).Value, "########0.00"))
            frmVhr.MSHFlexGrid1.set_TextMatrix(R, 3, VB6.Format(Rs.Fields(3).Value, "########0.00"))
            Rs.MoveNext()
        Loop
        Rs.Close()
        ' The Dr/Cr totals, and Accept/Modify enabled when they agree.
        SetBalanceV(frmVhr)

        ' Head/district shares as Combo6 lists them: "name  number" with the share beside it.
        Rs = OpenWithParameter("select district.districtname, voucherheadadj.districtno, voucherheadadj.headper from voucherheadadj left join district on voucherheadadj.districtno = district.districtno where voucherheadadj.mno=?", VNO)
        Do While Not Rs.EOF
            frmVhr.List1.Items.Add(Rs.Fields(0).Value & "  " & Rs.Fields(1).Value)
            frmVhr.List2.Items.Add("" & Rs.Fields(2).Value)
            frmVhr.Text19.Text = Val(frmVhr.Text19.Text) + 1
            frmVhr.Text18.Text = Val(frmVhr.Text18.Text) + Val(Rs.Fields(2).Value)
            Rs.MoveNext()
        Loop
        Rs.Close()
        frmVhr.LabelAdj.Text = SK_ModAdjustBillDAO.Sk_GetBillAdjDetailDAO(VNO, SK_ModAdjustBill.ADJ_TYPE.ADJ_VHR, Db)

        ' Reverse-charge rows into the columns VoucherAdd saves them from.
        Rs = OpenWithParameter("select ProductServe.ITEMNAME, r.batchno, r.ProdPack, r.purchaserate, r.quantity, r.freequantity, r.discountper, r.taxplan, r.scheme, r.discountamount, r.taxamt, r.total, r.pno1, r.invtype, r.mrp, r.UIDNO, r.gstProdCategory, r.onamt from voucherrevchargedetail r left join ProductServe on r.pno1 = ProductServe.ITEMNO where r.invtype='VHR' and r.sno=? order by r.ProductPos", VNO)
        With pmsFrmRevChargeVHR.RkFlexGrid
            .Cols = 18
            .Rows = 1
            Do While Not Rs.EOF
                R = .Rows
                .Rows = R + 1
                For I = 0 To 17
                    .set_TextMatrix(R, I, "" & Rs.Fields(I).Value)
                Next
                pmsFrmRevChargeVHR.Label24.Text = "" & Rs.Fields(15).Value
                pmsFrmRevChargeVHR.Lblstatus.Text = "1"
                Rs.MoveNext()
            Loop
            If .Rows > 1 Then .FixedRows = 1
        End With
        Rs.Close()
    End Sub

    ''' <summary>
    ''' Empties the entry window (all but the number and date) and the advance-payment window
    ''' before another voucher is read in; a form opened for modification goes back to "&amp;Accept".
    ''' </summary>
    Public Sub VoucherClear(ByRef frmVhr As Form7JK, ByRef frmAdvance As frmMoneyDetailJK, ByRef pmsFrmRevChargeVHR As pmsFrmRevChargeVhrObjJK)
        On Error Resume Next
        Dim C As Object
        If frmVhr.Command1.Text = "&Modify" Then frmVhr.Command1.Text = "&Accept"
        For Each C In New Control() {frmVhr.Text3, frmVhr.Text4, frmVhr.Text5, frmVhr.Text6, frmVhr.Text7, frmVhr.Text8, frmVhr.Text10, frmVhr.Text11, frmVhr.Text13, frmVhr.Text14, frmVhr.Text15, frmVhr.Text17, frmVhr.Text18, frmVhr.Text19, frmVhr.txtReverseBasisGross, frmVhr.LabelAdj}
            C.Text = ""
        Next
        ' VoucherLoad passes no advance-payment window.
        If frmAdvance IsNot Nothing Then
            For Each C In New Control() {frmAdvance.txtPlaceOfSupply, frmAdvance.txtSupplyStateCode, frmAdvance.txtProductCode, frmAdvance.txtProductName, frmAdvance.txtProductDesc, frmAdvance.txtTaxPlan, frmAdvance.txtAmount, frmAdvance.txtOnAmount, frmAdvance.txtTaxAmount, frmAdvance.lblTaxDetails}
                C.Text = ""
            Next
        End If
        frmVhr.Text12.Mask = ""
        frmVhr.Text12.Text = ""
        frmVhr.Text12.Mask = "##/##/####"
        frmVhr.Text20.Mask = ""
        frmVhr.Text20.Text = ""
        frmVhr.Text20.Mask = "##/##/####"
        ' The default remarks of the message row, if there is one; without it Text15 stays empty.
        frmVhr.Text15.Text = LTrim(RTrim(Mytable327.Fields("voucherremarks").Value))
        frmVhr.MSHFlexGrid1.Rows = 0
        frmVhr.List1.Items.Clear()
        frmVhr.List2.Items.Clear()
        ' CheckState, not Checked: Mono raises CheckStateChanged, which these boxes handle, only
        ' for CheckState.
        frmVhr.cbAdvancePayment.CheckState = CheckState.Unchecked
        frmVhr.ChkCreditinput.CheckState = CheckState.Unchecked
        frmVhr.Frame8.Visible = False
    End Sub

    ''' <summary>
    ''' Opens the advance-payment detail window: always from the Advance button (P_Show 1), and on
    ''' saving (P_Show 0) only while no advance tax has been worked out yet.
    ''' </summary>
    Public Sub jkCheckAdvancePayment(ByVal P_Show As Integer)
        On Error Resume Next
        If P_Show = 1 Or Val(jkfrmAdvPaymentVoucher.txtTaxAmount.Text) = 0 Then
            jkfrmAdvPaymentVoucher.ShowDialog()
        End If
    End Sub
End Module
