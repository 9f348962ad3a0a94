Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports PmsAcFrNet4.SK_ModAdjustBill

Partial Module SK_ModAdjustBillDAO

    ''' <summary>
    ''' Bill-wise adjustment of a voucher (ADJ_VHR, its only caller): lists the party's unpaid
    ''' opening, purchase, transfer-in and journal credit bills, oldest first, in Sk_FrmAdjustBill
    ''' (columns as Sk_GetAdjOnGridDAO: bill, date, gross, paid, dues, -, adjusted, type, to type,
    ''' bill no; 12 and 13 feed its INV NO / INV DATE line) and writes the amounts adjusted into
    ''' P_Lbl as "bill nos::amounts::types::to types", the text Sk_SaveBillAdjDetailDAO stores when
    ''' the voucher is saved. P_Auto, or the window's Adjust All, spreads P_Amount over the bills
    ''' oldest first; Ok takes the amounts typed in column 6; Reject leaves P_Lbl as it was.
    ''' </summary>
    Public Function Sk_AdjustBillDAO(ByRef P_Sno As Object, ByRef P_Pcode As Object, ByRef P_Date As Object, ByRef P_Amount As Double, ByRef P_Lbl As System.Windows.Forms.Label, ByRef P_AdType As ADJ_TYPE, ByRef P_Db As DAO.Database, Optional ByVal P_Auto As Boolean = False) As Object
        On Error Resume Next
        Dim Cmd As New ADODB.Command, Rs As New ADODB.Recordset, R As Integer, I As Integer, Rest As Double, Adj As Double
        Dim Nos As String = "", Amts As String = "", Typs As String = "", ToTyps As String = ""
        ' An adjustment already made by this voucher is shown again and counts as still due.
        Dim Old() As String = Split(P_Lbl.Text & "::::::", "::"), OldNo() As String = Split(Old(0), ","), OldAmt() As String = Split(Old(1), ","), OldTo() As String = Split(Old(3), ",")
        If P_AdType <> ADJ_TYPE.ADJ_VHR Then Exit Function
        Cmd.ActiveConnection = G_Con
        Cmd.CommandText = "Select 'O-PUR-' + no1 As SNo, [date] As Sdate, cramount As Gross, paid As Paid, 'Opening' As ToType, no1 As Invno From openingbalance Where pcode = ? And ucase(type) = 'PURCHASE' And paid < cramount" & _
            " Union All Select 'PUR-' + sno, sdate, gross, paid, 'Purchase', sno From purchase Where pcode = ? And paid < gross" & _
            " Union All Select 'TIN-' + sno, sdate, gross, paid, 'TransferIn', sno From transferin Where pcode = ? And paid < gross" & _
            " Union All Select 'JRN-' + mno, mdate, cramount, paid, 'Journal', mno From journaldetail Where pcode = ? And paid < cramount Order By Sdate"
        For I = 1 To 4
            Cmd.Parameters.Append(Cmd.CreateParameter("pcode" & I, ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, Val(P_Pcode)))
        Next
        Rs.Open(Cmd, , ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
        Sk_FrmAdjustBill = New Sk_FrmAdjustBillJK
        With Sk_FrmAdjustBill.MSHFlexGrid1
            .Rows = 1
            .Cols = 15
            .Tag = P_Amount
            For I = 0 To 6
                .set_TextMatrix(0, I, Split("BILL NO,DATE,GROSS,PAID,DUES,,ADJ AMT", ",")(I))
            Next
            For I = 7 To 14
                .set_ColWidth(I, 0)
            Next
            Do While Not Rs.EOF
                R = .Rows
                .Rows = R + 1
                Adj = 0
                For I = 0 To UBound(OldNo)
                    If OldNo(I) = "" & Rs.Fields("Invno").Value And OldTo(I) = Rs.Fields("ToType").Value Then Adj = Val(OldAmt(I))
                Next
                .set_TextMatrix(R, 0, "" & Rs.Fields("SNo").Value)
                .set_TextMatrix(R, 1, VB6.Format(Rs.Fields("Sdate").Value, "dd/MM/yy"))
                .set_TextMatrix(R, 2, VB6.Format(Rs.Fields("Gross").Value, "########0.00"))
                .set_TextMatrix(R, 3, VB6.Format(Rs.Fields("Paid").Value, "########0.00"))
                .set_TextMatrix(R, 4, VB6.Format(Val(Rs.Fields("Gross").Value) - Val(Rs.Fields("Paid").Value) + Adj, "########0.00"))
                .set_TextMatrix(R, 6, VB6.Format(Adj, "########0.00"))
                .set_TextMatrix(R, 7, "4")
                .set_TextMatrix(R, 8, "" & Rs.Fields("ToType").Value)
                .set_TextMatrix(R, 9, "" & Rs.Fields("Invno").Value)
                .set_TextMatrix(R, 12, "" & Rs.Fields("Invno").Value)
                .set_TextMatrix(R, 13, "" & Rs.Fields("Sdate").Value)
                Rs.MoveNext()
            Loop
            Rs.Close()
            If .Rows > 1 Then .FixedRows = 1
            Sk_FrmAdjustBill.Label7.Text = VB6.Format(P_Amount, "########0.00")
            Sk_FrmAdjustBill.Label4.Text = SK_ModAdjustBill.Sk_TotalAdjAmt(Sk_FrmAdjustBill.MSHFlexGrid1)
            If Not P_Auto Then Sk_FrmAdjustBill.ShowDialog()
            ' Text1 says how the window was left: 10 Ok, 20 Adjust All, anything else Reject.
            If P_Auto Or Val(Sk_FrmAdjustBill.Text1.Text) = 20 Then
                Rest = P_Amount
                For R = 1 To .Rows - 1
                    Adj = Math.Min(Val(.get_TextMatrix(R, 4)), Rest)
                    .set_TextMatrix(R, 6, VB6.Format(Adj, "########0.00"))
                    Rest = Rest - Adj
                Next
            ElseIf Val(Sk_FrmAdjustBill.Text1.Text) <> 10 Then
                Sk_FrmAdjustBill.Close()
                Exit Function
            End If
            For R = 1 To .Rows - 1
                If Val(.get_TextMatrix(R, 6)) > 0 Then
                    Nos = Nos & IIf(Nos = "", "", ",") & .get_TextMatrix(R, 9)
                    Amts = Amts & IIf(Amts = "", "", ",") & Val(.get_TextMatrix(R, 6))
                    Typs = Typs & IIf(Typs = "", "", ",") & .get_TextMatrix(R, 7)
                    ToTyps = ToTyps & IIf(ToTyps = "", "", ",") & .get_TextMatrix(R, 8)
                End If
            Next
        End With
        P_Lbl.Text = IIf(Nos = "", "", Nos & "::" & Amts & "::" & Typs & "::" & ToTyps)
        Sk_FrmAdjustBill.Close()
    End Function
End Module
