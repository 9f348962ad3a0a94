Imports System.Data.SqlClient
Imports AxMSHierarchicalFlexGridLib
Imports ADODB
Imports System.Math
Imports System.Text.RegularExpressions


Partial Public Class ReportEssNet
    Function ProductPendingOrderSummary_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' This only forwards to the main routine with fast mode switched on.
        Return ProductPendingOrderSummary_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function
    Function ProductPendingOrderSummary_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False) As Object
        ' With On Error Resume Next any failing statement is skipped and the next one runs. If the
        ' parameter2 query fails, for example, orderbatch stays 0 and the report is never
        ' batch-wise.
        On Error Resume Next
        Dim st As String, st1 As String, Sql As String, New_sno As String, tstr As String, xstr As String
        Dim cn1 As String, cn2 As String, cn3 As String, cn4 As String, cn5 As String, tlansstr As String
        Dim stfilterstr As String, i As Object, Xtn As Long, retrock As Long, RetStr1 As String
        Dim atxstr As String, atxstr1 As String, acn1 As String, acn2 As String, acn3 As String
        Dim acn4 As String, acn5 As String, QryHistory As String
        Dim cnrecd As Long, RetValue As Object, rs1 As ADODB.Recordset, chk_btn As Long, pdtbynameno As Long
        Dim dispst As String, brstr As String, atmp As Integer, Exclindiv As Boolean, pname As String, pcode As String
        Dim orderbatch As Integer, cn6dtl As String
        Dim Fandate As Date, Enddate As Date
        Dim retdailyrun As Integer, Ctno As String, compid As Integer, i3 As Long
        Dim Upperlimit As Date, Lowerlimit As Date, xTran As String, iCheck As Integer, iBatch As Integer
        Dim objErrLog As New clsPmsErrorLog
        Dim cn As ADODB.Connection = New ADODB.Connection
        cn.Open(constring)
        ' The grid and captions are cleared first, so an earlier report is not left on screen if
        ' this one stops early.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.lebel3.text = ""
        myform.text = ""

        Dim cadd As String, cdtstr As String, cdtstr1 As String, cadd1 As String
        Dim rs As New ADODB.Recordset
        Exclindiv = False
        retdailyrun = 1
        cdt1 = cddt1
        cdt2 = cddt2

        ' Without the universal report date, missing dates fall back to the company's year range
        ' before the date dialog runs.
        If UseReportDateUniv = False Then
            Dim rsY As New ADODB.Recordset
            cadd = "SELECT yearfrom, yearto,prefix From company"
            rsY.Open(cadd, cn, ADODB.CursorTypeEnum.adOpenStatic)
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsY.Fields("yearfrom").Value
                cdt1.AddDays(-1)

                cdt2 = rsY.Fields("yearto").Value
                cdt1.AddDays(1)
                Fandate = rsY.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsY.Close()
            retdailyrun = Sk_CallDateDialog(constring, 0)
            ' A return of 5 from the date dialog ends the report without building anything.
            If retdailyrun = 5 Then cn.Close() : Exit Function
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If

        ' These go between # marks in the SQL, where date literals are read month first. The 5th
        ' of March becomes 03/05, never 05/03.
        cn1 = Format(cdt1, "MM'/'dd'/'yyyy")
        cn2 = Format(cdt2, "MM'/'dd'/'yyyy")

        cddt1 = cdt1
        cddt2 = cdt2
        orderbatch = 0

        cadd = "select FieldValue1 from parameter2 where FieldName1=ucase(ltrim(rtrim('SALEORDERBATCH')))"
        rs = Nothing : rs = New ADODB.Recordset : rs.Open(cadd, cn, ADODB.CursorTypeEnum.adOpenStatic)
        If (rs.RecordCount > 0) Then
            orderbatch = rs.Fields("FieldValue1").Value
        End If
        If Not IsNothing(rs) Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
            rs = Nothing
        End If

        cadd = "SELECT groupname,gno from [group] order by groupname"
        cdtstr1 = "4000,1000"
        cdtstr = "GROUP NAME,CODE"
        cn5 = "1,1"

        cn3 = "SELECT pname,pcode from party where accounttype=2"
        acn1 = "4000,1000"
        acn2 = "COMPANY NAME,CODE"
        cn4 = "1,1"

        cadd1 = "Select Group / Company  Wise Report"

        Sk_LoadCusparty(cadd, 0, cdtstr, cdtstr1, cn5, 1, cn, 0, "", "", cn3, 0, acn2, acn1, cn4, 1, cn, "|SL|Order Date,Order Validity Date", 1, "", "3000", "1", 2, cn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, cadd1, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        Else
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cn.Close() : Exit Function
            ' Group names are quoted for the IN list, with embedded quotes doubled, so Tom's
            ' becomes 'Tom''s'.
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If cn6dtl = "" Then
                        cn6dtl = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                    Else
                        cn6dtl = cn6dtl & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                    End If
                    iCheck = 1
                End If
            Next
            ' If no group is ticked, every listed group is taken.
            If iCheck = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If cn6dtl = "" Then
                        cn6dtl = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                    Else
                        cn6dtl = cn6dtl & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                    End If
                Next
            End If

            iCheck = 0
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                    ' Company codes from column 3 are joined without quotes.
                    If acn3 = "" Then
                        acn3 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        acn3 = acn3 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                    iCheck = 1
                End If
            Next
            ' If no company is ticked, every listed company is taken.
            If iCheck = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If acn3 = "" Then
                        acn3 = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        acn3 = acn3 & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If
                Next
            End If
            ' Row 2 is tested after row 1, so ticking both picks the validity date. compid is also
            ' passed to the summary.
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
                compid = 1
            End If
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
                compid = 2
            End If
            SK_FrmCusparty.Close()

            ' compid 1 filters on the order date and compid 2 on the order validity date.
            If compid = 1 Then
                cadd = "select product.pname,product.pno1  from (((orderindetail left join orderin on orderindetail.sno=orderin.sno )left join product on orderindetail.pno1=product.pno1) left join party on orderin.pcode=party.pcode) left join party as p1 on product.company=p1.pcode where groupname in (" & cn6dtl & ")" & " and company in (" & acn3 & ")  and orderin.date between #" & cn1 & "# and #" & cn2 & "#"
            ElseIf compid = 2 Then
                cadd = "select product.pname,product.pno1  from (((orderindetail left join orderin on orderindetail.sno=orderin.sno )left join product on orderindetail.pno1=product.pno1) left join party on orderin.pcode=party.pcode) left join party as p1 on product.company=p1.pcode where groupname in (" & cn6dtl & ")" & " and company in (" & acn3 & ")  and orderin.Validdate between #" & cn1 & "# and #" & cn2 & "#"
            Else
                cn.Close()
                Exit Function
            End If

            cdtstr1 = "4000,1000"
            cdtstr = "PRODUCT NAME,CODE"
            cn5 = "1,1"

            cadd1 = " Select Product / With Batch Wise Report"

            Sk_LoadCusparty(cadd, 0, cdtstr, cdtstr1, cn5, 1, cn, 1, "", "With Batch", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, cadd1, "", "", False)
            If SK_FrmCusparty.cbCheckReject.Checked = True Then cn.Close() : Exit Function

            iBatch = 0
            ' Batch-wise is used only when the "With Batch" box is ticked and SALEORDERBATCH is 1.
            ' Otherwise the tick is ignored.
            If (SK_FrmCusparty.Check1.Checked = True And orderbatch = 1) Then
                iBatch = 1
            Else
                iBatch = 0
            End If

            ' A single row is only the header, so there is nothing to report.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cn.Close() : Exit Function
            iCheck = 0
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If xstr = "" Then
                        xstr = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    Else
                        xstr = xstr & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    End If
                    iCheck = 1
                End If
            Next
            ' If no product is ticked, every listed product code is used.
            If iCheck = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If xstr = "" Then
                        xstr = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    Else
                        xstr = xstr & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                    End If
                Next
            End If

            SK_FrmCusparty.Close()
            ' An empty product list ends here with a message, before anything is pushed on the
            ' history stack.
            If xstr = "" Then
                MsgBox("No Record !!!!! ")
                cn.Close()
                Exit Function
            End If
        End If

        ' DispStack and DispRecord are passed ByVal, so the caller only sees the new stack depth
        ' through retval11. Slot 0 holds the report tag, slots 1 to 8 the values needed to rebuild
        ' it, and slot 8 holds the batch flag.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "SALE REPORT ALL ORDER IN REPORT PENDING ORDER PRODUCT SUMMARY|PMS|" & 6
        DispRecord(DispStack, 1) = xstr
        DispRecord(DispStack, 2) = myform
        DispRecord(DispStack, 3) = constring
        DispRecord(DispStack, 4) = cn1
        DispRecord(DispStack, 5) = cn2
        DispRecord(DispStack, 6) = CStr(cdt1)
        DispRecord(DispStack, 7) = CStr(cdt2)
        DispRecord(DispStack, 8) = CStr(iBatch)

        ProductPendingOrderSummary(xstr, myform, constring, cn1, cn2, cdt1, cdt2, iBatch, LoginOperator, RptMenuPath, RptLegend, letterformat, compid, pmsUseFastMode)
        ' The return value holds key "1" for the new stack depth and key "2" for the record array.
        ' Keys are re-added after Clear, so old entries never clash.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()
        Return retval11

    End Function

End Class
