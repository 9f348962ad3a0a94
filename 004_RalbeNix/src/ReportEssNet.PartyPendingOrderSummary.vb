Imports DaynamicReportNet.ModMain
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports DaynamicReportNet.ReportGenerator4
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports VBErrorLog.clsPmsErrorLog
Imports stdole

Partial Public Class ReportEssNet


    Function PartyPendingOrderSummary(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        On Error Resume Next
        Dim LobjErrorLog As New clsPmsErrorLog
        Dim mProcessId As Integer
        Dim CN As New ADODB.Connection
        Dim RowUsed As Integer
        Dim DetailRows As Integer

        CN.Open(constring)

        myform.MSHFlexGrid1.set_Cols(0)
        myform.MSHFlexGrid1.Rows = 0
        Dim SSQL, vQty, vRelQty, vAmt, vRelAmt As String
        Dim TCount, I As Integer
        Dim strProcessDesc As String
        Dim TotalPendingAMT As Double
        Dim rssIG, rssIGOrdinDetail, rsspendig As New ADODB.Recordset
        Dim TotalRecord, Temp As Long
        myform.Text = "Sale Report All, Order IN Report"
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.Text = "Order IN Report, Pending Order Party Summary From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.MSHFlexGrid1.set_Cols(6)
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.Fixedrows = 1

        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY NAME")
        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "HQtr")
        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "CITY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 3, "PENDING AMT")
        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "PENDING ORDER")
        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "DATE OF ORDER")

        myform.MSHFlexGrid1.set_ColWidth(0, 3200)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

        myform.MSHFlexGrid1.set_ColWidth(1, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)

        myform.MSHFlexGrid1.set_ColWidth(2, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)


        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)

        myform.MSHFlexGrid1.set_ColWidth(4, 1700)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)

        myform.MSHFlexGrid1.set_ColWidth(5, 3500)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)

        I = 1

        SSQL = "select party.pcode,party.pname,district.districtname,party.city, " & _
        "sum(quantity+free) as pp1,sum(quantity*rate) as pp2" & _
        " from ((orderindetail left join orderin on orderin.sno=orderindetail.sno)" & _
        "left join party on party.pcode=orderin.pcode) left join district on " & _
        "district.districtno=party.partydistrict " & _
        "where party.pcode in (" & P_TPROD1 & ")and OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "#" & _
        " group by party.pcode,party.pname,district.districtname,party.city" & _
        " order by party.pname"
        rssIG = Nothing
        rssIG = New ADODB.Recordset
        rssIG.Open(SSQL, CN, 3, -1)

        SSQL = "select party.pcode,party.pname,district.districtname,party.city, " & _
        "sum(ReleaseQty) as pp1,sum(ReleaseQty*rate) as pp2" & _
        " from ((orderindetail left join orderin on orderin.sno=orderindetail.sno)" & _
        "left join party on party.pcode=orderin.pcode) left join district on " & _
        "district.districtno=party.partydistrict " & _
        "where party.pcode in (" & P_TPROD1 & ")and OrderIn.date between  # " & p_Dt1 & "# and # " & p_Dt2 & "#" & _
        " group by party.pcode,party.pname,district.districtname,party.city" & _
        " order by party.pname"
        rsspendig = Nothing
        rsspendig = New ADODB.Recordset
        rsspendig.Open(SSQL, CN, 3, -1)

        TCount = rssIG.RecordCount
        DetailRows = rsspendig.RecordCount
        If rssIG.RecordCount > 0 Then
            rssIG.MoveFirst()
            rsspendig.MoveFirst()
            TotalRecord = rssIG.RecordCount
            If pmsUseFastMode = True Then
                myform.MSHFlexGrid1.Redraw = False
            End If
            Do Until rssIG.EOF
                If letterformat = 0 Then
                    If pmsUseFastMode = False Then
                        RowUsed = rssIG.AbsolutePosition
                        Temp = RowUsed
                        Dim strdocument1 As String
                        strdocument1 = "Order IN Report, Pending Order Party Summary From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If Val(Temp) = 1 Then
                            mProcessId = pmsSetProcess("Please Wait !!! Preparing Report.....", strdocument1)
                        Else
                            If pmsProcessStatus(mProcessId, "") Then
                                If pmsUseFastMode = True Then
                                    myform.MSHFlexGrid1.Redraw = True
                                End If
                                CloseRecordsetsAndConnection(CN, rssIG, rsspendig)
                                Exit Function
                            End If
                        End If

                        strProcessDesc = "Gathering Information....."
                    End If
                End If

                vQty = 0
                vRelQty = 0
                vAmt = 0
                vRelAmt = 0

                If Not (IsDBNull(rssIG.Fields("pp1").Value)) Then
                    vQty = rssIG.Fields("pp1").Value
                Else
                    vQty = 0
                End If
                If Not (IsDBNull(rsspendig.Fields("pp1").Value)) Then
                    vRelQty = rsspendig.Fields("pp1").Value
                Else
                    vRelQty = 0
                End If

                If Not (IsDBNull(rssIG.Fields("pp2").Value)) Then
                    vAmt = rssIG.Fields("pp2").Value
                Else
                    vAmt = 0
                End If
                If Not (IsDBNull(rsspendig.Fields("pp2").Value)) Then
                    vRelAmt = rsspendig.Fields("pp2").Value
                Else
                    vRelAmt = 0
                End If

                If (vQty - vRelQty) > 0 Then

                    SSQL = "SELECT OrderIn.sno, OrderIn.date, party.pname, " & _
                                 "Sum(OrderIndetail.quantity) AS qty, " & _
                                 "Sum(OrderIndetail.ReleaseQty) AS relqty, " & _
                                 "Sum(OrderIndetail.amount) AS amt, " & _
                         "Sum(OrderIndetail.rate*OrderIndetail.ReleaseQty) AS RelAmt, " & _
                                 "party.city,district.districtname " & _
                     "FROM ((OrderIn LEFT JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno) LEFT JOIN party ON OrderIn.pcode = party.pcode)" & _
                         " LEFT JOIN district ON party.partydistrict = district.districtno" & _
                         " WHERE OrderIn.date BETWEEN #" & p_Dt1 & "# AND #" & p_Dt2 & "#" & _
                         " AND party.pcode in (" & rssIG.Fields("pcode").Value & ") " & _
                                 "GROUP BY OrderIn.sno, OrderIn.date, party.pname, party.city,district.districtname " & _
                                 "HAVING Sum(OrderIndetail.quantity+OrderIndetail.free) - IIf(IsNull(Sum(OrderIndetail.ReleaseQty)),0,Sum(OrderIndetail.ReleaseQty)) > 0 " & _
                                 "ORDER BY party.pname, OrderIn.date, OrderIn.sno"

                    rssIGOrdinDetail = Nothing
                    rssIGOrdinDetail = New ADODB.Recordset
                    rssIGOrdinDetail.Open(SSQL, CN, 3, -1)

                    Do Until rssIGOrdinDetail.EOF

                        If CStr(myform.MSHFlexGrid1.get_TextMatrix(I, 4)) = "" Then
                            myform.MSHFlexGrid1.set_TextMatrix(I, 4, rssIGOrdinDetail.Fields("sno").Value)
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(I, 4, myform.MSHFlexGrid1.get_TextMatrix(I, 4) & "," & rssIGOrdinDetail.Fields("sno").Value)
                        End If


                        If CStr(myform.MSHFlexGrid1.get_TextMatrix(I, 5)) = "" Then
                            myform.MSHFlexGrid1.set_TextMatrix(I, 5, Format(rssIGOrdinDetail.Fields("date").Value, "dd/MM/yy"))
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(I, 5, myform.MSHFlexGrid1.get_TextMatrix(I, 5) & "," & Format(rssIGOrdinDetail.Fields("date").Value, "dd/MM/yy"))
                        End If

                        rssIGOrdinDetail.MoveNext()
                    Loop

                    myform.MSHFlexGrid1.set_TextMatrix(I, 0, rssIG.Fields("pname").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(I, 1, rssIG.Fields("districtname").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(I, 2, IIf(IsDBNull(rssIG.Fields("city").Value), "", rssIG.Fields("city").Value))


                    If (vAmt - vRelAmt) > 0 Then

                        myform.MSHFlexGrid1.set_TextMatrix(I, 3, Format(vAmt - vRelAmt, "########0.00"))

                        TotalPendingAMT = TotalPendingAMT + Format(vAmt - vRelAmt, "########0.00")
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(I, 3, 0)
                    End If
                    I = I + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                End If
                rssIG.MoveNext()
                rsspendig.MoveNext()


                If Not IsNothing(rssIGOrdinDetail) Then
                    If rssIGOrdinDetail.State = 1 Then
                        rssIGOrdinDetail.Close()
                    End If
                    rssIGOrdinDetail = Nothing
                End If


            Loop

        End If
        If Not IsNothing(rssIG) Then
            If rssIG.State = 1 Then
                rssIG.Close()
            End If
            rssIG = Nothing
        End If
        If Not IsNothing(rsspendig) Then
            If rsspendig.State = 1 Then
                rsspendig.Close()
            End If
            rsspendig = Nothing
        End If

        If TotalPendingAMT > 0 Then
            myform.MSHFlexGrid1.Col = 0
            myform.MSHFlexGrid1.Row = I + 1
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.Cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(I + 1, 0, "Total Pending Order (AMT)")
            myform.MSHFlexGrid1.Col = 3
            myform.MSHFlexGrid1.Row = I + 1
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.Cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(I + 1, 3, Format(TotalPendingAMT, "########0.00"))
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        End If

        If pmsUseFastMode = True Then
            myform.MSHFlexGrid1.Redraw = True
        End If

        If pmsUseFastMode = False Then
            Call pmsCloseProcess(mProcessId)
        End If

        Call WriteUserlog(myform.Text, VB.Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        myform = Nothing
        CN.Close()
        rssIG = Nothing
        rsspendig = Nothing
        rssIGOrdinDetail = Nothing
        GC.Collect()
    End Function


End Class
