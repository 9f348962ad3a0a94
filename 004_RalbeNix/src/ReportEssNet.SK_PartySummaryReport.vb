Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class ReportEssNet

    Public Sub SK_PartySummaryReport(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal qtype As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional letterformat As Integer = 0)
        Dim I As Integer
        Dim str As String
        Dim daysub As String
        Dim daypur As String
        Dim daytin As String
        Dim daytout As String
        Dim pname1 As String
        Dim pageno As Integer
        Dim PartyCnt As Integer
        Dim tgrossamt As Double
        Dim tpgrossamt As Double
        Dim TTGROSSAMT As Double
        Dim TPTOUT As Double
        Dim TCGROSSAMT As Double
        Dim tCPGROSSAMT As Double
        Dim TCOLLT As Double
        Dim tCOLPT As Double
        Dim Title1 As String
        Dim vProcess As Integer

        On Error Resume Next

        Dim clsLog As New clsPmsErrorLog
        Dim objConnNet4 As New ADODB.Connection
        objConnNet4.Open(constring)

        Dim sqlstrn2 As String
        Dim sqlstrcr As String
        Dim sqlstrm As String
        Dim sqlstrt As String
        Dim sqlstrk2 As String
        Dim rs_Report As New ADODB.Recordset

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, Drawing.FontStyle.Bold)
        myform.Label3.Text = "Comparative Analysis Party Summary Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        myform.Text = "|| Party Summary Comparative Analysis Report ||"
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        'TO CLEAR FIXED ROWS FROM EXISTING COLUMNS
        With myform
            .MSHFlexGrid1.Clear()
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(6)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / NO")
            .MSHFlexGrid1.set_ColWidth(0, 2000)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 1, "DATE")
            .MSHFlexGrid1.set_ColWidth(1, 1100)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 2, "GROSS")
            .MSHFlexGrid1.set_ColWidth(2, 1500)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 3, "TOUT AMT")
            .MSHFlexGrid1.set_ColWidth(3, 1500)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 4, "CREDIT NOTE")
            .MSHFlexGrid1.set_ColWidth(4, 1500)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 5, "COLLECTION")
            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            I = I + 1
            If qtype = 1 Then
                .MSHFlexGrid1.set_ColWidth(3, 0) 'HIDE TOUT
            ElseIf qtype = 2 Then
                .MSHFlexGrid1.set_ColWidth(2, 0)
            ElseIf qtype = 3 Then

            End If

            rs_Report = Nothing
            rs_Report = New ADODB.Recordset

            rs_Report.Open("Select * From Parameter", objConnNet4, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If rs_Report.Fields("PurchaseReportWord").Value <> "" Then
                daypur = "'" & rs_Report.Fields("PurchaseReportWord").Value & "-'"
            Else
                daypur = "''"
            End If

            If rs_Report.Fields("TinReportWord").Value <> "" Then
                daytin = "'" & rs_Report.Fields("TinReportWord").Value & "-'"
            Else
                daytin = "''"
            End If

            If rs_Report.Fields("SaleReportWord").Value <> "" Then
                daysub = "'" & rs_Report.Fields("SaleReportWord").Value & "-'"
            Else
                daysub = "''"
            End If

            If rs_Report.Fields("ToutReportWord").Value <> "" Then
                daytout = "'" & rs_Report.Fields("ToutReportWord").Value & "-'"
            Else
                daytout = "''"
            End If


            If Not IsNothing(rs_Report) Then
                If rs_Report.State = 1 Then rs_Report.Close()
                rs_Report = Nothing
            End If


            sqlstrk2 = "Select Party.Pname As Party," & daysub & " + Sale.Invno As Sno,Sale.Invdate As Sdate, Sale.Gross As Gross,'0' As TGross,'0' As CGross,'0' As Coll From Sale INNER JOIN Party On Sale.Pcode = Party.Pcode Where Party.PCODE In (" & P_TPROD1 & ") And Sale.invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"

            sqlstrn2 = "Select Party.Pname As Party," & daytout & " + + Transferout.Invno As Sno,Transferout.Invdate As Sdate, '0' As Gross,Transferout.Gross As TGross,'0' As CGross,'0' As Coll From Transferout INNER JOIN Party On Transferout.Pcode = Party.Pcode Where Party.PCODE In (" & P_TPROD1 & ") And Transferout.invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"

            sqlstrcr = "Select Party.Pname As Party,'CDT-' + Credit.Creditno As Sno,Credit.Creditdate As Sdate, '0' As Gross,'0' As TGross,Credit.Gross As CGross,'0' As Coll From Credit INNER JOIN Party On Credit.Pcode = Party.Pcode Where Party.PCODE In (" & P_TPROD1 & ") And Credit.Creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"

            sqlstrm = "Select Party.Pname As Party,'MRT-' + Moneydetail.Mno As Sno,Moneydetail.Mdate As Sdate, '0' As Gross,'0' As TGross,'0' As CGross,Moneydetail.Cramount As Coll From Moneydetail INNER JOIN Party On Moneydetail.Pcode = Party.Pcode Where Party.PCODE In (" & P_TPROD1 & ") And Moneydetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Moneydetail.Cramount > (0)"

            If qtype = 3 Then
                sqlstrt = sqlstrk2 & " UNION ALL " & sqlstrn2 & " UNION ALL " & sqlstrcr & " UNION ALL " & sqlstrm & " Order By Party,Sdate,Sno"
            ElseIf qtype = 1 Then
                sqlstrt = sqlstrk2 & " UNION ALL " & sqlstrcr & " UNION ALL " & sqlstrm & " Order By Party,Sdate,Sno"
            ElseIf qtype = 2 Then
                sqlstrt = sqlstrn2 & " UNION ALL " & sqlstrcr & " UNION ALL " & sqlstrm & " Order By Party,Sdate,Sno"
            End If


            rs_Report = Nothing
            rs_Report = New ADODB.Recordset
            rs_Report.Open(sqlstrt, objConnNet4, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            Dim J1 As Integer
            Dim CntQue As Integer
            Dim CntR As Long
            Dim CurRow As Long
            CntQue = rs_Report.RecordCount
            If CntQue > 0 Then
                CntR = rs_Report.RecordCount
                While Not rs_Report.EOF

                    If letterformat = 0 Then
                        J1 = rs_Report.AbsolutePosition
                        CurRow = J1
                        Title1 = "Party Summary Comparative Analysis From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If Val(CurRow) = 1 Then
                            vProcess = pmsSetProcess("Please Wait !!! Preparing Report.....", Title1)
                        Else
                            If pmsProcessStatus(vProcess, Title1) Then
                                If rs_Report.State = 1 Then rs_Report.Close()
                                rs_Report = Nothing
                                objConnNet4.Close()
                                Exit Sub
                            End If
                        End If
                    End If

                    pname1 = rs_Report.Fields("Party").Value
                    If LTrim(RTrim(pname1)) <> LTrim(RTrim(str)) Then
                        If pageno > 1 Then
                            I = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = I + 1
                            .MSHFlexGrid1.Row = I
                            .MSHFlexGrid1.col = 0
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(I, 0, "TOTAL : ")
                            .MSHFlexGrid1.Row = I
                            .MSHFlexGrid1.col = 2
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(I, 2, Format(Val(tgrossamt), "########0.00"))
                            .MSHFlexGrid1.Row = I
                            .MSHFlexGrid1.col = 3
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(I, 3, Format(Val(TTGROSSAMT), "########0.00"))
                            .MSHFlexGrid1.Row = I
                            .MSHFlexGrid1.col = 4
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(I, 4, Format(Val(TCGROSSAMT), "########0.00"))
                            .MSHFlexGrid1.Row = I
                            .MSHFlexGrid1.col = 5
                            .MSHFlexGrid1.cellfontbold = True
                            .MSHFlexGrid1.set_TextMatrix(I, 5, Format(Val(TCOLLT), "########0.00"))

                        End If
                        If pageno > 0 Then
                            I = .MSHFlexGrid1.Rows
                        End If
                        .MSHFlexGrid1.Rows = I + 1
                        I = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = I + 1
                        .MSHFlexGrid1.set_TextMatrix(I, 0, rs_Report.Fields("Party").Value)
                        .MSHFlexGrid1.Row = I
                        .MSHFlexGrid1.Col = 0
                        .MSHFlexGrid1.CellBackColor = Color.Yellow

                        PartyCnt = PartyCnt + 1

                        tgrossamt = 0
                        TTGROSSAMT = 0
                        TCGROSSAMT = 0
                        TCOLLT = 0

                        pageno = 0
                    End If

                    str = rs_Report.Fields("Party").Value

                    I = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = I + 1
                    .MSHFlexGrid1.set_TextMatrix(I, 0, rs_Report.Fields("Sno").Value)
                    .MSHFlexGrid1.set_TextMatrix(I, 1, Format(rs_Report.Fields("Sdate").Value, "dd/MM/yy"))
                    If rs_Report.Fields("Gross").Value > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(I, 2, Format(Val(rs_Report.Fields("Gross").Value), "########0.00"))
                    End If

                    tgrossamt = Val(tgrossamt) + Val(.MSHFlexGrid1.get_TextMatrix(I, 2))

                    tpgrossamt = Val(tpgrossamt) + Val(.MSHFlexGrid1.get_TextMatrix(I, 2))


                    If rs_Report.Fields("TGross").Value > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(I, 3, Format(Val(rs_Report.Fields("TGross").Value), "########0.00"))
                    End If

                    TTGROSSAMT = Val(TTGROSSAMT) + Val(.MSHFlexGrid1.get_TextMatrix(I, 3))

                    TPTOUT = Val(TPTOUT) + Val(.MSHFlexGrid1.get_TextMatrix(I, 3))

                    If rs_Report.Fields("CGross").Value > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(I, 4, Format(Val(rs_Report.Fields("CGross").Value), "########0.00"))
                    End If

                    TCGROSSAMT = Val(TCGROSSAMT) + Val(.MSHFlexGrid1.get_TextMatrix(I, 4))

                    tCPGROSSAMT = Val(tCPGROSSAMT) + Val(.MSHFlexGrid1.get_TextMatrix(I, 4))

                    If rs_Report.Fields("Coll").Value > 0 Then
                        .MSHFlexGrid1.set_TextMatrix(I, 5, Format(Val(rs_Report.Fields("Coll").Value), "########0.00"))
                    End If

                    TCOLLT = Val(TCOLLT) + Val(.MSHFlexGrid1.get_TextMatrix(I, 5))

                    tCOLPT = Val(tCOLPT) + Val(.MSHFlexGrid1.get_TextMatrix(I, 5))

                    pageno = pageno + 1

                    rs_Report.MoveNext()


                End While
                If pageno > 1 Then
                    If PartyCnt = 1 Then
                        I = .MSHFlexGrid1.Rows
                    End If
                    .MSHFlexGrid1.Rows = I + 1
                    I = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = I + 1
                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.col = 0
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(I, 0, "TOTAL : ")
                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.col = 2
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(I, 2, Format(Val(tgrossamt), "########0.00"))
                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.col = 3
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(I, 3, Format(Val(TTGROSSAMT), "########0.00"))
                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.col = 4
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(I, 4, Format(Val(TCGROSSAMT), "########0.00"))
                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.col = 5
                    .MSHFlexGrid1.cellfontbold = True
                    .MSHFlexGrid1.set_TextMatrix(I, 5, Format(Val(TCOLLT), "########0.00"))

                End If

                'grand total
                If PartyCnt > 1 Then
                    I = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = I + 1
                    I = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = I + 1
                    .MSHFlexGrid1.set_TextMatrix(I, 0, "GRAND TOTAL : ")
                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(I, 2, Format(Val(tpgrossamt), "########0.00"))
                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(I, 3, Format(Val(TPTOUT), "########0.00"))
                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.Col = 3
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(I, 4, Format(Val(tCPGROSSAMT), "########0.00"))
                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.Col = 4
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                    .MSHFlexGrid1.set_TextMatrix(I, 5, Format(Val(tCOLPT), "########0.00"))
                    .MSHFlexGrid1.Row = I
                    .MSHFlexGrid1.Col = 5
                    .MSHFlexGrid1.CellBackColor = Color.Yellow
                End If

                pmsCloseProcess(vProcess)
                WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
            End If

            If Not IsNothing(rs_Report) Then
                If rs_Report.State = 1 Then rs_Report.Close()
                rs_Report = Nothing
            End If

            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.FixedRows = 1
            .MSHFlexGrid1.Row = 1
            .MSHFlexGrid1.Col = 0
        End With
        objConnNet4.Close()
        rs_Report = Nothing
        GC.Collect()

    End Sub

End Class
