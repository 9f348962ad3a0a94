Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Module Sk_ModGlobalForDAO
    Function PrintStyle(ByRef Mytable900 As Object) As Object
        On Error Resume Next
        If Mytable900.Fields("printmidstyle").Value = 1 Then
            Print(1, TAB(1), "" & Chr(27) & "" & Chr(33) & "" & Chr(1) & "")
        ElseIf Mytable900.Fields("printmidstyle").Value = 2 Then
            Print(1, TAB(1), "" & Chr(27) & "" & Chr(33) & "" & Chr(4) & "")
        ElseIf Mytable900.Fields("printmidstyle").Value = 3 Then
            Print(1, TAB(1), "" & Chr(27) & "" & Chr(33) & "" & Chr(0) & "")
        ElseIf Mytable900.Fields("printmidstyle").Value = 4 Then
            Print(1, TAB(1), "" & Chr(27) & "" & Chr(33) & "" & Chr(1) & "" & Chr(27) & "" & Chr(45) & "" & Chr(49) & "")
        ElseIf Mytable900.Fields("printmidstyle").Value = 5 Then
            Print(1, TAB(1), "" & Chr(27) & "" & Chr(33) & "" & Chr(4) & "" & Chr(27) & "" & Chr(45) & "" & Chr(49) & "")
        ElseIf Mytable900.Fields("printmidstyle").Value = 6 Then
            Print(1, TAB(1), "" & Chr(27) & "" & Chr(33) & "" & Chr(0) & "" & Chr(27) & "" & Chr(45) & "" & Chr(49) & "")
        End If
        Exit Function
    End Function

    Function AlignLeft_NEEDNOT121017(ByRef TXT As String, ByRef within As Short) As Object
        On Error Resume Next
        Dim Temp As Object
        Temp = Len(LTrim(RTrim(TXT)))
        Dim temp1 As Object
        temp1 = within - Temp
        If temp1 > 0 Then
            AlignLeft_NEEDNOT121017 = TXT & Space(temp1)
        Else
            AlignLeft_NEEDNOT121017 = TXT
        End If
        Exit Function
    End Function

    Function AlignRight(ByRef TXT As String, ByRef within As Short) As Object
        On Error Resume Next
        Dim vv2 As New VB.Compatibility.VB6.FixedLengthString(2)
        Dim vv3 As New VB.Compatibility.VB6.FixedLengthString(3)
        Dim vv4 As New VB.Compatibility.VB6.FixedLengthString(4)
        Dim vv5 As New VB.Compatibility.VB6.FixedLengthString(5)
        Dim vv6 As New VB.Compatibility.VB6.FixedLengthString(6)
        Dim vv7 As New VB.Compatibility.VB6.FixedLengthString(7)
        Dim vv8 As New VB.Compatibility.VB6.FixedLengthString(8)
        Dim vv9 As New VB.Compatibility.VB6.FixedLengthString(9)
        Dim vv10 As New VB.Compatibility.VB6.FixedLengthString(10)
        Dim vv11 As New VB.Compatibility.VB6.FixedLengthString(11)
        Dim vv12 As New VB.Compatibility.VB6.FixedLengthString(12)
        Dim vv13 As New VB.Compatibility.VB6.FixedLengthString(13)
        Dim vv14 As New VB.Compatibility.VB6.FixedLengthString(14)
        Dim vv15 As New VB.Compatibility.VB6.FixedLengthString(15)
        Dim vv16 As New VB.Compatibility.VB6.FixedLengthString(16)
        Dim vv17 As New VB.Compatibility.VB6.FixedLengthString(17)
        Dim vv18 As New VB.Compatibility.VB6.FixedLengthString(18)
        Dim vv19 As New VB.Compatibility.VB6.FixedLengthString(19)
        Dim vv20 As New VB.Compatibility.VB6.FixedLengthString(20)
        Dim vv21 As New VB.Compatibility.VB6.FixedLengthString(21)
        Dim vv22 As New VB.Compatibility.VB6.FixedLengthString(22)
        Dim vv23 As New VB.Compatibility.VB6.FixedLengthString(23)
        Dim vv24 As New VB.Compatibility.VB6.FixedLengthString(24)
        Dim vv25 As New VB.Compatibility.VB6.FixedLengthString(25)
        Dim vv26 As New VB.Compatibility.VB6.FixedLengthString(26)
        Dim vv27 As New VB.Compatibility.VB6.FixedLengthString(27)
        Dim vv28 As New VB.Compatibility.VB6.FixedLengthString(28)
        Dim vv29 As New VB.Compatibility.VB6.FixedLengthString(29)
        Dim vv30 As New VB.Compatibility.VB6.FixedLengthString(30)
        Dim vv31 As New VB.Compatibility.VB6.FixedLengthString(31)
        Dim vv32 As New VB.Compatibility.VB6.FixedLengthString(32)
        Dim vv33 As New VB.Compatibility.VB6.FixedLengthString(33)
        Dim vv34 As New VB.Compatibility.VB6.FixedLengthString(34)
        Dim vv35 As New VB.Compatibility.VB6.FixedLengthString(35)
        Dim vv36 As New VB.Compatibility.VB6.FixedLengthString(36)
        Dim vv37 As New VB.Compatibility.VB6.FixedLengthString(37)
        Dim vv38 As New VB.Compatibility.VB6.FixedLengthString(38)
        Dim vv39 As New VB.Compatibility.VB6.FixedLengthString(39)
        Dim vv40 As New VB.Compatibility.VB6.FixedLengthString(40)
        Dim vv41 As New VB.Compatibility.VB6.FixedLengthString(41)
        Dim vv42 As New VB.Compatibility.VB6.FixedLengthString(42)
        Dim vv43 As New VB.Compatibility.VB6.FixedLengthString(43)
        Dim vv44 As New VB.Compatibility.VB6.FixedLengthString(44)
        Dim vv45 As New VB.Compatibility.VB6.FixedLengthString(45)
        Dim vv46 As New VB.Compatibility.VB6.FixedLengthString(46)
        Dim vv47 As New VB.Compatibility.VB6.FixedLengthString(47)
        Dim vv48 As New VB.Compatibility.VB6.FixedLengthString(48)
        Dim vv49 As New VB.Compatibility.VB6.FixedLengthString(49)
        Dim vv50 As New VB.Compatibility.VB6.FixedLengthString(50)
        Dim vv51 As New VB.Compatibility.VB6.FixedLengthString(51)
        Dim vv52 As New VB.Compatibility.VB6.FixedLengthString(52)
        Dim vv53 As New VB.Compatibility.VB6.FixedLengthString(53)
        Dim vv54 As New VB.Compatibility.VB6.FixedLengthString(54)
        Dim vv55 As New VB.Compatibility.VB6.FixedLengthString(55)
        Dim vv56 As New VB.Compatibility.VB6.FixedLengthString(56)
        Dim vv57 As New VB.Compatibility.VB6.FixedLengthString(57)
        Dim vv58 As New VB.Compatibility.VB6.FixedLengthString(58)
        Dim vv59 As New VB.Compatibility.VB6.FixedLengthString(59)
        Dim vv60 As New VB.Compatibility.VB6.FixedLengthString(60)
        Dim t As Object
        For t = 2 To 60
            If within = t Then
                Dim d As Object
                d = 1
                Dim s As Object
                s = "vv" & LTrim(Str(t))
                Exit For
            End If

        Next
        Dim Temp As Object
        Temp = Len(LTrim(RTrim(TXT)))
        Dim temp1 As Object
        temp1 = within - Temp
        If temp1 > 0 Then
            AlignRight = Space(temp1) & TXT
        Else
            AlignRight = TXT
        End If
        Exit Function
    End Function

    Function Sk_InvSummaryAsString(ByRef P_Inv As Object, ByRef P_Tbl As Object) As Object
        On Error Resume Next
        Dim OraCon As New ADODB.Connection
        Dim PrdNm As Object
        Dim PrdQty As Object
        Dim return_string As Object
        Dim RCnt As Object
        Dim Rs As New Recordset
        OraCon.Open(ADOStrcnn)
        If UCase(P_Tbl) = "SALE" Then
            Rs.Open("Select Product.Pname As Product , Saledetail.Quantity As Qty From Saledetail INNER JOIN Product On Saledetail.Pno1 = Product.Pno1 " & "Where Saledetail.Invno = '" & Replace(P_Inv & "", "'", "''") & "'", OraCon, CursorTypeEnum.adOpenStatic)
            RCnt = Rs.RecordCount
        ElseIf UCase(P_Tbl) = "TRANSFEROUT" Then
            Rs.Open("Select Product.Pname As Product ,Transferoutdetail.Quantity As Qty From Transferoutdetail INNER JOIN Product On Transferoutdetail.Pno1 = Product.Pno1 " & "Where Transferoutdetail.Invno = '" & Replace(P_Inv & "", "'", "''") & "'", OraCon, CursorTypeEnum.adOpenStatic)
            RCnt = Rs.RecordCount
        ElseIf UCase(P_Tbl) = "PURCHASE" Then
            Rs.Open("Select Product.Pname As Product ,Purchasedetail.qtybilled As Qty From Purchase INNER JOIN (Purchasedetail INNER JOIN Product On Purchasedetail.Pno1 = Product.Pno1)" & " On Purchase.Sno = Purchasedetail.Sno Where Purchase.sno = '" & Replace(P_Inv & "", "'", "''") & "'", OraCon, CursorTypeEnum.adOpenStatic)
            RCnt = Rs.RecordCount
        ElseIf UCase(P_Tbl) = "TRANSFERIN" Then
            Rs.Open("Select Product.Pname As Product ,Transferindetail.qtybilled As Qty From Transferin INNER JOIN (Transferindetail INNER JOIN Product On Transferindetail.Pno1 = Product.Pno1)" & " On Transferin.Sno = Transferindetail.Sno Where Transferin.sno = '" & Replace(P_Inv & "", "'", "''") & "'", OraCon, CursorTypeEnum.adOpenStatic)
            RCnt = Rs.RecordCount
        End If
        If RCnt > 0 Then
            While Not Rs.EOF
                PrdNm = Rs.Fields("Product").Value
                PrdQty = Rs.Fields("Qty").Value
                Dim ToatalValue As Object
                ToatalValue = PrdNm & "-" & PrdQty
                If return_string = "" Then
                    return_string = ToatalValue
                Else
                    return_string = return_string & "," & ToatalValue
                End If
                Rs.MoveNext()
            End While
        End If
        Sk_InvSummaryAsString = return_string
        Rs.Close()
        OraCon.Close()
        Exit Function
    End Function

    Function SK_SNamevalidate(ByRef P_Nbox As System.Windows.Forms.TextBox, ByRef P_Strfield As Object, ByRef P_Tbl As Object, ByRef ConS As ADODB.Connection) As Boolean
        On Error Resume Next
        If LTrim(RTrim(P_Nbox.Text)) <> "" Then
            Dim RCnt As Object
            Dim rs As New ADODB.Recordset
            SK_SNamevalidate = False
            rs.Open("Select * From " & P_Tbl & " Where " & P_Strfield & " = '" & Replace(P_Nbox.Text, "'", "''") & "'", ConS, 3)
            RCnt = rs.RecordCount
            If RCnt > 0 Then
                SK_SNamevalidate = True
            End If
            rs.Close()
            Exit Function
        End If
        SK_SNamevalidate = True
    End Function

    Function SK_UnloadForm(ByRef P_Chk As System.Windows.Forms.CheckBox) As Boolean
        On Error Resume Next
        If P_Chk.CheckState = CheckState.Checked Then
            Dim Ans As Object
            Ans = MsgBox("Reject ???" & Chr(13) & "Are You Sure ?", 4 + 32)
            If Ans = MsgBoxResult.Yes Then
                SK_UnloadForm = True
            Else
                SK_UnloadForm = False
                Exit Function
            End If
        Else
            SK_UnloadForm = True
            Exit Function
        End If
        Exit Function
    End Function


    Function SK_DplRecord(ByRef P_Intfield As String, ByRef P_RName As String, ByRef P_Tbl As String, ByRef P_Intvalue As String, ByRef P_Rvalue As String, ByRef P_Cnn1 As ADODB.Connection) As Boolean
        On Error Resume Next
        Dim Retstr As Object
        Dim RCnt As Object
        SK_DplRecord = False
        Dim Rs As Object
        Rs = New ADODB.Recordset
        If LTrim(RTrim(P_Rvalue)) = "" Then
            Rs.Open("Select " & P_Intfield & " from " & P_Tbl & " Where ltrim(rtrim(" & P_RName & ")) is Null", P_Cnn1, 3)
        Else
            Rs.Open("Select " & P_Intfield & " from " & P_Tbl & " Where ltrim(rtrim(" & P_RName & ")) = '" & Replace(LTrim(RTrim(P_Rvalue)), "'", "''") & "'", P_Cnn1, 3)
        End If
        RCnt = Rs.RecordCount
        If RCnt > 0 Then
            Retstr = Rs.Fields(0).Value
            If Val(Retstr) <> Val(P_Intvalue) Then
                SK_DplRecord = True
            End If
        End If
        Rs.Close()
        Exit Function
    End Function

End Module
