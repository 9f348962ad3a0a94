Option Strict Off
Option Explicit On

Partial Module Module2

    ''' <summary>
    ''' Returns the first unused prefix+number in the series, checking both Tbl and XXX, where Sno
    ''' holds Tbl &amp; prefix &amp; number. Returns Nothing when no row matches or the Min..Max
    ''' range has no gap.
    ''' </summary>
    Public Function SK_MissingStrSnoDAOWD(ByRef P_Prf As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Db As Microsoft.Office.Interop.Access.Dao.Database) As String
        On Error GoTo 0
        Dim Tbl1 As String
        Dim Fd1 As String
        Dim NN As String
        Dim CP As Object
        Dim FP As Object
        Dim CU As Object
        Dim MCb As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim NN1 As String
        Dim Mytable2 As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim MxFP As Object
        Dim MDivMx As Object


        'Serching serial no u to x


        Dim LPrf As Object
        Dim LFd As Object
        Dim tblFdU As Object
        Dim Ucntr As Object
        Dim xcntr As Object


        ' LFd is where the number starts after the prefix. For example, prefix "AB" gives 3, and
        ' table "Sales" gives LPrf 8 inside XXX.Sno.
        Fd1 = LTrim(RTrim(P_Prf)) & "*"
        LFd = Len(Trim(P_Prf))
        LFd = LFd + 1
        Tbl1 = LTrim(RTrim(Tbl)) & LTrim(RTrim(P_Prf)) & "*"
        LPrf = Len(Trim(Tbl))
        LPrf = LFd + LPrf

        MCb = P_Db.OpenRecordset("Select Min(Val(Mid(" & Fd & "," & LFd & "))) as sv,Max(Val(Mid(" & Fd & "," & LFd & "))) as sv1 From " & Tbl & " Where " & Fd & " Like '" & Replace(Fd1, "'", "''") & "'")
        If Not IsDBNull(MCb.Fields(0).Value) Then
            CP = MCb.Fields(0).Value
            FP = MCb.Fields(1).Value
        Else
            MCb.Close()
            Exit Function
        End If
        MCb.Close()
        MDivMx = Val(FP) - Val(CP) + 1
        MCb = P_Db.OpenRecordset("Select Count(" & Fd & ") As Cvb From " & Tbl & " Where " & Fd & " Like '" & Replace(Fd1, "'", "''") & "' And Val(Mid(" & Fd & "," & LFd & ")) Between " & CP & " And " & FP & "", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        If Not IsDBNull(MCb.Fields("Cvb").Value) Then
            MxFP = MCb.Fields("Cvb").Value
        Else
            MxFP = 0
        End If
        MCb.Close()
        ' This count covers Tbl only. A full range means no gap, so the function returns nothing.
        If Val(MxFP) = Val(MDivMx) Then
            Exit Function
        End If
        ' Binary search. Each pass counts the lower half CP..midpoint in both tables. A full half
        ' moves CP to the midpoint, otherwise FP shrinks to it. For example, CP=1 and FP=100 give
        ' midpoint 51 and span 51.
        Do Until MDivMx < 5
            CU = CP
            tblFdU = MDivMx / 2
            tblFdU = Fix(Val(tblFdU))
            tblFdU = Val(CP) + Val(tblFdU)
            MDivMx = Val(tblFdU) - Val(CU) + 1
            MCb = P_Db.OpenRecordset("Select Count(" & Fd & ") As Cvb From " & Tbl & " Where " & Fd & " Like '" & Replace(Fd1, "'", "''") & "' And Val(Mid(" & Fd & "," & LFd & ")) Between " & CU & " And " & tblFdU & "", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
            If Not IsDBNull(MCb.Fields("Cvb").Value) Then
                xcntr = MCb.Fields("Cvb").Value
            Else
                xcntr = 0
            End If
            MCb.Close()
            MCb = P_Db.OpenRecordset("Select Count(Sno) As Cvb From XXX Where Sno Like '" & Replace(Tbl1, "'", "''") & "' And Val(Mid(Sno," & LPrf & ")) Between " & CU & " And " & tblFdU & "", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
            If Not IsDBNull(MCb.Fields("Cvb").Value) Then
                Ucntr = MCb.Fields("Cvb").Value
            Else
                Ucntr = 0
            End If
            MCb.Close()

            MxFP = Val(xcntr) + Val(Ucntr)
            If Val(MxFP) = Val(MDivMx) Then
                CP = tblFdU
                MDivMx = Val(FP) - Val(CP) + 1
            Else
                CP = CU
                FP = tblFdU
                MDivMx = Val(FP) - Val(CP) + 1
            End If
        Loop
        ' With fewer than five numbers left, test each one up to FP inclusive.
        Do Until Val(CP) = Val(FP) + 1
            NN = P_Prf & CP
            NN1 = Tbl & NN
            Ucntr = 0
            xcntr = 0
            Mytable2 = P_Db.OpenRecordset("Select * From " & Tbl & " Where " & Fd & " = '" & Replace(NN, "'", "''") & "'", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
            Ucntr = Mytable2.RecordCount
            Mytable2.Close()
            Mytable2 = P_Db.OpenRecordset("Select * From XXX Where Sno = '" & Replace(NN1, "'", "''") & "'", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
            xcntr = Mytable2.RecordCount
            Mytable2.Close()
            If Ucntr = 0 And xcntr = 0 Then
                SK_MissingStrSnoDAOWD = NN
                Exit Function
            End If
            CP = CP + 1
        Loop
    End Function


    Public Function SK_StrSnoExistDAO(ByRef P_No As Object, ByRef Fd As String, ByRef Tbl As String, ByRef P_Db As Microsoft.Office.Interop.Access.Dao.Database) As Boolean
        On Error GoTo 0
        Dim Mytr As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim Entries As Object
        ' Appending "" makes a Null number compare as an empty string.
        Mytr = P_Db.OpenRecordset("Select *  from " & Tbl & " Where " & Fd & " = '" & Replace(P_No & "", "'", "''") & "'", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        ' A DAO dynaset's RecordCount is 0 only when no row matched, so testing > 0 is enough
        ' without MoveLast.
        Entries = Mytr.RecordCount
        If Entries > 0 Then
            SK_StrSnoExistDAO = True
        Else
            SK_StrSnoExistDAO = False
        End If
        Mytr.Close()
    End Function

    Public Function PartyShowPcodePNameFindWCity(ByRef ComboTarget As Object) As Object
        On Error Resume Next
        ' Mytable3 must already be an open table-type recordset, because Seek needs its index.
        Mytable3.Index = "party1"
        Dim CityA As Object
        Dim CityTa As Object
        Dim Mpcode As Short 'To find Int Part of Combo text
        Dim CNm As String


        Dim jCntr As Object

        Dim MxStr As Object
        MxStr = ComboTarget.Text
        If MxStr = "" Then
            Exit Function
        End If
        ' Only text starting with a positive number is handled. The code is taken after the last
        ' space, or the whole text if there is none. For example, "3 Ram Delhi 45" gives 45.
        If Val(MxStr) > 0 Then
            For jCntr = Len(MxStr) To 1 Step -1
                If Mid(MxStr, jCntr, 1) = " " Then Exit For
            Next
            Mpcode = Val(Mid(MxStr, jCntr + 1, Len(MxStr)))
            Mytable3.Seek("=", Mpcode)
            CNm = ""
            If Mytable3.NoMatch = False Then
                CNm = ""
                CityA = Mytable3.Fields("Pname").Value
                CNm = CityA + "    "
                If Not IsDBNull(Mytable3.Fields("city").Value) Then CityTa = Mytable3.Fields("city").Value Else CityTa = ""
                CNm = CNm + CityTa
                CNm = CNm & "    " & LTrim(RTrim(Str(Mytable3.Fields("pcode").Value)))
            End If
            ' No match clears the combo. A match shows "Name    City    code", with an empty city
            ' when it is Null.
            ComboTarget.Text = CNm
        End If
    End Function


End Module
