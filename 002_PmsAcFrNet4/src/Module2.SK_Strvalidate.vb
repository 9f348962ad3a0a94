Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.Office.Interop
Partial Module Module2


    Public Function SK_Strvalidate(ByRef P_Tbox As System.Windows.Forms.TextBox, ByRef P_Nbox As System.Windows.Forms.TextBox, ByRef P_Intfield As Object, ByRef P_Strfield As Object, ByRef P_Tbl As Object, ByRef ConS As ADODB.Connection, Optional ByRef P_OField As String = "") As Boolean
        On Error Resume Next
        Dim vResult As Boolean, vCRecord As Object
        Dim rstAccounts As ADODB.Recordset
        If LTrim(RTrim(P_Tbox.Text)) = "" Then
            SK_Strvalidate = True
            Exit Function
        End If

        rstAccounts = New ADODB.Recordset

        vResult = False
        If IsNumeric(P_Tbox.Text) Then
            If P_Strfield <> "" Then

                rstAccounts.Open("Select " & P_Strfield & " , " & P_Intfield & " From " & P_Tbl & " Where val(" & P_Intfield & ") = " & "'" & (P_Tbox.Text) & "'", ConS, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                vCRecord = rstAccounts.RecordCount
                If vCRecord > 0 Then
                    P_Tbox.Text = rstAccounts.Fields(0).Value
                    P_Nbox.Text = rstAccounts.Fields(1).Value
                    rstAccounts.Close()
                    vResult = True
                    SK_Strvalidate = vResult
                    Exit Function
                Else
                    rstAccounts.Close()
                End If
            Else
                rstAccounts.Open("Select " & P_Intfield & " From " & P_Tbl & " Where val(" & P_Intfield & ") = " & "'" & (P_Tbox.Text) & "'", ConS, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                vCRecord = rstAccounts.RecordCount
                If vCRecord > 0 Then
                    P_Tbox.Text = rstAccounts.Fields(0).Value
                    P_Nbox.Text = rstAccounts.Fields(0).Value
                    rstAccounts.Close()
                    vResult = True
                    SK_Strvalidate = vResult
                    Exit Function
                Else
                    rstAccounts.Close()
                End If
            End If
        End If
        vCRecord = 0
        rstAccounts.Open("Select " & P_Strfield & " , " & P_Intfield & " From " & P_Tbl & " Where " & P_Strfield & " = " & "'" & Replace(P_Tbox.Text, "'", "''") & "'", ConS, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        vCRecord = rstAccounts.RecordCount
        If vCRecord > 0 Then
            P_Tbox.Text = rstAccounts.Fields(0).Value
            P_Nbox.Text = rstAccounts.Fields(1).Value
            rstAccounts.Close()
            vResult = True
            SK_Strvalidate = vResult
            Exit Function
        Else
            rstAccounts.Close()
        End If
        vCRecord = 0

        If LTrim(RTrim(P_OField)) <> "" Then
            rstAccounts.Open("Select " & P_Strfield & " , " & P_Intfield & " From " & P_Tbl & " Where " & P_OField & " = " & "'" & Replace(P_Tbox.Text, "'", "''") & "'", ConS, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            vCRecord = rstAccounts.RecordCount
            If vCRecord > 0 Then
                P_Tbox.Text = rstAccounts.Fields(0).Value
                P_Nbox.Text = rstAccounts.Fields(1).Value
                rstAccounts.Close()
                vResult = True
                SK_Strvalidate = vResult
            Else
                rstAccounts.Close()
            End If
        End If
        SK_Strvalidate = vResult
    End Function

    Public Function asGetProdComapnyAccordingToBillSeries(ByRef asBillSeries As String) As String
        On Error Resume Next
        Dim lsMsg As String
        Dim lsStr As String

        Dim lrsStock As ADODB.Recordset
        Dim lrsRow As New ADODB.Recordset
        Dim lrecCount As Integer

        lsStr = ""
        lrecCount = 0

        lrsStock = New ADODB.Recordset

        If asBillSeries = "" Then
            asGetProdComapnyAccordingToBillSeries = lrecCount & ":" & lsStr
            Exit Function
        End If

        lsMsg = "SELECT * from billseriescompdetail "
        lrsStock.Open(lsMsg, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        lrecCount = lrsStock.RecordCount
        If lrecCount > 0 Then
            lrsStock.Filter = "seriesname='" & Replace(asBillSeries, "'", "''") & "'"
            lrsRow = lrsStock
            Do While Not lrsRow.EOF
                If lsStr = "" Then
                    lsStr = lrsRow.Fields("companyno").Value
                Else
                    lsStr = lsStr & "," & lrsRow.Fields("companyno").Value
                End If
                lrsStock.MoveNext()
            Loop
        End If
        lrsStock.Close()

        asGetProdComapnyAccordingToBillSeries = lrecCount & ":" & lsStr
    End Function

    Public Function asGetProdComapnyAccordingParty(ByRef asPartyCode As String) As String
        On Error Resume Next
        Dim lsMsg As String
        Dim lsStr As String

        Dim lrsStock As ADODB.Recordset
        Dim lrecCount As Integer

        lsStr = ""
        lrecCount = 0

        lrsStock = New ADODB.Recordset

        If Val(asPartyCode) <= 0 Then
            asGetProdComapnyAccordingParty = lrecCount & ":" & lsStr
            Exit Function
        End If

        lsMsg = "SELECT * from PartyDetailCompanyforProd where pcode=" & Trim(Str(Val(asPartyCode)))
        lrsStock.Open(lsMsg, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        lrecCount = lrsStock.RecordCount
        If lrecCount > 0 Then
            lsStr = lrsStock.Fields("PcompanyNo").Value
        End If
        lrsStock.Close()

        asGetProdComapnyAccordingParty = lrecCount & ":" & lsStr
    End Function

    Public Sub JK_GetComputerName()
        On Error Resume Next
        Dim strname As String

        strname = My.Computer.Name
        ComputerName = strname
    End Sub

    Public Sub pmsCheckGSTActive()
        On Error Resume Next
        Dim strQuery As String
        Dim rs As New ADODB.Recordset

        pmsGSTActive = False

        strQuery = "Select * from parameter2 where ucase(fieldname1)='GSTACTIVE'"
        rs.Open(strQuery, G_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Dim lngRecordCount As Integer = 0
        lngRecordCount = rs.RecordCount
        If lngRecordCount > 0 Then
            If rs.Fields("fieldvalue1").Value = 1 Then
                pmsGSTActive = True
            End If
        End If
        rs.Close()
    End Sub

    Public Structure RECT
        Public Left_Renamed As Integer
        Public Top As Integer
        Public Right_Renamed As Integer
        Public bottom As Integer
    End Structure
End Module
