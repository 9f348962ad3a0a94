Option Strict Off
Option Explicit On

Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Sk_ModGlobalForDAO

    Function SK_NewMultiSeriesNoDAO_SeriesSALE(ByRef BillSeries As String, ByRef P_Db As DAO.Database, ByRef P_Date As String, ByRef OldInvNo As String, Optional ByRef asNoOfRecord As Short = 0, Optional ByRef asWindowID As String = "") As Object
        'This function returns a new unique number in the defined Serise

        Dim Dt As Date
        Dim Sno As Object
        Dim TempDate As String
        Dim MaxDate As Date
        Dim rs As DAO.Recordset
        Dim CheckSno As Object
        Dim Cnt As Object
        Dim Mx As Object
        Dim ComputerName As Object
        Dim MSeriesEdit As Object

        Dim FD As String
        Dim MySeriesNoBillS As Object
        Dim MySeriesNo As String
        Dim Tbl As String
        Dim myseriresNO As Integer
        Dim EditFlag As Object
        Dim asNoOfRecord2 As Short
        Dim myArray() As String
        Dim mystr As String

        ' Until this switches to Error_Handler, any failing statement is skipped and the next one
        ' runs. This includes a read from an empty recordset.
        On Error Resume Next

        BillSeries = LTrim(RTrim(BillSeries))
        ComputerName = Module2.ComputerName

        MySeriesNoBillS = LTrim(RTrim(BillSeries)) & "*"

        Mx = Len(Trim(BillSeries)) + 1

        MySeriesNo = "sale" & Sno
        Tbl = "sale"
        myseriresNO = 0
        FD = "invdate"
        ' P_Date must have at least three slash-separated parts. The rejoined text is parsed by
        ' CDate using the current culture.
        myArray = Split(P_Date, "/")
        mystr = myArray(0) + "/" + myArray(1) + "/" + myArray(2)
        Dt = CDate(mystr)
        asNoOfRecord2 = asNoOfRecord
        If LTrim(RTrim(FD)) <> "" Then
            If IsDate(P_Date) = True Then
                If BillSeries <> "" Then
                    TempDate = "select maxinvdate from invmaxno where itype='SALE' AND SERIESN='" & Replace(BillSeries, "'", "''") & "'"
                Else
                    TempDate = "select maxinvdate from invmaxno where itype='SALE'"
                End If
                rs = P_Db.OpenRecordset(TempDate, DAO.RecordsetTypeEnum.dbOpenDynaset)
                If rs.Fields("maxinvdate").Value <> "" Then
                    MaxDate = CDate(rs.Fields("maxinvdate").Value)
                End If
                rs.Close()
                ' Dt is moved forward to the stored latest invoice date, so it is never earlier
                ' than that date. For example, P_Date 05/03/2024 with a maxinvdate of 10/03/2024
                ' gives Dt 10/03/2024.
                If IsDate(MaxDate) = True Then
                    If MaxDate > Dt Then
                        Dt = MaxDate
                    End If
                End If

                ' A number freed from the series is reused first. The counter in invmaxno is used
                ' only when neither lookup returns a number.
                If LTrim(RTrim(CStr(Sno))) = "" Then
                    If LTrim(RTrim(CStr(Sno))) = "" Then
                        Sno = JK_MissingStrSnoOnly(P_Date, "invdate", BillSeries, "invno", "SALE", G_Con)
                    End If
                    If LTrim(RTrim(CStr(Sno))) = "" Then
                        Sno = asMissingInvoiceForSaleOnly("SALE", BillSeries, Dt)
                    End If
                End If
            End If
        End If
        If LTrim(RTrim(CStr(Sno))) = "" Then
            If BillSeries = "" Then
                TempDate = "Select SNO as sv FROM INVMAXNO where itype='SALE'"
                rs = P_Db.OpenRecordset(TempDate, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Else
                ' Only the row of this exact series is read, so "A" does not match "AB".
                TempDate = "Select sno as sv From invmaxno Where ITYPE='SALE' AND seriesn = '" & Replace(BillSeries, "'", "''") & "'"
                rs = P_Db.OpenRecordset(TempDate, DAO.RecordsetTypeEnum.dbOpenDynaset)
            End If

            If rs.Fields(0).Value <> "" Then
                myseriresNO = rs.Fields(0).Value
            Else
                myseriresNO = 0
            End If
            ' With a stored sno of 41 and series "INV", this gives Sno "INV42" and the XXX key
            ' "saleINV42".
            myseriresNO = myseriresNO + 1
            rs.Close()
            ' A value of 1 means the counter has already been read, so L3 searches upward from it
            ' instead of reading it again.
            MSeriesEdit = 1

            Sno = BillSeries & myseriresNO
        End If
        MySeriesNo = "sale" & Sno

        MySeriesNo = "sale" & Sno

        ' XXX holds one reservation row per key, made of "sale" followed by the number. A
        ' RecordCount of 0 means the number is free.
        rs = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(MySeriesNo, "'", "''") & "'", DAO.RecordsetTypeEnum.dbOpenDynaset)
        Cnt = rs.RecordCount
        If Cnt = 0 Then
            rs.AddNew()
            rs.Fields("Sno").Value = MySeriesNo
            rs.Fields("No").Value = Sno
            rs.Fields("Name").Value = Tbl
            rs.Fields("CL").Value = ComputerName
            Mx = ""
            ' Reading the field name tests that a Date field exists. Date and Time are written
            ' only when it can be read.
            Mx = rs.Fields("Date").Name
            If LTrim(RTrim(CStr(Mx))) <> "" Then
                ' Date and Time are stored as formatted text, not as date values.
                rs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                rs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If
            rs.Fields("loggedinuser").Value = LoginOperator 'To Save Logged In User In DataBase Field
            rs.Fields("windowid").Value = asWindowID 'To Save Window ID
            ' This check repeats just before Update because another computer may have reserved the
            ' same key after the recordset was opened.
            If SK_StrSnoExistDAO(MySeriesNo, "Sno", "XXX", P_Db) = False Then
                ' From here on, a duplicate key raised by Update (3022) goes to Error_Handler,
                ' which retries with the next number.
                On Error GoTo Error_Handler
                rs.Update()
                SK_NewMultiSeriesNoDAO_SeriesSALE = LTrim(RTrim(CStr(Sno)))
                If asNoOfRecord2 = 0 Then
                    ' This removes the temporary invoice rows of the number the caller held
                    ' before, unless asNoOfRecord was non-zero.
                    P_Db.Execute("Delete * from tempInvoice where itype='SALE' AND invno='" & Replace(Trim(OldInvNo), "'", "''") & "'")
                End If

                If EditFlag = False Then
                    ' This deletes temporary sale invoices whose number is neither reserved in XXX
                    ' nor saved in sale.
                    TempDate = "delete * from tempinvoice where itype='SALE' and invno not in (select no from xxx where name='" & Tbl & "') and invno not in (select invno from sale)"
                    P_Db.Execute(TempDate)
                End If
                asPrepairTempInvoice("SALE", CStr(Sno), BillSeries, (P_Date), "ADD")
                rs.Close()
                Exit Function
            Else
                rs.CancelUpdate()
                rs.Close()
                GoTo L3
            End If
        Else
            rs.Close()
        End If
' This is the retry point. The first pass re-reads the counter, and later passes step up until a
' key is not found in XXX.
L3:
        '*****This part Adds Series NO in XXX if that Series no is already editied in
        '*****Sale or RS SALE
        If Val(MSeriesEdit) = 0 Then
            TempDate = "Select sno as sv from invmaxno Where itype='SALE' AND SERIESN = '" & Replace(BillSeries, "'", "''") & "'"
            rs = P_Db.OpenRecordset(TempDate, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If rs.Fields(0).Value <> "" Then
                myseriresNO = rs.Fields(0).Value
            Else
                myseriresNO = 0
            End If
            myseriresNO = myseriresNO + 1
            rs.Close()
            MSeriesEdit = 1
        Else
            ' Cnt serves only as a loop flag, and any non-zero value keeps the search going.
            Cnt = 5
            myseriresNO = myseriresNO + 1
            Do Until Not Cnt <> 0
                Sno = BillSeries & myseriresNO
                MySeriesNo = Tbl & Sno
                CheckSno = SK_StrSnoExistDAO(MySeriesNo, "Sno", "XXX", P_Db)
                If CheckSno = False Then
                    Cnt = 0
                Else
                    myseriresNO = myseriresNO + 1
                End If
            Loop
        End If

        Sno = BillSeries & myseriresNO
        MySeriesNo = Tbl & Sno

        rs = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(MySeriesNo, "'", "''") & "'", DAO.RecordsetTypeEnum.dbOpenDynaset)
        Cnt = rs.RecordCount
        If Cnt = 0 Then
            rs.AddNew()
            rs.Fields("Sno").Value = MySeriesNo
            rs.Fields("No").Value = Sno
            rs.Fields("Name").Value = Tbl
            rs.Fields("CL").Value = ComputerName
            Mx = ""
            Mx = rs.Fields("Date").Name
            If LTrim(RTrim(CStr(Mx))) <> "" Then
                rs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                rs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If
            rs.Fields("loggedinuser").Value = LoginOperator 'To Save Logged In User In DataBase Field
            rs.Fields("windowid").Value = asWindowID 'To Save Window ID
            If SK_StrSnoExistDAO(MySeriesNo, "Sno", "XXX", P_Db) = False Then
                On Error GoTo Error_Handler
                rs.Update()
                SK_NewMultiSeriesNoDAO_SeriesSALE = LTrim(RTrim(CStr(Sno)))
                If asNoOfRecord2 = 0 Then
                    P_Db.Execute("Delete * from tempInvoice where itype='SALE' AND invno='" & Replace(Trim(OldInvNo), "'", "''") & "'")
                End If
                asPrepairTempInvoice("SALE", CStr(Sno), BillSeries, (P_Date), "ADD")
                rs.Close()
                Exit Function
            Else
                rs.CancelUpdate()
                rs.Close()
                GoTo L3
            End If
        End If
        rs.Close()
        GoTo L3
Error_Handler:
        Select Case Err.Number
            ' 3022 is the DAO duplicate-key error. The pending AddNew must be cancelled before rs
            ' is reused.
            Case "3022" 'Sno Duplicate
                rs.CancelUpdate()
                rs.Close()
                '*****This part Adds Series NO in XXX if that Series no is already editied in
                '*****Sale or RS SALE
                If Val(MSeriesEdit) = 0 Then
                    TempDate = "Select SNO as sv From invmaxno Where itype='SALE' AND seriesn = '" & Replace(BillSeries, "'", "''") & "'"
                    rs = P_Db.OpenRecordset(TempDate, DAO.RecordsetTypeEnum.dbOpenDynaset)
                    If rs.Fields("sv").Value <> "" Then
                        myseriresNO = rs.Fields("sv").Value
                    Else
                        myseriresNO = 0
                    End If
                    myseriresNO = myseriresNO + 1
                    rs.Close()
                    MSeriesEdit = 1
                Else
                    Cnt = 5
                    Do Until Not Cnt <> 0
                        Sno = BillSeries & myseriresNO
                        MySeriesNo = Tbl & Sno
                        CheckSno = SK_StrSnoExistDAO(MySeriesNo, "Sno", "XXX", P_Db)
                        If CheckSno = False Then
                            Cnt = 0
                        Else
                            myseriresNO = myseriresNO + 1
                        End If
                    Loop
                End If
                Sno = BillSeries & myseriresNO
                MySeriesNo = Tbl & Sno

                rs = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(MySeriesNo, "'", "''") & "'", DAO.RecordsetTypeEnum.dbOpenDynaset)
                Cnt = rs.RecordCount
                If Cnt = 0 Then
                    rs.AddNew()
                    rs.Fields("Sno").Value = MySeriesNo
                    rs.Fields("No").Value = Sno
                    rs.Fields("Name").Value = Tbl
                    rs.Fields("CL").Value = ComputerName
                    Mx = ""
                    Mx = rs.Fields("Date").Name
                    If LTrim(RTrim(CStr(Mx))) <> "" Then
                        rs.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                        rs.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
                    End If
                    rs.Fields("loggedinuser").Value = LoginOperator 'To Save Logged In User In DataBase Field
                    rs.Fields("windowid").Value = asWindowID 'To Save Window ID
                    If SK_StrSnoExistDAO(MySeriesNo, "Sno", "XXX", P_Db) = False Then
                        On Error GoTo -1
                        On Error GoTo Error_Handler
                        rs.Update()
                        SK_NewMultiSeriesNoDAO_SeriesSALE = LTrim(RTrim(CStr(Sno)))
                        If asNoOfRecord2 = 0 Then
                            P_Db.Execute("Delete * from tempInvoice where itype='SALE' AND invno='" & Replace(Trim(OldInvNo), "'", "''") & "'")
                        End If
                        asPrepairTempInvoice("SALE", CStr(Sno), BillSeries, (P_Date), "ADD")

                        rs.Close()
                        Exit Function
                    Else
                        rs.CancelUpdate()
                        rs.Close()
                        Resume L3
                    End If
                Else
                    rs.Close()
                    Resume L3
                End If
            Case 3159
                ' Resume runs the failing statement again.
                Resume
            Case Else
                ' Any other error is raised to the caller unless the number has already been
                ' reserved; after that it continues with the statement after the one that failed.
                If IsNothing(SK_NewMultiSeriesNoDAO_SeriesSALE) Then Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume Next
        End Select

    End Function


    '*******************************************************************
    'Purpose: Checks Original mutliseries String in XXX table while adding new record.
    '*******************************************************************
    Function SK_CheckMultiStrSnoDAOForSale(ByRef Nbox As System.Windows.Forms.TextBox, ByRef P_Sbox As System.Windows.Forms.TextBox, ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Db As DAO.Database, Optional ByRef asWindowID As Integer = 0) As Object

        Dim SnoV As Object, sno As Object
        Dim S As String
        Dim X As Object
        Dim ComputerName As Object
        Dim TS As Object
        Dim rs As DAO.Recordset
        Dim Cnt As Object

        On Error Resume Next

        ComputerName = Module2.ComputerName
        SnoV = LTrim(RTrim(P_Sbox.Text))

        ' SnoV keeps the previously shown number, and the box is then set to the new number before
        ' that old reservation is released.
        P_Sbox.Text = Nbox.Text
        If SnoV = "" Then
            Exit Function
        End If

        X = Tbl & SnoV
        ' Only a reservation made by this computer, user and window matches, so another user's
        ' lock on the same number is left alone.
        S = "Select * from XXX Where Sno = '" & Replace(X, "'", "''") & "' and cl='" & Replace(ComputerName, "'", "''") & "'" & " and loggedinuser='" & Replace(LoginOperator, "'", "''") & "' " & " and windowid='" & asWindowID & "'"

        rs = P_Db.OpenRecordset(S, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Cnt = rs.RecordCount
        If Cnt > 0 Then
            If rs.Fields("CL").Value <> "" Then
                sno = LTrim(RTrim(rs.Fields("CL").Value))
            End If
            If LTrim(RTrim(sno)) = LTrim(RTrim(ComputerName)) Then
                rs.Delete()
            End If
            If TS = False Then
                ' This removes the temporary sale invoice for the released number, but only when
                ' that number is neither reserved in XXX nor saved in sale.
                S = "delete * from tempinvoice where itype='SALE' and invno not in (select no from xxx where name='" & Replace(Tbl, "'", "''") & "') and invno not in (select invno from sale where INVNO='" & Replace(SnoV, "'", "''") & "') AND INVNO='" & Replace(SnoV, "'", "''") & "'"
                P_Db.Execute(S)
            End If
        End If
        rs.Close()
    End Function

End Module
