Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet

    Public Sub SK_PurchaseOutstandingCompWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_RTYPE As Object, ByVal P_TPROD1 As Object, ByVal P_Jrn As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) 'PurchaseOutstandingCompWise
        On Error Resume Next

        Dim cn As New ADODB.Connection
        Dim errloc As New clsPmsErrorLog
        Dim dss, tmpstr, spath, process As String
        Dim cntr, SrNo, sctr, msctr, pctr, rctr, irow As Integer
        Dim idate, mDate As Date
        Dim entrydate, PkSno, Pname, SPname As String
        Dim missedArcTotal As Double
        Dim totinst, cr, dr, Amount As Double
        Dim s As String
        Dim Remarks, mmnarr As String
        Dim vrate As String
        Dim mFlg, rcs As Integer
        'grouping variables
        Dim grpstr As String
        Dim flg As Boolean
        Dim headstring As String
        Dim mname As String
        Dim Cradj As Double
        Dim Dradj As Double
        Dim preadj As Double
        Dim oldkey As String
        Dim InstDueDate, CurInstDueDate, DueDays As String
        Dim PrevInstName As String
        Dim CurDate As Date
        Dim PartyWise As Boolean
        Dim Balance As Double
        Dim CrTotal As Double
        Dim DrTotal As Double
        Dim EntrySno As String
        Dim GTotal As Double
        Dim T_Gross, T_Paid, T_Disc, T_Balance As Double
        Dim SkOutStanding As Boolean
        Dim GSTEntryStr As String = ""
        Dim GSTEntryFlg As Boolean
        Dim lastdisplayrow As Integer
        Dim strVchNo, strSno As String
        Dim Count As Integer
        Dim lStr As String = ""
        Dim Strjrn As String = ""
        Dim Strtmp As String = ""
        Dim SkLrNo As String = ""
        Dim SkSDate As String = ""
        Dim SkLDate As String = ""
        Dim SkCompany As String = ""
        Dim ReportName As String = ""
        Dim Str12 As String
        Dim SDate As String = ""
        Dim DueDate As String = ""
        Dim DueDay As String = ""
        Dim OpeningDate As String = ""
        Dim Gross As String = ""
        Dim mypage, Paid As String
        Dim OUT As String = ""
        Dim prtstr As String = ""
        Dim linecntr As Integer = 0
        Dim lRow, lrow1 As Integer
        Dim rColWidth, rWidth, rLeftmargin, LineCtr, LetLine, SkStr As String
        Dim cap5Str, TransType, ColHead As String
        Dim Cap10107Str, str96, str97, str98 As String
        Dim cap10160str, Cap102str As String
        Dim pAmount, Cap105Str, Cap106Str, Amt5, Amt6 As String
        Dim flxlinecntr, nooflines As Integer
        Dim NEWPNAME As String
        Dim sttr As String
        Dim billdate, billno As String
        Dim msctrr, mmsctr As Integer
        Dim GridWidth As Single
        Dim Itemtype As String
        Dim clform As Object
        Dim SkCtr As Integer
        Dim strval As String
        Dim strRday As Integer
        Dim TmpvarGross, TmpvarPaid, TmpvarBalance As Double
        Dim summaryfoundflg As Boolean = False

        Dim TProd As String
        Dim purchaseStr, OpenStr As String
        Dim salesStr, JStr As String
        Dim SkPartyExtra As Boolean = False
        Dim SkPQty, SkSQty, SkGDown As Double
        Dim SkPQty1, SkSQty1 As String
        Dim soasDate As Date
        Dim RGross, SkGross1, SkGross2, SkGross3, RGSTAmount As Double
        Dim RGross1, TotGross, TotGST, SkGross4 As Double
        Dim RPaid, RBalance As Double
        Dim RAMT, PAMT, TclDT, OpcdtAMT As Double
        Dim ACC_CODE, ACC_NAME As String
        Dim Caption22 As String
        Dim SkRec As Boolean
        Dim settleflg As Boolean
        Dim line_title0, line_title1, line_title2, line_title3, line_title4, line_title5, line_title6 As String
        Dim line_title7, line_title8, line_title9, line_title10, line_title11, line_title12 As String
        Dim line_title13, line_title14, line_title15, line_title16, line_title17, line_title18, line_title19 As String
        Dim RecNo, RecDate, InvNo, InvDate, DueDt, DueDt1, Company, Gross1, Paid1, Balance1, Remarks1 As String
        Dim RecNo1, RecDate1, InvNo1, InvDate1, Company1, Gross11, Paid11, Balance11, Remarks11 As String

        clform = myform

        On Error GoTo sk1
        Dim RsTemp As New ADODB.Recordset
        Dim RsGrp As New ADODB.Recordset
        Dim RsSum As New ADODB.Recordset
        Dim RsRate As New ADODB.Recordset

        TProd = P_TPROD1

        cn.Open(constring)

        '==========================================================================================
        If h_cdt1 = cdt1 Then
            clform.Label3.Font = New Font(clform.Label3.Font.name.ToString, clform.Label3.Font.size, FontStyle.Bold)
            clform.Label3.text = "Purchase Outstanding, Company Wise [InPeriod] From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            clform.Label3.Font = New Font(clform.Label3.Font.name.ToString, clform.Label3.Font.size, FontStyle.Bold)
            clform.Label3.text = "Company Wise Purchase Outstanding From - " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        '==========================================================================================

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        clform.MSHFlexGrid1.Clear()
        clform.MSHFlexGrid1.Rows = 1

        clform.MSHFlexGrid1.set_Cols(11)

        clform.MSHFlexGrid1.set_TextMatrix(0, 0, "REC NO")
        clform.MSHFlexGrid1.set_ColWidth(0, 1500)
        clform.MSHFlexGrid1.set_ColAlignment(0, 1)
        clform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

        clform.MSHFlexGrid1.set_TextMatrix(0, 1, "REC DATE")
        clform.MSHFlexGrid1.set_ColWidth(1, 1200)
        clform.MSHFlexGrid1.set_ColAlignment(1, 1)
        clform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)

        clform.MSHFlexGrid1.set_TextMatrix(0, 2, "INV NO")
        clform.MSHFlexGrid1.set_ColWidth(2, 1000)
        clform.MSHFlexGrid1.set_ColAlignment(2, 1)
        clform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)

        clform.MSHFlexGrid1.set_TextMatrix(0, 3, "INV DATE")
        clform.MSHFlexGrid1.set_ColWidth(3, 1100)
        clform.MSHFlexGrid1.set_ColAlignment(3, 1)
        clform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)

        clform.MSHFlexGrid1.set_TextMatrix(0, 4, "DUE DATE")
        clform.MSHFlexGrid1.set_ColWidth(4, 1200)
        clform.MSHFlexGrid1.set_ColAlignment(4, 1)
        clform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)

        clform.MSHFlexGrid1.set_TextMatrix(0, 5, "DUE DAYS")
        clform.MSHFlexGrid1.set_ColWidth(5, 1200)
        clform.MSHFlexGrid1.set_ColAlignment(5, 7)
        clform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)

        clform.MSHFlexGrid1.set_TextMatrix(0, 6, "COMPANY")
        clform.MSHFlexGrid1.set_ColWidth(6, 3000)
        clform.MSHFlexGrid1.set_ColAlignment(6, 1)
        clform.MSHFlexGrid1.set_ColAlignmentfixed(6, 1)

        clform.MSHFlexGrid1.set_TextMatrix(0, 7, "GROSS")
        clform.MSHFlexGrid1.set_ColWidth(7, 1500)
        clform.MSHFlexGrid1.set_ColAlignment(7, 7)
        clform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)

        clform.MSHFlexGrid1.set_TextMatrix(0, 8, "PAID")
        clform.MSHFlexGrid1.set_ColWidth(8, 1500)
        clform.MSHFlexGrid1.set_ColAlignment(8, 7)
        clform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)

        clform.MSHFlexGrid1.set_TextMatrix(0, 9, "BALANCE")
        clform.MSHFlexGrid1.set_ColWidth(9, 1500)
        clform.MSHFlexGrid1.set_ColAlignment(9, 7)
        clform.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)

        clform.MSHFlexGrid1.set_TextMatrix(0, 10, "REMARKS")
        clform.MSHFlexGrid1.set_ColWidth(10, 2500)
        clform.MSHFlexGrid1.set_ColAlignment(10, 1)
        clform.MSHFlexGrid1.set_ColAlignmentfixed(10, 1)

        '************************ 
        Dim strQry1, strQry2, strQry3, strQry4, strQry5, strQry6 As String
        strQry1 = "Select 'OPENING' + '-' + Openingbalance.no1 As Sno , Openingbalance.date As Sdate , Openingbalance.no1 As Invno , Openingbalance.date As Invdate , Openingbalance.duedate As duedate,Party.Pname As Company , Openingbalance.Cramount As gross ,Openingbalance.Paid As Paid, Openingbalance.narration As Remarks From Openingbalance INNER JOIN Party On Openingbalance.Pcode = Party.Pcode Where Openingbalance.Pcode In (" & TProd & ") And Openingbalance.Cramount > Openingbalance.Paid And Openingbalance.Type = 'Purchase'"
        strQry2 = "Select Purchase.Type + '-' + Purchase.Sno As Sno , Purchase.Sdate As Sdate , Purchase.Invno As Invno , Purchase.Invdate As Invdate , Purchase.duedate As duedate ,Party.Pname As Company, Purchase.InvAmt As gross ,Purchase.Paid As Paid, Purchase.Remarks As Remarks From Purchase INNER JOIN Party ON Purchase.Pcode = Party.Pcode Where Purchase.Pcode In (" & TProd & ") And Purchase.duedate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Purchase.InvAmt > Purchase.Paid "
        strQry3 = "Select Transferin.Type + '-' + Transferin.Sno As Sno , Transferin.Sdate As Sdate , Transferin.Invno As Invno , Transferin.Invdate As Invdate , Transferin.duedate As duedate ,Party.Pname As Company, Transferin.InvAmt As gross ,Transferin.Paid As Paid, Transferin.Remarks As Remarks From Transferin INNER JOIN Party ON Transferin.Pcode = Party.Pcode Where Transferin.Pcode In (" & TProd & ") And Transferin.duedate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Transferin.InvAmt > Transferin.Paid"
        strQry4 = "Select 'JRN-' + Journaldetail.Mno As Sno,Journaldetail.Mdate As Sdate,'' As Invno,'' As Invdate,'' As Duedate,Party.Pname As Company,Journaldetail.Cramount As Gross,Journaldetail.Paid As Paid,Journal.Narration As Remarks From (Journal INNER JOIN Journaldetail On Journal.Mno = Journaldetail.Mno) INNER JOIN Party On Journaldetail.Pcode = Party.Pcode Where Journaldetail.Pcode In (" & TProd & ") And Journaldetail.Cramount > Journaldetail.Paid"
        strQry5 = "Select 'JRN-' + Journaldetail.Mno As Sno,Journaldetail.Mdate As Sdate,'' As Invno,'' As Invdate,'' As Duedate,Party.Pname As Company,(0-Journaldetail.Dramount) As Gross,(0-Journaldetail.Paid) As Paid,Journal.Narration As Remarks From (Journal INNER JOIN Journaldetail On Journal.Mno = Journaldetail.Mno) INNER JOIN Party On Journaldetail.Pcode = Party.Pcode Where Journaldetail.Pcode In (" & TProd & ") And Journaldetail.Dramount > Journaldetail.Paid"
        If P_RTYPE = 1 Then
            strQry6 = strQry1 & " UNION " & strQry2 & ""
        ElseIf P_RTYPE = 2 Then
            strQry6 = strQry1 & " UNION " & strQry3 & ""
        ElseIf P_RTYPE = 3 Then
            strQry6 = strQry1 & " UNION " & strQry2 & " UNION " & strQry3 & ""
        End If

        If Val(P_Jrn) > 0 Then
            strQry6 = strQry6 & " UNION " & strQry4 & " UNION " & strQry5 & ""
        End If

        RsTemp = Nothing
        RsTemp = New ADODB.Recordset
        RsTemp.Open(strQry6 & "  Order By duedate,Sdate,Sno", cn, 3)

        cntr = RsTemp.RecordCount

        If cntr > 0 Then
            SrNo = Val(SrNo) + 1

            TotGross = 0
            SkGross3 = 0
            TotGST = 0
            mmsctr = 0

            rctr = RsTemp.RecordCount

            Do While Not RsTemp.EOF
                If letterformat = 0 Then
                    msctr = RsTemp.AbsolutePosition 'current record of data
                    msctrr = msctr
                    process = "Purchase Outstanding In Period Wise " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    If Val(msctrr) = 1 Then
                        pctr = pmsSetProcess("Please Wait !!! Preparing Report.....", process)
                    Else
                        If pmsProcessStatus(pctr, "") Then
                            RsTemp.Close() : cn.Close()
                            Exit Sub
                        End If
                    End If
                    tmpstr = "Gathering Information....."
                End If

                irow = clform.MSHFlexGrid1.Rows
                clform.MSHFlexGrid1.Rows = irow + 1

                clform.MSHFlexGrid1.set_TextMatrix(irow, 0, RsTemp.Fields("Sno").Value)
                clform.MSHFlexGrid1.set_TextMatrix(irow, 1, Format(RsTemp.Fields("Sdate").Value, "dd/MM/yy"))
                clform.MSHFlexGrid1.set_TextMatrix(irow, 2, RsTemp.Fields("Invno").Value)
                If RsTemp.Fields("Invdate").Value.ToString <> "" Then clform.MSHFlexGrid1.set_TextMatrix(irow, 3, Format(RsTemp.Fields("Invdate").Value, "dd/MM/yy"))
                If RsTemp.Fields("duedate").Value.ToString <> "" Then clform.MSHFlexGrid1.set_TextMatrix(irow, 4, Format(RsTemp.Fields("duedate").Value, "dd/MM/yy"))

                '*** Due Days Calculations ***
                DueDays = ""
                InstDueDate = ""
                If Not IsDbNull(RsTemp.Fields("Invdate").Value) = True AndAlso RsTemp.Fields("Invdate").Value.ToString <> "" Then
                    InstDueDate = Format(RsTemp.Fields("Invdate").Value, "dd/MM/yy")
                End If

                If Not IsDbNull(RsTemp.Fields("duedate").Value) = True AndAlso RsTemp.Fields("duedate").Value.ToString <> "" Then
                    InstDueDate = Format(RsTemp.Fields("duedate").Value, "dd/MM/yy")
                End If

                If InstDueDate <> "" Then DueDays = DateDiff("d", Date.ParseExact(InstDueDate, "dd/MM/yy", System.Globalization.CultureInfo.CurrentCulture), Now.Date)
                clform.MSHFlexGrid1.set_TextMatrix(irow, 5, DueDays)

                clform.MSHFlexGrid1.set_TextMatrix(irow, 6, RsTemp.Fields("Company").Value)
                clform.MSHFlexGrid1.set_TextMatrix(irow, 7, Format(RsTemp.Fields("gross").Value, "########0.00"))

                TotGross = Val(TotGross) + Val(clform.MSHFlexGrid1.get_TextMatrix(irow, 7))

                clform.MSHFlexGrid1.set_TextMatrix(irow, 8, Format(RsTemp.Fields("Paid").Value, "########0.00"))
                SkGross3 = Val(SkGross3) + Val(clform.MSHFlexGrid1.get_TextMatrix(irow, 8))

                'Compute Balance
                RGross = Val(clform.MSHFlexGrid1.get_TextMatrix(irow, 7)) - Val(clform.MSHFlexGrid1.get_TextMatrix(irow, 8))
                clform.MSHFlexGrid1.set_TextMatrix(irow, 9, Format(Val(RGross), "########0.00"))

                'Grand Total
                TotGST = Val(TotGST) + Val(clform.MSHFlexGrid1.get_TextMatrix(irow, 9))

                If RsTemp.Fields("remarks").Value.ToString <> "" Then
                    clform.MSHFlexGrid1.set_TextMatrix(irow, 10, RsTemp.Fields("remarks").Value)
                End If

                mmsctr = mmsctr + 1
                RsTemp.MoveNext()
            Loop

            If Not IsNothing(RsTemp) Then
                If RsTemp.State = ADODB.ObjectStateEnum.adStateOpen Then
                    RsTemp.Close() : RsTemp = Nothing
                End If
            End If

        End If

        If Val(mmsctr) > 1 Then
            irow = clform.MSHFlexGrid1.Rows : clform.MSHFlexGrid1.Rows = irow + 1
            irow = clform.MSHFlexGrid1.Rows : clform.MSHFlexGrid1.Rows = irow + 1 : clform.MSHFlexGrid1.Row = irow
            clform.MSHFlexGrid1.col = 6 : clform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            clform.MSHFlexGrid1.set_TextMatrix(irow, 6, " TOTAL :")

            clform.MSHFlexGrid1.Row = irow : clform.MSHFlexGrid1.col = 7 : clform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            clform.MSHFlexGrid1.set_TextMatrix(irow, 7, Format(Val(TotGross), "########0.00"))

            clform.MSHFlexGrid1.Row = irow : clform.MSHFlexGrid1.col = 8 : clform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            clform.MSHFlexGrid1.set_TextMatrix(irow, 8, Format(Val(SkGross3), "########0.00"))

            clform.MSHFlexGrid1.Row = irow : clform.MSHFlexGrid1.col = 9 : clform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            clform.MSHFlexGrid1.set_TextMatrix(irow, 9, Format(Val(TotGST), "########0.00"))
        End If
        '//********************************************************************************************************************

        cn.Close()

        irow = clform.MSHFlexGrid1.Rows : clform.MSHFlexGrid1.Rows = irow + 1

        If clform.MSHFlexGrid1.Rows > 1 Then
            clform.MSHFlexGrid1.FixedRows = 1
            clform.mshflexgrid1.fixedrows = 1
            clform.MSHFlexGrid1.FixedCols = 1
        Else
            clform.MSHFlexGrid1.Rows = clform.MSHFlexGrid1.Rows + 1
            clform.MSHFlexGrid1.FixedRows = 1
            clform.mshflexgrid1.fixedrows = 1
            clform.MSHFlexGrid1.FixedCols = 1
        End If

        WriteUserlog(clform.Text, Mid(clform.Label3.Text, 1, 200), constring, LoginOperator)

        pmsCloseProcess(pctr)


        If cn.State = 1 Then cn.Close()

        clform = Nothing

        Exit Sub
sk1:
        MsgBox(ErrorToString())
        If Not IsNothing(RsTemp) AndAlso RsTemp.State = ADODB.ObjectStateEnum.adStateOpen Then RsTemp.Close()
        If cn.State = 1 Then cn.Close()
        pmsCloseProcess(pctr)

    End Sub

End Class
