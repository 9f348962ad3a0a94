Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Module Sk_ModSelection

    Public Function Sk_ProdStockCurQtyForSelWndUnv(ByRef P_Frm As Object, ByRef P_No As Object, ByRef P_Pk1 As Object, ByRef P_Pk2 As Object, ByRef P_Lbl1 As System.Windows.Forms.Label, ByRef P_Lbl2 As System.Windows.Forms.Label, ByRef P_Qtype As Integer) As Object
        'to dispaly current qty at the bottem of the product selction window
        On Error Resume Next

        Dim Rs As ADODB.Recordset
        Dim Sp As Object
        Dim v As Object
        Dim VS As Object
        Dim VT As Object
        Dim Vl As Object
        Dim VB As Object

        With P_Frm
            Rs = New ADODB.Recordset
            ' A positive P_Qtype counts stock as strips plus loose tabs. Otherwise a single
            ' Quantity column is summed.
            If P_Qtype > 0 Then
                ' Val turns the product number into a plain number inside the SQL text, so
                ' non-numeric input becomes 0.
                Rs.Open("Select Count(Stock.Batchno) As Nbatch,0 As Mrp, 0 As SRate, 0 As PRate, '' As Scheme, 0 As Discount, 0 As Excise, 0 As PWexcise,Sum(Stock.QuantityStrip) As QtyS,Sum(Stock.QuantityTAb) As QtyT From Stock Where Stock.Pno1 = " & Val(P_No) & "", G_Con, 3, -1)
                If Rs.Fields("QtyS").Value <> "" Then VS = VB6.Format(Rs.Fields("QtyS").Value, "########0") Else VS = "0"
                If Rs.Fields("QtyT").Value <> "" Then VT = VB6.Format(Rs.Fields("QtyT").Value, "########0") Else VT = "0"
                ' These columns are selected as constants, so the boxes receive 0.00 or an empty
                ' scheme, not stored rates.
                If Rs.Fields("mrp").Value <> "" Then .MRP.text = VB6.Format(Rs.Fields("mrp").Value, "########0.00")
                If Rs.Fields("Srate").Value <> "" Then .SRATE.text = VB6.Format(Rs.Fields("Srate").Value, "########0.00")
                If Rs.Fields("PRate").Value <> "" Then .PRATE.text = VB6.Format(Rs.Fields("PRate").Value, "########0.00")
                If Rs.Fields("Scheme").Value <> "" Then .SCHEME.text = Rs.Fields("Scheme").Value
                If Rs.Fields("discount").Value <> "" Then .DISCOUNT.text = VB6.Format(Rs.Fields("discount").Value, "########0.00")
                If (Rs.Fields("Excise").Value > 0) Then .PWEXCISE.text = VB6.Format(Rs.Fields("PWexcise").Value, "########0.00") : .EXCISE.text = VB6.Format(Rs.Fields("Excise").Value, "########0.00")
                If Rs.Fields("Nbatch").Value <> "" Then VB = Rs.Fields("Nbatch").Value Else VB = 0
                Rs.Close()
                ' The product of the two pack values is the tab count that rolls over into whole
                ' strips. For example, with 10, QtyS 4 and QtyT 23, this shows "Cur Qty: 6-3".
                Sp = Val(P_Pk1) * Val(P_Pk2)
                If Val(VT) >= Val(Sp) Then
                    ' A zero or blank pack value skips the roll-over, which avoids dividing by
                    ' zero. The raw totals are then shown as they are.
                    If Val(Sp) > 0 Then
                        Vl = Val(VT) / Val(Sp)
                        Vl = Fix(Val(Vl))
                        VS = Val(VS) + Val(Vl)
                        VT = Val(VT) Mod Val(Sp)
                        VT = Fix(Val(VT))
                    End If
                End If
                ' Negative totals print inside braces instead of with a minus sign, so -5 shows as
                ' "{5}".
                VS = VB6.Format(Val(VS), "########0;{########0}")
                VT = VB6.Format(Val(VT), "########0;{########0}")
                ' The "-tabs" part appears only when a remainder of tabs is left over.
                If Val(VT) > 0 Then
                    P_Lbl1.Text = "Cur Qty: " & VS & "-" & VT
                Else
                    P_Lbl1.Text = "Cur Qty: " & VS
                End If
                P_Lbl2.Text = "No. of Batch In Stock: " & Val(VB) & ""
            Else
                Rs.Open("Select Count(Stock.Batchno) As Nbatch,0 As Mrp, 0 As SRate, 0 As PRate, '' As Scheme, 0 As Discount, 0 As Excise, 0 As PWexcise,Sum(Stock.Quantity) As Qty From Stock Where Stock.Pno1 = " & Val(P_No) & "", G_Con, 3, -1)
                If Rs.Fields("Qty").Value <> "" Then
                    ' A quantity that differs from its whole part is fractional, so it is
                    ' shown with up to four decimals. For example, 2.5 shows as "2.5" and 3 shows
                    ' as "3".
                    If Rs.Fields("Qty").Value <> Fix(Rs.Fields("Qty").Value) Then
                        v = VB6.Format(Rs.Fields("Qty").Value, "########0.0###")
                    Else
                        v = VB6.Format(Rs.Fields("Qty").Value, "########0")
                    End If
                Else
                    v = "0.00"
                End If
                If Rs.Fields("mrp").Value <> "" Then .MRP.text = VB6.Format(Rs.Fields("mrp").Value, "########0.00")
                If Rs.Fields("Srate").Value <> "" Then .SRATE.text = VB6.Format(Rs.Fields("Srate").Value, "########0.00")
                If Rs.Fields("PRate").Value <> "" Then .PRATE.text = VB6.Format(Rs.Fields("PRate").Value, "########0.00")
                If Rs.Fields("Scheme").Value <> "" Then .SCHEME.text = Rs.Fields("Scheme").Value
                If Rs.Fields("discount").Value <> "" Then .DISCOUNT.text = VB6.Format(Rs.Fields("discount").Value, "########0.00")
                If Rs.Fields("PWexcise").Value <> "" Then .PWEXCISE.text = VB6.Format(Rs.Fields("PWexcise").Value, "########0.00")
                If Rs.Fields("Excise").Value <> "" Then .EXCISE.text = VB6.Format(Rs.Fields("Excise").Value, "########0.00")
                If Rs.Fields("Nbatch").Value <> "" Then VB = Rs.Fields("Nbatch").Value Else VB = 0
                Rs.Close()
                P_Lbl1.Text = "Cur Qty: " & v & ""
                P_Lbl2.Text = "No. of Batch In Stock: " & Val(VB) & ""
            End If
        End With

    End Function

    Public Function PartySeriesSelection(ByRef BillSeries As Object) As Object
        On Error GoTo 0
        Dim Rs As ADODB.Recordset
        Dim Sql As Object
        Dim Li As Object
        Dim RCount As Object
        Rs = New ADODB.Recordset
        ' Single quotes are doubled so the series name stays one SQL literal. Appending "" turns
        ' Nothing into an empty name.
        Sql = "SELECT districtno from billserieshqtrdetail where seriesname ='" & Replace(BillSeries & "", "'", "''") & "'"
        Rs.Open(Sql, G_Con, 3, -1)
        ' The result is a comma-separated list such as "4,7,12", or an empty string when the
        ' series has no districts.
        Li = ""
        RCount = 0
        ' Cursor type 3 is a static cursor, so RecordCount holds the real row count.
        RCount = Rs.RecordCount
        If RCount > 0 Then
            Rs.MoveFirst()
            Do While Not Rs.EOF
                If Li = "" Then
                    Li = (Rs.Fields("districtno").Value)
                Else
                    Li = (Li & "," & Rs.Fields("districtno").Value)
                End If
                Rs.MoveNext()
            Loop
            PartySeriesSelection = (Li)
            Rs.Close()
            Exit Function
        Else
            PartySeriesSelection = (Li)
            Rs.Close()
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' This returns 1 after resetting the grid to the series' companies. It returns 0 and leaves
    ''' the grid unchanged when the series has none.
    ''' </summary>
    Public Function ProDSeriesSelection(ByRef BillSeries As Object, ByRef P_ProdForm As Object) As Object
        On Error GoTo 0
        Dim Rs As ADODB.Recordset
        Dim Sql As Object
        Dim Li As Object
        Dim k As Object
        Dim k2 As Object
        Dim RCount As Object
        Rs = New ADODB.Recordset
        Sql = "SELECT companyno from billseriescompdetail where seriesname ='" & Replace(BillSeries & "", "'", "''") & "'"
        Rs.Open(Sql, G_Con, 3, -1)
        RCount = 0
        RCount = Rs.RecordCount
        If RCount > 0 Then
            Rs.MoveFirst()
            Do While Not Rs.EOF
                If Li = "" Then
                    Li = (Rs.Fields("companyno").Value)
                Else
                    Li = (Li & "," & Rs.Fields("companyno").Value)
                End If
                Rs.MoveNext()
            Loop
            Rs.Close()
            k = 0
            k2 = 0
            With P_ProdForm
                Sk_ResetSelectionWndUnv_BillSeries(k, k2, .MSHFlexGrid1, Li)
            End With
            ProDSeriesSelection = 1

            Exit Function
        Else
            Rs.Close()
            ProDSeriesSelection = 0

            Exit Function
        End If

    End Function

End Module
