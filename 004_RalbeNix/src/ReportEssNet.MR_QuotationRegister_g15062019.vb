Imports System.Drawing

Partial Public Class ReportEssNet
    Public Sub MR_QuotationRegister_g15062019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal G_TPROD1 As String, ByVal G_TPROD2 As String, ByVal P_TPROD7 As String, ByVal P_TPROD8 As String, ByVal P_TPROD9 As String, ByVal chkval As Boolean, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim S2PS As Object, iPrCol As Integer, iStCol As Integer, jDis_Newgrid_qty As Integer, jFree As Object, k_Newgrid_qty As Object, MCount_Newgrid_qty As Object
        Dim UCess As Object
        Dim cnt As Long
        Dim kRow11 As Object, jCcode1 As Object, kCcode1 As Object, kqty1 As Object
        Dim krow As Integer, RCnt As Long, jRow As Object
        Dim DS As String
        Dim vcomp As Object
        Dim vRemarks As Object
        Dim CN As New ADODB.Connection
        CN.Open(constring)
        Dim rs1 As New ADODB.Recordset
        Dim rsT As New ADODB.Recordset
        Dim FrmProcessCnt1 As Integer
        Dim RepCol As Integer
        Dim T2 As String, str As String
        Dim SearchStr As String
        myform.text = "Quotaion Register "
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.text = " Quotaion Register From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        vcomp = myform
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        With vcomp
            .MSHFlexGrid1.set_Cols(11)
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.FixedRows = 1
        End With
        With vcomp
            iPrCol = 0
            .MSHFlexGrid1.set_TextMatrix(0, iPrCol, "QR NO")
            iPrCol = iPrCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, iPrCol, "QR DATE")
            iPrCol = iPrCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, iPrCol, "SRO NO")
            iPrCol = iPrCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, iPrCol, "SRO DATE")
            iPrCol = iPrCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, iPrCol, "MRO NO")
            iPrCol = iPrCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, iPrCol, "MRO DATE")
            iPrCol = iPrCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, iPrCol, "PARTY")
            iPrCol = iPrCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, iPrCol, "PRODUCT")
            iPrCol = iPrCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, iPrCol, "QTY")
            iPrCol = iPrCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, iPrCol, "GROSS")
            iPrCol = iPrCol + 1
            .MSHFlexGrid1.set_TextMatrix(0, iPrCol, "REMARKS")

            iPrCol = iPrCol + 1
            iStCol = 0

            .MSHFlexGrid1.set_ColAlignmentFixed(iStCol, 1)
            .MSHFlexGrid1.set_ColWidth(iStCol, 1000)
            .MSHFlexGrid1.set_ColAlignment(iStCol, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(iStCol, 1)
            iStCol = iStCol + 1
            .MSHFlexGrid1.set_ColWidth(iStCol, 1300)
            .MSHFlexGrid1.set_ColAlignment(iStCol, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(iStCol, 1)

            iStCol = iStCol + 1
            .MSHFlexGrid1.set_ColWidth(iStCol, 1000) '
            .MSHFlexGrid1.set_ColAlignment(iStCol, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(iStCol, 1)

            iStCol = iStCol + 1
            .MSHFlexGrid1.set_ColWidth(iStCol, 1300) '
            .MSHFlexGrid1.set_ColAlignment(iStCol, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(iStCol, 1)

            iStCol = iStCol + 1
            .MSHFlexGrid1.set_ColWidth(iStCol, 1000) '
            .MSHFlexGrid1.set_ColAlignment(iStCol, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(iStCol, 1)
            iStCol = iStCol + 1
            .MSHFlexGrid1.set_ColWidth(iStCol, 1300) '
            .MSHFlexGrid1.set_ColAlignment(iStCol, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(iStCol, 1)

            iStCol = iStCol + 1
            .MSHFlexGrid1.set_ColWidth(iStCol, 2500) '
            .MSHFlexGrid1.set_ColAlignment(iStCol, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(iStCol, 1)

            iStCol = iStCol + 1
            .MSHFlexGrid1.set_ColWidth(iStCol, 2800) '
            .MSHFlexGrid1.set_ColAlignment(iStCol, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(iStCol, 1)

            iStCol = iStCol + 1
            .MSHFlexGrid1.set_ColWidth(iStCol, 1300) '
            .MSHFlexGrid1.set_ColAlignment(iStCol, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(iStCol, 7)

            iStCol = iStCol + 1
            .MSHFlexGrid1.set_ColWidth(iStCol, 1300) '
            .MSHFlexGrid1.set_ColAlignment(iStCol, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(iStCol, 7)

            iStCol = iStCol + 1
            .MSHFlexGrid1.set_ColWidth(iStCol, 2000) '
            .MSHFlexGrid1.set_ColAlignment(iStCol, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(iStCol, 1)
            iStCol = iStCol + 1
        End With

        SearchStr = " Select Quotation.invno,Quotation.invdate,Quotation.orderno as sno,Quotation.orderdate as [date],"
        SearchStr = SearchStr & "Quotation.challanno as refno,Quotation.challandate as [validdate],"
        SearchStr = SearchStr & "Party.pname as party,Product.pname as Product,Product.noofcase,Quotation.gross,Quotation.remarks,Quotation.csno,"
        SearchStr = SearchStr & "Sum(Quotationdetail.quantity+Quotationdetail.freequantity) as qty  from "
        SearchStr = SearchStr & "((Quotation left join Quotationdetail on Quotation.invno=Quotationdetail.invno)"
        SearchStr = SearchStr & "left join party on Quotation.pcode=party.pcode)"
        SearchStr = SearchStr & "left join product on Quotationdetail.pno1=Product.pno1 "
        SearchStr = SearchStr & " where Quotationdetail.PNO1 IN(" & P_TPROD7 & ") and Product.groupname in(" & G_TPROD2 & ") and Quotation.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# group by Quotation.invno,Quotation.invdate,Quotation.orderno,Quotation.orderdate,Quotation.challanno "
        SearchStr = SearchStr & ",Quotation.challandate ,Party.pname ,Product.pname ,Product.noofcase,Quotation.gross,Quotation.remarks,Quotation.csno Order by Quotation.invdate,quotation.csno,Quotation.invno,Product.pname"

        If SearchStr <> "" Then
            rs1 = Nothing
            rs1 = New ADODB.Recordset
            rs1.Open(SearchStr, CN, 3)
        End If
        If rs1.RecordCount <= 0 Then
            MsgBox("NO Record Found!!, Exiting")
            If rs1.State = 1 Then rs1.Close()
            CN.Close()
            Exit Sub
        End If
        jDis_Newgrid_qty = 1

        With vcomp

            k_Newgrid_qty = 0
            If rs1.RecordCount > 0 Then
                rs1.MoveFirst()
                RCnt = rs1.RecordCount
                While rs1.EOF = False
                    If letterformat = 0 Then
                        krow = rs1.AbsolutePosition
                        cnt = krow
                        str = "Quotation Without Sale Order From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If Val(cnt) = 1 Then
                            FrmProcessCnt1 = pmsSetProcess("Please Wait !!! Preparing Report.....", str)
                        Else
                            If pmsProcessStatus(FrmProcessCnt1, str) = True Then
                                If rs1.State = 1 Then rs1.Close()
                                CN.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                    kRow11 = 7

                    vRemarks = ""
                    vRemarks = LTrim(RTrim(rs1.Fields("remarks").Value))

                    RepCol = 0

                    DS = rs1.Fields("sno").Value & "" & rs1.Fields("date").Value
                    If DS <> T2 Then
                        If k_Newgrid_qty > 1 Then
                            jRow = jDis_Newgrid_qty - 1
                            .MSHFlexGrid1.row = jDis_Newgrid_qty
                            .MSHFlexGrid1.col = 7
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, 7, "TOTAL:" & Val(k_Newgrid_qty))
                            .MSHFlexGrid1.row = jDis_Newgrid_qty
                            .MSHFlexGrid1.col = 8
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, 8, Format(Val(S2PS), "########0.00"))
                            jDis_Newgrid_qty = .MSHFlexGrid1.rows
                            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                        Else
                            If jDis_Newgrid_qty > 1 Then
                                jRow = jDis_Newgrid_qty - 1
                            Else
                                jRow = jDis_Newgrid_qty
                            End If
                        End If

                        .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, RepCol, rs1.Fields("invno").Value)
                        RepCol = RepCol + 1
                        .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, RepCol, Format(rs1.Fields("invdate").Value, "dd/MM/yy"))
                        RepCol = RepCol + 1
                        .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, RepCol, rs1.Fields("sno").Value)

                        RepCol = RepCol + 1
                        .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, RepCol, Format(rs1.Fields("date").Value, "dd/MM/yy"))
                        RepCol = RepCol + 1
                        .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, RepCol, rs1.Fields("refno").Value)

                        RepCol = RepCol + 1
                        .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, RepCol, Format(rs1.Fields("validdate").Value, "dd/MM/yy"))

                        RepCol = RepCol + 1
                        .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, RepCol, rs1.Fields("party").Value)
                        RepCol = RepCol + 1
                        k_Newgrid_qty = 0
                        S2PS = 0
                    Else
                        jRow = jDis_Newgrid_qty - 1
                        RepCol = RepCol + 7
                    End If

                    T2 = rs1.Fields("sno").Value & "" & rs1.Fields("date").Value
                    .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, RepCol, rs1.Fields("PRODUCT").Value)
                    RepCol = RepCol + 1

                    If chkval = True Then
                        If Val(rs1.Fields("noofcase").Value) > 0 Then
                            .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, RepCol, Format(Val(rs1.Fields("qty").Value) / Val(rs1.Fields("noofcase").Value), "########0.00"))
                            RepCol = RepCol + 1
                            S2PS = S2PS + (Val(rs1.Fields("qty").Value) / Val(rs1.Fields("noofcase").Value))
                            jFree = jFree + (Val(rs1.Fields("qty").Value) / Val(rs1.Fields("noofcase").Value))
                        Else
                            .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, RepCol, 0)
                            RepCol = RepCol + 1
                        End If
                    Else
                        .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, RepCol, Format(Val(rs1.Fields("qty").Value), "########0.00"))

                        RepCol = RepCol + 1
                        S2PS = S2PS + Val(rs1.Fields("qty").Value)
                        jFree = jFree + Val(rs1.Fields("qty").Value)
                    End If
                    jCcode1 = rs1.Fields("invno").Value
                    If jCcode1 <> kCcode1 Then
                        kRow11 = RepCol
                        .MSHFlexGrid1.set_TextMatrix(jRow, RepCol, Format(Val(kqty1), "########0.00"))
                        RepCol = RepCol + 1
                        .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, RepCol, LTrim(RTrim(rs1.Fields("remarks").Value)))
                        UCess = UCess + Val(kqty1)
                    Else
                        kRow11 = RepCol
                        RepCol = RepCol + 1
                    End If
                    kCcode1 = rs1.Fields("invno").Value
                    k_Newgrid_qty = k_Newgrid_qty + 1
                    MCount_Newgrid_qty = MCount_Newgrid_qty + 1

                    kqty1 = Val(rs1.Fields("gross").Value)
                    jDis_Newgrid_qty = .MSHFlexGrid1.rows

                    .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1

                    rs1.MoveNext()

                End While
                .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty - 1, kRow11, Format(Val(kqty1), "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty - 1, kRow11 + 1, vRemarks)
                UCess = UCess + Val(kqty1)
                If k_Newgrid_qty > 1 Then
                    .MSHFlexGrid1.row = jDis_Newgrid_qty
                    .MSHFlexGrid1.col = 7
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, 7, "TOTAL:" & Val(k_Newgrid_qty))
                    .MSHFlexGrid1.row = jDis_Newgrid_qty
                    .MSHFlexGrid1.col = 8
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, 8, Format(Val(S2PS), "########0.00"))
                    jDis_Newgrid_qty = .MSHFlexGrid1.rows
                    .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                End If
            End If

            jDis_Newgrid_qty = .MSHFlexGrid1.rows
            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
            .MSHFlexGrid1.row = jDis_Newgrid_qty
            .MSHFlexGrid1.col = 7
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, 7, "GRAND TOTAL:" & Val(MCount_Newgrid_qty))
            .MSHFlexGrid1.row = jDis_Newgrid_qty
            .MSHFlexGrid1.col = 8
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, 8, Format(Val(jFree), "########0.00"))
            .MSHFlexGrid1.row = jDis_Newgrid_qty
            .MSHFlexGrid1.col = 9
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(jDis_Newgrid_qty, 9, Format(Val(UCess), "########0.00"))
            jDis_Newgrid_qty = .MSHFlexGrid1.rows
            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
        End With

        If Not IsNothing(rs1) Then
            If rs1.State = 1 Then rs1.Close()
            rs1 = Nothing
        End If

        Call pmsCloseProcess(FrmProcessCnt1)

        vcomp = Nothing
        CN.Close()
        rs1 = Nothing
        System.GC.Collect()


    End Sub

End Class
