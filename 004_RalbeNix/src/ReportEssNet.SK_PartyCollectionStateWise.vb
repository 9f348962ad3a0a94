Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet
    Sub SK_PartyCollectionStateWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")

        On Error Resume Next
        Dim g As New clsDorlelioErrorLog
        Dim Cn As New ADODB.Connection
        Cn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Dim InterestTcoll As Double
        Dim DraftOnlyTcoll As Double
        Dim StateChequeTcoll As Double
        Dim OtherTcoll As Double
        Dim StateTotalInterest As Double
        Dim HQCount As Double
        Dim CFinalTcoll As Double
        Dim CCashTcoll As Double
        Dim CChequeTcoll As Double
        Dim CDraftTcoll As Double
        Dim TotalInterest As Double
        Dim HQCashTcoll As Double
        Dim HQChequeTcoll As Double
        Dim HQDraftTcoll As Double
        Dim Tcoll As Double
        Dim GrandInterestTcoll As Double
        Dim GrandOtherTcoll As Double
        Dim CGrandFinalTcoll As Double
        Dim GrandAdBonus As Double
        Dim GrandTotalInterest As Double
        Dim m As Double
        Dim TotM As Integer
        Dim Tm As Double
        Dim Address1 As String
        Dim Address2 As String
        Dim Address As String
        Dim State As Double
        Dim SqlStr As String
        Dim ExpenseAc As String
        Dim PSTr As String
        Dim RS As New ADODB.Recordset
        Dim RS1 As New ADODB.Recordset
        Dim RS2 As New ADODB.Recordset

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.Name.ToString, myform.Label3.Font.Size, System.Drawing.FontStyle.Bold)

        myform.Text = "|| PARTY COLLECTION STATE WISE ||"
        myform.Label3.Text = "Collection State Wise Party Wise [Summary] From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        With myform
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(8)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "STATE / HQtr / PARTY")
            .MSHFlexGrid1.set_ColWidth(0, 3000)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 1, "ADDRESS")
            .MSHFlexGrid1.set_ColWidth(1, 2500)
            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 2, "CITY")
            .MSHFlexGrid1.set_ColWidth(2, 1500)
            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
            .MSHFlexGrid1.set_TextMatrix(0, 3, "TOTAL COLL")
            .MSHFlexGrid1.set_ColWidth(3, 1500)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 4, "CASH")
            .MSHFlexGrid1.set_ColWidth(4, 1500)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 5, "CHEQUE")
            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 6, "DRAFT")
            .MSHFlexGrid1.set_ColWidth(6, 1200)
            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
            .MSHFlexGrid1.set_TextMatrix(0, 7, "E C S")
            .MSHFlexGrid1.set_ColWidth(7, 1200)
            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(7, 7)
            .Show()
        End With

        'Gathering Information...

        SqlStr = "SELECT STATE.* FROM STATE WHERE STATE.STATENO IN(" & P_TCOM & ") "
        RS = Nothing
        RS = New ADODB.Recordset
        Err.Clear()
        RS.Open(SqlStr, Cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Cn.Close()
            Exit Sub
        End If
        If RS.RecordCount > 0 Then
            RS.MoveFirst()

        End If

        Dim NoOfRecord As Long
        Dim PartyCount As Integer

        Dim RowNo As Integer
        Dim StrTmp As String
        Dim StrTmp1 As String
        Dim CRow As Integer
        Dim RecNo As Long
        Dim ProcessNo As Integer
        Dim Str11 As String

        NoOfRecord = RS.RecordCount

        Do While Not RS.EOF
            RowNo = RS.AbsolutePosition

            RecNo = RowNo

            StrTmp = "Party Collection State Wise Summary From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

            If Val(RecNo) = 1 Then
                ProcessNo = pmsSetProcess("Please Wait !!! Preparing Report.....", StrTmp)
            Else
                If pmsProcessStatus(ProcessNo, "") Then Exit Sub
            End If
            Str11 = "Gathering Information....."

            RS1 = New ADODB.Recordset
            RS1.Open("Select Distinct District.Districtname As HQR , Party.Pname As Party, Party.Address1 As Add1,Party.Address2 As Add2,Party.City As City, Party.Pcode As Pcode From [Moneydetail] , Party, District,Area,State Where [Moneydetail].Pcode = Party.Pcode And Party.Partydistrict = District.Districtno And District.Areano = Area.Areano And Area.Stateno = State.Stateno And Val(Moneydetail.cramount) <> '0' And State.Statename = '" & Replace(RS.Fields("STATENAME").Value.ToString, "'", "''") & "' And Moneydetail.Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#", Cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            PartyCount = RS1.RecordCount
            If PartyCount > 0 Then
                TotM = TotM + 1

                HQCount = 0
                InterestTcoll = 0
                DraftOnlyTcoll = 0
                StateChequeTcoll = 0
                OtherTcoll = 0
                StateTotalInterest = 0

                CRow = myform.MSHFlexGrid1.Rows
                myform.MSHFlexGrid1.Rows = CRow + 1
                myform.MSHFlexGrid1.set_TextMatrix(CRow, 0, RS.Fields("STATENAME").Value)
                myform.MSHFlexGrid1.Row = CRow
                myform.MSHFlexGrid1.Col = 0
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                Do While Not RS1.EOF()
                    CRow = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = CRow + 1
                    StrTmp = RS1.Fields("HQR").Value

                    If Not StrTmp = StrTmp1 Then
                        If m > 1 Then
                            myform.MSHFlexGrid1.row = CRow
                            myform.MSHFlexGrid1.col = 0
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(CRow, 0, "HQtr Total : ")

                            myform.MSHFlexGrid1.row = CRow
                            myform.MSHFlexGrid1.col = 3
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(CRow, 3, Format(Val(Tm), "########0.00"))

                            myform.MSHFlexGrid1.row = CRow
                            myform.MSHFlexGrid1.col = 4
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(CRow, 4, Format(Val(HQCashTcoll), "########0.00"))

                            myform.MSHFlexGrid1.row = CRow
                            myform.MSHFlexGrid1.col = 5
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(CRow, 5, Format(Val(HQChequeTcoll), "########0.00"))

                            myform.MSHFlexGrid1.row = CRow
                            myform.MSHFlexGrid1.col = 6
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(CRow, 6, Format(Val(HQDraftTcoll), "########0.00"))

                            myform.MSHFlexGrid1.row = CRow
                            myform.MSHFlexGrid1.col = 7
                            myform.MSHFlexGrid1.cellfontbold = True
                            myform.MSHFlexGrid1.set_TextMatrix(CRow, 7, Format(Val(TotalInterest), "########0.00"))

                            CRow = myform.MSHFlexGrid1.Rows
                            myform.MSHFlexGrid1.Rows = CRow + 1

                        End If
                        m = 0
                        Tm = 0
                        HQCashTcoll = 0
                        HQChequeTcoll = 0
                        HQDraftTcoll = 0
                        TotalInterest = 0

                        HQCount = HQCount + 1
                        myform.MSHFlexGrid1.set_TextMatrix(CRow, 0, "HQtr : " & RS1.Fields("HQR").Value)
                        myform.MSHFlexGrid1.Row = CRow
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.Cellbackcolor = System.Drawing.Color.Yellow
                        CRow = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = CRow + 1

                    End If

                    StrTmp1 = RS1.Fields("HQR").Value
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 0, RS1.Fields("Party").Value)
                    If Not RS1.Fields("Add1").Value.ToString = "" Then
                        Address1 = RS1.Fields("Add1").Value
                    Else
                        Address1 = ""
                    End If
                    If Not RS1.Fields("Add2").Value.ToString = "" Then
                        Address2 = RS1.Fields("Add2").Value
                    Else
                        Address2 = ""
                    End If
                    Address = Address1 & ", " & Address2
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 1, Address)
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 2, RS1.Fields("City").Value)

                    State = RS1.Fields("Pcode").Value
                    PSTr = ""
                    SqlStr = "Select Mno From Moneydetail Where Moneydetail.Pcode = " & LTrim(Str(Val(State))) & " And Mdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"
                    RS2 = Nothing
                    RS2 = New ADODB.Recordset
                    RS2.Open(SqlStr, Cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                    Do While Not RS2.EOF
                        If PSTr = "" Then
                            PSTr = "'" & Replace(RS2.Fields("Mno").Value.ToString, "'", "''") & "'"
                        Else
                            PSTr = PSTr & ",'" & Replace(RS2.Fields("Mno").Value.ToString, "'", "''") & "'"
                        End If
                        RS2.MoveNext()
                    Loop

                    If Not IsNothing(RS2) Then
                        If RS2.State = 1 Then
                            RS2.Close()
                        End If
                        RS2 = Nothing
                    End If

                    ExpenseAc = "'16','17'"

                    RS2 = Nothing
                    RS2 = New ADODB.Recordset
                    RS2.Open("Select Sum(Moneydetail.dramount) As Tcoll From ([Money] inner join moneydetail on [Money].mno = moneydetail.mno) Left Join Party on moneydetail.pcode = party.pcode " & _
                             " Where Val(Party.accounttype) In (" & ExpenseAc & ") And [Money].mno In (" & PSTr & ") and Moneydetail.Acctype = 'Dr' And [Money].mop = 'C' " _
                             , Cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)


                    If Not IsDBNull(RS2.Fields("TColl").Value) Then
                        CCashTcoll = Format(RS2.Fields("Tcoll").Value, "########0.00")
                    Else
                        CCashTcoll = 0
                    End If

                    If Not IsNothing(RS2) Then
                        If RS2.State = 1 Then
                            RS2.Close()
                        End If
                        RS2 = Nothing
                    End If

                    RS2 = Nothing
                    RS2 = New ADODB.Recordset
                    RS2.Open("Select Sum(Moneydetail.dramount) As Hcoll From ([Money] inner join Moneydetail on [Money].mno = Moneydetail.mno) Left Join Party On Moneydetail.pcode = Party.pcode" & _
                             " Where Val(Party.accounttype) In (" & ExpenseAc & ") And [Money].mno In (" & PSTr & ") and Moneydetail.Acctype = 'Dr' And  [Money].mop = 'H'" _
                             , Cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)


                    If Not IsDBNull(RS2.Fields("Hcoll").Value) Then
                        CChequeTcoll = Format(RS2.Fields("Hcoll").Value, "########0.00")
                    Else
                        CChequeTcoll = 0
                    End If

                    If Not IsNothing(RS2) Then
                        If RS2.State = 1 Then
                            RS2.Close()
                        End If
                        RS2 = Nothing
                    End If

                    RS2 = Nothing
                    RS2 = New ADODB.Recordset
                    RS2.Open("Select Sum(Moneydetail.dramount) As Dcoll From ([Money] inner Join moneydetail on [Money].mno = [Moneydetail].Mno) left Join Party on Moneydetail.Pcode = Party.Pcode" & _
                             " Where  Val(Party.accounttype) In (" & ExpenseAc & ") And [Money].mno In (" & PSTr & ") and Moneydetail.Acctype = 'Dr' And [Money].mop = 'D'" _
                             , Cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)


                    If Not IsDBNull(RS2.Fields("Dcoll").Value) Then
                        CDraftTcoll = Format(RS2.Fields("Dcoll").Value, "########0.00")
                    Else
                        CDraftTcoll = 0
                    End If
                    If Not IsNothing(RS2) Then
                        If RS2.State = 1 Then
                            RS2.Close()
                        End If
                        RS2 = Nothing
                    End If


                    RS2 = Nothing
                    RS2 = New ADODB.Recordset
                    RS2.Open("Select Sum(Moneydetail.dramount) As Ecoll From ([Money] inner Join Moneydetail on  [Money].mno = [Moneydetail].Mno) Left Join party on Moneydetail.Pcode = Party.Pcode" & _
                             " Where  Val(Party.accounttype) In (" & ExpenseAc & ") And [Money].mno In (" & PSTr & ") and Moneydetail.Acctype = 'Dr' And [Money].mop = 'E'" _
                             , Cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)


                    If Not IsDBNull(RS2.Fields("Ecoll").Value) Then
                        CFinalTcoll = Format(RS2.Fields("Ecoll").Value, "########0.00")
                    Else
                        CFinalTcoll = 0
                    End If
                    If Not IsNothing(RS2) Then
                        If RS2.State = 1 Then
                            RS2.Close()
                        End If
                        RS2 = Nothing
                    End If
                    Tcoll = Val(CCashTcoll) + Val(CChequeTcoll) + Val(CDraftTcoll) + Val(CFinalTcoll)
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 3, Format(Val(Tcoll), "########0.00"))
                    GrandInterestTcoll = Val(GrandInterestTcoll) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 3))

                    InterestTcoll = Val(InterestTcoll) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 3))

                    Tm = Val(Tm) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 3))

                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 4, Format(Val(CCashTcoll), "########0.00"))
                    GrandOtherTcoll = Val(GrandOtherTcoll) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 4))

                    DraftOnlyTcoll = Val(DraftOnlyTcoll) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 4))

                    HQCashTcoll = Val(HQCashTcoll) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 4))

                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 5, Format(Val(CChequeTcoll), "########0.00"))
                    CGrandFinalTcoll = Val(CGrandFinalTcoll) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 5))

                    StateChequeTcoll = Val(StateChequeTcoll) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 5))

                    HQChequeTcoll = Val(HQChequeTcoll) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 5))

                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 6, Format(Val(CDraftTcoll), "########0.00"))
                    GrandAdBonus = Val(GrandAdBonus) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 6))

                    OtherTcoll = Val(OtherTcoll) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 6))

                    HQDraftTcoll = Val(HQDraftTcoll) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 6))

                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 7, Format(Val(CFinalTcoll), "########0.00"))
                    GrandTotalInterest = Val(GrandTotalInterest) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 7))

                    StateTotalInterest = Val(StateTotalInterest) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 7))

                    TotalInterest = Val(TotalInterest) + Val(myform.MSHFlexGrid1.get_TextMatrix(CRow, 7))
                    m = m + 1
                    RS1.MoveNext()
                Loop
                If m > 1 Then
                    CRow = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = CRow + 1
                    myform.MSHFlexGrid1.row = CRow
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 0, "HQtr Total : ")

                    myform.MSHFlexGrid1.row = CRow
                    myform.MSHFlexGrid1.col = 3
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 3, Format(Val(Tm), "########0.00"))
                    myform.MSHFlexGrid1.row = CRow
                    myform.MSHFlexGrid1.col = 4
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 4, Format(Val(HQCashTcoll), "########0.00"))
                    myform.MSHFlexGrid1.row = CRow
                    myform.MSHFlexGrid1.col = 5
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 5, Format(Val(HQChequeTcoll), "########0.00"))
                    myform.MSHFlexGrid1.row = CRow
                    myform.MSHFlexGrid1.col = 6
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 6, Format(Val(HQDraftTcoll), "########0.00"))
                    myform.MSHFlexGrid1.row = CRow
                    myform.MSHFlexGrid1.col = 7
                    myform.MSHFlexGrid1.cellfontbold = True
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 7, Format(Val(TotalInterest), "########0.00"))
                End If

                If HQCount > 1 Then
                    CRow = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = CRow + 1
                    CRow = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = CRow + 1
                    myform.MSHFlexGrid1.row = CRow
                    myform.MSHFlexGrid1.col = 0
                    myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 0, "STATE TOTAL : ")
                    myform.MSHFlexGrid1.row = CRow
                    myform.MSHFlexGrid1.col = 3
                    myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 3, Format(Val(InterestTcoll), "########0.00"))
                    myform.MSHFlexGrid1.row = CRow
                    myform.MSHFlexGrid1.col = 4
                    myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 4, Format(Val(DraftOnlyTcoll), "########0.00"))
                    myform.MSHFlexGrid1.row = CRow
                    myform.MSHFlexGrid1.col = 5
                    myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 5, Format(Val(StateChequeTcoll), "########0.00"))
                    myform.MSHFlexGrid1.row = CRow
                    myform.MSHFlexGrid1.col = 6
                    myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 6, Format(Val(OtherTcoll), "########0.00"))
                    myform.MSHFlexGrid1.row = CRow
                    myform.MSHFlexGrid1.col = 7
                    myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
                    myform.MSHFlexGrid1.set_TextMatrix(CRow, 7, Format(Val(StateTotalInterest), "########0.00"))
                End If
            End If

            If Not IsNothing(RS1) Then
                If RS1.State = 1 Then
                    RS1.Close()
                End If
                RS1 = Nothing
            End If
            RS.MoveNext()
        Loop

        If TotM > 1 Then
            CRow = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = CRow + 1
            CRow = myform.MSHFlexGrid1.Rows
            myform.MSHFlexGrid1.Rows = CRow + 1
            myform.MSHFlexGrid1.row = CRow
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(CRow, 0, "GRAND TOTAL : ")
            myform.MSHFlexGrid1.row = CRow
            myform.MSHFlexGrid1.col = 3
            myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(CRow, 3, Format(Val(GrandInterestTcoll), "########0.00"))
            myform.MSHFlexGrid1.row = CRow
            myform.MSHFlexGrid1.col = 4
            myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(CRow, 4, Format(Val(GrandOtherTcoll), "########0.00"))
            myform.MSHFlexGrid1.row = CRow
            myform.MSHFlexGrid1.col = 5
            myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(CRow, 5, Format(Val(CGrandFinalTcoll), "########0.00"))
            myform.MSHFlexGrid1.row = CRow
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(CRow, 6, Format(Val(GrandAdBonus), "########0.00"))
            myform.MSHFlexGrid1.row = CRow
            myform.MSHFlexGrid1.col = 7
            myform.MSHFlexGrid1.cellbackcolor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(CRow, 7, Format(Val(GrandTotalInterest), "########0.00"))

        End If

        If Not IsNothing(RS) Then
            If RS.State = 1 Then
                RS.Close()
            End If
            RS = Nothing
        End If

        CRow = myform.MSHFlexGrid1.Rows
        myform.MSHFlexGrid1.Rows = CRow + 1

        If myform.MSHFlexGrid1.Rows > 1 Then
            myform.MSHFlexGrid1.FixedRows = 1
        Else
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            myform.MSHFlexGrid1.FixedRows = 1
        End If


        If myform.MSHFlexGrid1.get_Cols > 1 Then
            myform.mshflexgrid1.fixedrows = 1
        Else
            myform.MSHFlexGrid1.set_Cols(myform.MSHFlexGrid1.cols + 1)
            myform.mshflexgrid1.fixedrows = 1
        End If

        pmsCloseProcess(ProcessNo)
        SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        myform = Nothing
        Cn.Close()
        RS = Nothing
        RS1 = Nothing
        RS2 = Nothing
        System.GC.Collect()
    End Sub

End Class
