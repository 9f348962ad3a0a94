Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Drawing.Printing
Imports ADODB
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility
Partial Module Module2
    ''' <summary>
    ''' Returns the stock as the total of the receipt buckets (Type 'A') minus the total of the
    ''' issue buckets (Type 'B'). P_Pno, P_Godown and P_Date are only read.
    ''' </summary>
    Public Function Sk_ProdGodownQty(ByRef P_Pno As Object, ByRef P_Godown As Object, ByRef P_Date As Object) As Object
        ' An error in any step ends the count, and the total built up to that point is returned.
        On Error GoTo Sk_Err
        Dim dbStkReport1 As ADODB.Connection
        Dim Q_Date As Object, Rec_Q As ADODB.Recordset, Rec_Field As Object, Q_Type As Object, Q_Type1 As Object
        Dim Q_Qty As Object, TQty As Object
        Dim Q1 As Object, Q2 As Object, Q3 As Object, Q4 As Object, Q5 As Object, Q6 As Object
        Dim Q7 As Object, Q8 As Object, Q9 As Object, Q10 As Object, Q11 As Object, Q12 As Object
        Dim Q13 As Object, Q14 As Object, Q15 As Object, Q16 As Object, Q17 As Object, Q18 As Object
        Dim Q19 As Object, Q20 As Object, Q21 As Object, Q22 As Object, Q23 As Object, Q24 As Object
        Dim Qry As Object
        Dim S_Pno As String, S_Godown As String

        ' Jet reads a #...# date literal as month/day/year, so the date must be in this order
        ' whatever the user's locale. Every dated bucket includes rows on P_Date itself.
        Q_Date = VB6.Format(P_Date, "mm/dd/yyyy")

        ' Single quotes are doubled so the value stays inside the quoted SQL literal. The product
        ' number is not trimmed; the godown is trimmed to match the ltrim(rtrim()) applied to each
        ' Godownname column.
        S_Pno = Replace(P_Pno & "", "'", "''")
        S_Godown = Replace(LTrim(RTrim(P_Godown)), "'", "''")

        'Open Opening
        Q1 = "SELECT 'A' As Type,'O' As Type1,Sum(prodstockopening.quantity + prodstockopening.quantityfree) As Qty " & _
             "FROM prodstockopening LEFT JOIN (product LEFT JOIN Party On Product.Company = Party.Pcode) ON prodstockopening.pno1 = product.pno1 " & _
             "Where Val(prodstockopening.Pno1) = '" & S_Pno & "' And ltrim(rtrim(prodstockopening.Godownname)) = '" & S_Godown & "'"

        'Sale
        Q2 = "SELECT 'B' As Type,'S' As Type1,Sum(saledetail.quantity + saledetail.freequantity + saledetail.repQty) As Qty " & _
             "FROM Sale INNER JOIN saledetail ON sale.invno = saledetail.invno " & _
             "Where Sale.Invdate <= #" & Q_Date & "# And Val(Saledetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Saledetail.Godownname)) = '" & S_Godown & "'"

        'Pack
        Q3 = "SELECT 'B' As Type,'PK' As Type1,Sum(Packdetail.quantity + Packdetail.freequantity + Packdetail.repqty) As Qty " & _
             "FROM Pack INNER JOIN Packdetail ON Pack.invno = Packdetail.invno " & _
             "Where Pack.Invdate <= #" & Q_Date & "# And Val(Packdetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Packdetail.Godownname)) = '" & S_Godown & "'"

        'Sample
        Q4 = "SELECT 'B' As Type,'SA' As Type1,Sum(Sampledetail.quantity + Sampledetail.freequantity) As Qty " & _
             "FROM Sample INNER JOIN Sampledetail ON Sample.invno = Sampledetail.invno " & _
             "Where Sample.Invdate <= #" & Q_Date & "# And Val(Sampledetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Sampledetail.Godownname)) = '" & S_Godown & "'"

        'TransferOut
        Q5 = "SELECT 'B' As Type,'TO' As Type1,Sum(Transferoutdetail.quantity + Transferoutdetail.freequantity + Transferoutdetail.repqty) As Qty " & _
             "FROM Transferout INNER JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno " & _
             "Where Transferout.Invdate <= #" & Q_Date & "# And Val(Transferoutdetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Transferoutdetail.Godownname)) = '" & S_Godown & "'"

        'Shortage
        Q6 = "SELECT 'B' As Type,'SH' As Type1,Sum(Shortagedetail.quantity + Shortagedetail.freequantity) As Qty " & _
             "FROM Shortage INNER JOIN Shortagedetail ON Shortage.invno = Shortagedetail.invno " & _
             "Where Shortage.Invdate <= #" & Q_Date & "# And Val(Shortagedetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Shortagedetail.Godownname)) = '" & S_Godown & "'"

        'Breakage
        Q7 = "SELECT 'B' As Type,'BR' As Type1,Sum(Breakagedetail.quantity + Breakagedetail.freequantity) As Qty " & _
             "FROM Breakage INNER JOIN Breakagedetail ON Breakage.invno = Breakagedetail.invno " & _
             "Where Breakage.Invdate <= #" & Q_Date & "# And Val(Breakagedetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Breakagedetail.Godownname)) = '" & S_Godown & "'"

        'Hold
        Q8 = "SELECT 'B' As Type,'HO' As Type1,Sum(Holddetail.quantity + Holddetail.freequantity) As Qty " & _
             "FROM Hold INNER JOIN Holddetail ON Hold.invno = Holddetail.invno " & _
             "Where Hold.Invdate <= #" & Q_Date & "# And Val(Holddetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Holddetail.Godownname)) = '" & S_Godown & "'"

        'Release
        Q9 = "SELECT 'B' As Type,'RE' As Type1,Sum(Releasedetail.quantity + Releasedetail.freequantity) As Qty " & _
             "FROM Release INNER JOIN Releasedetail ON Release.invno = Releasedetail.invno " & _
             "Where Release.Invdate <= #" & Q_Date & "# And Val(Releasedetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Releasedetail.Godownname)) = '" & S_Godown & "'"

        'ReplaceOut
        Q10 = "SELECT 'B' As Type,'RO' As Type1,Sum(Replaceoutdetail.quantity + Replaceoutdetail.freequantity) As Qty " & _
             "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceoutdetail ON product.pno1 = Replaceoutdetail.pno1) INNER JOIN Replaceout ON Replaceoutdetail.invno = Replaceout.invno " & _
             "Where Replaceout.Invdate <= #" & Q_Date & "# And Val(Replaceoutdetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Replaceoutdetail.Godownname)) = '" & S_Godown & "'"

        'Debit
        Q11 = "SELECT 'B' As Type,'RI' As Type1,Sum(Debitdetail.quantity + Debitdetail.quantityfree) As Qty " & _
             "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Debitdetail ON product.pno1 = Debitdetail.pno1) INNER JOIN Debit ON Debitdetail.creditno = Debit.creditno " & _
             "Where Debitdetail.Status = 'F' And Debit.Creditdate <= #" & Q_Date & "# And Val(Debitdetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Debitdetail.Godownname)) = '" & S_Godown & "'"

        'Surplus
        Q12 = "SELECT 'A' As Type,'SU' As Type1,Sum(Surplusdetail.quantity + Surplusdetail.freequantity) As Qty " & _
             "FROM Surplus INNER JOIN Surplusdetail ON Surplus.invno = Surplusdetail.invno " & _
             "Where Surplus.Invdate <= #" & Q_Date & "# And Val(Surplusdetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Surplusdetail.Godownname)) = '" & S_Godown & "'"

        'Purchase
        Q13 = "SELECT 'A' As Type,'PU' As Type1,Sum(Purchasedetail.Qtybilled + Purchasedetail.qtyfree + Purchasedetail.qtyrepl) As Qty " & _
             "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Purchasedetail ON product.pno1 = Purchasedetail.pno1) INNER JOIN Purchase ON Purchasedetail.Sno = Purchase.Sno " & _
             "Where Purchase.Sdate <= #" & Q_Date & "# And Val(Purchasedetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Purchasedetail.Godownname)) = '" & S_Godown & "'"

        'Challan
        Q14 = "SELECT 'A' As Type,'CH' As Type1,Sum(Challandetail.Qtybilled + Challandetail.qtyfree) As Qty " & _
             "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Challandetail ON product.pno1 = Challandetail.pno1) INNER JOIN Challan ON Challandetail.Sno = Challan.Sno " & _
             "Where Challan.Sdate <= #" & Q_Date & "# And Val(Challandetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Challandetail.Godownname)) = '" & S_Godown & "'"

        'Credit
        Q15 = "SELECT 'A' As Type,'CR' As Type1,Sum(creditdetail.quantity + creditdetail.quantityfree) As Qty " & _
             "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN creditdetail ON product.pno1 = creditdetail.pno1) INNER JOIN credit ON creditdetail.creditno = credit.creditno " & _
             "Where Creditdetail.Status = 'F' And Credit.Creditdate <= #" & Q_Date & "# And Val(Creditdetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Creditdetail.Godownname)) = '" & S_Godown & "'"

        'TransferIn
        Q16 = "SELECT 'A' As Type,'TI' As Type1,Sum(Transferindetail.Qtybilled + Transferindetail.qtyfree + Transferindetail.qtyrepl) As Qty " & _
             "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Transferindetail ON product.pno1 = Transferindetail.pno1) INNER JOIN Transferin ON Transferindetail.Sno = Transferin.Sno " & _
             "Where Transferin.Sdate <= #" & Q_Date & "# And Val(Transferindetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Transferindetail.Godownname)) = '" & S_Godown & "'"

        'ReplaceIn
        Q17 = "SELECT 'A' As Type,'RI' As Type1,Sum(Replaceindetail.quantity + Replaceindetail.quantityfree) As Qty " & _
             "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN Replaceindetail ON product.pno1 = Replaceindetail.pno1) INNER JOIN Replacein ON Replaceindetail.creditno = Replacein.creditno " & _
             "Where Replaceindetail.Status = 'F' And Replacein.Creditdate <= #" & Q_Date & "# And Val(Replaceindetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Replaceindetail.Godownname)) = '" & S_Godown & "'"

        'SalesReturn
        Q18 = "SELECT 'A' As Type,'SR' As Type1,Sum(Salesreturndetail.quantity + Salesreturndetail.quantityfree) As Qty " & _
             "FROM Sale INNER JOIN Salesreturndetail ON sale.invno = Salesreturndetail.Creditno " & _
             "Where Sale.Invdate <= #" & Q_Date & "# And Val(Salesreturndetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Salesreturndetail.Godownname)) = '" & S_Godown & "'"

        'packReturn
        Q19 = "SELECT 'A' As Type,'PKR' As Type1,Sum(Packreturndetail.quantity + Packreturndetail.quantityfree) As Qty " & _
             "FROM Pack INNER JOIN Packreturndetail ON Pack.invno = Packreturndetail.Creditno " & _
             "Where Pack.Invdate <= #" & Q_Date & "# And Val(Packreturndetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(Packreturndetail.Godownname)) = '" & S_Godown & "'"

        'TransferOutReturn
        Q20 = "SELECT 'A' As Type,'TOR' As Type1,Sum(toutreturndetail.quantity + toutreturndetail.quantityfree) As Qty " & _
             "FROM Transferout INNER JOIN toutreturndetail ON Transferout.invno = toutreturndetail.Creditno " & _
             "Where Transferout.Invdate <= #" & Q_Date & "# And Val(toutreturndetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(toutreturndetail.Godownname)) = '" & S_Godown & "'"

        'StockReturn
        Q21 = "SELECT 'B' As Type,'PUR' As Type1,Sum(PurReturnDetail.Quantity + PurReturnDetail.Quantityfree ) As Qty " & _
                    "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN PurReturnDetail ON product.pno1 = PurReturnDetail.pno1) INNER JOIN Purchase ON PurReturnDetail.Creditno = Purchase.Sno " & _
                    "Where Purchase.Sdate <= #" & Q_Date & "# And Val(PurReturnDetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(PurReturnDetail.Godownname)) = '" & S_Godown & "'"

        ' Returns against a transfer-in are dated by the Transferin header and count as issues.
        Q22 = "SELECT 'B' As Type,'TIR' As Type1,Sum(TinReturnDetail.Quantity + TinReturnDetail.Quantityfree) As Qty " & _
                    "FROM ((Party INNER JOIN product On Party.Pcode = Product.Company) INNER JOIN TinReturnDetail ON product.pno1 = TinReturnDetail.pno1) INNER JOIN Transferin ON TinReturnDetail.Creditno = Transferin.Sno " & _
                    "Where Transferin.Sdate <= #" & Q_Date & "# And Val(TinReturnDetail.Pno1) = '" & S_Pno & "' And ltrim(rtrim(TinReturnDetail.Godownname)) = '" & S_Godown & "'"

        'Stocktransfer
        Q23 = "SELECT 'A' As Type,'STI' As Type1,Sum(StockTransfer.Quantity) As Qty " & _
                        "FROM StockTransfer Where StockTransfer.Sdate <= #" & Q_Date & "# And Val(StockTransfer.Pno1) = '" & S_Pno & "' And ltrim(rtrim(StockTransfer.ToGno)) = '" & S_Godown & "'"

        ' One StockTransfer row adds to its ToGno godown in Q23 and is subtracted from its FromGno
        ' godown here. A transfer within the same godown therefore nets to zero.
        Q24 = "SELECT 'B' As Type,'STO' As Type1,Sum(StockTransfer.Quantity) As Qty " & _
                        "FROM StockTransfer Where StockTransfer.Sdate <= #" & Q_Date & "# And Val(StockTransfer.Pno1) = '" & S_Pno & "' And ltrim(rtrim(StockTransfer.FromGno)) = '" & S_Godown & "'"

        ' UNION (not UNION ALL) drops identical rows. Every branch has its own Type/Type1 pair
        ' (Q11 and Q17 share 'RI' but differ in Type), so no two buckets can merge even when their
        ' sums are equal. Keep the pairs distinct if a branch is added. Each branch aggregates
        ' without GROUP BY, so it yields one row, with Qty Null when nothing matches. Opening
        ' stock (Q1) has no date filter and always counts.
        Qry = "" & Q1 & " UNION " & Q2 & " UNION " & Q3 & " UNION " & Q4 & " UNION " & Q5 & " UNION " & Q6 & " UNION " & Q7 & " UNION " & Q8 & " UNION " & Q9 & " UNION " & Q10 & " UNION " & Q11 & " UNION " & Q12 & " UNION " & Q13 & " UNION " & Q14 & " UNION " & Q15 & " UNION " & Q16 & " UNION " & Q17 & " UNION " & Q18 & " UNION " & Q19 & " UNION " & Q20 & " UNION " & Q21 & " UNION " & Q22 & " UNION " & Q23 & " UNION " & Q24 & " Order By Type"

        ' A new connection is built for each call.
        dbStkReport1 = New ADODB.Connection
        Rec_Q = New ADODB.Recordset

        dbStkReport1.Open(ADOStrcnn)
        Rec_Q.Open(Qry, dbStkReport1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

        ' Order By Type only groups receipts before issues. The sum does not depend on row order.
        Do While Rec_Q.EOF = False
            ' A Qty that is empty or Null takes the Else branch and counts as 0.
            If Rec_Q.Fields("Qty").Value & "" <> "" Then
                ' Each bucket is rounded to two decimals before it is added or subtracted, e.g.
                ' 3.456 becomes "3.46". The format has no thousands separator, so Val reads the
                ' whole number.
                Q_Qty = VB6.Format(Rec_Q.Fields("Qty").Value, "########0.00")
            Else
                Q_Qty = 0
            End If

            ' Any Type other than 'A' is subtracted. A new issue bucket only needs Type 'B', but a
            ' receipt bucket must use exactly 'A'.
            If Rec_Q.Fields("Type").Value = "A" Then
                ' TQty starts unset and Val turns it into 0 on the first row.
                TQty = Val(TQty) + Val(Q_Qty)
            Else
                TQty = Val(TQty) - Val(Q_Qty)
            End If

            Rec_Q.MoveNext()
        Loop
        Rec_Q.Close()
        dbStkReport1.Close()
        ' The result can be negative when issues exceed opening stock plus receipts. It is 0 when
        ' no bucket has any rows.
        Return Val(TQty)
Sk_Err:
        If Not Rec_Q Is Nothing AndAlso Rec_Q.State <> ADODB.ObjectStateEnum.adStateClosed Then Rec_Q.Close()
        If Not dbStkReport1 Is Nothing AndAlso dbStkReport1.State <> ADODB.ObjectStateEnum.adStateClosed Then dbStkReport1.Close()
        Return Val(TQty)
    End Function

End Module
