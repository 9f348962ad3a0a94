Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Office.Interop

Partial Module Module2

    Public Function SK_MissingStrSno(ByRef P_Date As Object, ByRef Dfd As String, ByRef P_Prf As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection) As String
        On Error Resume Next
        Dim P_Mis As Object, f1 As Object, f2 As Object, fs As Object, fe As Object
        Dim RC As Object, I As Object, J As Object, MidNo As Object, MisNo As Object
        Dim mrs As Object = New ADODB.Recordset
        J = Replace(LTrim(RTrim(P_Prf)), "'", "''") & "%"
        ' The numeric part starts just after the prefix. For example, prefix "INV" starts it at 5.
        I = Len(Trim(P_Prf))
        I = I + 1
        ' The date is compared as text, so P_Date must be in dd/MM/yyyy form.
        mrs.Open("Select Min(Val(Mid(" & Fd & "," & I & "))) as sv,Max(Val(Mid(" & Fd & "," & I & "))) as sv1 From " & Tbl & " Where Format(" & Dfd & ",'dd/MM/yyyy') = '" & Replace(P_Date, "'", "''") & "' And " & Fd & " Like '" & J & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic)
        ' When no voucher matches the date and prefix, the function exits without a value.
        If mrs.Fields(0).Value <> "" Then
            fs = mrs.Fields(0).Value : fe = mrs.Fields(1).Value
        Else
            mrs.Close()
            Exit Function
        End If
        mrs.Close()
        ' If the serials had no gaps, the span would equal the row count. For example, serials 1
        ' to 10 give 10.
        RC = Val(fe) - Val(fs) + 1
        mrs.Open("Select * From " & Tbl & " Where Format(" & Dfd & ",'dd/MM/yyyy') = '" & Replace(P_Date, "'", "''") & "' And " & Fd & " Like '" & J & "' And Val(Mid(" & Fd & "," & I & ")) Between " & fs & " And " & fe & "", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic)
        f1 = mrs.RecordCount
        mrs.Close()
        ' The date has no gap in the range, so the function exits without a value.
        If Val(f1) = Val(RC) Then
            Exit Function
        End If
        ' Halves the range until fewer than 5 serials are left, then the linear scan below takes
        ' over.
        While Not RC < 5
            P_Mis = fs
            ' The lower half runs from fs to fs + Fix(RC/2). For example, fs=1 and RC=10 give
            ' MidNo=6 and a lower count of 6.
            MidNo = RC / 2
            MidNo = Fix(Val(MidNo))
            MidNo = Val(fs) + Val(MidNo)
            RC = Val(MidNo) - Val(P_Mis) + 1
            mrs.Open("Select * From " & Tbl & " Where Format(" & Dfd & ",'dd/MM/yyyy') = '" & Replace(P_Date, "'", "''") & "' And " & Fd & " Like '" & J & "' And Val(Mid(" & Fd & "," & I & ")) Between " & P_Mis & " And " & MidNo & "", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic)
            f1 = mrs.RecordCount
            mrs.Close()
            ' A full lower half means the gap lies above MidNo. MidNo stays in the range, because
            ' both halves share it.
            If Val(f1) = Val(RC) Then
                fs = MidNo
                RC = Val(fe) - Val(fs) + 1
            Else
                fs = P_Mis
                fe = MidNo
                RC = Val(fe) - Val(fs) + 1
            End If
        End While
        ' Returns the first prefix-plus-number serial not found in the table.
        While Val(fs) <> Val(fe) + 1
            MisNo = P_Prf & fs
            mrs.Open("Select * From " & Tbl & " Where " & Fd & " = '" & Replace(MisNo, "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic)
            f2 = mrs.RecordCount
            If f2 = 0 Then SK_MissingStrSno = MisNo : mrs.Close() : Exit Function
            mrs.Close()
            fs = fs + 1
        End While
    End Function

    Public Function ProductShowPno1PNameFind(ByRef ComboTarget As Object) As Object
        On Error Resume Next
        Dim ISD As Integer
        Dim I As Object
        Dim LL As Object
        Dim WP1 As Object
        Mytable8.Index = "product1"
        WP1 = ComboTarget.Text
        If WP1 = "" Then Exit Function
        ' The code is taken after the last space. "Soap   12" gives 12. With no space, the whole
        ' text is used.
        For LL = Len(WP1) To 1 Step -1
            If Mid(WP1, LL, 1) = " " Then Exit For
        Next
        ISD = Val(Mid(WP1, LL + 1, Len(WP1)))
        Mytable8.Seek("=", ISD)
        If Not Mytable8.NoMatch Then
            ComboTarget.Text = Mytable8.Fields("pname").Value + "   " + LTrim(RTrim(Str(Mytable8.Fields("pno1").Value)))
            Exit Function
        End If
        ' If the code lookup fails, the whole text is tried as pno.
        I = Db.OpenRecordset("select product.* from product where pno='" & Replace(LTrim(RTrim(WP1)), "'", "''") & "'", Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        If I.RecordCount > 0 Then
            I.MoveFirst()
            ComboTarget.Text = I.Fields("pname").Value + "   " + LTrim(RTrim(Str(I.Fields("pno1").Value)))
        End If
        I.Close()
    End Function

    Public Function MrpInclusiveRate(ByRef QMrp As Object, ByRef QTax As Object) As Object
        Dim Val1 As Object
        Dim X As Object
        Dim K As Object
        Dim Tx As Object
        Dim Vpc As Object
        Tx = Nothing
        If QTax = "" Then Exit Function
        If QMrp <= 0 Then Exit Function
        Tx = Db.OpenRecordset("select taxplan.* from taxplan where taxname='" & Replace(LTrim(RTrim(QTax)), "'", "''") & "' order by orderby desc", Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        If Tx.RecordCount = 0 Then Tx.Close() : Exit Function

        ' Returns a value only for tax plans marked as inclusive in the MRP.
        If Tx.Fields("InclusiveInMrp").Value = True Then
            Val1 = QMrp
            If Val1 <= 0 Then Tx.Close() : Exit Function
            Vpc = Val1
            If Tx.RecordCount > 0 Then
                Tx.MoveFirst()
                While Tx.EOF = False
                    X = 0
                    X = Tx.Fields("percent").Value
                    K = Vpc
                    If X > 0 Then
                        ' Strips each tax slab in turn. For example, MRP 118 at 18% gives 100.
                        K = Vpc * 100 / (100 + X)
                    End If
                    Vpc = K
                    Tx.MoveNext()
                End While
            End If

            MrpInclusiveRate = DecimalUpto24Num(Vpc)
        End If
        Tx.Close()
    End Function

    Public Function GodownValidTrue(ByRef target As Object) As Boolean
        On Error Resume Next
        Mytable6005.Index = "godown2"
        Dim LKI As Object = LTrim(RTrim(CType(target.Text, String)))
        If LKI = "" Then Exit Function
        Mytable6005.Seek("=", LKI)
        If Mytable6005.NoMatch Then
            ' True means the warehouse name is not taken yet. A blank name returns False.
            GodownValidTrue = True
            Exit Function
        End If
        GodownValidTrue = False
    End Function

    Public Function PartyShowPcodePNameFind(ByRef ComboTarget As Object) As Object
        On Error Resume Next
        Dim PName_Renamed As Short
        Dim LL As Object
        Dim WP1 As Object
        Mytable3.Index = "party1"
        WP1 = ComboTarget.Text
        If WP1 = "" Then Exit Function
        For LL = Len(WP1) To 1 Step -1
            If Mid(WP1, LL, 1) = " " Then Exit For
        Next
        PName_Renamed = Val(Mid(WP1, LL + 1, Len(WP1)))
        Mytable3.Seek("=", PName_Renamed)
        If Mytable3.NoMatch = False Then
            ComboTarget.Text = Mytable3.Fields("pname").Value + "   " + LTrim(RTrim(Str(Mytable3.Fields("pcode").Value)))
        End If
    End Function

End Module
