Imports ADODB
Imports System.Drawing
Imports VB = Microsoft.VisualBasic
Imports RalbeNix.SK_ModGlobal
Partial Public Class ReportEssNet
    Sub K_Disp_ReportPur29Challan(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Object, ByVal P_TPROD1 As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim Error1 As New clsPmsErrorLog
        Dim tcn As New Connection
        tcn.Open(constring)

        Dim S, PRODCODE As String
        Dim T9 As String
        Dim PRODCAT As String
        Dim sqty As Integer
        Dim L5, K7 As Integer
        Dim K6, I, J, I2, I3, I4 As Integer
        Dim L As Double
        Dim PTITLE As String
        Dim LL As Long
        Dim LL1 As Long
        Dim M1 As String
        Dim amtt, D3, D4, D5, D6, T66, T77 As Double
        Dim D7 As Double
        Dim p_rs As New ADODB.Recordset
        Dim frmobj As Object
        frmobj = myform
        Dim DD1, DD2 As String
        DD1 = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
        DD2 = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)
        frmobj.show()

        frmobj.mshflexgrid1.Rows = 4
        frmobj.MSHFlexGrid1.set_Cols(12)
        frmobj.MSHFlexGrid1.Fixedrows = 1

        frmobj.Text = "Purchase Report, Purchase Challan Bill Wise"
        frmobj.Label3.Font = New Font(frmobj.Label3.Font.name.ToString, frmobj.Label3.Font.size, FontStyle.Bold)
        frmobj.Label3.Text = "Purchase Challan Bill Wise, Purchase Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        frmobj.mshflexgrid1.set_TextMatrix(0, 0, "CHALLAN NO")
        frmobj.mshflexgrid1.set_ColWidth(0, 1300)
        frmobj.mshflexgrid1.set_ColAlignment(0, 1)
        frmobj.mshflexgrid1.set_ColAlignmentFixed(0, 1)

        frmobj.mshflexgrid1.set_TextMatrix(0, 1, "DATE")
        frmobj.mshflexgrid1.set_ColWidth(1, 1100)
        frmobj.mshflexgrid1.set_ColAlignment(1, 1)
        frmobj.mshflexgrid1.set_ColAlignmentFixed(1, 1)
        frmobj.mshflexgrid1.set_TextMatrix(0, 2, "PARTY NAME")
        frmobj.mshflexgrid1.set_ColWidth(2, 3000)
        frmobj.mshflexgrid1.set_ColAlignment(2, 1)
        frmobj.mshflexgrid1.set_ColAlignmentFixed(2, 1)

        frmobj.mshflexgrid1.set_TextMatrix(0, 3, "CITY")
        frmobj.mshflexgrid1.set_ColWidth(3, 1500)
        frmobj.mshflexgrid1.set_ColAlignment(3, 1)
        frmobj.mshflexgrid1.set_ColAlignmentFixed(3, 1)


        frmobj.mshflexgrid1.set_TextMatrix(0, 4, "AMT")
        frmobj.mshflexgrid1.set_ColWidth(4, 1500)
        frmobj.mshflexgrid1.set_ColAlignment(4, 7)
        frmobj.mshflexgrid1.set_ColAlignmentFixed(4, 7)

        frmobj.mshflexgrid1.set_TextMatrix(0, 5, "DISC")
        frmobj.mshflexgrid1.set_ColWidth(5, 1200)
        frmobj.mshflexgrid1.set_ColAlignment(5, 7)
        frmobj.mshflexgrid1.set_ColAlignmentFixed(5, 7)

        frmobj.mshflexgrid1.set_TextMatrix(0, 6, "TAX")
        frmobj.mshflexgrid1.set_ColWidth(6, 1200)
        frmobj.mshflexgrid1.set_ColAlignment(6, 7)
        frmobj.mshflexgrid1.set_ColAlignmentFixed(6, 7)

        frmobj.mshflexgrid1.set_TextMatrix(0, 7, "CASH DISC")
        frmobj.mshflexgrid1.set_ColWidth(7, 1200)
        frmobj.mshflexgrid1.set_ColAlignment(7, 7)
        frmobj.mshflexgrid1.set_ColAlignmentFixed(7, 7)


        frmobj.mshflexgrid1.set_TextMatrix(0, 8, "OTHER ADJ")
        frmobj.mshflexgrid1.set_ColWidth(8, 1200)
        frmobj.mshflexgrid1.set_ColAlignment(8, 7)
        frmobj.mshflexgrid1.set_ColAlignmentFixed(8, 7)

        frmobj.mshflexgrid1.set_TextMatrix(0, 9, "GROSS")
        frmobj.mshflexgrid1.set_ColWidth(9, 1500)
        frmobj.mshflexgrid1.set_ColAlignment(9, 7)
        frmobj.mshflexgrid1.set_ColAlignmentFixed(9, 7)

        frmobj.mshflexgrid1.set_TextMatrix(0, 10, "REMARKS")
        frmobj.mshflexgrid1.set_ColWidth(10, 2500)
        frmobj.mshflexgrid1.set_ColAlignment(10, 1)
        frmobj.mshflexgrid1.set_ColAlignmentFixed(10, 1)


        frmobj.mshflexgrid1.set_TextMatrix(0, 11, "CONV INVNO")
        frmobj.mshflexgrid1.set_ColWidth(11, 1500)
        frmobj.mshflexgrid1.set_ColAlignment(11, 1)
        frmobj.mshflexgrid1.set_ColAlignmentFixed(11, 1)


        If qtype = 1 Then
            T9 = "SELECT val(challan.sno) as sno, challan.sdate, challan.total AS amt, challan.proddis AS dis, challan.prodtax AS tax, challan.cashdiscount AS cashdis, challan.frieght, challan.gross, challan.remarks, party.pname AS PNAME, party.city AS CITY, challan.Con_Inv as coninv" _
                & " FROM challan LEFT JOIN party ON party.pcode=challan.pcode where party.pcode in(" & P_TPROD1 & ") and challan.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and challan.convert=0 ORDER BY val(sno), sdate, party.pname"

        Else
            T9 = "SELECT val(challan.sno) as sno, challan.sdate, challan.total AS amt, challan.proddis AS dis, challan.prodtax AS tax, challan.cashdiscount AS cashdis, challan.frieght, challan.gross, challan.remarks, party.pname AS PNAME, party.city AS CITY, challan.Con_Inv as coninv" _
                & " FROM challan LEFT JOIN party ON party.pcode=challan.pcode where party.pcode in(" & P_TPROD1 & ") and challan.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ORDER BY val(sno), sdate, party.pname"

        End If

        p_rs = Nothing
        p_rs = New ADODB.Recordset
        Err.Clear()
        p_rs.Open(T9, tcn, 3)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            tcn.Close()
            Exit Sub
        End If

        If p_rs.RecordCount > 0 Then
            p_rs.MoveFirst()
        End If
        Dim total, amt1, tax As Double
        total = 0.0#
        PRODCODE = ""
        PRODCAT = ""
        Dim pl As Long

        pl = p_rs.RecordCount
        Do While p_rs.EOF = False
            K6 = p_rs.AbsolutePosition
            LL1 = K6
            PTITLE = "Purchase Report, Purchase Challan Bill Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(LL1) = 1 Then
                L5 = pmsSetProcess("Please Wait !!! Preparing Report.....", PTITLE)

            Else
                If pmsProcessStatus(L5, "") = True Then
                    p_rs.Close()
                    tcn.Close()
                    Exit Sub
                End If
            End If
            M1 = "Gathering Information....."


            frmobj.mshflexgrid1.Rows = frmobj.mshflexgrid1.Rows + 1
            K7 = K7 + 1

            frmobj.mshflexgrid1.set_TextMatrix(K7, 0, p_rs.Fields("SNO").Value)
            frmobj.mshflexgrid1.set_TextMatrix(K7, 1, Format(p_rs.Fields("SDATE").Value, "dd/MM/yy"))
            frmobj.mshflexgrid1.set_TextMatrix(K7, 2, p_rs.Fields("PNAME").Value)
            frmobj.mshflexgrid1.set_TextMatrix(K7, 3, p_rs.Fields("CITY").Value)
            frmobj.mshflexgrid1.set_TextMatrix(K7, 4, Format(p_rs.Fields("AMT").Value, "########0.00"))
            amtt += p_rs.Fields("AMT").Value
            frmobj.mshflexgrid1.set_TextMatrix(K7, 5, Format(p_rs.Fields("DIS").Value, "########0.00"))
            D5 += p_rs.Fields("DIS").Value
            frmobj.mshflexgrid1.set_TextMatrix(K7, 6, Format(p_rs.Fields("TAX").Value, "########0.00"))
            D6 += p_rs.Fields("TAX").Value
            frmobj.mshflexgrid1.set_TextMatrix(K7, 7, Format(p_rs.Fields("CASHDIS").Value, "########0.00"))
            D7 += p_rs.Fields("CASHDIS").Value
            frmobj.mshflexgrid1.set_TextMatrix(K7, 8, Format(p_rs.Fields("FRIEGHT").Value, "########0.00"))
            T66 += p_rs.Fields("FRIEGHT").Value
            frmobj.mshflexgrid1.set_TextMatrix(K7, 9, Format(p_rs.Fields("GROSS").Value, "########0.00"))
            T77 += p_rs.Fields("GROSS").Value
            frmobj.mshflexgrid1.set_TextMatrix(K7, 10, p_rs.Fields("REMARKS").Value)
            If Not IsDBNull(p_rs.Fields("coninv").Value) Then
                frmobj.mshflexgrid1.set_TextMatrix(K7, 11, p_rs.Fields("coninv").Value)
            End If

            I4 = I4 + 1

            p_rs.MoveNext()
        Loop


        frmobj.mshflexgrid1.Rows = frmobj.mshflexgrid1.Rows + 1
        K7 = K7 + 1


        If I4 > 1 Then
            frmobj.mshflexgrid1.Rows = frmobj.mshflexgrid1.Rows + 1
            K7 = K7 + 1
            frmobj.MSHFlexGrid1.Row = K7
            frmobj.MSHFlexGrid1.Col = 2
            frmobj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmobj.MSHFlexGrid1.CellFontBold = True
            frmobj.MSHFlexGrid1.set_TextMatrix(K7, 2, "GRAND TOTAL : " & Val(I4))

            frmobj.MSHFlexGrid1.Row = K7
            frmobj.MSHFlexGrid1.Col = 4
            frmobj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmobj.MSHFlexGrid1.CellFontBold = True
            frmobj.MSHFlexGrid1.set_TextMatrix(K7, 4, Val(amtt))

            frmobj.MSHFlexGrid1.Row = K7
            frmobj.MSHFlexGrid1.Col = 5
            frmobj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmobj.MSHFlexGrid1.CellFontBold = True
            frmobj.MSHFlexGrid1.set_TextMatrix(K7, 5, Val(D5))

            frmobj.MSHFlexGrid1.Row = K7
            frmobj.MSHFlexGrid1.Col = 6
            frmobj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmobj.MSHFlexGrid1.CellFontBold = True
            frmobj.MSHFlexGrid1.set_TextMatrix(K7, 6, Format(D6, "######0.00"))

            frmobj.MSHFlexGrid1.Row = K7
            frmobj.MSHFlexGrid1.Col = 7
            frmobj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmobj.MSHFlexGrid1.CellFontBold = True
            frmobj.MSHFlexGrid1.set_TextMatrix(K7, 7, Format(D7, "######0.00"))

            frmobj.MSHFlexGrid1.Row = K7
            frmobj.MSHFlexGrid1.Col = 8
            frmobj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmobj.MSHFlexGrid1.CellFontBold = True
            frmobj.MSHFlexGrid1.set_TextMatrix(K7, 8, Format(T66, "######0.00"))

            frmobj.MSHFlexGrid1.Row = K7
            frmobj.MSHFlexGrid1.Col = 9
            frmobj.MSHFlexGrid1.CellBackColor = Color.Yellow
            frmobj.MSHFlexGrid1.CellFontBold = True
            frmobj.MSHFlexGrid1.set_TextMatrix(K7, 9, Format(T77, "######0.00"))

            frmobj.mshflexgrid1.Rows = frmobj.mshflexgrid1.Rows + 1
            K7 = K7 + 1
        End If


        If IsNothing(p_rs) Then
        Else
            If p_rs.State = 1 Then
                p_rs.Close()
            End If
            p_rs = Nothing
        End If
        frmobj.mshflexgrid1.Rows = frmobj.mshflexgrid1.Rows - 3
        K7 = K7 - 3
        frmobj = Nothing
        pmsCloseProcess(L5)
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        tcn.Close()
        p_rs = Nothing
        GC.Collect()
    End Sub

End Class
