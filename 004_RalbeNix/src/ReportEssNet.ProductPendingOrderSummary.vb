#Disable Warning IDE1006 ' Naming Styles
Partial Public Class ReportEssNet

    Public Sub ProductPendingOrderSummary(ByVal Pno As String, ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal wtbat As Integer, LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal orderOrValidDate As Integer = 1, Optional pmsUseFastMode As Boolean = False)
        On Error Resume Next
        Dim Err = New clsPmsErrorLog
        Dim myconN As New ADODB.Connection
        myconN.Open(constring)

        Dim myRs As New ADODB.Recordset
        Dim myRsD As New ADODB.Recordset
        Dim myRsD1 As New ADODB.Recordset

        Dim mysql As String
        Dim rCnt As Integer
        Dim GSt1 As Double, GSt2 As Double

        '   ''''''''''''''''MSHFlexGrid1 Caption ''''''''''''
        myform.Text = "|| Sale Report All, Order IN Report ||"

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString(), CSng(myform.Label3.Font.size), FontStyle.Bold)

        ''''''''''''''' Assign Label Caption + Date From To Wise'''''''''''
        myform.Label3.Text = "Order IN Report, Pending Order Product Summary From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        Dim prpath As String = "Order IN Report, Pending Order Product Summary From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")


        '''''''''''''' End Assign Label Caption + Date From To Wise'''''''''
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        GSt1 = 0

        '''''''''''''''''''''''''TO SET MSHFlexGrid CAPTION'''''''''''
        myform.MSHFlexGrid1.set_Cols(6)
        myform.MSHFlexGrid1.Rows = 4
        myform.MSHFlexGrid1.Fixedrows = 1

        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT NAME")

        Dim myFld1 As ADODB.Field

        If wtbat = 1 Then
            mysql = "select batchprintname from parameter"
            If myRsD1.State = 1 Then myRsD1.Close()
            myRsD1.Open(mysql, myconN, ADODB.CursorTypeEnum.adOpenStatic)

            If Not IsDBNull(myRsD1.Fields("batchprintname").Value) Then myform.MSHFlexGrid1.set_TextMatrix(0, 1, myRsD1.Fields("batchprintname").Value) _
         Else myform.MSHFlexGrid1.set_TextMatrix(0, 1, "BATCH")
            myRsD1.Close()
        End If

        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "PACKING")
        myform.MSHFlexGrid1.set_TextMatrix(0, 3, "PENDING QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "PENDING AMT")
        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "REMARKS")

        myform.MSHFlexGrid1.set_ColWidth(0, 3200)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

        myform.MSHFlexGrid1.set_ColWidth(1, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)

        myform.MSHFlexGrid1.set_ColWidth(2, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)


        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)


        myform.MSHFlexGrid1.set_ColWidth(4, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)

        myform.MSHFlexGrid1.set_ColWidth(5, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)


        rCnt = 1

        If Val(wtbat) = 0 Then
            mysql = "select * from product where pno1 in (" & (Pno) & ") order by pname"
        Else
            If orderOrValidDate = 1 Then
                mysql = "select distinct  orderindetail.pno1,orderindetail.batchno,product.pname,product.pack1,product.pack2" _
              & " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno" _
              & " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & (Pno) & ") order by pname "
            ElseIf orderOrValidDate = 2 Then
                mysql = "select distinct  orderindetail.pno1,orderindetail.batchno,product.pname,product.pack1,product.pack2" _
              & " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno" _
              & " where OrderIn.Validdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 in (" & (Pno) & ") order by pname "
            End If
        End If
        myRsD1 = Nothing
        myRsD1 = New ADODB.Recordset
        myRsD1.Open(mysql, myconN, ADODB.CursorTypeEnum.adOpenStatic)

        '-Disable redraw data
        If pmsUseFastMode = True Then
            myform.MSHFlexGrid1.Redraw = False
        End If

        If pmsUseFastMode = False Then JK_Modprogress.JK_ShowProgressbar("Please Wait !!! Preparing Report..... ", "Preparing...", myform, 0, 0, "")

        If myRsD1.RecordCount > 0 Then
            myRsD1.MoveFirst()

            Do While Not myRsD1.EOF
                If wtbat = 0 Then
                    If pmsUseFastMode = False Then
                        If JK_Modprogress.JK_ReSetProgressbar("Please Wait !!! Preparing Report..... ", "Preparing...", 0, 0, "", -1) = True Then
                            CloseRecordsetsAndConnection(myconN, myRs, myRsD, myRsD1)
                            Exit Sub
                        End If
                    End If

                    If orderOrValidDate = 1 Then
                        mysql = "SELECT sum(quantity+free) as pp1,sum(quantity*rate) as pp2,Min(date) as orderdate,Max(date) as maxorderdate,Max(orderin.narration) as remarks " _
                        & " FROM OrderIn LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno" _
                        & " WHERE OrderIn.date between #" & p_Dt1 & "# and #" & p_Dt2 & "# and pno1=" & myRsD1.Fields("pno1").Value & ""

                    ElseIf orderOrValidDate = 2 Then
                        mysql = "SELECT sum(quantity+free) as pp1,sum(quantity*rate) as pp2,Min(date) as orderdate,Max(date) as maxorderdate,Max(orderin.narration) as remarks " _
                         & " FROM OrderIn LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno" _
                         & " WHERE OrderIn.Validdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and pno1=" & myRsD1.Fields("pno1").Value & ""

                    End If
                Else
                    If orderOrValidDate = 1 Then
                        mysql = "select  sum(quantity+free) as pp1,sum(quantity*rate) as pp2,Min(date) as orderdate,Max(date) as maxorderdate,Max(orderin.narration) as remarks," _
                        & "orderindetail.batchno as batch" _
                        & " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno" _
                        & " where OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 =" & myRsD1.Fields("pno1").Value & " and orderindetail.batchno ='" & Replace(myRsD1.Fields("batchno").Value & "", "'", "''") & "' group by  orderindetail.batchno "

                    ElseIf orderOrValidDate = 2 Then
                        mysql = "select  sum(quantity+free) as pp1,sum(quantity*rate) as pp2,Min(date) as orderdate,Max(date) as maxorderdate,Max(orderin.narration) as remarks," _
                       & "orderindetail.batchno as batch" _
                       & " from (orderindetail left join product on product.pno1=OrderIndetail.pno1)left join OrderIn on OrderIn.sno=OrderIndetail.sno" _
                       & " where OrderIn.Validdate between  # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.pno1 =" & myRsD1.Fields("pno1").Value & " and orderindetail.batchno ='" & Replace(myRsD1.Fields("batchno").Value & "", "'", "''") & "' group by  orderindetail.batchno "

                    End If

                End If

                If myRs.State = 1 Then myRs.Close()
                myRs = Nothing
                myRs = New ADODB.Recordset
                myRs.Open(mysql, myconN, ADODB.CursorTypeEnum.adOpenStatic)


                If Not IsDBNull(myRs.Fields("orderdate").Value) Then
                    If wtbat = 0 Then
                        If orderOrValidDate = 1 Then
                            mysql = "SELECT sum(ReleaseQty) as pp1,sum(ReleaseQty*rate) as pp2 FROM OrderIn LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno" _
                            & " WHERE OrderIn.date between #" & p_Dt1 & "# and #" & p_Dt2 & "# and pno1=" & myRsD1.Fields("pno1").Value & ""
                        ElseIf orderOrValidDate = 2 Then
                            mysql = "SELECT sum(ReleaseQty) as pp1,sum(ReleaseQty*rate) as pp2 FROM OrderIn LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno" _
                            & " WHERE OrderIn.Validdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and pno1=" & myRsD1.Fields("pno1").Value & ""
                        End If
                    Else
                        If orderOrValidDate = 1 Then
                            mysql = "SELECT sum(ReleaseQty) as pp1,sum(ReleaseQty*rate) as pp2 FROM OrderIn LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno" _
                            & " WHERE OrderIn.date between #" & p_Dt1 & "# and #" & p_Dt2 & "# and pno1=" & myRsD1.Fields("pno1").Value & " and orderindetail.batchno ='" & Replace(myRsD1.Fields("batchno").Value & "", "'", "''") & "'"
                        ElseIf orderOrValidDate = 2 Then
                            mysql = "SELECT sum(ReleaseQty) as pp1,sum(ReleaseQty*rate) as pp2 FROM OrderIn LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno" _
                            & " WHERE OrderIn.Validdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# and pno1=" & myRsD1.Fields("pno1").Value & " and orderindetail.batchno ='" & Replace(myRsD1.Fields("batchno").Value & "", "'", "''") & "'"
                        End If

                    End If

                    If myRsD.State = 1 Then myRsD.Close()
                    myRsD = Nothing
                    myRsD = New ADODB.Recordset
                    myRsD.Open(mysql, myconN, ADODB.CursorTypeEnum.adOpenStatic)

                Else

                    GoTo ll1
                End If


                Dim PSD As Double, PSD1 As Double, PSD2 As Double, PSD3 As Double
                PSD = 0 : PSD1 = 0 : PSD2 = 0 : PSD3 = 0

                If Not IsDBNull(myRs.Fields("pp1").Value) Then
                    PSD = CDbl(myRs.Fields("pp1").Value)
                End If
                If Not IsDBNull(myRsD.Fields("pp1").Value) Then
                    PSD1 = CDbl(myRsD.Fields("pp1").Value)
                End If
                '' for Amt ""''''''
                If Not IsDBNull(myRs.Fields("pp2").Value) Then
                    PSD2 = CDbl(myRs.Fields("pp2").Value)
                End If
                If Not IsDBNull(myRsD.Fields("pp2").Value) Then
                    PSD3 = CDbl(myRsD.Fields("pp2").Value)
                End If


                If (PSD - PSD1) > 0 Then
                    '''''''' Assign Next Row For Next Cycle ""''' 
                    myform.MSHFlexGrid1.set_TextMatrix(rCnt, 0, myRsD1.Fields("pname").Value)
                    If wtbat = 1 Then
                        If Not IsDBNull(myRs.Fields("batch").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(rCnt, 1, myRs.Fields("batch").Value)
                        End If
                    Else
                        myform.MSHFlexGrid1.set_ColWidth(1, 0)

                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(rCnt, 2, LTrim(RTrim(Str(myRsD1.Fields("pack1").Value))) & " X " & LTrim(RTrim(Str(myRsD1.Fields("pack2").Value))))


                    If (PSD - PSD1) > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(rCnt, 3, (PSD - PSD1))
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(rCnt, 3, 0)
                    End If
                    GSt1 = GSt1 + Val(myform.MSHFlexGrid1.get_TextMatrix(rCnt, 3))


                    If PSD2 - PSD3 > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(rCnt, 4, Format(PSD2 - PSD3, "########0.00"))
                        GSt2 = GSt2 + Format(PSD2 - PSD3, "########0.00")
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(rCnt, 4, 0)
                    End If

                    If Not IsDBNull(myRs.Fields("remarks").Value) Then myform.MSHFlexGrid1.set_TextMatrix(rCnt, 5, myRs.Fields("remarks").Value)

                    rCnt = rCnt + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                End If
ll1:            ''''''''''''''''''''''''MoveNext''''''''''''''''''

                myRsD1.MoveNext()

            Loop
            If Not IsNothing(myRsD1) Then
                If myRsD1.State = 1 Then
                    myRsD1.Close()
                End If
                myRsD1 = Nothing
            End If
        End If

        If Not IsNothing(myRs) Then
            If myRs.State = 1 Then
                myRs.Close()
            End If
            myRs = Nothing
        End If
        If Not IsNothing(myRsD) Then
            If myRsD.State = 1 Then
                myRsD.Close()
            End If
            myRsD = Nothing
        End If

        If GSt2 > 0 Then

            rCnt = rCnt + 1
            myform.MSHFlexGrid1.row = rCnt
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(rCnt, 0, "Total Pending Order (AMT)")

            myform.MSHFlexGrid1.row = rCnt
            myform.MSHFlexGrid1.col = 3
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(rCnt, 3, Format(GSt1, ""))

            myform.MSHFlexGrid1.row = rCnt
            myform.MSHFlexGrid1.col = 4
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(rCnt, 4, Format(GSt2, "########0.00"))

        End If

        rCnt = rCnt + 2
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2

        myform.MSHFlexGrid1.row = rCnt
        myform.MSHFlexGrid1.col = 0
        myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
        If orderOrValidDate = 1 Then
            myform.MSHFlexGrid1.set_TextMatrix(rCnt, 0, "REPORT : Order Date Wise")

        ElseIf orderOrValidDate = 2 Then
            myform.MSHFlexGrid1.set_TextMatrix(rCnt, 0, "REPORT : Order Validity Date Wise")
        End If

        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        If pmsUseFastMode = True Then
            myform.MSHFlexGrid1.Redraw = True
        End If
        If pmsUseFastMode = False Then JK_Modprogress.JK_CloseProgressbar()

        myconN.Close()
        myRs = Nothing
        myRsD = Nothing
        myRsD1 = Nothing
        GC.Collect()
    End Sub

End Class
#Enable Warning IDE1006 ' Naming Styles
