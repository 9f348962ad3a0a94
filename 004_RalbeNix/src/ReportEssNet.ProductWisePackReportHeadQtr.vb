Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class ReportEssNet

    Public Sub ProductWisePackReportHeadQtr(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As String, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim pmsErrorLog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim rs As New Recordset
        Dim caption(8) As String
        Dim k, MsgRes, I_File As Integer
        Dim ss, ssfree, ssrepl, totssrepl, totssfree, ssamt, totssamt As Double
        Dim totaquantity, totfreequantity, totssrepl0, totssamt0 As Double
        myform.Text = "Sale Report, Product-Challan-HQtr Wise Report"
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.Text = "Challan-HQtr Wise Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        If letterformat = 0 Then
            myform.show()
        Else
            myform.hide()
        End If


        With myform

            ss = 0
            totssrepl = 0
            totssfree = 0
            totssamt = 0
            totfreequantity = 0
            totssrepl0 = 0
            totssamt0 = 0
            I_File = 0

            caption(1) = "PNO"
            caption(2) = "PRODUCT NAME"
            caption(3) = "QTY"
            caption(4) = "FREE"
            caption(5) = "RPL"
            caption(6) = "TOTAL"
            caption(7) = "AMT"
            .MSHFlexGrid1.Rows = 5
            .MSHFlexGrid1.set_Cols(7)
            .MSHFlexGrid1.Fixedrows = 1


            For K = 1 To 7
                .MSHFlexGrid1.set_TextMatrix(0, (K - 1), caption(K))
            Next K

            .MSHFlexGrid1.set_ColWidth(0, 1000)
            .MSHFlexGrid1.set_ColWidth(1, 3000)
            .MSHFlexGrid1.set_ColWidth(2, 1000)
            .MSHFlexGrid1.set_ColWidth(3, 1000)
            .MSHFlexGrid1.set_ColWidth(4, 1000)
            .MSHFlexGrid1.set_ColWidth(5, 1200)
            .MSHFlexGrid1.set_ColWidth(6, 1500)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(2, 7)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(6, 7)

            K = 1
            ss = 0
            ssfree = 0
            ssrepl = 0
            ssamt = 0

            Dim q As String = "select product.pno1,product.pname, sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,SUM(quantity+freequantity+repqty)AS TOTAL,sum(quantity*rate) as ssamt from ((packdetail LEFT JOIN pack ON pack.invno=packdetail.invno) LEFT JOIN product ON product.pno1=packdetail.pno1) LEFT JOIN party ON party.pcode=pack.pcode WHERE party.partydistrict IN(" & P_TCOM & ")AND PACK.INVDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY product.pname,product.pno1 ORDER BY product.pname"


            rs = Nothing
            rs = New ADODB.Recordset
            rs.Open(q, cn, 3, -1)
            If rs.RecordCount > 0 Then
                rs.MoveFirst()
            End If

            Do While Not rs.EOF

                If letterformat = 0 Then
                    I_File = CInt(rs.AbsolutePosition)
                    Dim testing_value As Long = I_File
                    Dim title1 As String = "Challan-HQtr Wise Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(testing_value) = 1 Then
                        MsgRes = pmsSetProcess("Please Wait !!! Preparing Report.....", title1)
                    ElseIf pmsProcessStatus(MsgRes, "") Then
                        If rs.State = 1 Then
                            rs.Close()
                        End If
                        rs = Nothing
                        cn.Close()
                        Exit Sub
                    End If
                    Dim I_File_Title As String = "Gathering Information....."
                End If

                .MSHFlexGrid1.set_TextMatrix(K, 0, rs.Fields("pno1").Value)
                .MSHFlexGrid1.set_TextMatrix(K, 1, rs.Fields("pname").Value)
                If Not IsDBNull(rs.Fields("ss").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(K, 2, rs.Fields("SS").Value)
                    ss = ss + rs.Fields("SS").Value
                Else
                    .MSHFlexGrid1.set_TextMatrix(K, 2, 0)
                End If
                If Not IsDBNull(rs.Fields("ssfree").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(K, 3, Format(rs.Fields("SSFREE").Value, "#####0.00"))
                    ssfree = ssfree + rs.Fields("SSFREE").Value
                Else
                    .MSHFlexGrid1.set_TextMatrix(K, 3, 0)
                End If
                If Not IsDBNull(rs.Fields("ssrepl").Value) Then
                    .MSHFlexGrid1.set_TextMatrix(K, 4, Format(rs.Fields("SSREPL").Value, "######0.00"))
                    ssrepl = ssrepl + rs.Fields("SSREPL").Value
                Else
                    .MSHFlexGrid1.set_TextMatrix(K, 4, 0)
                End If
                .MSHFlexGrid1.set_TextMatrix(K, 5, Format(rs.Fields("TOTAL").Value, "#####0.00"))
                totaquantity = totaquantity + rs.Fields("TOTAL").Value
                If rs.Fields("ssamt").Value > 0 Then
                    .MSHFlexGrid1.set_TextMatrix(K, 6, Format(rs.Fields("ssamt").Value, "########0.00"))
                    ssamt = ssamt + rs.Fields("ssamt").Value
                Else
                    .MSHFlexGrid1.set_TextMatrix(K, 6, 0)
                End If

                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                K = K + 1
                rs.MoveNext()

            Loop

            .MSHFlexGrid1.Row = K + 1
            .MSHFlexGrid1.Col = 0
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(K + 1, 0, "TOTAL : ")

            .MSHFlexGrid1.Row = K + 1
            .MSHFlexGrid1.Col = 1
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(K + 1, 1, Val(rs.RecordCount))

            .MSHFlexGrid1.Row = K + 1
            .MSHFlexGrid1.Col = 2
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(K + 1, 2, Format(ss, ""))

            .MSHFlexGrid1.Row = K + 1
            .MSHFlexGrid1.Col = 3
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(K + 1, 3, Format(ssfree, "########0.00"))

            .MSHFlexGrid1.Row = K + 1
            .MSHFlexGrid1.Col = 4
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(K + 1, 4, Format(ssrepl, "########0.00"))

            .MSHFlexGrid1.Row = K + 1
            .MSHFlexGrid1.Col = 5
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(K + 1, 5, Format(totaquantity, "########0.00"))

            .MSHFlexGrid1.Row = K + 1
            .MSHFlexGrid1.Col = 6
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(K + 1, 6, Format(ssamt, "########0.00"))

            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows - 1
            K = K - 1
            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)
            pmsCloseProcess(MsgRes)

            If Not IsNothing(rs) Then
                If rs.State = 1 Then
                    rs.Close()
                End If
                rs = Nothing
            End If
        End With
        cn.Close()
        rs = Nothing
        GC.Collect()
    End Sub

End Class
