#Region "Option Statements"
Option Strict Off
Option Explicit On
#End Region
Imports PmsAcFrNet4.AgencyDAO
Imports PmsAcFrNet4.AppConfig
Imports PmsAcFrNet4.clsTransaction
Imports PmsAcFrNet4.nvReports
Imports PmsAcFrNet4.RecordSetOpration
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports CrystalDecisions
Imports Microsoft.VisualBasic.Compatibility
Partial Module Module2

#Region "For Linked Vouchers"
    ''' <summary>
    ''' Rebuilds Invtaxdetail for one document. P_Invno is its number or serial, and P_Type picks
    ''' the document kind, from 1 to 10 as in the branches below. No return value is set.
    ''' </summary>
    Function SK_InvTaxDetail(ByRef P_Invno As Object, ByRef P_Con As ADODB.Connection, Optional ByRef P_Type As Integer = 0)
        ' Any failing statement is skipped and the next one runs. A bad field or a failed lookup
        ' does not stop the rebuild, but it can leave that row's amounts partly worked out.
        On Error Resume Next
        Dim P_Rs As New ADODB.Recordset
        Dim P_Rs1 As New ADODB.Recordset
        Dim P_Account As Object
        Dim P_SQLStr As Object
        Dim P_AccName As Object
        Dim P_Rows As Object
        Dim P_Pno As Object
        Dim P_BatchNo As Object
        Dim P_Key As Object
        Dim P_LastKey As Object
        Dim P_SaleRate As Object
        Dim P_MRP As Object
        Dim P_TaxOnAmt As Object
        Dim P_TaxOnAmtB4Disc As Object
        Dim P_TaxAmt As Object
        Dim P_Qty As Object
        Dim P_FreeQty As Object
        Dim P_Dis As Object
        Dim P_TaxRate As Object
        Dim P_tmpTaxRate As Object
        Dim P_Per As Object
        Dim P_LessPerOnAmt As Object
        Dim P_TaxOn As Object
        Dim P_DisPer As Object
        Dim P_Taxper As Object
        Dim P_SurTaxOnAmt As Object
        Dim P_LastTaxper As Object
        Dim P_TotalTaxAmt As Object
        Dim P_tmpTaxonrate As Object
        Dim P_Height As Object
        Dim P_SurTaxAmt As Object
        Dim P_TaxRatePer As Object
        Dim P_SurTaxonrate As Object
        Dim P_SurCalcualteOn As Object
        Dim P_lastrecposForSurcharge As Object
        ' Single quotes are doubled so the number can sit inside the quoted literals of every
        ' statement below.
        Dim P_InvnoSql As String = Replace(P_Invno & "", "'", "''")

        ' The summary must be emptied before rebuilding, because the loop below adds to any row it
        ' finds for an account. If stale rows were left, their amounts would be counted again.
        P_Rs1.Open("Delete * From Invtaxdetail Where Invno = '" & P_InvnoSql & "' And Val(Type) = '" & P_Type & "'", P_Con, ADODB.CursorTypeEnum.adOpenDynamic)

        ' Every branch returns the same column aliases, so the loop reads fields by name whatever
        ' the document kind. Only values 1 to 10 build a query. The result has one row per line
        ' and tax-plan entry, and inner joins drop any line whose tax name has no Taxplan row, or
        ' whose plan account has no party row. The ordering by line, tax name and orderby puts
        ' each line's charges together in plan order, and the surcharge and key carry-over below
        ' depend on that order.
        If P_Type = 1 Then
            P_SQLStr = "SELECT Saledetail.RecPos As RecPos,Saledetail.Pno1 As Pno1,Saledetail.Batchno As Batchno,Saledetail.taxper As Taxper,Taxplan.Account As Accno, party_1.pname As Accname, Taxplan.orderby As Slno, Taxplan.TaxOnRate As TaxOnRate, Taxplan.TaxOnFree As TaxonFree, Sum(Saledetail.Quantity) AS Qty, Sum(Saledetail.freequantity) AS Free, Saledetail.rate As Rate, Saledetail.mrp As Mrp, Sum(Saledetail.discount) AS Discount, Taxplan.[percent] As [percent], Taxplan.afterbefore As afterbefore, Taxplan.LessPerOnAmt As LessPerOnAmt, Taxplan.CalculateOn As CalculateOn,TaxPlan.reimbursable As reimbursable,Taxplan.taxsur As taxsur, party.bstno " & " " & "FROM (((Sale INNER JOIN party ON Sale.pcode = party.pcode) INNER JOIN Saledetail ON Sale.Invno = Saledetail.Invno) INNER JOIN Taxplan ON Saledetail.taxper = Taxplan.taxname) INNER JOIN party AS party_1 ON Taxplan.account = party_1.pcode Where Sale.Invno = '" & P_InvnoSql & "'" & _
                    " " & "GROUP BY Saledetail.RecPos,Saledetail.Pno1,Saledetail.Batchno,Saledetail.taxper,Taxplan.Account, party_1.pname, Taxplan.orderby, Taxplan.TaxOnRate, Taxplan.TaxOnFree, Saledetail.rate, Saledetail.mrp, Taxplan.[percent], Taxplan.afterbefore, Taxplan.CalculateOn, Taxplan.LessPerOnAmt,TaxPlan.reimbursable,Taxplan.taxsur, party.bstno Order By Saledetail.RecPos,Saledetail.taxper,Taxplan.orderby "
        ElseIf P_Type = 2 Then
            ' For transfers out, Pno1 stands in as RecPos, so the surcharge reset follows the
            ' product number rather than a line position.
            P_SQLStr = "SELECT Transferoutdetail.Pno1 As RecPos,Transferoutdetail.Pno1 As Pno1,Transferoutdetail.Batchno As Batchno,Transferoutdetail.taxper As Taxper,Taxplan.Account As Accno, party_1.pname As Accname, Taxplan.orderby As Slno, Taxplan.TaxOnRate As TaxOnRate, Taxplan.TaxOnFree As TaxonFree, Sum(Transferoutdetail.Quantity) AS Qty, Sum(Transferoutdetail.freequantity) AS Free, Transferoutdetail.rate As Rate, Transferoutdetail.mrp As Mrp, Sum(Transferoutdetail.discount) AS Discount, Taxplan.[percent] As [percent], Taxplan.afterbefore As afterbefore, Taxplan.LessPerOnAmt As LessPerOnAmt, Taxplan.CalculateOn As CalculateOn,TaxPlan.reimbursable As reimbursable,Taxplan.taxsur As taxsur, party.bstno" & " " & " FROM (((Transferout INNER JOIN party ON Transferout.pcode = party.pcode) INNER JOIN Transferoutdetail ON Transferout.Invno = Transferoutdetail.Invno) INNER JOIN Taxplan ON Transferoutdetail.taxper = Taxplan.taxname) INNER JOIN party AS party_1 ON Taxplan.account = party_1.pcode Where Transferout.Invno = '" & P_InvnoSql & "'" & " GROUP BY Transferoutdetail.RecPos,Transferoutdetail.Pno1,Transferoutdetail.Batchno,Transferoutdetail.taxper,Taxplan.Account, party_1.pname, Taxplan.orderby, Taxplan.TaxOnRate, Taxplan.TaxOnFree, Transferoutdetail.rate, Transferoutdetail.mrp, Taxplan.[percent], Taxplan.afterbefore, Taxplan.CalculateOn, Taxplan.LessPerOnAmt,TaxPlan.reimbursable,Taxplan.taxsur, party.bstno Order By Transferoutdetail.RecPos,Transferoutdetail.taxper,Taxplan.orderby"
        ElseIf P_Type = 3 Then
            P_SQLStr = "SELECT Purchasedetail.AutoInc As RecPos,Purchasedetail.Pno1 As Pno1,Purchasedetail.Batchno As Batchno,purchasedetail.taxper As Taxper,Taxplan.Account As Accno, party_1.pname As Accname, Taxplan.orderby As Slno, Taxplan.TaxOnRate As TaxOnRate, Taxplan.TaxOnFree As TaxonFree, Sum(purchasedetail.qtybilled) AS Qty, Sum(purchasedetail.qtyfree) AS Free, purchasedetail.purchaserate As Rate, purchasedetail.mrp As Mrp, Sum(purchasedetail.discountamount) AS Discount, Taxplan.[percent] As [Percent], Taxplan.afterbefore As afterbefore, Taxplan.LessPerOnAmt As LessPerOnAmt, Taxplan.CalculateOn As CalculateOn,TaxPlan.reimbursable As reimbursable,Taxplan.taxsur As taxsur, party.bstno" & " " & " FROM (((purchase INNER JOIN party ON purchase.pcode = party.pcode) INNER JOIN purchasedetail ON purchase.sno = purchasedetail.sno) INNER JOIN Taxplan ON purchasedetail.taxper = Taxplan.taxname) INNER JOIN party AS party_1 ON Taxplan.account = party_1.pcode Where Purchase.Sno = '" & P_InvnoSql & "'" & " GROUP BY Purchasedetail.AutoInc,Purchasedetail.Pno1,Purchasedetail.Batchno,purchasedetail.taxper,Taxplan.Account, party_1.pname, Taxplan.orderby, Taxplan.TaxOnRate, Taxplan.TaxOnFree, purchasedetail.purchaserate, purchasedetail.Excise, purchasedetail.mrp, Taxplan.percent, Taxplan.afterbefore, Taxplan.CalculateOn, Taxplan.LessPerOnAmt,TaxPlan.reimbursable,Taxplan.taxsur, party.bstno Order By purchasedetail.AutoInc,purchasedetail.taxper,Taxplan.orderby"
        ElseIf P_Type = 4 Then
            P_SQLStr = "SELECT Transferindetail.AutoInc As RecPos,Transferindetail.Pno1 As Pno1,Transferindetail.Batchno As Batchno,Transferindetail.taxper As Taxper,Taxplan.Account As Accno, party_1.pname As Accname, Taxplan.orderby As Slno, Taxplan.TaxOnRate As TaxOnRate, Taxplan.TaxOnFree As TaxonFree, Sum(Transferindetail.qtybilled) AS Qty, Sum(Transferindetail.qtyfree) AS Free, Transferindetail.purchaserate As Rate, Transferindetail.mrp As Mrp, Sum(Transferindetail.discountamount) AS Discount, Taxplan.[percent] As [percent], Taxplan.afterbefore As afterbefore, Taxplan.LessPerOnAmt As LessPerOnAmt, Taxplan.CalculateOn As CalculateOn,TaxPlan.reimbursable As reimbursable,Taxplan.taxsur As taxsur, party.bstno" & " " & " FROM (((Transferin INNER JOIN party ON Transferin.pcode = party.pcode) INNER JOIN Transferindetail ON Transferin.sno = Transferindetail.sno) INNER JOIN Taxplan ON Transferindetail.taxper = Taxplan.taxname) INNER JOIN party AS party_1 ON Taxplan.account = party_1.pcode Where Transferin.Sno = '" & P_InvnoSql & "'" & " GROUP BY Transferindetail.AutoInc,Transferindetail.Pno1,Transferindetail.Batchno,Transferindetail.taxper,Taxplan.Account, party_1.pname, Taxplan.orderby, Taxplan.TaxOnRate, Taxplan.TaxOnFree, Transferindetail.purchaserate, Transferindetail.Excise, Transferindetail.mrp, Taxplan.[percent], Taxplan.CalculateOn, Taxplan.afterbefore,TaxPlan.reimbursable, Taxplan.LessPerOnAmt,Taxplan.taxsur, party.bstno Order By Transferindetail.AutoInc,Transferindetail.taxper,Taxplan.orderby"
        ElseIf P_Type = 5 Then
            ' Credit and debit notes keep the tax name in taxtype, which is aliased to Taxper so
            ' the loop stays the same.
            P_SQLStr = "SELECT Creditdetail.AutoInc As RecPos,Creditdetail.Pno1 As Pno1,Creditdetail.Batchno As Batchno,Creditdetail.taxtype As Taxper,Taxplan.Account As Accno, party_1.pname As Accname, Taxplan.orderby As Slno, Taxplan.TaxOnRate As TaxOnRate, Taxplan.TaxOnFree As TaxonFree, Sum(Creditdetail.Quantity) AS Qty, Sum(Creditdetail.quantityfree) AS Free, Creditdetail.rate1 As Rate, Creditdetail.mrp As Mrp, Sum(Creditdetail.discount) AS Discount, Taxplan.[percent] As [percent], Taxplan.afterbefore As afterbefore, Taxplan.LessPerOnAmt As LessPerOnAmt, Taxplan.CalculateOn As CalculateOn,TaxPlan.reimbursable As reimbursable,Taxplan.taxsur As taxsur, party.bstno" & " " & " FROM (((Credit INNER JOIN party ON Credit.pcode = party.pcode) INNER JOIN Creditdetail ON Credit.Creditno = Creditdetail.Creditno) INNER JOIN Taxplan ON Creditdetail.taxtype = Taxplan.taxname) INNER JOIN party AS party_1 ON Taxplan.account = party_1.pcode Where Credit.Creditno = '" & P_InvnoSql & "'" & " GROUP BY Creditdetail.AutoInc,Creditdetail.Pno1,Creditdetail.Batchno,Creditdetail.taxtype,Taxplan.Account, party_1.pname, Taxplan.orderby, Taxplan.TaxOnRate, Taxplan.TaxOnFree, Creditdetail.rate1, Creditdetail.mrp, Taxplan.[percent], Taxplan.afterbefore, Taxplan.CalculateOn, Taxplan.LessPerOnAmt,TaxPlan.reimbursable,Taxplan.taxsur, party.bstno Order By Creditdetail.AutoInc,Creditdetail.taxtype,Taxplan.orderby"
        ElseIf P_Type = 6 Then
            P_SQLStr = "SELECT Debitdetail.AutoInc As RecPos,Debitdetail.Pno1 As Pno1,Debitdetail.Batchno As Batchno,Debitdetail.taxtype As Taxper,Taxplan.Account As Accno, party_1.pname As Accname, Taxplan.orderby As Slno, Taxplan.TaxOnRate As TaxOnRate, Taxplan.TaxOnFree As TaxonFree, Sum(Debitdetail.Quantity) AS Qty, Sum(Debitdetail.quantityfree) AS Free, Debitdetail.rate1 As Rate, Debitdetail.mrp As Mrp, Sum(Debitdetail.discount) AS Discount, Taxplan.[percent] As [percent], Taxplan.afterbefore As afterbefore, Taxplan.LessPerOnAmt As LessPerOnAmt, Taxplan.CalculateOn As CalculateOn,TaxPlan.reimbursable As reimbursable,Taxplan.taxsur As taxsur, party.bstno" & " " & " FROM (((Debit INNER JOIN party ON Debit.pcode = party.pcode) INNER JOIN Debitdetail ON Debit.Creditno = Debitdetail.Creditno) INNER JOIN Taxplan ON Debitdetail.taxtype = Taxplan.taxname) INNER JOIN party AS party_1 ON Taxplan.account = party_1.pcode Where Debit.Creditno = '" & P_InvnoSql & "'" & " GROUP BY Debitdetail.AutoInc,Debitdetail.Pno1,Debitdetail.Batchno,Debitdetail.taxtype,Taxplan.Account, party_1.pname, Taxplan.orderby, Taxplan.TaxOnRate, Taxplan.TaxOnFree, Debitdetail.rate1, Debitdetail.mrp, Taxplan.[percent], Taxplan.afterbefore, Taxplan.CalculateOn, Taxplan.LessPerOnAmt,TaxPlan.reimbursable,Taxplan.taxsur, party.bstno Order By Debitdetail.AutoInc,Debitdetail.taxtype,Taxplan.orderby"
        ElseIf P_Type = 7 Then
            P_SQLStr = "SELECT Sampledetail.RecPos As RecPos,Sampledetail.Pno1 As Pno1,Sampledetail.Batchno As Batchno,Sampledetail.taxper As Taxper,Taxplan.Account As Accno, party_1.pname As Accname, Taxplan.orderby As Slno, Taxplan.TaxOnRate As TaxOnRate, Taxplan.TaxOnFree As TaxonFree, Sum(Sampledetail.Quantity) AS Qty, Sum(Sampledetail.freequantity) AS Free, Sampledetail.rate As Rate, Sampledetail.mrp As Mrp, Sum(Sampledetail.discount) AS Discount, Taxplan.[percent] As [percent], Taxplan.afterbefore As afterbefore, Taxplan.LessPerOnAmt As LessPerOnAmt, Taxplan.CalculateOn As CalculateOn,TaxPlan.reimbursable As reimbursable,Taxplan.taxsur As taxsur, party.bstno " & " " & "FROM (((Sample INNER JOIN party ON Sample.pcode = party.pcode) INNER JOIN Sampledetail ON Sample.Invno = Sampledetail.Invno) INNER JOIN Taxplan ON Sampledetail.taxper = Taxplan.taxname) INNER JOIN party AS party_1 ON Taxplan.account = party_1.pcode Where Sample.Invno = '" & P_InvnoSql & "'" & _
                    " " & "GROUP BY Sampledetail.RecPos,Sampledetail.Pno1,Sampledetail.Batchno,Sampledetail.taxper,Taxplan.Account, party_1.pname, Taxplan.orderby, Taxplan.TaxOnRate, Taxplan.TaxOnFree, Sampledetail.rate, Sampledetail.mrp, Taxplan.[percent], Taxplan.afterbefore, Taxplan.CalculateOn, Taxplan.LessPerOnAmt,TaxPlan.reimbursable,Taxplan.taxsur, party.bstno Order By Sampledetail.RecPos,Sampledetail.taxper,Taxplan.orderby"
        ElseIf P_Type = 8 Then
            P_SQLStr = "SELECT Challandetail.AutoInc As RecPos,Challandetail.Pno1 As Pno1,Challandetail.Batchno As Batchno,Challandetail.taxper As Taxper,Taxplan.Account As Accno, party_1.pname As Accname, Taxplan.orderby As Slno, Taxplan.TaxOnRate As TaxOnRate, Taxplan.TaxOnFree As TaxonFree, Sum(Challandetail.qtybilled) AS Qty, Sum(Challandetail.qtyfree) AS Free, Challandetail.Purchaserate As Rate, Challandetail.mrp As Mrp, Sum(Challandetail.discountamount) AS Discount, Taxplan.[percent] As [Percent], Taxplan.afterbefore As afterbefore, Taxplan.LessPerOnAmt As LessPerOnAmt, Taxplan.CalculateOn As CalculateOn,TaxPlan.reimbursable As reimbursable,Taxplan.taxsur As taxsur, party.bstno" & " " & " FROM (((Challan INNER JOIN party ON Challan.pcode = party.pcode) INNER JOIN Challandetail ON Challan.sno = Challandetail.sno) INNER JOIN Taxplan ON Challandetail.taxper = Taxplan.taxname) INNER JOIN party AS party_1 ON Taxplan.account = party_1.pcode Where Challan.Sno = '" & P_InvnoSql & "'" & " GROUP BY Challandetail.AutoInc,Challandetail.Pno1,Challandetail.Batchno,Challandetail.taxper,Taxplan.Account, party_1.pname, Taxplan.orderby, Taxplan.TaxOnRate, Taxplan.TaxOnFree, Challandetail.purchaserate, Challandetail.Excise, Challandetail.mrp, Taxplan.percent, Taxplan.afterbefore, Taxplan.CalculateOn, Taxplan.LessPerOnAmt,TaxPlan.reimbursable,Taxplan.taxsur, party.bstno Order By Challandetail.AutoInc,Challandetail.taxper,Taxplan.orderby"
        ElseIf P_Type = 9 Then
            P_SQLStr = "SELECT Packdetail.RecPos As RecPos,Packdetail.Pno1 As Pno1,Packdetail.Batchno As Batchno,Packdetail.taxper As Taxper,Taxplan.Account As Accno, party_1.pname As Accname, Taxplan.orderby As Slno, Taxplan.TaxOnRate As TaxOnRate, Taxplan.TaxOnFree As TaxonFree, Sum(Packdetail.Quantity) AS Qty, Sum(Packdetail.freequantity) AS Free, Packdetail.rate As Rate, Packdetail.mrp As Mrp, Sum(Packdetail.discount) AS Discount, Taxplan.[percent] As [percent], Taxplan.afterbefore As afterbefore, Taxplan.LessPerOnAmt As LessPerOnAmt, Taxplan.CalculateOn As CalculateOn,TaxPlan.reimbursable As reimbursable,Taxplan.taxsur As taxsur, party.bstno" & " " & " FROM (((Pack INNER JOIN party ON Pack.pcode = party.pcode) INNER JOIN Packdetail ON Pack.Invno = Packdetail.Invno) INNER JOIN Taxplan ON Packdetail.taxper = Taxplan.taxname) INNER JOIN party AS party_1 ON Taxplan.account = party_1.pcode Where Pack.Invno = '" & P_InvnoSql & "'" & " GROUP BY Packdetail.RecPos,Packdetail.Pno1,Packdetail.Batchno,Packdetail.taxper,Taxplan.Account, party_1.pname, Taxplan.orderby, Taxplan.TaxOnRate, Taxplan.TaxOnFree, Packdetail.rate, Packdetail.mrp, Taxplan.[percent], Taxplan.afterbefore, Taxplan.CalculateOn, Taxplan.LessPerOnAmt,TaxPlan.reimbursable,Taxplan.taxsur, party.bstno Order By Packdetail.RecPos,Packdetail.taxper,Taxplan.orderby"
        ElseIf P_Type = 10 Then
            P_SQLStr = "SELECT Quotationdetail.AutoInc As RecPos,Quotationdetail.Pno1 As Pno1,Quotationdetail.Batchno As Batchno,Quotationdetail.taxper As Taxper,Taxplan.Account As Accno, party_1.pname As Accname, Taxplan.orderby As Slno, Taxplan.TaxOnRate As TaxOnRate, Taxplan.TaxOnFree As TaxonFree, Sum(Quotationdetail.Quantity) AS Qty, Sum(Quotationdetail.freequantity) AS Free, Quotationdetail.rate As Rate, Quotationdetail.mrp As Mrp, Sum(Quotationdetail.discount) AS Discount, Taxplan.[percent] As [percent], Taxplan.afterbefore As afterbefore, Taxplan.LessPerOnAmt As LessPerOnAmt, Taxplan.CalculateOn As CalculateOn,TaxPlan.reimbursable As reimbursable,Taxplan.taxsur As taxsur, party.bstno " & " FROM (((Quotation INNER JOIN party ON Quotation.pcode = party.pcode) INNER JOIN Quotationdetail ON Quotation.Invno = Quotationdetail.Invno) INNER JOIN Taxplan ON Quotationdetail.taxper = Taxplan.taxname) INNER JOIN party AS party_1 ON Taxplan.account = party_1.pcode Where Quotation.Invno = '" & P_InvnoSql & "'" & " GROUP BY Quotationdetail.AutoInc,Quotationdetail.Pno1,Quotationdetail.Batchno,Quotationdetail.taxper,Taxplan.Account, party_1.pname, Taxplan.orderby, Taxplan.TaxOnRate, Taxplan.TaxOnFree, Quotationdetail.rate, Quotationdetail.mrp, Taxplan.[percent], Taxplan.afterbefore, Taxplan.CalculateOn, Taxplan.LessPerOnAmt,TaxPlan.reimbursable,Taxplan.taxsur, party.bstno Order By Quotationdetail.AutoInc,Quotationdetail.taxper,Taxplan.orderby"
        End If
        ' A static cursor is used so RecordCount gives the real row count.
        P_Rs.Open(P_SQLStr, P_Con, ADODB.CursorTypeEnum.adOpenStatic)
        P_LastKey = 0
        P_TaxOnAmtB4Disc = 0

        ' P_Rows is reused later for the summary lookup count. The loop itself ends on EOF, not on
        ' this count.
        P_Rows = P_Rs.RecordCount
        P_TaxAmt = 0
        P_TaxRate = 0
        P_tmpTaxRate = 0
        P_Per = 0
        P_TaxOnAmt = 0
        P_TaxOn = 0
        P_DisPer = 0
        P_LessPerOnAmt = 0
        P_SurTaxOnAmt = 0
        P_TotalTaxAmt = 0
        P_LastTaxper = 0
        P_tmpTaxonrate = 0
        P_Dis = 0
        If P_Rows > 0 Then
            Do While Not P_Rs.EOF
                ' Surcharge carry-over belongs to one document line. It is cleared whenever RecPos
                ' changes, so charges of one line never feed the next line.
                If Not P_lastrecposForSurcharge = P_Rs.Fields("RecPos").Value Then
                    P_SurTaxOnAmt = 0
                    P_SurTaxAmt = 0
                    P_SurTaxonrate = 0
                End If
                P_SurTaxonrate = P_Rs.Fields("taxsur").Value
                P_Taxper = P_Rs.Fields("afterbefore").Value
                P_TaxRatePer = P_Rs.Fields("taxonrate").Value
                P_tmpTaxonrate = P_Rs.Fields("taxonfree").Value
                P_SurCalcualteOn = P_Rs.Fields("calculateon").Value
                P_DisPer = P_Rs.Fields("LessPerOnAmt").Value


                ' These per-charge values are cleared on every row, so no base or tax from the
                ' previous charge leaks into this one.
                P_TaxAmt = 0
                P_Dis = 0
                P_TaxRate = 0
                P_tmpTaxRate = 0
                P_Per = 0
                P_TaxOnAmt = 0

                P_lastrecposForSurcharge = P_Rs.Fields("RecPos").Value

                ' Blank key fields fall back to 0 or an empty string, so the key and the
                ' arithmetic still have a value to work with.
                If Not P_Rs.Fields("Pno1").Value = "" Then
                    P_Pno = P_Rs.Fields("Pno1").Value
                Else
                    P_Pno = 0
                End If
                If Not P_Rs.Fields("Batchno").Value = "" Then
                    P_BatchNo = P_Rs.Fields("Batchno").Value
                Else
                    P_BatchNo = ""
                End If
                If Not P_Rs.Fields("Rate").Value = "" Then
                    P_SaleRate = VB6.Format(P_Rs.Fields("Rate").Value, "########0.00##")
                Else
                    P_SaleRate = 0
                End If
                ' Formatted to at most 4 decimals for the goods key only; the value used in the
                ' arithmetic is read again below.
                If Not P_Rs.Fields("Mrp").Value = "" Then
                    P_MRP = VB6.Format(P_Rs.Fields("Mrp").Value, "########0.00##")
                Else
                    P_MRP = 0
                End If
                ' The same goods are identified by product, batch, rate and MRP, with rate and MRP
                ' formatted to at most 4 decimals. When this key changes, the before-discount base
                ' and the surcharge base start again from zero.
                P_Key = P_Pno & P_BatchNo & P_SaleRate & P_MRP
                If Not P_Key = P_LastKey Then
                    P_TaxOnAmtB4Disc = 0
                    P_SurTaxOnAmt = 0
                End If
                P_LastKey = P_Pno & P_BatchNo & P_SaleRate & P_MRP
                P_LastTaxper = P_Rs.Fields("Taxper").Value
                If Not P_LastTaxper = P_Taxper Then
                    P_TaxOnAmtB4Disc = 0
                    P_SurTaxOnAmt = 0
                End If
                P_LastTaxper = P_Rs.Fields("Taxper").Value
                If Not P_Rs.Fields("Accname").Value = "" Then
                    P_AccName = P_Rs.Fields("Accname").Value
                Else
                    P_AccName = ""
                End If
                If Not P_Rs.Fields("Accno").Value = "" Then
                    P_Account = P_Rs.Fields("Accno").Value
                Else
                    P_Account = ""
                End If
                If Not P_Rs.Fields("Qty").Value = "" Then
                    P_Qty = VB6.Format(P_Rs.Fields("Qty").Value, "########0.00####")
                Else
                    P_Qty = 0
                End If
                If Not P_Rs.Fields("Free").Value = "" Then
                    P_FreeQty = VB6.Format(P_Rs.Fields("Free").Value, "########0.00####")
                Else
                    P_FreeQty = 0
                End If
                If Not P_Rs.Fields("Discount").Value = "" Then
                    P_Dis = VB6.Format(P_Rs.Fields("Discount").Value, "########0.00####")
                Else
                    P_Dis = 0
                End If
                ' Rate and MRP are read again with up to 6 decimals for the arithmetic. For
                ' example, a rate of 12.345678 appears as 12.3457 in the key but is used as
                ' 12.345678 in the calculation.
                If Not P_Rs.Fields("Rate").Value = "" Then
                    P_SaleRate = VB6.Format(P_Rs.Fields("Rate").Value, "########0.00####")
                Else
                    P_SaleRate = 0
                End If
                If Not P_Rs.Fields("Mrp").Value = "" Then
                    P_MRP = VB6.Format(P_Rs.Fields("Mrp").Value, "########0.00####")
                Else
                    P_MRP = 0
                End If
                If Not P_Rs.Fields("Percent").Value = "" Then
                    P_TaxRatePer = P_Rs.Fields("Percent").Value
                Else
                    P_TaxRatePer = 0
                End If
                If Not P_Rs.Fields("LessPerOnAmt").Value = "" Then
                    P_LessPerOnAmt = VB6.Format(P_Rs.Fields("LessPerOnAmt").Value, "########0.00####")
                Else
                    P_LessPerOnAmt = 0
                End If
                ' Free quantity is taxed as well when the plan says so. For example, 10 billed
                ' plus 2 free taxes 12.
                If P_Rs.Fields("TaxonFree").Value = True Then
                    P_Qty = Val(P_Qty) + Val(P_FreeQty)
                End If
                P_Height = 0
                ' TaxOnRate chooses the taxed base. In mode 1 the base is qty × rate, less the
                ' line discount only when afterbefore is 1. For example, 12 × 50 = 600, less a
                ' discount of 30, gives 570. The before-discount base is always qty × MRP.
                If P_Rs.Fields("TaxOnRate").Value = "1" Then
                    P_TaxOnAmt = Val(P_Qty) * Val(P_SaleRate)
                    P_TaxOnAmtB4Disc = Val(P_Qty) * Val(P_MRP)
                    P_SurTaxOnAmt = Val(P_Qty) * Val(P_SaleRate)
                    If P_Rs.Fields("afterbefore").Value = 1 Then
                        P_TaxOnAmt = Val(P_TaxOnAmt) - Val(P_Dis)
                    End If
                ElseIf P_Rs.Fields("TaxOnRate").Value = "2" Then
                    ' Mode 2 taxes MRP. The taxed base, the before-discount base and the surcharge
                    ' base are all qty × MRP.
                    P_TaxOnAmt = Val(P_Qty) * Val(P_MRP)
                    P_TaxOnAmtB4Disc = Val(P_Qty) * Val(P_MRP)
                    P_SurTaxOnAmt = Val(P_Qty) * Val(P_MRP)
                ElseIf P_Rs.Fields("TaxOnRate").Value = "3" Then
                    ' Mode 3 treats MRP as tax-inclusive and backs the tax out of it. For example,
                    ' 10 × 118.00 = 1180 at 18% gives 1180 / 118 × 100 = 1000 as the base. The
                    ' abatement below is then worked out but not subtracted from this base.
                    P_tmpTaxRate = 100 + Val(P_TaxRatePer)
                    P_tmpTaxonrate = 0
                    P_Height = 0
                    P_TaxOnAmt = Val(P_Qty) * Val(P_MRP)
                    If Val(P_LessPerOnAmt) > 0 Then
                        P_Height = Val(P_TaxOnAmt) * Val(P_LessPerOnAmt) / 100
                    End If
                    If Val(P_TaxOnAmt) > 0 Then
                        If Val(P_tmpTaxRate) > 0 Then
                            P_tmpTaxonrate = Val(P_TaxOnAmt) / Val(P_tmpTaxRate) * 100
                        End If
                    End If
                    P_TaxOnAmt = Val(P_tmpTaxonrate)
                    P_TaxOnAmtB4Disc = Val(P_tmpTaxonrate)
                    P_SurTaxOnAmt = Val(P_Qty) * Val(P_SaleRate)
                    P_LastTaxper = VB6.Format(Val(P_tmpTaxonrate), "########0.00####")
                End If

                ' LessPerOnAmt is a percentage taken off the base before tax. For example, a base
                ' of 1000 at 35 leaves 650, plus any P_SurTaxAmt carried from an earlier charge of
                ' the same line unless CalculateOn is 2. This replaces any abatement worked out
                ' inside mode 3.
                If Val(P_LessPerOnAmt) > 0 Then
                    P_Height = Val(P_TaxOnAmt) * Val(P_LessPerOnAmt) / 100
                    P_Height = VB6.Format(Val(P_Height), "########0.00####")
                End If
                If Not P_Rs.Fields("TaxOnRate").Value = "3" Then
                    P_TaxOnAmt = Val(P_TaxOnAmt) - Val(P_Height)
                    If Not P_Rs.Fields("CalculateOn").Value = "2" Then P_TaxOnAmt = Val(P_TaxOnAmt) + Val(P_SurTaxAmt)
                End If
                ' Rows with taxsur = 2 pick their base by CalculateOn. Value 2 uses the
                ' before-discount base. Value 3 uses the before-discount base plus the surcharge
                ' base. Any other value keeps the base as worked out above.
                If P_Rs.Fields("taxsur").Value = 2 Then
                    If P_Rs.Fields("CalculateOn").Value = "2" Then
                        P_TaxOnAmt = Val(P_TaxOnAmtB4Disc)
                    ElseIf P_Rs.Fields("CalculateOn").Value = "3" Then
                        P_TaxOnAmt = Val(P_TaxOnAmtB4Disc) + Val(P_SurTaxOnAmt)
                    Else
                        P_TaxOnAmt = Val(P_TaxOnAmt)
                    End If
                ElseIf P_Rs.Fields("CalculateOn").Value = "2" Then
                    P_TaxOnAmt = Val(P_TaxOnAmt)
                ElseIf P_Rs.Fields("CalculateOn").Value = "3" Then
                    P_TaxOnAmt = Val(P_TaxOnAmt) + Val(P_SurTaxOnAmt)
                Else
                    P_TaxOnAmt = Val(P_TaxOnAmt)
                End If

                ' Tax = base × percent / 100, rounded to 2 decimals. For example, 650 at 5% gives
                ' 32.50.
                P_TaxAmt = Val(P_TaxOnAmt) * Val(P_TaxRatePer) / 100
                P_TaxAmt = VB6.Format(Val(P_TaxAmt), "########0.00")
                P_TotalTaxAmt = Val(P_TotalTaxAmt) + Val(P_TaxAmt)
                If P_SurTaxonrate = 0 Then
                    P_SurTaxonrate = Val(P_tmpTaxonrate)
                End If
                P_SurTaxOnAmt = Val(P_SurTaxOnAmt) + Val(P_tmpTaxonrate)
                If Not P_Rs.Fields("taxsur").Value = 2 And Not P_SurCalcualteOn = 3 Then
                    ' This carried amount is added into the base of the next charge on the same
                    ' line, at the abatement step above. It is cleared only when RecPos changes.
                    P_SurTaxAmt = Val(P_TaxAmt)
                End If
                ' Keeps one summary row per document, type and account. Because the old rows were
                ' deleted first, the first charge for an account inserts the row and later charges
                ' add to it. The lookup has to see every earlier write, which is why each write is
                ' finished before the next row is read.
                P_Rs1.Open("Select * From Invtaxdetail Where Invno = '" & P_InvnoSql & "' And Val(Type) = '" & P_Type & "' And Val(Account) = '" & Val(P_Account) & "'", P_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
                P_Rows = P_Rs1.RecordCount
                If P_Rows > 0 Then
                    ' P_DisPer and P_LessPerOnAmt are reused here to hold the stored totals. Both
                    ' are read again from the next row before they are used in a calculation, so
                    ' the reuse does not carry into that calculation.
                    P_DisPer = P_Rs1.Fields("TaxOnAmt").Value
                Else
                    P_DisPer = 0
                End If
                If P_Rows > 0 Then
                    P_LessPerOnAmt = P_Rs1.Fields("TaxAmt").Value
                Else
                    P_LessPerOnAmt = 0
                End If
                ' Running totals per account. For example, a stored 1000 / 180 plus this row's 500
                ' / 90 becomes 1500 / 270.
                P_Dis = Val(P_DisPer) + Val(P_TaxOnAmt)
                P_Height = Val(P_LessPerOnAmt) + Val(P_TaxAmt)
                If P_Rows = 0 Then
                    P_Rs1.AddNew()
                    P_Rs1.Fields("Invno").Value = UCase(P_Invno)
                    P_Rs1.Fields("Type").Value = P_Type
                    P_Rs1.Fields("Account").Value = Val(P_Account)
                    ' The account name is written only when it is not blank; otherwise the field
                    ' is left as the database default.
                    If Not LTrim(RTrim(P_AccName)) = "" Then
                        P_Rs1.Fields("Accountname").Value = P_AccName
                    End If
                End If
                P_Rs1.Fields("TaxOnAmt").Value = Val(P_Dis)
                P_Rs1.Fields("TaxAmt").Value = Val(P_Height)
                If P_Rows = 0 Then
                    ' A new row is committed with Update, while an existing row is saved through
                    ' UpdateBatch on the current record only.
                    P_Rs1.Update()
                Else
                    P_Rs1.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                End If
                If P_Rows = 0 Then
                    P_Rs1.Update()
                Else
                    P_Rs1.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                End If

                ' The recordset is closed on every row so the same object can be reopened for the
                ' next account lookup.
                P_Rs1.Close()

                P_Rs.MoveNext()
            Loop
        End If
        P_Rs.Close()
    End Function

#End Region


End Module
