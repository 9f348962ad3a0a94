Imports System.Data.OleDb
Imports SplitConcatenate
Imports TxtAttp

Partial Public Class ReportEssNet

   Public Function ProfitPartyBillWise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
      ' Any failing statement is skipped and execution continues with the next one, so later steps
      ' may run on partly filled values.
      On Error Resume Next
      Dim error_log As New clsPmsErrorLog
      Dim cn As New ADODB.Connection
      cn.Open(constring)

      myform.mshflexgrid1.rows = 0
      myform.mshflexgrid1.set_cols(0)
      myform.Label3.Text = ""
      myform.Text = ""
      cdt1 = cddt1
      cdt2 = cddt2
      Dim yearfrom As Date
      Dim nparty, aparty As String
      If Not UseReportDateUniv Then
         Dim rsCompany As New ADODB.Recordset
         Dim STRCompany As String

         STRCompany = "SELECT yearfrom, yearto,prefix From company"
         rsCompany.Open(STRCompany, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

         ' A Date that was never set prints as only the midnight time, so it counts as missing.
         ' The company year is then used.
         If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
            cdt1 = rsCompany.Fields("yearfrom").Value
            cdt1.AddDays(-1)
            cdt2 = rsCompany.Fields("yearto").Value
            cdt1.AddDays(1)
            yearfrom = rsCompany.Fields("yearfrom").Value
            cdt1.AddDays(-1)
         Else
            cdt1 = cddt1
            cdt2 = cddt2
         End If
         rsCompany.Close()

         ' A return of 5 ends the report with no output.
         If Sk_CallDateDialog(constring, 0) = 5 Then
            cn.Close()
            Exit Function
         End If
      Else
         If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
            If Sk_CallDateDialog(constring, 0) = 5 Then
               cn.Close()
               Exit Function
            End If
         End If
      End If
      ' The dates are month first for the # date literals in the party query.
      Dim ndate1 As String = Format(cdt1, "MM/dd/yyyy")
      Dim ndate2 As String = Format(cdt2, "MM/dd/yyyy")
      cddt1 = cdt1
      cddt2 = cdt2

      Dim vdstr5 As String = "|SL|Sale, Transferout"
      Dim vcstr5 As String = "Select type"
      Dim vstr5 As String = "2000" ' column width separated by ,
      Dim vstr7 As String = "1"
      Dim vstr2 As String = "SELECT party.PNAME AS PNAME,party.PCODE AS PCODE FROM party LEFT JOIN sale ON sale.pcode=party.pcode where SALE.invdate between # " & ndate1 & "# and # " & ndate2 & " # UNION SELECT party.PNAME AS PNAME,party.PCODE AS PCODE FROM party LEFT JOIN transferout ON transferout.pcode=party.pcode where TRANSFEROUT.invdate between # " & ndate1 & "# and # " & ndate2 & " # AND party.accounttype=1 ORDER BY pname" ' this is sample query 1
      Dim vstr3 As String = "Party Name, Pcode" ' comma separated column names for mshflexgrid2
      Dim vstr0 As String = "4000,1000" ' column width separated by , 
      Dim vstr4 As String = "1,1" ' 1 for text and 0 for number
      Dim vstr6 As String = "Select Invoice Type Party Wise"

      SK_FrmCusparty.Check1.Checked = True
      Sk_LoadCusparty(vdstr5, 1, vcstr5, vstr5, vstr7, 1, cn, 0, "", "Include Margin Column", vstr2, 0, vstr3, vstr0, vstr4, 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, True, vstr6, "", "", False)
      If SK_FrmCusparty.cbCheckReject.Checked = True Then
         cn.Close()
         Exit Function
      End If
      If SK_FrmCusparty.MSHFlexGrid1.Row = -1 Then cn.Close() : Exit Function
      Dim rtype As Integer
      ' Both types ticked or both unticked gives 1. Only row 1 ticked gives 2, and only row 2
      ' ticked gives 3.
      If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
         rtype = 1
      ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
         rtype = 2
      ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
         rtype = 3
      End If
      Dim STARTP, i, X As Integer
      ' A grid with only its header row has nothing to choose from.
      If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then cn.Close() : Exit Function
      ' A 1 in column 1 marks a ticked row. Columns 3 and 2 go into two comma-joined lists in the
      ' same order.
      For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
         If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
            If nparty = "" Then
               nparty = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
            Else
               nparty = nparty & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
            End If

            If aparty = "" Then
               aparty = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2)
            Else
               aparty = aparty & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2)
            End If
            STARTP = STARTP + 1
            X = X + 1
         End If
      Next i
      ' When no party is ticked, every listed party is included.
      If X = 0 Then
         For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If nparty = "" Then
               nparty = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
            Else
               nparty = nparty & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
            End If

            If aparty = "" Then
               aparty = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2)
            Else
               aparty = aparty & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2)
            End If
            STARTP = STARTP + 1
         Next i
      End If

      Dim showall As Integer
      If SK_FrmCusparty.Check1.Checked Then
         showall = 1
      Else
         showall = 0
      End If


      If nparty = "" Then MsgBox("No Data In Selected Period") : cn.Close() : Exit Function
      SK_FrmCusparty.Close()
      ' The choice is pushed as a new entry. DispRecord needs a row at this index and columns 0 to
      ' 11.
      DispStack = DispStack + 1

      ' The entry stores every argument used for the report, so the report can be built again from
      ' the history.
      DispRecord(DispStack, 0) = "Party Bill Wise Profit Analysis|PMS|" & 5
      DispRecord(DispStack, 1) = myform
      DispRecord(DispStack, 2) = constring
      DispRecord(DispStack, 3) = ndate1
      DispRecord(DispStack, 4) = ndate2
      DispRecord(DispStack, 5) = CStr(cdt1)
      DispRecord(DispStack, 6) = CStr(cdt2)
      DispRecord(DispStack, 7) = CStr(rtype)
      DispRecord(DispStack, 8) = nparty
      DispRecord(DispStack, 9) = aparty
      DispRecord(DispStack, 10) = CStr(showall)
      DispRecord(DispStack, 11) = CStr(yearfrom)

      ProfitPartyBillWise(myform, constring, ndate1, ndate2, cdt1, cdt2, rtype, nparty, aparty, showall, yearfrom, LoginOperator, RptMenuPath, RptLegend, letterformat)
      ' retval11 must already exist. DispStack is passed by value, so the caller reads the new
      ' stack depth from key "1" and the record array from key "2".
      retval11.Clear()
      retval11.Add("1", DispStack)
      retval11.Add("2", DispRecord)
      cn.Close()
      Return retval11
   End Function


End Class
