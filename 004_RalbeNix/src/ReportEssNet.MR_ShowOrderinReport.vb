Partial Public Class ReportEssNet
    Public Sub MR_ShowOrderinReport(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal ptype As String, ByVal P_D As Object, ByVal P_K As Integer, ByVal Rsource1 As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)

        On Error Resume Next
        Dim err_handler As New clsPmsErrorLog
        Dim pmscn As New ADODB.Connection
        pmscn.Open(constring)

        Dim D, S As String
        Dim J, I, C, hProcess As Integer
        Dim C1, NC, tg, Tc, nd, XP As Double
        Dim RecordCount As Long
        Dim R As New ADODB.Recordset
        Dim R1 As New ADODB.Recordset
        Dim R11 As New ADODB.Recordset

        Dim PSTR, [CSTR] As String

        Dim k As Double
        Dim m As Double

        [CSTR] = "Select Product.Pname, Product.Company,Product.pno1, Sum(orderindetail.Quantity) From Product INNER JOIN (orderindetail INNER JOIN orderin On orderindetail.sno = orderin.[sno]) On orderindetail.Pno1 = Product.Pno1 Where orderin.date Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
        PSTR = "Select Distinct Product.Company From Product INNER JOIN (orderindetail INNER JOIN orderin On orderindetail.sno = orderin.[sno]) On orderindetail.Pno1 = Product.Pno1 Where orderin.date Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"

        [CSTR] = [CSTR] & " And (orderindetail.sno) In(" & Rsource1 & ")"
        PSTR = PSTR & " And (orderindetail.sno) In(" & Rsource1 & ")"

        R = Nothing
        R = New ADODB.Recordset
        R.Open([CSTR] & "Group By Product.Company, Product.Pname,Product.pno1", pmscn, 3)
        k = R.RecordCount

        If Not IsNothing(R) Then
            If R.State = 1 Then R.Close()
            R = Nothing
        End If
        R = Nothing
        R = New ADODB.Recordset
        R.Open(PSTR, pmscn, 3)

        m = R.RecordCount

        If ptype = "company" Then
            P_D = k + m
        ElseIf ptype = "product" Then
            P_D = k
        End If

        If P_D Mod Val(P_K) > 0 Then
            XP = P_D / Val(P_K)
            XP = Int(XP)
            XP = XP + 1
        Else
            XP = P_D / Val(P_K)
            XP = Format(Val(XP), "####0")
        End If
        If ptype = "company" Then
            myform.Text = "Sale Report, Order [Company]"
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Party Order Product / Party Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Text = "Sale Report, Order [Company]"
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Party Order Product / Party Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        myform.MSHFlexGrid1.Rows = XP + Math.Round(P_K / 3) + 1
        If P_K <> 1 Then
            C1 = XP * Val(P_K)
            Do While C1 > P_D
                P_K = P_K - 1
                C1 = XP * Val(P_K)
            Loop
            If C1 < P_D Then P_K = P_K + 1
        End If
        myform.MSHFlexGrid1.set_Cols(3 * Val(P_K))

        Tc = myform.MSHFlexGrid1.get_Cols - 1
        J = 0
        Do Until J > (myform.MSHFlexGrid1.get_Cols - 3)
            myform.MSHFlexGrid1.set_TextMatrix(0, J, "PARTY / PRODUCT")
            myform.MSHFlexGrid1.set_ColWidth(J, 2800)
            myform.MSHFlexGrid1.set_ColAlignment(J, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(J, 1)
            J = J + 3
        Loop
        J = 1
        Do Until J > (myform.MSHFlexGrid1.get_Cols - 2)
            myform.MSHFlexGrid1.set_TextMatrix(0, J, "PNO")
            myform.MSHFlexGrid1.set_ColWidth(J, 1000)
            myform.MSHFlexGrid1.set_ColAlignment(J, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(J, 7)
            J = J + 3
        Loop
        J = 2
        Do Until J > (myform.MSHFlexGrid1.get_Cols - 1)
            myform.MSHFlexGrid1.set_TextMatrix(0, J, "QTY")
            myform.MSHFlexGrid1.set_ColWidth(J, 1000)
            myform.MSHFlexGrid1.set_ColAlignment(J, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(J, 7)
            J = J + 3
        Loop
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        If ptype = "product" Then
            NC = 1
        Else
            NC = 2
        End If
        nd = 0

        R1 = Nothing
        R1 = New ADODB.Recordset
        R1.Open(PSTR, pmscn, 3)

        Do Until R1.EOF
            C = R1.AbsolutePosition
            RecordCount = C
            D = "Party Order Product / Party Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(RecordCount) = 1 Then
                hProcess = pmsSetProcess("Please Wait !!! Preparing Report.....", D)
            Else
                If pmsProcessStatus(hProcess, "") = True Then
                    CloseRecordsetsAndConnection(pmscn, R11, R1)
                    Exit Sub
                End If
            End If

            S = "Gathering Information....."

            CloseRecordset(R11)
            R11 = Nothing
            R11 = New ADODB.Recordset
            R11.Open("select pname from party where pcode=" & R1.Fields(0).Value, pmscn, 3)

            I = nd
            tg = R1.Fields(0).Value

            If ptype = "company" Then
                myform.MSHFlexGrid1.set_TextMatrix(NC, I, "COMPANY : " & R11.Fields("pname").Value)
                myform.MSHFlexGrid1.Row = NC
                myform.MSHFlexGrid1.Col = I
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                NC = NC + 1
                XP = myform.MSHFlexGrid1.Rows - 1
                If Val(NC) > XP Then
                    NC = 2
                    nd = nd + 3
                End If
            End If
            If Not IsNothing(R) Then
                If R.State = 1 Then R.Close()
                R = Nothing
            End If
            R = Nothing

            R = New ADODB.Recordset
            R.Open([CSTR] & " And Product.Company = " & LTrim(Str(tg)) & " Group By Product.Company , Product.Pname,Product.pno1 Order By Product.Company , Product.Pname", pmscn, 3)

            Do Until R.EOF
                I = nd
                myform.MSHFlexGrid1.set_TextMatrix(NC, I, R.Fields(0).Value)
                I = I + 1
                myform.MSHFlexGrid1.set_TextMatrix(NC, I, R.Fields(2).Value)
                I = I + 1
                myform.MSHFlexGrid1.set_TextMatrix(NC, I, R.Fields(3).Value)
                XP = myform.MSHFlexGrid1.Rows - 1
                NC = NC + 1
                If Val(NC) > XP Then
                    If ptype = "company" Then
                        NC = 2
                    Else
                        NC = 1
                    End If
                    nd = nd + 3
                End If
                R.MoveNext()
            Loop
            R1.MoveNext()
            If Not IsNothing(R) Then
                If R.State = 1 Then R.Close()
                R = Nothing
            End If
        Loop
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.fixedrows = 1

        pmsCloseProcess(hProcess)

        WriteUserlog(myform.Text, Mid(CType(myform.Label3.Text, String), 1, 200), constring, LoginOperator)

        pmscn.Close()
        R = Nothing
        R1 = Nothing
        R11 = Nothing

        GC.Collect()
    End Sub
End Class
