Imports System.Data.OleDb
Partial Public Class asMakeEMI
    Inherits System.Windows.Forms.Form

    Public WithEvents TxtEmiNo As System.Windows.Forms.TextBox
    Public WithEvents TxtEmiAmtGen As System.Windows.Forms.TextBox
    Public WithEvents txtInterest As System.Windows.Forms.TextBox
    Public WithEvents txtInvNo As System.Windows.Forms.TextBox
    Public WithEvents TxtLoanAmt As System.Windows.Forms.TextBox
    Public WithEvents DtpEmiDate As System.Windows.Forms.DateTimePicker
    Public WithEvents Dg As System.Windows.Forms.DataGridView
    Public WithEvents TxtEmiSno As System.Windows.Forms.TextBox
    Public WithEvents txtEmiDate As System.Windows.Forms.MaskedTextBox
    Public WithEvents lblNOItem As System.Windows.Forms.Label
    Public WithEvents lblConStr As System.Windows.Forms.Label
    Public WithEvents lblEMIAmount As System.Windows.Forms.Label
    Public WithEvents lblInterest As System.Windows.Forms.Label
    Public WithEvents lblCallingType As System.Windows.Forms.Label
    Public WithEvents lblStatus As System.Windows.Forms.Label
    Public WithEvents txtInvoiceType As System.Windows.Forms.TextBox

    Private Sub asMakeEMI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With Resume Next, any failing statement, such as the connection open, is skipped and
        ' loading carries on.
        On Error Resume Next
        Dim SSQL As String = ""
        Dim G_EMINO As String = ""
        Dim G_con1 As New OleDbConnection

        G_con1.ConnectionString = lblConStr.Text
        If G_con1.State = ConnectionState.Closed Then G_con1.Open()
        asCheckSMSAbility(G_con1)

        If Val(lblCallingType.Text) = 0 Then
            asLoadAutoComplete(G_con1)
        End If


        ' Calling type 1 reuses the EMI number already stored for this invoice and type. With no
        ' match, G_EMINO stays empty and a new number is issued.
        If Val(lblCallingType.Text) = 1 Then
            SSQL = "select * from emi where invno='" & Replace(txtInvNo.Text, "'", "''") & "' and invtype='" & Replace(txtInvoiceType.Text, "'", "''") & "'"
            Dim G_tbl1 As New DataTable
            G_tbl1 = KE_as_TableDataListInDataTable(SSQL, G_con1)
            If G_tbl1.Rows.Count > 0 Then
                G_EMINO = G_tbl1.Rows(0)("EMINO")
            End If
        End If
        G_con1.Close()
        ' Index 0 is reducing balance and index 1 is flat. Both generators branch on these
        ' indexes.
        cmbCalculationOn.SelectedIndex = 0
        rKEmiSerialNo(G_EMINO)
        If Val(lblCallingType.Text) = 1 Then
            TxtEmiSno.Enabled = False
        Else
            TxtEmiSno.Enabled = True
        End If
    End Sub
    Private Sub txtInterest_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInterest.LocationChanged

    End Sub


    Private Sub txtInterest_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInterest.LostFocus
        On Error Resume Next
        If cmbCalculationOn.SelectedIndex = 0 Then
            rKEmiAmtGenerate()
        ElseIf cmbCalculationOn.SelectedIndex = 1 Then
            Dim Sem As Double = 0
            Dim Eamt As Double = 0
            Dim ESem As Double = 0
            ESem = Val(txtInterest.Text)
            ' In flat mode txtInterest is a total interest amount spread over the instalments, not
            ' a rate. CInt rounds to nearest, so only fractions below .5 add 1. Example: 1000/12 =
            ' 83.33 becomes 84.33, while 83.6 stays 83.6.
            Eamt = Format(ESem / Val(TxtEmiNo.Text), "#######0.00")
            If Eamt > CInt(Eamt) Then
                Eamt = Eamt + 1
            End If
            ' Example: loan 12000 over 12 with Eamt 84.33 gives 1084.33, shown as 1084.
            Sem = Val(TxtLoanAmt.Text) / Val(TxtEmiNo.Text) + Eamt
            TxtEmiAmtGen.Text = Format(Sem, "######0")
        End If
    End Sub

    Private Sub rKEmiAmtGenerate()
        On Error Resume Next
        Dim X, T As Double, Rate As Double, INT As Double = 0, TxtEmiNo As Double
        Rate = Val(txtInterest.Text)
        TxtEmiNo = Val(Me.TxtEmiNo.Text)
        ' Monthly rate kept to at most six decimals, e.g. 10/12 becomes 0.833333.
        INT = Format(Rate / 12, "#######0.00####")
        T = Val(Me.TxtLoanAmt.Text)
        ' Now Compute Instalment
        Dim Pr As Double
        Dim rt As Double
        Dim n1 As Double
        Pr = T
        rt = INT
        n1 = TxtEmiNo
        ' Standard annuity instalment: P·r·(1+r)^n / ((1+r)^n − 1), with r the monthly rate as a
        ' fraction. Example: 12000 at 12% over 12 gives r = 0.01, (1.01)^12 ≈ 1.1268, so X ≈
        ' 1066.19, shown as 1066.
        X = Pr * ((rt / 100) * ((1 + rt / 100) ^ n1 / ((1 + rt / 100) ^ n1 - 1)))
        Me.TxtEmiAmtGen.Text = Format(X, "#######0")
    End Sub

    Private Sub rkAddEmiAmtGenerate()
        On Error Resume Next
        Dim n As Double, TxtEmiNo As Long
        Dim TotalNoItem As Long = 0
        Dg.DataSource = Nothing
        Dg.Rows.Clear()
        Dim roww As Integer
        TxtEmiNo = Val(Me.TxtEmiNo.Text)
        Dim LblEmiAmount As Double
        Dim blalocal As Double
        n = 0
        Dim SumInstallment As Double = 0
        Dim XxMDate As Date = DtpEmiDate.Value.Date
        Dim XxMPrincipal As Double
        Dim XxMBalance As Double
        Dim I As Integer
        Dim LblbDue As Double
        Dim LblbInstallment As Double
        Dim LblbPrinicipal As Double
        Dim Rate As Double = 0
        Dim TEmiAmount As Double = 0
        Dim TDuelocal As Double
        Dim remloan As Double
        Dim OldInstallment As Double
        Dim interestRate As Double = 0
        ' The rate is only read for reducing balance. This routine is only called when index 0 is
        ' selected.
        If cmbCalculationOn.SelectedIndex = 0 Then
            interestRate = Val(txtInterest.Text)
        End If
        Rate = Format(interestRate / 12, "#######0.00####")
        ' Now Compute Instalment
        OldInstallment = Val(TxtLoanAmt.Text) * Val(Rate) / 100
        OldInstallment = Val(Format(OldInstallment, "#######0"))
        TEmiAmount = Format(Val(TxtEmiAmtGen.Text) - OldInstallment, "#######0")
        remloan = Format(Val(TxtLoanAmt.Text) - TEmiAmount, "#######0")
        For I = 1 To TxtEmiNo
            Dg.Rows.Add()
            roww = Dg.RowCount - 1
            Dg(0, roww).Value = I
            ' The date is written before it advances, so the first row carries the picker's month.
            Dg(1, roww).Value = Format(XxMDate, "MMM yyyy")
            XxMDate = XxMDate.AddMonths(1)
            Dg(2, roww).Value = Format(Val(TxtEmiAmtGen.Text), "#######0")

            ' Zero means "take the value carried from the previous row". The first row uses the
            ' figures computed before the loop, and later rows use n, because OldInstallment is
            ' reset at the end of each pass.
            If OldInstallment = 0 Then
                OldInstallment = Format(n, "#######0")
            Else
                OldInstallment = Format(OldInstallment, "#######0")
            End If
            Dg(3, roww).Value = OldInstallment.ToString
            SumInstallment = SumInstallment + OldInstallment

            If TEmiAmount = 0 Then
                TEmiAmount = Format(XxMPrincipal, "#######0")
            Else
                TEmiAmount = Format(TEmiAmount, "#######0")
            End If
            Dg(4, roww).Value = Format(Val(TEmiAmount), "#######0")

            blalocal = blalocal + Val(TEmiAmount)
            If remloan = 0 Then
                remloan = Format(XxMBalance, "#######0")
            Else
                remloan = Format(remloan, "#######0")
            End If
            ' The last row's balance is always shown as 0, whatever remainder the rounding leaves.
            If I = TxtEmiNo Then
                Dg(5, roww).Value = "0"
            Else
                Dg(5, roww).Value = Format(Val(remloan), "#######0")
            End If
            LblEmiAmount = LblEmiAmount + Val(TxtEmiAmtGen.Text)

            ' Next row: interest = remaining balance × monthly rate / 100, principal = EMI −
            ' interest, and the balance falls by that principal, all rounded to whole units.
            XxMBalance = Format(Val(remloan), "#######0")
            n = Format((Val(XxMBalance) * Val(Rate)) / 100, "#######0")
            XxMPrincipal = Format((Val(Dg(2, roww).Value) - n), "#######0")
            XxMBalance = Format(XxMBalance - XxMPrincipal, "#######0")
            OldInstallment = 0
            TEmiAmount = 0
            remloan = 0
        Next

        LblbDue = 0
        LblbInstallment = 0
        LblbPrinicipal = 0
        For I = 0 To Dg.RowCount - 1
            LblbDue = LblbDue + Val(Dg(2, I).Value)
            LblbInstallment = LblbInstallment + Val(Dg(3, I).Value)
            LblbPrinicipal = LblbPrinicipal + Val(Dg(4, I).Value)
        Next
        ' Total due minus the loan should equal total interest. Any gap from whole-number rounding
        ' is pushed into the last row. Example: due 12792 on 12000 gives 792; if interest sums to
        ' 790, the last row's interest gains 2.
        If LblbDue > Val(TxtLoanAmt.Text) Then
            TDuelocal = LblbDue - Val(TxtLoanAmt.Text)
            If TDuelocal <> LblbInstallment Then
                If TDuelocal > LblbInstallment Then
                    Dg(3, Dg.RowCount - 1).Value = Val(Dg(3, Dg.RowCount - 1).Value) + (TDuelocal - LblbInstallment)
                    Dg(4, Dg.RowCount - 1).Value = Val(Dg(4, Dg.RowCount - 1).Value) - (TDuelocal - LblbInstallment)
                ElseIf TDuelocal < LblbInstallment Then
                    ' When interest is too high, the excess moves from the last row's interest to
                    ' its principal, so that row's due stays the same.
                    Dg(3, Dg.RowCount - 1).Value = Val(Dg(3, Dg.RowCount - 1).Value) - (LblbInstallment - TDuelocal)
                    Dg(4, Dg.RowCount - 1).Value = Val(Dg(4, Dg.RowCount - 1).Value) + (LblbInstallment - TDuelocal)
                End If
            End If


        End If
        ' Totals are summed again so lblInterest shows the adjusted last row.
        LblbDue = 0
        LblbInstallment = 0
        LblbPrinicipal = 0
        For I = 0 To Dg.RowCount - 1
            LblbDue = LblbDue + Val(Dg(2, I).Value)
            LblbInstallment = LblbInstallment + Val(Dg(3, I).Value)
            LblbPrinicipal = LblbPrinicipal + Val(Dg(4, I).Value)
        Next
        lblInterest.Text = Format(LblbInstallment, "#######0.00")
        ' Sum of the generated EMI over all rows, not the sum of the due column, so it ignores the
        ' last-row adjustment.
        Me.lblEMIAmount.Text = Format(LblEmiAmount, "#######0.00")
        TotalNoItem = Dg.RowCount.ToString
        lblNOItem.Text = Val(TotalNoItem)

    End Sub

    Private Sub rkAddEmiAmtGenerateManual()
        On Error Resume Next
        Dim n As Double, Rate As Double, TxtEmiNo As Long
        Dim TotalNoItem As Long = 0
        Dg.DataSource = Nothing
        Dg.Rows.Clear()
        Dim roww As Integer
        TxtEmiNo = Val(Me.TxtEmiNo.Text)
        Dim LblEmiAmount As Double
        n = 0
        Dim SumInstallment As Double = 0
        Dim XxMDate As Date = DtpEmiDate.Value.Date
        Dim XxMPrincipal As Double
        Dim XxMBalance As Double
        Dim I As Integer
        Dim LblbDue As Double
        Dim LblbInstallment As Double
        Dim LblbPrinicipal As Double
        Dim interestRate As Double = 0
        Dim TEmiAmount As Double = 0
        Dim remloan As Double
        Dim OldInstallment As Double
        Dim TDuelocal As Double
        interestRate = Val(txtInterest.Text)
        ' Flat interest per instalment, raised by 1 when CInt rounds it down, matching the rule
        ' used when the instalment amount is generated.
        Rate = Format(interestRate / Val(Me.TxtEmiNo.Text), "#######0.00####")
        ' Now Compute Instalment
        OldInstallment = Rate
        If Val(OldInstallment) > CInt(OldInstallment) Then
            OldInstallment = CInt(OldInstallment) + 1
        End If
        OldInstallment = Val(Format(OldInstallment, "#######0"))
        TEmiAmount = Format(Val(TxtEmiAmtGen.Text) - OldInstallment, "#######0")
        remloan = Format(Val(TxtLoanAmt.Text) - TEmiAmount, "#######0")
        For I = 1 To TxtEmiNo
            Dg.Rows.Add()
            roww = Dg.RowCount - 1
            Dg(0, roww).Value = I
            Dg(1, roww).Value = Format(XxMDate, "MMM yyyy")
            XxMDate = XxMDate.AddMonths(1)

            Dg(3, roww).Value = OldInstallment.ToString
            SumInstallment = SumInstallment + OldInstallment

            If TEmiAmount = 0 Then
                TEmiAmount = Format(XxMPrincipal, "#######0")
            Else
                TEmiAmount = Format(TEmiAmount, "#######0")
            End If
            Dg(4, roww).Value = Format(Val(TEmiAmount), "#######0")
            ' Due is built from interest plus principal rather than copied from the generated EMI.
            Dg(2, roww).Value = Format(OldInstallment + Val(TEmiAmount), "#######0")
            LblEmiAmount = LblEmiAmount + Val(TxtEmiAmtGen.Text)
            If remloan = 0 Then
                remloan = Format(XxMBalance, "#######0")
            Else
                remloan = Format(remloan, "#######0")
            End If

            If I = TxtEmiNo Then
                Dg(5, roww).Value = "0"
            Else
                Dg(5, roww).Value = Format(Val(remloan), "#######0")
            End If

            XxMBalance = Format(Val(remloan), "#######0")
            n = OldInstallment
            ' Due minus the fixed interest gives back the same principal, so principal stays
            ' constant on every row after the first.
            XxMPrincipal = Format((Val(Dg(2, roww).Value) - OldInstallment), "#######0")
            XxMBalance = Format(XxMBalance - XxMPrincipal, "#######0")
            TEmiAmount = 0
            remloan = 0
        Next
        LblbDue = 0
        LblbInstallment = 0
        LblbPrinicipal = 0
        For I = 0 To Dg.RowCount - 1
            LblbDue = LblbDue + Val(Dg(2, I).Value)
            LblbInstallment = LblbInstallment + Val(Dg(3, I).Value)
            LblbPrinicipal = LblbPrinicipal + Val(Dg(4, I).Value)
        Next

        If LblbDue > Val(TxtLoanAmt.Text) Then
            TDuelocal = LblbDue - Val(TxtLoanAmt.Text)
            If TDuelocal <> LblbInstallment Then
                If TDuelocal > LblbInstallment Then
                    Dg(3, Dg.RowCount - 1).Value = Val(Dg(3, Dg.RowCount - 1).Value) + (TDuelocal - LblbInstallment)
                    Dg(4, Dg.RowCount - 1).Value = Val(Dg(4, Dg.RowCount - 1).Value) - (TDuelocal - LblbInstallment)
                ElseIf TDuelocal < LblbInstallment Then
                    Dg(3, Dg.RowCount - 1).Value = Val(Dg(3, Dg.RowCount - 1).Value) - (LblbInstallment - TDuelocal)
                    Dg(4, Dg.RowCount - 1).Value = Val(Dg(4, Dg.RowCount - 1).Value) + (LblbInstallment - TDuelocal)
                End If
            End If


        End If
        LblbDue = 0
        LblbInstallment = 0
        LblbPrinicipal = 0
        For I = 0 To Dg.RowCount - 1
            LblbDue = LblbDue + Val(Dg(2, I).Value)
            LblbInstallment = LblbInstallment + Val(Dg(3, I).Value)
            LblbPrinicipal = LblbPrinicipal + Val(Dg(4, I).Value)
        Next
        lblInterest.Text = Format(LblbInstallment, "#######0.00")
        Me.lblEMIAmount.Text = Format(LblEmiAmount, "#######0.00")
        TotalNoItem = Dg.RowCount.ToString
        lblNOItem.Text = Val(TotalNoItem)
    End Sub

    Private Sub btnGenEmi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGenEmi.Click
        On Error Resume Next

        If cmbCalculationOn.SelectedIndex = 0 Then
            rKEmiAmtGenerate()
        ElseIf cmbCalculationOn.SelectedIndex = 1 Then
            Dim Sem As Double = 0
            Dim Eamt As Double = 0
            Dim ESem As Double = 0
            ESem = Val(txtInterest.Text)
            Eamt = Format(ESem / Val(TxtEmiNo.Text), "#######0.00")
            If Eamt > CInt(Eamt) Then
                Eamt = Eamt + 1
            End If
            Sem = Val(TxtLoanAmt.Text) / Val(TxtEmiNo.Text) + Eamt
            TxtEmiAmtGen.Text = Format(Sem, "######0")
        End If

        If cmbCalculationOn.SelectedIndex = 0 Then
            rkAddEmiAmtGenerate()
        Else
            rkAddEmiAmtGenerateManual()
        End If


    End Sub

    Private Sub BtnReject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReject.Click
        Dim SSQL As String = ""
        Dim G_con1 As New OleDbConnection

        G_con1.ConnectionString = lblConStr.Text
        If G_con1.State = ConnectionState.Closed Then G_con1.Open()

        ' The pending record's key is "EMI" followed by the serial shown in TxtEmiSno.
        SSQL = "DELETE FROM XXX WHERE SNO='EMI" & Replace(TxtEmiSno.Text, "'", "''") & "'"
        KE_ExecuteNonQuery(SSQL, G_con1)
        G_con1.Close()
        If Val(lblCallingType.Text) = 1 Then
            lblStatus.Text = "0"
            ' Hide rather than Close keeps the form alive, so the caller can still read lblStatus
            ' ("0" here, the serial on accept).
            HideModal(Me)
            Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub BtnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAccept.Click
        On Error Resume Next
        Dim Ans As Integer = 0
        Ans = rKEmiRecordAdd()

        If Ans = 1 Then
            ' Calling type 1 returns the serial to the caller. Otherwise the form reloads with a
            ' fresh number for the next entry.
            If lblCallingType.Text = "1" Then
                lblStatus.Text = TxtEmiSno.Text
                HideModal(Me)
            Else
                rKEmiSerialNo()
            End If
        End If

    End Sub

    Private Function KE_ExecuteNonQuery(ByVal query As String, ByVal G_con1 As OleDbConnection) As Object
        On Error Resume Next
        Dim command As OleDbCommand
        Dim mmm As String = ""
        ' The whole statement is upper-cased before it runs, quoted values included, so the values
        ' compared are upper-case too.
        command = New OleDbCommand(UCase(query), G_con1)
        command.ExecuteNonQuery()
        If Err.Number = 0 Then mmm = "Record Added Successfully" Else mmm = Err.Description
        KE_ExecuteNonQuery = mmm
    End Function

    Private Function KE_as_TableDataListInDataTable(ByVal Query As String, ByVal G_con1 As OleDbConnection) As DataTable
        On Error Resume Next
        Dim adapter As OleDbDataAdapter = New OleDbDataAdapter()
        Dim table As DataTable = New DataTable()
        ' Same upper-casing as in KE_ExecuteNonQuery.
        adapter = New OleDbDataAdapter(UCase(Query), G_con1)
        adapter.Fill(table)
        adapter.Dispose()
        KE_as_TableDataListInDataTable = table
    End Function

    Private Sub rKEmiSerialNo(Optional ByVal InvNo As String = "")
        On Error Resume Next


        Dim G_Dt1 As DataTable
        Dim G_Dt2 As DataTable
        Dim G_Dt3 As DataTable
        Dim G_EmiNo As Long = 0
        Dim G_Pcode As Long = 0
        Dim G_Tds As String = ""
        Dim G_con1 As OleDbConnection

        G_con1 = New OleDbConnection
        G_con1.ConnectionString = lblConStr.Text
        If G_con1.State = ConnectionState.Closed Then G_con1.Open()

        txtEmiDate.Text = Format(Now.Date, "dd/MM/yyyy")
        G_Dt1 = New DataTable
        G_EmiNo = 1
        ' An empty InvNo asks for a new number. Otherwise the given string is converted to Long.
        If InvNo = "" Then
            G_EmiNo = asNewNumberEMI(G_con1)
        Else
            G_EmiNo = InvNo
        End If


        ' Type 13 accounts feed both the processing fee and interest lists. Codes 10 and below are
        ' left out.
        G_Tds = "select pname,pcode from party where accounttype=13 and pcode>10"
        G_Dt1 = KE_as_TableDataListInDataTable(G_Tds, G_con1)
        G_Dt2 = New DataTable
        G_Dt3 = New DataTable
        G_Dt2 = KE_as_TableDataListInDataTable(G_Tds, G_con1)
        G_Dt3 = KE_as_TableDataListInDataTable(G_Tds, G_con1)


        cmbProcFeeAc.DataSource = Nothing
        cmbInterestAc.DataSource = Nothing
        cmbProcFeeAc.Items.Clear()
        cmbInterestAc.Items.Clear()

        cmbProcFeeAc.DataSource = G_Dt1
        cmbProcFeeAc.DisplayMember = "pname"
        cmbProcFeeAc.ValueMember = "pcode"
        G_Dt3 = New DataTable
        G_Dt3.Clear()
        G_Tds = "select pname,pcode from party where accounttype=15 and pcode>10"
        G_Dt3 = KE_as_TableDataListInDataTable(G_Tds, G_con1)
        ' cmbProcFeeAc keeps the type 13 table bound earlier; reassigning G_Dt1 does not rebind
        ' it.
        G_Dt1 = KE_as_TableDataListInDataTable(G_Tds, G_con1)

        cmbInterestAc.DataSource = G_Dt2
        cmbInterestAc.DisplayMember = "pname"
        cmbInterestAc.ValueMember = "pcode"


        ' cmbAc gets the type 15 accounts.
        cmbAc.DataSource = G_Dt3
        cmbAc.DisplayMember = "pname"
        cmbAc.ValueMember = "pcode"


        TxtEmiSno.Text = G_EmiNo.ToString
        If G_con1.State = ConnectionState.Open Then G_con1.Close()
    End Sub
End Class
