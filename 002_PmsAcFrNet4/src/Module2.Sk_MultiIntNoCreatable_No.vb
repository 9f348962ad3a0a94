Imports System.Data.OleDb
Imports ADODB
Imports Dao = Microsoft.Office.Interop.Access.Dao
Imports PmsAcFrNet4.MainMdi
Partial Module Module2


    Function K_Return_Group(ByRef K_Uname) As Object
        On Error Resume Next
        Dim K_Operator As Dao.Recordset
        Dim K_OperatorGroup As Dao.Recordset
        K_Operator = Db.OpenRecordset("operator", Dao.RecordsetTypeEnum.dbOpenTable)
        K_OperatorGroup = Db.OpenRecordset("operatorgroup", Dao.RecordsetTypeEnum.dbOpenTable)
        K_OperatorGroup.Index = "operatorgroup1"
        K_Operator.Index = "username"
        ' Seek works only on a table-type recordset whose Index is already set, so both Index
        ' lines must run first.
        K_Operator.Seek("=", K_Uname)
        ' An unknown username leaves the result unset, so the caller gets Nothing.
        If Not K_Operator.NoMatch Then
            K_OperatorGroup.Seek("=", K_Operator.Fields("group").Value)
            K_Return_Group = K_OperatorGroup.Fields("groupname").Value
        End If

    End Function


    Function Sk_MultiIntNoCreatable_No(ByRef P_Nb As Object, ByRef P_Fd1 As String, ByRef P_Fd2 As String, ByRef P_Tbl As String, ByRef P_Cnn As Connection, ByRef P_Cl As Object) As Boolean
        On Error Resume Next
        Dim t_ComputerName As Object
        Dim t_Cl As Object
        Dim t_MultiRecordCount As Object
        Dim t_split As Object
        Dim t_rs As Recordset
        Dim t_P_Sb As Object
        t_ComputerName = ComputerName
        Sk_MultiIntNoCreatable_No = True
        If Val(P_Nb) > 0 Then
            t_rs = New Recordset
            Err.Clear()
            t_rs.Open("Select * From  " & P_Tbl & " Where VAl(" & P_Fd1 & ") = '" & Replace(CStr(P_Nb), "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic)
            t_MultiRecordCount = t_rs.RecordCount
            If Err.Number <> 0 Then
                t_rs.Close()
                Sk_MultiIntNoCreatable_No = False
                Exit Function
            End If
            t_rs.Close()
            ' A number already stored in the table skips the reservation check, and the function
            ' returns True.
            If t_MultiRecordCount = 0 Then
                ' The reservation key is the table name followed by the number, e.g. "Orders" and
                ' 15 give "Orders15".
                t_split = P_Tbl & P_Nb
                t_rs.Open("Select * From  XXX Where Sno = '" & Replace(CStr(t_split), "'", "''") & "'", G_Con, CursorTypeEnum.adOpenStatic)
                t_MultiRecordCount = t_rs.RecordCount
                If Err.Number <> 0 Then
                    t_rs.Close()
                    Sk_MultiIntNoCreatable_No = False
                    Exit Function
                End If
                If t_MultiRecordCount > 0 Then
                    If t_rs.Fields("CL").Value <> "" Then
                        t_Cl = t_rs.Fields("CL").Value
                    End If
                    ' Both sides are trimmed so padding does not make this computer look like
                    ' another.
                    If LTrim(RTrim(t_Cl)) <> LTrim(RTrim(t_ComputerName)) Then
                        P_Cl = t_Cl
                        ' The number is held by another workstation, whose name goes back through
                        ' P_Cl.
                        Sk_MultiIntNoCreatable_No = False
                    End If
                End If
                t_rs.Close()
            End If
            Exit Function
        Else
            Sk_MultiIntNoCreatable_No = False
            Exit Function
        End If

    End Function


    Function SK_CheckMultiStrSno_No(ByRef Nb As Object, ByRef P_Sb As Object, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Cnn As Connection) As Object
        On Error Resume Next
        Dim t_Sb
        Dim t_split
        Dim t_ComputerName
        Dim t_Cl
        Dim t_MultiRecordCount
        Dim t_rs
        t_ComputerName = ComputerName
        t_Sb = P_Sb
        t_split = Tbl & t_Sb
        t_rs = New Recordset
        t_rs.Open("Select * from XXX Where Sno = '" & Replace(CStr(t_split), "'", "''") & "'", P_Cnn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
        t_MultiRecordCount = t_rs.RecordCount
        If t_MultiRecordCount > 0 Then
            If t_rs("CL") <> "" Then
                t_Cl = LTrim(RTrim(t_rs("CL")))
            End If
            ' Only a reservation made by this computer is released.
            If LTrim(RTrim(t_Cl)) = LTrim(RTrim(t_ComputerName)) Then
                t_rs.Delete(AffectEnum.adAffectCurrent)
            End If
        End If
        ' P_Sb is overwritten with Nb even when no reservation row was found.
        P_Sb = Nb
        t_rs.Close()
    End Function
End Module
