Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Sk_ModGlobalForDAO

    ''' <summary>
    ''' Returns the first unused number in a series as prefix plus number, or no value when the
    ''' series is empty or has no gap. A number counts as used if it is in Tbl or held in XXX.
    ''' </summary>
    Public Function SK_MissingStrSnoDAOWD_1(ByRef P_Prf As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Db As Microsoft.Office.Interop.Access.Dao.Database) As String
        On Error Resume Next
        Dim SrNo, SrNo1, X, Y, Z, xPP, xPP1 As Object
        Dim No, No1, No2, No3, xNo2 As Object

        '01-max, 02-min, 03-RecordCount, 04-div value, 05-high val, 06.middleval, 07-lowval,08-no between low and high
        Dim MaxNoX, MinNoX, MiddleNoX, HighNoX, LowNoX, DivNoX, BetNoX As Object


        ' The trailing * is the Access Like wildcard. SrNo1 is where the number starts after the
        ' prefix. Example: prefix "INV" gives Mid(Fd,4), so "INV17" reads as 17.
        xPP = LTrim(RTrim(P_Prf)) & "*"
        SrNo1 = Len(Trim(P_Prf))
        SrNo1 = SrNo1 + 1
        Dim xTbl As Object

        xTbl = LTrim(RTrim(Tbl)) & LTrim(RTrim(P_Prf)) & "*"
        Dim xFld As Object
        xFld = Len(Trim(Tbl))

        ' Sno in XXX holds Tbl, then the prefix, then the number. Example: Tbl "Sales" and prefix
        ' "INV" make the number start at position 9.
        xFld = SrNo1 + xFld


        'others file tbl="Purch/Sales ...xxx"

        With P_Db

            Dim RsMinMax1 As Microsoft.Office.Interop.Access.Dao.Recordset
            RsMinMax1 = .OpenRecordset("Select Min(Val(Mid(" & Fd & "," & SrNo1 & "))) as sv," & _
                                       "Max(Val(Mid(" & Fd & "," & SrNo1 & "))) as sv1 From " & _
                                       (Tbl) & " Where " & Fd & " Like " & "'" & Replace(xPP, "'", "''") & "'" _
            )
            If RsMinMax1.Fields(0).Value <> "" Then
                SrNo = RsMinMax1.Fields(0).Value
                MaxNoX = RsMinMax1.Fields(1).Value
            Else
                RsMinMax1.Close()
                Exit Function
            End If
            RsMinMax1.Close()

            'LowNoX lowest record no= 0
            'DivNoX divided no 50
            'HighNoX last record no 99 
            'MiddleNoX in between no 49

            'RecordCount=100,div value =50,BetNoX=between low and high value clear=51 


            HighNoX = Val(MaxNoX) - Val(SrNo) + 1



            'Get Min,Max,Second RecordCount
            RsMinMax1 = .OpenRecordset("Select * From " & Tbl & " Where " & Fd & " Like " & "'" & Replace(xPP, "'", "''") & "'" & " And Val(Mid(" & Fd & "," & SrNo1 & "))" & " Between " & SrNo & " And " & MaxNoX & "",
             Type:=Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset _
            )
            If Not RsMinMax1.EOF Then RsMinMax1.MoveLast()
            X = RsMinMax1.RecordCount
            RsMinMax1.Close()
            ' If the row count equals that count, every number in the range is used once, so there
            ' is no gap and no value is returned.
            If Val(X) = Val(HighNoX) Then
                Exit Function
            End If

            ' Halves the range while it spans 5 or more numbers. Example: SrNo 1 and MaxNoX 100
            ' give MiddleNoX 51, so the lower half 1..51 has 51 numbers.
            Do While Not HighNoX < 5
                LowNoX = SrNo
                DivNoX = HighNoX / 2
                DivNoX = Fix(Val(DivNoX))
                MiddleNoX = Val(SrNo) + Val(DivNoX)
                HighNoX = Val(MiddleNoX) - Val(LowNoX) + 1


                RsMinMax1 = .OpenRecordset("Select * From " & Tbl & " Where " & Fd & " Like " & "'" & Replace(xPP, "'", "''") & "'" & " And Val(Mid(" & Fd & "," & SrNo1 & "))" & " Between " & LowNoX & " And " & MiddleNoX & "",
             Type:=Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset _
            )
                If Not RsMinMax1.EOF Then RsMinMax1.MoveLast()
                Z = RsMinMax1.RecordCount
                RsMinMax1.Close()

                RsMinMax1 = .OpenRecordset("Select * From XXX Where Sno Like '" & Replace(xTbl, "'", "''") & "'" & " And Val(Mid(Sno," & xFld & "))" & " Between " & LowNoX & " And " & MiddleNoX & "",
             Type:=Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset _
            )
                If Not RsMinMax1.EOF Then RsMinMax1.MoveLast()
                xNo2 = RsMinMax1.RecordCount
                RsMinMax1.Close()


                ' Numbers held in XXX but not yet saved count as used, so a held number is never
                ' handed out twice.
                X = Val(Z) + Val(xNo2)

                ' If the lower half is full, the gap is above MiddleNoX. The next range starts at
                ' MiddleNoX, so that number is counted again.
                If Val(X) = Val(HighNoX) Then
                    SrNo = MiddleNoX
                    HighNoX = Val(MaxNoX) - Val(SrNo) + 1
                Else
                    SrNo = LowNoX
                    MaxNoX = MiddleNoX
                    HighNoX = Val(MaxNoX) - Val(SrNo) + 1
                End If


            Loop


            ' Checks the last few numbers one at a time, up to MaxNoX inclusive. The first number
            ' found in neither table is returned.
            Do While Val(SrNo) <> Val(MaxNoX) + 1
                xPP1 = P_Prf & SrNo
                No2 = Tbl & xPP1
                No = 0
                No1 = 0
                RsMinMax1 = .OpenRecordset("Select * From " & Tbl & " Where " & Fd & " = '" & Replace(xPP1, "'", "''") & "'",
             Type:=Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset _
            )
                No = RsMinMax1.RecordCount
                RsMinMax1.Close()
                RsMinMax1 = .OpenRecordset("Select * From XXX Where Sno = '" & Replace(No2, "'", "''") & "'",
             Type:=Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset _
            )
                No1 = RsMinMax1.RecordCount
                RsMinMax1.Close()

                If No = 0 And No1 = 0 Then SK_MissingStrSnoDAOWD_1 = xPP1 : Exit Function
                SrNo = SrNo + 1
            Loop

        End With


    End Function

    ''' <summary>
    ''' Releases the XXX hold on P_Sbox's number only if this computer holds it. It then copies Nbox
    ''' into P_Sbox, so the next call releases the new number.
    ''' </summary>
    Public Function SK_CheckMultiStrSnoDAO(ByRef Nbox As TextBox, ByRef P_Sbox As TextBox, _
                                        ByRef Fd1 As String, ByRef Fd2 As String, ByRef Tbl As String, ByRef P_Db As Microsoft.Office.Interop.Access.Dao.Database)
        On Error Resume Next

        Dim Rs2 As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim No21, No22, No As Object
        Dim No3, No31 As Object


        No = ComputerName

        No21 = P_Sbox.Text


        With P_Db

            Rs2 = .OpenRecordset("Select * from XXX Where Sno = '" & Replace(Tbl & No21, "'", "''") & "'",
             Type:=Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset _
            )
            No3 = Rs2.RecordCount


            If No3 > 0 Then
                If Rs2.Fields("CL").Value <> "" Then
                    No31 = LTrim(RTrim(Rs2.Fields("CL").Value))
                End If
                If LTrim(RTrim(No31)) = LTrim(RTrim(No)) Then
                    Rs2.Delete()
                End If
            End If

            P_Sbox.Text = Nbox.Text

            Rs2.Close()

        End With

    End Function


    ''' <summary>
    ''' Same release as SK_CheckMultiStrSnoDAO, but for a number passed by value.
    ''' </summary>
    Public Function SK_RemoveMultiStrSnoDAO(ByRef P_Sno As Object, ByRef Tbl As String, ByRef P_Db As Microsoft.Office.Interop.Access.Dao.Database)
        On Error Resume Next

        Dim Rs2 As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim No2, No As Object
        Dim No3, No31 As Object


        No = ComputerName

        No2 = P_Sno


        With P_Db

            Rs2 = .OpenRecordset("Select * from XXX Where Sno = '" & Replace(Tbl & No2, "'", "''") & "'",
             Type:=Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset _
            )
            No3 = Rs2.RecordCount


            If No3 > 0 Then
                If Rs2.Fields("CL").Value <> "" Then
                    No31 = LTrim(RTrim(Rs2.Fields("CL").Value))
                End If
                If LTrim(RTrim(No31)) = LTrim(RTrim(No)) Then
                    Rs2.Delete()
                End If
                Do While SK_RsStillExecuting(Rs2) : Loop
            End If


            Rs2.Close()

        End With

    End Function

    Private Function SK_RsStillExecuting(ByVal Rs As Microsoft.Office.Interop.Access.Dao.Recordset) As Boolean
        Try
            Return Rs.StillExecuting
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Holds a number by adding an XXX row stamped with this computer. Blank text returns False. An
    ''' existing row, whoever holds it, returns True and is left unchanged.
    ''' </summary>
    Public Function SK_SavemultiStrSnoDAO(ByRef P_Nbox As TextBox, ByRef Fd1 As String, ByRef Tbl As String, ByRef P_Db As Microsoft.Office.Interop.Access.Dao.Database, _
                                    Optional ByRef asWindowID As String = "") As Object
        On Error Resume Next
        Dim Rs1, Rs3 As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim No2, No4, No5 As Object
        Dim No3 As Object
        Dim No, No1 As Object


        No = My.Computer.Name


        If LTrim(RTrim(P_Nbox.Text)) <> "" Then
            No2 = Tbl & P_Nbox.Text
            With P_Db
                Rs1 = .OpenRecordset("Select *  from XXX Where Sno = '" & Replace(No2, "'", "''") & "'",
             Type:=Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset _
            )
                No3 = Rs1.RecordCount

                If No3 = "0" Then
                    ' From here on, a failed field write or Update jumps to jrr. That cancels the
                    ' add and returns False.
                    On Error GoTo jrr
                    Rs1.AddNew()
                    Rs1.Fields("Sno").Value = No2
                    Rs1.Fields("No").Value = P_Nbox.Text
                    Rs1.Fields("Name").Value = Tbl

                    Rs1.Fields("CL").Value = No

                    No1 = ""

                    No1 = Rs1.Fields("Date").Name
                    If LTrim(RTrim(No1)) <> "" Then
                        ' Date and Time are written as formatted text. Sk_MultiStrNoCreatableDAO
                        ' reads them back with CDate, so changing these formats changes its expiry
                        ' check.
                        Rs1.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                        Rs1.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
                    End If

                    'New on 27/08/05

                    Rs1.Fields("loggedinuser").Value = LoginOperator
                    Rs1.Fields("windowid").Value = asWindowID


                    Rs1.Update()

                    SK_SavemultiStrSnoDAO = True
                Else
                    SK_SavemultiStrSnoDAO = True
                End If
            End With

            Rs1.Close()
            Exit Function

        Else
            SK_SavemultiStrSnoDAO = False
            Exit Function
        End If

jrr:  '20090827
        Rs1.CancelUpdate()
        Rs1.Close()
        SK_SavemultiStrSnoDAO = False

    End Function


    ''' <summary>
    ''' Decides whether this computer may use the number in P_Nbox. Blank text returns False. When
    ''' blocked, P_Cl gets the holder's CL value.
    ''' </summary>
    Public Function Sk_MultiStrNoCreatableDAO(ByRef P_Nbox As TextBox, ByRef P_Fd1 As String, ByRef P_Fd2 As String, _
                                        ByRef P_Tbl As String, ByRef P_Db As Microsoft.Office.Interop.Access.Dao.Database, ByRef P_Cl As Object, Optional ByRef P_MTbl As String = "") As Boolean
        On Error Resume Next

        Dim No As Object = My.Computer.Name
        Dim No1, No2, No3, No31, No4, No5, No6, No7 As Object
        Dim Rs4 As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim Rs2 As Microsoft.Office.Interop.Access.Dao.Recordset

        '' one record one user can able to update at a time

        Sk_MultiStrNoCreatableDAO = True
        If LTrim(RTrim(P_Nbox.Text)) = "" Then

        Else
            ' P_MTbl, when given, replaces P_Tbl only for the record lookup. The XXX key is always
            ' built from P_Tbl.
            Err.Clear()
            If LTrim(RTrim(P_MTbl)) <> "" Then

                Rs2 = P_Db.OpenRecordset("Select * From  " & P_MTbl & " Where " & _
                                        P_Fd1 & " = '" & Replace(P_Nbox.Text, "'", "''") & "'",
                                        Type:=Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset _
                                       )
            Else
                Rs2 = P_Db.OpenRecordset("Select * From  " & P_Tbl & " Where " & _
                                        P_Fd1 & " = '" & Replace(P_Nbox.Text, "'", "''") & "'",
                                        Type:=Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset _
                                       )
            End If


            If Err.Number <> 0 Then Sk_MultiStrNoCreatableDAO = False : Exit Function
            No1 = Rs2.RecordCount
            Rs2.Close()

            ' No saved record yet, so any hold by another computer blocks, with no expiry.
            If No1 = 0 Then

                No2 = P_Tbl & P_Nbox.Text
                Err.Clear()
                Rs2 = P_Db.OpenRecordset("Select * From  XXX Where Sno = '" & Replace(No2, "'", "''") & "'",
                                             Type:=Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset _
                                            )
                If Err.Number <> 0 Then Sk_MultiStrNoCreatableDAO = False : Exit Function
                No1 = Rs2.RecordCount

                If No1 > 0 Then
                    If Rs2.Fields("CL").Value <> "" Then
                        No3 = Rs2.Fields("CL").Value
                    End If

                    If LTrim(RTrim(No3)) <> LTrim(RTrim(No)) Then
                        P_Cl = No3
                        Sk_MultiStrNoCreatableDAO = False
                    End If
                End If
                Rs2.Close()


                Exit Function
            Else

                No2 = P_Tbl & P_Nbox.Text
                Err.Clear()
                Rs2 = P_Db.OpenRecordset("Select * From  XXX Where Sno = '" & Replace(No2, "'", "''") & "'",
                                             Type:=Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset _
                                            )
                If Err.Number <> 0 Then Sk_MultiStrNoCreatableDAO = False : Exit Function
                No1 = Rs2.RecordCount
                If No1 > 0 Then
                    If Rs2.Fields("CL").Value <> "" Then
                        No3 = Rs2.Fields("CL").Value
                    End If

                    If LTrim(RTrim(No3)) <> LTrim(RTrim(No)) Then

                        No4 = Rs2.Fields("Date").Value
                        No5 = Rs2.Fields("Time").Value

                        ' Another computer's hold on a saved record blocks only on the same day,
                        ' within two hours either side of its time. Example: a hold at 10:00
                        ' blocks from 08:00 to 12:00, both ends excluded. Older holds are deleted
                        ' and taken over.
                        No6 = DateAdd(DateInterval.Hour, -2, No5)
                        No7 = DateAdd(DateInterval.Hour, 2, No5)


                        If CDate(No4) = Today Then
                            If TimeOfDay > CDate(No6) And TimeOfDay < CDate(No7) Then
                                P_Cl = No3
                                Sk_MultiStrNoCreatableDAO = False
                            Else
                                Rs2.Delete()

                                ' Saved without a window id, so the new row's windowid is empty.
                                If SK_SavemultiStrSnoDAO(P_Nbox, P_Fd1, P_Tbl, P_Db) = True Then
                                    Sk_MultiStrNoCreatableDAO = True
                                End If

                            End If
                        Else
                            Rs2.Delete()

                            If SK_SavemultiStrSnoDAO(P_Nbox, P_Fd1, P_Tbl, P_Db) = True Then
                                Sk_MultiStrNoCreatableDAO = True
                            End If
                        End If

                    End If
                End If
                Rs2.Close()


                Exit Function
            End If

        End If

        Sk_MultiStrNoCreatableDAO = False

    End Function

End Module
