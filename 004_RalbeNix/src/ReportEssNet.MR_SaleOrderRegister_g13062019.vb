Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Object
Imports System.Data.SqlClient
Partial Public Class ReportEssNet
    Sub MR_SaleOrderRegister_g13062019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal G_TPROD1 As String, ByVal G_TPROD2 As String, ByVal P_TPROD7 As String, ByVal P_TPROD8 As String, ByVal P_TPROD9 As String, ByVal chkval As Boolean, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim cb As Object, Colnm As Object
        Dim by As Object
        Dim db As New ADODB.Connection
        db.Open(constring)
        Dim str1 As String
        Dim user_cnt As Long
        Dim j As Integer, fg As Integer
        Dim cont As Integer
        Dim ms As Integer
        Dim Drs As New ADODB.Recordset
        Dim Drs1 As New ADODB.Recordset
        myform.text = "Sale Order Register "
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.Label3.text = " Sale Order Register From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.MSHFlexGrid1.set_Cols(9) 'Number of column startup
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.FixedRows = 1
        fg = 0

        myform.MSHFlexGrid1.set_TextMatrix(0, fg, "SRO NO")
        fg = fg + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, fg, "SRO DATE")
        fg = fg + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, fg, "MRO NO")
        fg = fg + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, fg, "MRO DATE")
        fg = fg + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, fg, "PARTY")
        fg = fg + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, fg, "PRODUCT")
        fg = fg + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, fg, "QTY")
        fg = fg + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, fg, "GROSS")
        fg = fg + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, fg, "REMARKS")
        fg = fg + 1
        fg = 0
        myform.MSHFlexGrid1.set_ColAlignmentFixed(fg, 1)
        myform.MSHFlexGrid1.set_ColWidth(fg, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(fg, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(fg, 1)
        fg = fg + 1
        myform.MSHFlexGrid1.set_ColWidth(fg, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(fg, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(fg, 1)
        fg = fg + 1
        myform.MSHFlexGrid1.set_ColWidth(fg, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(fg, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(fg, 1)
        fg = fg + 1
        myform.MSHFlexGrid1.set_ColWidth(fg, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(fg, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(fg, 1)
        fg = fg + 1
        myform.MSHFlexGrid1.set_ColWidth(fg, 2800)
        myform.MSHFlexGrid1.set_ColAlignment(fg, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(fg, 1)
        fg = fg + 1
        myform.MSHFlexGrid1.set_ColWidth(fg, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(fg, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(fg, 1)
        fg = fg + 1
        myform.MSHFlexGrid1.set_ColWidth(fg, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(fg, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(fg, 7)
        fg = fg + 1
        myform.MSHFlexGrid1.set_ColWidth(fg, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(fg, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(fg, 7)
        fg = fg + 1
        myform.MSHFlexGrid1.set_ColWidth(fg, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(fg, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(fg, 1)
        fg = fg + 1
        Dim Jf As String
        Jf = " Select Orderin.sno,Orderin.date,Orderin.refno,Orderin.validdate,Party.pname as party,Product.pname as Product,Product.noofcase,Orderin.gross,Orderin.narration as remarks,Sum(Orderindetail.quantity+Orderindetail.free) as qty  from ((Orderin left join Orderindetail on Orderin.sno=Orderindetail.sno)left join party on Orderin.pcode=party.pcode)left join product on Orderindetail.pno1=Product.pno1  where Orderindetail.PNO1 IN(" & P_TPROD7 & ") and Product.groupname in(" & G_TPROD2 & ") and Orderin.date between #" & p_Dt1 & "# and #" & p_Dt2 & "# group by Orderin.sno,Orderin.date,Orderin.refno,Orderin.validdate,Party.pname ,Product.pname,Product.noofcase ,Orderin.gross,Orderin.narration Order by Orderin.date,Orderin.sno,Product.pname"

        If Jf <> "" Then
            Drs = Nothing
            Drs = New ADODB.Recordset
            Drs.Open(Jf, db, 3)
        End If


        If Drs.RecordCount <= 0 Then
            MsgBox("NO Record Found!!, Exiting")
        Else
            Dim MProName As Integer
            Dim RecName, Srono As Object
            Dim m_Count As Long
            Dim olditmname As String
            Dim AMT_Bill, Grand_Bill, AMT_total, AMT_total2 As Object
            Dim c As Object
            Dim olditem As String
            MProName = 1
            cb = 0
            If Drs.RecordCount > 0 Then
                Drs.MoveFirst()
                m_Count = Drs.RecordCount
                Do While Not Drs.EOF
                    If letterformat = 0 Then
                        cont = Drs.AbsolutePosition
                        user_cnt = cont
                        str1 = "Quotation Without Sale Order From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        Select Case Val(user_cnt)
                            Case 1
                                ms = pmsSetProcess("Please Wait !!! Preparing Report.....", str1)
                            Case Else
                                If pmsProcessStatus(ms, str1) Then Exit Sub
                        End Select
                    End If
                    Colnm = 7
                    by = ""
                    by = LTrim(RTrim(Drs.Fields!remarks.Value))
                    fg = 0
                    olditmname = Drs.Fields!sno.Value & "" & Drs.Fields!date.Value
                    If olditmname <> olditem Then
                        If cb > 1 Then
                            c = MProName - 1
                            myform.MSHFlexGrid1.row = MProName
                            myform.MSHFlexGrid1.col = 5
                            myform.MSHFlexGrid1.CellFontBold = True
                            myform.MSHFlexGrid1.set_TextMatrix(MProName, 5, "TOTAL:" & Val(cb))
                            myform.MSHFlexGrid1.row = MProName
                            myform.MSHFlexGrid1.col = 6
                            myform.MSHFlexGrid1.CellFontBold = True
                            myform.MSHFlexGrid1.set_TextMatrix(MProName, 6, Format(Val(AMT_total2), "########0.00"))
                            MProName = myform.MSHFlexGrid1.rows
                            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                        Else
                            If MProName > 1 Then
                                c = MProName - 1
                            Else
                                c = MProName
                            End If
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(MProName, fg, Drs.Fields!sno.Value)
                        fg = fg + 1
                        myform.MSHFlexGrid1.set_TextMatrix(MProName, fg, Format(Drs.Fields!date.Value, "dd/MM/yy"))
                        fg = fg + 1
                        myform.MSHFlexGrid1.set_TextMatrix(MProName, fg, Drs.Fields!refno.Value)
                        fg = fg + 1
                        myform.MSHFlexGrid1.set_TextMatrix(MProName, fg, Format(Drs.Fields!validdate.Value, "dd/MM/yy"))
                        fg = fg + 1
                        myform.MSHFlexGrid1.set_TextMatrix(MProName, fg, Drs.Fields!party.Value)
                        fg = fg + 1
                        cb = 0
                        AMT_total2 = 0
                    Else
                        fg = fg + 5
                    End If
                    olditem = Drs.Fields!sno.Value & "" & Drs.Fields!date.Value
                    myform.MSHFlexGrid1.set_TextMatrix(MProName, fg, Drs.Fields!PRODUCT.Value)
                    fg = fg + 1
                    If chkval = True Then
                        If Val(Drs.Fields!noofcase.Value) > 0 Then
                            myform.MSHFlexGrid1.set_TextMatrix(MProName, fg, Format((Val(Drs.Fields!qty.Value) / Val(Drs.Fields!noofcase.Value)), "########0.00"))
                            fg = fg + 1
                            AMT_total2 = AMT_total2 + (Val(Drs.Fields!qty.Value) / Val(Drs.Fields!noofcase.Value))
                            AMT_total = AMT_total + (Val(Drs.Fields!qty.Value) / Val(Drs.Fields!noofcase.Value))
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(MProName, fg, 0)
                            fg = fg + 1
                        End If
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(MProName, fg, Format(Val(Drs.Fields!qty.Value), "########0.00"))
                        fg = fg + 1
                        AMT_total2 = AMT_total2 + Val(Drs.Fields!qty.Value)
                        AMT_total = AMT_total + Val(Drs.Fields!qty.Value)
                    End If
                    Srono = Drs.Fields!sno.Value
                    If Srono <> RecName Then
                        Colnm = fg
                        myform.MSHFlexGrid1.set_TextMatrix(c, fg, Format(Val(AMT_Bill), "########0.00"))
                        fg = fg + 1
                        myform.MSHFlexGrid1.set_TextMatrix(MProName, fg, LTrim(RTrim(Drs.Fields!remarks.Value)))
                        Grand_Bill = Grand_Bill + Val(AMT_Bill)
                    Else
                        fg = fg + 1
                    End If
                    RecName = Drs.Fields!sno.Value
                    cb = cb + 1
                    j = j + 1
                    AMT_Bill = Val(Drs.Fields!gross.Value)
                    MProName = myform.MSHFlexGrid1.rows
                    myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                    Drs.MoveNext()
                Loop
                myform.MSHFlexGrid1.set_TextMatrix(MProName - 1, Colnm, Format(Val(AMT_Bill), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(MProName - 1, Colnm + 1, by)
                Grand_Bill = Grand_Bill + Val(AMT_Bill)
                If cb > 1 Then
                    myform.MSHFlexGrid1.row = MProName
                    myform.MSHFlexGrid1.col = 5
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(MProName, 5, "TOTAL:" & Val(cb))
                    myform.MSHFlexGrid1.row = MProName
                    myform.MSHFlexGrid1.col = 6
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(MProName, 6, Format(Val(AMT_total2), "########0.00"))
                    MProName = myform.MSHFlexGrid1.rows
                    myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                End If
            End If
            MProName = myform.MSHFlexGrid1.rows
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            myform.MSHFlexGrid1.row = MProName
            myform.MSHFlexGrid1.col = 5
            myform.MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(MProName, 5, "GRAND TOTAL:" & Val(j))
            myform.MSHFlexGrid1.row = MProName
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(MProName, 6, Format(Val(AMT_total), "########0.00"))
            myform.MSHFlexGrid1.row = MProName
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.cellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(MProName, 7, Format(Val(Grand_Bill), "########0.00"))
            MProName = myform.MSHFlexGrid1.rows
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            If IsNothing(Drs) = False Then
                If Drs.State = 1 Then Drs.Close()
                Drs = Nothing
            End If
            Call pmsCloseProcess(ms)
            myform = Nothing
            db.Close()
            Drs = Nothing
            GC.Collect()
        End If
    End Sub
End Class
