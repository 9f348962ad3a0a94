Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet

    Public Sub K_Disp_ReportProductChallan(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal P_TPROD1 As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        Dim I As Integer, J As Integer, CO1 As String, CO2 As String, cntR As Long, TOTcntR As Long, K As Long, RECCOUNT As Long, BILLR1 As Double, BILLR2 As Double, BILLR3 As Double, BILLR4 As Double, BILLR5 As Double, BILLR6 As Double, BILLR7 As Double, BILLR8 As Double, BILLR9 As Double, BILLR0 As Double
        On Error Resume Next
        Dim objErroLog As clsPmsErrorLog = New clsPmsErrorLog

        Dim MyCn As ADODB.Connection = New ADODB.Connection
        MyCn.Open(constring)

        Dim MyComm As String, P_Date1 As String, P_Date2 As String, TXT As String, Dt As String, RtrN As Long, I1 As Integer, I2 As Integer, I4 As Integer, RW As Long, j_ As Integer, J1 As String, j2 As Integer
        Dim MyRs1 As ADODB.Recordset = New ADODB.Recordset
        Dim ReportTitleLength As Integer
        Dim myfrm As Object
        myfrm = myform
        P_Date1 = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
        P_Date2 = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)

        If letterformat = 0 Then
            myfrm.Show()
        Else
            myfrm.Hide()
        End If

        myfrm.Text = "Purchase Report, Purchase Challan Product Wise"

        'Doing Special Formatting For Reports
        myfrm.Label3.Font = New Font(myfrm.Label3.Font.name.ToString, myfrm.Label3.Font.size, FontStyle.Bold)
        myfrm.Label3.Text = " Purchase Challan Product Wise, Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        myfrm.MSHFlexGrid1.Rows = 4
        myfrm.MSHFlexGrid1.set_Cols(6)
        myfrm.MSHFlexGrid1.fixedRows = 1
        myfrm.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT")
        myfrm.MSHFlexGrid1.set_ColWidth(0, 3000)
        myfrm.MSHFlexGrid1.set_ColAlignment(0, 1) : myfrm.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myfrm.MSHFlexGrid1.set_TextMatrix(0, 1, "QTY") : myfrm.MSHFlexGrid1.set_ColWidth(1, 1200)
        myfrm.MSHFlexGrid1.set_ColAlignment(1, 7)
        myfrm.MSHFlexGrid1.set_ColAlignmentFixed(1, 7)

        myfrm.MSHFlexGrid1.set_TextMatrix(0, 2, "FREE/RPL") : myfrm.MSHFlexGrid1.set_ColWidth(2, 1200)
        myfrm.MSHFlexGrid1.set_ColAlignment(2, 7)
        myfrm.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
        myfrm.MSHFlexGrid1.set_TextMatrix(0, 3, "AMT") : myfrm.MSHFlexGrid1.set_ColWidth(3, 1500)
        myfrm.MSHFlexGrid1.set_ColAlignment(3, 7)
        myfrm.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
        myfrm.MSHFlexGrid1.set_TextMatrix(0, 4, "DISC") : myfrm.MSHFlexGrid1.set_ColWidth(4, 1200)
        myfrm.MSHFlexGrid1.set_ColAlignment(4, 7)
        myfrm.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
        myfrm.MSHFlexGrid1.set_TextMatrix(0, 5, "NET AMT") : myfrm.MSHFlexGrid1.set_ColWidth(5, 1500)
        myfrm.MSHFlexGrid1.set_ColAlignment(5, 7)
        myfrm.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

        Dim MyComm1 As String, MyComm2 As String, crit As String

        Dim P_AGENT As Object

        'Search conditions
        If qtype = 1 Then
            MyComm = "SELECT party.pname AS party, product.pname AS product, SUM(challandetail.qtybilled) AS qty, SUM(challandetail.qtyfree) AS free, SUM(challandetail.qtyrepl) AS rpl, SUM(challandetail.total) AS amt, SUM(challandetail.discountamount) AS dis, (amt-dis) AS net FROM (((challan LEFT JOIN party ON party.pcode=challan.pcode) LEFT JOIN challandetail ON challandetail.sno=challan.sno) LEFT JOIN product ON product.pno1=challandetail.pno1)where party.pcode in (" & P_TPROD1 & ") and challan.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and challan.convert=0 GROUP BY party.pname, product.pname ORDER BY party.pname, product.pname"
        Else
            MyComm = "SELECT party.pname AS party, product.pname AS product, SUM(challandetail.qtybilled) AS qty, SUM(challandetail.qtyfree) AS free, SUM(challandetail.qtyrepl) AS rpl, SUM(challandetail.total) AS amt, SUM(challandetail.discountamount) AS dis, (amt-dis) AS net FROM (((challan LEFT JOIN party ON party.pcode=challan.pcode) LEFT JOIN challandetail ON challandetail.sno=challan.sno) LEFT JOIN product ON product.pno1=challandetail.pno1)where party.pcode in (" & P_TPROD1 & ") and challan.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY party.pname, product.pname ORDER BY party.pname, product.pname"
        End If
        MyRs1 = Nothing
        MyRs1 = New ADODB.Recordset
        MyRs1.Open(MyComm, MyCn, CursorTypeEnum.adOpenStatic)
        If MyRs1.RecordCount > 0 Then MyRs1.MoveFirst()
        Dim curparty As String
        Dim prevparty As String
        Dim td1 As Double = 0
        CO1 = ""
        CO2 = ""
        RW = MyRs1.RecordCount
        While MyRs1.EOF = False
            K = MyRs1.AbsolutePosition
            RECCOUNT = K

            TXT = "Purchase Report, Purchase Challan Product Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

            If Val(RECCOUNT) = 1 Then

                J = pmsSetProcess("Please Wait !!! Preparing Report.....", TXT)

            Else

                If pmsProcessStatus(J, "") Then
                    If MyRs1.State = ObjectStateEnum.adStateOpen Then MyRs1.Close()
                    MyRs1 = Nothing
                    MyCn.Close()
                    Exit Sub
                End If

            End If

            CO1 = "Gathering Information....."
            curparty = MyRs1.Fields("party").Value
            If curparty <> prevparty Then

                If cntR > 1 Then
                    myfrm.mshflexgrid1.row = I : myfrm.mshflexgrid1.col = 0 : myfrm.mshflexgrid1.cellfontbold = True : myfrm.MSHFlexGrid1.set_TextMatrix(I, 0, "TOTAL : " & Val(cntR))
                    myfrm.mshflexgrid1.row = I : myfrm.mshflexgrid1.col = 1 : myfrm.mshflexgrid1.cellfontbold = True : myfrm.MSHFlexGrid1.set_TextMatrix(I, 1, Val(BILLR1))
                    myfrm.mshflexgrid1.row = I : myfrm.mshflexgrid1.col = 2 : myfrm.mshflexgrid1.cellfontbold = True : myfrm.MSHFlexGrid1.set_TextMatrix(I, 2, Val(BILLR2))
                    myfrm.mshflexgrid1.row = I : myfrm.mshflexgrid1.col = 3 : myfrm.mshflexgrid1.cellfontbold = True : myfrm.MSHFlexGrid1.set_TextMatrix(I, 3, Format(BILLR3, "######0.00"))
                    myfrm.mshflexgrid1.row = I : myfrm.mshflexgrid1.col = 4 : myfrm.mshflexgrid1.cellfontbold = True : myfrm.MSHFlexGrid1.set_TextMatrix(I, 4, Format(BILLR8, "######0.00"))
                    myfrm.mshflexgrid1.row = I : myfrm.mshflexgrid1.col = 5 : myfrm.mshflexgrid1.cellfontbold = True : myfrm.MSHFlexGrid1.set_TextMatrix(I, 5, Format(BILLR9, "######0.00"))
                    myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1
                    I = I + 1
                End If

                TOTcntR = TOTcntR + 1 : RtrN = RtrN + cntR : BILLR4 = BILLR4 + BILLR1 : BILLR5 = BILLR5 + BILLR2 : BILLR6 = BILLR6 + BILLR3 : BILLR7 = BILLR7 + BILLR8 : BILLR0 = BILLR0 + BILLR9
                cntR = 0 : BILLR1 = 0 : BILLR2 = 0 : BILLR3 = 0 : BILLR8 = 0 : BILLR9 = 0
                myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1
                I = I + 1
                myfrm.MSHFlexGrid1.Row = I : myfrm.MSHFlexGrid1.Col = 0 : myfrm.MSHFlexGrid1.CellBackColor = Color.Yellow : myfrm.MSHFlexGrid1.CellFontBold = True : myfrm.MSHFlexGrid1.set_TextMatrix(I, 0, MyRs1.Fields("party").Value)
                myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1

                I = I + 1
            End If
            prevparty = MyRs1.Fields("party").Value
            myfrm.MSHFlexGrid1.set_TextMatrix(I, 0, MyRs1.Fields("product").Value)

            myfrm.MSHFlexGrid1.set_TextMatrix(I, 1, MyRs1.Fields("qty").Value)
            BILLR1 = BILLR1 + MyRs1.Fields("qty").Value
            myfrm.MSHFlexGrid1.set_TextMatrix(I, 2, MyRs1.Fields("free").Value & "+" & MyRs1.Fields("rpl").Value)
            If (myfrm.MSHFlexGrid1.get_TextMatrix(I, 2)) = "0+0" Then myfrm.MSHFlexGrid1.set_TextMatrix(I, 2, 0)
            BILLR2 = BILLR2 + Val(MyRs1.Fields("free").Value & "") + Val(MyRs1.Fields("rpl").Value & "")
            myfrm.MSHFlexGrid1.set_TextMatrix(I, 3, Format(MyRs1.Fields("amt").Value, "######0.00"))
            BILLR3 = BILLR3 + MyRs1.Fields("amt").Value
            myfrm.MSHFlexGrid1.set_TextMatrix(I, 4, Format(MyRs1.Fields("dis").Value, "#######0.00"))
            BILLR8 = BILLR8 + MyRs1.Fields("dis").Value
            myfrm.MSHFlexGrid1.set_TextMatrix(I, 5, Format(MyRs1.Fields("net").Value, "########0.00"))
            BILLR9 = BILLR9 + MyRs1.Fields("net").Value
            cntR = cntR + 1 : myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1 : I = I + 1

            MyRs1.MoveNext()
        End While

        If cntR > 1 Then
            myfrm.MSHFlexGrid1.row = I : myfrm.MSHFlexGrid1.col = 0 : myfrm.MSHFlexGrid1.cellfontbold = True : myfrm.MSHFlexGrid1.set_TextMatrix(I, 0, "TOTAL : " & Val(cntR))
            myfrm.MSHFlexGrid1.row = I : myfrm.MSHFlexGrid1.col = 1 : myfrm.MSHFlexGrid1.cellfontbold = True : myfrm.MSHFlexGrid1.set_TextMatrix(I, 1, Val(BILLR1))
            myfrm.MSHFlexGrid1.row = I : myfrm.MSHFlexGrid1.col = 2 : myfrm.MSHFlexGrid1.cellfontbold = True : myfrm.MSHFlexGrid1.set_TextMatrix(I, 2, Val(BILLR2))
            myfrm.MSHFlexGrid1.row = I : myfrm.MSHFlexGrid1.col = 3 : myfrm.MSHFlexGrid1.cellfontbold = True : myfrm.MSHFlexGrid1.set_TextMatrix(I, 3, Format(BILLR3, "######0.00"))
            myfrm.MSHFlexGrid1.row = I : myfrm.MSHFlexGrid1.col = 4 : myfrm.MSHFlexGrid1.cellfontbold = True : myfrm.MSHFlexGrid1.set_TextMatrix(I, 4, Format(BILLR8, "######0.00"))
            myfrm.MSHFlexGrid1.row = I : myfrm.MSHFlexGrid1.col = 5 : myfrm.MSHFlexGrid1.cellfontbold = True : myfrm.MSHFlexGrid1.set_TextMatrix(I, 5, Format(BILLR9, "######0.00"))
            myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1
            I = I + 1
        End If

        RtrN = RtrN + cntR : TOTcntR = TOTcntR + 1
        BILLR4 = BILLR4 + BILLR1
        BILLR5 = BILLR5 + BILLR2
        BILLR6 = BILLR6 + BILLR3
        BILLR7 = BILLR7 + BILLR8
        BILLR0 = BILLR0 + BILLR9

        If TOTcntR > 2 Then
            myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1
            I = I + 1
            myfrm.MSHFlexGrid1.Row = I : myfrm.MSHFlexGrid1.Col = 0 : myfrm.MSHFlexGrid1.CellBackColor = Color.Yellow : myfrm.MSHFlexGrid1.set_TextMatrix(I, 0, "GRAND TOTAL : " & Val(RtrN))
            myfrm.MSHFlexGrid1.Row = I : myfrm.MSHFlexGrid1.Col = 1 : myfrm.MSHFlexGrid1.CellBackColor = Color.Yellow : myfrm.MSHFlexGrid1.set_TextMatrix(I, 1, Val(BILLR4))
            myfrm.MSHFlexGrid1.Row = I : myfrm.MSHFlexGrid1.Col = 2 : myfrm.MSHFlexGrid1.CellBackColor = Color.Yellow : myfrm.MSHFlexGrid1.set_TextMatrix(I, 2, Val(BILLR5))
            myfrm.MSHFlexGrid1.Row = I : myfrm.MSHFlexGrid1.Col = 3 : myfrm.MSHFlexGrid1.CellBackColor = Color.Yellow : myfrm.MSHFlexGrid1.set_TextMatrix(I, 3, Format(BILLR6, "######0.00"))
            myfrm.MSHFlexGrid1.Row = I : myfrm.MSHFlexGrid1.Col = 4 : myfrm.MSHFlexGrid1.CellBackColor = Color.Yellow : myfrm.MSHFlexGrid1.set_TextMatrix(I, 4, Format(BILLR7, "######0.00"))
            myfrm.MSHFlexGrid1.Row = I : myfrm.MSHFlexGrid1.Col = 5 : myfrm.MSHFlexGrid1.CellBackColor = Color.Yellow : myfrm.MSHFlexGrid1.set_TextMatrix(I, 5, Format(BILLR0, "######0.00"))
            myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1
            I = I + 1
        End If
        myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows - 3
        I = I - 3

        If Not IsNothing(MyRs1) Then
            If MyRs1.State = ObjectStateEnum.adStateOpen Then MyRs1.Close()
            MyRs1 = Nothing
        End If
        pmsCloseProcess(J)

        SK_ModGlobal.WriteUserlog(myfrm.Text, Mid(myfrm.Label3.Text, 1, 200), constring, LoginOperator)
        myfrm = Nothing
        MyCn.Close()

        MyRs1 = Nothing
        GC.Collect()

    End Sub

End Class
