Imports RalbeNix.SK_ModGlobal
Partial Public Class ReportEssNet
    Public Sub K_Disp_ReportQUOTATIONB(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal sql1 As Object, ByVal S_MAN As Object, ByVal S_WISE As Boolean, ByVal PENDING As Object, ByVal Sql2 As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim i As Object
        Dim k As New clsPmsErrorLog
        Dim mcn1 As New ADODB.Connection
        mcn1.Open(constring)
        Dim arr_head() As String
        Dim sql As String, express As String, Tpname As String, Tcity As String
        Dim r1 As Integer, Cnt As Integer
        Dim sno As Double = 0, Stotal As Double = 0, Gtotal As Double = 0
        Dim Stot_Dis As Double = 0, Gtot_Dis As Double = 0
        Dim Stot_Tax As Double = 0, Gtot_Tax As Double = 0
        Dim Stot_cashdis As Double = 0, Gtot_cashdis As Double = 0
        Dim Stot_frg As Double = 0, Gtot_frg As Double = 0
        Dim stot_gross As Double = 0, Gtot_gross As Double = 0
        Dim grand As Double = 0
        Dim rs1 As New ADODB.Recordset
        Dim invno As String = Nothing
        myform.text = "|| Sale Report Pack-Challan-Sale, Quotation Bill Wise ||"
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
        myform.Label3.text = "Quotation Bill Wise, Pack-Challan-Sale From : " & Format$(cdt1, "dd/MM/yy") & " To " & Format$(cdt2, "dd/MM/yy")
        If letterformat = 0 Then
            myform.show()
        Else
            myform.hide()
        End If

        Dim i_ As Integer, v_ As Integer

        If sql1 = "" Then
            MsgBox("No Record Found ...!!!")
            mcn1.Close()
            Exit Sub
        End If

        If S_WISE Then
            Tpname = "party.pname AS PNAME ,party.city AS CITY,sman.pname as salesman"
            Tcity = ""
            express = "select quotation.*,"
            express = express & Tpname & Tcity
            express = express & " from (quotation LEFT JOIN party ON party.pcode=Quotation.pcode)left join party as sman on sman.pcode=Quotation.SALESPERSONNO where Quotation.SALESPERSONNO IN (" & S_MAN & ") AND quotation.pcode in("
            express = express & sql1
            express = express & ") and invdate between # "
            express = express & p_Dt1
            express = express & "# and # "
            express = express & p_Dt2
            express = express & "# " & Sql2
            express = express & " order by sman.pname,invno"
        Else
            Tpname = "party.pname AS PNAME ,party.city AS CITY"
            Tcity = ""
            express = "select quotation.*,"
            express = express & Tpname & Tcity
            express = express & " from quotation LEFT JOIN party ON party.pcode=Quotation.pcode where quotation.pcode in("
            express = express & sql1
            express = express & ") and invdate between # "
            express = express & p_Dt1
            express = express & "# and # "
            express = express & p_Dt2
            express = express & "# " & Sql2
            express = express & " order by invno"
        End If

        sql = express
        rs1 = Nothing
        rs1 = New ADODB.Recordset
        rs1.Open(sql, mcn1, 3)
        myform.MSHFlexGrid1.Rows = 1
        myform.MSHFlexGrid1.Cols = 1

        ReDim arr_head(11)
        arr_head(0) = "QUOTATION NO"
        arr_head(1) = "DATE"
        arr_head(2) = "PARTY / SALESMAN"
        arr_head(3) = "CITY"
        arr_head(4) = "AMT"
        arr_head(5) = "DISC"
        arr_head(6) = "TAX"
        arr_head(7) = "CASH DISC"
        arr_head(8) = "OTHER ADJ"
        arr_head(9) = "GROSS"
        arr_head(10) = "REMARKS"

        If sql <> "" Then
            With myform
                If rs1.RecordCount > 0 Then
                    rs1.MoveLast()
                    r1 = rs1.RecordCount
                    Cnt = rs1.Fields.Count

                    .MSHFlexGrid1.Rows = 2
                    .MSHFlexGrid1.Cols = UBound(arr_head)

                    .MSHFlexGrid1.FixedRows = 1

                    For i = 0 To UBound(arr_head) - 1
                        .MSHFlexGrid1.Row = 0
                        .MSHFlexGrid1.col = i
                        .MSHFlexGrid1.Text = arr_head(i)
                        .MSHFlexGrid1.ColWidth(i) = 1500
                        .MSHFlexGrid1.ColAlignment(i) = 7
                        .MSHFlexGrid1.ColAlignmentfixed(i) = 7
                    Next i

                    .MSHFlexGrid1.ColWidth(0) = 1600
                    .MSHFlexGrid1.ColAlignment(0) = 1
                    .MSHFlexGrid1.ColAlignmentfixed(0) = 1

                    .MSHFlexGrid1.ColWidth(1) = 1100
                    .MSHFlexGrid1.ColAlignment(1) = 1
                    .MSHFlexGrid1.ColAlignmentfixed(1) = 1

                    .MSHFlexGrid1.ColWidth(2) = 3500
                    .MSHFlexGrid1.ColAlignment(2) = 1
                    .MSHFlexGrid1.ColAlignmentfixed(2) = 1

                    .MSHFlexGrid1.ColWidth(3) = 1200
                    .MSHFlexGrid1.ColAlignment(3) = 1
                    .MSHFlexGrid1.ColAlignmentfixed(3) = 1

                    .MSHFlexGrid1.ColWidth(10) = 2500
                    .MSHFlexGrid1.ColAlignment(10) = 1
                    .MSHFlexGrid1.ColAlignmentfixed(10) = 1

                    rs1.MoveFirst()
                    i_ = 0
                    If S_WISE = True Then
                        i_ = 1
                    End If
                    Cnt = rs1.RecordCount

                    While Not rs1.EOF
                        If letterformat = 0 Then
                            r1 = rs1.AbsolutePosition
                            Cnt = r1
                            sql = " Quotation Bill Wise, Pack-Challan-Sale From : " & Format$(cdt1, "dd/MM/yy") & " To " & Format$(cdt2, "dd/MM/yy")
                            If Val(Cnt) = 1 Then
                                v_ = pmsSetProcess("Please Wait !!! Preparing Report.....", sql)
                            Else
                                If pmsProcessStatus(v_, sql) Then
                                    rs1.Close()
                                    mcn1.Close()
                                    Exit Sub
                                End If
                            End If
                        End If
                        If S_WISE = True Then
                            Dim S_SALESMAN As String
                            S_SALESMAN = rs1.Fields("salesman").Value
                            If S_SALESMAN <> invno Then
                                If sno > 1 Then
                                    i_ = i_ + 1
                                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                    With myform.mshflexgrid1
                                        .row = i_
                                        .col = 2
                                        .CellFontBold = True
                                        .TextMatrix(i_, 2) = "S Total : " & sno

                                        .row = i_
                                        .col = 4
                                        .CellFontBold = True
                                        .TextMatrix(i_, 4) = Format$(Stotal, "#######0.00")

                                        .row = i_
                                        .col = 5
                                        .CellFontBold = True
                                        .TextMatrix(i_, 5) = Format$(Stot_Dis, "#######0.00")

                                        .row = i_
                                        .col = 6
                                        .CellFontBold = True
                                        .TextMatrix(i_, 6) = Format$(Stot_Tax, "#######0.00")

                                        .row = i_
                                        .col = 7
                                        .CellFontBold = True
                                        .TextMatrix(i_, 7) = Format$(Stot_cashdis, "#######0.00")

                                        .row = i_
                                        .col = 8
                                        .CellFontBold = True
                                        .TextMatrix(i_, 8) = Format$(Stot_frg, "#######0.00")

                                        .row = i_
                                        .col = 9
                                        .CellFontBold = True
                                        .TextMatrix(i_, 9) = Format$(stot_gross, "#######0.00")
                                    End With
                                End If
                                sno = 0
                                Stotal = 0
                                Stot_Dis = 0
                                Stot_Tax = 0
                                Stot_cashdis = 0
                                Stot_frg = 0
                                stot_gross = 0

                                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                                i_ = i_ + 1
                                myform.mshflexgrid1.Row = i_
                                myform.mshflexgrid1.col = 2
                                myform.mshflexgrid1.CellBackColor = (Color.Yellow)
                                myform.mshflexgrid1.TextMatrix(i_, 2) = rs1.Fields("salesman").Value
                            End If
                            invno = rs1.Fields("salesman").Value
                        End If

                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        i_ = i_ + 1
                        myform.mshflexgrid1.TextMatrix(i_, 0) = rs1.Fields("invno").Value
                        myform.mshflexgrid1.TextMatrix(i_, 1) = Format$(CDate(rs1.Fields("invdate").Value), "dd/MM/yy")
                        myform.mshflexgrid1.TextMatrix(i_, 2) = rs1.Fields("pname").Value
                        If Not IsDBNull(rs1.Fields("city").Value) Then
                            myform.mshflexgrid1.TextMatrix(i_, 3) = rs1.Fields("city").Value
                        End If
                        myform.mshflexgrid1.TextMatrix(i_, 4) = Format$(rs1.Fields("total").Value, "#######0.00")
                        Gtotal = Gtotal + rs1.Fields("total").Value
                        Stotal = Stotal + rs1.Fields("total").Value
                        myform.mshflexgrid1.TextMatrix(i_, 5) = Format$(rs1.Fields("prodwisediscount").Value, "#######0.00")
                        Gtot_Dis = Gtot_Dis + rs1.Fields("prodwisediscount").Value
                        Stot_Dis = Stot_Dis + rs1.Fields("prodwisediscount").Value
                        myform.mshflexgrid1.TextMatrix(i_, 6) = Format$(rs1.Fields("prodwisetax").Value, "#######0.00")
                        Gtot_Tax = Gtot_Tax + rs1.Fields("prodwisetax").Value
                        Stot_Tax = Stot_Tax + rs1.Fields("prodwisetax").Value
                        myform.mshflexgrid1.TextMatrix(i_, 7) = Format$(rs1.Fields("cashdiscount").Value, "#######0.00")
                        Gtot_cashdis = Gtot_cashdis + rs1.Fields("cashdiscount").Value
                        Stot_cashdis = Stot_cashdis + rs1.Fields("cashdiscount").Value
                        myform.mshflexgrid1.TextMatrix(i_, 8) = Format$(rs1.Fields("frieght").Value, "#######0.00")
                        Gtot_frg = Gtot_frg + rs1.Fields("frieght").Value
                        Stot_frg = Stot_frg + rs1.Fields("frieght").Value
                        myform.mshflexgrid1.TextMatrix(i_, 9) = Format$(rs1.Fields("gross").Value, "#######0.00")
                        Gtot_gross = Gtot_gross + rs1.Fields("gross").Value
                        stot_gross = stot_gross + rs1.Fields("gross").Value
                        myform.mshflexgrid1.TextMatrix(i_, 10) = rs1.Fields("remarks").Value
                        grand = grand + 1
                        rs1.MoveNext()
                        sno = sno + 1
                    End While

                    If S_WISE Then
                        If sno > 1 Then
                            i_ = i_ + 1
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            With myform.mshflexgrid1
                                .row = i_
                                .col = 2
                                .CellFontBold = True
                                .TextMatrix(i_, 2) = "S Total : " & sno

                                .row = i_
                                .col = 4
                                .CellFontBold = True
                                .TextMatrix(i_, 4) = Format$(Stotal, "#######0.00")

                                .row = i_
                                .col = 5
                                .CellFontBold = True
                                .TextMatrix(i_, 5) = Format$(Stot_Dis, "#######0.00")

                                .row = i_
                                .col = 6
                                .CellFontBold = True
                                .TextMatrix(i_, 6) = Format$(Stot_Tax, "#######0.00")

                                .row = i_
                                .col = 7
                                .CellFontBold = True
                                .TextMatrix(i_, 7) = Format$(Stot_cashdis, "#######0.00")

                                .row = i_
                                .col = 8
                                .CellFontBold = True
                                .TextMatrix(i_, 8) = Format$(Stot_frg, "#######0.00")

                                .row = i_
                                .col = 9
                                .CellFontBold = True
                                .TextMatrix(i_, 9) = Format$(stot_gross, "#######0.00")
                            End With
                        End If
                    End If

                    i_ = i_ + 2
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
                    myform.mshflexgrid1.Row = i_
                    myform.mshflexgrid1.col = 4
                    myform.mshflexgrid1.CellBackColor = (Color.Yellow)
                    myform.mshflexgrid1.TextMatrix(i_, 4) = Format$(Gtotal, "#######0.00")
                    myform.mshflexgrid1.Row = i_
                    myform.mshflexgrid1.col = 5
                    myform.mshflexgrid1.CellBackColor = (Color.Yellow)
                    myform.mshflexgrid1.TextMatrix(i_, 5) = Format$(Gtot_Dis, "#######0.00")
                    myform.mshflexgrid1.Row = i_
                    myform.mshflexgrid1.col = 6
                    myform.mshflexgrid1.CellBackColor = (Color.Yellow)
                    myform.mshflexgrid1.TextMatrix(i_, 6) = Format$(Gtot_Tax, "#######0.00")

                    myform.mshflexgrid1.Row = i_
                    myform.mshflexgrid1.col = 7
                    myform.mshflexgrid1.CellBackColor = (Color.Yellow)
                    myform.mshflexgrid1.TextMatrix(i_, 7) = Format$(Gtot_cashdis, "#######0.00")

                    myform.mshflexgrid1.Row = i_
                    myform.mshflexgrid1.col = 8
                    myform.mshflexgrid1.CellBackColor = (Color.Yellow)
                    myform.mshflexgrid1.TextMatrix(i_, 8) = Format$(Gtot_frg, "#######0.00")
                    myform.mshflexgrid1.Row = i_
                    myform.mshflexgrid1.col = 9
                    myform.mshflexgrid1.CellBackColor = (Color.Yellow)
                    myform.mshflexgrid1.TextMatrix(i_, 9) = Format$(Gtot_gross, "#######0.00")

                    myform.mshflexgrid1.Row = i_
                    myform.mshflexgrid1.col = 2
                    myform.mshflexgrid1.CellBackColor = (Color.Yellow)
                    myform.mshflexgrid1.TextMatrix(i_, 2) = "Grand Total : " & grand

                    myform.MSHFlexGrid1.Row = 1
                    myform.MSHFlexGrid1.col = 1
                Else
                    With myform
                        Cnt = UBound(arr_head)
                        .MSHFlexGrid1.Rows = r1 + 1
                        .MSHFlexGrid1.Cols = UBound(arr_head)

                        .MSHFlexGrid1.FixedRows = 1

                        For i = 0 To UBound(arr_head) - 1
                            .MSHFlexGrid1.Row = 0
                            .MSHFlexGrid1.col = i
                            .MSHFlexGrid1.Text = arr_head(i)
                            .MSHFlexGrid1.ColWidth(i) = 1500
                        Next
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        .MSHFlexGrid1.FixedRows = 1

                        .MSHFlexGrid1.Row = 1
                        .MSHFlexGrid1.col = 1
                        .MSHFlexGrid1.Focus()
                    End With
                End If

                Call pmsCloseProcess(v_)
                Call WriteUserlog(myform.Text(), Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
            End With

            If Not IsNothing(rs1) Then
                If rs1.State = 1 Then
                    rs1.Close()
                End If
                rs1 = Nothing
            End If
        End If

        mcn1.Close()
        rs1 = Nothing
        GC.Collect()

    End Sub
End Class
