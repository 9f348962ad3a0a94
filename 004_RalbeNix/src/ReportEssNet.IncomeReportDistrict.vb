Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB

Partial Public Class ReportEssNet

    Public Sub IncomeReportDistrict(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        On Error Resume Next
        Dim rsingl As New ADODB.Recordset
        Dim rsdistrict As New ADODB.Recordset
        Dim rsSale As New ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Dim ErrorLogPath As String
        Dim Response
        Dim c
        Dim errlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim head(13) As String
        Dim Cmn As Integer
        Dim oldorder As String
        Dim Neworder As String
        Dim insertstr As String
        Dim lr As Integer
        Dim i As Integer
        Dim j As Integer
        Dim F As String 'purchased by from where (FOR PARTY)
        Dim t As String 'sold to to where (FOR PARTY)
        Dim FField As String
        Dim cardTot As Double
        Dim cashTot As Double
        Dim chqTot As Double
        Dim SaleReportWord As String
        Dim ToutReportWord As String

        Dim PartyName As String

        Dim perhqty As Double
        Dim total As Double
        Dim rtotal As Double
        Dim rper As Double
        Dim sno As Long
        Dim we As Long
        Dim amount As Double
        Dim recamt As String
        Dim procStatus As Boolean
        Dim pid1 As Long
        Dim progressMsg As String
        Dim mih As Object

        Dim tno As Double, sorderby As String
        Dim nopaid As Double
        Dim nopaidDealer As Double
        Dim nopaiddis As Double
        Dim grandtotal As Double
        Dim y As Integer
        Dim rsOpBal As New ADODB.Recordset
        Dim rsDis As New ADODB.Recordset

        Dim lpayamt As Double
        Dim rsCombination As New ADODB.Recordset
        rsCombination = Nothing
        rsCombination = New ADODB.Recordset
        rsCombination.Open("Select * From Parameter", cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If rsCombination.Fields("SaleReportWord").Value.ToString <> "" Then
            SaleReportWord = rsCombination.Fields("SaleReportWord").Value & "-"
        Else
            SaleReportWord = "SALE-"
        End If
        If rsCombination.Fields("ToutReportWord").Value.ToString <> "" Then
            ToutReportWord = rsCombination.Fields("ToutReportWord").Value & "-"
        Else
            ToutReportWord = "TOUT-"
        End If
        If Not IsNothing(rsCombination) Then
            If rsCombination.State = 1 Then rsCombination.Close()
            rsCombination = Nothing
        End If
        myform.Show()
        Cmn = c + 4
        lr = 11

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, Drawing.FontStyle.Bold)
        myform.Text = "|| Collection Report HQtr Wise ||"
        myform.Label3.Text = "HQtr Wise Collection Report From : " & Format(cdt1, "dd/MM/yy") & " To  " & Format(cdt2, "dd/MM/yy")
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.Cols = 12
        myform.mshflexgrid1.fixedrows = 1

        head(1) = "DATE"
        head(2) = "PARTICULARS / HQtr"
        head(3) = "MNO"
        head(4) = "AMT"
        head(5) = "PAY MODE"
        head(6) = "DD/CH NO"
        head(7) = "DD/CH DATE"
        head(8) = "AGT INV"
        head(9) = "INV DATE"
        head(10) = "INV AMT"
        head(11) = "NARRATION"
        head(12) = "BANK NAME"

        For y = 0 To 11
            myform.MSHFlexGrid1.set_TextMatrix(0, y, head(y + 1))
            myform.MSHFlexGrid1.set_ColWidth(y, 1500)
        Next

        myform.MSHFlexGrid1.set_ColWidth(0, 1100)
        myform.MSHFlexGrid1.set_ColWidth(1, 3000)
        myform.MSHFlexGrid1.set_ColWidth(2, 1300)
        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColWidth(4, 1500)
        myform.MSHFlexGrid1.set_ColWidth(5, 1300)
        myform.MSHFlexGrid1.set_ColWidth(6, 1300)
        myform.MSHFlexGrid1.set_ColWidth(7, 1300)
        myform.MSHFlexGrid1.set_ColWidth(8, 1100)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(10, 1800)
        myform.MSHFlexGrid1.set_ColWidth(11, 1800)

        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 1)
        myform.MSHFlexGrid1.set_ColAlignment(7, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 1)
        myform.MSHFlexGrid1.set_ColAlignment(8, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 1)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 1)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)

        Rtotal = 0
        rper = 0

        Cmn = 1

        insertstr = "SELECT district.districtname,district.districtno FROM district where district.districtno in(" & P_TCOM & ") ORDER BY districtname"

        rsdistrict = Nothing
        rsdistrict = New ADODB.Recordset
        rsdistrict.Open(insertstr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If rsdistrict.RecordCount > 0 Then
            rsdistrict.MoveFirst()
            pid1 = rsdistrict.RecordCount
            Do While rsdistrict.EOF <> True
                i = rsdistrict.AbsolutePosition
                we = i
                progressMsg = "Income Report HQtr Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If Val(we) = 1 Then
                    mih = pmsSetProcess("Please Wait !!! Preparing Report.....", progressMsg)
                Else
                    procStatus = pmsProcessStatus(mih, "")
                    If procStatus = True Then
                        If rsSale.State = 1 Then rsSale.Close()
                        If rsdistrict.State = 1 Then rsdistrict.Close()
                        cn.Close()
                        Exit Sub
                    End If
                End If
                progressMsg = "Gathering Information....."
                t = rsdistrict.Fields("districtno").Value
                insertstr = "select moneydetail.*,[MONEY].MOP as mop,[MONEY].MOPNO as mopno,[MONEY].MOPDATE as mopdate,party.pname,[MONEY].NARRATION"
                insertstr = insertstr & " from (moneydetail left join party on party.pcode=moneydetail.pcode)"
                insertstr = insertstr & " left join [money] ON [money].mno=moneydetail.mno"
                insertstr = insertstr & " where  (moneydetail.mdate between # " & p_Dt1 & "# And # " & p_Dt2 & "# "
                insertstr = insertstr & " And moneydetail.pcode in (select party.pcode from party where accounttype=1 And partydistrict=" & LTrim(RTrim(Str(t))) & ")) order by moneydetail.mdate,val(moneydetail.mno)"
                rsSale = Nothing
                rsSale = New ADODB.Recordset
                rsSale.Open(insertstr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                If rsSale.RecordCount > 0 Then
                    rsSale.MoveFirst()
                    Cmn = Cmn + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    myform.MSHFlexGrid1.set_TextMatrix(Cmn, 1, rsdistrict.Fields("districtnAME").Value)
                    myform.MSHFlexGrid1.Row = Cmn
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    Cmn = Cmn + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    Do While rsSale.EOF <> True
                        Rtotal = Rtotal + 1
                        myform.MSHFlexGrid1.set_TextMatrix(Cmn, 0, Format(rsSale.Fields("mdate").Value, "dd/MM/yy"))
                        myform.MSHFlexGrid1.set_TextMatrix(Cmn, 1, rsSale.Fields("pname").Value)

                        recamt = rsSale.Fields("mno").Value & ""

                        insertstr = "select sum(dramount) as qa from moneydetail where (mdate between # " & p_Dt1 & "# And # " & p_Dt2 & "#  And (pcode in (select party.pcode from party where (accounttype=16 Or accounttype=17)) And mno='" & VB.LTrim(VB.RTrim(recamt)) & "'))"
                        If Not IsNothing(rs) AndAlso rs.State = 1 Then rs.Close()
                        rs = Nothing
                        rs = New ADODB.Recordset
                        rs.Open(insertstr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

                        myform.MSHFlexGrid1.set_TextMatrix(Cmn, 3, Format(rs.Fields("qa").Value, "########0.00"))
                        total = total + rs.Fields("qa").Value

                        myform.MSHFlexGrid1.set_TextMatrix(Cmn, 2, "MRT -" & LTrim(RTrim(rsSale.Fields("mno").Value)))

                        If rsSale.Fields("mop").Value = "C" Then
                            myform.MSHFlexGrid1.set_TextMatrix(Cmn, 4, "Cash")

                        ElseIf rsSale.Fields("mop").Value = "D" Then
                            myform.MSHFlexGrid1.set_TextMatrix(Cmn, 4, "Draft")

                        ElseIf rsSale.Fields("mop").Value = "H" Then
                            myform.MSHFlexGrid1.set_TextMatrix(Cmn, 4, "Chq.")

                        ElseIf rsSale.Fields("mop").Value = "E" Then
                            myform.MSHFlexGrid1.set_TextMatrix(Cmn, 4, "ECS")

                        ElseIf rsSale.Fields("mop").Value = "R" Then
                            myform.MSHFlexGrid1.set_TextMatrix(Cmn, 4, "CARD")

                        End If

                        If rsSale.Fields("mop").Value <> "C" Then
                            If IsDBNull(rsSale.Fields("mopno").Value) = False Then
                                myform.MSHFlexGrid1.set_TextMatrix(Cmn, 5, rsSale.Fields("mopno").Value)
                            End If

                            If IsDBNull(rsSale.Fields("mopdate").Value) = False Then
                                myform.MSHFlexGrid1.set_TextMatrix(Cmn, 6, Format(rsSale.Fields("mopdate").Value, "dd/MM/yy"))
                            End If
                        End If
                        If rsSale.Fields("paid").Value > 0 Then
                            F = ""
                            t = ""
                            FField = ""

                            insertstr = "select adjustvalue.* from adjustvalue where ((tono ='" & VB.LTrim(VB.RTrim(recamt)) & "' and type=11) or (fromno ='" & VB.LTrim(VB.RTrim(recamt)) & "' and type=15)) order by orderby"
                            If Not IsNothing(rsingl) AndAlso rsingl.State = 1 Then rsingl.Close()
                            rsingl = Nothing
                            rsingl = New ADODB.Recordset
                            rsingl.Open(insertstr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                            If rsingl.RecordCount > 0 Then rsingl.MoveFirst()
                            Do While rsingl.EOF <> True
                                If rsingl.Fields("type").Value = 11 Then
                                    If Len(VB.LTrim(VB.RTrim(F))) > 0 Then
                                        F = F & ","
                                    End If

                                    If Len(VB.LTrim(VB.RTrim(t))) > 0 Then
                                        t = t & ","
                                    End If

                                    If UCase(rsingl.Fields("totype").Value) = UCase("Opening") Then
                                        F = F & "O" & VB.LTrim(VB.RTrim(rsingl.Fields("fromno").Value))
                                        tno = rsingl.Fields("fromno").Value
                                        insertstr = "select openingbalance.* from openingbalance where no1='" & VB.LTrim(VB.RTrim(tno)) & "' and type='Distribution'"

                                        If Not IsNothing(rsOpBal) AndAlso rsOpBal.State = 1 Then rsOpBal.Close()
                                        rsOpBal = Nothing
                                        rsOpBal = New ADODB.Recordset
                                        rsOpBal.Open(insertstr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                                        If rsOpBal.RecordCount > 0 Then
                                            rsOpBal.MoveFirst()
                                            t = t & Format(rsOpBal.Fields("date").Value, "dd/MM/yy")
                                        End If

                                    Else
                                        If UCase(rsingl.Fields("totype").Value) = UCase("Distribution") Then
                                            F = F & SaleReportWord & VB.LTrim(VB.RTrim(rsingl.Fields("fromno").Value))
                                            insertstr = "SELECT SALE.* FROM SALE WHERE SALE.INVNO='" & Replace(rsingl.Fields("fromno").Value & "", "'", "''") & "'"

                                            If Not IsNothing(rsDis) AndAlso rsDis.State = 1 Then rsDis.Close()
                                            rsDis = Nothing
                                            rsDis = New ADODB.Recordset
                                            rsDis.Open(insertstr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                                            If rsDis.RecordCount > 0 Then
                                                rsDis.MoveFirst()
                                                t = t & Format(rsDis.Fields("invdate").Value, "dd/MM/yy")
                                            End If
                                        Else
                                            If UCase(rsingl.Fields("totype").Value) = UCase("TRANSFEROUT") Then
                                                F = F & ToutReportWord & VB.LTrim(VB.RTrim(rsingl.Fields("fromno").Value))
                                                insertstr = "SELECT TRANSFEROUT.* FROM TRANSFEROUT WHERE TRANSFEROUT.INVNO='" & Replace(rsingl.Fields("fromno").Value & "", "'", "''") & "'"

                                                If Not IsNothing(rsDis) AndAlso rsDis.State = 1 Then rsDis.Close()
                                                rsDis = Nothing
                                                rsDis = New ADODB.Recordset
                                                rsDis.Open(insertstr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                                                If rsDis.RecordCount > 0 Then
                                                    rsDis.MoveFirst()
                                                    t = t & Format(rsDis.Fields("invdate").Value, "dd/MM/yy")
                                                End If
                                            Else
                                                F = F & VB.LTrim(VB.RTrim(rsingl.Fields("fromno").Value))
                                            End If
                                        End If
                                    End If
                                    If Len(VB.LTrim(VB.RTrim(FField))) > 0 Then
                                        FField = FField & ","
                                    End If
                                    FField = FField & Format(Val(rsingl.Fields("amount").Value), "########0.00")
                                Else
                                    If rsingl.Fields("type").Value = 15 Then
                                        If Len(VB.LTrim(VB.RTrim(F))) > 0 Then
                                            F = F & ","
                                        End If
                                        If Len(VB.LTrim(VB.RTrim(t))) > 0 Then
                                            t = t & ","
                                        End If
                                        If UCase(rsingl.Fields("totype").Value) = UCase("Opening") Then
                                            F = F & "O" & VB.LTrim(VB.RTrim(rsingl.Fields("tono").Value))
                                            tno = rsingl.Fields("tono").Value

                                            insertstr = "select openingbalance.* from openingbalance where no1='" & VB.LTrim(VB.RTrim(tno)) & "' and type='Distribution'"
                                            If Not IsNothing(rsOpBal) AndAlso rsOpBal.State = 1 Then rsOpBal.Close()
                                            rsOpBal = Nothing
                                            rsOpBal = New ADODB.Recordset
                                            rsOpBal.Open(insertstr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                                            If rsOpBal.RecordCount > 0 Then
                                                rsOpBal.MoveFirst()
                                                t = t & Format(rsOpBal.Fields("date").Value, "dd/MM/yy")
                                            End If

                                        Else
                                            If UCase(rsingl.Fields("totype").Value) = UCase("Distribution") Then
                                                F = F & SaleReportWord & VB.LTrim(VB.RTrim(rsingl.Fields("tono").Value))
                                                insertstr = "SELECT SALE.* FROM SALE WHERE SALE.INVNO='" & Replace(rsingl.Fields("tono").Value & "", "'", "''") & "'"
                                                If Not IsNothing(rsDis) AndAlso rsDis.State = 1 Then rsDis.Close()
                                                rsDis = Nothing
                                                rsDis = New ADODB.Recordset
                                                rsDis.Open(insertstr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                                                If rsDis.RecordCount > 0 Then
                                                    rsDis.MoveFirst()
                                                    t = t & Format(rsDis.Fields("invdate").Value, "dd/MM/yy")
                                                End If
                                            Else
                                                If UCase(rsingl.Fields("totype").Value) = UCase("TRANSFEROUT") Then
                                                    F = F & ToutReportWord & VB.LTrim(VB.RTrim(rsingl.Fields("tono").Value))
                                                    insertstr = "SELECT TRANSFEROUT.* FROM TRANSFEROUT WHERE TRANSFEROUT.INVNO='" & Replace(rsingl.Fields("tono").Value & "", "'", "''") & "'"
                                                    If Not IsNothing(rsDis) AndAlso rsDis.State = 1 Then rsDis.Close()
                                                    rsDis = Nothing
                                                    rsDis = New ADODB.Recordset
                                                    rsDis.Open(insertstr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                                                    If rsDis.RecordCount > 0 Then
                                                        rsDis.MoveFirst()
                                                        t = t & Format(rsDis.Fields("invdate").Value, "dd/MM/yy")
                                                    End If
                                                Else
                                                    F = F & VB.LTrim(VB.RTrim(rsingl.Fields("tono").Value))

                                                End If
                                            End If
                                        End If
                                        If Len(VB.LTrim(VB.RTrim(FField))) > 0 Then
                                            FField = FField & ","
                                        End If

                                        FField = FField & Format(Val(rsingl.Fields("amount").Value), "########0.00")

                                    End If
                                End If
                                rsingl.MoveNext()
                            Loop

                            myform.MSHFlexGrid1.set_TextMatrix(Cmn, 7, F)  'INFO
                            myform.MSHFlexGrid1.set_TextMatrix(Cmn, 8, t)  'DATE
                            myform.MSHFlexGrid1.set_TextMatrix(Cmn, 9, FField)  'AMOUNT
                        End If
                        If IsDBNull(rsSale.Fields("narration").Value) = False Then
                            myform.MSHFlexGrid1.set_TextMatrix(Cmn, 10, rsSale.Fields("narration").Value)
                        End If
                        insertstr = "select moneydetail.*,PARTY.PNAME from (moneydetail LEFT JOIN PARTY ON PARTY.PCODE=MONEYDETAIL.PCODE) where (mno ='" & VB.LTrim(VB.RTrim(recamt)) & "' and moneydetail.pcode in (select party.pcode from party where accounttype=17))"
                        If Not IsNothing(rsdis) AndAlso rsdis.State = 1 Then rsdis.Close()
                        rsdis = Nothing
                        rsdis = New ADODB.Recordset
                        rsdis.Open(insertstr, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                        If rsdis.RecordCount > 0 Then
                            myform.MSHFlexGrid1.set_TextMatrix(Cmn, 11, rsdis.Fields("pname").Value)
                        End If
                        Cmn = Cmn + 1
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        rsSale.MoveNext()
                    Loop

                End If
                If Not IsNothing(rsdis) Then
                    If rsdis.State = 1 Then rsdis.Close()
                    rsdis = Nothing
                End If
                If Not IsNothing(rsingl) Then
                    If rsingl.State = 1 Then rsingl.Close()
                    rsingl = Nothing
                End If

                myform.MSHFlexGrid1.set_TextMatrix(Cmn, 1, "TOTAL : " & Str(Rtotal))
                myform.MSHFlexGrid1.Row = Cmn
                myform.MSHFlexGrid1.Col = 1
                myform.MSHFlexGrid1.Cellfontbold = True
                myform.MSHFlexGrid1.set_TextMatrix(Cmn, 3, Format(total, "#########0.00"))
                myform.MSHFlexGrid1.Row = Cmn
                myform.MSHFlexGrid1.Col = 3
                myform.MSHFlexGrid1.Cellfontbold = True
                rper = rper + total
                Rtotal = 0
                total = 0
                Cmn = Cmn + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                rsdistrict.MoveNext()
            Loop
        End If
        If Not IsNothing(rsSale) Then
            If rsSale.State = 1 Then rsSale.Close()
            rsSale = Nothing
        End If
        Cmn = Cmn + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.MSHFlexGrid1.set_TextMatrix(Cmn, 1, "GRAND TOTAL : ")
        myform.MSHFlexGrid1.Row = Cmn
        myform.MSHFlexGrid1.Col = 1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(Cmn, 3, Format(rper, "#########0.00"))
        myform.MSHFlexGrid1.Row = Cmn
        myform.MSHFlexGrid1.Col = 3
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        Cmn = Cmn + 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        Call pmsCloseProcess(mih)

        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        If Not IsNothing(rsdistrict) Then
            If rsdistrict.State = 1 Then rsdistrict.Close()
            rsdistrict = Nothing
        End If
        myform = Nothing
        cn.Close()
        rs = Nothing
        rsingl = Nothing
        rsSale = Nothing
        rsOpBal = Nothing
        rsdistrict = Nothing
        rsDis = Nothing
        rsCombination = Nothing
        System.GC.Collect()

    End Sub

End Class
