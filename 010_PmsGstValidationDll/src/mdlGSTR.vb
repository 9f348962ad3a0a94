Module mdlGSTR
    Public unonamt As Double = 0
    Sub MRV_EInvoicingSystemFormB(frm As Object, Optional invType As String = "Sale")
        ' Any failing statement is skipped and execution continues with the next one.
        On Error Resume Next
        frm.btnCRReport.Enabled = False
        frm.btnSync.Enabled = False
        frm.btnCRReport.Tag = ""
        frm.btnSync.Tag = ""
        frm.lblProcess.Text = "Preparing/Exporting Form B Of E-Invoicing System In Excel Format...."
        ' Lets the label repaint before the long export starts.
        Application.DoEvents()
        'EINVOICING
        Dim d1 As Date      ''Date
        Dim d2 As Date
        d1 = Nothing
        d2 = Nothing
        Dim cnHead As New OleDb.OleDbConnection
        pmsOpenConnection(cnHead)
        Dim bln As Boolean = False
        Dim isSaleTaxAcStruc As Integer = 0
        Dim isToutTaxAcStruc As Integer = 0
        Dim isCreditTaxAcStruc As Integer = 0
        Dim IsStruc As Integer = 0
        bln = MR_PMSCheckTable("Sale_TaxAc", cnHead.ConnectionString.ToString, True)
        If bln = False Then isSaleTaxAcStruc = 1
        bln = MR_PMSCheckTable("Tout_TaxAc", cnHead.ConnectionString.ToString, True)
        If bln = False Then isToutTaxAcStruc = 1
        bln = MR_PMSCheckTable("Credit_TaxAc", cnHead.ConnectionString.ToString, True)
        If bln = False Then isCreditTaxAcStruc = 1
        ' IsStruc becomes 1 only when all three table checks return False.
        If isSaleTaxAcStruc = 1 And isToutTaxAcStruc = 1 And isCreditTaxAcStruc = 1 Then IsStruc = 1
        cnHead.Close()

        Dim mcn As Boolean = False
        If mcn = True Then Exit Sub

        P_Dt1 = Format(cdt1, "yyyy/MM/dd")
        P_Dt2 = Format(cdt2, "yyyy/MM/dd")
        d1 = cdt1
        d2 = cdt2
        ' The start date is compared with 1 October 2020. Early periods exit
        ' here with the message in returnData, leaving both buttons disabled.
        If d1 < New Date(2020, 10, 1) Then
            Dim msgBod As String = ""
            msgBod = Space(3) & "E-INVOICE IS APPLICABLE FROM '01/10/2020'." & vbCrLf
            msgBod = msgBod & Space(3) & "DATE PERIOD BEFORE '01/10/2020' IS INVLAID." & vbCrLf
            msgBod = msgBod & Space(3) & "WANT TO RE-ENTER CORRECT DATE? PRESS OK."
            clsMainM.returnData = msgBod
            Exit Sub
        End If

        Dim fntrowdata As New Font("Consolas", 15, FontStyle.Regular)
        Dim fntSno As New Font("Consolas", 13, FontStyle.Bold)
        Dim fnt As New Font("Consolas", 12, FontStyle.Regular)
        Dim Compname As String
        Compname = "PMS"
        If Compname = "TMS" Then
            IsStruc = 2
        End If

        IsStruc = 2
        If IsStruc <> 1 Then
            MRV_FormBEInvoiceSystem_20042021(frm, frm.dg, frm.lblGSTR, d1, d2, IsStruc, Compname, invType)
        End If

        frm.lblProcess.Text = ""
    End Sub

End Module
