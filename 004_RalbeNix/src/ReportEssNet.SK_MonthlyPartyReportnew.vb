Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet
    Public Function SK_MonthlyPartyReportnew(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal count As Integer, ByVal p_tprod As String, ByVal p_tprod4 As String, ByVal P_Date1 As String, ByVal P_Date2 As String, ByVal rcnt As Double, ByVal p_month As String, ByVal P_RTYPE As Object, ByVal h_cdt1 As Object, ByVal P_FR As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next
        Dim form1, beg, p_dt1_Str, p_dt2_Str As Object
        Dim rs As ADODB.Recordset
        Dim Rs1 As ADODB.Recordset
        Dim con As ADODB.Connection
        Dim SQL, Sql1, SQLN, SQLN1 As Object
        Dim str1 As String
        Dim s, its, I_Value, Vlcnt, vSplit, lastdt, F_Total, F_In As Object
        Dim I_Total1 As Double
        Dim wait As Integer
        Dim RecPos, WaitSet As Object
        Dim LsPcode, LsPcode1, LsProduct, LsProduct1 As Object
        Dim Lcnt, Lflag, TotalCount, F_Col As Object
        Dim Lsgrp, Lsgrp1, Tot_Qty, Tot_Free, GrpTotal, GrpFree As Object
        Dim TotQty, TotFree, TotAmt As Object
        Dim [Ctype], LsType, Svf_Qty, Svf_Free, Svf_Total As Object
        Dim J_Qty, J_Free, RecCount2 As Object
        Dim GrpAmt As Double
        Dim gflag, G As Object
        Dim pmsfileutility As New clsPmsErrorLog

        beg = p_tprod
        form1 = myform
        p_dt1_Str = Microsoft.VisualBasic.Mid(p_Dt1, 4, 2) & "/" & Microsoft.VisualBasic.Mid(p_Dt1, 1, 2) & "/" & Microsoft.VisualBasic.Mid(p_Dt1, 9, 2)
        p_dt2_Str = Microsoft.VisualBasic.Mid(p_Dt2, 4, 2) & "/" & Microsoft.VisualBasic.Mid(p_Dt2, 1, 2) & "/" & Microsoft.VisualBasic.Mid(p_Dt2, 9, 2)
        rs = New ADODB.Recordset
        Rs1 = New ADODB.Recordset
        con = New ADODB.Connection
        con.Open(constring)
        Dim TEMP(s), Txt(s), Txt1(s), Txt2(s), Txt3(s), Txt4(s)
        form1.MSHFlexGrid1.Rows = 2
        form1.MSHFlexGrid1.SET_Cols(3)
        form1.MSHFlexGrid1.SET_TextMatrix(0, 0, "PARTY / PRODUCT NAME")
        form1.MSHFlexGrid1.SET_ColWidth(0, 3500)
        form1.MSHFlexGrid1.SET_ColAlignment(0, 1)
        form1.MSHFlexGrid1.SET_ColAlignmentFixed(0, 1)
        form1.MSHFlexGrid1.SET_TextMatrix(0, 1, "GROUP")
        form1.MSHFlexGrid1.SET_ColWidth(1, 1500)
        form1.MSHFlexGrid1.SET_ColAlignment(1, 1)
        form1.MSHFlexGrid1.SET_ColAlignmentFixed(1, 1)
        form1.MSHFlexGrid1.SET_TextMatrix(0, 2, "COMPANY")
        form1.MSHFlexGrid1.SET_ColWidth(2, 2000)
        form1.MSHFlexGrid1.SET_ColAlignment(2, 1)
        form1.MSHFlexGrid1.SET_ColAlignmentFixed(2, 1)
        SQL = "SELECT '0' As Type, party.pname As Party, product.pname As Product," & " product.groupname As Grp, '' As Smonth, Sum(saledetail.quantity) AS Qty," & " Sum(saledetail.freequantity) AS Free," & " Sum(Saledetail.Quantity*Saledetail.Rate-saledetail.discount) AS Amount" & " ,partycomp.pname AS company1" & " FROM (((sale INNER JOIN saledetail ON sale.invno = saledetail.invno)" & " INNER JOIN party ON sale.pcode = party.pcode)" & " INNER JOIN product ON saledetail.pno1 = product.pno1) LEFT JOIN party AS partycomp ON partycomp.pcode=product.company" & " Where Val(Party.Pcode) = '0' And Val(Product.Pno1) = '0' and partycomp.pname in ( " & p_tprod4 & " )" & " GROUP BY party.pname, product.pname, product.groupname ,partycomp.pname"
        Sql1 = "SELECT '0' As Type, party.pname As Party, product.pname As Product," & " product.groupname As Grp,'' As Smonth, Sum(Transferoutdetail.quantity) AS Qty," & " Sum(Transferoutdetail.freequantity) AS Free," & " Sum(Transferoutdetail.Quantity*Transferoutdetail.Rate-Transferoutdetail.discount) AS Amount" & " ,partycomp.pname AS company1" & " FROM (((Transferout INNER JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno)" & " INNER JOIN party ON Transferout.pcode = party.pcode)" & " INNER JOIN product ON Transferoutdetail.pno1 = product.pno1 ) LEFT JOIN party AS partycomp ON partycomp.pcode=product.company" & " Where Val(Party.Pcode) = '0' And Val(Product.Pno1) = '0'and partycomp.pname in ( " & p_tprod4 & " )" & " GROUP BY party.pname, product.pname, product.groupname ,partycomp.pname"
        Vlcnt = 0
        I_Value = 1
        s = rcnt - 1
        p_month = p_month & ","
        vSplit = VB.Split(p_month, ",")
        lastdt = UBound(vSplit)
        For its = 0 To lastdt - 1
            p_month = vSplit(its)
            Vlcnt = Vlcnt + 1
            F_Total = form1.MSHFlexGrid1.GET_Cols
            form1.MSHFlexGrid1.SET_Cols(F_Total + 2)
            form1.MSHFlexGrid1.SET_ColWidth(F_Total, 1220)
            form1.MSHFlexGrid1.SET_ColAlignment(F_Total, 7)
            form1.MSHFlexGrid1.SET_ColAlignmentFixed(F_Total, 7)
            form1.MSHFlexGrid1.SET_TextMatrix(0, F_Total, UCase(p_month) & "(Q)")
            form1.MSHFlexGrid1.SET_ColData(F_Total, I_Value)
            form1.MSHFlexGrid1.SET_ColHeaderCaption(0, F_Total, "0.0,0.0")
            form1.MSHFlexGrid1.SET_ColHeaderCaption(1, F_Total, "0.0,0.0")
            form1.MSHFlexGrid1.SET_ColWidth(F_Total + 1, 1500)
            form1.MSHFlexGrid1.SET_ColAlignment(F_Total + 1, 7)
            form1.MSHFlexGrid1.SET_ColAlignmentFixed(F_Total + 1, 7)
            form1.MSHFlexGrid1.SET_TextMatrix(0, F_Total + 1, "AMT")
            form1.MSHFlexGrid1.SET_ColHeaderCaption(0, F_Total + 1, "0")
            form1.MSHFlexGrid1.SET_ColHeaderCaption(1, F_Total + 1, "0")
            SQLN = "SELECT '" & I_Value & "' As Type, party.pname As Party," & " product.pname As Product," & " product.groupname As Grp, '" & p_month & "' As Smonth," & " Sum(saledetail.quantity) AS Qty," & " Sum(saledetail.freequantity) AS Free," & " Sum(Saledetail.Quantity*Saledetail.Rate-saledetail.discount) AS Amount" & " ,partycomp.pname AS company1" & " FROM (((sale INNER JOIN saledetail ON sale.invno = saledetail.invno)" & " INNER JOIN party ON sale.pcode = party.pcode)" & " INNER JOIN product ON saledetail.pno1 = product.pno1) LEFT JOIN party AS partycomp ON partycomp.pcode=product.company" & " Where Format(Sale.Invdate,'MMM YY') = '" & p_month & "' And Ltrim(rtrim(Party.Pcode)) In (" & beg & ")" & "and partycomp.pname in ( " & p_tprod4 & " )" & " GROUP BY party.pname, product.pname, product.groupname,partycomp.pname"
            SQLN1 = "SELECT '" & I_Value & "' As Type, party.pname As Party," & " product.pname As Product," & " product.groupname As Grp, '" & p_month & "' As Smonth," & " Sum(Transferoutdetail.quantity) AS Qty," & " Sum(Transferoutdetail.freequantity) AS Free," & " Sum(Transferoutdetail.Quantity*Transferoutdetail.Rate-Transferoutdetail.discount) AS Amount" & ",partycomp.pname AS company1" & " FROM (((Transferout INNER JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno)" & " INNER JOIN party ON Transferout.pcode = party.pcode)" & " INNER JOIN product ON Transferoutdetail.pno1 = product.pno1) LEFT JOIN party AS partycomp ON partycomp.pcode=product.company" & " Where Format(Transferout.Invdate,'MMM YY') = '" & p_month & "' And Ltrim(rtrim(Party.Pcode)) In (" & beg & ")" & " and partycomp.pname in ( " & p_tprod4 & " )" & " GROUP BY party.pname, product.pname, product.groupname,partycomp.pname"
            SQL = "" & SQL & " UNION " & SQLN & ""
            Sql1 = "" & Sql1 & " UNION " & SQLN1 & ""
            I_Value = I_Value + 1
        Next
        F_Total = form1.MSHFlexGrid1.get_Cols
        form1.MSHFlexGrid1.set_Cols(F_Total + 3)
        form1.MSHFlexGrid1.SET_TextMatrix(0, F_Total, "TOTAL(Q)")
        form1.MSHFlexGrid1.SET_ColWidth(F_Total, 1500)
        form1.MSHFlexGrid1.SET_ColAlignment(F_Total, 7)
        form1.MSHFlexGrid1.SET_ColAlignmentFixed(F_Total, 7)
        form1.MSHFlexGrid1.SET_ColHeaderCaption(0, F_Total, "0.0,0.0")
        form1.MSHFlexGrid1.SET_ColHeaderCaption(1, F_Total, "0.0,0.0")
        form1.MSHFlexGrid1.SET_TextMatrix(0, F_Total + 1, "TOTAL(AMT)")
        form1.MSHFlexGrid1.SET_ColWidth(F_Total + 1, 1500)
        form1.MSHFlexGrid1.SET_ColAlignment(F_Total + 1, 7)
        form1.MSHFlexGrid1.SET_ColAlignmentFixed(F_Total + 1, 7)
        form1.MSHFlexGrid1.SET_ColHeaderCaption(0, F_Total + 1, "0")
        form1.MSHFlexGrid1.SET_ColHeaderCaption(1, F_Total + 1, "0")
        form1.MSHFlexGrid1.SET_TextMatrix(0, F_Total + 2, "AVG(Q)")
        form1.MSHFlexGrid1.SET_ColWidth(F_Total + 2, 1500)
        form1.MSHFlexGrid1.SET_ColAlignment(F_Total + 2, 7)
        form1.MSHFlexGrid1.SET_ColAlignmentFixed(F_Total + 2, 7)
        form1.MSHFlexGrid1.SET_ColHeaderCaption(0, F_Total + 2, "0")
        form1.MSHFlexGrid1.SET_ColHeaderCaption(1, F_Total + 2, "0")
        F_In = form1.MSHFlexGrid1.get_Cols - 1
        If P_RTYPE = 1 Then
            str1 = "" & SQL & " Order By Party,Grp,Product,Type"
        ElseIf P_RTYPE = 2 Then
            str1 = "" & SQL & " Order By Party,Grp,Product,Type"
        ElseIf P_RTYPE = 3 Then
            str1 = "" & SQL & " Union " & Sql1 & " Order By Party,Grp,Product,Type"
        End If
        rs.Open(str1, con, ADODB.CursorTypeEnum.adOpenStatic)
        s = rs.RecordCount
        If s > 0 Then
            Dim RecCount As Long = rs.RecordCount
            Dim RecCount1 As Long
            Do While Not rs.EOF
                If letterformat = 0 Then
                    RecPos = rs.AbsolutePosition
                    RecCount1 = RecPos
                    WaitSet = "Company/Product Wise Debit Register" & cdt1 & " To " & cdt2
                    If Val(RecCount1) = 1 Then
                        wait = pmsSetProcess("Please Wait !!! Preparing Report.....", WaitSet)
                    ElseIf pmsProcessStatus(wait, "") Then
                        Exit Function
                    End If
                End If
                LsPcode1 = rs.Fields("Party").Value
                If LsPcode1 <> LsPcode Then
                    If Lcnt > 1 Then
                        Lflag = form1.MSHFlexGrid1.Rows
                        form1.MSHFlexGrid1.Rows = Lflag + 1
                        form1.MSHFlexGrid1.SET_TextMatrix(Lflag, 0, "TOTAL")
                        Vlcnt = 1
                        For its = 3 To form1.MSHFlexGrid1.GET_Cols - 1
                            If Vlcnt = 1 Then
                                Lsgrp = VB.Split(form1.MSHFlexGrid1.GET_ColHeaderCaption(0, its), ",")
                                Tot_Qty = Val(Lsgrp(0))
                                Tot_Free = Val(Lsgrp(1))
                                Vlcnt = 0
                                If P_FR = 1 Then
                                    If Val(Tot_Free) > 0 Then
                                        form1.MSHFlexGrid1.SET_TextMatrix(Lflag, its, Val(Tot_Qty) & "+" & Val(Tot_Free))
                                    Else
                                        form1.MSHFlexGrid1.SET_TextMatrix(Lflag, its, Val(Tot_Qty))
                                    End If
                                Else
                                    form1.MSHFlexGrid1.SET_TextMatrix(Lflag, its, Val(Tot_Qty))
                                End If
                            Else
                                form1.MSHFlexGrid1.SET_TextMatrix(Lflag, its, Format(Val(form1.MSHFlexGrid1.GET_ColHeaderCaption(0, its)), "########0.00"))
                                Vlcnt = 1
                            End If
                        Next
                    End If
                    If Lcnt > 0 Then
                        Lflag = form1.MSHFlexGrid1.Rows
                        form1.MSHFlexGrid1.Rows = Lflag + 1
                    End If
                    Lflag = form1.MSHFlexGrid1.Rows
                    form1.MSHFlexGrid1.Rows = Lflag + 1
                    form1.MSHFlexGrid1.SET_TextMatrix(Lflag, 0, rs.Fields("Party").Value)
                    form1.MSHFlexGrid1.Row = Lflag
                    form1.MSHFlexGrid1.col = 0
                    form1.MSHFlexGrid1.CellBackColor = Color.Yellow
                    Vlcnt = 1
                    For its = 3 To form1.MSHFlexGrid1.GET_Cols - 1
                        form1.MSHFlexGrid1.SET_ColHeaderCaption(0, its, "0,0")
                    Next
                    Lcnt = 0
                    LsProduct = ""
                    TotalCount = TotalCount + 1
                End If
                LsPcode = rs.Fields("Party").Value
                LsProduct1 = rs.Fields("Product").Value
                If LsProduct1 <> LsProduct Then
                    Lflag = form1.MSHFlexGrid1.Rows
                    form1.MSHFlexGrid1.Rows = Lflag + 1
                    form1.MSHFlexGrid1.SET_TextMatrix(Lflag, 0, rs.Fields("Product").Value)
                    form1.MSHFlexGrid1.SET_TextMatrix(Lflag, 1, rs.Fields("Grp").Value)
                    form1.MSHFlexGrid1.SET_TextMatrix(Lflag, 2, rs.Fields("company1").Value)
                    TotQty = 0
                    TotFree = 0
                    TotAmt = 0
                    LsType = ""
                    Lcnt = Lcnt + 1
                    Vlcnt = 1
                    For its = 3 To form1.MSHFlexGrid1.GET_Cols - 1
                        If Vlcnt = 1 Then
                            form1.MSHFlexGrid1.SET_TextMatrix(Lflag, its, "0")
                        End If
                        If Vlcnt = 0 Then
                            form1.MSHFlexGrid1.SET_TextMatrix(Lflag, its, "0.0")
                        End If
                        If Vlcnt = 1 Then
                            Vlcnt = 0
                        ElseIf Vlcnt = 0 Then
                            Vlcnt = 1
                        End If
                    Next
                End If
                LsProduct = rs.Fields("Product").Value
                [Ctype] = rs.Fields("Type").Value
                If Val([Ctype]) <> Val(LsType) Then
                    Svf_Qty = 0
                    Svf_Free = 0
                    Svf_Total = 0
                End If
                LsType = [Ctype]
                If IsDBNull(rs.Fields("Type").Value) = False Then
                    I_Value = Val(rs.Fields("Type").Value)
                Else
                    I_Value = 0
                End If
                If IsDBNull(rs.Fields("Qty").Value) = False Then
                    J_Qty = rs.Fields("Qty").Value
                Else
                    J_Qty = 0
                End If
                If IsDBNull(rs.Fields("Free").Value) = False Then
                    J_Free = Val(rs.Fields("Free").Value)
                Else
                    J_Free = 0
                End If
                If IsDBNull(rs.Fields("Amount").Value) = False Then
                    GrpAmt = Val(rs.Fields("Amount").Value)
                Else
                    GrpAmt = 0
                End If
                Svf_Qty = Val(Svf_Qty) + Val(J_Qty)
                Svf_Free = Val(Svf_Free) + Val(J_Free)
                Svf_Total = Val(Svf_Total) + Val(GrpAmt)
                TotQty = Val(TotQty) + Val(J_Qty)
                TotFree = Val(TotFree) + Val(J_Free)
                TotAmt = Val(TotAmt) + Val(GrpAmt)
                For its = 3 To form1.MSHFlexGrid1.GET_Cols - 1
                    RecCount2 = form1.MSHFlexGrid1.GET_ColData(its)
                    If Val(I_Value) = Val(RecCount2) Then
                        F_Col = its
                        Exit For
                    End If
                Next
                If P_FR = 1 Then
                    If Val(Svf_Free) > 0 Then
                        form1.MSHFlexGrid1.SET_TextMatrix(Lflag, F_Col, Val(Svf_Qty) & "+" & Val(Svf_Free))
                    Else
                        form1.MSHFlexGrid1.SET_TextMatrix(Lflag, F_Col, Val(Svf_Qty))
                    End If
                Else
                    form1.MSHFlexGrid1.SET_TextMatrix(Lflag, F_Col, Val(Svf_Qty))
                End If
                form1.MSHFlexGrid1.SET_TextMatrix(Lflag, F_Col + 1, Format(Val(Svf_Total), "########0.00"))
                'Keep Total of all Coloum
                Lsgrp = VB.Split(form1.MSHFlexGrid1.GET_ColHeaderCaption(0, F_Col), ",")
                Tot_Qty = Val(Lsgrp(0))
                Tot_Free = Val(Lsgrp(1))
                Tot_Qty = Val(Tot_Qty) + Val(J_Qty)
                Tot_Free = Val(Tot_Free) + Val(J_Free)
                form1.MSHFlexGrid1.SET_ColHeaderCaption(0, F_Col, Val(Tot_Qty) & "," & Val(Tot_Free))
                Lsgrp1 = VB.Split(form1.MSHFlexGrid1.GET_ColHeaderCaption(1, F_Col), ",")
                GrpTotal = Val(Lsgrp1(0))
                GrpFree = Val(Lsgrp1(1))
                GrpTotal = Val(GrpTotal) + Val(J_Qty)
                GrpFree = Val(GrpFree) + Val(J_Free)
                form1.MSHFlexGrid1.SET_ColHeaderCaption(1, F_Col, Val(GrpTotal) & "," & Val(GrpFree))
                form1.MSHFlexGrid1.SET_ColHeaderCaption(0, F_Col + 1, Val(form1.MSHFlexGrid1.GET_ColHeaderCaption(0, F_Col + 1)) + Val(GrpAmt))
                form1.MSHFlexGrid1.SET_ColHeaderCaption(1, F_Col + 1, Val(form1.MSHFlexGrid1.GET_ColHeaderCaption(1, F_Col + 1)) + Val(GrpAmt))
                F_Col = form1.MSHFlexGrid1.get_Cols - 3
                If P_FR = 1 Then
                    If Val(TotFree) > 0 Then
                        form1.MSHFlexGrid1.SET_TextMatrix(Lflag, F_Col, Val(TotQty) & "+" & Val(TotFree))
                    Else
                        form1.MSHFlexGrid1.SET_TextMatrix(Lflag, F_Col, Val(TotQty))
                    End If
                Else
                    form1.MSHFlexGrid1.SET_TextMatrix(Lflag, F_Col, Val(TotQty))
                End If
                form1.MSHFlexGrid1.SET_TextMatrix(Lflag, F_Col + 1, Format(Val(TotAmt), "########0.00"))
                If count > 0 Then
                    form1.MSHFlexGrid1.SET_TextMatrix(Lflag, F_In, Val(form1.MSHFlexGrid1.GET_TextMatrix(Lflag, F_In - 2)) / count)
                End If
                Lsgrp = VB.Split(form1.MSHFlexGrid1.GET_ColHeaderCaption(0, F_Col), ",")
                Tot_Qty = Val(Lsgrp(0))
                Tot_Free = Val(Lsgrp(1))
                Tot_Qty = Val(Tot_Qty) + Val(J_Qty)
                Tot_Free = Val(Tot_Free) + Val(J_Free)
                form1.MSHFlexGrid1.SET_ColHeaderCaption(0, F_Col, Val(Tot_Qty) & "," & Val(Tot_Free))
                Lsgrp1 = VB.Split(form1.MSHFlexGrid1.GET_ColHeaderCaption(1, F_Col), ",")
                GrpTotal = Val(Lsgrp1(0))
                GrpFree = Val(Lsgrp1(1))
                GrpTotal = Val(GrpTotal) + Val(J_Qty)
                GrpFree = Val(GrpFree) + Val(J_Free)
                form1.MSHFlexGrid1.SET_ColHeaderCaption(1, F_Col, Val(GrpTotal) & "," & Val(GrpFree))
                form1.MSHFlexGrid1.SET_ColHeaderCaption(0, F_Col + 1, Val(form1.MSHFlexGrid1.GET_ColHeaderCaption(0, F_Col + 1)) + Val(GrpAmt))
                form1.MSHFlexGrid1.SET_ColHeaderCaption(1, F_Col + 1, Val(form1.MSHFlexGrid1.GET_ColHeaderCaption(1, F_Col + 1)) + Val(GrpAmt))
                rs.MoveNext()
            Loop
            If Lcnt > 1 Then
                Lflag = form1.MSHFlexGrid1.Rows
                form1.MSHFlexGrid1.Rows = Lflag + 1
                form1.MSHFlexGrid1.SET_TextMatrix(Lflag, 0, "TOTAL")
                Vlcnt = 1
                For its = 3 To form1.MSHFlexGrid1.GET_Cols - 1
                    If Vlcnt = 1 Then
                        Lsgrp = VB.Split(form1.MSHFlexGrid1.GET_ColHeaderCaption(0, its), ",")
                        Tot_Qty = Val(Lsgrp(0))
                        Tot_Free = Val(Lsgrp(1))
                        Vlcnt = 0
                        If P_FR = 1 Then
                            If Val(Tot_Free) > 0 Then
                                form1.MSHFlexGrid1.SET_TextMatrix(Lflag, its, Val(Tot_Qty) & "+" & Val(Tot_Free))
                            Else
                                form1.MSHFlexGrid1.SET_TextMatrix(Lflag, its, Val(Tot_Qty))
                            End If
                        Else
                            form1.MSHFlexGrid1.SET_TextMatrix(Lflag, its, Val(Tot_Qty))
                        End If
                    Else
                        form1.MSHFlexGrid1.SET_TextMatrix(Lflag, its, Format(Val(form1.MSHFlexGrid1.GET_ColHeaderCaption(0, its)), "########0.00"))
                        Vlcnt = 1
                    End If
                Next
            End If
            If Lcnt > 0 Then
                Lflag = form1.MSHFlexGrid1.Rows
                form1.MSHFlexGrid1.Rows = Lflag + 1
            End If
            If TotalCount > 1 Then
                Lflag = form1.MSHFlexGrid1.Rows
                form1.MSHFlexGrid1.Rows = Lflag + 1
                Lflag = form1.MSHFlexGrid1.Rows
                form1.MSHFlexGrid1.Rows = Lflag + 1
                form1.MSHFlexGrid1.SET_TextMatrix(Lflag, 0, "G TOTAL")
                Vlcnt = 1
                form1.MSHFlexGrid1.Row = Lflag
                form1.MSHFlexGrid1.col = 0
                form1.MSHFlexGrid1.CellBackColor = Color.Yellow
                For its = 3 To form1.MSHFlexGrid1.GET_Cols - 1
                    form1.MSHFlexGrid1.Row = Lflag
                    form1.MSHFlexGrid1.col = its
                    form1.MSHFlexGrid1.CellBackColor = Color.Yellow
                    If Vlcnt = 1 Then
                        Lsgrp = VB.Split(form1.MSHFlexGrid1.GET_ColHeaderCaption(1, its), ",")
                        Tot_Qty = Val(Lsgrp(0))
                        Tot_Free = Val(Lsgrp(1))
                        Vlcnt = 0
                        If P_FR = 1 Then
                            If Val(Tot_Free) > 0 Then
                                form1.MSHFlexGrid1.SET_TextMatrix(Lflag, its, Val(Tot_Qty) & "+" & Val(Tot_Free))
                            Else
                                form1.MSHFlexGrid1.SET_TextMatrix(Lflag, its, Val(Tot_Qty))
                            End If
                        Else
                            form1.MSHFlexGrid1.SET_TextMatrix(Lflag, its, Val(Tot_Qty))
                        End If
                    Else
                        form1.MSHFlexGrid1.SET_TextMatrix(Lflag, its, Format(Val(form1.MSHFlexGrid1.GET_ColHeaderCaption(1, its)), "########0.00"))
                        Vlcnt = 1
                    End If
                Next
            End If
            pmsCloseProcess(wait)
        End If
        gflag = form1.MSHFlexGrid1.Rows
        G = 0
        While G <= gflag - 1
            If UCase(LTrim(RTrim(form1.MSHFlexGrid1.GET_TextMatrix(G, 0)))) = "TOTAL" Then
                form1.MSHFlexGrid1.SET_TextMatrix(G, F_In, Format(I_Total1, "########0.00"))
                I_Total1 = 0
            ElseIf LTrim(RTrim(form1.MSHFlexGrid1.GET_TextMatrix(G, 0))) = "" Then
                I_Total1 = 0
            Else
                I_Total1 = I_Total1 + Val(form1.MSHFlexGrid1.GET_TextMatrix(G, F_In))
            End If
            G = G + 1
        End While
        rs.Close()
        con.Close()
        form1.text = "Sale Report Monthly Party Product Wise"
        If h_cdt1 = cdt1 Then
            form1.Label3.Font = New Font(form1.Label3.Font.name.ToString(), CSng(form1.Label3.Font.size), FontStyle.Bold)
            form1.Label3.text = "Sale Report Monthly Party Product Wise From " & Format(cdt1, "dd/MM/yyyy") & " To " + p_dt2_Str
        Else
            form1.Label3.Font = New Font(form1.Label3.Font.name.ToString(), CSng(form1.Label3.Font.size), FontStyle.Bold)
            form1.Label3.text = "Sale Report Monthly Party Product Wise From " + p_dt1_Str + " To " + p_dt2_Str
        End If
        form1.MSHFlexGrid1.Rows = form1.MSHFlexGrid1.Rows + 1
        form1.MSHFlexGrid1.FixedRows = 1
        form1.MSHFlexGrid1.Row = 1
        form1.MSHFlexGrid1.col = 1
        If letterformat = 0 Then
            form1.Show()
        Else
            form1.Hide()
        End If
        WriteUserlog(form1.Text, Mid(form1.Label3.Text, 1, 200), constring, LoginOperator)
        If con.State = 1 Then
            con.Close()
        End If
        form1 = Nothing
    End Function

End Class
