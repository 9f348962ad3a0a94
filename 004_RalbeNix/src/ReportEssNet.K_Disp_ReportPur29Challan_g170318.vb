Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Public Class ReportEssNet


    Public Sub K_Disp_ReportPur29Challan_g170318(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date _
, ByVal cdt2 As Date, ByVal qtype As Object, ByVal P_TPROD1 As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim S1 As Object
        Dim S2 As Object

        Dim SQLCommand As Object
        Dim XCOUNT As Object

        Dim ccc As Integer
        Dim DISC As Object

        Dim AMT As Object
        Dim CASHDIS As Object
        Dim cnt As Object
        Dim Tax As Object
        Dim FRIEGHT As Object
        Dim promd As Object

        Dim Cn As New ADODB.Connection

        Cn.Open(constring)
        Dim Rs As New ADODB.Recordset
        Dim m_f As Object
        m_f = myform
        S1 = Mid(p_Dt1, 4, 2) & "/" & Mid(p_Dt1, 1, 2) & "/" & Mid(p_Dt1, 9, 2)
        S2 = Mid(p_Dt2, 4, 2) & "/" & Mid(p_Dt2, 1, 2) & "/" & Mid(p_Dt2, 9, 2)

        If letterformat = 0 Then
            m_f.Show()
        End If
        m_f.MSHFlexGrid1.Rows = 1
        m_f.MSHFlexGrid1.set_Cols(12)


        m_f.Label3.Font = New Font(m_f.Label3.Font.name.ToString, m_f.Label3.Font.size, FontStyle.Bold)
        m_f.Label3.Text = "Bill Wise Purchase Challan / Pending Report From " & (Format(cdt1.AddDays(1), "dd/MM/yyyy")) & " To " & Format(cdt2, "dd/MM/yyyy")

        m_f.MSHFlexGrid1.set_TextMatrix(0, 0, "CHALLAN NO")
        m_f.MSHFlexGrid1.set_ColWidth(0, 1300)
        m_f.MSHFlexGrid1.set_ColAlignment(0, 1)
        'AlignMentCenter  
        m_f.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

        m_f.MSHFlexGrid1.set_TextMatrix(0, 1, "DATE")
        m_f.MSHFlexGrid1.set_ColWidth(1, 1200)
        m_f.MSHFlexGrid1.set_ColAlignment(1, 1)
        'AlignMentCenter  
        m_f.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

        m_f.MSHFlexGrid1.set_TextMatrix(0, 2, "PARTY NAME")
        m_f.MSHFlexGrid1.set_ColWidth(2, 3000)
        m_f.MSHFlexGrid1.set_ColAlignment(2, 1)
        'AlignMentCenter  
        m_f.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)

        m_f.MSHFlexGrid1.set_TextMatrix(0, 3, "CITY")
        m_f.MSHFlexGrid1.set_ColWidth(3, 2000)
        m_f.MSHFlexGrid1.set_ColAlignment(3, 1)
        'AlignMentCenter  
        m_f.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)

        m_f.MSHFlexGrid1.set_TextMatrix(0, 4, "AMT")
        m_f.MSHFlexGrid1.set_ColWidth(4, 1500)
        m_f.MSHFlexGrid1.set_ColAlignment(4, 7)
        'AlignMent Right  Justify
        m_f.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)


        m_f.MSHFlexGrid1.set_TextMatrix(0, 5, "DISC")
        m_f.MSHFlexGrid1.set_ColWidth(5, 1500)
        m_f.MSHFlexGrid1.set_ColAlignment(5, 7)
        'AlignMent Right  Justify
        m_f.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

        m_f.MSHFlexGrid1.set_TextMatrix(0, 6, "TAX")
        m_f.MSHFlexGrid1.set_ColWidth(6, 1500)
        m_f.MSHFlexGrid1.set_ColAlignment(6, 7)
        'AlignMent Right  Justify
        m_f.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)


        m_f.MSHFlexGrid1.set_TextMatrix(0, 7, "CASH DISC")
        m_f.MSHFlexGrid1.set_ColWidth(7, 1500)
        m_f.MSHFlexGrid1.set_ColAlignment(7, 7)
        'AlignMent Right  Justify
        m_f.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)


        m_f.MSHFlexGrid1.set_TextMatrix(0, 8, "OTHER ADJ")
        m_f.MSHFlexGrid1.set_ColWidth(8, 1500)
        m_f.MSHFlexGrid1.set_ColAlignment(8, 7)
        'AlignMent Right  Justify
        m_f.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)


        m_f.MSHFlexGrid1.set_TextMatrix(0, 9, "GROSS")
        m_f.MSHFlexGrid1.set_ColWidth(9, 1500)
        m_f.MSHFlexGrid1.set_ColAlignment(9, 7)
        'AlignMent Right  Justify
        m_f.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)


        m_f.MSHFlexGrid1.set_TextMatrix(0, 10, "REMARKS")
        m_f.MSHFlexGrid1.set_ColWidth(10, 3000)
        m_f.MSHFlexGrid1.set_ColAlignment(10, 1)
        'AlignMentCenter  
        m_f.MSHFlexGrid1.set_ColAlignmentFixed(10, 1)

        m_f.MSHFlexGrid1.set_TextMatrix(0, 11, "CONV.INVNO")
        m_f.MSHFlexGrid1.set_ColWidth(11, 1500)
        m_f.MSHFlexGrid1.set_ColAlignment(11, 1)
        'AlignMentCenter  
        m_f.MSHFlexGrid1.set_ColAlignmentFixed(11, 1)


        If qtype = 1 Then

            SQLCommand = "SELECT val(challan.sno) as sno, challan.sdate, challan.total AS amt, challan.proddis AS dis, challan.prodtax AS tax, challan.cashdiscount AS cashdis, challan.frieght, challan.gross, " & _
            "challan.remarks, party.pname AS PNAME, party.city AS CITY, challan.Con_Inv as coninv FROM challan LEFT JOIN party ON party.pcode=challan.pcode where party.pcode in(" & P_TPROD1 & ") and challan.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and challan.convert=0 ORDER BY val(sno), sdate, party.pname"

        Else

            SQLCommand = "SELECT val(challan.sno) as sno, challan.sdate, challan.total AS amt, challan.proddis AS dis, challan.prodtax AS tax, challan.cashdiscount AS cashdis, challan.frieght, challan.gross, " & _
           "challan.remarks, party.pname AS PNAME, party.city AS CITY, challan.Con_Inv as coninv FROM challan LEFT JOIN party ON party.pcode=challan.pcode where party.pcode in(" & P_TPROD1 & ") and challan.sdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ORDER BY val(sno), sdate, party.pname"

        End If

        Err.Clear()
        Rs.Open(SQLCommand, Cn, 3, -1)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Cn.Close()
            Exit Sub
        End If

        If Rs.RecordCount > 0 Then
            Rs.MoveFirst()
            m_f.MSHFlexGrid1.Rows = m_f.MSHFlexGrid1.Rows + 1


            XCOUNT = XCOUNT + 1
            m_f.MSHFlexGrid1.FixedRows = 1
            m_f.MSHFlexGrid1.FixedRows = 1
            m_f.MSHFlexGrid1.FixedCols = 1


            Dim OBJr As Object
            Dim StatusText As Object
            Dim Savestatus As Boolean
            Dim RecordCount As Long
            Dim ROW As Long

            RecordCount = Rs.RecordCount
            Do Until (Rs.EOF)
                If letterformat = 0 Then
                    OBJr = Rs.AbsolutePosition
                    ROW = OBJr

                    StatusText = "Bill Wise Purchase Challan / Pending Report From " & S1 & " To " & S2
                    If Val(ROW) <> 1 Then
                        Savestatus = pmsProcessStatus(ccc, StatusText)
                        If Savestatus = True Then
                            Rs.Close()
                            Cn.Close()
                            Exit Sub
                        End If
                    End If
                End If

                m_f.MSHFlexGrid1.Rows = m_f.MSHFlexGrid1.Rows + 1
                XCOUNT = XCOUNT + 1
                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 0, Rs.Fields("SNO").Value)
                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 1, Format(Rs.Fields("SDATE").Value, "dd/MM/yy"))
                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 2, Rs.Fields("PNAME").Value)
                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 3, Rs.Fields("CITY").Value)
                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 4, Format(Rs.Fields("AMT").Value, "########0.00"))
                AMT = AMT + Rs.Fields("AMT").Value

                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 5, Format(Rs.Fields("DIS").Value, "########0.00"))
                DISC = DISC + Rs.Fields("DIS").Value

                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 6, Format(Rs.Fields("TAX").Value, "########0.00"))
                Tax = Tax + Rs.Fields("TAX").Value


                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 7, Format(Rs.Fields("CASHDIS").Value, "########0.00"))
                CASHDIS = CASHDIS + Rs.Fields("CASHDIS").Value

                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 8, Format(Rs.Fields("FRIEGHT").Value, "########0.00"))
                FRIEGHT = FRIEGHT + Rs.Fields("FRIEGHT").Value

                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 9, Format(Rs.Fields("GROSS").Value, "########0.00"))
                promd = promd + Rs.Fields("GROSS").Value

                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 10, Rs.Fields("REMARKS").Value)
                If Not IsDBNull(Rs.Fields("coninv").Value) Then
                    m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 11, Rs.Fields("coninv").Value)
                End If
                cnt = cnt + 1
                Rs.MoveNext()
            Loop
            m_f.MSHFlexGrid1.Rows = m_f.MSHFlexGrid1.Rows + 1
            XCOUNT = XCOUNT + 1


            If cnt > 1 Then

                m_f.MSHFlexGrid1.Rows = m_f.MSHFlexGrid1.Rows + 1
                XCOUNT = XCOUNT + 1
                m_f.MSHFlexGrid1.Row = XCOUNT
                m_f.MSHFlexGrid1.Col = 2

                ' Back Color of the cell

                m_f.MSHFlexGrid1.CellBackColor = Color.Yellow

                ' Bold face of the cell
                m_f.MSHFlexGrid1.CellFontBold = True
                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 2, "G Total: " & CStr(Val(cnt)))

                m_f.MSHFlexGrid1.Row = XCOUNT
                m_f.MSHFlexGrid1.Col = 4


                ' Back Color of the cell

                m_f.MSHFlexGrid1.CellBackColor = Color.Yellow

                ' Bold face of the cell
                m_f.MSHFlexGrid1.CellFontBold = True
                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 4, Val(AMT))

                m_f.MSHFlexGrid1.Row = XCOUNT
                m_f.MSHFlexGrid1.Col = 5

                ' Back Color of the cell

                m_f.MSHFlexGrid1.CellBackColor = Color.Yellow

                ' Bold face of the cell
                m_f.MSHFlexGrid1.CellFontBold = True
                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 5, Val(DISC))

                m_f.MSHFlexGrid1.Row = XCOUNT
                m_f.MSHFlexGrid1.Col = 6

                ' Back Color of the cell

                m_f.MSHFlexGrid1.CellBackColor = Color.Yellow

                ' Bold face of the cell
                m_f.MSHFlexGrid1.CellFontBold = True
                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 6, Format(Tax, "######0.00"))

                m_f.MSHFlexGrid1.Row = XCOUNT
                m_f.MSHFlexGrid1.Col = 7

                ' Back Color of the cell

                m_f.MSHFlexGrid1.CellBackColor = Color.Yellow

                ' Bold face of the cell
                m_f.MSHFlexGrid1.CellFontBold = True
                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 7, Format(CASHDIS, "######0.00"))

                m_f.MSHFlexGrid1.Row = XCOUNT
                m_f.MSHFlexGrid1.Col = 8

                ' Back Color of the cell
                m_f.MSHFlexGrid1.CellBackColor = Color.Yellow

                ' Bold face of the cell
                m_f.MSHFlexGrid1.CellFontBold = True
                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 8, Format(FRIEGHT, "######0.00"))

                m_f.MSHFlexGrid1.Row = XCOUNT
                m_f.MSHFlexGrid1.Col = 9

                ' Back Color of the cell
                m_f.MSHFlexGrid1.CellBackColor = Color.Yellow

                ' Bold face of the cell
                m_f.MSHFlexGrid1.CellFontBold = True
                m_f.MSHFlexGrid1.set_TextMatrix(XCOUNT, 9, Format(promd, "######0.00"))
                m_f.MSHFlexGrid1.Rows = m_f.MSHFlexGrid1.Rows + 1
                XCOUNT = XCOUNT + 1
            End If
        End If
        Rs.Close()
        pmsCloseProcess(ccc)
        m_f = Nothing
        Cn.Close()
    End Sub


End Class
