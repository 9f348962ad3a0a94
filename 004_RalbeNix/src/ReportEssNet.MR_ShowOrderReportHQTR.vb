Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Imports Microsoft.VisualBasic.FileIO


Partial Public Class ReportEssNet

    Public Sub MR_ShowOrderReportHQTR(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal ptype As String, ByVal P_D As Double, ByVal P_K As Double, ByVal Rsource1 As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False)
        On Error Resume Next

        Dim cmt As clsPmsErrorLog
        cmt = New clsPmsErrorLog
        Dim p_conn As New ADODB.Connection
        Dim p_col As Double, C As Integer


        Dim all_prodname As Double
        Dim all_party As Double
        Dim BarTit As String
        Dim CM As Integer
        Dim processID As Integer
        Dim ProcessTitle As String
        Dim CR, I, pc, pr, P_Qty, sno As Object
        Dim LR As Integer

        p_conn.Open(constring)
        Dim rs, rs1, rs2 As New ADODB.Recordset
        Dim pstr1, pstr2, pstr As String
        Dim all_row As Double
        Dim all_qty As Double
        Dim MaxRow As Double
        Dim ct As Integer, page_w As Double
        Dim district As Double
        Dim recordcount As Long

        pstr2 = "Select Product.Pname,party.partydistrict,Product.pno1, Sum(orderindetail.Quantity) From Product left JOIN ((orderindetail left JOIN orderin On orderindetail.sno = orderin.[sno])left join party on orderin.pcode=party.pcode) On orderindetail.Pno1 = Product.Pno1 Where orderin.date Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
        pstr = "Select Distinct party.partydistrict From  (orderin left join  orderindetail on orderin.[sno]=orderindetail.sno)left join party on orderin.pcode=party.pcode " _
                   & "Where orderin.date Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"

        pstr2 = pstr2 & " And (orderindetail.sno) In(" & Rsource1 & ")"
        pstr = pstr & " And (orderindetail.sno) In(" & Rsource1 & ")"

        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(pstr2 & "Group By party.partydistrict, Product.Pname,Product.pno1", p_conn, 3)
        all_prodname = rs.RecordCount

        If IsNothing(rs) = False Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If

        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(pstr, p_conn, 3)
        all_party = rs.RecordCount

        If ptype = "HQTR" Then P_D = all_prodname + all_party
        If ptype = "product" Then P_D = all_prodname

        If (P_D Mod Val(P_K)) > 0 Then
            all_row = P_D / Val(P_K)
            all_row = Int(all_row)
            all_row = all_row + 1
        Else
            all_row = P_D / Val(P_K)
            all_row = Format(Val(all_row), "####0")
        End If


        myform.Text = "Sale Report, Order [Company]"
        With myform
            .Label3.Font = New Font(.Label3.Font.name.ToString, .Label3.Font.size, FontStyle.Bold)
            .Label3.Text = "Party Order HQtr Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            .MSHFlexGrid1.Rows = all_row + Round(P_K / 3) + 1
            If P_K <> 1 Then
                all_qty = all_row * Val(P_K)
                Do While all_qty > P_D
                    P_K = P_K - 1
                    all_qty = all_row * Val(P_K)
                Loop
                If all_qty < P_D Then
                    P_K = P_K + 1
                End If
            End If
            .MSHFlexGrid1.set_Cols(3 * Val(P_K))
            .MSHFlexGrid1.FIXEDRows = 1
            MaxRow = .MSHFlexGrid1.get_Cols() - 1
            ct = 0
            Do While Not (ct > .MSHFlexGrid1.get_Cols() - 3)
                .MSHFlexGrid1.set_TextMatrix(0, ct, "PRODUCT / HQtr")
                .MSHFlexGrid1.set_ColWidth(ct, 2800)
                .MSHFlexGrid1.set_ColAlignment(ct, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(ct, 1)
                ct = ct + 3
            Loop
            ct = 1
            Do While Not (ct > .MSHFlexGrid1.get_Cols() - 2)
                .MSHFlexGrid1.set_TextMatrix(0, ct, "PNO")
                .MSHFlexGrid1.set_ColWidth(ct, 1000)
                .MSHFlexGrid1.set_ColAlignment(ct, 7)
                .MSHFlexGrid1.set_ColAlignmentfixed(ct, 7)
                ct = ct + 3
            Loop
            ct = 2
            Do While Not (ct > .MSHFlexGrid1.get_Cols() - 1)
                .MSHFlexGrid1.set_TextMatrix(0, ct, "QTY")
                .MSHFlexGrid1.set_ColWidth(ct, 1000)
                .MSHFlexGrid1.set_ColAlignment(ct, 7)
                .MSHFlexGrid1.set_ColAlignmentfixed(ct, 7)
                ct = ct + 3
            Loop
        End With

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        If ptype = "product" Then
            all_row = 1
        Else
            all_row = 2
        End If
        page_w = 0
        rs = Nothing
        rs = New ADODB.Recordset
        rs2.Open(pstr, p_conn, 3)
        Dim objhash As Object
        Dim recHash As ADODB.Recordset
        Dim rs3 As ADODB.Recordset
        If pmsUseFastMode = True Then
            objhash = CreateObject("Scripting.Dictionary")
            recHash = New ADODB.Recordset
            recHash.Open("select districtno,IIF(ISNULL(district.districtname) or district.districtno=0,'Blank District',district.districtname) as pname from district", p_conn, 3)
            Do While recHash.EOF = False
                objhash(CStr(Val(recHash.Fields("districtno").Value))) = CStr(IIf(IsDBNull(recHash.Fields("pname").Value), "Blank District", recHash.Fields("pname").Value))
                recHash.MoveNext()
            Loop
            If recHash.State = 1 Then recHash.Close()
            rs3 = New ADODB.Recordset
            rs3.Open(pstr2 & "Group By party.partydistrict, Product.Pname,Product.pno1 Order By party.partydistrict , Product.Pname", p_conn, 3)
            myform.MSHFlexGrid1.Redraw = False
        End If

        Do While rs2.EOF = False
            recordcount = rs2.AbsolutePosition()

            BarTit = "Party Order HQtr Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(recordcount) = 1 Then
                processID = pmsSetProcess("Please Wait !!! Preparing Report.....", BarTit)
            Else
                If pmsProcessStatus(processID, "") = True Then
                    If pmsUseFastMode = True Then myform.MSHFlexGrid1.Redraw = True
                    CloseRecordsetsAndConnection(p_conn, rs3, rs1, rs2)
                    Exit Sub
                End If
            End If
            ProcessTitle = "Gathering Information....."

            Dim grouppName As String
            If pmsUseFastMode = True Then
                If objhash.Exists(CStr(Val(rs2.Fields(0).Value))) Then
                    grouppName = objhash.Item(CStr(Val(rs2.Fields(0).Value)))
                Else
                    grouppName = "Blank District"
                End If
            Else
                CloseRecordset(rs1)
                rs1 = Nothing
                rs1 = New ADODB.Recordset
                grouppName = "Blank District"
                rs1.Open("select IIF(ISNULL(district.districtname) or district.districtno=0,'Blank District',district.districtname) as pname from district where districtno=" & rs2.Fields(0).Value, p_conn, 3)
                grouppName = rs1.Fields("pname").Value
            End If

            ct = page_w
            district = rs2.Fields(0).Value
            If ptype = "HQTR" Then
                myform.MSHFlexGrid1.set_TextMatrix(all_row, ct, "HQtr : " & grouppName & "")
                myform.MSHFlexGrid1.Row = all_row
                myform.MSHFlexGrid1.Col = ct
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                all_row = all_row + 1
                LR = myform.MSHFlexGrid1.Rows - 1
                If Val(all_row) > LR Then
                    all_row = 2
                    page_w = page_w + 3
                End If
            End If

            If Not pmsUseFastMode Then
                If IsNothing(rs) = False Then
                    If rs.State = 1 Then
                        rs.Close()
                    End If
                    rs = Nothing
                End If
            End If

            If pmsUseFastMode = True Then
                rs3.Filter = ADODB.FilterGroupEnum.adFilterNone
                rs3.Filter = "partydistrict=" & LTrim(Str(district))
                rs = rs3
            Else
                rs = Nothing
                rs = New ADODB.Recordset
                rs.Open(pstr2 & " And party.partydistrict = " & LTrim(Str(district)) & " Group By party.partydistrict , Product.Pname,Product.pno1 Order By party.partydistrict , Product.Pname", p_conn, 3)
            End If
            Do While rs.EOF = False
                ct = page_w
                myform.MSHFlexGrid1.set_TextMatrix(all_row, ct, rs.Fields(0).Value)
                ct = ct + 1
                myform.MSHFlexGrid1.set_TextMatrix(all_row, ct, rs.Fields(2).Value)
                ct = ct + 1
                myform.MSHFlexGrid1.set_TextMatrix(all_row, ct, rs.Fields(3).Value)

                LR = myform.MSHFlexGrid1.Rows - 1
                all_row = all_row + 1
                If Val(all_row) > LR Then
                    If ptype = "HQTR" Then
                        all_row = 2
                    Else
                        all_row = 1
                    End If
                    page_w = page_w + 3
                End If
                rs.MoveNext()
            Loop
            rs2.MoveNext()
            If pmsUseFastMode = False Then
                If IsNothing(rs) = False Then
                    If rs.State = 1 Then
                        rs.Close()
                    End If
                    rs = Nothing
                End If
            End If
        Loop

        If pmsUseFastMode = True Then
            If Not IsNothing(rs3) Then
                rs3.Filter = ADODB.FilterGroupEnum.adFilterNone
                If rs3.State = 1 Then rs3.Close()
                rs3 = Nothing
            End If
            myform.MSHFlexGrid1.Redraw = True
        End If

        If IsNothing(rs1) = False Then
            If rs1.State = 1 Then
                rs1.Close()
            End If
            rs1 = Nothing
        End If

        If IsNothing(rs2) = False Then
            If rs2.State = 1 Then
                rs2.Close()
            End If
            rs2 = Nothing
        End If

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        pmsCloseProcess(processID)

        WriteUserlog(myform.Text, VB.Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        p_conn.Close()
        rs = Nothing
        rs1 = Nothing
        rs2 = Nothing
        GC.Collect()
    End Sub


End Class
