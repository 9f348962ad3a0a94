Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports ScrutinyPMS

Partial Public Class ReportEssNet
    Sub RG_InterStateVsIntraState(ByVal myform As Object, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal constring As String, ByVal cdt1 As Date, ByVal cdt2 As Date)
        ' Every failing statement is skipped and the next one runs, so a failed query or grid call
        ' produces no message here.
        On Error Resume Next
        Dim l_errorhandler As New clsPmsErrorLog
        Dim l_Conn As New ADODB.Connection
        l_Conn.Open(constring)
        Dim i, RecordCount As Object
        Dim optr1, optr2, optr3 As String
        Dim Rs, Rs2 As ADODB.Recordset

        Rs = New ADODB.Recordset
        Rs.Open("select statecode from company where (((company.statecode)<>'0')) AND company.statecode<>'' AND (((IsNull([company].[STATECODE]))=False))", l_Conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        RecordCount = 0
        RecordCount = Rs.RecordCount

        If RecordCount = 0 Then
            MsgBox("StateCode not Defined Of Company")
        Else
            ' Only the first company row is used as the home state.
            Dim cpstat As Object = Rs.Fields("statecode").Value
            Rs.Close()


            Rs.Open("SELECT distinct  taxplan.taxname FROM taxplan INNER JOIN taxplanstructure ON taxplan.account = taxplanstructure.AccountNo where taxplanstructure.gsttype=1", l_Conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' This builds a quoted, comma-separated list with embedded quotes doubled. For
            ' example, names A and O'B give 'A','O''B'. When no gsttype 1 plan exists it holds
            ' '' so the IN lists stay valid.
            Dim intax As Object = ""
            While Rs.EOF = False
                If intax = "" Then
                    intax = "'" & Replace(Rs.Fields("taxname").Value & "", "'", "''") & "'"
                Else
                    intax = intax & ",'" & Replace(Rs.Fields("taxname").Value & "", "'", "''") & "'"
                End If
                Rs.MoveNext()
            End While
            If intax = "" Then intax = "''"
            ' Group 1 is customers in the company's own state billed with a tax from the gsttype 1
            ' list. The saledetail join repeats an invoice once per matching line, but UNION (not
            ' UNION ALL) merges those rows because only invoice-level columns are selected. Any
            ' '#' in P_Dt1/P_Dt2 is stripped before the dates are wrapped as #...# date literals.
            optr1 = "SELECT statemaster.StateName,statemaster.StateCode,'1' as ttp,sale.csno, sale.invno as INVNO, sale.invdate AS INVDATE, sale.gross AS GROSS," & "party.pname AS PARTY, party.address1 AS ADDRESS, party.phone1 AS PHONE, party.bstno AS [GST NO]" & " FROM ((sale LEFT JOIN party ON sale.pcode = party.pcode) left join saledetail on sale.invno=saledetail.invno ) left join statemaster on party.statecode=statemaster.StateCode" & " WHERE party.statecode='" & Replace(cpstat & "", "'", "''") & "' and gross>0 " & "AND party.statecode<>'' AND (((party.statecode)<>'0')) and (((IsNull([party].[STATECODE]))=False)) and saledetail.taxper in (" & intax & ") and sale.invdate between #" & Replace(P_Dt1, "#", "") & "# and #" & Replace(P_Dt2, "#", "") & "# "
            ' Group 2 is customers in another state billed with a tax outside the gsttype 1 list.
            optr2 = "SELECT statemaster.StateName,statemaster.StateCode,'2' as ttp,sale.csno, sale.invno as INVNO, sale.invdate AS INVDATE, sale.gross AS GROSS," & "party.pname AS PARTY, party.address1 AS ADDRESS, party.phone1 AS PHONE, party.bstno AS [GST NO]" & " FROM ((sale LEFT JOIN party ON sale.pcode = party.pcode) left join saledetail on sale.invno=saledetail.invno ) left join statemaster on party.statecode=statemaster.StateCode" & " WHERE party.statecode<>'" & Replace(cpstat & "", "'", "''") & "' and gross>0 " & "AND party.statecode<>'' AND (((party.statecode)<>'0')) and (((IsNull([party].[STATECODE]))=False)) and saledetail.taxper not in (" & intax & ") and sale.invdate between #" & Replace(P_Dt1, "#", "") & "# and #" & Replace(P_Dt2, "#", "") & "# "
            ' Group 3 is customers whose state is '0', empty or null. Empty state columns keep the
            ' column count equal across the UNION.
            optr3 = "SELECT '' AS StateName,'' AS StateCode,'3' as ttp,sale.csno, sale.invno as INVNO, sale.invdate AS INVDATE, sale.gross AS GROSS," & "party.pname AS PARTY, party.address1 AS ADDRESS, party.phone1 AS PHONE, party.bstno AS [GST NO]" & " FROM sale LEFT JOIN party ON sale.pcode = party.pcode" & " WHERE gross>0 AND (party.statecode='0' OR party.statecode='' OR IsNull([party].[STATECODE])=TRUE) and sale.invdate between #" & Replace(P_Dt1, "#", "") & "# and #" & Replace(P_Dt2, "#", "") & "# "
            ' Sorting by ttp first keeps each group contiguous, which the loop relies on to print
            ' one heading per group.
            Dim qrystr As Object = optr1 & " union " & optr2 & " union " & optr3 & " order by ttp,invdate,csno"

            Rs2 = New ADODB.Recordset
            Rs2.Open(qrystr, l_Conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            myform.MSHFlexGrid1.set_Cols(7)
            ' Row 0 is the fixed header and writing starts at row 2, leaving row 1 blank. Rows
            ' grows by one after each written row, so there is always a spare row at i.
            myform.MSHFlexGrid1.Rows = 3
            myform.MSHFlexGrid1.fixedRows = 1
            myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY")
            myform.MSHFlexGrid1.set_TextMatrix(0, 1, "ADDRESS")
            myform.MSHFlexGrid1.set_TextMatrix(0, 2, "STATE NAME")
            myform.MSHFlexGrid1.set_TextMatrix(0, 3, "STATE CODE")
            myform.MSHFlexGrid1.set_TextMatrix(0, 4, "INV NO")
            myform.MSHFlexGrid1.set_TextMatrix(0, 5, "INV DATE")
            myform.MSHFlexGrid1.set_TextMatrix(0, 6, "GROSS")

            i = 2
            Dim typ, typ1 As Object
            Dim ttc As Object

            typ = "" : typ1 = "" : ttc = 0
            While Rs2.EOF = False
                typ = Rs2.Fields("ttp").Value
                If typ <> typ1 Then
                    ' Between groups, a total line appears only for groups of two or more bills.
                    ' The last group gets one below for any nonzero count.
                    If ttc > 1 Then
                        myform.MSHFlexGrid1.Col = 0
                        myform.MSHFlexGrid1.Row = i
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(i, 0, "TOTAL BILL : " & ttc)
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        i = i + 1
                    End If
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.Row = i
                    myform.MSHFlexGrid1.CellBackColor = Drawing.Color.Yellow
                    If Rs2.Fields("ttp").Value = "1" Then
                        myform.MSHFlexGrid1.set_TextMatrix(i, 0, "INTRA STATE TO INTER STATE SALE")
                    Else
                        If Rs2.Fields("ttp").Value = "2" Then
                            myform.MSHFlexGrid1.set_TextMatrix(i, 0, "INTER STATE TO INTRA STATE SALE")
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(i, 0, "BLANK STATE")
                        End If
                    End If
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    i = i + 1
                    ttc = 0
                End If

                typ1 = Rs2.Fields("ttp").Value
                ttc = ttc + 1
                myform.MSHFlexGrid1.set_TextMatrix(i, 0, Rs2.Fields("PARTY").Value)
                myform.MSHFlexGrid1.set_TextMatrix(i, 1, Rs2.Fields("ADDRESS").Value)
                myform.MSHFlexGrid1.set_TextMatrix(i, 2, Rs2.Fields("StateName").Value)
                myform.MSHFlexGrid1.set_TextMatrix(i, 3, Rs2.Fields("StateCode").Value)
                myform.MSHFlexGrid1.set_TextMatrix(i, 4, Rs2.Fields("INVNO").Value)
                myform.MSHFlexGrid1.set_TextMatrix(i, 5, Format(Rs2.Fields("INVDATE").Value, "dd/MM/yy"))
                ' For example, 1234.5 shows as 1234.50, without thousands separators.
                myform.MSHFlexGrid1.set_TextMatrix(i, 6, Format(Rs2.Fields("GROSS").Value, "########0.00"))
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                i = i + 1
                Rs2.MoveNext()
            End While
            If ttc > 0 Then
                myform.MSHFlexGrid1.Col = 0
                myform.MSHFlexGrid1.Row = i
                myform.MSHFlexGrid1.CellFontBold = True

                myform.MSHFlexGrid1.set_TextMatrix(i, 0, "TOTAL BILL : " & ttc)
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                i = i + 1
            End If
            myform.MSHFlexGrid1.set_ColWidth(0, 4000)
            myform.MSHFlexGrid1.set_ColAlignment(0, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

            myform.MSHFlexGrid1.set_ColWidth(1, 3000)
            myform.MSHFlexGrid1.set_ColAlignment(1, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

            myform.MSHFlexGrid1.set_ColWidth(2, 1500)
            myform.MSHFlexGrid1.set_ColWidth(3, 1400)
            myform.MSHFlexGrid1.set_ColAlignment(2, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)

            myform.MSHFlexGrid1.set_ColWidth(5, 1300)
            myform.MSHFlexGrid1.set_ColAlignment(5, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 1)

            myform.MSHFlexGrid1.set_ColWidth(6, 1500)
            ' Alignment 7 right-aligns the amounts; 1 is used to left-align the text columns.
            myform.MSHFlexGrid1.set_ColAlignment(6, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)

            myform.Label3.Font = New Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, System.Drawing.FontStyle.Bold)
            myform.Text = "INTER STATE TO INTRA STATE BILL MISMATCH REPORT"
            myform.Label3.Text = "INTER STATE TO INTRA STATE BILL MISMATCH REPORT FROM " & cdt1 & " TO " & cdt2
            myform.Show()
            ' Only the first 200 characters of the heading are logged.
            WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        End If
        If Rs.State = ADODB.ObjectStateEnum.adStateOpen Then Rs.Close()
        If Not Rs2 Is Nothing Then
            If Rs2.State = ADODB.ObjectStateEnum.adStateOpen Then Rs2.Close()
        End If
        If l_Conn.State = ADODB.ObjectStateEnum.adStateOpen Then l_Conn.Close()

    End Sub

End Class
