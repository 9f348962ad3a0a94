Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet
    ''' <summary>
    ''' Passes True for pmsUseFastMode, which reaches only the pending-order report; the plain
    ''' difference report ignores it.
    ''' </summary>
    Public Function MR_PorderDiffPurchase_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String) As Object
        Return MR_PorderDiffPurchase_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, True)
    End Function
    Public Function MR_PorderDiffPurchase_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal pmsUseFastMode As Boolean = False) As Object
        ' Any failing statement is skipped and the next one runs, so a failed open or query does
        ' not stop the report.
        On Error Resume Next
        Dim er As New clsPmsErrorLog
        Dim dbs As New ADODB.Connection
        dbs.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""
        ' cdt1 and cdt2 are shared with the rest of the class and hold the working range from here
        ' on.
        cdt1 = cddt1 : cdt2 = cddt2

        Dim xselect As String
        Dim xcolwidth As String
        Dim fscaption As String
        Dim fjcolwidth As String
        Dim fjnumformat As String
        Dim pcname As String = Nothing
        Dim pno As String = Nothing
        Dim rs2 As ADODB.Recordset

        If UseReportDateUniv = False Then
            Dim YrStDt As Date
            rs2 = New ADODB.Recordset
            xselect = "SELECT yearfrom, yearto,prefix From company"
            Call rs2.Open(xselect, dbs, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' An unset Date equals #12:00:00 AM#, so this catches a range that was never supplied
            ' and falls back to the company's financial year.
            If (IsDate(cdt1) = False Or cdt1 = "12:00:00 AM") Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                cdt1 = rs2.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs2.Fields("yearto").Value
                cdt1.AddDays(1)
                YrStDt = rs2.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs2.Close()
            ' A result of 5 from the date dialog ends the run and returns Nothing.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                dbs.Close()
                Exit Function
            End If
        Else
            If (IsDate(cdt1) = False Or cdt1 = "12:00:00 AM") Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    dbs.Close()
                    Exit Function
                End If
            End If
        End If

        ' Access date literals between # marks read month first in any locale, so the range is
        ' fixed to MM/dd/yyyy.
        Dim TDateFrom1 As String = Format(cdt1, "MM/dd/yyyy")
        Dim TDateTo1 As String = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1 : cddt2 = cdt2

        Dim t As Integer
        t = 0

        Dim formname2 As String
        Dim xcaption As String
        Dim xnumformat As String
        Dim fcol As String

        xselect = "|SL|Party Wise, SalesMan Wise"
        xcolwidth = "1500"
        xnumformat = "1"
        xcaption = "Select:"
        fcol = "Select Party Wise OR SalesMan Wise"
        Call Sk_LoadCusparty(xselect, 1, "SELECT", "3000", "1", 2, dbs, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, fcol, "", "", False)
        ' A rejected selection jumps to the final Else and returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = False Then
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                dbs.Close()
                Exit Function
            End If
            ' A tick in row 1 (Party Wise) gives t = 0; anything else means salesman-wise, t = 1.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                t = 0
            Else
                t = 1
            End If
            SK_FrmCusparty.Close()
            If t = 1 Then
                ' Salesman mode lists parties that appear as an order's salesperson in the range.
                xselect = "SELECT DISTINCT party.pname, party.pcode FROM party INNER JOIN Companyorder ON party.pcode=Companyorder.salespersonno where Companyorder.date between # " & TDateFrom1 & "# and # " & TDateTo1 & "# ORDER BY party.pname"

            Else
                ' The left joins to product and party1 keep every order row, so every party with
                ' an order in the range is listed.
                xselect = "select distinct party.pname,Party.pcode " & _
                                 "from (((Companyorder left join Companyorderdetail " & _
                                 "on Companyorder.sno=Companyorderdetail.sno)" & _
                                 "left join product on Companyorderdetail.pno1=product.pno1)" & _
                                 "left join party on Companyorder.pcode=party.pcode)" & _
                                 "left join party as party1 on product.company=party1.pcode" & _
                                 " where Companyorder.date between # " & TDateFrom1 & "# and # " & TDateTo1 & " #  " & _
                                 " order by Party.pname"
            End If

            xcolwidth = "3000,800"
            xnumformat = "1,1"
            xcaption = "Party,Pcode"
            formname2 = "select distinct Product.pname as pnme,Product.pno1 from (Companyorder left join Companyorderdetail on Companyorder.sno=Companyorderdetail.sno)left join product on Companyorderdetail.pno1=product.pno1 where Companyorder.date between #" & TDateFrom1 & "# And #" & TDateTo1 & "# order by Product.pname "
            fjcolwidth = "3000,800"
            fjnumformat = "1,1"
            fscaption = "PRODUCT, PNO"

            fcol = "Select [Party/Salesman]/ Product Wise P-Order"

            Call Sk_LoadCusparty(xselect, 0, "SELECT", "3000", "1", 1, dbs, 1, "", "Show Pending Order", formname2, 0, fscaption, fjcolwidth, fjnumformat, 1, dbs, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, True, fcol, "", "", False)
            If SK_FrmCusparty.cbCheckReject.Checked Then
                dbs.Close()
                Exit Function
            End If

            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                dbs.Close()
                Exit Function
            End If
            Dim i As Object
            Dim flag000 As Double
            flag000 = 0
            ' Collects column 3 codes of ticked rows, comma separated. Ticking codes 12 and 40
            ' gives "12,40".
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If pcname = "" Then
                        pcname = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    Else
                        pcname = pcname & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    End If
                    flag000 = 1
                End If
            Next i
            ' With nothing ticked, every listed party is used.
            If flag000 = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If pcname = "" Then
                        pcname = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    Else
                        pcname = pcname & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    End If
                Next i
            End If

            flag000 = 0
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                dbs.Close()
                Exit Function
            End If
            ' Products follow the same rule. An empty product grid leaves pno empty, and the run
            ' stops before any report.
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                    If pno = "" Then
                        pno = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        pno = pno & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                    flag000 = 1
                End If
            Next i
            If flag000 = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If pno = "" Then
                        pno = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        pno = pno & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                Next i
            End If
            Dim currctind As Integer
            currctind = 0
            ' Check1 picks the pending-order report over the plain difference report.
            If SK_FrmCusparty.Check1.Checked = True Then
                currctind = 1
            Else
                currctind = 0
            End If

            SK_FrmCusparty.Close()

            If pno = "" Then
                dbs.Close()
                Exit Function
            End If
            If currctind = 1 Then
                ' DispStack is passed by value, so the caller learns the new depth only through
                ' retval11. DispRecord is an array, so these writes reach the caller's array.
                DispStack = DispStack + 1
                ' Columns 0 to 9 keep the title and every argument of the report call, so the
                ' entry holds what is needed to run the report again.
                DispRecord(DispStack, 0) = "P-Order Vs Purchage Difference(Pending) Report|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = TDateFrom1
                DispRecord(DispStack, 4) = TDateTo1
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = pcname
                DispRecord(DispStack, 8) = pno
                DispRecord(DispStack, 9) = CStr(t)
                MR_PartyPurchasePendingOrder(myform, constring, TDateFrom1, TDateTo1, cdt1, cdt2, pcname, pno, t, pmsUseFastMode)
            Else
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "PURCHASE ORDER Vs PURCHASE DIFFERENCE|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = TDateFrom1
                DispRecord(DispStack, 4) = TDateTo1
                DispRecord(DispStack, 5) = CStr(cdt1)
                DispRecord(DispStack, 6) = CStr(cdt2)
                DispRecord(DispStack, 7) = pcname
                DispRecord(DispStack, 8) = pno
                DispRecord(DispStack, 9) = CStr(t)
                Call MR_PorderDiffPurchase(myform, constring, TDateFrom1, TDateTo1, cdt1, cdt2, pcname, pno, t)
            End If
            ' retval11 is a class field that each run clears and refills. Key "1" holds the stack
            ' depth and key "2" holds the record array.
            retval11.Clear()
            retval11.Add(key:="1", value:=DispStack)
            retval11.Add(key:="2", value:=DispRecord)
            dbs.Close()
            Return retval11
        Else
            dbs.Close()
            Exit Function
        End If
    End Function
End Class
