Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.VisualBasic.Compatibility
Partial Module Module2


    Function MrpSchemeCal(ByRef P_TaxPlan As Object, ByRef P_Scheme As Object, ByRef P_MrpTBox As Object, ByRef P_OrgMrpTBox As Object, ByRef P_FreeVal As Object) As Object
        Dim V_ScSt As Object
        Dim V_Perc As Object
        Dim V_TaxName As Object
        Dim V_SchSt As Object
        Dim V_Fil As Object
        Dim V_Rs_Tab As Recordset
        Dim V_OpPl As Object
        Dim V_MinVal As Object
        Dim V_MaxVal As Object
        Dim V_Diff As Object
        Dim V_SingleVal As Object
        Dim V_MrpVal As Object
        ' With no scheme, any original-MRP value is cleared. A non-zero free value also clears it
        ' and stops before the tax plan is read.
        If P_Scheme = "" Then
            If Val(P_OrgMrpTBox.Text) <> 0 Then P_OrgMrpTBox.Text = "" : Exit Function
        Else
            If Val(P_OrgMrpTBox.Text) > 0 Then V_ScSt = Val(P_MrpTBox.Text)
            If Val(P_FreeVal) > 0 Then P_OrgMrpTBox.Text = "" : Exit Function
            V_MrpVal = Val(P_MrpTBox.Text)
            V_TaxName = P_TaxPlan
            V_Rs_Tab = Db.OpenRecordset("select taxplan.* from TAXPLan where taxname ='" & Replace("" & V_TaxName, "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
            If V_Rs_Tab.RecordCount > 0 Then
                V_OpPl = 0 : V_Perc = 0
                ' When several rows share the tax name, the values from the last row read are the
                ' ones used.
                While V_Rs_Tab.EOF = False
                    V_OpPl = V_Rs_Tab.Fields("taxonrate").Value : V_Perc = V_Rs_Tab.Fields("percent").Value
                    V_Rs_Tab.MoveNext()
                End While
                ' Only tax plans whose taxonrate is 2 or 3 get a scheme price. Any other plan
                ' clears the original-MRP box.
                If V_OpPl = 2 Or V_OpPl = 3 Then
                    V_SchSt = InStr(P_Scheme, "+") : V_Fil = Len(LTrim(RTrim(P_Scheme)))
                    If V_SchSt = 0 Then V_SchSt = Len(P_Scheme) + 1
                    ' The text before "+" is the paid count and the text after it is the free
                    ' count. Mid with length V_Fil simply takes the rest of the string.
                    V_MinVal = Val(Mid(P_Scheme, 1, V_SchSt - 1)) : V_MaxVal = Val(Mid(P_Scheme, V_SchSt + 1, V_Fil))
                    V_Diff = V_MinVal + V_MaxVal
                    ' The scheme "10+1" means ten paid units and one free, so the effective unit
                    ' price is 10 × MRP / 11. For example, an MRP of 110.00 gives 100.00.
                    V_SingleVal = (((V_MinVal) * (V_MrpVal)) / (V_Diff))
                    P_OrgMrpTBox.Text = VB6.Format(V_SingleVal, "########0.00")
                    P_MrpTBox.Text = VB6.Format(V_MrpVal, "########0.00")
                Else
                    P_MrpTBox.Text = VB6.Format(V_MrpVal, "########0.00")
                    P_OrgMrpTBox.Text = ""
                End If
            End If
            V_Rs_Tab.Close()
        End If
    End Function
    Public Function Sk_GetBillPaymentDetail(ByRef P_Invno As Object, ByRef P_Invtype As Object, ByRef P_Tgt As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
        ' Any failing statement is skipped, and the grid keeps whatever was already written.
        On Error Resume Next
        Dim V_Rec, V_DNO
        Dim V_Query1, V_Query2
        Dim V_Rst As New ADODB.Recordset, V_Gross, V_Amount, V_Sno As Object, V_Days As Object
        Dim V_C As Object
        Dim V_Collby, V_Collby1, V_Collby2, V_Collby3 As Object
        V_Sno = 0

        P_Tgt.Rows = 2
        P_Tgt.Cols = 6
        P_Tgt.FixedRows = 1
        P_Tgt.FixedCols = 0
        For V_C = 0 To 5 : P_Tgt.set_TextMatrix(1, V_C, "") : Next

        P_Tgt.set_TextMatrix(0, 0, "INV NO")
        P_Tgt.set_ColWidth(0, 1500)
        P_Tgt.set_ColAlignment(0, 1)
        P_Tgt.set_ColAlignmentFixed(0, 1)

        P_Tgt.set_TextMatrix(0, 1, "INV DATE")
        P_Tgt.set_ColWidth(1, 1200)
        P_Tgt.set_ColAlignment(1, 1)
        P_Tgt.set_ColAlignmentFixed(1, 1)

        P_Tgt.set_TextMatrix(0, 2, "GROSS")
        P_Tgt.set_ColWidth(2, 1500)
        P_Tgt.set_ColAlignment(2, 7)
        P_Tgt.set_ColAlignmentFixed(2, 1)

        P_Tgt.set_TextMatrix(0, 3, "PAID")
        P_Tgt.set_ColWidth(3, 1500)
        P_Tgt.set_ColAlignment(3, 7)
        P_Tgt.set_ColAlignmentFixed(3, 1)

        P_Tgt.set_TextMatrix(0, 4, "DUE")
        P_Tgt.set_ColWidth(4, 1500)
        P_Tgt.set_ColAlignment(4, 7)
        P_Tgt.set_ColAlignmentFixed(4, 1)

        P_Tgt.set_TextMatrix(0, 5, "COLLECTED BY")
        P_Tgt.set_ColWidth(5, 3000)
        P_Tgt.set_ColAlignment(5, 1)
        P_Tgt.set_ColAlignmentFixed(5, 1)


        If UCase(P_Invtype) = "SALE" Then

            V_Query1 = "SELECT '1' As Type, 'SALE-' + Sale.invno As Mno, Sale.invdate As Mdate, 'SALE-' + Sale.invno As Invno, Sale.invdate As Invdate, Sale.Duedate As Duedate,Sale.Gross As Gross, '0' As Amount, '' As Mop, '' As mopno, '' As mopdate,'' As Collby1,'' As Collby2, '' As Collby3 FROM Sale WHERE Sale.Invno = '" & Replace("" & P_Invno, "'", "''") & "'"

            ' The collector columns are filled from three sources: the receipt's collector, the
            ' receipt's sales person, and the invoice's sales person. LEFT JOINs keep receipts
            ' where any of these is missing.
            V_Query2 = "SELECT '2' As Type,'MRT-' + moneydetail.mno As Mno, moneydetail.mdate As mdate, 'SALE-' + Sale.invno As Invno, Sale.invdate As Invdate, Sale.Duedate As Duedate,Sale.Gross As Gross, adjustvalue.amount As Amount, money.mop As Mop, money.mopno As mopno, money.mopdate As mopdate,Party.Pname As Collby1,Party_1.Pname As Collby2, Party_2.Pname As Collby3 FROM ((((([money] INNER JOIN moneydetail ON money.mno = moneydetail.mno) INNER JOIN adjustvalue ON moneydetail.mno = adjustvalue.fromno) INNER JOIN Sale ON adjustvalue.tono = Sale.invno) LEFT JOIN Party On Party.Pcode = [Money].Collectedby) LEFT JOIN Party As Party_1 On Party_1.Pcode = [Money].SalesPersonNo) LEFT JOIN Party As Party_2 On Party_2.Pcode = Sale.SalesPersonNo WHERE Sale.Invno = '" & Replace("" & P_Invno, "'", "''") & "' And (((moneydetail.cramount)>0)) And adjustvalue.ToType = 'Distribution' And adjustvalue.type = (15)"

            ' Ordering by Type puts the invoice row first and its receipts after it, newest first.
            ' adOpenStatic lets RecordCount return the real count.
            V_Rst.Open("" & V_Query1 & " UNION " & V_Query2 & " Order By Type,Mdate DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

        ElseIf UCase(P_Invtype) = "TOUT" Then

            V_Query1 = "SELECT '1' As Type, 'TOUT-' + Transferout.invno As Mno, Transferout.invdate As Mdate, 'TOUT-' + Transferout.invno As Invno, Transferout.invdate As Invdate, Transferout.Duedate As Duedate,Transferout.Gross As Gross, '0' As Amount, '' As Mop, '' As mopno, '' As mopdate,'' As Collby1,'' As Collby2, '' As Collby3 FROM Transferout WHERE Transferout.Invno = '" & Replace("" & P_Invno, "'", "''") & "'"

            V_Query2 = "SELECT '2' As Type,'MRT-' + moneydetail.mno As Mno, moneydetail.mdate As mdate, 'TOUT-' + Transferout.invno As Invno, Transferout.invdate As Invdate, Transferout.Duedate As Duedate,Transferout.Gross As Gross, adjustvalue.amount As Amount, money.mop As Mop, money.mopno As mopno, money.mopdate As mopdate,Party.Pname As Collby1,Party_1.Pname As Collby2, Party_2.Pname As Collby3 FROM ((((([money] INNER JOIN moneydetail ON money.mno = moneydetail.mno) INNER JOIN adjustvalue ON moneydetail.mno = adjustvalue.fromno) INNER JOIN Transferout ON adjustvalue.tono = Transferout.invno) LEFT JOIN Party On Party.Pcode = [Money].Collectedby) LEFT JOIN Party As Party_1 On Party_1.Pcode = [Money].SalesPersonNo) LEFT JOIN Party As Party_2 On Party_2.Pcode = Transferout.SalesPersonNo WHERE Transferout.Invno = '" & Replace("" & P_Invno, "'", "''") & "' And (((moneydetail.cramount)>0)) And adjustvalue.ToType = 'Transferout' And adjustvalue.type = (15)"

            V_Rst.Open("" & V_Query1 & " UNION " & V_Query2 & " Order By Type,Mdate DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

        End If

        V_Rec = V_Rst.RecordCount


        If V_Rec > 0 Then
            ' Rows starts at 2, so this drops it to 1. The first record then lands in row 1, right
            ' under the header.
            P_Tgt.Rows = P_Tgt.Rows - 1
            While Not V_Rst.EOF
                V_DNO = P_Tgt.Rows
                P_Tgt.Rows = V_DNO + 1


                If V_Rst.Fields("Type").Value = 1 Then
                    P_Tgt.set_TextMatrix(V_DNO, 0, V_Rst.Fields("Mno").Value)
                    P_Tgt.set_TextMatrix(V_DNO, 1, VB6.Format((V_Rst.Fields("Mdate").Value), "dd/mm/yy"))
                    P_Tgt.set_TextMatrix(V_DNO, 2, VB6.Format((V_Rst.Fields("Gross").Value), "########0.00"))

                    V_Gross = VB6.Format((V_Rst.Fields("Gross").Value), "########0.00")
                Else

                    V_Collby = "" : V_C = 0
                    If V_Rst.Fields("Collby1").Value <> "" Then
                        V_Collby1 = V_Rst.Fields("Collby1").Value
                    Else
                        V_Collby1 = ""
                    End If
                    If V_Rst.Fields("Collby2").Value <> "" Then
                        V_Collby2 = V_Rst.Fields("Collby2").Value
                    Else
                        V_Collby2 = ""
                    End If
                    If V_Rst.Fields("Collby3").Value <> "" Then
                        V_Collby3 = V_Rst.Fields("Collby3").Value
                    Else
                        V_Collby3 = ""
                    End If

                    ' The first non-blank name wins, in the order Collby1, Collby2, Collby3. V_C
                    ' marks that a name has been chosen.
                    If LTrim(RTrim(V_Collby1)) <> "" Then
                        V_Collby = V_Collby1
                        V_C = 5
                    End If
                    If Not LTrim(RTrim(V_Collby2)) = "" And Val(V_C) = 0 Then
                        V_Collby = V_Collby2
                        V_C = 5
                    End If
                    If Not LTrim(RTrim(V_Collby3)) = "" And Val(V_C) = 0 Then
                        V_Collby = V_Collby3
                        V_C = 5
                    End If


                    P_Tgt.set_TextMatrix(V_DNO, 0, V_Rst.Fields("Mno").Value)
                    P_Tgt.set_TextMatrix(V_DNO, 1, VB6.Format((V_Rst.Fields("Mdate").Value), "dd/mm/yy"))
                    ' On receipt rows, column 2 holds the days from invoice to receipt instead of
                    ' a gross value. For example, an invoice on the 1st paid on the 11th shows
                    ' "(10 Days)".
                    If V_Rst.Fields("invdate").Value <> "" And V_Rst.Fields("Mdate").Value <> "" Then
                        V_Days = DateDiff(DateInterval.Day, V_Rst.Fields("Invdate").Value, V_Rst.Fields("mdate").Value)
                        P_Tgt.set_TextMatrix(V_DNO, 2, "(" & Val(V_Days) & " Days)")

                    End If
                    P_Tgt.set_TextMatrix(V_DNO, 3, VB6.Format((V_Rst.Fields("Amount").Value), "########0.00"))
                    ' The total paid is summed from the formatted grid text. The BALANCE row
                    ' therefore adds up to the rounded values shown.
                    V_Amount = Val(V_Amount) + Val(P_Tgt.get_TextMatrix(V_DNO, 3))

                    If LTrim(RTrim(V_Collby)) <> "" Then
                        P_Tgt.set_TextMatrix(V_DNO, 5, V_Collby)
                    End If

                End If


                V_Sno = V_Sno + 1
                V_Rst.MoveNext()

            End While

            ' V_Sno counts the invoice row too, so a value above 1 means at least one receipt. One
            ' blank row is added, then a BALANCE row. For example, a gross of 1000 with payments
            ' of 400 and 250 leaves 350.00 due.
            If V_Sno > 1 Then

                V_DNO = P_Tgt.Rows
                P_Tgt.Rows = V_DNO + 1
                V_DNO = P_Tgt.Rows
                P_Tgt.Rows = V_DNO + 1


                P_Tgt.set_TextMatrix(V_DNO, 0, "BALANCE")
                P_Tgt.set_TextMatrix(V_DNO, 2, VB6.Format((Val(V_Gross)), "########0.00"))
                P_Tgt.set_TextMatrix(V_DNO, 3, VB6.Format((Val(V_Amount)), "########0.00"))
                P_Tgt.set_TextMatrix(V_DNO, 4, VB6.Format((Val(V_Gross) - Val(V_Amount)), "########0.00"))

            Else
                ' With no receipts, V_DNO is still the invoice row, so the full gross is shown as
                ' due on that row.
                P_Tgt.set_TextMatrix(V_DNO, 4, VB6.Format((Val(V_Gross) - Val(V_Amount)), "########0.00"))
            End If

            If P_Tgt.Rows > 1 Then P_Tgt.FixedRows = 1

            P_Tgt.Row = 1 : P_Tgt.Col = 0
        End If
        V_Rst.Close()
        ' The return value is the number of records placed, including the invoice row.
        Return Val(V_Sno)

    End Function


End Module
