Partial Public Class ReportEssNet
    Function PurchaseRemarksReport_g02022019(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        ' Any failing statement is skipped and the next one runs, so a bad field or query leaves
        ' cells empty instead of stopping the report.
        On Error Resume Next
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim F As Integer
        Dim L As Long
        Dim M1 As Integer
        Dim M As Integer
        Dim N As Long
        Dim D1 As Date, D2 As String
        Dim D3, D4 As String
        Dim H As Integer
        Dim w As Object
        Dim w1 As String
        Dim AccountSet As New ADODB.Connection
        AccountSet.Open(constring)
        
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim Rsreport As ADODB.Recordset
        Dim Rschartflow As ADODB.Recordset
        Dim Rlen As ADODB.Recordset
        Rsreport = New ADODB.Recordset
        Rschartflow = New ADODB.Recordset
        Rlen = New ADODB.Recordset
        Dim cltitle(8) As String
        Module1.cdt1 = cddt1
        Module1.cdt2 = cddt2
        If UseReportDateUniv = False Then
            With New ADODB.Recordset
                w1 = "SELECT yearfrom, yearto,prefix From company"
                .Open(w1, AccountSet, 3, -1)
                ' A midnight-only date equals the empty Date value, so it counts as no range
                ' chosen.
                If (IsDate(Module1.cdt1) = False Or CDate(Module1.cdt1) = CDate("12:00:00 AM") Or IsDate(Module1.cdt2) = False Or CDate(Module1.cdt2) = CDate("12:00:00 AM")) Then
                    Module1.cdt1 = CDate(.Fields("yearfrom").Value)
                    Module1.cdt1.AddDays(-1)
                    Module1.cdt2 = CDate(.Fields("yearto").Value)
                    Module1.cdt1.AddDays(+1)
                    D1 = CDate(.Fields("yearfrom").Value)
                    Module1.cdt1.AddDays(-1)
                Else
                    Module1.cdt1 = cddt1
                    Module1.cdt2 = cddt2
                End If
                .Close()
                ' A dialog result of 5 ends the function before any query or grid work.
                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then AccountSet.Close() : Exit Function
            End With
        ElseIf (IsDate(Module1.cdt1) = False Or CDate(Module1.cdt1) = CDate("12:00:00 AM") Or IsDate(Module1.cdt2) = False Or CDate(Module1.cdt2) = CDate("12:00:00 AM")) Then
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then AccountSet.Close() : Exit Function
        End If
        D3 = Format((Module1.cdt1), "MM/dd/yyyy")
        D4 = Format((Module1.cdt2), "MM/dd/yyyy")
        cddt1 = Module1.cdt1
        cddt2 = Module1.cdt2
        If Rsreport.State = 1 Then
            Rsreport.Close()
        End If
        ' Access date literals are built by reordering characters of each date's text form
        ' (positions 4-5, 1-2, 7-10), so this expects dd/MM/yyyy text; "25/03/2019" becomes
        ' #03-25-2019#.
        Rsreport.Open("select purchase.* from purchase where (sdate between #" & Mid((Module1.cdt1), 4, 2) & "-" & Mid((Module1.cdt1), 1, 2) & "-" & Mid((Module1.cdt1), 7, 4) & "# and #" & Mid((Module1.cdt2), 4, 2) & "-" & Mid((Module1.cdt2), 1, 2) & "-" & Mid((Module1.cdt2), 7, 4) & "# and message=1) order by [sdate],[pcode]", AccountSet, 3, -1)

        ' Three rows to start: the header, the first data row and one spare that later holds the
        ' total.
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.set_Cols(7)
        myform.MSHFlexGrid1.FixedCols = 0
        myform.MSHFlexGrid1.Fixedrows = 1

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "Purchase Report (Remarks Verification)"
        myform.Label3.Text = "Purchase Report (Remarks Verification) " & "From " & Format((Module1.cdt1), "dd/MM/yyyy") & " To " & Format((Module1.cdt2), "dd/MM/yyyy")
        myform.Show()

        cltitle(1) = "S.No."
        cltitle(2) = "S.Date"
        cltitle(3) = "Inv.No."
        cltitle(4) = "Inv.Date"
        cltitle(5) = "Company"
        cltitle(6) = "Amount"
        cltitle(7) = "Remarks"
        I = 0
        Do While I <= 6
            myform.MSHFlexGrid1.set_TextMatrix(0, I, cltitle(I + 1))
            I = I + 1
        Loop

        myform.MSHFlexGrid1.set_ColWidth(0, 1200)
        myform.MSHFlexGrid1.set_ColWidth(1, 1500)
        myform.MSHFlexGrid1.set_ColWidth(2, 1200)
        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColWidth(4, 3000)
        myform.MSHFlexGrid1.set_ColWidth(5, 1500)
        myform.MSHFlexGrid1.set_ColWidth(6, 3000)

        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        ' Only the amount column is right-aligned; the others use alignment 1.
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignment(6, 1)

        F = 1
        J = 0

        If Rsreport.RecordCount > 0 Then
            Rsreport.MoveFirst()
        End If
        Do While Rsreport.EOF = False

            H = Rsreport.AbsolutePosition
            L = H
            D2 = "Purchase Report (Remarks Verification) From : " & Format((Module1.cdt1), "dd/MM/yy") & " To " & Format((Module1.cdt2), "dd/MM/yy")

            ' The progress window opens on the first record; on later records a true status result
            ' stops the report early.
            If Val(L) = 1 Then
                M1 = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", D2)
            Else
                If (SK_ModGlobal.pmsProcessStatus(M1, "")) Then
                    Rsreport.Close()
                    If Rschartflow.State = 1 Then
                        Rschartflow.Close()
                    End If
                    AccountSet.Close()
                    Exit Function
                End If
            End If
            D4 = "Gathering Information....."
            myform.MSHFlexGrid1.set_TextMatrix(F, 0, Rsreport.Fields("sno").Value)
            myform.MSHFlexGrid1.set_TextMatrix(F, 1, (Format((Rsreport.Fields("sdate").Value), "dd/MM/yy")))
            myform.MSHFlexGrid1.set_TextMatrix(F, 2, Rsreport.Fields("invno").Value)
            myform.MSHFlexGrid1.set_TextMatrix(F, 3, (Format((Rsreport.Fields("invdate").Value), "dd/MM/yy")))
            D3 = Rsreport.Fields("pcode").Value
            ' The code is placed unquoted, so pcode must be numeric.
            w1 = "select * from party where pcode=" & D3
            If Rschartflow.State = 1 Then
                Rschartflow.Close()
            End If

            Rschartflow.Open(w1, AccountSet, 3, -1)

            If Rschartflow.RecordCount > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(F, 4, Rschartflow.Fields("pname").Value)
            Else
                ' A purchase with no matching party still gets a row, with a blank name.
                myform.MSHFlexGrid1.set_TextMatrix(F, 4, "  ")
            End If

            ' Two fixed decimals, e.g. 1234.5 shows as "1234.50".
            myform.MSHFlexGrid1.set_TextMatrix(F, 5, Format((Rsreport.Fields("gross").Value), "########0.00"))
            myform.MSHFlexGrid1.set_TextMatrix(F, 6, Rsreport.Fields("remarks").Value)

            F = F + 1
            J = J + 1
            ' Each record adds a row, so after n records Rows is n + 3.
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            Rsreport.MoveNext()
        Loop
        ' Skipping one row leaves a blank line and puts the total in the last row; with 2 records
        ' it lands in row 4 of 5.
        F = F + 1
        myform.MSHFlexGrid1.set_TextMatrix(F, 0, "Total")
        myform.MSHFlexGrid1.set_TextMatrix(F, 1, J)
        Rsreport.Close()
        SK_ModGlobal.pmsCloseProcess(M1)

        If AccountSet.State = 1 Then
            AccountSet.Close()
        End If
    End Function
 
End Class
