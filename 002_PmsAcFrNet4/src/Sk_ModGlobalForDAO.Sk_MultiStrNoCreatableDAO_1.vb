Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop.Access.Dao
Partial Module Sk_ModGlobalForDAO
    Public Function Sk_MultiStrNoCreatableDAO_1(ByRef P_Nbox As System.Windows.Forms.TextBox, ByRef P_Fd1 As String, ByRef P_Fd2 As String, ByRef P_Tbl As String, ByRef P_Db As Database, ByRef P_Cl As Object) As Boolean
        '檢查欲新增欄之內容字串是否可被新增
        '欲新增字串於欄不存在則可存入 P_CL=New Client Name If OK
        '欲新增字串已存在所欲新增欄, P_CL=Old Client, Recover True, Not OK
        '欲新增字串已存在所欲新增欄,但同Client,再新增,無須RECOVER,OK
        '欲新增字串已存在所欲新增欄,但非同Client,可存入但要RECOVER
        'OUTPUT P_CL, RS CLOSE ONLY
        'INPUT P_DB, P_CL, SK_SavemultiStrSno
        'VER 2003.08.19
        On Error Resume Next

        Dim P1CMn As Object, P1XName As Object, P1CCl As Object, P1CDate As Object, P1CTime As Object, P1CXDate As Object
        Dim P1CZTime As Object, P1Sno As Object, P1Rs As Recordset
        ' The result starts True; a claim held by another workstation or a failed lookup turns it False.
        P1XName = Module2.ComputerName: sk_multistrnocreatabledao_1 = True

        If LTrim(RTrim(P_Nbox.Text)) = "" Then
            sk_multistrnocreatabledao_1 = False : Exit Function
        End If

        ' Single quotes are doubled so the typed text stays one SQL literal.
        Err.Clear()
        P1Rs = P_Db.OpenRecordset("Select * From  " & P_Tbl & " Where " & P_Fd1 & " = '" & Replace(P_Nbox.Text, "'", "''") & "'", 2)
        If Err.Number <> 0 Then sk_multistrnocreatabledao_1 = False : Exit Function
        P1CMn = P1Rs.RecordCount
        P1Rs.Close()
        ' With no row in P_Tbl holding this value, only the claim table is checked and nothing is
        ' saved.
        If P1CMn = 0 Then
            P1Sno = P_Tbl & P_Nbox.Text
            Err.Clear()
            P1Rs = P_Db.OpenRecordset("Select * From  XXX Where Sno = '" & Replace(P1Sno, "'", "''") & "'", 2)
            If Err.Number <> 0 Then sk_multistrnocreatabledao_1 = False : Exit Function
            P1CMn = P1Rs.RecordCount
            If P1CMn > 0 Then
                If P1Rs.Fields("CL").Value <> "" Then P1CCl = P1Rs.Fields("CL").Value
                If LTrim(RTrim(CStr(P1CCl))) <> LTrim(RTrim(CStr(P1XName))) Then


                    P_Cl = P1CCl : sk_multistrnocreatabledao_1 = False
                End If
            End If

            P1Rs.Close()
            Exit Function
        End If
        P1Sno = P_Tbl & P_Nbox.Text
        Err.Clear()
        P1Rs = P_Db.OpenRecordset("Select * From  XXX Where Sno = '" & Replace(P1Sno, "'", "''") & "'", 2)
        If Err.Number <> 0 Then sk_multistrnocreatabledao_1 = False : Exit Function
        P1CMn = P1Rs.RecordCount
        If P1CMn > 0 Then
            If P1Rs.Fields("CL").Value <> "" Then P1CCl = P1Rs.Fields("CL").Value
            If LTrim(RTrim(CStr(P1CCl))) <> LTrim(RTrim(CStr(P1XName))) Then


                P1CDate = P1Rs.Fields("Date").Value : P1CTime = P1Rs.Fields("Time").Value
                P1CXDate = VB.DateAdd(Microsoft.VisualBasic.DateInterval.Hour, -2, CDate(P1CTime))
                P1CZTime = VB.DateAdd(Microsoft.VisualBasic.DateInterval.Hour, +2, CDate(P1CTime))

                ' A claim from any day other than today never blocks; it is deleted and the code
                ' saved again.
                If CDate(P1CDate) = Microsoft.VisualBasic.Today Then
                    ' A claim by another workstation blocks the code only while now lies strictly
                    ' between two hours before and two hours after its Time, e.g. a 10:00 claim
                    ' blocks from 08:00 to 12:00, both ends excluded.
                    If TimeOfDay > CDate(P1CXDate) And TimeOfDay < CDate(P1CZTime) Then


                        P_Cl = P1CCl : sk_multistrnocreatabledao_1 = False
                    Else
                        P1Rs.Delete()


                        If SK_SavemultiStrSnoDAO(P_Nbox, P_Fd1, P_Tbl, P_Db, "") = True Then sk_multistrnocreatabledao_1 = True
                    End If
                Else
                    P1Rs.Delete()


                    If SK_SavemultiStrSnoDAO(P_Nbox, P_Fd1, P_Tbl, P_Db, "") = True Then sk_multistrnocreatabledao_1 = True
                End If
            End If
        End If
        P1Rs.Close()
    End Function
End Module
