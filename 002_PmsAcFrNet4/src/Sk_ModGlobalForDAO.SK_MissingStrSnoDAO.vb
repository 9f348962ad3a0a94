Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.Office.Interop
Imports System
Imports System.Reflection

Partial Module Sk_ModGlobalForDAO

    ''' <summary>
    ''' Returns the first free prefix-plus-number between the lowest and highest existing numbers
    ''' for records whose date is P_Date. Returns Nothing when there are no such records or no gap.
    ''' P_Date must be text in dd/MM/yyyy form to match the Format in the queries.
    ''' </summary>
    Public Function SK_MissingStrSnoDAO(ByRef P_Date As Object, ByRef Dfd As String, ByRef P_Prf As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Db As Database, Optional ByRef Fd2 As String = "", Optional ByRef Fd3 As String = "") As String
        On Error Resume Next
        Dim Rs As Recordset
        Dim ValS As Object
        Dim ValE As Object
        Dim ValC As Object
        Dim HalfS As Object
        Dim HalfE As Object
        Dim MidVal As Object
        Dim V1 As Object
        Dim V2 As Object
        Dim V3 As Object
        Dim V4 As Object
        Dim V5 As Object
        Dim Rv1 As Object
        Dim Rv2 As Object
        Dim Rv3 As Object
        Dim Rv4 As Object
        Dim Rv5 As Object
        Dim SqlStr As Object
        Dim P_SNo As Object

        Const Cns_Not As String = ""
        Dim PSno_SC As Object = Replace(LTrim(RTrim(P_Prf)) & "*", "'", "''")
        ' The numeric part starts right after the prefix. For example, prefix "INV" gives 4, and
        ' Mid("INV0012", 4) is "0012", which Val turns into 12.
        MidVal = Len(Trim(P_Prf))
        MidVal = MidVal + 1

        Dim Tbl_SC As Object = Replace(LTrim(RTrim(Tbl)) & LTrim(RTrim(P_Prf)) & "*", "'", "''")
        V5 = Len(Trim(Tbl))
        ' Deleted numbers are stored as table name, then prefix, then number. For table "Bills"
        ' and prefix "INV", the digits start at 9.
        V5 = MidVal + V5

        Dim P_DateSC As String = Replace(P_Date & "", "'", "''")

        SqlStr = "Select Min(Val(Mid(" & Fd & "," & MidVal & "))) as sv," _
                    & "Max(Val(Mid(" & Fd & "," & MidVal & "))) as sv1 From " & Tbl & " Where Format(" & Dfd & ",'dd/MM/yyyy') = '" & P_DateSC & "' And " + Fd + " Like '" & PSno_SC & "'"
        Rs = P_Db.OpenRecordset(SqlStr)
        ' An empty minimum means no record matches the prefix, so there is no range to search.
        If Rs.Fields(0).Value <> Cns_Not Then
            ValS = Rs.Fields(0).Value
            ValE = Rs.Fields(1).Value
        Else
            Rs.Close()
            Exit Function
        End If
        Rs.Close()

        ' Size of the range. Min 1 and max 10 give 10.
        ValC = Val(ValE) - Val(ValS) + 1

        V1 = "Select Count(" & Dfd & ") As Cvb From " & Tbl + " Where Format(" & Dfd + ",'dd/MM/yyyy') = '" & P_DateSC & "' And " + Fd + " Like '" & PSno_SC & "' And Val(Mid(" & Fd & ",'" & MidVal & "')) Between (" & ValS & ") And (" & ValE & ")"
        Rs = P_Db.OpenRecordset(V1, RecordsetTypeEnum.dbOpenDynaset)
        If Rs.Fields("Cvb").Value <> Cns_Not Then
            Rv2 = Rs.Fields("Cvb").Value
        Else
            Rv2 = 0
        End If
        Rs.Close()

        ' Every number in the range is taken once, so there is no gap. This check counts live
        ' records only.
        If Val(Rv2) = Val(ValC) Then
            Exit Function
        End If

        ' Halve until fewer than 5 numbers remain, then scan them one by one.
        While Not ValC < 5
            HalfS = ValS
            ' Take the lower half. ValS 1 with size 10 gives HalfE 6, a half of 6 numbers.
            HalfE = ValC / 2
            HalfE = Fix(Val(HalfE))
            HalfE = Val(ValS) + Val(HalfE)
            ValC = Val(HalfE) - Val(HalfS) + 1

            V3 = "Select Count(" & Dfd & ") As Cvb From " & Tbl + " Where Format(" & Dfd + ",'dd/MM/yyyy') = '" & P_DateSC & "' And " + Fd + " Like '" & PSno_SC & "' And Val(Mid(" & Fd & "," & MidVal & ")) Between " & HalfS & " And " & HalfE & ""
            Rs = P_Db.OpenRecordset(V3, RecordsetTypeEnum.dbOpenDynaset)
            If Rs.Fields("Cvb").Value <> Cns_Not Then
                Rv3 = Rs.Fields("Cvb").Value
            Else
                Rv3 = 0
            End If
            Rs.Close()

            V4 = "Select Count(Sno) As Cvb From XXX Where Sno Like '" & Tbl_SC & "' And Val(Mid(Sno," & V5 & ")) Between " & HalfS & " And " & HalfE & ""
            Rs = P_Db.OpenRecordset(V4, RecordsetTypeEnum.dbOpenDynaset)
            If Rs.Fields("Cvb").Value <> Cns_Not Then
                Rv4 = Rs.Fields("Cvb").Value
            Else
                Rv4 = 0
            End If
            Rs.Close()

            ' A half is full only when live plus deleted numbers fill it. This assumes each number
            ' is stored at most once across both tables.
            Rv2 = Val(Rv3) + Val(Rv4)
            If Val(Rv2) = Val(ValC) Then
                ' The search moves to the upper part. HalfE is counted again as its first number.
                ValS = HalfE
                ValC = Val(ValE) - Val(ValS) + 1
            Else
                ValS = HalfS
                ValE = HalfE
                ValC = Val(ValE) - Val(ValS) + 1
            End If
        End While

        While Val(ValS) <> Val(ValE) + 1

            ' The candidate is built without padding, so 12 gives "INV12". The exact-match queries
            ' only find stored values written the same way.
            P_SNo = P_Prf & ValS
            Rv5 = Tbl & P_SNo
            V2 = 0
            Rv1 = 0

            Rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where " & Fd + " = '" & Replace(P_SNo, "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
            V2 = Rs.RecordCount
            Rs.Close()

            Rs = P_Db.OpenRecordset("Select * From XXX Where Sno = '" & Replace(Rv5, "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
            Rv1 = Rs.RecordCount
            Rs.Close()

            ' Free only if the number is absent from both the table and the deleted-number list.
            If V2 = 0 And Rv1 = 0 Then
                SK_MissingStrSnoDAO = P_SNo
                Exit Function
            End If
            ValS = ValS + 1
        End While
    End Function

    ''' <summary>
    ''' Same search as SK_MissingStrSnoDAO, but over all records with the prefix, regardless of
    ''' date.
    ''' </summary>
    Public Function SK_MissingStrSnoDAOWD(ByRef P_Prf As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Db As Database) As String
        On Error Resume Next
        Dim Rs As Recordset
        Dim ValS As Object
        Dim ValE As Object
        Dim ValC As Object
        Dim HalfS As Object
        Dim HalfE As Object
        Dim MidVal As Object
        Dim V1 As Object
        Dim V2 As Object
        Dim V3 As Object
        Dim V4 As Object
        Dim V5 As Object
        Dim Rv1 As Object
        Dim Rv2 As Object
        Dim Rv3 As Object
        Dim Rv4 As Object
        Dim Rv5 As Object
        Dim SqlStr As Object
        Dim P_SNo As Object

        Const Cns_Not As String = ""
        Dim PSno_SC As Object = Replace(LTrim(RTrim(P_Prf)) & "*", "'", "''")
        MidVal = Len(Trim(P_Prf))
        MidVal = MidVal + 1

        Dim Tbl_SC As Object = Replace(LTrim(RTrim(Tbl)) & LTrim(RTrim(P_Prf)) & "*", "'", "''")
        V5 = Len(Trim(Tbl))
        V5 = MidVal + V5

        Rs = P_Db.OpenRecordset("Select Min(Val(Mid(" & Fd & "," & MidVal & "))) as sv," _
                                & "Max(Val(Mid(" & Fd & "," & MidVal & "))) as sv1 From " & Tbl & " Where " + Fd + " Like '" & PSno_SC & "'")
        If Rs.Fields(0).Value <> Cns_Not Then
            ValS = Rs.Fields(0).Value
            ValE = Rs.Fields(1).Value
        Else
            Rs.Close()
            Exit Function
        End If
        Rs.Close()

        ValC = Val(ValE) - Val(ValS) + 1

        Rs = P_Db.OpenRecordset("Select Count(" & Fd & ") As Cvb From " & Tbl + " Where " & Fd + " Like '" & PSno_SC & "' And Val(Mid(" & Fd & "," & MidVal & ")) Between " & ValS & " And " & ValE & "", RecordsetTypeEnum.dbOpenDynaset)
        If Rs.Fields("Cvb").Value <> Cns_Not Then
            Rv2 = Rs.Fields("Cvb").Value
        Else
            Rv2 = 0
        End If
        Rs.Close()

        If Val(Rv2) = Val(ValC) Then
            Exit Function
        End If

        While Not ValC < 5
            HalfS = ValS
            HalfE = ValC / 2
            HalfE = Fix(Val(HalfE))
            HalfE = Val(ValS) + Val(HalfE)
            ValC = Val(HalfE) - Val(HalfS) + 1

            Rs = P_Db.OpenRecordset("Select Count(" & Fd & ") As Cvb From " & Tbl + " Where " & Fd + " Like '" & PSno_SC & "' And Val(Mid(" & Fd & "," & MidVal & ")) Between " & HalfS & " And " & HalfE & "", RecordsetTypeEnum.dbOpenDynaset)
            If Rs.Fields("Cvb").Value <> Cns_Not Then
                Rv3 = Rs.Fields("Cvb").Value
            Else
                Rv3 = 0
            End If
            Rs.Close()

            Rs = P_Db.OpenRecordset("Select Count(Sno) As Cvb From XXX Where Sno Like '" & Tbl_SC & "' And Val(Mid(Sno," & V5 & ")) Between " & HalfS & " And " & HalfE & "", RecordsetTypeEnum.dbOpenDynaset)
            If Rs.Fields("Cvb").Value <> Cns_Not Then
                Rv4 = Rs.Fields("Cvb").Value
            Else
                Rv4 = 0
            End If
            Rs.Close()

            Rv2 = Val(Rv3) + Val(Rv4)
            If Val(Rv2) = Val(ValC) Then
                ValS = HalfE
                ValC = Val(ValE) - Val(ValS) + 1
            Else
                ValS = HalfS
                ValE = HalfE
                ValC = Val(ValE) - Val(ValS) + 1
            End If
        End While

        While Val(ValS) <> Val(ValE) + 1

            P_SNo = P_Prf & ValS
            Rv5 = Tbl & P_SNo
            V2 = 0
            Rv1 = 0

            Rs = P_Db.OpenRecordset("Select * From " & Tbl & " Where " & Fd + " = '" & Replace(P_SNo, "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
            V2 = Rs.RecordCount
            Rs.Close()

            Rs = P_Db.OpenRecordset("Select * From XXX Where Sno = '" & Replace(Rv5, "'", "''") & "'", RecordsetTypeEnum.dbOpenDynaset)
            Rv1 = Rs.RecordCount
            Rs.Close()

            If V2 = 0 And Rv1 = 0 Then
                SK_MissingStrSnoDAOWD = P_SNo
                Exit Function
            End If
            ValS = ValS + 1
        End While
    End Function

End Module
