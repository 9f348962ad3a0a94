Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet

    Public Sub K_Disp_ReportPur29Challan_G(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Object, ByVal P_TPROD1 As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next

        Dim Myrs As New Recordset
        Dim xAmt(3) As Double
        Dim SqlString As String
        Dim appDt1 As String, appDt2 As String

        appDt1 = Mid$(p_Dt1, 4, 2) & "/" & Mid$(p_Dt1, 1, 2) & "/" & Mid$(p_Dt1, 9, 2)
        appDt2 = Mid$(p_Dt2, 4, 2) & "/" & Mid$(p_Dt2, 1, 2) & "/" & Mid$(p_Dt2, 9, 2)

        Dim mycnML As New ADODB.Connection
        mycnML.Open(constring)

        Dim Prog_Id As Integer, PrgHead As String, srno1 As Integer
        With myform
            .Show
            .MSHFlexGrid1.Rows = 1
            .MSHFlexGrid1.set_Cols(12)

            With .Label3
                .Text = "Bill Wise Purchase Challan / Pending Report From " & Format$(cdt1, "dd/MM/yyyy") & " To " & Format$(cdt2, "dd/MM/yyyy")
            End With

            .MSHFlexGrid1.set_TextMatrix(0, 0, "CHALLAN NO")
            .MSHFlexGrid1.set_ColWidth(0, 1300)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 1, "DATE")
            .MSHFlexGrid1.set_ColWidth(1, 1200)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 2, "PARTY NAME")
            .MSHFlexGrid1.set_ColWidth(2, 3000)
            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 3, "CITY")
            .MSHFlexGrid1.set_ColWidth(3, 2000)
            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 4, "AMT")
            .MSHFlexGrid1.set_ColWidth(4, 1500)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 5, "DISC")
            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 6, "TAX")
            .MSHFlexGrid1.set_ColWidth(6, 1500)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 7, "CASH DISC")
            .MSHFlexGrid1.set_ColWidth(7, 1500)
            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(7, 7)

            '------- OTHER ADJ-----
            .MSHFlexGrid1.set_TextMatrix(0, 8, "OTHER ADJ")
            .MSHFlexGrid1.set_ColWidth(8, 1500)
            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(8, 7)

            '------- GROSS-----
            .MSHFlexGrid1.set_TextMatrix(0, 9, "GROSS")
            .MSHFlexGrid1.set_ColWidth(9, 1500)
            .MSHFlexGrid1.set_ColAlignment(9, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(9, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 10, "REMARKS")
            .MSHFlexGrid1.set_ColWidth(10, 3000)
            .MSHFlexGrid1.set_ColAlignment(10, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(10, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 11, "CONV.INVNO")
            .MSHFlexGrid1.set_ColWidth(11, 1500)
            .MSHFlexGrid1.set_ColAlignment(11, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(11, 1)

        End With ''-----------------end form -----------------

        If qtype = 1 Then
            SqlString = "SELECT val(challan.sno) as sno, challan.sdate, challan.total AS amt, challan.proddis AS dis, challan.prodtax AS tax, challan.cashdiscount AS cashdis, challan.frieght, challan.gross, challan.remarks, party.pname AS PNAME, party.city AS CITY, challan.Con_Inv as coninv " & _
                        "FROM challan LEFT JOIN party ON party.pcode=challan.pcode where party.pcode in(" & P_TPROD1 & ")" & _
                        " and challan.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and challan.convert=0 ORDER BY val(sno), sdate, party.pname"
        Else
            SqlString = "SELECT val(challan.sno) as sno, challan.sdate, challan.total AS amt, challan.proddis AS dis, challan.prodtax AS tax, challan.cashdiscount AS cashdis, challan.frieght, challan.gross, challan.remarks, party.pname AS PNAME, party.city AS CITY, challan.Con_Inv as coninv " & _
                        "FROM challan LEFT JOIN party ON party.pcode=challan.pcode where party.pcode in(" & P_TPROD1 & ")" & _
                        " and challan.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ORDER BY val(sno), sdate, party.pname"
        End If
        Err.Clear()
        Call Myrs.Open(SqlString, mycnML, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified, -1)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            mycnML.Close()
            Exit Sub
        End If
        Dim ECnt As Integer = 0
        Dim ActiveSeria, MMsg As String
        Dim PLOWER As Integer
        Dim otheradj As Double
        Dim TOTSUM As Double
        If Myrs.RecordCount > 0 Then
            Myrs.MoveFirst()
            With myform
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                srno1 = srno1 + 1
                .MSHFlexGrid1.FixedRows = 1

                .mshflexgrid1.fixedrows = 1
                .MSHFlexGrid1.FixedCols = 1

                Dim TotSHCls As Long
                TotSHCls = Myrs.RecordCount
                Dim i As Long

                Do While Not Myrs.EOF
                    i = Myrs.AbsolutePosition
                    PLOWER = i

                    ActiveSeria = "Debit Note Register" & " " & cdt1 & " To " & cdt2
                    MMsg = "Please Wait !!! Preparing Report....."
                    If Val(PLOWER) = 1 Then
                        Prog_Id = pmsSetProcess(MMsg, ActiveSeria)
                    Else
                        If pmsProcessStatus(Prog_Id, "") = True Then
                            Myrs.Close()
                            mycnML.Close()
                            Exit Sub
                        End If
                    End If

                    PrgHead = "Gathering Information....."

                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    srno1 = srno1 + 1
                    .MSHFlexGrid1.set_TextMatrix(srno1, 0, Myrs.Fields("SNO").Value)

                    .MSHFlexGrid1.set_TextMatrix(srno1, 1, Format(Myrs.Fields("SDATE").Value, "dd/MM/yy"))
                    .MSHFlexGrid1.set_TextMatrix(srno1, 2, Myrs.Fields("PNAME").Value)
                    .MSHFlexGrid1.set_TextMatrix(srno1, 3, Myrs.Fields("CITY").Value)
                    .MSHFlexGrid1.set_TextMatrix(srno1, 4, Format(Myrs.Fields("AMT").Value, "########0.00"))
                    xAmt(0) = xAmt(0) + CDbl(Myrs.Fields("AMT").Value)
                    .MSHFlexGrid1.set_TextMatrix(srno1, 5, Format(Myrs.Fields("DIS").Value, "########0.00"))
                    xAmt(1) = xAmt(1) + CDbl(Myrs.Fields("DIS").Value)
                    .MSHFlexGrid1.set_TextMatrix(srno1, 6, Format(Myrs.Fields("TAX").Value, "########0.00"))
                    xAmt(2) = xAmt(2) + CDbl(Myrs.Fields("TAX").Value)
                    .MSHFlexGrid1.set_TextMatrix(srno1, 7, Format(Myrs.Fields("CASHDIS").Value, "########0.00"))
                    xAmt(3) = xAmt(3) + CDbl(Myrs.Fields("CASHDIS").Value)

                    .MSHFlexGrid1.set_TextMatrix(srno1, 8, Format(Myrs.Fields("FRIEGHT").Value, "########0.00"))
                    otheradj = otheradj + CDbl(Myrs.Fields("FRIEGHT").Value)

                    .MSHFlexGrid1.set_TextMatrix(srno1, 9, Format(Myrs.Fields("GROSS").Value, "########0.00"))
                    TOTSUM = TOTSUM + CDbl(Myrs.Fields("GROSS").Value)
                    .MSHFlexGrid1.set_TextMatrix(srno1, 10, Myrs.Fields("REMARKS").Value)
                    If Not IsDBNull(Myrs.Fields("coninv").Value) Then
                        .MSHFlexGrid1.set_TextMatrix(srno1, 11, Myrs.Fields("coninv").Value)
                    End If

                    ECnt = ECnt + 1


                    Myrs.MoveNext()
                Loop

                '---- Total
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                srno1 = srno1 + 1
                If ECnt > 1 Then
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    srno1 = srno1 + 1
                    .MSHFlexGrid1.Row = srno1
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(srno1, 2, "G Total: " & Val(ECnt))
                    .MSHFlexGrid1.Row = srno1
                    .MSHFlexGrid1.Col = 4
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(srno1, 4, Val(xAmt(0)))

                    .MSHFlexGrid1.Row = srno1
                    .MSHFlexGrid1.Col = 5
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(srno1, 5, Val(xAmt(1)))

                    .MSHFlexGrid1.Row = srno1
                    .MSHFlexGrid1.Col = 6
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(srno1, 6, Format(xAmt(2), "######0.00"))
                    .MSHFlexGrid1.Row = srno1
                    .MSHFlexGrid1.Col = 7
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(srno1, 7, Format(xAmt(3), "######0.00"))

                    .MSHFlexGrid1.Row = srno1
                    .MSHFlexGrid1.Col = 8
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(srno1, 8, Format(otheradj, "######0.00"))
                    .MSHFlexGrid1.Row = srno1
                    .MSHFlexGrid1.Col = 9
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(srno1, 9, Format(TOTSUM, "######0.00"))
                    .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                    srno1 = srno1 + 1
                End If

            End With
        End If
        Myrs.Close()
        Call pmsCloseProcess(Prog_Id)


        myform = Nothing
        mycnML.Close()

    End Sub

End Class
