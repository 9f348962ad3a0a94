Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Module Module2

    Function Sk_RateWithoutTax(ByRef P_Rate As Object, ByRef P_TaxPlan As Object) As Object
        '*****************************************************
        'P_Rate = Purchase Rate,P_TaxPlan = Tax on which rate calculated
        '*****************************************************


        On Error Resume Next

        Dim TaxrsTemp As New ADODB.Recordset
        Dim StrSql As String
        Dim b As Object
        Dim TaxPer, BTaxPer, PurRate As Object
        Dim Counter, TNo, NTaxPer As Object
        Dim PerOnAmt, NetTaxPer As Object

        NetTaxPer = 0


        On Error GoTo 0
        TaxrsTemp.Open("Select * From Taxplan Where Taxname = '" & Replace(CStr(P_TaxPlan), "'", "''") & "'", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
        On Error Resume Next

        b = TaxrsTemp.RecordCount

        If b > 0 Then

            Do While TaxrsTemp.EOF = False
                NTaxPer = 0

                If TaxrsTemp.Fields("Percent").Value <> "" Then
                    TaxPer = TaxrsTemp.Fields("Percent").Value
                Else
                    TaxPer = 0
                End If

                If TaxrsTemp.Fields("LessPerOnAmt").Value <> "" Then
                    PerOnAmt = VB6.Format(TaxrsTemp.Fields("LessPerOnAmt").Value, "########0.00")
                Else
                    PerOnAmt = 0
                End If

                ' A row with CalculateOn "2" and TaxSur "1" drops all tax gathered from earlier
                ' rows, so each row's effect depends on the order the recordset returns the rows.
                If TaxrsTemp.Fields("CalculateOn").Value = "2" And TaxrsTemp.Fields("TaxSur").Value = "1" Then
                    NetTaxPer = 0
                End If


                If TaxrsTemp.Fields("TaxOnRate").Value = "1" Then

                    ' This backs the tax out of a rate that already holds it. For example, a rate
                    ' of 112 at 12% gives a base of 100 and a tax of 12.00, so the result is
                    ' 100.00.
                    BTaxPer = (Val(P_Rate) / (100 + Val(TaxPer))) * 100
                    ' LessPerOnAmt removes that share of the base before it is taxed. With 50 on
                    ' the 112 at 12% example, 6.00 of tax is taken off and the result is 106.00.
                    If Val(PerOnAmt) > 0 Then
                        NTaxPer = Val(BTaxPer) * Val(PerOnAmt) / 100
                        NTaxPer = VB6.Format(Val(NTaxPer), "########0.00")
                    End If
                    BTaxPer = Val(BTaxPer) - Val(NTaxPer)
                    BTaxPer = Val(BTaxPer) + Val(NetTaxPer)
                    ' When TaxSur is 2, the row taxes only the tax gathered so far and ignores the
                    ' rate.
                    If TaxrsTemp.Fields("TaxSur").Value = 2 Then
                        BTaxPer = NetTaxPer
                    End If
                    TNo = Val(BTaxPer) * Val(TaxPer) / 100
                    ' Each row's tax is rounded to two places before it is added, so the rounding
                    ' builds up across rows.
                    TNo = VB6.Format(Val(TNo), "########0.00")
                    NetTaxPer = Val(NetTaxPer) + Val(TNo)
                End If

                TaxrsTemp.MoveNext()

            Loop

        End If
        TaxrsTemp.Close()
        PurRate = Val(P_Rate) - Val(NetTaxPer)
        Sk_RateWithoutTax = VB6.Format(Val(PurRate), "########0.00")

    End Function

    Public Function SK_FooterdetailParty(ByRef P_Ftype As Object) As Object

        Dim FtypersTemp As New ADODB.Recordset
        Dim StrSql As String
        Dim b As Object
        Dim str As Object


        FtypersTemp.Open("Select * From Footerpartydetail Where ftype = '" & Replace(CStr(P_Ftype), "'", "''") & "'", G_Con, ADODB.CursorTypeEnum.adOpenStatic)

        b = FtypersTemp.RecordCount

        If b > 0 Then

            Do While FtypersTemp.EOF = False

                ' str starts as Nothing, which equals "". Codes 5 and 7 give '5','7', and no rows
                ' give Nothing.
                If str = "" Then
                    str = "'" & FtypersTemp.Fields("Pcode").Value & "'"
                Else
                    str = str & ",'" & FtypersTemp.Fields("Pcode").Value & "'"
                End If

                FtypersTemp.MoveNext()

            Loop
        End If

        SK_FooterdetailParty = str
        FtypersTemp.Close()

    End Function

    Function Sk_RevalidateProdSelection(ByRef P_Frm As Object, ByRef P_Sbox As Control, ByRef P_Chk As System.Windows.Forms.CheckBox) As Object
        '**************************************************************************************
        'P_Frm = From Name, P_Sbox = Scrool Box Name, P_Chk = Check Box Name 
        'This Function make CheckBox uncheck, if Mouse is pressd on TextBoxes.
        '**************************************************************************************
        On Error Resume Next

        ' Errors are ignored, so with no active control the box is left as it was.
        If P_Frm.ActiveControl.Name <> P_Sbox.Name Then P_Chk.CheckState = System.Windows.Forms.CheckState.Unchecked

    End Function

    Public Function MultiDisc(ByRef tar As Object)


        On Error Resume Next
        Dim k, jk, b, q, prim, primforformat As Object

        Dim minus As Object
        Dim brace As Object
        Dim primto100percent10 As Double

        b = Len(tar)
        q = 100

        ' Discounts are read from the right and each one applies to what remains after the ones
        ' before it. For example, "10+5" takes 5% off 100 to give 95, then 10% off 95 to give
        ' 85.5, and returns 14.5.
        Do While b > 0

            For k = b To 1 Step -1

                brace = Mid(tar, k, 1)
                If brace = "+" Then
                    Exit For
                End If
            Next
            ' When no "+" is found, k ends at 0, so the whole remaining text is read.
            minus = Val(Microsoft.VisualBasic.Right(tar, b - k))

            prim = (q * minus) / 100
            primforformat = (q - prim)
            primto100percent10 = primforformat

            If brace <> "+" Then
                ' tar is ByRef, so the caller's string is left empty. Empty input skips the loop
                ' and returns 100.
                tar = ""
                Exit Do
            Else
                tar = Microsoft.VisualBasic.Left(tar, k - 1)

                b = Len(tar)
                q = primto100percent10
            End If


        Loop

        MultiDisc = 100 - primto100percent10

    End Function


    Public Function Sk_PartyWiseProdRate(Optional ByRef P_PCODE As Integer = 0, Optional ByRef P_Pno As Integer = 0, Optional ByRef P_Qty As Integer = 0, Optional ByRef P_DisOnPcs As Object = Nothing, Optional ByRef P_DisAmt As Object = Nothing, Optional ByRef P_Amt As Object = Nothing) As Object
        '******************************************************************************************
        'This Function Return Return Party's discount on production and rate
        'P_PCODE = Party Code, P_Pno = Product No, P_Qty & P_Amt For choice for Qty Or Amt
        'P_DisOnPcs = Discount on Production
        'P_DisAmt = Descount in Amount
        '******************************************************************************************

        On Error GoTo Sk

        Dim PartyProdRateRSTmp As New ADODB.Recordset
        Dim StrSql As String
        Dim b, DisOnPcs As Object
        Dim DisAmt As Object

        ' And binds tighter than Or here, so a row matches on the quantity range, or on both
        ' amount bounds when ToAmt is above zero. Only the first matching row is read.
        StrSql = "Select * From PartyProdRate Where Pcode = (" & Val(P_PCODE) & ") And Pno1 = (" & Val(P_Pno) & ") And ((FromQty <= (" & Val(P_Qty) & ") And ToQty >= (" & Val(P_Qty) & ")) Or (FromAmt <= (" & Val(P_Amt) & ")) And (ToAmt >= (" & Val(P_Amt) & ")) And (ToAmt > (0)))"

        PartyProdRateRSTmp.Open(StrSql, G_Con, ADODB.CursorTypeEnum.adOpenStatic)
        b = PartyProdRateRSTmp.RecordCount

        If b > 0 Then
            DisOnPcs = VB6.Format(PartyProdRateRSTmp.Fields("Rate").Value, "########0.00")
            P_DisOnPcs = VB6.Format(PartyProdRateRSTmp.Fields("disonpcs").Value, "########0.00")
            P_DisAmt = VB6.Format(PartyProdRateRSTmp.Fields("disamt").Value, "########0.00")
        End If
        PartyProdRateRSTmp.Close()


        ' The lookups go from party with a range, to the party default with zero ranges, to party
        ' 0 with a range, to the party 0 default. Each later lookup runs only while the rate and
        ' both discounts are still zero. Because the discounts are ByRef, non-zero values passed
        ' in skip every fallback.
        If Val(DisOnPcs) = 0 And Val(P_DisOnPcs) = 0 And P_DisAmt = 0 Then

            StrSql = "Select * From PartyProdRate Where Pcode = (" & Val(P_PCODE) & ") And Pno1 = (" & Val(P_Pno) & ") And FromQty = (0) And ToQty = (0) And FromAmt = (0) And ToAmt = (0)"
            PartyProdRateRSTmp.Open(StrSql, G_Con, ADODB.CursorTypeEnum.adOpenStatic)
            b = PartyProdRateRSTmp.RecordCount

            If b > 0 Then
                DisOnPcs = VB6.Format(PartyProdRateRSTmp.Fields("Rate").Value, "########0.00")
                P_DisOnPcs = VB6.Format(PartyProdRateRSTmp.Fields("disonpcs").Value, "########0.00")
                P_DisAmt = VB6.Format(PartyProdRateRSTmp.Fields("disamt").Value, "########0.00")
            End If
            PartyProdRateRSTmp.Close()
        End If

        If Val(DisOnPcs) = 0 And Val(P_DisOnPcs) = 0 And P_DisAmt = 0 Then
            StrSql = "Select * From PartyProdRate Where Pcode = (0) And Pno1 = (" & Val(P_Pno) & ") And ((FromQty <= (" & Val(P_Qty) & ") And ToQty >= (" & Val(P_Qty) & ")) Or (FromAmt <= (" & Val(P_Amt) & ")) And (ToAmt >= (" & Val(P_Amt) & ")) And (ToAmt > (0)))"
            PartyProdRateRSTmp.Open(StrSql, G_Con, ADODB.CursorTypeEnum.adOpenStatic)
            b = PartyProdRateRSTmp.RecordCount

            If b > 0 Then
                DisOnPcs = VB6.Format(PartyProdRateRSTmp.Fields("Rate").Value, "########0.00")
                P_DisOnPcs = VB6.Format(PartyProdRateRSTmp.Fields("disonpcs").Value, "########0.00")
                P_DisAmt = VB6.Format(PartyProdRateRSTmp.Fields("disamt").Value, "########0.00")
            End If
            PartyProdRateRSTmp.Close()
        End If

        If Val(DisOnPcs) = 0 And Val(P_DisOnPcs) = 0 And P_DisAmt = 0 Then
            StrSql = "Select * From PartyProdRate Where Pcode = (0) And Pno1 = (" & Val(P_Pno) & ") And FromQty = (0) And ToQty = (0) And FromAmt = (0) And ToAmt = (0)"
            PartyProdRateRSTmp.Open(StrSql, G_Con, ADODB.CursorTypeEnum.adOpenStatic)
            b = PartyProdRateRSTmp.RecordCount

            If b > 0 Then
                DisOnPcs = VB6.Format(PartyProdRateRSTmp.Fields("Rate").Value, "########0.00")
                P_DisOnPcs = VB6.Format(PartyProdRateRSTmp.Fields("disonpcs").Value, "########0.00")
                P_DisAmt = VB6.Format(PartyProdRateRSTmp.Fields("disamt").Value, "########0.00")
            End If
            PartyProdRateRSTmp.Close()
        End If

        ' Only the rate is returned; the discounts come back through the ByRef arguments.
        Sk_PartyWiseProdRate = VB6.Format(Val(DisOnPcs), "########0.00")

        Exit Function

Sk:
        ' After the message, execution carries on at the next statement.
        MsgBox(Err.Description)
        Resume Next
    End Function

    Public Function Sk_MrpExcludingTax(ByRef P_Mrp As Object, ByRef P_Salerate As Object, ByRef P_Taxper As Object, Optional ByRef P_Type As Integer = 0) As Object
        '*****************************************************************************************************
        'Return Tax Amount excluding in MRP
        'Caluculate TaxAmt Which is Included in P_MrP
        'P_Mrp = MRP, P_Salerate = Sale Rate, P_Taxper = Tax Percentage, P_Type = 0 Ruturn Amount, 1 Return Percentage
        '*****************************************************************************************************
        On Error Resume Next

        Dim TaxVal As Object

        Dim TaxAmt As Object
        Dim MrpRate As Object
        Dim Taxpername As Object

        Taxpername = LTrim(RTrim(P_Taxper))
        TaxVal = Len(Trim(Taxpername))
        TaxVal = TaxVal - 2

        ' The last two characters are dropped before Val, so "12.5 %" gives 12.5.
        Taxpername = Left(Taxpername, TaxVal)

        ' The tax is a plain percentage of the MRP. For example, an MRP of 200 at 12.5 gives
        ' 25.00.
        TaxAmt = (Val(P_Mrp) * Val(Taxpername)) / 100
        MrpRate = Val(P_Mrp) - Val(TaxAmt)


        ' This is the same tax amount taken as a percentage of the sale rate.
        Dim Taxpercentageoncost As Object = (Val(TaxAmt) / Val(P_Salerate) * 100)


        ' A P_Type other than 0 or 1 returns Nothing.
        If P_Type = 0 Then
            Sk_MrpExcludingTax = VB6.Format(Val(TaxAmt), "########0.00")
        End If
        If P_Type = 1 Then
            Sk_MrpExcludingTax = VB6.Format(Val(Taxpercentageoncost), "########0.00")
        End If
    End Function

End Module
