Partial Public Class ReportEssNet
    Public Function ProfitPartyDateWiseSingle_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failure is skipped and execution goes on, so later steps can run with empty or
        ' default values.
        On Error Resume Next
        Dim cnobj As New clsPmsErrorLog

        Dim cn As New ADODB.Connection

        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.Label3.Text = ""
        myform.Text = ""
        cdt1 = cddt1
        cdt2 = cddt2

        Dim op As Integer
        Dim pname, sdpname, tpname, fstr As String
        Dim tmpTblName As String
        Dim reptype As String
        Dim party As String
        Dim trymargin, trypcodecondn, trypcodecondnacc As String
        Dim party1, partywidth, partywidthtype As String
        Dim reportname As String

        Dim texttot() As String
        Dim pcode As String, i As Object, pcd As Integer
        Dim nooftotrow As Integer
        Dim partytype As String
        Dim repheading As String

        Dim condn As String


        Dim trypcode As String
        Dim trymarginrate As String
        Dim j, k As Integer
        Dim cprefix As String
        Dim retstr As String
        Dim sno, opr, clr As Integer
        Dim uptodate As Date
        Dim tmpTblName1 As String
        Dim cd1, cd2 As String
        Dim partycode, party1code, partycodewhlist, partycodewhlist_alr, code, onclickproccode, pcodes, party1codes As String
        Dim onclickvar, radval, calcmar, retcolcalc, retcolcalcvalue As Integer
        Dim condition, margincondition, margincondition1, margincondition2 As String
        Dim sql, coltot, grtot, repcols() As String
        Dim rsacc As ADODB.Recordset
        Dim Prev, bf As Date
        '------------------
        If UseReportDateUniv = False Then
            Dim rsdate1 As ADODB.Recordset
            rsdate1 = New ADODB.Recordset
            sql = "SELECT yearfrom, yearto,prefix From company"
            rsdate1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenStatic)
            ' A date that is only midnight (the default Date) counts as no date given, so the
            ' company's year range is used.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsdate1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsdate1.Fields("yearto").Value
                cdt1.AddDays(1)
                ' bf is set only here; when dates are passed in, it stays at the default Date and
                ' is still saved and passed on.
                bf = rsdate1.Fields("yearfrom").Value
                cdt1.AddDays(-1)


            Else


                cdt1 = cddt1
                cdt2 = cddt2

            End If


            rsdate1.Close()
            ' Without the universal report date the date dialog is always shown; a return of 5
            ' ends the report.
            If SK_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            ' With the universal report date the dialog appears only when a date is missing.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If SK_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If
        ' MM/dd/yyyy is the order the #...# date literals in the SQL below expect.
        cd1 = Format(CDate(cdt1), "MM/dd/yyyy")
        cd2 = Format(CDate(cdt2), "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        tmpTblName = "|SL|Sale, Transferout"

        reptype = "Select type"
        party = "2000"
        partytype = "1"
        ' UNION drops a party listed under both sale and transferout; accounttype=1 filters only
        ' the transferout part.
        trypcodecondn = "SELECT party.PNAME AS PNAME,party.PCODE AS PCODE " & _
           "FROM party LEFT JOIN sale ON sale.pcode=party.pcode where SALE.invdate between # " & cd1 & "# and # " & cd2 & " # UNION SELECT party.PNAME AS PNAME,party.PCODE AS PCODE FROM party LEFT JOIN transferout ON transferout.pcode=party.pcode where TRANSFEROUT.invdate between # " & cd1 & "# and # " & cd2 & " # AND party.accounttype=1 ORDER BY pname"
        party1 = "Party Name, Pcode"
        partywidth = "4000,1000"
        partywidthtype = "1,1"
        ' Ticked before loading so the margin column starts on; the user's choice is read back as
        ' calcmar.
        SK_FrmCusparty.Check1.Checked = True
        reportname = "Select Invoice Type Party Wise Report"
        SK_LoadCusparty(tmpTblName, 1, reptype, party, partytype, 1, cn, 0, "", "Include Margin Column", trypcodecondn, 0, party1, partywidth, partywidthtype, 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, True, reportname, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked Then
            cn.Close()
            Exit Function
        End If


        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            cn.Close()
            Exit Function
        End If
        ' Both of the first two type rows ticked, or neither, gives pcd 1; only the first gives 2;
        ' only the second gives 3.
        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
            pcd = 1
        Else
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                pcd = 2
                op = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    pcd = 3
                    opr = 1
                End If
            End If
        End If
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            cn.Close()
            Exit Function
        End If
        ' Codes and names are joined in the same row order, so the nth code matches the nth name.
        For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                If pcode = "" Then
                    pcode = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                Else
                    pcode = pcode & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                End If
                If pname = "" Then
                    pname = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2)
                Else
                    pname = pname & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2)
                End If

                clr = clr + 1
                nooftotrow = nooftotrow + 1
            End If
        Next i
        ' When no party is ticked, every listed party is used.
        If nooftotrow = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If pcode = "" Then
                    pcode = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                Else
                    pcode = pcode & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                End If
                If pname = "" Then
                    pname = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2)
                Else
                    pname = pname & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2)
                End If

                clr = clr + 1

            Next i
        End If


        If SK_FrmCusparty.Check1.Checked = True Then
            calcmar = 1
        Else
            calcmar = 0
        End If

        If pcode = "" Then
            MsgBox("No Data In Selected Period")
            cn.Close()
        Else
            ' The next stack row is filled in slots 0 to 11, so DispRecord needs at least 12
            ' columns and a row at the new index.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Party Date Wise Profit Analysis|PMS|" & CStr(5)

            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = cd1
            DispRecord(DispStack, 4) = cd2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(pcd)
            DispRecord(DispStack, 8) = pcode
            DispRecord(DispStack, 9) = pname
            DispRecord(DispStack, 10) = CStr(calcmar)
            DispRecord(DispStack, 11) = CStr(bf)
            ProfitPartyDateWiseSingle(myform, constring, cd1, cd2, cdt1, cdt2, pcd, pcode, pname, calcmar, bf, LoginOperator, RptMenuPath, RptLegend, letterformat)

            ' DispStack is passed ByVal, so the caller gets the new stack position only through
            ' this dictionary.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            cn.Close()
            Return retval11
        End If


    End Function

End Class
