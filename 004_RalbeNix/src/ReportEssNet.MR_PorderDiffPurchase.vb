Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Drawing.Color
Partial Public Class ReportEssNet
    Public Sub MR_PorderDiffPurchase(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal pnmee As String, ByVal Rsource1 As String, ByVal pwise As Integer)
        On Error Resume Next
        Dim ti, bi As Object
        Dim p As New clsPmsErrorLog
        Dim cn As New Connection
        cn.Open(constring)
        Dim sRsno As String
        Dim sSNo1 As String
        Dim sPName1 As String
        Dim sPNo1 As String
        Dim sPCode As String
        Dim sTempPName As String
        Dim sOldPName As String
        Dim sPartyName As String
        Dim sOldPartyName As String
        Dim sRno As String
        Dim sOldRsno As String
        Dim sRPName As String
        Dim sOldRPName As String
        Dim sRName1 As String
        Dim sSNameText As String
        Dim sPNameText As String
        Dim sTemp As String
        Dim strPName As String
        Dim strPDate As String
        Dim sTotalDW As String
        Dim iTempRow As Integer
        Dim iTempCol As Integer
        Dim iProcess As Integer
        Dim iCntRow As Integer
        Dim iCntCol As Long
        Dim nTotQty As Double
        Dim nTotChlnQty As Double
        Dim nGTotalPur As Double
        Dim sPSno As String
        Dim ChkFlag As String
        Dim nStartRow As Double
        Dim nCnt As Double
        Dim nOrdCnt As Double
        Dim nPTotChlnQty As Double
        Dim nGTotalOrd As Double
        Dim nPTotPurQty As Double
        Dim nGTotalPend As Double
        Dim nPTotPendQty As Double
        Dim sSno As String
        Dim bFound As Boolean

        Dim rs As New Recordset
        Dim rs2 As New Recordset
        Dim rs4 As New Recordset
        Dim rsparty As New Recordset
        Dim rscity As New Recordset
        iTempRow = 0
        iTempCol = 0
        nTotQty = 0
        nTotChlnQty = 0
        myform.MSHFlexGrid1.ClearStructure()
        myform.MSHFlexGrid1.Clear()
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.fixedRows = 1
        myform.MSHFlexGrid1.set_Cols(6)
        myform.MSHFlexGrid1.fixedRows = 1

        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, "ORD/SALE NO")
        myform.MSHFlexGrid1.set_ColWidth(iTempCol, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(iTempCol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(iTempCol, 1)
        iTempCol = iTempCol + 1
        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, "ORD/SALE DATE")
        myform.MSHFlexGrid1.set_ColWidth(iTempCol, 1800)
        myform.MSHFlexGrid1.set_ColAlignment(iTempCol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(iTempCol, 1)
        iTempCol = iTempCol + 1
        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, "PRODUCT NAME")
        myform.MSHFlexGrid1.set_ColWidth(iTempCol, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(iTempCol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(iTempCol, 1)
        iTempCol = iTempCol + 1
        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, "ORD QTY")
        myform.MSHFlexGrid1.set_ColWidth(iTempCol, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(iTempCol, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(iTempCol, 7)
        iTempCol = iTempCol + 1
        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, "PUR. QTY")
        myform.MSHFlexGrid1.set_ColWidth(iTempCol, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(iTempCol, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(iTempCol, 7)
        iTempCol = iTempCol + 1
        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, "PENDING")
        myform.MSHFlexGrid1.set_ColWidth(iTempCol, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(iTempCol, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(iTempCol, 7)
        iTempCol = iTempCol + 1
        myform.Text = "Order IN Report, Purchage Order Vs Purchage Difference "
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CSng(myform.Label3.Font.size), FontStyle.Bold)
        myform.Label3.Text = "Order IN Report, Purchage Order Vs Purchage Difference From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        If ti = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        Dim ProdFlage As String = CType(False, String)
        Dim OrdFlag As String = CType(False, String)
        Dim ChkNextFlg As String = CType(False, String)
        If pwise = 1 Then '--------Employee-Wise
            strPName = "select distinct Companyorder.sno,Companyorder.date,Companyorderdetail.pno1,product.pname,sum(Companyorderdetail.quantity)as quantity,party.pname as partyy,Party.pcode, party.city,district.districtname " & _
                       "from (((Companyorder left join Companyorderdetail on Companyorder.sno=Companyorderdetail.sno)" & _
                       "left join product on Companyorderdetail.pno1=product.pno1)left join party on Companyorder.salespersonno=party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno " & _
                       "where Companyorderdetail.pno1 in(" & Rsource1 & ") and Companyorder.salespersonno in(" & pnmee & ") and Companyorder.date  between # " & p_Dt1 & "# and # " & p_Dt2 & " # " & _
                       "group by Companyorder.sno,Companyorder.date,product.pname,Companyorderdetail.pno1,party.pname ,Party.pcode, party.city,district.districtname " & _
                       "order by party.pname,Companyorder.sno,product.pname"
        Else '-------- Party-Wise
            strPName = "select distinct Companyorder.sno,Companyorder.date,Companyorderdetail.pno1,product.pname,sum(Companyorderdetail.quantity)as quantity,party.pname as partyy,Party.pcode, party.city,district.districtname " & _
                       "from (((Companyorder left join Companyorderdetail on Companyorder.sno=Companyorderdetail.sno)" & _
                       "left join product on Companyorderdetail.pno1=product.pno1)left join party on Companyorder.pcode=party.pcode) LEFT JOIN district ON party.partydistrict = district.districtno " & _
                       "where Companyorderdetail.pno1 in(" & Rsource1 & ") and Companyorder.pcode in(" & pnmee & ") and Companyorder.date  between # " & p_Dt1 & "# and # " & p_Dt2 & " # " & _
                       "group by Companyorder.sno,Companyorder.date,product.pname,Companyorderdetail.pno1,party.pname ,Party.pcode, party.city,district.districtname " & _
                       "order by party.pname,Companyorder.sno,product.pname"
        End If
        rs.Open(strPName, cn, 3)

        sTempPName = ""
        sOldPName = ""
        sPartyName = ""
        sOldPartyName = ""
        sRno = ""
        sOldRsno = ""
        sRPName = ""
        sOldRPName = ""
        sRsno = 0
        sPName1 = 0
        sRName1 = ""
        sSNameText = ""
        sPNameText = ""
        sTemp = ""
        iTempRow = 2
        ChkFlag = CType(False, String)
        bFound = False
        nStartRow = 0.0
        nCnt = 0.0

        Do While Not rs.EOF
            iCntRow = CInt(rs.AbsolutePosition)
            iCntCol = iCntRow
            strPDate = "Purchage Order Vs Purchage Diff. " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(iCntCol) = 1 Then
                iProcess = pmsSetProcess("Please Wait !!! Preparing Report.....", strPDate)
            Else
                If pmsProcessStatus(iProcess, "") = True Then
                    CloseRecordsetsAndConnection(cn, rs2, rs)
                    Exit Sub
                End If
            End If
            sTotalDW = "Gathering Information....."

            sSno = ""
            sSNo1 = ""
            sPNo1 = ""
            sPCode = ""
            sSno = Format(CDate(rs.Fields("date").Value), "MM/dd/yyyy")
            sSNo1 = rs.Fields("sno").Value
            sPNo1 = rs.Fields("pno1").Value
            sPCode = rs.Fields("pcode").Value
            If pwise = 1 Then '---------Employee-Wise
                strPName = "select purchase.sno,purchase.invdate,product.pname,sum(purchasedetail.qtybilled)as quantity,party.pname as pparty from ((purchase left join purchasedetail on purchase.sno=purchasedetail.sno) left join product on purchasedetail.pno1=product.pno1)left join party on purchase.salespersonno=party.pcode where purchase.orderno = '" & LTrim(RTrim(Str(rs.Fields("sno").Value))) & "' and product.pno1 in (" & rs.Fields("pno1").Value & ") and party.pcode in (" & sPCode & ")group by purchase.sno,purchase.invdate,product.pname,party.pname  order by product.pname,purchase.sno "
            Else '---------Party-Wise
                strPName = "select purchase.sno,purchase.invdate,product.pname,sum(purchasedetail.qtybilled)as quantity,party.pname as pparty from ((purchase left join purchasedetail on purchase.sno=purchasedetail.sno) left join product on purchasedetail.pno1=product.pno1)left join party on purchase.pcode=party.pcode where purchase.orderno = '" & LTrim(RTrim(Str(rs.Fields("sno").Value))) & "' and product.pno1 in (" & rs.Fields("pno1").Value & ") and party.pcode in (" & sPCode & ")group by purchase.sno,purchase.invdate,product.pname,party.pname  order by product.pname,purchase.sno "
            End If
            If rs2.State = 1 Then rs2.Close()
            rs2.Open(strPName, cn, 3)
            If Not rs2.EOF Then bFound = True

            If Not rs2.EOF Then
                sPartyName = rs.Fields("partyy").Value
                If UCase(sPartyName) <> UCase(sOldPartyName) Then
                    If nOrdCnt > 1 And nPTotChlnQty > 0 Then
                        myform.MSHFlexGrid1.Row = iTempRow
                        myform.MSHFlexGrid1.Col = 1
                        myform.MSHFlexGrid1.CellBackColor = Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 1, "Total:")
                        myform.MSHFlexGrid1.Row = iTempRow
                        myform.MSHFlexGrid1.Col = 3
                        myform.MSHFlexGrid1.CellBackColor = Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 3, nPTotChlnQty)
                        myform.MSHFlexGrid1.Row = iTempRow
                        myform.MSHFlexGrid1.Col = 4
                        myform.MSHFlexGrid1.CellBackColor = Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 4, nPTotPurQty)
                        myform.MSHFlexGrid1.Row = iTempRow
                        myform.MSHFlexGrid1.Col = 5
                        myform.MSHFlexGrid1.CellBackColor = Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 5, nPTotPendQty)
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        iTempRow = iTempRow + 1
                    End If
                    nOrdCnt = 0
                    nPTotChlnQty = 0.0
                    nPTotPurQty = 0.0
                    nPTotPendQty = 0.0
                    nStartRow = iTempRow + 1
                    nCnt = 0.0
                    myform.MSHFlexGrid1.Row = iTempRow
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 0, rs.Fields("partyy").Value)
                    myform.MSHFlexGrid1.Row = iTempRow
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellBackColor = Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 1, rs.Fields("city").Value)
                    myform.MSHFlexGrid1.Row = iTempRow
                    myform.MSHFlexGrid1.Col = 2
                    myform.MSHFlexGrid1.CellBackColor = Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 2, IIf(IsDBNull(rs.Fields("districtname").Value), "", rs.Fields("districtname").Value))
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    iTempRow = iTempRow + 1
                End If
            End If
            sTempPName = ""
            sOldPName = ""
            ProdFlage = CType(False, String)
            Do While Not rs2.EOF
                iTempCol = 0
                sTempPName = rs.Fields("pname").Value
                If UCase(sTempPName) <> UCase(sOldPName) Then
                    ProdFlage = CType(False, String)
                    myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, "PORDER:" & rs.Fields("sno").Value)
                    iTempCol = iTempCol + 1
                    myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, Format(rs.Fields("date").Value, "dd/MM/yy"))
                    iTempCol = iTempCol + 1
                    myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, rs.Fields("pname").Value)
                    iTempCol = iTempCol + 1
                    myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, rs.Fields("quantity").Value)
                    nPTotChlnQty = nPTotChlnQty + Val(rs.Fields("quantity").Value)
                    nGTotalOrd = nGTotalOrd + Val(rs.Fields("quantity").Value)
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    iTempRow = iTempRow + 1
                End If
                sOldPName = rs.Fields("pname").Value
                If Not CBool(ProdFlage) Then
                    iTempCol = 0
                    sRno = rs2.Fields("sno").Value
                    sRPName = rs2.Fields("pname").Value
                    myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, "PURCHASE:" & rs2.Fields("sno").Value)
                    iTempCol = iTempCol + 1
                    myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, Format(rs2.Fields("invdate").Value, "dd/MM/yy"))
                    iTempCol = iTempCol + 1
                    myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, rs2.Fields("pname").Value)
                    iTempCol = iTempCol + 2
                    sPSno = ""
                    sPSno = rs2.Fields("pname").Value
                    nCnt = 0
                    ProdFlage = CType(False, String)
                    For bi = nStartRow To iTempRow - 1 Step 1
                        If UCase(LTrim(RTrim(myform.MSHFlexGrid1.get_TextMatrix(bi, iTempCol - 2)))) = UCase(LTrim(RTrim(sPSno))) Then
                            nCnt = nCnt + 1
                            ProdFlage = CType(True, String)
                        End If
                    Next bi

                    If nCnt = 0 And Not CBool(ProdFlage) Then
                        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, rs2.Fields("quantity").Value)
                        iTempCol = iTempCol + 1
                        nPTotPurQty = nPTotPurQty + rs2.Fields("quantity").Value
                        nGTotalPur = nGTotalPur + rs2.Fields("quantity").Value
                        nCnt = 0
                    Else
                        If nCnt = 1 And CBool(ProdFlage) Then
                            myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, rs2.Fields("quantity").Value)
                            iTempCol = iTempCol + 1
                            nPTotPurQty = nPTotPurQty + rs2.Fields("quantity").Value
                            nGTotalPur = nGTotalPur + rs2.Fields("quantity").Value
                            nCnt = 0
                            ProdFlage = CType(False, String)
                        Else
                            If nCnt > 1 And CBool(ProdFlage) And sRno <> sOldRsno Then
                                myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, rs2.Fields("quantity").Value)
                                iTempCol = iTempCol + 1
                                nPTotPurQty = nPTotPurQty + rs2.Fields("quantity").Value
                                nGTotalPur = nGTotalPur + rs2.Fields("quantity").Value
                                nCnt = 0
                                ProdFlage = CType(False, String)
                            Else
                                If nCnt > 1 And CBool(ProdFlage) And sRno = sOldRsno And sRPName <> sOldRPName Then
                                    myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, rs2.Fields("quantity").Value)
                                    iTempCol = iTempCol + 1
                                    nPTotPurQty = nPTotPurQty + rs2.Fields("quantity").Value
                                    nGTotalPur = nGTotalPur + rs2.Fields("quantity").Value
                                    nCnt = 0
                                    ProdFlage = CType(False, String)
                                End If
                            End If
                        End If
                    End If
                    sOldRsno = rs2.Fields("sno").Value
                    sOldRPName = rs2.Fields("pname").Value
                    If Not IsDBNull(myform.MSHFlexGrid1.get_TextMatrix(iTempRow - 1, iTempCol - 2)) And myform.MSHFlexGrid1.get_TextMatrix(iTempRow - 1, iTempCol - 2) <> "" Then
                        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, IIf(CInt(myform.MSHFlexGrid1.get_TextMatrix(iTempRow - 1, iTempCol - 2)) <= CInt(rs2.Fields("quantity").Value), 0, CInt(myform.MSHFlexGrid1.get_TextMatrix(iTempRow - 1, iTempCol - 2)) - rs2.Fields("quantity").Value))
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, iTempCol, IIf(CInt(myform.MSHFlexGrid1.get_TextMatrix(iTempRow - 1, iTempCol)) <= CInt(myform.MSHFlexGrid1.get_TextMatrix(iTempRow, iTempCol - 1)), 0, CInt(myform.MSHFlexGrid1.get_TextMatrix(iTempRow - 1, iTempCol)) - CInt(myform.MSHFlexGrid1.get_TextMatrix(iTempRow, iTempCol - 1))))
                    End If
                    If Not CInt(myform.MSHFlexGrid1.get_TextMatrix(iTempRow, iTempCol)) > 0 Then ProdFlage = CType(True, String)
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    iTempRow = iTempRow + 1
                End If
                sOldPartyName = rs.Fields("partyy").Value
                rs2.MoveNext()
            Loop
            If bFound Then
                nPTotPendQty = nPTotPendQty + Val(myform.MSHFlexGrid1.get_TextMatrix(iTempRow - 1, iTempCol))
                nGTotalPend = nGTotalPend + Val(myform.MSHFlexGrid1.get_TextMatrix(iTempRow - 1, iTempCol))
            End If
            bFound = False
            nOrdCnt = nOrdCnt + 1
            rs.MoveNext()
        Loop

        If nOrdCnt > 1 Then
            myform.MSHFlexGrid1.Row = iTempRow
            myform.MSHFlexGrid1.Col = 1
            myform.MSHFlexGrid1.CellBackColor = Yellow
            myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 1, "Total:")
            myform.MSHFlexGrid1.Row = iTempRow
            myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.CellBackColor = Yellow
            myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 3, nPTotChlnQty)
            myform.MSHFlexGrid1.Row = iTempRow
            myform.MSHFlexGrid1.Col = 4
            myform.MSHFlexGrid1.CellBackColor = Yellow
            myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 4, nPTotPurQty)
            myform.MSHFlexGrid1.Row = iTempRow
            myform.MSHFlexGrid1.Col = 5
            myform.MSHFlexGrid1.CellBackColor = Yellow
            myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 5, nPTotPendQty)
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            iTempRow = iTempRow + 1
        End If
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        iTempRow = iTempRow + 1
        myform.MSHFlexGrid1.Row = iTempRow
        myform.MSHFlexGrid1.Col = 1
        myform.MSHFlexGrid1.CellBackColor = Yellow
        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 1, "GTotal:")
        myform.MSHFlexGrid1.Row = iTempRow
        myform.MSHFlexGrid1.Col = 3
        myform.MSHFlexGrid1.CellBackColor = Yellow
        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 3, nGTotalOrd)
        myform.MSHFlexGrid1.Row = iTempRow
        myform.MSHFlexGrid1.Col = 4
        myform.MSHFlexGrid1.CellBackColor = Yellow
        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 4, nGTotalPur)
        myform.MSHFlexGrid1.Row = iTempRow
        myform.MSHFlexGrid1.Col = 5
        myform.MSHFlexGrid1.CellBackColor = Yellow
        myform.MSHFlexGrid1.set_TextMatrix(iTempRow, 5, nGTotalPend)
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.fixedrows = 1
        pmsCloseProcess(iProcess)
        Call WriteUserlog(myform.Text, Mid(CStr(myform.Label3.Text), 1, 200), constring, LoginOperator)
        If cn.State = 1 Then cn.Close()
    End Sub
End Class
