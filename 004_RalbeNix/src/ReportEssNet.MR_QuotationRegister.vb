Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Data.OleDb

Partial Public Class ReportEssNet
    Sub MR_QuotationRegister(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal G_TPROD1 As String, ByVal G_TPROD2 As String, ByVal P_TPROD7 As String, ByVal P_TPROD8 As String, ByVal P_TPROD9 As String, ByVal chkval As Boolean, ByVal G_DWN1 As String, ByVal G_DWN2 As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim dgncol, godcol, k, m As Object
        Dim clsIdpError As New clsPmsErrorLog
        Dim conreport As New ADODB.Connection
        conreport.Open(constring)
        Dim strm As String
        Dim intFile As Integer
        Dim sSql As String
        Dim qty, invno As String
        Dim endline, oClosStk, pClosStk, qClosStk, pft_val, pGross, grandqty As Object
        Dim rc, rw, totrw As Integer
        Dim rt, ac As Long
        Dim rs As New ADODB.Recordset
        Dim rs0 As New ADODB.Recordset
        Dim rs15 As New ADODB.Recordset
        Dim remark, godown As Object
        Dim netvalcol As Object

        myform.Text = "Quotation Register "
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.Text = " Quotation Register From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        rs15 = Nothing
        rs15 = New ADODB.Recordset
        rs15.Open("select GodownName,GodownNo from Godown ORDER BY GodownName", conreport, ADODB.CursorTypeEnum.adOpenStatic)
        If rs15.RecordCount > 0 Then
            dgncol = 0
            dgncol = rs15.RecordCount
        Else
            dgncol = 0
        End If
        If rs15.State = 1 Then rs15.Close()
        With myform
            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If

            If Val(dgncol) > 0 Then
                .MSHFlexGrid1.set_Cols(12)
            Else
                .MSHFlexGrid1.set_Cols(11)
            End If
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.FixedRows = 1
            rw = 0
            .MSHFlexGrid1.set_TextMatrix(0, rw, "QR NO")
            rw = rw + 1
            .MSHFlexGrid1.set_TextMatrix(0, rw, "QR DATE")
            rw = rw + 1
            .MSHFlexGrid1.set_TextMatrix(0, rw, "SRO NO")
            rw = rw + 1
            .MSHFlexGrid1.set_TextMatrix(0, rw, "SRO DATE")
            rw = rw + 1
            .MSHFlexGrid1.set_TextMatrix(0, rw, "MRO NO")
            rw = rw + 1
            .MSHFlexGrid1.set_TextMatrix(0, rw, "MRO DATE")
            rw = rw + 1
            .MSHFlexGrid1.set_TextMatrix(0, rw, "PARTY")
            rw = rw + 1
            .MSHFlexGrid1.set_TextMatrix(0, rw, "PRODUCT")
            rw = rw + 1
            .MSHFlexGrid1.set_TextMatrix(0, rw, "QTY")
            rw = rw + 1
            .MSHFlexGrid1.set_TextMatrix(0, rw, "GROSS")
            rw = rw + 1
            .MSHFlexGrid1.set_TextMatrix(0, rw, "REMARKS")
            rw = rw + 1
            If Val(dgncol) > 0 Then
                godcol = rw
                .MSHFlexGrid1.set_TextMatrix(0, rw, "GODOWN")
                rw = rw + 1
            End If

            rw = 0
            .MSHFlexGrid1.set_ColAlignmentFixed(rw, 1)
            .MSHFlexGrid1.set_ColWidth(rw, 1000)
            .MSHFlexGrid1.set_ColAlignment(rw, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(rw, 1)
            rw = rw + 1
            .MSHFlexGrid1.set_ColWidth(rw, 1300)
            .MSHFlexGrid1.set_ColAlignment(rw, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(rw, 1)
            rw = rw + 1
            .MSHFlexGrid1.set_ColWidth(rw, 1000)
            .MSHFlexGrid1.set_ColAlignment(rw, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(rw, 1)
            rw = rw + 1
            .MSHFlexGrid1.set_ColWidth(rw, 1300)
            .MSHFlexGrid1.set_ColAlignment(rw, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(rw, 1)
            rw = rw + 1
            .MSHFlexGrid1.set_ColWidth(rw, 1000)
            .MSHFlexGrid1.set_ColAlignment(rw, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(rw, 1)
            rw = rw + 1
            .MSHFlexGrid1.set_ColWidth(rw, 1300)
            .MSHFlexGrid1.set_ColAlignment(rw, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(rw, 1)
            rw = rw + 1
            .MSHFlexGrid1.set_ColWidth(rw, 2500)
            .MSHFlexGrid1.set_ColAlignment(rw, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(rw, 1)
            rw = rw + 1
            .MSHFlexGrid1.set_ColWidth(rw, 2800)
            .MSHFlexGrid1.set_ColAlignment(rw, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(rw, 1)
            rw = rw + 1
            .MSHFlexGrid1.set_ColWidth(rw, 1300)
            .MSHFlexGrid1.set_ColAlignment(rw, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(rw, 7)
            rw = rw + 1
            .MSHFlexGrid1.set_ColWidth(rw, 1300)
            .MSHFlexGrid1.set_ColAlignment(rw, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(rw, 7)
            rw = rw + 1
            .MSHFlexGrid1.set_ColWidth(rw, 2000)
            .MSHFlexGrid1.set_ColAlignment(rw, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(rw, 1)
            rw = rw + 1
            If Val(dgncol) > 0 Then
                .MSHFlexGrid1.set_ColWidth(rw, 1500)
                .MSHFlexGrid1.set_ColAlignment(rw, 1)
                .MSHFlexGrid1.set_ColAlignmentfixed(rw, 1)
                rw = rw + 1
            End If
            'GODOWN BLOCK
            If Val(dgncol) > 0 Then
                sSql = " Select Quotation.invno,Quotation.invdate,Quotation.orderno as sno,Quotation.orderdate as [date],Quotation.challanno as refno,Quotation.challandate as [validdate],Party.pname as party,Product.pname as Product,Product.noofcase,Quotation.gross,Quotation.remarks,Quotation.csno,godown.godownname,Sum(Quotationdetail.quantity+Quotationdetail.freequantity) as qty  from (((Quotation left join Quotationdetail on Quotation.invno=Quotationdetail.invno)left join party on Quotation.pcode=party.pcode)left join product on Quotationdetail.pno1=Product.pno1)left join godown on Quotationdetail.godownname=godown.godownname  where Quotationdetail.PNO1 IN(" & P_TPROD7 & ") and Product.groupname in(" & G_TPROD2 & ") and godown.godownname in (" & G_DWN2 & ") and Quotation.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# group by Quotation.invno,Quotation.invdate,Quotation.orderno,Quotation.orderdate,Quotation.challanno ,Quotation.challandate ,Party.pname ,Product.pname ,Product.noofcase,Quotation.gross,Quotation.remarks,Quotation.csno,godown.godownname Order by Quotation.invdate,quotation.csno,Quotation.invno,Product.pname"

            Else
                sSql = " Select Quotation.invno,Quotation.invdate,Quotation.orderno as sno,Quotation.orderdate as [date],Quotation.challanno as refno,Quotation.challandate as [validdate],Party.pname as party,Product.pname as Product,Product.noofcase,Quotation.gross,Quotation.remarks,Quotation.csno,Sum(Quotationdetail.quantity+Quotationdetail.freequantity) as qty  from ((Quotation left join Quotationdetail on Quotation.invno=Quotationdetail.invno)left join party on Quotation.pcode=party.pcode)left join product on Quotationdetail.pno1=Product.pno1  where Quotationdetail.PNO1 IN(" & P_TPROD7 & ") and Product.groupname in(" & G_TPROD2 & ") and Quotation.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# group by Quotation.invno,Quotation.invdate,Quotation.orderno,Quotation.orderdate,Quotation.challanno ,Quotation.challandate ,Party.pname ,Product.pname ,Product.noofcase,Quotation.gross,Quotation.remarks,Quotation.csno Order by Quotation.invdate,quotation.csno,Quotation.invno,Product.pname"
            End If
            If sSql <> "" Then
                rs = Nothing
                rs = New ADODB.Recordset
                rs.Open(sSql, conreport, ADODB.CursorTypeEnum.adOpenStatic)

            End If
            If rs.RecordCount > 0 Then
            Else
                MsgBox("NO Record Found!!, Exiting")
                If rs.State = 1 Then rs.Close()
                conreport.Close()
                Exit Sub
            End If
            totrw = 1
            k = 0
            If rs.RecordCount > 0 Then
                qty = ""
                invno = ""
                oClosStk = ""
                pClosStk = ""
                rs.MoveFirst()
                rt = rs.RecordCount
                While Not rs.EOF
                    If letterformat = 0 Then
                        rc = rs.AbsolutePosition
                        ac = rc
                        strm = "Quotation Without Sale Order From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If Val(ac) = 1 Then
                            intFile = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", strm)
                        Else
                            If SK_ModGlobal.pmsProcessStatus(intFile, strm) = True Then
                                If rs.State = 1 Then rs.Close()
                                conreport.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                    netvalcol = 7
                    remark = ""
                    remark = LTrim(RTrim(rs.Fields("remarks").Value))
                    godown = ""
                    godown = LTrim(RTrim(rs.Fields("godownname").Value))
                    rw = 0
                    qty = rs.Fields("invno").Value & "" & rs.Fields("invdate").Value
                    If qty <> invno Then
                        If k > 1 Then
                            endline = totrw - 1
                            .MSHFlexGrid1.row = totrw
                            .MSHFlexGrid1.col = 7
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(totrw, 7, "TOTAL:" & Val(k))
                            .MSHFlexGrid1.row = totrw
                            .MSHFlexGrid1.col = 8
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(totrw, 8, Format(Val(qClosStk), "########0.00"))
                            totrw = .MSHFlexGrid1.rows
                            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                        Else
                            If totrw > 1 Then
                                endline = totrw - 1
                            Else
                                endline = totrw
                            End If
                        End If
                        .MSHFlexGrid1.set_TextMatrix(totrw, rw, rs.Fields("invno").Value)
                        rw = rw + 1
                        .MSHFlexGrid1.set_TextMatrix(totrw, rw, Format(rs.Fields("invdate").Value, "dd/MM/yy"))
                        rw = rw + 1
                        If Not IsDBNull(rs.Fields("sno").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(totrw, rw, rs.Fields("sno").Value)
                            rw = rw + 1
                        Else
                            rw = rw + 1
                        End If
                        If Not IsDBNull(rs.Fields("date").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(totrw, rw, Format(rs.Fields("date").Value, "dd/MM/yy"))
                            rw = rw + 1
                        Else
                            rw = rw + 1
                        End If
                        If Not IsDBNull(rs.Fields("refno").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(totrw, rw, rs.Fields("refno").Value)
                            rw = rw + 1
                        Else
                            rw = rw + 1
                        End If
                        If Not IsDBNull(rs.Fields("validdate").Value) Then
                            .MSHFlexGrid1.set_TextMatrix(totrw, rw, Format(rs.Fields("validdate").Value, "dd/MM/yy"))
                            rw = rw + 1
                        Else
                            rw = rw + 1
                        End If
                        .MSHFlexGrid1.set_TextMatrix(totrw, rw, rs.Fields("party").Value)
                        rw = rw + 1
                        k = 0
                        qClosStk = 0
                    Else
                        rw = rw + 7
                    End If
                    invno = rs.Fields("invno").Value & "" & rs.Fields("invdate").Value
                    .MSHFlexGrid1.set_TextMatrix(totrw, rw, rs.Fields("PRODUCT").Value)
                    rw = rw + 1
                    If Val(dgncol) > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(totrw, godcol, LTrim(RTrim(rs.Fields("godownname").Value)))
                    End If
                    If chkval = True Then
                        If Val(rs.Fields("noofcase").Value) > 0 Then
                            .MSHFlexGrid1.set_TextMatrix(totrw, rw, Format((Val(rs.Fields("qty").Value) / Val(rs.Fields("noofcase").Value)), "########0.00"))
                            rw = rw + 1
                            qClosStk = qClosStk + (Val(rs.Fields("qty").Value) / Val(rs.Fields("noofcase").Value))
                            grandqty = grandqty + (Val(rs.Fields("qty").Value) / Val(rs.Fields("noofcase").Value))
                        Else
                            .MSHFlexGrid1.set_TextMatrix(totrw, rw, 0)
                            rw = rw + 1
                        End If
                    Else
                        .MSHFlexGrid1.set_TextMatrix(totrw, rw, Format(Val(rs.Fields("qty").Value), "########0.00"))
                        rw = rw + 1
                        qClosStk = qClosStk + Val(rs.Fields("qty").Value)
                        grandqty = grandqty + Val(rs.Fields("qty").Value)
                    End If
                    oClosStk = rs.Fields("invno").Value
                    If oClosStk <> pClosStk Then
                        netvalcol = rw
                        .MSHFlexGrid1.set_TextMatrix(endline, rw, Format(Val(pGross), "########0.00"))
                        rw = rw + 1
                        .MSHFlexGrid1.set_TextMatrix(totrw, rw, LTrim(RTrim(rs.Fields("remarks").Value)))
                        rw = rw + 1
                        pft_val = pft_val + Val(pGross)
                    Else
                        netvalcol = rw
                        rw = rw + 1
                    End If
                    pClosStk = rs.Fields("invno").Value
                    k = k + 1
                    m = m + 1
                    pGross = Val(rs.Fields("gross").Value)
                    totrw = .MSHFlexGrid1.rows
                    .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                    rs.MoveNext()
                End While
                .MSHFlexGrid1.set_TextMatrix(totrw - 1, netvalcol, Format(Val(pGross), "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(totrw - 1, netvalcol + 1, remark)
                .MSHFlexGrid1.set_TextMatrix(totrw - 1, netvalcol + 2, godown)
                pft_val = pft_val + Val(pGross)
                If k > 1 Then
                    .MSHFlexGrid1.row = totrw
                    .MSHFlexGrid1.col = 7
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(totrw, 7, "TOTAL:" & Val(k))
                    .MSHFlexGrid1.row = totrw
                    .MSHFlexGrid1.col = 8
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(totrw, 8, Format(Val(qClosStk), "########0.00"))
                    totrw = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                End If
            End If
            totrw = .MSHFlexGrid1.Rows
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.row = totrw
            .MSHFlexGrid1.col = 7
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(totrw, 7, "GRAND TOTAL:" & Val(m))
            .MSHFlexGrid1.row = totrw
            .MSHFlexGrid1.col = 8
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(totrw, 8, Format(Val(grandqty), "########0.00"))
            .MSHFlexGrid1.row = totrw
            .MSHFlexGrid1.col = 9
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(totrw, 9, Format(Val(pft_val), "########0.00"))
            totrw = .MSHFlexGrid1.Rows
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            If IsNothing(rs) = False Then
                If rs.State = 1 Then rs.Close()
                rs = Nothing
            End If
            Call SK_ModGlobal.pmsCloseProcess(intFile)
            Call WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
        End With
        conreport.Close()
        rs = Nothing
        System.GC.Collect()
    End Sub

End Class
