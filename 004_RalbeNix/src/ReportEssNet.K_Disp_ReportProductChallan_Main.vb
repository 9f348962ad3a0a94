Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class ReportEssNet



    ''' <summary>
    ''' Asks for the period, the challan type and the suppliers, then shows the report and pushes it
    ''' onto DispStack/DispRecord. It returns retval11 only on success and Nothing on every early
    ''' exit.
    ''' </summary>
    Function K_Disp_ReportProductChallan_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next


        Dim errLog As New clsPmsErrorLog


        Dim conn1 As New ADODB.Connection
        Dim mysql As String
        Dim mitem As ADODB.Recordset
        Dim mfyear As String
        Dim mtyear As String
        Dim loopvar As Object
        Dim myrno As Integer
        Dim prefix As Date
        Dim DispSel As String
        conn1.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        conn1.Open(constring)


        myform.Label3.Text = ""
        myform.Text = ""


        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            mitem = New ADODB.Recordset

            mysql = "SELECT yearfrom, yearto,prefix From company"
            mitem.Open(mysql, conn1, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            ' Under Option Strict Off the string converts to the default Date, so an unset date
            ' matches here and the company's financial year is used instead.
            If (Not IsDate(cdt1)) Or (cdt1 = "12:00:00 AM") Or (Not IsDate(cdt2)) Or (cdt2 = "12:00:00 AM") Then
                cdt1 = mitem("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = mitem("yearto").Value
                cdt1.AddDays(1)
                prefix = mitem.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2

            End If


            mitem.Close()

            Dim x As Integer
            x = Sk_CallDateDialog(constring, 0)
            ' A dialog result of 5 ends the call without a report.
            If x = 5 Then
                conn1.Close()
                Exit Function
            End If
        Else
            If (Not IsDate(cdt1)) Or (cdt1 = "12:00:00 AM") Or (Not IsDate(cdt2)) Or (cdt2 = "12:00:00 AM") Then
                Dim x As Integer
                x = Sk_CallDateDialog(constring, 0)
                If x = 5 Then
                    conn1.Close()
                    Exit Function
                End If
            End If
        End If

        ' Jet date literals between # signs read month first, e.g. 1 April 2023 becomes
        ' "04/01/2023".
        mfyear = Format(cdt1, "MM/dd/yyyy")
        mtyear = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2


        Dim DispAll As String
        Dim DispSelType As String
        Dim DispSelType2 As String
        Dim DispSelType3 As String


        Dim DispFields As String
        Dim DispSql As String
        Dim DispFormat As String
        Dim DispHead As String
        Dim DispTitles As String


        Dim selection As Integer
        Dim MSelectionString As String
        Dim retval As Integer


        'For Challan Register
        DispAll = "|SL|Pending, All"
        DispSelType = "Select type"
        DispSelType2 = "2000"
        DispSelType3 = "1"
        retval = 2
        selection = 1


        ' UNION merges suppliers from purchases and transfers in the period, so a supplier in both
        ' appears once.
        DispSql = "SELECT DISTINCT party.pname AS PNAME, party.pcode AS PCODE FROM party RIGHT JOIN PURCHASE ON PURCHASE.pcode=party.pcode WHERE  PURCHASE.SDATE between # " & mfyear & "# and # " & mtyear & "#  UNION SELECT DISTINCT party.pname AS PNAME, party.pcode AS PCODE FROM party RIGHT JOIN TRANSFERIN ON TRANSFERIN.pcode=party.pcode WHERE  transferin.sdate between # " & mfyear & "# and # " & mtyear & "#  ORDER BY PNAME"

        DispTitles = "Party Name, Pcode"
        DispFormat = "4000,2000"


        DispFields = "1"
        MSelectionString = ""

        DispHead = "Select Invoice Type Party Wise"


        Sk_LoadCusparty(DispAll, selection, DispSelType, DispSelType2, DispSelType3, retval, conn1, 0, "", "", DispSql, 0, DispTitles, DispFormat, DispFields, 1, conn1, MSelectionString, 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, DispHead, "", "", False)


        Dim selection5 As Integer
        Dim selection6 As Integer


        ' Rejecting and a grid with only its header row both end without a report.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then


        ElseIf SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Prepation Cancel")


        Else
            ' If neither row is ticked, selection5 stays 0.
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                selection5 = 1
            ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                selection5 = 2
            End If

            myrno = 0

            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                conn1.Close()
                Exit Function
            Else

                ' Builds a comma list of the ticked suppliers' column-3 codes, e.g. "P01,P07".
                For loopvar = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(loopvar, 1) = 1 Then
                        If DispSel = "" Then
                            DispSel = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(loopvar, 3)
                        Else
                            DispSel = DispSel & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(loopvar, 3)

                        End If
                        selection6 = selection6 + 1

                        myrno = myrno + 1
                    End If

                Next
                ' No supplier ticked means every listed supplier is used.
                If myrno = 0 Then
                    For loopvar = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If DispSel = "" Then
                            DispSel = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(loopvar, 3)
                        Else
                            DispSel = DispSel & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(loopvar, 3)

                        End If
                        selection6 = selection6 + 1
                    Next
                End If
            End If
            If DispSel = "" Then
                conn1.Close()
                Exit Function
            Else

            End If
            SK_FrmCusparty.Close()

            ' The stack entry holds the same period, type and supplier list passed to the report
            ' below, so it can be shown again.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Product Wise Purchase Challan / Pending Report|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = mfyear
            DispRecord(DispStack, 4) = mtyear
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(selection5)
            DispRecord(DispStack, 8) = DispSel

            K_Disp_ReportProductChallan(myform, constring, mfyear, mtyear, cdt1, cdt2, selection5, DispSel, LoginOperator, RptMenuPath, RptLegend, letterformat)
            ' retval11 is shared and cleared each call, so it holds only the latest result.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)

            conn1.Close()
            Return (retval11)

        End If

        conn1.Close()
    End Function

End Class
