Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Convert
Imports VB = Microsoft.VisualBasic
Imports RalbeNix.ClsMain.Temp
Imports RalbeNix.ClsMain.Document
Partial Public Class ReportEssNet

        Public Sub NK_Orderinprodcutwise220713(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

            On Error Resume Next
            Dim mcol, mQry, mRet, mRno, mqty, mItem, mline, mTitle As Object
            Dim Mq As Object
            Dim mparty, mtotalbill As Object
            Dim mCnt As Long
            Dim pg As New clsPmsErrorLog

            Dim Conn1 As New ADODB.Connection
            Conn1.Open(constring)
            Dim mtotalfree, mtotalamt, mtotalall, mgtotalfree, mgtotalamt As Double
            Dim mtotalqty, mgtotalqty As Long
            Dim mabs As Long
            Dim mrs1 As New ADODB.Recordset
            Dim MmsgHourGlass As Integer


            myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
            myform.text = "Order In Product Wise"
            myform.Label3.text = "Order In product Wise From : " & VB.Format(cdt1, "dd/MM/yy") & " To:" & VB.Format(cdt2, "dd/MM/yy") & " As On:" & VB.Format(Now.Date, "dd/MM/yy")
            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If

            myform.MSHFlexGrid1.Rows = 3
            myform.MSHFlexGrid1.set_Cols(4)
            mcol = 0


            myform.MSHFlexGrid1.set_TextMatrix(0, mcol, "PRODUCT NAME")
            myform.MSHFlexGrid1.set_ColWidth(mcol, 2500)
            myform.MSHFlexGrid1.set_ColAlignment(mcol, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(mcol, 1)
            mcol = mcol + 1

            myform.MSHFlexGrid1.set_TextMatrix(0, mcol, "ITEMS")
            myform.MSHFlexGrid1.set_ColWidth(mcol, 1200)
            myform.MSHFlexGrid1.set_ColAlignment(mcol, 7)
            mcol = mcol + 1
            myform.MSHFlexGrid1.set_TextMatrix(0, mcol, "FREE")
            myform.MSHFlexGrid1.set_ColWidth(mcol, 1200)
            myform.MSHFlexGrid1.set_ColAlignment(mcol, 7)
            mcol = mcol + 1
            myform.MSHFlexGrid1.set_TextMatrix(0, mcol, "AMT")
            myform.MSHFlexGrid1.set_ColWidth(mcol, 2000)
            myform.MSHFlexGrid1.set_ColAlignment(mcol, 7)


            mcol = mcol + 1
            mcol = 0
            MQry = "SELECT PARTY.PNAME AS PARTY,product.pname AS PRODUCT,SUM(OrderIndetail.quantity) AS QTY, SUM(OrderIndetail.free)AS FREE, SUM(OrderIndetail.amount)AS AMT" &
                      " FROM ((OrderIndetail LEFT JOIN product ON product.pno1=OrderIndetail.pno1)LEFT JOIN OrderIn ON OrderIn.SNO=OrderIndetail.sno)LEFT JOIN party ON party.pcode=OrderIn.pcode" &
                      " WHERE ORDERIN.[DATE] between # " & p_Dt1 & "# and # " & p_Dt2 & "# AND ORDERIN.PCODE IN (" & P_TPROD1 &
                      ")  GROUP BY product.pname,party.pname ORDER BY party.pname,product.pname"


            Dim mprocess As Object
            mrs1.Open(MQry, Conn1, 3)
            If mrs1.RecordCount > 0 Then
                mrs1.MoveFirst()
                mRno = 2
                mCnt = mrs1.RecordCount
                Do While Not mrs1.EOF
                    If (letterformat = 0) Then
                        Mq = mrs1.AbsolutePosition
                        mabs = CLng(Mq)


                        mprocess = "Order In Product Wise Form " & Format(CDate(cdt1), "dd/MM/yyyy") & " To " & Format(CDate(cdt2), "dd/MM/yyyy")
                        If Val(mabs) = 1 Then
                            MmsgHourGlass = pmsSetProcess("Please Wait !!! Preparing Report.....", mprocess)
                        Else
                            If pmsProcessStatus(MmsgHourGlass, mprocess) Then
                                If Conn1.State = 1 Then
                                    Conn1.Close()
                                End If
                                Exit Sub
                            End If
                        End If

                    End If
                    mRet = mrs1!party.Value
                    If mRet <> mparty Then
                        If mtotalqty > 1 Then
                            myform.MSHFlexGrid1.set_TextMatrix(mRno, 0, "TOTAL: " & Val(mtotalqty))
                            myform.MSHFlexGrid1.Row = mRno
                            myform.MSHFlexGrid1.col = 0
                            myform.MSHFlexGrid1.CellFontBold = True
                            myform.MSHFlexGrid1.set_TextMatrix(mRno, 1, Format(Val(mtotalbill), "#####0.0"))
                            myform.MSHFlexGrid1.Row = mRno
                            myform.MSHFlexGrid1.col = 1
                            myform.MSHFlexGrid1.CellFontBold = True

                            myform.MSHFlexGrid1.set_TextMatrix(mRno, 2, Format(Val(mtotalfree), "#####0.0"))
                            myform.MSHFlexGrid1.Row = mRno
                            myform.MSHFlexGrid1.col = 2
                            myform.MSHFlexGrid1.CellFontBold = True

                            myform.MSHFlexGrid1.set_TextMatrix(mRno, 3, Format(Val(mtotalamt), "#####0.00"))
                            myform.MSHFlexGrid1.Row = mRno
                            myform.MSHFlexGrid1.col = 3
                            myform.MSHFlexGrid1.CellFontBold = True
                            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                            mRno = mRno + 1
                        End If
                        mgtotalqty = mgtotalqty + mtotalqty
                        mtotalqty = 0
                        mtotalall = mtotalall + mtotalbill
                        mtotalbill = 0
                        mgtotalfree = mgtotalfree + mtotalfree
                        mtotalfree = 0
                        mgtotalamt = mgtotalamt + mtotalamt
                        mtotalamt = 0
                        myform.MSHFlexGrid1.set_TextMatrix(mRno, 0, mrs1!party)
                        myform.MSHFlexGrid1.Row = mRno
                        myform.MSHFlexGrid1.col = 0
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        mRno = mRno + 1
                    End If
                    mparty = mrs1!party.Value
                    mcol = 0
                    myform.MSHFlexGrid1.set_TextMatrix(mRno, mcol, mrs1!product)
                    mcol = mcol + 1
                    myform.MSHFlexGrid1.set_TextMatrix(mRno, mcol, Format(mrs1!qty, "####0.0"))
                    mcol = mcol + 1
                    mtotalbill = mtotalbill + mrs1!qty
                    myform.MSHFlexGrid1.set_TextMatrix(mRno, mcol, Format(mrs1!free, "#####0.0"))
                    mcol = mcol + 1
                    mtotalfree = mtotalfree + mrs1!free
                    myform.MSHFlexGrid1.set_TextMatrix(mRno, mcol, Format(mrs1!amt, "######0.00"))
                    mcol = mcol + 1
                    mtotalamt = mtotalamt + mrs1!amt
                    mtotalqty = mtotalqty + 1

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    mRno = mRno + 1
                    mrs1.MoveNext()
                Loop
                If mtotalqty > 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(mRno, 0, "TOTAL: " & Val(mtotalqty))
                    myform.MSHFlexGrid1.Row = mRno
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(mRno, 1, Format(Val(mtotalbill), "#####0.0"))
                    myform.MSHFlexGrid1.Row = mRno
                    myform.MSHFlexGrid1.col = 1
                    myform.MSHFlexGrid1.CellFontBold = True

                    myform.MSHFlexGrid1.set_TextMatrix(mRno, 2, Format(Val(mtotalfree), "#####0.0"))
                    myform.MSHFlexGrid1.Row = mRno
                    myform.MSHFlexGrid1.col = 2
                    myform.MSHFlexGrid1.CellFontBold = True

                    myform.MSHFlexGrid1.set_TextMatrix(mRno, 3, Format(Val(mtotalamt), "#####0.00"))
                    myform.MSHFlexGrid1.Row = mRno
                    myform.MSHFlexGrid1.col = 3
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    mRno = mRno + 1
                End If
                mgtotalqty = mgtotalqty + mtotalqty
                mtotalqty = 0
                mtotalall = mtotalall + mtotalbill
                mtotalbill = 0
                mgtotalfree = mgtotalfree + mtotalfree
                mtotalfree = 0
                mgtotalamt = mgtotalamt + mtotalamt
                mtotalamt = 0

                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                mRno = mRno + 1
                myform.MSHFlexGrid1.set_TextMatrix(mRno, 0, "GTOTAL: " & Val(mgtotalqty))
                myform.MSHFlexGrid1.Row = mRno
                myform.MSHFlexGrid1.col = 0
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(mRno, 1, Format(Val(mtotalall), "#####0.0"))
                myform.MSHFlexGrid1.Row = mRno
                myform.MSHFlexGrid1.col = 1
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(mRno, 2, Format(Val(mgtotalfree), "#####0.0"))
                myform.MSHFlexGrid1.Row = mRno
                myform.MSHFlexGrid1.col = 2
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(mRno, 3, Format(Val(mgtotalamt), "#####0.00"))
                myform.MSHFlexGrid1.Row = mRno
                myform.MSHFlexGrid1.col = 3
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                mRno = mRno + 1

                myform.MSHFlexGrid1.FixedRows = 1
            End If
            Call pmsCloseProcess(MmsgHourGlass)

            WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

            If Conn1.State = 1 Then
                Conn1.Close()
            End If


        End Sub

End Class
