Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet

    Public Sub MR_ShowOrderReportSaleperson(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal ptype As String, ByVal P_D As Double, ByVal P_K As Double, ByVal Rsource1 As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        On Error Resume Next
        Dim g_Cnn As New clsPmsErrorLog
        Dim P_Cnn As New ADODB.Connection
        P_Cnn.Open(constring)
        Dim s1 As String
        Dim s As String
        Dim myRs As New ADODB.Recordset
        Dim w As String
        Dim Chk_F As Integer
        Dim CC_Fill As Double
        Dim TOT_Cal As Double
        Dim new_pg As Double
        Dim G1 As Integer
        Dim D_No As Long
        Dim Val_Pass As Integer
        Dim Party_MyRs As New ADODB.Recordset
        Dim PQRY As ADODB.Recordset
        Dim BQRY As New ADODB.Recordset
        Dim Grp_Num As Double
        Dim Cl_OBal As String
        Dim Row_Col As Integer
        Dim P_Srt_Str As String
        Dim Sp_query As Double
        Dim chk_Slno1 As Integer

        s1 = "Select Product.Pname,orderin.salespersonno,Product.pno1, " & _
        "Sum(orderindetail.Quantity) From Product " & _
        "INNER JOIN (orderindetail INNER JOIN orderin On orderindetail.sno = orderin.[sno]) " & _
        "On orderindetail.Pno1 = Product.Pno1 " & _
        "Where orderin.date Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
        s = "Select Distinct orderin.salespersonno From  orderin left join  orderindetail on orderin.[sno]=orderindetail.sno" & _
        " Where orderin.date Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
        s1 = s1 & " And (orderindetail.sno) In(" & Rsource1 & ")"
        s = s & " And (orderindetail.sno) In(" & Rsource1 & ")"

        myRs = Nothing
        myRs = New ADODB.Recordset
        myRs.Open(s1 & "Group By orderin.salespersonno, Product.Pname,Product.pno1", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        Dim tmp As Double
        tmp = (myRs.RecordCount)
        myRs.Close()
        myRs = Nothing
        myRs = New ADODB.Recordset
        myRs.Open(s, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        Dim tmp1 As Double
        tmp1 = (myRs.RecordCount)
        myRs.Close()
        If ptype = "salesperson" Then
            P_D = tmp + tmp1
        ElseIf ptype = "product" Then
            P_D = tmp
        End If
        If ((P_D Mod Val(P_K)) > 0) Then
            Grp_Num = (P_D / Val(P_K))
            Grp_Num = Int(Grp_Num)
            Grp_Num = Grp_Num + 1
        Else
            Grp_Num = (P_D / Val(P_K))
            Grp_Num = Format(Val(Grp_Num), "####0")
        End If
        If ptype = "salesperson" Then
            myform.Text = "Sale Report, Order [Company]"
            myform.Label3.Font = New Font((myform.Label3.Font).name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = ("Party Order SalesMan Wise From : " & Format(cdt1, "dd/MM/yy")) & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Text = "Sales Report, All Order [Company]"
            myform.Label3.Font = New Font((myform.Label3.Font).name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = ("Party Order SalesMan Wise From : " & Format(cdt1, "dd/MM/yy")) & " To " & Format(cdt2, "dd/MM/yy")
        End If

        myform.MSHFlexGrid1.Rows = Grp_Num + (Math.Round(P_K / 3)) + 1
        If P_K = 1 Then GoTo Line1
        CC_Fill = Grp_Num * Val(P_K)
        Do While CC_Fill > P_D
            P_K = P_K - 1
            CC_Fill = Grp_Num * Val(P_K)
        Loop
        If CC_Fill < P_D Then
            P_K = P_K + 1
        End If
Line1:  myform.MSHFlexGrid1.set_Cols(3 * Val(P_K))
        myform.MSHFlexGrid1.FIXEDRows = 1
        TOT_Cal = myform.MSHFlexGrid1.get_Cols - 1
        G1 = 0
        Do While Not G1 > (myform.MSHFlexGrid1.get_Cols - 3)
            myform.MSHFlexGrid1.set_TextMatrix(0, G1, "PRODUCT / SALESMAN")
            myform.MSHFlexGrid1.set_ColWidth(G1, 2800)
            myform.MSHFlexGrid1.set_ColAlignment(G1, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(G1, 1)
            G1 = G1 + 3
        Loop
        G1 = 1
        Do While Not G1 > (myform.MSHFlexGrid1.get_Cols - 2)
            myform.MSHFlexGrid1.set_TextMatrix(0, G1, "PNO")
            myform.MSHFlexGrid1.set_ColWidth(G1, 1000)
            myform.MSHFlexGrid1.set_ColAlignment(G1, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(G1, 7)
            G1 = G1 + 3
        Loop
        G1 = 2
        Do While Not G1 > (myform.MSHFlexGrid1.get_Cols - 1)
            myform.MSHFlexGrid1.set_TextMatrix(0, G1, "QTY")
            myform.MSHFlexGrid1.set_ColWidth(G1, 1000)
            myform.MSHFlexGrid1.set_ColAlignment(G1, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(G1, 7)
            G1 = G1 + 3
        Loop
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        If ptype = "product" Then
            Grp_Num = 1
        Else
            Grp_Num = 2
        End If
        new_pg = 0
        Dim fso
        Party_MyRs = Nothing
        Party_MyRs = New ADODB.Recordset
        Party_MyRs.Open(s, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If pmsUseFastMode Then
            fso = CreateObject("Scripting.Dictionary")
            Dim RsTmp As New Recordset
            RsTmp.Open("select pcode,pname from party", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            Do While RsTmp.EOF = False
                fso(CStr(Val(RsTmp.Fields("pcode").Value))) = CStr(IIf(IsDBNull(RsTmp.Fields("pname").Value), "", RsTmp.Fields("pname").Value))
                RsTmp.MoveNext()
            Loop
            If RsTmp.State = ADODB.ObjectStateEnum.adStateOpen Then
                RsTmp.Close()
            End If
            PQRY = New Recordset
            PQRY.Open(s1 & "Group By orderin.salespersonno , Product.Pname,Product.pno1 Order By orderin.salespersonno , Product.Pname", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            myform.MSHFlexGrid1.Redraw = False
        End If
        Do While Not Party_MyRs.EOF
            Val_Pass = Party_MyRs.AbsolutePosition
            D_No = Val_Pass
            w = "Party Order SalesMan Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(D_No) = 1 Then
                Chk_F = pmsSetProcess("Please Wait !!! Preparing Report.....", w)
            Else
                If pmsProcessStatus(Chk_F, "") Then
                    If pmsUseFastMode Then
                        PQRY.Close()
                        myform.MSHFlexGrid1.Redraw = True
                    End If
                    If BQRY.State = ADODB.ObjectStateEnum.adStateOpen Then BQRY.Close()
                    Party_MyRs.Close()
                    P_Cnn.Close()
                    Exit Sub
                End If
            End If
            P_Srt_Str = "Gathering Information....."
            If pmsUseFastMode Then
                If fso.Exists(CStr(Val(Party_MyRs.Fields(0).Value))) Then
                    Cl_OBal = fso.Item(CStr(Val(Party_MyRs.Fields(0).Value)))
                Else
                    Cl_OBal = ""
                End If
            Else
                BQRY = Nothing
                BQRY = New Recordset
                Cl_OBal = ""
                BQRY.Open("select pname from party where pcode=" & Party_MyRs.Fields(0).Value, P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                Cl_OBal = BQRY.Fields("pname").Value
            End If
            Row_Col = new_pg
            Sp_query = Party_MyRs.Fields(0).Value
            If ptype = "salesperson" Then
                myform.MSHFlexGrid1.set_TextMatrix(Grp_Num, Row_Col, "SalesMan : " & Cl_OBal)
                myform.MSHFlexGrid1.Row = Grp_Num
                myform.MSHFlexGrid1.Col = Row_Col
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                Grp_Num = Grp_Num + 1
                chk_Slno1 = myform.MSHFlexGrid1.Rows - 1
                If Val(Grp_Num) > chk_Slno1 Then
                    Grp_Num = 2
                    new_pg = new_pg + 3
                End If
            End If
            If pmsUseFastMode = False Then
                If IsNothing(myRs) = False Then
                    If myRs.State = ADODB.ObjectStateEnum.adStateOpen Then
                        myRs.Close()

                    End If
                    myRs = Nothing
                End If
            End If
            If pmsUseFastMode Then
                PQRY.Filter = FilterGroupEnum.adFilterNone
                PQRY.Filter = "salespersonno=" & LTrim(Str(Sp_query))
                myRs = PQRY
            Else
                myRs = Nothing
                myRs = New ADODB.Recordset
                myRs.Open(s1 + " And orderin.salespersonno = " & LTrim(Str(Sp_query)) & " Group By orderin.salespersonno , Product.Pname,Product.pno1 Order By orderin.salespersonno , Product.Pname", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            End If
            Do While Not myRs.EOF
                Row_Col = new_pg
                myform.MSHFlexGrid1.set_TextMatrix(Grp_Num, Row_Col, myRs.Fields(0).Value)
                Row_Col = Row_Col + 1
                myform.MSHFlexGrid1.set_TextMatrix(Grp_Num, Row_Col, myRs.Fields(2).Value)
                Row_Col = Row_Col + 1
                myform.MSHFlexGrid1.set_TextMatrix(Grp_Num, Row_Col, myRs.Fields(3).Value)
                chk_Slno1 = myform.MSHFlexGrid1.Rows - 1
                Grp_Num = Grp_Num + 1
                If Val(Grp_Num) > chk_Slno1 Then
                    If ptype = "salesperson" Then
                        Grp_Num = 2
                    Else
                        Grp_Num = 1
                    End If
                    new_pg = new_pg + 3
                End If
                myRs.MoveNext()
            Loop
            Party_MyRs.MoveNext()
            If pmsUseFastMode = False Then
                If IsNothing(myRs) = False Then
                    If myRs.State = ADODB.ObjectStateEnum.adStateOpen Then
                        myRs.Close()

                    End If
                    myRs = Nothing
                End If
            End If
        Loop

        If pmsUseFastMode Then
            If IsNothing(PQRY) = False Then
                PQRY.Filter = FilterGroupEnum.adFilterNone
                If PQRY.State = ADODB.ObjectStateEnum.adStateOpen Then
                    PQRY.Close()
                End If
                PQRY = Nothing
            End If
            myform.MSHFlexGrid1.Redraw = True
        End If
        If IsNothing(BQRY) = False Then
            If BQRY.State = ADODB.ObjectStateEnum.adStateOpen Then
                BQRY.Close()
            End If
            BQRY = Nothing
        End If
        If IsNothing(Party_MyRs) = False Then
            If Party_MyRs.State = ADODB.ObjectStateEnum.adStateOpen Then
                Party_MyRs.Close()
            End If
            Party_MyRs = Nothing
        End If
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        Call pmsCloseProcess(Chk_F)
        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        P_Cnn.Close()
        myRs = Nothing
        Party_MyRs = Nothing
        BQRY = Nothing

        GC.Collect()


    End Sub
End Class
