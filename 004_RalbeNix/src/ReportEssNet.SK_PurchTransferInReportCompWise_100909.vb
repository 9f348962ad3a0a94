Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet

    Public Sub SK_PurchTransferInReportCompWise_100909(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal P_RTYPE As Integer, ByVal dm1 As Date, ByVal dm2 As Date, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
        Dim Conn As New ADODB.Connection
        Dim rs As ADODB.Recordset
        Dim rs1 As ADODB.Recordset
        Dim i As Double

        Dim qty1 As Double
        Dim qty2 As Double
        Dim free1 As Double
        Dim rpl1 As Double
        Dim Amt1 As Double
        Dim Pno1 As String
        Dim qty3 As Double
        Dim free3 As Double
        Dim rpl3 As Double
        Dim Amt3 As Double

        Dim strsQ As String
        Dim strsQ1 As String
        Dim strsQ2 As String
        Dim strsQ3 As String
        Dim strsQ4 As String

        Dim stemp As String
        Dim stemp1 As String
        Dim stemp2 As String

        Dim COMp As String
        Dim dm As String
        Dim dn As String
        Dim dmtemp As Date
        Dim sdate3 As Date
        Dim dm3 As Date

        Dim col1 As Integer
        Dim row1 As Integer
        Dim ColCount As Integer
        Dim m1 As Integer
        Dim selamt As Double

        Conn.Open(constring)

        Dim pmsRecord As ADODB.Recordset = New ADODB.Recordset
        Dim pmsRecord1 As ADODB.Recordset = New ADODB.Recordset

        Dim stemp5, stemp6 As String

        Dim pmsDictionary As Object
        Dim pmsDictoryKeyIndex As String
        Dim PmsDictoryData As Object
        Dim pmsRowNo As Integer


        stemp5 = Mid(CStr(p_Dt1), 4, 2) & "/" & Mid(CStr(p_Dt1), 1, 2) & "/" & Mid(CStr(p_Dt1), 9, 2)
        stemp6 = Mid(CStr(p_Dt2), 4, 2) & "/" & Mid(CStr(p_Dt2), 1, 2) & "/" & Mid(CStr(p_Dt2), 9, 2)

        If letterformat = 0 Then
            myform.show()
        Else
            myform.hide()
        End If
        myform.Label3.font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
        myform.text = "Purchase Report, Product Wise Company Wise"
        If cdt1 = h_cdt1 Then
            If P_RTYPE = 1 Then
                myform.Label3.text = " Product Company Wise, Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If
            If P_RTYPE = 2 Then
                myform.Label3.text = " Product Company Wise[TransferIn], Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If
            If P_RTYPE = 3 Then
                myform.Label3.text = " Product Company Wise[Purchase/TransferIn], Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If
        Else
            If P_RTYPE = 1 Then
                myform.Label3.text = " Product Company Wise, Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If
            If P_RTYPE = 2 Then
                myform.Label3.text = " Product Company Wise[TransferIn], Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If
            If P_RTYPE = 3 Then
                myform.Label3.text = " Product Company Wise[Purchase/TransferIn], Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If
        End If

        With myform.MSHFlexGrid1
            .Rows = 2
            If pmsUseFastMode = True Then .Redraw = False
            .Cols = 1
            .TextMatrix(0, 0) = "PRODUCT / COMPANY"
            .ColWidth(0) = 3500
            .ColAlignment(0) = 1
            .ColAlignmentFixed(0) = 1
        End With

        ColCount = 1
        i = 0
        Dim dm1Sav As DateTime
        dm1Sav = dm1
        While dm1 < dm2
            If i > 0 Then
                dm1 = DateAdd("M", 1, dm1)
            End If
            i = 1
            myform.MSHFlexGrid1.Cols = myform.MSHFlexGrid1.Cols + 4
            myform.MSHFlexGrid1.TextMatrix(0, ColCount) = Format(dm1, "MMM-yy") & "(Q)"
            myform.MSHFlexGrid1.ColWidth(ColCount) = 1500
            myform.MSHFlexGrid1.ColAlignment(ColCount) = 7
            myform.MSHFlexGrid1.ColAlignmentFixed(ColCount) = 7

            ColCount = ColCount + 1
            myform.MSHFlexGrid1.TextMatrix(0, ColCount) = "FREE"
            myform.MSHFlexGrid1.ColWidth(ColCount) = 1200
            myform.MSHFlexGrid1.ColAlignment(ColCount) = 7
            myform.MSHFlexGrid1.ColAlignmentFixed(ColCount) = 7

            ColCount = ColCount + 1
            myform.MSHFlexGrid1.TextMatrix(0, ColCount) = "RPL"
            myform.MSHFlexGrid1.ColWidth(ColCount) = 1200
            myform.MSHFlexGrid1.ColAlignment(ColCount) = 7
            myform.MSHFlexGrid1.ColAlignmentFixed(ColCount) = 7

            ColCount = ColCount + 1
            myform.MSHFlexGrid1.TextMatrix(0, ColCount) = "NET AMT"
            myform.MSHFlexGrid1.ColWidth(ColCount) = 1500
            myform.MSHFlexGrid1.ColAlignment(ColCount) = 7
            myform.MSHFlexGrid1.ColAlignmentFixed(ColCount) = 7

            ColCount = ColCount + 1
            dm1 = NK_ReturnMonthLastDay(dm1)
        End While

        If Val(myform.MSHFlexGrid1.Cols) > 5 Then
            myform.MSHFlexGrid1.Cols = myform.MSHFlexGrid1.Cols + 4
            myform.MSHFlexGrid1.TextMatrix(0, ColCount) = "TOTAL QTY"
            myform.MSHFlexGrid1.ColWidth(ColCount) = 1200
            myform.MSHFlexGrid1.ColAlignment(ColCount) = 7
            myform.MSHFlexGrid1.ColAlignmentFixed(ColCount) = 7

            ColCount = ColCount + 1
            myform.MSHFlexGrid1.TextMatrix(0, ColCount) = "TOTAL FREE"
            myform.MSHFlexGrid1.ColWidth(ColCount) = 1300
            myform.MSHFlexGrid1.ColAlignment(ColCount) = 7
            myform.MSHFlexGrid1.ColAlignmentFixed(ColCount) = 7

            ColCount = ColCount + 1
            myform.MSHFlexGrid1.TextMatrix(0, ColCount) = "TOTAL RPL"
            myform.MSHFlexGrid1.ColWidth(ColCount) = 1200
            myform.MSHFlexGrid1.ColAlignment(ColCount) = 7
            myform.MSHFlexGrid1.ColAlignmentFixed(ColCount) = 7

            ColCount = ColCount + 1
            myform.MSHFlexGrid1.TextMatrix(0, ColCount) = "TOTAL NET AMT"
            myform.MSHFlexGrid1.ColWidth(ColCount) = 1700
            myform.MSHFlexGrid1.ColAlignment(ColCount) = 7
            myform.MSHFlexGrid1.ColAlignmentFixed(ColCount) = 7
            ColCount = ColCount + 1
        End If

        Dim Selproduct As String = CStr(P_TPROD1)

        dm1 = dm1Sav

        dmtemp = dm1
        col1 = 1
        myform.MSHFlexGrid1.FixedRows = 1
        If P_RTYPE = 1 Then
            strsQ = "select distinct(party.pname) as company ,party.pcode,product.pname as product ,product.pno1 from (((party left join product on product.company=party.pcode)left join purchasedetail on purchasedetail.pno1 = product.pno1)left join purchase on purchase.sno=purchasedetail.sno) where product.company in (" & Selproduct & ") and party.accounttype=2 and purchase.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  order by party.pname,product.pname"
        Else
            If P_RTYPE = 2 Then
                strsQ = "select distinct(party.pname) as company ,party.pcode,product.pname as product ,product.pno1 from (((party left join product on product.company=party.pcode)left join transferindetail on transferindetail.pno1 = product.pno1)left join transferin on transferin.sno=transferindetail.sno) where product.company in (" & Selproduct & ") and party.accounttype=2 and transferin.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  order by party.pname,product.pname"
            Else
                strsQ = "select distinct(party.pname) as company ,party.pcode,product.pname as product ,product.pno1 from (((party left join product on product.company=party.pcode)left join purchasedetail on purchasedetail.pno1 = product.pno1)left join purchase on purchase.sno=purchasedetail.sno) where product.company in (" & Selproduct & ") and party.accounttype=2 and purchase.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  "
                strsQ1 = "select distinct(party.pname) as company ,party.pcode,product.pname as product ,product.pno1 from (((party left join product on product.company=party.pcode)left join transferindetail on transferindetail.pno1 = product.pno1)left join transferin on transferin.sno=transferindetail.sno) where product.company in (" & Selproduct & ") and party.accounttype=2 and transferin.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  "
                strsQ = strsQ & " UNION " & strsQ1
            End If
        End If
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(strsQ, Conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If pmsUseFastMode = True Then
            pmsDictionary = CreateObject("Scripting.Dictionary")
            Dim pmsKeyDate As DateTime
            If P_RTYPE = 1 Or P_RTYPE = 3 Then
                strsQ = "SELECT product.pname as product, DateSerial(Year(purchase.sdate),Month(purchase.sdate),1) As " &
                        "MonthStart, sum(purchasedetail.qtybilled) As Qty, sum(purchasedetail.qtyfree) As Free, " &
                        "sum(purchasedetail.qtyrepl) As Rpl, Sum(purchasedetail.qtybilled*purchasedetail.netrate) AS Amt " &
                        "FROM ((purchase INNER JOIN purchasedetail ON purchase.sno = purchasedetail.sno) " &
                        "INNER JOIN product ON purchasedetail.pno1 = product.pno1) INNER JOIN party ON product.company = " &
                        "party.pcode Where Purchase.Sdate between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Party.PCODE In (" & Selproduct &
                        ") Group By product.pname, DateSerial(Year(purchase.sdate),Month(purchase.sdate),1)"
                pmsRecord = Nothing
                pmsRecord = New ADODB.Recordset
                pmsRecord.Open(strsQ, Conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If pmsRecord.RecordCount > 0 Then
                    pmsRecord.MoveFirst()
                End If
                While Not pmsRecord.EOF
                    pmsKeyDate = pmsRecord.Fields("MonthStart").Value
                    pmsDictoryKeyIndex = CStr(pmsRecord.Fields("product").Value) & "|" & Format(pmsKeyDate, "yyyyMM")
                    If pmsDictionary.Exists(pmsDictoryKeyIndex) Then
                        PmsDictoryData = pmsDictionary.Item(pmsDictoryKeyIndex)
                    Else
                        PmsDictoryData = New Object() {0R, 0R, 0R, 0R}
                        pmsDictionary.Add(pmsDictoryKeyIndex, PmsDictoryData)
                    End If
                    If Not IsDBNull(pmsRecord.Fields("Qty").Value) Then
                        PmsDictoryData(0) = Val(PmsDictoryData(0)) + Val(pmsRecord.Fields("Qty").Value)
                    End If
                    If Not IsDBNull(pmsRecord.Fields("Free").Value) Then
                        PmsDictoryData(1) = Val(PmsDictoryData(1)) + Val(pmsRecord.Fields("Free").Value)
                    End If
                    If Not IsDBNull(pmsRecord.Fields("Rpl").Value) Then
                        PmsDictoryData(2) = Val(PmsDictoryData(2)) + Val(pmsRecord.Fields("Rpl").Value)
                    End If
                    If Not IsDBNull(pmsRecord.Fields("Amt").Value) Then
                        PmsDictoryData(3) = Val(PmsDictoryData(3)) + Val(pmsRecord.Fields("Amt").Value)
                    End If
                    pmsRecord.MoveNext()
                End While
                If pmsRecord.State = 1 Then pmsRecord.Close()
            End If
            If P_RTYPE = 2 Or P_RTYPE = 3 Then
                strsQ = "SELECT product.pname as product, DateSerial(Year(transferin.sdate),Month(transferin.sdate),1) As " &
                        "MonthStart, sum(transferindetail.qtybilled) As Qty, sum(transferindetail.qtyfree) As Free, " &
                        "sum(transferindetail.qtyrepl) As Rpl, Sum(transferindetail.qtybilled*transferindetail.netrate) AS Amt " &
                        "FROM ((transferin INNER JOIN transferindetail ON transferin.sno = transferindetail.sno) " &
                        "INNER JOIN product ON transferindetail.pno1 = product.pno1) INNER JOIN party ON product.company = " &
                        "party.pcode Where transferin.Sdate between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Party.PCODE In (" & Selproduct &
                        ") Group By product.pname, DateSerial(Year(transferin.sdate),Month(transferin.sdate),1)"
                pmsRecord = Nothing
                pmsRecord = New ADODB.Recordset
                pmsRecord.Open(strsQ, Conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If pmsRecord.RecordCount > 0 Then
                    pmsRecord.MoveFirst()
                End If
                While Not pmsRecord.EOF
                    pmsKeyDate = pmsRecord.Fields("MonthStart").Value
                    pmsDictoryKeyIndex = CStr(pmsRecord.Fields("product").Value) & "|" & Format(pmsKeyDate, "yyyyMM")
                    If pmsDictionary.Exists(pmsDictoryKeyIndex) Then
                        PmsDictoryData = pmsDictionary.Item(pmsDictoryKeyIndex)
                    Else
                        PmsDictoryData = New Object() {0R, 0R, 0R, 0R}
                        pmsDictionary.Add(pmsDictoryKeyIndex, PmsDictoryData)
                    End If
                    If Not IsDBNull(pmsRecord.Fields("Qty").Value) Then
                        PmsDictoryData(0) = Val(PmsDictoryData(0)) + Val(pmsRecord.Fields("Qty").Value)
                    End If
                    If Not IsDBNull(pmsRecord.Fields("Free").Value) Then
                        PmsDictoryData(1) = Val(PmsDictoryData(1)) + Val(pmsRecord.Fields("Free").Value)
                    End If
                    If Not IsDBNull(pmsRecord.Fields("Rpl").Value) Then
                        PmsDictoryData(2) = Val(PmsDictoryData(2)) + Val(pmsRecord.Fields("Rpl").Value)
                    End If
                    If Not IsDBNull(pmsRecord.Fields("Amt").Value) Then
                        PmsDictoryData(3) = Val(PmsDictoryData(3)) + Val(pmsRecord.Fields("Amt").Value)
                    End If
                    pmsRecord.MoveNext()
                End While
                If pmsRecord.State = 1 Then pmsRecord.Close()
            End If
        End If
        If rs.RecordCount > 0 Then
            Dim pmsRecordCount As Long
            pmsRecordCount = rs.RecordCount

            rs.MoveFirst()
            While Not rs.EOF
                Dim pmsProgressRow As Integer
                If letterformat = 0 Then
                    pmsProgressRow = rs.AbsolutePosition
                    Dim pmsProgressStep As Long
                    pmsProgressStep = pmsProgressRow
                    stemp1 = "Purchase Report, Product Company Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(pmsProgressStep) = 1 Then
                        pmsRowNo = pmsSetProcess("Please Wait !!! Preparing Report.....", stemp1)
                    ElseIf (pmsUseFastMode = True And Val(pmsProgressStep) Mod 25 <> 0 And Val(pmsRecordCount) <> Val(pmsProgressStep)) Then
                    Else
                        If pmsProcessStatus(pmsRowNo, stemp1) Then
                            If pmsUseFastMode = True Then myform.MSHFlexGrid1.Redraw = True
                            If rs.State = 1 Then rs.Close()
                            Conn.Close()
                            Exit Sub
                        End If
                    End If
                End If
                dm1 = dmtemp
                qty2 = 0
                COMp = CStr(rs.Fields("company").Value)
                Pno1 = CStr(rs.Fields("product").Value)
                If COMp <> stemp Then
                    row1 = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = row1 + 1
                    myform.MSHFlexGrid1.row = row1
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.TextMatrix(row1, 0) = COMp
                End If
                stemp = CStr(rs.Fields("company").Value)
                row1 = myform.MSHFlexGrid1.Rows
                myform.MSHFlexGrid1.Rows = row1 + 1
                myform.MSHFlexGrid1.TextMatrix(row1, 0) = Pno1
                col1 = 1
                While (dm1 < dm2)
                    dm3 = NK_ReturnMonthLastDay(dm1)
                    If dm3 > dm2 Then
                        dm3 = dm2
                    End If

                    If pmsUseFastMode = True AndAlso Not IsNothing(pmsDictionary) Then
                        pmsDictoryKeyIndex = Pno1 & "|" & Format(dm1, "yyyyMM")
                        If pmsDictionary.Exists(pmsDictoryKeyIndex) Then
                            PmsDictoryData = pmsDictionary.Item(pmsDictoryKeyIndex)

                            If Val(PmsDictoryData(0)) <> 0 Then
                                myform.MSHFlexGrid1.TextMatrix(row1, col1) = Format(Val(PmsDictoryData(0)), "########0.0###")
                                qty1 = Val(qty1) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                                qty3 = Val(qty3) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                            End If
                            col1 = col1 + 1

                            If Val(PmsDictoryData(1)) <> 0 Then
                                myform.MSHFlexGrid1.TextMatrix(row1, col1) = Format(Val(PmsDictoryData(1)), "########0.0###")
                                free1 = Val(free1) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                                free3 = Val(free3) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                            End If

                            col1 = col1 + 1
                            If Val(PmsDictoryData(2)) <> 0 Then
                                myform.MSHFlexGrid1.TextMatrix(row1, col1) = Format(Val(PmsDictoryData(2)), "########0.0###")
                                rpl1 = Val(rpl1) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                                rpl3 = Val(rpl3) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                            End If

                            col1 = col1 + 1
                            If Val(PmsDictoryData(3)) <> 0 Then
                                myform.MSHFlexGrid1.TextMatrix(row1, col1) = Format(Val(PmsDictoryData(3)), "########0.00")
                                Amt1 = Val(Amt1) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                                Amt3 = Val(Amt3) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                            End If
                            col1 = col1 + 1
                            m1 = m1 + 1
                        Else
                            col1 = col1 + 4
                        End If
                    Else
                        If P_RTYPE = 1 Then
                            strsQ2 = "SELECT sum(purchasedetail.qtybilled) As Qty, sum(purchasedetail.qtyfree) As Free, " &
                                        "sum(purchasedetail.qtyrepl) As Rpl, Sum(Purchasedetail.qtybilled*Purchasedetail.netrate) AS Amt FROM " &
                                        "((purchase INNER JOIN purchasedetail ON purchase.sno = purchasedetail.sno) " &
                                        "INNER JOIN product ON purchasedetail.pno1 = product.pno1) INNER JOIN party ON " &
                                        "product.company = party.pcode Where Purchase.Sdate between #" & Format(dm1, "MM/dd/yyyy") & "# And #" & Format(dm3, "MM/dd/yyyy") & "# And Party.PCODE In (" & Selproduct & ") and product.pname = '" & Replace(Pno1, "'", "''") & "' "
                        Else
                            If P_RTYPE = 2 Then
                                strsQ2 = "SELECT sum(Transferindetail.qtybilled) As Qty, sum(Transferindetail.qtyfree) As Free, " &
                                            "sum(Transferindetail.qtyrepl) As Rpl, Sum(Transferindetail.qtybilled*Transferindetail.netrate) AS Amt FROM " &
                                            "((Transferin INNER JOIN Transferindetail ON Transferin.sno = Transferindetail.sno) " &
                                            "INNER JOIN product ON Transferindetail.pno1 = product.pno1) INNER JOIN party ON " &
                                            "product.company = party.pcode Where Transferin.Sdate between #" & Format(dm1, "MM/dd/yyyy") & "# And #" & Format(dm3, "MM/dd/yyyy") & "# And Party.PCODE In (" & Selproduct & ")and product.pname ='" & Replace(Pno1, "'", "''") & "'"
                            Else
                                If P_RTYPE = 3 Then
                                    strsQ3 = "SELECT sum(purchasedetail.qtybilled) As Qty, sum(purchasedetail.qtyfree) As Free, " &
                                        "sum(purchasedetail.qtyrepl) As Rpl, Sum(Purchasedetail.qtybilled*Purchasedetail.netrate) AS Amt FROM " &
                                        "((purchase INNER JOIN purchasedetail ON purchase.sno = purchasedetail.sno) " &
                                        "INNER JOIN product ON purchasedetail.pno1 = product.pno1) INNER JOIN party ON " &
                                        "product.company = party.pcode Where Purchase.Sdate between #" & Format(dm1, "MM/dd/yyyy") & "# And #" & Format(dm3, "MM/dd/yyyy") & "# And Party.PCODE In (" & Selproduct & ") and product.pname ='" & Replace(Pno1, "'", "''") & "'"
                                    strsQ4 = "SELECT sum(Transferindetail.qtybilled) As Qty, sum(Transferindetail.qtyfree) As Free, " &
                                                "sum(Transferindetail.qtyrepl) As Rpl, Sum(Transferindetail.qtybilled*Transferindetail.netrate) AS Amt FROM " &
                                                "((Transferin INNER JOIN Transferindetail ON Transferin.sno = Transferindetail.sno) " &
                                                "INNER JOIN product ON Transferindetail.pno1 = product.pno1) INNER JOIN party ON " &
                                                "product.company = party.pcode Where Transferin.Sdate between #" & Format(dm1, "MM/dd/yyyy") & "# And #" & Format(dm3, "MM/dd/yyyy") & "# And Party.PCODE In (" & Selproduct & ") and product.pname ='" & Replace(Pno1, "'", "''") & "'"
                                    strsQ2 = "SELECT sum(pmsUnion.Qty) As Qty, sum(pmsUnion.Free) As Free, sum(pmsUnion.Rpl) As Rpl, sum(pmsUnion.Amt) As Amt FROM (" & strsQ3 & " UNION ALL " & strsQ4 & ") AS pmsUnion"
                                End If
                            End If
                        End If
                    rs1 = Nothing
                    rs1 = New ADODB.Recordset
                    rs1.Open(strsQ2, Conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                    If rs1.RecordCount > 0 Then
                        rs1.MoveFirst()
                        While Not rs1.EOF
                            If Not IsDBNull(rs1.Fields("Qty").Value) Then
                                myform.MSHFlexGrid1.TextMatrix(row1, col1) = Format(rs1.Fields("Qty").Value, "########0.0###")
                                qty1 = Val(qty1) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                                qty3 = Val(qty3) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                            End If
                            col1 = col1 + 1
                            If Not IsDBNull(rs1.Fields("free").Value) Then
                                myform.MSHFlexGrid1.TextMatrix(row1, col1) = Format(rs1.Fields("Free").Value, "########0.0###")
                                free1 = Val(free1) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                                free3 = Val(free3) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                            End If
                            col1 = col1 + 1
                            If Not IsDBNull(rs1.Fields("rpl").Value) Then
                                myform.MSHFlexGrid1.TextMatrix(row1, col1) = Format(rs1.Fields("Rpl").Value, "########0.0###")
                                rpl1 = Val(rpl1) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                                rpl3 = Val(rpl3) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                            End If
                            col1 = col1 + 1
                            If Not IsDBNull(rs1.Fields("amt").Value) Then
                                myform.MSHFlexGrid1.TextMatrix(row1, col1) = Format(rs1.Fields("Amt").Value, "########0.00")
                                Amt1 = Val(Amt1) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                                Amt3 = Val(Amt3) + Val(myform.MSHFlexGrid1.TextMatrix(row1, col1))
                            End If
                            col1 = col1 + 1
                            m1 = m1 + 1
                            rs1.MoveNext()
                        End While
                    Else
                        col1 = col1 + 4
                    End If
                    If Not IsNothing(rs1) Then
                        If rs1.State = 1 Then rs1.Close()

                        rs1 = Nothing
                    End If
                    End If
                    dm1 = CType(dm3, Date).AddDays(1)
                End While

                If Val(myform.MSHFlexGrid1.Cols) > 5 Then
                    myform.MSHFlexGrid1.TextMatrix(row1, col1) = Format(qty1, "########0")
                    col1 = col1 + 1
                    myform.MSHFlexGrid1.TextMatrix(row1, col1) = Format(free1, "########0")
                    col1 = col1 + 1
                    myform.MSHFlexGrid1.TextMatrix(row1, col1) = Format(rpl1, "########0")
                    col1 = col1 + 1
                    myform.MSHFlexGrid1.TextMatrix(row1, col1) = Format(Amt1, "########0.00")
                    col1 = col1 + 1
                    qty1 = 0
                    free1 = 0
                    rpl1 = 0
                    Amt1 = 0
                End If
                rs.MoveNext()
            End While
        End If

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        If pmsUseFastMode = True Then myform.MSHFlexGrid1.Redraw = True

        If Not IsNothing(rs) Then
            If rs.State = 1 Then rs.Close()

            rs = Nothing
        End If

        Call pmsCloseProcess(pmsRowNo)
        WriteUserlog(myform.Text, Mid(CStr(myform.Label3.Text), 1, 200), constring, LoginOperator)
        myform = Nothing
        Conn.Close()
        rs = Nothing
        rs1 = Nothing
        GC.Collect()
    End Sub

End Class
