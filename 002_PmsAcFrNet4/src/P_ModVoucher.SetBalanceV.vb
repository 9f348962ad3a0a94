Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Partial Module P_ModVoucher


    Public Function SetBalanceV(ByRef frmVhr As Form7JK)
        On Error Resume Next
        ' Seek on Mytable3 searches this index, so it must be set before the loop.
        Mytable3.Index = "party2"
        Dim drx As Object = 0
        Dim CrX As Object = 0
        Dim Balx As Object = 0
        Dim tdrx As Object = 0
        Dim tcrx As Object = 0
        Dim Currow As Object
        Dim ccode As Object
        Dim partyname As Object
        Dim MyTempRs As Object
        Dim partycode As Object
        Dim otherpartyflag As Object
        otherpartyflag = 0
        Currow = frmVhr.MSHFlexGrid1.Row
        ccode = LTrim(RTrim(UCase(frmVhr.Combo3.Text)))
        Dim counter3 As Object
        For counter3 = 0 To frmVhr.MSHFlexGrid1.Rows - 1
            ' Val returns 0 for blank or non-numeric cells, so those rows add nothing to the
            ' totals.
            drx = Val(frmVhr.MSHFlexGrid1.TextMatrix(counter3, 2))
            CrX = Val(frmVhr.MSHFlexGrid1.TextMatrix(counter3, 3))
            partyname = frmVhr.MSHFlexGrid1.TextMatrix(counter3, 1)
            Mytable3.Seek("=", partyname)
            If Not Mytable3.NoMatch Then
                partycode = Mytable3.Fields("pcode").Value
                MyTempRs = Db.OpenRecordset("select party.* from party where accounttype in (select groupaccount.groupaccno from groupaccount where ((groupaccno = 16 or groupunder = 16) or (groupaccno = 17 or groupunder = 17))) and pcode = " & LTrim(RTrim(Str(partycode))), Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                If MyTempRs.RecordCount > 0 Then
                    otherpartyflag = 1
                End If
                MyTempRs.Close()
            End If
            tdrx = tdrx + drx
            ' tdrx is the net of debits minus credits; Balx and tcrx keep the separate debit and
            ' credit totals shown below.
            tdrx = tdrx - CrX
            Balx = Balx + drx
            tcrx = tcrx + CrX
            drx = 0
            CrX = 0
        Next
        If Math.Round(CDbl(tdrx), 2) <> 0 Then
            If ccode = "DR" Then 'DR
                ' A DR side is filled only when credits exceed debits. For example, debits of 100
                ' and credits of 150 give -50, so Text4 shows "50.00".
                If tdrx <= 0 Then
                    frmVhr.Text4.Text = VB6.Format((tdrx * -1), "#########0.00")
                End If
                frmVhr.Command4.Enabled = True
            ElseIf ccode = "CR" Then 'CR
                ' A CR side is filled only when debits exceed credits, with the positive
                ' difference.
                If tdrx > 0 Then
                    frmVhr.Text5.Text = VB6.Format(tdrx, "#########0.00")
                End If
                frmVhr.Command4.Enabled = True
            End If
        End If
        frmVhr.Text6.Text = VB6.Format(Balx, "#########0.00")
        frmVhr.Text8.Text = VB6.Format(tcrx, "#########0.00")
        ' An empty or all-zero grid leaves both totals at 0, which keeps saving disabled.
        If Math.Round(CDbl(Balx), 2) = Math.Round(CDbl(tcrx), 2) And Balx > 0 Then
            frmVhr.Command1.Enabled = True
            frmVhr.Command3.Enabled = True
        Else
            frmVhr.Command1.Enabled = False
            frmVhr.Command3.Enabled = False
        End If

    End Function
End Module
