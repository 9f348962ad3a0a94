#Const Cnf_BillType = 1
#Const Cnf_AllowEditing = 1

Partial Public Class ReportEssNet

#Region "Replicate Bill Wise Purchase Pending From Myform"

    ''' <summary>
    ''' Returns retval11 only when a report is shown; leaving the date dialog with 5, cancelling, or
    ''' selecting no parties returns nothing. With UseReportDateUniv False, an invalid date or one
    ''' equal to "12:00:00 AM" falls back to the company's yearfrom and yearto. DispRecord needs
    ''' room at row DispStack + 1 and columns 0 to 8.
    ''' </summary>
    Function K_Disp_ReportPur29Challan_Main(ByVal myform As Object, ByVal constring As String, _
                                          ByVal UseReportDateUniv As Boolean, ByVal cddt1 As DateTime, _
                                          ByVal cddt2 As DateTime, _
                                          ByVal DispStack As Object, _
                                          ByVal DispRecord(,) As Object, ByVal LoginOperator As String, _
                                          Optional ByVal RptMenuPath As String = "", _
                                          Optional ByVal RptLegend As String = "", _
                                          Optional ByVal letterformat As Integer = 0)


10:     On Error Resume Next

20:     Dim objerr As New clsPmsErrorLog

30:     Dim cn As New ADODB.Connection

40:     cn.Open(constring)

50:     myform.mshflexgrid1.rows = 0

60:     myform.mshflexgrid1.set_cols(0)
70:     myform.Label3.Text = ""

80:     myform.Text = ""

90:     cdt1 = cddt1


100:     cdt2 = cddt2
        Dim strperiod, strallentry, strallreject, strallout, strallpending, barcodesource As String
        Dim intallentry, intallreject, intcount As Integer
110:     Dim strall, stralltype, strtitle, strsql2, cusparty As String
120:     Dim w, c As Integer
130:     Dim cstrsql, selectedstring, allcustomer As String
        ' rfrmdate and rtodate are month-first strings placed inside # delimiters in the party
        ' query, so changing the format changes which records match.
        Dim strsql, zwidth, rfrmdate, rtodate, zoomwidth, zoomcols As String
        ' Set only when the range falls back to the company's financial year.
        Dim dtfrom As Date
        ' Used only to read yearfrom and yearto from the company table.
        Dim rs As ADODB.Recordset

140:     If UseReportDateUniv = False Then
150:         rs = New ADODB.Recordset
160:         strsql = "SELECT yearfrom, yearto,prefix From company"
170:         rs.Open(strsql, cn, ADODB.CursorTypeEnum.adOpenStatic)

180:         If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
190:             cdt1 = rs.Fields("yearfrom").Value
200:             cdt1.AddDays(-1)
210:             cdt2 = rs.Fields("yearto").Value
220:             cdt1.AddDays(1)
230:             dtfrom = rs.Fields("yearfrom").Value
240:             cdt1.AddDays(-1)
250:         Else
260:             cdt1 = cddt1
270:             cdt2 = cddt2
280:         End If
290:         rs.Close()
300:         If Sk_CallDateDialog(constring) = 5 Then cn.Close() : Exit Function
310:     Else
320:         If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
330:             If Sk_CallDateDialog(constring) = 5 Then cn.Close() : Exit Function
340:         End If
350:     End If

360:     rfrmdate = Format(cdt1, "MM/dd/yyyy")
370:     rtodate = Format(cdt2, "MM/dd/yyyy")

380:     cddt1 = cdt1
390:     cddt2 = cdt2

400:     selectedstring = "|SL|Pending, All"
410:     cstrsql = "Select type"
420:     zoomwidth = "2000"
430:     zoomcols = "1"
440:     cusparty = "Select distinct * from (select distinct(party.pname) as pname, party.pcode as pcode from (party left join challan on challan.pcode=party.pcode) where party.accounttype=2 and challan.sdate between # " & rfrmdate & "# and # " & rtodate & "#  order by party.pname" & vbCrLf & _
                "        UNION SELECT DISTINCT party.pname AS PNAME, party.pcode AS PCODE FROM party RIGHT JOIN PURCHASE ON PURCHASE.pcode=party.pcode WHERE  PURCHASE.SDATE between # " & rfrmdate & "# and # " & rtodate & "#  UNION SELECT DISTINCT party.pname AS PNAME, party.pcode AS PCODE FROM party RIGHT JOIN TRANSFERIN ON TRANSFERIN.pcode=party.pcode WHERE  transferin.sdate between # " & rfrmdate & "# and # " & rtodate & "#  ORDER BY PNAME) as a"

450:     strallreject = "Party Name, Pcode"
460:     zwidth = "4000,2000"
470:     Dim userstr As String
480:     userstr = "Select Invoice Type / Party Wise  "
510:     Sk_LoadCusparty(selectedstring, 1, cstrsql, zoomwidth, zoomcols, 2, cn, 0, , , cusparty, 0, strallreject, zwidth, zoomcols, 1, cn, , , , , , , Nothing, , , , , , , Nothing, , 0, 0, 0, 0, 0, 0, 0, False, userstr)

520:     If Sk_FrmCusparty.cbCheckReject.Checked = True Then
530:     Else
540:         If Sk_FrmCusparty.MSHFlexGrid1.Rows = 1 Then

550:             MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Prepation Cancel")
                cn.Close()
560:             Exit Function
570:         Else
580:             If Sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
590:                 w = 1
600:             Else
610:                 If Sk_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
620:                     w = 2
630:                 End If
640:             End If
650:             c = 0
660:             If Sk_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                    cn.Close()
                    Sk_FrmCusparty.Close()
670:                 Exit Function
680:             End If
                ' Counts the parties ticked in column 1; zero means none were ticked, and then
                ' every listed party code is joined into allcustomer instead.
                Dim czparty As Integer
                ' Row index into MSHFlexGrid2, starting at 1 so row 0 is never read as a party;
                ' column 3 of each row supplies the code joined into allcustomer.
                Dim czxty As Object
690:             For czxty = 1 To Sk_FrmCusparty.MSHFlexGrid2.Rows - 1
700:                 If Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(czxty, 1) = 1 Then
710:                     If allcustomer = "" Then
720:                         allcustomer = Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(czxty, 3)
730:                     Else
740:                         allcustomer = allcustomer & "," & Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(czxty, 3)
750:                     End If
760:                     c = c + 1
770:                     czparty = czparty + 1
780:                 End If
790:             Next
800:             If czparty = 0 Then
810:                 For czxty = 1 To Sk_FrmCusparty.MSHFlexGrid2.Rows - 1
820:                     If allcustomer = "" Then
830:                         allcustomer = Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(czxty, 3)
840:                     Else
850:                         allcustomer = allcustomer & "," & Sk_FrmCusparty.MSHFlexGrid2.get_TextMatrix(czxty, 3)
860:                     End If
870:                     c = c + 1
880:                 Next
890:             End If
900:             If allcustomer = "" Then cn.Close() : Sk_FrmCusparty.Close() : Exit Function
910:             Sk_FrmCusparty.Close()
920:             DispStack = DispStack + 1

930:             DispRecord(DispStack, 0) = "Bill Wise Purchase Challan / Pending Report" & "|PMS|" & CStr(5)
940:             DispRecord(DispStack, 1) = myform
950:             DispRecord(DispStack, 2) = constring
960:             DispRecord(DispStack, 3) = rfrmdate
970:             DispRecord(DispStack, 4) = rtodate
980:             DispRecord(DispStack, 5) = CStr(cdt1)
990:             DispRecord(DispStack, 6) = CStr(cdt2)
1000:             DispRecord(DispStack, 7) = CStr(w)
1010:             DispRecord(DispStack, 8) = allcustomer

1020:             K_Disp_ReportPur29Challan(myform, constring, rfrmdate, rtodate, cdt1, cdt2, w, allcustomer, LoginOperator, RptMenuPath, RptLegend, letterformat)
1030:             retval11.Clear()
1040:             retval11.Add("1", DispStack)
1050:             retval11.Add("2", DispRecord)
1060:             cn.Close()
1070:             Return retval11

1080:         End If
1090:     End If

        cn.Close()
1100:     Exit Function

End Function

#End Region


End Class
