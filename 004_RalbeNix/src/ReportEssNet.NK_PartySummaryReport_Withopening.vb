Imports ADODB
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Data.OleDb
Imports System.Math

Partial Public Class ReportEssNet

    Public Sub NK_PartySummaryReport_Withopening(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal inop_cl As Object, ByVal qtype As Integer, ByVal OP_QTYPE As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
        Dim conn As New ADODB.Connection
        conn.Open(constring)
        Dim G_QRY, G_QRY1, G_QRY2, ADMIN_C, ADMIN_P, asc_cm, ASC_BM, ASC_TM, ASC_AM, ASC_DIVM, ASC_CENTERM, G_REST, ACTION, FOOTER1, FOOTER2, FOOTER3, G_FQRY, SALEWORD As String
        Dim ASC_DEPTM, ASC_CATM, ASC_PM, ASC_UM, ASC_CLSIZEM, ASC_CLSHAPEM, ASC_CLDESIGNM, FOOTER4, FOOTER5, FOOTER6, FOOTER7, FOOTER_DIS As String
        Dim ASC_ZONEM, ASC_RELATIONM, ASC_GROUPM As String
        Dim G_QTY1, G_QTY2, G_QTY3, OPBAL, OPBAL1, CLBAL, CLBAL1 As Double
        Dim G_pCODE, G_pCODE1 As Double
        Dim ASC_PREDIOM, PARTYPARAM As String
        Dim hh1 As Integer
        Dim hh As Long
        Dim G_QRY9, P_SER9, S_P_SER, party, d_pcode As String
        Dim i As Integer
        Dim sno As Integer
        Dim C_DATE, C_DATE1 As Date
        Dim XN As Integer, xs As Integer
        Dim ob, GT_OB As Double
        Dim ob1, GT_OB1 As Double
        Dim T1 As Double
        Dim T2 As Double
        Dim T3 As Double
        Dim T4 As Double
        Dim G1_T As Double
        Dim G2_T As Double
        Dim G3_T As Double
        Dim G4_T As Double
        Dim O2_T As Double
        Dim O4_T As Double
        Dim Gt_T1 As Double
        Dim Gt_T2 As Double
        Dim Gt_T3 As Double
        Dim Gt_T4 As Double
        Dim Gt_T5 As Double
        Dim Gt_T6 As Double
        Dim Gt_T7 As Double
        Dim C1_T As Double
        Dim C2_T As Double
        Dim C3_T As Double
        Dim C4_T As Double
        Dim C6_T As Double
        Dim C7_T As Double
        Dim Gt_O As Double
        Dim Gt_O1 As Double
        Dim Gt_O2 As Double
        Dim Gt_O4 As Double
        Dim Gt_IN As Double
        Dim Gt_IN1 As Double
        Dim Gt_IN2 As Double
        Dim Gt_IN4 As Double
        Dim Gt_IN5 As Double
        Dim Gt_IN6 As Double
        Dim Gt_IN7 As Double
        Dim Gt_OUT As Double
        Dim Gt_OUT1 As Double
        Dim Gt_OUT2 As Double
        Dim Gt_OUT4 As Double
        Dim Gt_OUT6 As Double
        Dim Gt_OUT7 As Double
        Dim RV, RC, L0, L1, L2, L3, L4, L5, L6, L21 As String
        Dim XN1 As Integer
        Dim RS0 As New ADODB.Recordset
        Dim RS01 As New ADODB.Recordset
        Dim P1 As Integer
        Dim P2, ENV, PO As Double
        Dim GP, LP As String
        Dim sTitle As String
        Dim pbarindex As Integer

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "|| Comparative Analysis Party Summary ||"
        myform.Label3.Text = "Party Summary Report With Opening From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")


        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        G_QTY1 = 0
        G_QTY2 = 0
        Gt_IN2 = 0
        Gt_OUT2 = 0
        C4_T = 0
        C1_T = 0
        C6_T = 0
        C7_T = 0
        Gt_IN = 0
        Gt_OUT = 0
        Gt_IN6 = 0
        Gt_IN7 = 0
        Gt_OUT6 = 0
        Gt_OUT7 = 0
        Gt_OUT = 0
        Gt_OUT2 = 0
        C4_T = 0
        C6_T = 0

        myform.MSHFlexGrid1.Clear()

        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.Cols = 8
        myform.MSHFlexGrid1.FixedRows = 1
        myform.MSHFlexGrid1.TextMatrix(0, 0) = "PARTY / NO"
        myform.MSHFlexGrid1.ColWidth(0) = 2000
        myform.MSHFlexGrid1.ColAlignment(0) = 1    'flexAlignLeftCenter 
        myform.MSHFlexGrid1.ColAlignmentFixed(0) = 1    'flexAlignLeftCenter 
        myform.MSHFlexGrid1.TextMatrix(0, 1) = "DATE"
        myform.MSHFlexGrid1.ColWidth(1) = 1100
        myform.MSHFlexGrid1.ColAlignment(1) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(1) = 1

        myform.MSHFlexGrid1.TextMatrix(0, 2) = "GROSS"
        myform.MSHFlexGrid1.ColWidth(2) = 1500
        myform.MSHFlexGrid1.ColAlignment(2) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(2) = 7

        myform.MSHFlexGrid1.TextMatrix(0, 3) = "TOUT AMT"
        myform.MSHFlexGrid1.ColWidth(3) = 1500
        myform.MSHFlexGrid1.ColAlignment(3) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(3) = 7

        myform.MSHFlexGrid1.TextMatrix(0, 4) = "CREDIT NOTE"
        myform.MSHFlexGrid1.ColWidth(4) = 1500
        myform.MSHFlexGrid1.ColAlignment(4) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(4) = 7

        myform.MSHFlexGrid1.TextMatrix(0, 5) = "COLLECTION"
        myform.MSHFlexGrid1.ColWidth(5) = 1500
        myform.MSHFlexGrid1.ColAlignment(5) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(5) = 7

        myform.MSHFlexGrid1.TextMatrix(0, 6) = "OTHER DR"
        myform.MSHFlexGrid1.ColWidth(6) = 1500
        myform.MSHFlexGrid1.ColAlignment(6) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(6) = 7

        myform.MSHFlexGrid1.TextMatrix(0, 7) = "OTHER CR"
        myform.MSHFlexGrid1.ColWidth(7) = 1500
        myform.MSHFlexGrid1.ColAlignment(7) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(7) = 7


        If qtype = 1 Then
            myform.MSHFlexGrid1.ColWidth(3) = 0  'hidden
        Else
            If qtype = 2 Then
                myform.MSHFlexGrid1.ColWidth(2) = 0 'hidden
            Else
                If qtype = 3 Then
                End If
            End If
        End If


        RS0 = Nothing : RS0 = New ADODB.Recordset
        RS0.Open("Select * From Parameter", conn, CursorTypeEnum.adOpenStatic)
        If RS0.Fields("SaleReportWord").Value.ToString <> "" Then
            SALEWORD = "'" & RS0.Fields("SaleReportWord").Value & "-'"
        Else
            SALEWORD = "''"
        End If

        If RS0.Fields("ToutReportWord").Value.ToString <> "" Then
            FOOTER_DIS = "'" & RS0.Fields("ToutReportWord").Value & "-'"
        Else
            FOOTER_DIS = "''"
        End If

        If Not IsNothing(RS0) Then
            If RS0.State = 1 Then RS0.Close()
            RS0 = Nothing
        End If


        PARTYPARAM = "select party.pname as party, party.pcode as pcode from party where party.accounttype=1 AND PARTY.PCODE IN(" & P_TPROD1 & ") order by party.pname"
        RS01 = Nothing : RS01 = New ADODB.Recordset
        RS01.Open(PARTYPARAM, conn, CursorTypeEnum.adOpenStatic)
        If RS01.RecordCount > 0 Then
            RS01.MoveFirst()
            hh1 = 1


            Dim TotalRow As Long
            TotalRow = RS01.RecordCount


            Dim RalvonoBCL As Integer
            Dim intRalvonoBCL As Int64

            While Not RS01.EOF


                If letterformat = 0 Then

                    RalvonoBCL = RS01.AbsolutePosition
                    intRalvonoBCL = RalvonoBCL

                    FOOTER4 = "Party Summary With Opening From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

                    If Val(intRalvonoBCL) = 1 Then
                        pbarindex = pmsSetProcess("Please Wait !!! Preparing Report.....", FOOTER4)
                    Else
                        If pmsProcessStatus(pbarindex, FOOTER4) = True Then
                            If Not IsNothing(RS0) AndAlso RS0.State = 1 Then RS0.Close()
                            If Not IsNothing(RS01) AndAlso RS01.State = 1 Then RS01.Close()
                            conn.Close()
                            Exit Sub
                        End If
                    End If

                    ACTION = "Gathering Information....."

                End If

                d_pcode = RS01.Fields("PCODE").Value

                G_QTY1 = 0
                G_QTY2 = 0

                If OP_QTYPE = 1 Then
                    G_QTY1 = 0
                Else
                    G_QTY1 = NK_PartySummaryOpening(d_pcode, cdt1, qtype, constring)
                End If

                G_QTY2 = NK_PartySummaryOpening(d_pcode, cdt2, qtype, constring)

                G_QRY = "SELECT 1 AS TYPE1,'OP SALE-'+ NO1 AS SNO,[DATE] as sdate,openingbalance.dramount as gross FROM openingbalance WHERE TYPE='Distribution' and pcode in (" & d_pcode & ")"
                G_QRY1 = "SELECT 2 AS TYPE1,'OP TOUT-'+ NO1 AS SNO,[DATE] as sdate,openingbalance.dramount as gross FROM openingbalance WHERE TYPE='Transferout' and pcode in (" & d_pcode & ")"
                G_QRY2 = "SELECT 3 AS TYPE1,'OP CDT-'+ NO1 AS SNO,[DATE] as sdate,openingbalance.cramount as gross FROM openingbalance WHERE TYPE='Credit' and pcode in (" & d_pcode & ")"

                G_FQRY = "Select 1 as type1," & SALEWORD & " + Sale.Invno As Sno,Sale.Invdate As Sdate, Sale.Gross As Gross from sale where sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# " _
                    & " and sale.pcode in (" & d_pcode & ")"

                G_QRY9 = "Select 2 as type1," & FOOTER_DIS & " + transferout.Invno As Sno,transferout.Invdate As Sdate, transferout.Gross As Gross from transferout where transferout.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# " _
                    & " and transferout.pcode in (" & d_pcode & ")"

                ASC_PM = "Select 3 as type1,'CDT-' + Credit.Creditno As Sno,Credit.Creditdate As Sdate,credit.gross as gross from credit where credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# " _
                                                 & " and credit.pcode in (" & d_pcode & ")"


                ASC_AM = "Select 4 as type1,'MRT-' + Moneydetail.Mno As Sno,Moneydetail.Mdate As Sdate, moneydetail.cramount As Gross from moneydetail where Moneydetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#" _
                                          & " And Moneydetail.Cramount > (0) and moneydetail.pcode in(" & d_pcode & ")"

                ASC_DIVM = "Select 5 as type1,'JUR-' + journaldetail.Mno As Sno,journaldetail.Mdate As Sdate, journaldetail.cramount As Gross from journaldetail where journaldetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#" _
                                           & " And journaldetail.Cramount > (0) and journaldetail.pcode in(" & d_pcode & ")"


                ASC_CENTERM = "Select 6 as type1,'JUR-' + journaldetail.Mno As Sno,journaldetail.Mdate As Sdate, journaldetail.dramount As Gross from journaldetail where journaldetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#" _
                                             & " And journaldetail.dramount > (0) and journaldetail.pcode in(" & d_pcode & ")"


                ASC_DEPTM = "Select 5 as type1,'MJUR-' + mjournaldetail.Mno As Sno,mjournaldetail.Mdate As Sdate, mjournaldetail.cramount As Gross from mjournaldetail where mjournaldetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#" _
                                                & " And mjournaldetail.Cramount > (0) and mjournaldetail.pcode in(" & d_pcode & ")"

                ASC_CATM = "Select 6 as type1,'MJUR-' + mjournaldetail.Mno As Sno,mjournaldetail.Mdate As Sdate, mjournaldetail.dramount As Gross from mjournaldetail where mjournaldetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#" _
                                                  & " And mjournaldetail.dramount > (0) and mjournaldetail.pcode in(" & d_pcode & ")"


                If OP_QTYPE = 1 Then

                    If qtype = 3 Then
                        G_REST = G_QRY & " UNION ALL " & G_QRY1 & " UNION ALL " & G_QRY2 & " UNION ALL " & G_FQRY & " UNION ALL " & G_QRY9 & " UNION ALL " & ASC_PM & " UNION ALL " & ASC_AM & " UNION ALL " & ASC_DIVM & " UNION ALL " & ASC_CENTERM & " UNION ALL " & ASC_DEPTM & " UNION ALL " & ASC_CATM & " Order By Sdate,type1,Sno"
                    Else
                        If qtype = 1 Then
                            G_REST = G_QRY & " UNION ALL " & G_QRY2 & " UNION ALL " & G_FQRY & " UNION ALL " & ASC_PM & " UNION ALL " & ASC_AM & " UNION ALL " & ASC_DIVM & " UNION ALL " & ASC_CENTERM & " UNION ALL " & ASC_DEPTM & " UNION ALL " & ASC_CATM & " Order By Sdate,type1,Sno"
                        Else
                            If qtype = 2 Then
                                G_REST = G_QRY1 & " UNION ALL " & G_QRY2 & " UNION ALL " & G_QRY9 & " UNION ALL " & ASC_PM & " UNION ALL " & ASC_AM & " UNION ALL " & ASC_DIVM & " UNION ALL " & ASC_CENTERM & " UNION ALL " & ASC_DEPTM & " UNION ALL " & ASC_CATM & " Order By Sdate,type1,Sno"
                            End If
                        End If
                    End If
                Else
                    If qtype = 3 Then
                        G_REST = G_FQRY & " UNION ALL " & G_QRY9 & " UNION ALL " & ASC_PM & " UNION ALL " & ASC_AM & " UNION ALL " & ASC_DIVM & " UNION ALL " & ASC_CENTERM & " UNION ALL " & ASC_DEPTM & " UNION ALL " & ASC_CATM & " Order By Sdate,type1,Sno"
                    Else
                        If qtype = 1 Then
                            G_REST = G_FQRY & " UNION ALL " & ASC_PM & " UNION ALL " & ASC_AM & " UNION ALL " & ASC_DIVM & " UNION ALL " & ASC_CENTERM & " UNION ALL " & ASC_DEPTM & " UNION ALL " & ASC_CATM & " Order By Sdate,type1,Sno"
                        Else
                            If qtype = 2 Then
                                G_REST = G_QRY9 & " UNION ALL " & ASC_PM & " UNION ALL " & ASC_AM & " UNION ALL " & ASC_DIVM & " UNION ALL " & ASC_CENTERM & " UNION ALL " & ASC_DEPTM & " UNION ALL " & ASC_CATM & " Order By Sdate,type1,Sno"
                            End If
                        End If
                    End If
                End If

                RS0 = Nothing : RS0 = New ADODB.Recordset
                RS0.Open(G_REST, conn, CursorTypeEnum.adOpenStatic)

                If RS0.RecordCount > 0 Or G_QTY1 <> 0 Or G_QTY2 <> 0 Then
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    hh1 = hh1 + 1
                    myform.MSHFlexGrid1.TextMatrix(hh1, 0) = RS01.Fields("Party").Value
                    myform.MSHFlexGrid1.Row = hh1
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow

                    GP = 0
                    LP = 0

                    If G_QTY1 < 0 Then
                        GP = G_QTY1 * -1 & " Cr"
                    Else
                        GP = G_QTY1 & " Dr"
                    End If

                    If G_QTY2 < 0 Then
                        LP = G_QTY2 * -1 & " Cr"
                    Else
                        LP = G_QTY2 & " Dr"
                    End If

                    If qtype = 3 Then
                        myform.MSHFlexGrid1.row = hh1
                        myform.MSHFlexGrid1.col = 2
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.TextMatrix(hh1, 2) = "OP : " & GP
                        myform.MSHFlexGrid1.row = hh1
                        myform.MSHFlexGrid1.col = 3
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.TextMatrix(hh1, 3) = "CL : " & LP
                    Else
                        If qtype = 1 Then
                            myform.MSHFlexGrid1.row = hh1
                            myform.MSHFlexGrid1.col = 2
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.TextMatrix(hh1, 2) = "OP : " & GP
                            myform.MSHFlexGrid1.row = hh1
                            myform.MSHFlexGrid1.col = 4
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.TextMatrix(hh1, 4) = "CL : " & LP
                        Else
                            If qtype = 2 Then
                                myform.MSHFlexGrid1.row = hh1
                                myform.MSHFlexGrid1.col = 3
                                myform.MSHFlexGrid1.cellfontbold = True
                                myform.MSHFlexGrid1.TextMatrix(hh1, 3) = "OP : " & GP
                                myform.MSHFlexGrid1.row = hh1
                                myform.MSHFlexGrid1.col = 4
                                myform.MSHFlexGrid1.cellfontbold = True
                                myform.MSHFlexGrid1.TextMatrix(hh1, 4) = "CL : " & LP
                            End If
                        End If
                    End If


                    If RS0.RecordCount > 0 Then
                        RS0.MoveFirst()
                    End If


                    While Not RS0.EOF
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        hh1 = hh1 + 1
                        myform.MSHFlexGrid1.TextMatrix(hh1, 0) = RS0.Fields("sno").Value
                        myform.MSHFlexGrid1.TextMatrix(hh1, 1) = Format(RS0.Fields("sdate").Value, "dd/MM/yy")

                        If RS0.Fields("type1").Value = "1" Then
                            myform.MSHFlexGrid1.TextMatrix(hh1, 2) = Format(RS0.Fields("gross").Value, "####0.00")
                            If Not IsDBNull(RS0.Fields("gross").Value) Then
                                Gt_IN2 = Gt_IN2 + RS0.Fields("gross").Value
                            End If
                        Else
                            If RS0.Fields("type1").Value = "2" Then
                                If Not IsDBNull(RS0.Fields("gross").Value) Then
                                    myform.MSHFlexGrid1.TextMatrix(hh1, 3) = Format(RS0.Fields("gross").Value, "####0.00")
                                    If Not IsDBNull(RS0.Fields("gross").Value) Then
                                        Gt_OUT2 = Gt_OUT2 + RS0.Fields("gross").Value
                                    End If

                                End If

                            ElseIf RS0.Fields("type1").Value = "3" Then
                                myform.MSHFlexGrid1.TextMatrix(hh1, 4) = Format(RS0.Fields("gross").Value, "####0.00")
                                If Not IsDBNull(RS0.Fields("gross").Value) Then
                                    C4_T = C4_T + RS0.Fields("gross").Value
                                End If

                            ElseIf RS0.Fields("type1").Value = "4" Then

                                myform.MSHFlexGrid1.TextMatrix(hh1, 5) = Format(RS0.Fields("gross").Value, "####0.00")

                                If Not IsDBNull(RS0.Fields("gross").Value) Then
                                    C1_T = C1_T + RS0.Fields("gross").Value
                                End If

                            ElseIf RS0.Fields("type1").Value = "6" Then

                                myform.MSHFlexGrid1.TextMatrix(hh1, 6) = Format(RS0.Fields("gross").Value, "####0.00")


                                If Not IsDBNull(RS0.Fields("gross").Value) Then
                                    C6_T = C6_T + RS0.Fields("gross").Value
                                End If

                            ElseIf RS0.Fields("type1").Value = "5" Then

                                myform.MSHFlexGrid1.TextMatrix(hh1, 7) = Format(RS0.Fields("gross").Value, "####0.00")

                                If Not IsDBNull(RS0.Fields("gross").Value) Then
                                    C7_T = C7_T + RS0.Fields("gross").Value
                                End If

                            End If
                        End If

                        XN1 = XN1 + 1

                        RS0.MoveNext()
                    End While

                    If XN1 > 1 Then

                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        hh1 = hh1 + 1
                        myform.MSHFlexGrid1.row = hh1
                        myform.MSHFlexGrid1.col = 0
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.TextMatrix(hh1, 0) = "P TOTAL : " & Val(XN1)

                        myform.MSHFlexGrid1.row = hh1
                        myform.MSHFlexGrid1.col = 2
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.TextMatrix(hh1, 2) = Format(Val(Gt_IN2), "#####0.00")

                        myform.MSHFlexGrid1.row = hh1
                        myform.MSHFlexGrid1.col = 3
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.TextMatrix(hh1, 3) = Format(Val(Gt_OUT2), "#####0.00")


                        myform.MSHFlexGrid1.row = hh1
                        myform.MSHFlexGrid1.col = 4
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.TextMatrix(hh1, 4) = Format(Val(C4_T), "#####0.00")

                        myform.MSHFlexGrid1.row = hh1
                        myform.MSHFlexGrid1.col = 5
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.TextMatrix(hh1, 5) = Format(Val(C1_T), "#####0.00")

                        myform.MSHFlexGrid1.row = hh1
                        myform.MSHFlexGrid1.col = 6
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.TextMatrix(hh1, 6) = Format(Val(C6_T), "#####0.00")

                        myform.MSHFlexGrid1.row = hh1
                        myform.MSHFlexGrid1.col = 7
                        myform.MSHFlexGrid1.cellfontbold = True
                        myform.MSHFlexGrid1.TextMatrix(hh1, 7) = Format(Val(C7_T), "#####0.00")

                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        hh1 = hh1 + 1
                    End If
                    P1 = P1 + XN1
                    XN1 = 0



                    Gt_IN = Val(Gt_IN) + Val(Gt_IN2)

                    Gt_IN2 = 0
                    Gt_OUT = Val(Gt_OUT) + Val(Gt_OUT2)

                    Gt_OUT2 = 0

                    Gt_IN6 = Val(Gt_IN6) + Val(C4_T)

                    C4_T = 0
                    Gt_IN7 = Val(Gt_IN7) + Val(C1_T)

                    C1_T = 0

                    Gt_OUT6 = Val(Gt_OUT6) + Val(C6_T)

                    C6_T = 0
                    Gt_OUT7 = Val(Gt_OUT7) + Val(C7_T)

                    C7_T = 0

                End If

                If Not IsNothing(RS0) Then
                    If RS0.State = 1 Then RS0.Close()
                    RS0 = Nothing
                End If
                RS01.MoveNext()
            End While


            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            hh1 = hh1 + 1

            myform.MSHFlexGrid1.row = hh1
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(hh1, 0) = "GRAND TOTAL : " & Val(P1)

            myform.MSHFlexGrid1.row = hh1
            myform.MSHFlexGrid1.col = 2
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(hh1, 2) = Format(Val(Gt_IN), "#####0.00")

            myform.MSHFlexGrid1.row = hh1
            myform.MSHFlexGrid1.col = 3
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(hh1, 3) = Format(Val(Gt_OUT), "#####0.00")

            myform.MSHFlexGrid1.row = hh1
            myform.MSHFlexGrid1.col = 4
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(hh1, 4) = Format(Val(Gt_IN6), "#####0.00")

            myform.MSHFlexGrid1.row = hh1
            myform.MSHFlexGrid1.col = 5
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(hh1, 5) = Format(Val(Gt_IN7), "#####0.00")

            myform.MSHFlexGrid1.row = hh1
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(hh1, 6) = Format(Val(Gt_OUT6), "#####0.00")

            myform.MSHFlexGrid1.row = hh1
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.TextMatrix(hh1, 7) = Format(Val(Gt_OUT7), "#####0.00")

            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            hh1 = hh1 + 1

            pmsCloseProcess(pbarindex)
            WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        End If


        If Not IsNothing(RS01) Then
            If RS01.State = 1 Then RS01.Close()
            RS01 = Nothing
        End If


        myform = Nothing

        conn.Close()
        RS0 = Nothing : RS01 = Nothing
        GC.Collect() '*** Clear Memory ***
        Exit Sub

    End Sub

End Class
