Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Module Sk_ModGlobalForDAO

    Public Function SK_MissingStrSnoDAO_Series(ByRef P_Date As Object, ByRef Dfd As String, ByRef P_Prf As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Db As Microsoft.Office.Interop.Access.Dao.Database, ByRef Fd2 As String) As String
        ' Any failing query or conversion falls through to the next line; when no serial is
        ' assigned the function returns Nothing, meaning no gap found.
        On Error Resume Next

        Dim fs As Object
        Dim SvNo As Object
        Dim SvNo1 As Object
        Dim Rst As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim Sql As String

        Dim Cvb As Object
        Dim NwVl As Object
        Dim f1 As Object
        Dim f2 As Object
        Dim Fd1 As Object
        Dim Fd2c As Object

        Dim Cvb1 As Object
        Dim RnLmt, Tt As Object

        Dim tmpPrf As Object
        ' Quotes are doubled for the SQL literal, and the trailing * makes the DAO Like match
        ' every serial starting with the prefix.
        tmpPrf = Replace(LTrim(RTrim(P_Prf)), "'", "''") & "*"

        ' fs is where the number starts after the prefix, e.g. prefix "INV" gives fs = 4 for Mid.
        fs = Len(Trim(P_Prf))
        fs = fs + 1

        Dim Fd1c, P_Prfc As Object

        P_Prfc = Replace(LTrim(RTrim(Tbl)) & LTrim(RTrim(P_Prf)), "'", "''") & "*"
        Fd2c = Len(Trim(Tbl))
        ' Register entries are stored as table name & prefix & number, so their number starts
        ' later, e.g. Tbl "Sale" with prefix "INV" gives 8.
        Fd2c = fs + Fd2c

        'agr hm kisi or tbl ka serial check krenge  
        SvNo1 = "Select Min(Val(Mid(" & Fd & "," & fs & "))) & '' as sv,Max(Val(Mid(" & Fd & "," & fs & "))) & '' as sv1 From " & Tbl & " Where " & Dfd & "= #" & VB6.Format(P_Date, "mm/dd/yyyy") & "# And " & Fd & " like '" & tmpPrf & "'"

        Rst = P_Db.OpenRecordset(SvNo1)

        ' An empty Min means no rows for this date and prefix, so there is nothing to check.
        If Rst.Fields(0).Value <> "" Then
            SvNo = Rst.Fields(0).Value
            SvNo1 = Rst.Fields(1).Value
        Else
            Rst.Close()
            Exit Function
        End If
        Rst.Close()

        ' Tt is how many serials the Min..Max range should hold.
        Tt = Val(SvNo1) - Val(SvNo) + 1

        Rst = P_Db.OpenRecordset("Select Count(" & Dfd & ") As Cvb From " & Tbl & " Where " & Dfd & " = #" & VB6.Format(P_Date, "mm/dd/yyyy") & "# And " & Fd & " Like '" & tmpPrf & "' And Val(Mid(" & Fd & ",'" & fs & "')) Between (" & SvNo & ") And (" & SvNo1 & ")", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)

        If Rst.Fields("Cvb").Value <> "" Then
            Cvb = Rst.Fields("Cvb").Value
        Else
            Cvb = 0
        End If
        Rst.Close()


        ' If the row count fills the range, there is no gap.
        If Val(Cvb) = Val(Tt) Then
            Exit Function

        End If

        ' Halve the range while 5 or more serials remain, then scan the rest one by one.
        Do While Not Tt < 5

            f1 = SvNo
            ' For example, SvNo 1 and Tt 20 give f2 = 11, so the lower half 1..11 is checked with
            ' Tt = 11.
            f2 = Tt / 2
            f2 = Fix(Val(f2))
            f2 = Val(SvNo) + Val(f2)
            Tt = Val(f2) - Val(f1) + 1

            Rst = P_Db.OpenRecordset("Select Count(" & Dfd & ") As Cvb From " & Tbl & " Where " & Dfd & " = #" & VB6.Format(P_Date, "mm/dd/yyyy") & "# And " & Fd & " Like '" & tmpPrf & "' And Val(Mid(" & Fd & "," & fs & ")) Between " & f1 & " And " & f2 & "", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)

            If Rst.Fields("Cvb").Value <> "" Then
                Cvb = Rst.Fields("Cvb").Value
            Else
                Cvb = 0
            End If
            Rst.Close()


            Rst = P_Db.OpenRecordset("Select Count(Sno) As Cvb From XXX Where Sno Like '" & P_Prfc & "' And Val(Mid(Sno," & Fd2c & ")) Between " & f1 & " And " & f2 & "", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)

            If Rst.Fields("Cvb").Value <> "" Then
                Cvb1 = Rst.Fields("Cvb").Value
            Else
                Cvb1 = 0
            End If
            Rst.Close()

            ' A serial counts as used if it is in the table or in the register.
            Cvb = Val(Cvb) + Val(Cvb1)
            If Val(Cvb) = Val(Tt) Then
                'set new source 
                SvNo = f2
                ' Lower half is full, so the gap lies between f2 and the old Max.
                Tt = Val(SvNo1) - Val(SvNo) + 1
            Else         'set new source 
                ' Lower half is short, so search only within it.
                SvNo = f1
                SvNo1 = f2
                Tt = Val(SvNo1) - Val(SvNo) + 1
            End If

        Loop

        Do While Val(SvNo) <> Val(SvNo1) + 1

            Fd1 = P_Prf & SvNo

            ' fs is reused here as the register key.
            fs = Tbl & Fd1
            Cvb = 0
            NwVl = 0

            Rst = P_Db.OpenRecordset("Select * From " & Tbl & " Where " & Fd & " = '" & Replace(Fd1, "'", "''") & "'", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)

            ' Used only as zero or non-zero, because a dynaset's RecordCount reflects rows
            ' accessed so far.
            Cvb = Rst.RecordCount
            Rst.Close()

            Rst = P_Db.OpenRecordset("Select * From XXX Where Sno = '" & Replace(fs, "'", "''") & "'", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)

            NwVl = Rst.RecordCount
            Rst.Close()

            ' The first serial absent from both table and register is returned.
            If Cvb = 0 And NwVl = 0 Then
                SK_MissingStrSnoDAO_Series = Fd1
                Exit Function
            Else
                SvNo = SvNo + 1
            End If
        Loop

    End Function

    'Checking Missing Bill For SALE
    Public Function asMissingInvoiceForSaleOnly(ByRef InvType As String, ByRef BillSeries As String, ByRef invDate As Date) As String
        On Error Resume Next

        Dim Rst1 As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim Fd1 As String
        Dim fs As String
        Dim InvNo As String
        Dim RecCount As Integer
        Dim Sql As String
        Dim XTra As Short
        Dim tNum As Object
        Dim MxNum As Object
        Dim SvNo As Integer
        Dim SvNo1 As Integer
        Dim tOpt As Object
        If tOpt = True Then
            Sql = "SELECT * FROM PARAMETER2 WHERE UCASE(FIELDNAME1)='NOMISSINGINVONCLIENT'"
            Rst1 = Db.OpenRecordset(Sql, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
            XTra = 0
            XTra = Rst1.RecordCount

            If XTra > 0 Then
                If Rst1.Fields("FIELDVALUE1").Value > 0 Then
                    asMissingInvoiceForSaleOnly = ""
                    Rst1.Close()
                    Exit Function
                End If
            End If
            Rst1.Close()
        End If


        If Trim(BillSeries) <> "" Then
            ' UNION drops duplicate rows, so equal maxima yield one row.
            Sql = " Select max(csno)  as csnono,'SALE' AS ITYPE  From sale Where invdate< #" & VB6.Format(invDate, "MM/dd/yyyy") & "# And seriesname ='" & Replace(BillSeries, "'", "''") & "' Union  Select max(csno) as csnono,'SALE' AS ITYPE    From sale Where invdate= #" & VB6.Format(invDate, "MM/dd/yyyy") & "#  And seriesname ='" & Replace(BillSeries, "'", "''") & "'"
        Else
            Sql = " Select max(csno)  as csnono,'SALE' AS ITYPE   From sale Where invdate< #" & VB6.Format(invDate, "MM/dd/yyyy") & "# Union  Select max(csno) as csnono,'SALE' AS ITYPE   From sale Where invdate= #" & VB6.Format(invDate, "MM/dd/yyyy") & "#"
        End If

        Rst1 = Db.OpenRecordset(Sql, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)

        RecCount = Rst1.RecordCount
        If RecCount > 0 Then
            If Rst1.Fields("itype").Value <> "" Then
                Rst1.MoveFirst()
                SvNo = Rst1.Fields("csnono").Value
                ' A zero first maximum ends the check with no serial.
                If Val(SvNo) = 0 Then
                    Rst1.Close()
                    asMissingInvoiceForSaleOnly = ""
                    Exit Function
                End If
                Rst1.MoveLast()
                SvNo1 = Rst1.Fields("csnono").Value
            Else
                Rst1.Close()
                Exit Function
            End If
        Else
            Rst1.Close()
            GoTo Xit
        End If

        tNum = Val(SvNo1) - Val(SvNo) + 1
        MxNum = Rst1.RecordCount
        Rst1.Close()
        If Val(MxNum) = Val(tNum) Then
            Exit Function
        End If
Nr:
        Do Until SvNo = SvNo1 + 1

            InvNo = Trim(UCase(BillSeries & Trim(SvNo)))
            Fd1 = "SALE" & InvNo
            fs = "select invno from sale where invno='" & Replace(InvNo, "'", "''") & "'"
            Rst1 = Db.OpenRecordset(fs, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
            RecCount = Rst1.RecordCount
            Rst1.Close()
            ' Incrementing before the checks makes the loop advance on every serial.
            SvNo += 1
            XTra += 1
            If RecCount = 0 Then
                ' Sale register keys are "SALE" followed by the invoice number.
                Sql = "Select COUNT(*) AS TOT From XXX Where ucase(Sno) = '" & Replace(Fd1, "'", "''") & "'"
                Rst1 = Db.OpenRecordset(Sql, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                RecCount = Rst1.RecordCount
                If RecCount > 0 Then
                    If Rst1.Fields("TOT").Value = 0 Then
                        Rst1.Close()
                        asMissingInvoiceForSaleOnly = InvNo
                        Exit Function
                    End If
                End If
                Rst1.Close()
            End If
        Loop

Xit:
        asMissingInvoiceForSaleOnly = ""
        Exit Function

    End Function

End Module
