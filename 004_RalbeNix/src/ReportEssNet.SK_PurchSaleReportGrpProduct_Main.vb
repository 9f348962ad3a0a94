Partial Public Class ReportEssNet
#Region "SK_PurchSaleReportGrpProduct_Main"
    ''' <summary>
    ''' Asks for purchase or sale, then for groups and a date basis, pushes a history record and
    ''' opens the group report. On success it returns retval11. Every early exit returns Nothing.
    ''' </summary>
    Public Function SK_PurchSaleReportGrpProduct_Main(ByVal myform As Object, ByVal constring As String, _
                                ByVal UseReportDateUniv As Object, _
                                ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, _
                                ByVal LoginOperator As String,
                                Optional ByVal RptMenuPath As String = "", _
                 Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next
        Dim objPmsError As New clsPmsErrorLog
        Dim mcn1 As New ADODB.Connection
        mcn1.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = "" : myform.Text = ""
        Dim SK_SQL As String
        cdt1 = cddt1 : cdt2 = cddt2
        Dim Sk_Str11 As String
        Dim chkdate As Date
        Dim Sk_Cnt, Sk_tmp, Sk_tmp1 As Integer
        If UseReportDateUniv = False Then
            Dim rs1 As New ADODB.Recordset
            Dim SqlStr1 As String
            SqlStr1 = "SELECT yearfrom, yearto,prefix From company"
            rs1.Open(SqlStr1, mcn1, ADODB.CursorTypeEnum.adOpenStatic)

            ' Comparing a Date with "12:00:00 AM" matches the unset default Date, so a missing
            ' date falls back to the company's year range.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs1.Fields("yearto").Value
                cdt1.AddDays(1)
                ' chkdate is set only on this path. Otherwise it keeps the default Date, and that
                ' value is stored at column 11.
                chkdate = rs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1 : cdt2 = cddt2
            End If
            rs1.Close()

            ' A dialog result of 5 ends the report without any output.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                mcn1.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    mcn1.Close()
                    Exit Function
                End If
            End If
        End If

        Dim SKstr1, SKstr2, SK_SQL1, wherestr, SKstr3, SKstr5, headtitle As String
        Dim SKstr6 As String
        Dim SKstr7, SKstr8, SKstr9, SKstr10, dlgtitle As String
        Dim entrygrp As String
        Dim sgrp As String
        Dim frmdate, todate As String

        frmdate = "" : todate = ""
        ' These go between # marks in the SQL, which reads the date as month first. With dd/MM,
        ' any day up to 12 would swap with the month.
        frmdate = Format(cdt1, "MM/dd/yyyy")
        todate = Format(cdt2, "MM/dd/yyyy")

        '1
        cddt1 = cdt1 : cddt2 = cdt2
        SK_SQL = "|SL|PURCHASE, SALE"
        SKstr1 = "Select type" : SKstr2 = "2000" : SKstr3 = "1"
        dlgtitle = "Select Purchase OR Sale Wise Report"
        Call SK_LoadCusparty(SK_SQL, 1, SKstr1, SKstr2, SKstr3, 2, mcn1, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, dlgtitle, "", "", False)
        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
            mcn1.Close()
            Exit Function
        Else
            ' Row 1 wins if both rows are ticked. If neither is ticked, sgrp stays empty and the
            ' later Else branches take the sale path.
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                sgrp = "Purchase"
            ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                sgrp = "Sale"
            End If
            Sk_ModCusparty.SK_FrmCusparty.Close()
            '2
            If sgrp = "Purchase" Then
                SK_SQL = "|SL|PURCHASE, TRANSFERIN"
                SKstr7 = "|SL|ENTRY DATE WISE, INVOICE DATE WISE" : SKstr8 = "DATE FILTER" : SKstr9 = "3000" : SKstr10 = "1"
                ' A group is listed if any of its purchases falls in range by entry date or by
                ' invoice date. A non-date invoice date falls back to the entry date. Transfers-in
                ' match on Sdate only, and UNION drops duplicate group names.
                SK_SQL1 = "Select Distinct Product.Groupname As Grp From Product ,Purchasedetail,Purchase Where Purchase.Sno = Purchasedetail.Sno And Purchasedetail.Pno1 = Product.pno1 And (Purchase.Sdate between #" & frmdate & "# And #" & todate & "# Or IIf(IsDate(Purchase.Invdate), Purchase.Invdate, Purchase.Sdate) between #" & frmdate & "# And #" & todate & "#)  Union Select Distinct Product.Groupname As Grp From Product ,transferIndetail,transferIn Where transferIn.Sno = transferIndetail.Sno And transferIndetail.Pno1 = Product.pno1 And transferIn.Sdate between #" & frmdate & "# And #" & todate & "#"
            Else
                SK_SQL = "|SL|SALE, TRANSFEROUT"
                SK_SQL1 = "Select Distinct Product.Groupname As Grp From Product ,Saledetail,Sale Where Sale.Invno = Saledetail.Invno And Saledetail.Pno1 = Product.pno1 And Sale.Invdate between #" & frmdate & "# And #" & todate & "#  Union Select Distinct Product.Groupname As Grp From Product ,transferoutdetail,transferout Where transferout.Invno = transferoutdetail.Invno And transferoutdetail.Pno1 = Product.pno1 And transferout.Invdate between #" & frmdate & "# And #" & todate & "#"
            End If
            SKstr1 = "Select type" : SKstr2 = "3000" : SKstr3 = "1"

            SKstr5 = "SELECT GROUP"
            dlgtitle = "Select Invoice Type Group Wise Report "
            If sgrp = "Purchase" Then
                ' Only purchases pass the entry/invoice date filter, so MSHFlexGrid3 is read only
                ' on the purchase path.
                Call SK_LoadCusparty(SK_SQL, 1, SKstr1, SKstr2, SKstr3, 1, mcn1, 0, "", "", SK_SQL1, 0, wherestr, SKstr2, SKstr3, 1, mcn1, SKstr7, 1, SKstr8, SKstr9, SKstr10, 2, mcn1, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, dlgtitle, "", "", False)
            Else
                Call SK_LoadCusparty(SK_SQL, 1, SKstr1, SKstr2, SKstr3, 1, mcn1, 0, "", "", SK_SQL1, 0, wherestr, SKstr2, SKstr3, 1, mcn1, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, dlgtitle, "", "", False)
            End If

            If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
                mcn1.Close()
                Exit Function
            End If
            ' One row means only the header row, so there are no groups to pick.
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then mcn1.Close() : Exit Function
            Dim Sk_Fdt As Date = cdt1
            entrygrp = "ENTRY"
            If sgrp = "Purchase" Then
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.Rows > 1 Then
                    ' Row 2 of the date filter is INVOICE DATE WISE. No tick or row 1 keeps ENTRY.
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
                        entrygrp = "INVOICE"
                    End If
                End If

                ' And binds tighter than Or. Both rows ticked and no row ticked both give the
                ' combined report.
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Or Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0 Then
                    headtitle = "PBoth"
                    myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
                    Sk_Str11 = "Purchase And TransferIn Detail From : " & Format(Sk_Fdt, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    headtitle = "Purchase"
                    myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
                    Sk_Str11 = "Purchase Detail From : " & Format(Sk_Fdt, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
                    Sk_Str11 = "TransferIn Detail From : " & Format(Sk_Fdt, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                    headtitle = "TransferIn"
                End If
            Else
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Or Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0 Then
                    headtitle = "SBoth"

                    myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
                    Sk_Str11 = "Sale And TransferOut Detail From : " & Format(Sk_Fdt, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    headtitle = "Sale"
                    myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
                    Sk_Str11 = "Sale Detail From : " & Format(Sk_Fdt, "dd/MM/yy") & " TO " & Format(cdt2, "dd/MM/yy")
                ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
                    Sk_Str11 = "TransferOut Detail From : " & Format(Sk_Fdt, "dd/MM/yy") & " TO " & Format(cdt2, "dd/MM/yy")
                    headtitle = "TransferOut"
                End If
            End If


#Region "Over Selection"
            Sk_Cnt = 0
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                mcn1.Close()
                Exit Function
            Else
                ' Builds a quoted, comma-separated list from column 2 of the ticked rows. For
                ' example, ticked groups A and B give 'A','B'.
                For Sk_tmp1 = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(Sk_tmp1, 1) = 1 Then
                        If SKstr6 = "" Then
                            SKstr6 = "'" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(Sk_tmp1, 2), "'", "''") & "'"
                        Else
                            SKstr6 = SKstr6 & "," & "'" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(Sk_tmp1, 2), "'", "''") & "'"
                        End If
                        Sk_tmp = Sk_tmp + 1
                        Sk_Cnt = Sk_Cnt + 1
                    End If
                Next
                ' No tick at all means every listed group is used.
                If Sk_Cnt = 0 Then
                    For Sk_tmp1 = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If SKstr6 = "" Then
                            SKstr6 = "'" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(Sk_tmp1, 2), "'", "''") & "'"
                        Else
                            SKstr6 = SKstr6 & "," & "'" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(Sk_tmp1, 2), "'", "''") & "'"
                        End If
                        Sk_tmp = Sk_tmp + 1
                    Next
                End If
                If SKstr6 = "" Then mcn1.Close() : Exit Function
            End If
#End Region

            ' DispRecord is an array, so these writes reach the caller's array even though it is
            ' passed ByVal. The new depth reaches the caller only through key "1" of the returned
            ' dictionary.
            DispStack = DispStack + 1
            ' Columns 2 to 12 hold the same values passed to SK_PurchSaleReportGrpProduct below.
            DispRecord(DispStack, 0) = "SALE PURCHASE REPORT GROUP WISE" & "|" & "PMS" & "|" & CStr(5)
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = frmdate
            DispRecord(DispStack, 4) = todate
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = sgrp
            DispRecord(DispStack, 8) = SKstr6
            DispRecord(DispStack, 9) = headtitle
            DispRecord(DispStack, 10) = Sk_Str11
            DispRecord(DispStack, 11) = CStr(chkdate)
            DispRecord(DispStack, 12) = entrygrp
            ' The record is already written when this exit is taken, but no report runs and
            ' Nothing is returned.
            If SKstr6 = "''" Then
                mcn1.Close()
                Exit Function
            End If
            Call SK_PurchSaleReportGrpProduct(myform, constring, frmdate, todate, cdt1, cdt2, sgrp, SKstr6, headtitle, Sk_Str11, chkdate, LoginOperator, RptMenuPath, RptLegend, letterformat, entrygrp)

            ' Key "1" holds the stack depth and key "2" holds the record array.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            mcn1.Close()
            SK_PurchSaleReportGrpProduct_Main = retval11
            Exit Function
        End If

    End Function

#End Region

End Class
