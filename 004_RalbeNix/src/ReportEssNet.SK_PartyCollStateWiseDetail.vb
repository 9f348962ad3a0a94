Imports ADODB
Partial Public Class ReportEssNet

    Sub SK_PartyCollStateWiseDetail(ByVal myform As Object, ByVal constring As String, _
                               ByVal p_Dt1 As String, ByVal p_Dt2 As String, _
                               ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        On Error Resume Next
        Dim Pmserror As New clsPmsErrorLog
        Dim FSDN As New ADODB.Connection
        FSDN.Open(constring)
        Dim SqlStr As String
        Dim ErrStr As String
        Dim I As Double
        Dim RecStr As String
        Dim MyDate As String
        Dim result As String
        Dim RecStr7 As String
        Dim RecStr8 As String
        Dim RecStr9 As String
        Dim LastRowCount As Integer
        Dim RowCount As Integer
        Dim CurPos As Long
        Dim TotalCount As Long
        Dim T1 As Double
        Dim H1 As Double
        Dim Cashval As Double
        Dim echbarval As Double
        Dim DraftVal As Double
        Dim ECSVal As Double
        Dim N_val As Double
        Dim St_cash As Double
        Dim St_chq As Double
        Dim St_draft As Double
        Dim St_ECS As Double
        Dim Tdramt As Double
        Dim Ival As Double
        Dim I1val As Double
        Dim Tdraft As Double
        Dim Mopbank As String
        Dim CHQDetail As String

        Dim CurLine As Integer
        Dim St As Double
        Dim ec As Double
        Dim hq As Double
        Dim y1 As Double
        Dim c2 As Double
        Dim s1 As Double
        Dim au As Double
        Dim RecStr14 As String
        Dim RecStr15 As String
        Dim RecStr16 As String
        Dim RecStr17 As String

        Dim R As Integer
        Dim Str1 As String
        Dim StrName As String
        Dim StrOld As String
        Dim MyRs0 As ADODB.Recordset = New ADODB.Recordset
        Dim MyRs1 As ADODB.Recordset = New ADODB.Recordset
        Dim MyRs2 As ADODB.Recordset = New ADODB.Recordset

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
        myform.Text = "||Analysis Party Collection State Wise ||"
        myform.Label3.Text = "Party Collection State Wise [Detail] From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        With myform

            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(12)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "STATE / HQtr / PARTY")
            .MSHFlexGrid1.set_ColWidth(0, 2700)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 1, "ADDRESS")
            .MSHFlexGrid1.set_ColWidth(1, 2000)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 2, "CITY")
            .MSHFlexGrid1.set_ColWidth(2, 1500)
            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(2, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 3, "MNO")
            .MSHFlexGrid1.set_ColWidth(3, 800)
            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(3, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 4, "M DATE")
            .MSHFlexGrid1.set_ColWidth(4, 1100)
            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(4, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 5, "AMT")
            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 6, "CASH")
            .MSHFlexGrid1.set_ColWidth(6, 1500)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(6, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 7, "CHEQUE")
            .MSHFlexGrid1.set_ColWidth(7, 1500)
            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(7, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 8, "DRAFT")
            .MSHFlexGrid1.set_ColWidth(8, 1200)
            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(8, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 9, "E C S")
            .MSHFlexGrid1.set_ColWidth(9, 1200)
            .MSHFlexGrid1.set_ColAlignment(9, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(9, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 10, "NARRATION")
            .MSHFlexGrid1.set_ColWidth(10, 2000)
            .MSHFlexGrid1.set_ColAlignment(10, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(10, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 11, "CHEQ DETAIL")
            .MSHFlexGrid1.set_ColWidth(11, 2000)
            .MSHFlexGrid1.set_ColAlignment(11, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(11, 1)

            .Show()

            SqlStr = "SELECT STATE.* FROM STATE WHERE STATE.STATENO IN(" & P_TCOM & ") "
            MyRs0 = Nothing
            MyRs0 = New ADODB.Recordset
            MyRs0.Open(SqlStr, FSDN, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If MyRs0.RecordCount > 0 Then
                MyRs0.MoveFirst()
            End If
            TotalCount = MyRs0.RecordCount
            While Not MyRs0.EOF
                LastRowCount = MyRs0.AbsolutePosition
                CurPos = LastRowCount
                ErrStr = "Party Collection State Wise Detail From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(CurPos) = 1 Then
                    R = pmsSetProcess("Please Wait !!! Preparing Report.....", ErrStr)
                Else
                    If pmsProcessStatus(R, "") = True Then
                        If MyRs0.State = 1 Then MyRs0.Close()
                        FSDN.Close()
                        Exit Sub
                    End If
                End If
                MyDate = "Gathering Information....."
                SqlStr = "Select District.Districtname As HQR ,Party.Pname As Party, Party.Address1 As Add1,Party.Address2 As Add2,Party.City As City,Party.Pcode As Pcode , [Money].Mno As Mno ,[Money].mdate As mdate,[Money].mop As mop , [Money].Narration As Narration,[Money].Mopno As Mopno,[Money].Mopdate As Mopdate,[Money].MopBank As Mopbank,[Money].Cleardate As Cleardate " _
                       & " From ((((([Money] inner join moneydetail on [Money].mno = moneydetail.mno)Left Join Party On Moneydetail.pcode =party.pcode)" _
                       & " Left Join District on Party.Partydistrict = District.Districtno)  Left Join Area On District.Areano = Area.AreaNo) Left Join State on Area.stateno = State.Stateno)" _
                       & " Where Val(Moneydetail.cramount) <> '0' And State.Statename = '" & Replace(MyRs0.Fields("STATENAME").Value.ToString, "'", "''") & "' And Moneydetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# Order By District.Districtname,Party.Pname, [Money].mdate , [Money].Mno"

                MyRs1 = Nothing
                MyRs1 = New ADODB.Recordset
                MyRs1.Open(SqlStr, FSDN, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                Dim myRow1 As Integer
                myRow1 = MyRs1.RecordCount
                If myRow1 > 0 Then
                    CurLine = CurLine + 1
                    T1 = 0
                    ec = 0
                    St_cash = 0
                    St_chq = 0
                    St_draft = 0
                    St_ECS = 0
                    H1 = 0
                    I = 0
                    hq = 0
                    y1 = 0
                    s1 = 0
                    au = 0
                    c2 = 0
                    RowCount = CInt(.MSHFlexGrid1.Rows)
                    .MSHFlexGrid1.Rows = RowCount + 1
                    .MSHFlexGrid1.set_TextMatrix(RowCount, 0, MyRs0.Fields("STATENAME").Value)
                    .MSHFlexGrid1.Row = RowCount
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                    While Not MyRs1.EOF
                        RowCount = CInt(.MSHFlexGrid1.Rows)
                        .MSHFlexGrid1.Rows = RowCount + 1
                        RecStr = MyRs1.Fields("HQR").Value
                        If RecStr <> StrOld Then
                            If I > 1 Then
                                .MSHFlexGrid1.Row = RowCount
                                .MSHFlexGrid1.Col = 0
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(RowCount, 0, "PARTY TOTAL : ")
                                .MSHFlexGrid1.Row = RowCount
                                .MSHFlexGrid1.Col = 5
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(RowCount, 5, Format(Val(hq), "########0.00"))
                                .MSHFlexGrid1.Row = RowCount
                                .MSHFlexGrid1.Col = 6
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(Val(y1), "########0.00"))
                                .MSHFlexGrid1.Row = RowCount
                                .MSHFlexGrid1.Col = 7
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(RowCount, 7, Format(Val(s1), "########0.00"))
                                .MSHFlexGrid1.Row = RowCount
                                .MSHFlexGrid1.Col = 8
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(RowCount, 8, Format(Val(au), "########0.00"))
                                .MSHFlexGrid1.Row = RowCount
                                .MSHFlexGrid1.Col = 9
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(RowCount, 9, Format(Val(c2), "########0.00"))
                                RowCount = CInt(.MSHFlexGrid1.Rows)
                                .MSHFlexGrid1.Rows = RowCount + 1
                            End If


                            If T1 > 1 Then
                                MR_BoldTotalRow(.MSHFlexGrid1, RowCount, "HQtr TOTAL : ", 5, St, Cashval, echbarval, DraftVal, ECSVal)
                                RowCount = CInt(.MSHFlexGrid1.Rows)
                                .MSHFlexGrid1.Rows = RowCount + 1

                            End If

                            I = 0
                            hq = 0
                            y1 = 0
                            s1 = 0
                            au = 0
                            c2 = 0
                            T1 = 0
                            St = 0
                            Cashval = 0
                            echbarval = 0
                            DraftVal = 0
                            ECSVal = 0
                            H1 = H1 + 1

                            .MSHFlexGrid1.set_TextMatrix(RowCount, 0, "HQtr : " & MyRs1.Fields("HQR").Value)
                            .MSHFlexGrid1.Row = RowCount
                            .MSHFlexGrid1.Col = 0
                            .MSHFlexGrid1.Cellbackcolor = System.Drawing.Color.Yellow
                            RowCount = CInt(.MSHFlexGrid1.Rows)
                            .MSHFlexGrid1.Rows = RowCount + 1
                        End If
                        StrOld = MyRs1.Fields("HQR").Value
                        StrName = MyRs1.Fields("Party").Value
                        If UCase(StrName) <> UCase(Str1) Then
                            If I > 1 Then
                                .MSHFlexGrid1.Row = RowCount
                                .MSHFlexGrid1.Col = 0
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(RowCount, 0, "PARTY TOTAL : ")
                                .MSHFlexGrid1.Row = RowCount
                                .MSHFlexGrid1.Col = 5
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(RowCount, 5, Format(Val(hq), "########0.00"))
                                .MSHFlexGrid1.Row = RowCount
                                .MSHFlexGrid1.Col = 6
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(Val(y1), "########0.00"))
                                .MSHFlexGrid1.Row = RowCount
                                .MSHFlexGrid1.Col = 7
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(RowCount, 7, Format(Val(s1), "########0.00"))
                                .MSHFlexGrid1.Row = RowCount
                                .MSHFlexGrid1.Col = 8
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(RowCount, 8, Format(Val(au), "########0.00"))
                                .MSHFlexGrid1.Row = RowCount
                                .MSHFlexGrid1.Col = 9
                                .MSHFlexGrid1.Cellfontbold = True
                                .MSHFlexGrid1.set_TextMatrix(RowCount, 9, Format(Val(c2), "########0.00"))
                                RowCount = CInt(.MSHFlexGrid1.Rows)
                                .MSHFlexGrid1.Rows = RowCount + 1
                            End If

                            .MSHFlexGrid1.set_TextMatrix(RowCount, 0, MyRs1.Fields("Party").Value)

                            If MyRs1.Fields("Add1").Value.ToString <> "" Then
                                RecStr8 = MyRs1.Fields("Add1").Value
                            Else
                                RecStr8 = ""
                            End If
                            If MyRs1.Fields("Add2").Value.ToString <> "" Then
                                RecStr9 = MyRs1.Fields("Add2").Value
                            Else
                                RecStr9 = ""
                            End If
                            result = RecStr8 & ", " & RecStr9
                            .MSHFlexGrid1.set_TextMatrix(RowCount, 1, result)
                            .MSHFlexGrid1.set_TextMatrix(RowCount, 2, MyRs1.Fields("City").Value)

                            I = 0
                            hq = 0
                            y1 = 0
                            s1 = 0
                            au = 0
                            c2 = 0
                            T1 = T1 + 1
                        End If

                        Str1 = MyRs1.Fields("Party").Value

                        RecStr7 = MyRs1.Fields("Mno").Value

                        .MSHFlexGrid1.set_TextMatrix(RowCount, 3, MyRs1.Fields("mno").Value)
                        .MSHFlexGrid1.set_TextMatrix(RowCount, 4, Format(MyRs1.Fields("mdate").Value, "dd/MM/yy"))

                        CHQDetail = "'16','17'"
                        MyRs2 = Nothing
                        MyRs2 = New ADODB.Recordset
                        MyRs2.Open("Select Sum(Moneydetail.Dramount) As Amount From moneydetail left join party on moneydetail.pcode = party.pcode Where Moneydetail.mno = '" & Replace(RecStr7, "'", "''") & "' And moneydetail.Acctype = 'Dr' And Val(Party.accounttype) In (" & CHQDetail & ")", FSDN, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                        .MSHFlexGrid1.set_TextMatrix(RowCount, 5, Format(MyRs2.Fields("Amount").Value, "########0.00"))
                        Tdramt = Val(Tdramt) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 5))
                        ec = Val(ec) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 5))
                        hq = Val(hq) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 5))
                        St = Val(St) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 5))

                        If MyRs1.Fields("Mop").Value.ToString <> "" Then
                            Mopbank = MyRs1.Fields("Mop").Value
                        Else
                            Mopbank = ""
                        End If
                        ' Cash Data
                        If Mopbank = "C" Or Mopbank = "" Then
                            .MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(MyRs2.Fields("Amount").Value, "########0.00"))
                        Else
                            .MSHFlexGrid1.set_TextMatrix(RowCount, 6, "0.00")
                        End If

                        Ival = Val(Ival) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 6))
                        St_cash = Val(St_cash) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 6))
                        y1 = Val(y1) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 6))
                        Cashval = Val(Cashval) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 6))

                        '  Cheque Data
                        If Mopbank = "H" Then
                            .MSHFlexGrid1.set_TextMatrix(RowCount, 7, Format(MyRs2.Fields("Amount").Value, "########0.00"))
                        Else
                            .MSHFlexGrid1.set_TextMatrix(RowCount, 7, "0.00")
                        End If

                        I1val = Val(I1val) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 7))
                        St_chq = Val(St_chq) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 7))
                        s1 = Val(s1) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 7))
                        echbarval = Val(echbarval) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 7))

                        ' Draft
                        If Mopbank = "D" Then
                            .MSHFlexGrid1.set_TextMatrix(RowCount, 8, Format(MyRs2.Fields("Amount").Value, "########0.00"))
                        Else
                            .MSHFlexGrid1.set_TextMatrix(RowCount, 8, "0.00")
                        End If

                        Tdraft = Val(Tdraft) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 8))
                        St_draft = Val(St_draft) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 8))
                        au = Val(au) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 8))
                        DraftVal = Val(DraftVal) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 8))
                        ' ECS
                        If Mopbank = "E" Then
                            .MSHFlexGrid1.set_TextMatrix(RowCount, 9, Format(MyRs2.Fields("Amount").Value, "########0.00"))
                        Else
                            .MSHFlexGrid1.set_TextMatrix(RowCount, 9, "0.00")
                        End If

                        N_val = Val(N_val) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 9))
                        St_ECS = Val(St_ECS) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 9))
                        c2 = Val(c2) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 9))
                        ECSVal = Val(ECSVal) + Val(.MSHFlexGrid1.get_TextMatrix(RowCount, 9))

                        If Not IsNothing(MyRs2) Then
                            If MyRs2.State = 1 Then MyRs2.Close()
                            MyRs2 = Nothing
                        End If

                        If MyRs1.Fields("Narration").Value.ToString <> "" Then
                            .MSHFlexGrid1.set_TextMatrix(RowCount, 10, MyRs1.Fields("Narration").Value)
                        End If

                        If Mopbank <> "C" And Mopbank <> "" Then

                            RecStr16 = ""
                            RecStr14 = ""
                            RecStr15 = ""
                            RecStr17 = ""

                            If MyRs1.Fields("mopno").Value.ToString <> "" Then
                                RecStr16 = MyRs1.Fields("mopno").Value
                            End If

                            If MyRs1.Fields("mopdate").Value.ToString <> "" Then
                                RecStr14 = Format(MyRs1.Fields("mopdate").Value, "dd/MM/yy")
                            End If

                            If MyRs1.Fields("mopBank").Value.ToString <> "" Then
                                RecStr15 = MyRs1.Fields("mopBank").Value
                            End If

                            If MyRs1.Fields("Cleardate").Value.ToString <> "" Then
                                RecStr17 = Format(MyRs1.Fields("Cleardate").Value, "dd/MM/yy")
                            End If

                            .MSHFlexGrid1.set_TextMatrix(RowCount, 11, RecStr16 & " " & "," & " " & RecStr14 & " " & "," & " " & RecStr15 & " " & "," & " " & RecStr17)
                        Else
                            .MSHFlexGrid1.set_TextMatrix(RowCount, 11, "")
                        End If

                        I = I + 1
                        MyRs1.MoveNext()
                    End While
                    If I > 1 Then
                        RowCount = CInt(.MSHFlexGrid1.Rows)
                        .MSHFlexGrid1.Rows = RowCount + 1
                        .MSHFlexGrid1.Row = RowCount
                        .MSHFlexGrid1.Col = 0
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(RowCount, 0, "PARTY TOTAL : ")

                        .MSHFlexGrid1.Row = RowCount
                        .MSHFlexGrid1.Col = 5
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(RowCount, 5, Format(Val(hq), "########0.00"))
                        .MSHFlexGrid1.Row = RowCount
                        .MSHFlexGrid1.Col = 6
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(Val(y1), "########0.00"))
                        .MSHFlexGrid1.Row = RowCount
                        .MSHFlexGrid1.Col = 7
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(RowCount, 7, Format(Val(s1), "########0.00"))
                        .MSHFlexGrid1.Row = RowCount
                        .MSHFlexGrid1.Col = 8
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(RowCount, 8, Format(Val(au), "########0.00"))
                        .MSHFlexGrid1.Row = RowCount
                        .MSHFlexGrid1.Col = 9
                        .MSHFlexGrid1.Cellfontbold = True
                        .MSHFlexGrid1.set_TextMatrix(RowCount, 9, Format(Val(c2), "########0.00"))
                    End If

                    If T1 > 1 Then
                        RowCount = CInt(.MSHFlexGrid1.Rows)
                        .MSHFlexGrid1.Rows = RowCount + 1
                        MR_BoldTotalRow(.MSHFlexGrid1, RowCount, "HQtr TOTAL : ", 5, St, Cashval, echbarval, DraftVal, ECSVal)
                    End If

                    If H1 > 1 Then
                        RowCount = CInt(.MSHFlexGrid1.Rows)
                        .MSHFlexGrid1.Rows = RowCount + 1
                        RowCount = CInt(.MSHFlexGrid1.Rows)
                        .MSHFlexGrid1.Rows = RowCount + 1

                        .MSHFlexGrid1.Row = RowCount
                        .MSHFlexGrid1.Col = 0
                        .MSHFlexGrid1.Cellbackcolor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(RowCount, 0, "STATE TOTAL : ")

                        .MSHFlexGrid1.Row = RowCount
                        .MSHFlexGrid1.Col = 5
                        .MSHFlexGrid1.Cellbackcolor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(RowCount, 5, Format(Val(ec), "########0.00"))

                        .MSHFlexGrid1.Row = RowCount
                        .MSHFlexGrid1.Col = 6
                        .MSHFlexGrid1.Cellbackcolor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(Val(St_cash), "########0.00"))
                        .MSHFlexGrid1.Row = RowCount
                        .MSHFlexGrid1.Col = 7
                        .MSHFlexGrid1.Cellbackcolor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(RowCount, 7, Format(Val(St_chq), "########0.00"))
                        .MSHFlexGrid1.Row = RowCount
                        .MSHFlexGrid1.Col = 8
                        .MSHFlexGrid1.Cellbackcolor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(RowCount, 8, Format(Val(St_draft), "########0.00"))
                        .MSHFlexGrid1.Row = RowCount
                        .MSHFlexGrid1.Col = 9
                        .MSHFlexGrid1.Cellbackcolor = System.Drawing.Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(RowCount, 9, Format(Val(St_ECS), "########0.00"))

                    End If
                    RowCount = CInt(.MSHFlexGrid1.Rows)
                    .MSHFlexGrid1.Rows = RowCount + 1
                End If
                If Not IsNothing(MyRs1) Then
                    If MyRs1.State = 1 Then MyRs1.Close()
                    MyRs1 = Nothing
                End If
                MyRs0.MoveNext()
            End While

            If CurLine > 1 Then

                RowCount = CInt(.MSHFlexGrid1.Rows)
                .MSHFlexGrid1.Rows = RowCount + 1
                .MSHFlexGrid1.Row = RowCount
                .MSHFlexGrid1.Col = 0
                .MSHFlexGrid1.Cellbackcolor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(RowCount, 0, "GRAND TOTAL : ")
                .MSHFlexGrid1.Row = RowCount
                .MSHFlexGrid1.Col = 5
                .MSHFlexGrid1.Cellbackcolor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(RowCount, 5, Format(Val(Tdramt), "########0.00"))
                .MSHFlexGrid1.Row = RowCount
                .MSHFlexGrid1.Col = 6
                .MSHFlexGrid1.Cellbackcolor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(RowCount, 6, Format(Val(Ival), "########0.00"))
                .MSHFlexGrid1.Row = RowCount
                .MSHFlexGrid1.Col = 7
                .MSHFlexGrid1.Cellbackcolor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(RowCount, 7, Format(Val(I1val), "########0.00"))
                .MSHFlexGrid1.Row = RowCount
                .MSHFlexGrid1.Col = 8
                .MSHFlexGrid1.Cellbackcolor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(RowCount, 8, Format(Val(Tdraft), "########0.00"))
                .MSHFlexGrid1.Row = RowCount
                .MSHFlexGrid1.Col = 9
                .MSHFlexGrid1.Cellbackcolor = System.Drawing.Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(RowCount, 9, Format(Val(N_val), "########0.00"))
            End If

            If Not IsNothing(MyRs0) Then
                If MyRs0.State = 1 Then MyRs0.Close()
                MyRs0 = Nothing
            End If
            RowCount = CInt(.MSHFlexGrid1.Rows)
            .MSHFlexGrid1.Rows = RowCount + 1

            If .MSHFlexGrid1.Rows > 1 Then
                .MSHFlexGrid1.FixedRows = 1
            Else
                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                .MSHFlexGrid1.FixedRows = 1
            End If
            If .MSHFlexGrid1.get_Cols() > 1 Then
                .mshflexgrid1.fixedrows = 1
            Else
                .MSHFlexGrid1.set_Cols(.MSHFlexGrid1.get_Cols() + 1)
                .mshflexgrid1.fixedrows = 1

            End If

            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows - 1
            RowCount = RowCount - 1
            Call pmsCloseProcess(R)

            Call WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator) ' WRITE REPORT USER LOG

        End With
        FSDN.Close()
        MyRs0 = Nothing
        MyRs1 = Nothing
        MyRs2 = Nothing

        GC.Collect()

    End Sub

End Class
