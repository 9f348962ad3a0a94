Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class ReportEssNet

	Public Function Sk_SalesmanBillsToTempDAO(ByVal P_Salespersonno As Long, ByVal P_Date1 As String, ByVal P_Date2 As String, ByVal conn As ADODB.Connection, Optional ByVal P_CrtType As Long = 0) As Object
		On Error GoTo ErrPart
		Dim I As Object
		Dim FF As New clsPmsErrorLog
		Dim sdate As String
		Dim edate As String
		sDate = CDate(P_Date1).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
		eDate = CDate(P_Date2).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
		Dim _QueryResult As String
		Dim sVar1 As String
		Dim sVar2 As String
		Dim sVar3 As String
		Dim Ct As Integer
		Dim rsStandard As ADODB.Recordset = New ADODB.Recordset
		Dim rs As New ADODB.Recordset

        If LTrim(RTrim(P_Salespersonno)) <> "" Then
            If P_CrtType = 0 Then
                _QueryResult = "SELECT Distinct companyorder.sno As Sno FROM companyorder INNER JOIN CompanyOrderbilldetails ON companyorder.sno = CompanyOrderbilldetails.sno Where CompanyOrder.salespersonno In (" & P_Salespersonno & ") And companyorder.date Between #" & sDate & "# And #" & eDate & "# Order BY companyorder.sno"
            Else
                _QueryResult = "SELECT Distinct companyorder.sno As Sno FROM (companyorder INNER JOIN CompanyOrderbilldetails ON companyorder.sno = CompanyOrderbilldetails.sno) INNER JOIN Party On CompanyOrder.salespersonno = Party.Pcode Where Party.Pname In (" & P_Salespersonno & ") And companyorder.date Between #" & sDate & "# And #" & eDate & "# Order BY companyorder.sno"
            End If
        Else
            _QueryResult = "SELECT Distinct companyorder.sno As Sno FROM companyorder INNER JOIN CompanyOrderbilldetails ON companyorder.sno = CompanyOrderbilldetails.sno Where companyorder.date Between #" & sDate & "# And #" & eDate & "# Order BY companyorder.sno"
        End If

        sVar1 = "SNO"
        sVar2 = "800"
        sVar3 = "1"
        SK_LoadCusparty(_QueryResult, 0, sVar1, sVar2, sVar3, 1, conn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked Then Return I
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Return I
        Dim sChk As Integer
        sChk = 0
        Dim RangeSno As String
        RangeSno = ""
        For I = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If Val(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 1)) = 1 Then
                sChk = 5 'FInd Checked Item
                Exit For
            End If
        Next I
        For I = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If Val(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 1)) = 1 Then
                If RangeSno = "" Then
                    RangeSno = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 3)
                Else
                    RangeSno = RangeSno & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(I, 3)
                End If
                Ct = 1
            End If
        Next
        If sChk = 0 Then Return Nothing
        conn.Execute("Delete * From Temp")
        conn.Execute("INSERT INTO temp ( dstring,dlong ) SELECT DISTINCT Sale.invno,1 FROM Sale INNER JOIN CompanyOrderbilldetails ON Sale.invno = CompanyOrderbilldetails.Invno Where CompanyOrderbilldetails.Sno In (" & RangeSno & ") And CompanyOrderbilldetails.Type = 'SALE' Order By Sale.Invno")
        conn.Execute("INSERT INTO temp ( dstring,dlong ) SELECT DISTINCT Transferout.invno,2 FROM Transferout INNER JOIN CompanyOrderbilldetails ON Transferout.invno = CompanyOrderbilldetails.Invno Where CompanyOrderbilldetails.Sno In (" & RangeSno & ") And CompanyOrderbilldetails.Type = 'TOUT' Order By Transferout.Invno")
        If conn.State = 1 Then conn.Close()
        Return RangeSno
ErrPart:
        FF.ErrNo = Err.Number
        FF.ErrSource = Err.Source
        FF.ErrDesc = Err.Description
        FF.CustomMessage = FF.ErrSource & "::" & FF.ErrDesc
        FF.Add()
    End Function

    Public Function Sk_GetCompOrderBilldetails(ByVal P_Sno As Object, ByVal constring As String, Optional ByVal P_Type As Long = 0) As Object
        On Error GoTo ErrPart
        Dim ErrObj As New clsPmsErrorLog
        Dim RsCusInvs As New ADODB.Recordset
        Dim Ron As ADODB.Connection
        Ron = New ADODB.Connection
        Ron.Open(constring)
        Dim sRslt As Object
        Dim MinInv, MaxInv, SaleNo, ToutNo As String
        Dim ioRecCount As Integer
        RsCusInvs = New ADODB.Recordset
        RsCusInvs.Open("SELECT * From CompanyOrderbilldetails Where Sno = (" & Val(P_Sno) & ") Order By Len(Invno),Invno", Ron, ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        ioRecCount = RsCusInvs.RecordCount
        If ioRecCount <= 0 Then GoTo EventExitSub
        While Not RsCusInvs.EOF
            If MinInv = "" Then
                MinInv = RsCusInvs.Fields("Invno").Value
            End If
            If RsCusInvs.Fields("Type").Value = "SALE" Then
                If ToutNo = "" Then
                    ToutNo = RsCusInvs.Fields("Invno").Value
                Else
                    ToutNo = ToutNo & "," & RsCusInvs.Fields("Invno").Value
                End If
            ElseIf RsCusInvs.Fields("Type").Value = "TOUT" Then
                If SaleNo = "" Then
                    SaleNo = RsCusInvs.Fields("Invno").Value
                Else
                    SaleNo = SaleNo & "," & RsCusInvs.Fields("Invno").Value
                End If
            End If

            MaxInv = RsCusInvs.Fields("Invno").Value
            RsCusInvs.MoveNext()
        End While
        If P_Type = 0 Then
            sRslt = ToutNo & "|:|:|" & SaleNo
        ElseIf P_Type = 1 Then
            If SaleNo <> "" Then
                sRslt = ToutNo & "::" & SaleNo
            Else
                sRslt = ToutNo
            End If
        ElseIf P_Type = 2 Then
            If MinInv = MaxInv Then
                sRslt = MinInv
            Else
                sRslt = MinInv & " To " & MaxInv
            End If
        End If

EventExitSub:
        If Not IsNothing(RsCusInvs) Then
            If RsCusInvs.State = 1 Then RsCusInvs.Close()
            RsCusInvs = Nothing
        End If
        If Ron.State = 1 Then Ron.Close()
        Sk_GetCompOrderBilldetails = sRslt
        Exit Function

ErrPart:
        ErrObj.ErrNo = Err.Number
        ErrObj.ErrSource = Err.Source
        ErrObj.ErrDesc = Err.Description
        ErrObj.CustomMessage = ErrObj.Errsource & "::" & ErrObj.ErrDesc
        ErrObj.Add()
        Resume EventExitSub
    End Function

    Public Function Sk_ListItemsAsString(ByVal P_lst As Object, Optional ByVal P_RTYPE As Long = 0) As Object
        On Error GoTo ErrPart
        Dim FF As New clsPmsErrorLog
        Dim I As Object
        Dim Sel As Integer = 0
        Dim iCount As Integer

        Dim sVal As Integer
        Dim iPre As String
        Dim iOldPre As String
        Dim FirstRslt As String
        Dim iPreRepeatCt As Integer
        Dim CurRslt As Object
        Dim MinRslt As Object
        Dim MaxRslt As Object
        Dim OldRslt As String
        Dim sResult As String
        Dim MaxNo As Integer

        For I = 0 To P_lst.ListCount - 1
            If P_lst.Selected(I) = True Then
                Sel = 5 'FInd Checked Item
                Exit For
            End If
        Next I
        For I = 0 To P_lst.ListCount - 1
            If Sel = 0 Or P_lst.Selected(I) = True Then
                If FirstRslt = "" Then FirstRslt = P_lst.List(I)
                If Not IsNumeric(P_lst.List(I)) Then
                    CurRslt = CStr(Val(StrReverse(P_lst.List(I) & "1")))
                    iCount = Len(CurRslt) - 1
                    sVal = Val(Left(StrReverse(CurRslt), iCount))
                    iPre = Left(P_lst.List(I), Len(P_lst.List(I)) - iCount)
                Else
                    iPre = ""
                    sVal = P_lst.List(I)
                End If
                If iPre <> iOldPre Then
                    If iPreRepeatCt > 0 Then
                        If sResult = "" Then
                            sResult = MaxRslt
                        Else
                            sResult = sResult & "," & MaxRslt
                        End If
                    End If
                    MaxRslt = P_lst.List(I) : MaxNo = sVal + 1 : MinRslt = P_lst.List(I)
                    iPreRepeatCt = iPreRepeatCt + 1
                Else
                    If iPreRepeatCt = 0 Then
                        MaxRslt = P_lst.List(I) : MaxNo = sVal + 1 : MinRslt = P_lst.List(I)
                        iPreRepeatCt = iPreRepeatCt + 1
                    Else
                        If Val(sVal) = Val(MaxNo) Then 'WHen Series Continues To Next Line
                            MaxRslt = MinRslt & " To " & P_lst.List(I)
                            MaxNo = sVal + 1
                        ElseIf sResult = "" Then
                            sResult = MaxRslt
                            MaxRslt = P_lst.List(I) : MaxNo = sVal + 1 : MinRslt = P_lst.List(I)
                        Else
                            sResult = sResult & "," & MaxRslt
                            MaxRslt = P_lst.List(I) : MaxNo = sVal + 1 : MinRslt = P_lst.List(I)
                        End If
                    End If
                End If

                iOldPre = iPre
                OldRslt = P_lst.List(I)
            End If

        Next I
        If MaxRslt <> "" Then
            If sResult = "" Then
                sResult = MaxRslt
            Else
                sResult = sResult & "," & MaxRslt
            End If
        End If
        If P_RTYPE = 0 Then
            Sk_ListItemsAsString = sResult
        Else
            If FirstRslt = OldRslt Then
                Sk_ListItemsAsString = FirstRslt
            Else
                Sk_ListItemsAsString = FirstRslt & " To " & OldRslt
            End If
        End If

EventExitSub:
        Exit Function
ErrPart:
        FF.ErrNo = Err.Number
        FF.ErrSource = Err.Source
        FF.ErrDesc = Err.Description
        FF.CustomMessage = FF.ErrSource & "::" & FF.ErrDesc
        FF.Add()
        Resume EventExitSub
    End Function

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
