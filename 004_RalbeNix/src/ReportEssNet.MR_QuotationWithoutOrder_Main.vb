Imports ADODB
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Runs two selection dialogs (groups and godowns, then products, parties and an order-type
    ''' option), adds the choices to the report history and runs the report. Returns retval11, with
    ''' key "1" the new stack depth and "2" the history array. Any early exit returns Nothing.
    ''' </summary>
    Public Function MR_QuotationWithoutOrder_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0) As Object
        ' Any statement that raises an error is skipped and execution goes on with the next line,
        ' so a failed query or a missing grid row does not stop the function.
        On Error Resume Next
        Dim i, pcname, pccode, groupnameList, GodownNoList, GodownnameList, grnameList, GrpNoList, grpList, pcodeList, TickScope, Source As Object

        Dim oPr As New clsPmsErrorLog
        Dim dbConn As New ADODB.Connection

        dbConn.Open(constring)

        ' The grid and captions are cleared first, so an early exit leaves a blank form rather
        ' than the previous report.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.Label3.Text = ""
        myform.Text = ""

        Dim strfield1, strfield2, strfield3, strfield4 As String
        Dim grpcount, j As Integer
        Dim Source1 As ADODB.Recordset
        Dim Source2 As ADODB.Recordset

        Source1 = New ADODB.Recordset
        Source2 = New ADODB.Recordset
        Dim ColNo As Object
        cdt1 = cddt1
        cdt2 = cddt2

        If Not (UseReportDateUniv) Then

            Dim srsource As ADODB.Recordset
            Dim dtl As Date
            Dim StrSql As String

            srsource = New ADODB.Recordset
            StrSql = "SELECT yearfrom, yearto,prefix From company"
            srsource.Open(StrSql, dbConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' A date that is not a date, or equals the bare midnight value, counts as not
            ' supplied, and the company's financial year bounds are used instead.
            If Not (IsDate(cdt1) = True) Or cdt1 = "12:00:00 AM" Or Not (IsDate(cdt2) = True) Or cdt2 = "12:00:00 AM" Then
                cdt1 = srsource.Fields("yearfrom").Value
                cdt1.AddDays(-1)

                cdt2 = srsource.Fields("yearto").Value
                cdt1.AddDays(1)


                dtl = srsource.Fields("yearfrom").Value
                cdt1.AddDays(-1)

            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            srsource.Close()

            ' A dialog result of 5 ends the report with no output.
            If Sk_CallDateDialog(constring, 0) = 5 Then dbConn.Close() : Exit Function
        Else
            'Checks if both dates are passed from other reports
            If Not (IsDate(cdt1) = True) Or cdt1 = "12:00:00 AM" Or Not (IsDate(cdt2) = True) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then dbConn.Close() : Exit Function
            End If

        End If

        Dim f1dt, f2dt As String
        ' Month-first text is needed because these strings go into #...# date literals in the
        ' party query.
        f1dt = Format(cdt1, "MM\/dd\/yyyy")
        f2dt = Format(cdt2, "MM\/dd\/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Source2 = Nothing
        Source2 = New ADODB.Recordset
        ' ColNo holds the godown count. Zero hides the godown grid in the first dialog and skips
        ' the godown filter later.
        Source2.Open("select GodownName,GodownNo from Godown ORDER BY GodownName", dbConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Source2.RecordCount > 0 Then
            ColNo = 0
            ColNo = Source2.RecordCount
        Else
            ColNo = 0
        End If
        If Source2.State = 1 Then Source2.Close()

        strfield1 = "Select distinct [group].groupname,[group].gno from Product left join [group] on product.groupname=[group].groupname  order by [group].groupname"

        strfield2 = "Group,No."
        strfield3 = "3000,800"

        Dim strfield4A, strfield5A, strfield6A As String
        strfield4A = "select GodownName,GodownNo from Godown ORDER BY GodownName"
        strfield5A = "Godown,No"
        strfield6A = "3000,800"

        Dim strfield4B, strfield5B, strfield6B, strfield7A, strfield7B As String

        Dim newGridItemsStr, newColFormat As String
        Dim newwIdthsInTwips As String

        newGridItemsStr = "Select Group "
        newwIdthsInTwips = "1,1"
        newColFormat = "1,1"
        SK_FrmCusparty.Text1.MaxLength = 5
        If Val(ColNo) > 0 Then
            Sk_LoadCusparty(strfield1, 0, strfield2, strfield3, newColFormat, 1, dbConn, 0, "", "", strfield4A, 0, strfield5A, strfield6A, newwIdthsInTwips, 1, dbConn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
        Else
            Sk_LoadCusparty(strfield1, 0, strfield2, strfield3, newColFormat, 1, dbConn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        End If

        ' Rejecting the dialog ends the function with nothing added to the history.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            dbConn.Close()
            Exit Function
        Else

            ' One row is only the header, so there is nothing to choose from.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                dbConn.Close()
                Exit Function
            End If

            ' A tick is a 1 in column 1. Column 3 feeds the caption list, and the quoted column 2
            ' values are matched against product.groupname.
            GroupnameList = ""
            grpcount = 0
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 1) = 1 Then
                    If GroupnameList = "" Then
                        GroupnameList = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                    Else
                        GroupnameList = GroupnameList & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                    End If

                    If GrpNoList = "" Then
                        ' Doubling apostrophes keeps each value inside its SQL literal, e.g. Men's
                        ' becomes 'Men''s'.
                        GrpNoList = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2), "'", "''") & "'"
                    Else
                        GrpNoList = GrpNoList & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2), "'", "''") & "'"
                    End If
                    j = j + 1
                    grpcount = grpcount + 1
                End If
            Next

            ' With nothing ticked, every row is taken, so "no selection" means "all".
            If grpcount = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

                    If GroupnameList = "" Then
                        GroupnameList = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                    Else
                        GroupnameList = GroupnameList & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                    End If

                    If GrpNoList = "" Then
                        GrpNoList = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2), "'", "''") & "'"
                    Else
                        GrpNoList = GrpNoList & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2), "'", "''") & "'"
                    End If
                    j = j + 1
                Next

            End If

            If Val(ColNo) > 0 Then

                ' The quoted column 2 values in GodOwnNoList are matched against
                ' Quotationdetail.godownname.
                GodownnameList = "" : GodOwnNoList = ""
                grpcount = 0
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1) = 1 Then
                        If GodownnameList = "" Then
                            GodownnameList = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                        Else
                            GodownnameList = GodownnameList & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                        End If

                        If GodOwnNoList = "" Then
                            GodOwnNoList = "'" & Replace(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2), "'", "''") & "'"
                        Else
                            GodOwnNoList = GodOwnNoList & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2), "'", "''") & "'"
                        End If
                        j = j + 1
                        grpcount = grpcount + 1
                    End If
                Next

                ' As with groups, no ticked godown means all godowns.
                If grpcount = 0 Then
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                        If GodownnameList = "" Then
                            GodownnameList = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                        Else
                            GodownnameList = GodownnameList & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                        End If

                        If GodOwnNoList = "" Then
                            GodOwnNoList = "'" & Replace(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2), "'", "''") & "'"
                        Else
                            GodOwnNoList = GodOwnNoList & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 2), "'", "''") & "'"
                        End If
                        j = j + 1
                    Next

                End If
            End If
            ' The dialog is closed only after both grids have been read.
            SK_FrmCusparty.Close()

            If GroupnameList = "" Then
                MsgBox("No Group Found!!, Exiting")
                dbConn.Close()
                Exit Function
            End If

            ' grPList collects pno1 of products quoted at the chosen godowns. When godowns exist, an
            ' empty list stops the report below.
            grPList = ""

            If (Val(ColNo) > 0) Then

                ' The WHERE test on Quotationdetail.godownname drops the unmatched rows of the
                ' left join, so only products with quotation lines at the chosen godowns remain.
                strfield1 = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from  (product left join Quotationdetail  on product.pno1=Quotationdetail.pno1)left join godown on Quotationdetail.godownname=godown.godownname where product.groupname in(" & GrpNoList & ") and Quotationdetail.godownname in(" & GodOwnNoList & ")   "
                ' The outer query exists only to apply DISTINCT and the ordering over the inner
                ' result.
                strfield4A = "Select distinct pname,groupname,pno1,noofcase from (" & strfield1 & ") order by pname"

                Source2 = Nothing
                Source2 = New ADODB.Recordset
                Source2.Open(strfield4A, dbConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Source2.State = 1 Then
                    If Source2.RecordCount > 0 Then
                        Do While Not Source2.EOF

                            If grPList = "" Then
                                grPList = CStr(Source2.Fields("pno1").Value)
                            Else
                                ' pno1 values are joined without quotes, so the NOT IN list below
                                ' compares them as numbers.
                                grPList = grPList & "," & CStr(Source2.Fields("pno1").Value)
                            End If

                            Source2.MoveNext()
                        Loop
                    End If
                End If
            End If

            If grPList = "" And Val(ColNo) > 0 Then
                MsgBox("Sorry!, No Transaction Found, Exiting!!")
                dbConn.Close()
                Exit Function
            Else

                If (Val(ColNo) > 0) Then


                    strfield1 = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from  (product left join Quotationdetail  on product.pno1=Quotationdetail.pno1)left join godown on Quotationdetail.godownname=godown.godownname where product.groupname in(" & GrpNoList & ") and Quotationdetail.godownname in(" & GodOwnNoList & ")   "
                    strfield2 = "Select distinct pname,groupname,pno1,noofcase from (" & strfield1 & ") "

                    ' These are the products of the chosen groups that have no quotation line at
                    ' the chosen godowns.
                    strfield3 = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from product where product.groupname in(" & GrpNoList & ") and pno1 not in (" & grPList & ")"

                    ' UNION ALL keeps repeats, and the outer DISTINCT removes them. Together the
                    ' two parts list every product of the chosen groups, quoted ones included.
                    strfield4A = "Select distinct pname,groupname,pno1,noofcase from (" & strfield2 & " union all " & strfield3 & ") order by pname"
                Else

                    strfield4A = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from Product where product.groupname in(" & GrpNoList & ")  order by product.pname "

                End If


                strfield5A = "Product,Group,Pno,NoofCase"
                strfield6A = "3000,2000,800,800"
                strfield4B = "1,1,1,1"


                ' BETWEEN includes both end dates. Only parties with a quotation in the range are
                ' offered.
                strfield1 = " select distinct party.pname,party.pcode from (Quotation left join Quotationdetail on Quotation.invno=Quotationdetail.invno)  left join party on Quotation.pcode=party.pcode where Quotation.invdate between # " & f1dt & "# and # " & f2dt & "# order by" & " " & "party.pname"
                strfield2 = "PARTY,PCODE"
                strfield3 = "2500,1200"
                strfield4 = "1,1"

                ' These are the items of the third grid, where the user picks the order-type
                ' filter.
                strfield5B = "|SL|WITHOUT SRO/MRO,WITHOUT SRO,WITHOUT MRO"
                strfield7A = "Select"
                strfield6B = "2500"
                strfield7B = "1"
                newGridItemsStr = "Select PARTY "

                SK_FrmCusparty.Text1.MaxLength = 5

                Sk_LoadCusparty(strfield4A, 0, strfield5A, strfield6A, strfield4B, 1, dbConn, 0, "", "Show Qty In Upper Limit", strfield1, 0, strfield2, strfield3, strfield4, 1, dbConn, strfield5B, 1, strfield7A, strfield6B, strfield7B, 2, dbConn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

                If SK_FrmCusparty.cbCheckReject.Checked = True Then
                    dbConn.Close()
                    Exit Function
                Else

                    If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                        dbConn.Close()
                        Exit Function
                    End If

                    pcname = ""
                    pccode = ""

                    grpcount = 0
                    ' Columns 4 and 5 of the first grid feed pcname and pccode. Column 2 is quoted
                    ' into pcodeList.
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 1) = 1 Then
                            If pcname = "" Then
                                pcname = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 4)
                            Else
                                pcname = pcname & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 4)
                            End If

                            If pccode = "" Then
                                pccode = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 5)
                            Else
                                pccode = pccode & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 5)
                            End If

                            If pcodeList = "" Then
                                pcodeList = "'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2) & "'"
                            Else
                                pcodeList = pcodeList & ",'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2) & "'"
                            End If

                            j = j + 1
                            grpcount = grpcount + 1
                        End If
                    Next

                    ' No ticked row again means every row.
                    If grpcount = 0 Then
                        For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

                            If pcname = "" Then
                                pcname = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 4)
                            Else
                                pcname = pcname & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 4)
                            End If

                            If pccode = "" Then
                                pccode = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 5)
                            Else
                                pccode = pccode & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 5)
                            End If

                            If pcodeList = "" Then
                                pcodeList = "'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2) & "'"
                            Else
                                pcodeList = pcodeList & ",'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2) & "'"
                            End If

                            j = j + 1
                        Next

                    End If

                    ' An empty pcname means the first grid had no usable values.
                    If pcname = "" Then
                        MsgBox("No Transaction Found!!, Exiting")
                        dbConn.Close()
                        Exit Function
                    End If
                    grnameList = ""
                    grpcount = 0

                    If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                        dbConn.Close()
                        Exit Function
                    End If

                    ' grnameList takes column 3 of the party grid, ticked rows only, or all rows
                    ' when none is ticked.
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1) = 1 Then
                            If grnameList = "" Then
                                grnameList = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                            Else
                                grnameList = grnameList & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                            End If

                            j = j + 1
                            grpcount = grpcount + 1
                        End If
                    Next

                    If grpcount = 0 Then
                        For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                            If grnameList = "" Then
                                grnameList = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                            Else
                                grnameList = grnameList & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                            End If

                            j = j + 1
                        Next

                    End If

                    If grnameList = "" Then
                        MsgBox("No Party Found!!, Exiting")
                        dbConn.Close()
                        Exit Function
                    End If


                    ' Source is set by the first ticked of rows 1 to 3 in the third grid, and is 1
                    ' when none is ticked.
                    Source = 1
                    If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
                        Source = 1
                    Else
                        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Then
                            Source = 2
                        Else
                            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(3, 1) = 1 Then
                                Source = 3
                            Else
                                Source = 1
                            End If
                        End If
                    End If

                    TickScope = 1
                    Dim TFrom As Boolean = False

                    ' TFrom carries the state of Check1 into the report and the history record.
                    If SK_FrmCusparty.Check1.Checked = True Then
                        TFrom = True
                    Else
                        TFrom = False
                    End If


                    SK_FrmCusparty.Close()

                    ' DispStack is passed ByVal, so the new depth reaches the caller only through
                    ' the returned collection. DispRecord is an array, so these writes land in the
                    ' caller's array.
                    DispStack = DispStack + 1
                    ' Slots 1 to 15 hold the same values, in the same order, as the arguments
                    ' passed to MR_QuotationWithoutOrder below. Keep the two in step so the
                    ' history can rerun the report without the dialogs.
                    DispRecord(DispStack, 0) = "Quotation Without Order|PMS|" & 5
                    DispRecord(DispStack, 1) = myform
                    DispRecord(DispStack, 2) = constring
                    DispRecord(DispStack, 3) = f1dt
                    DispRecord(DispStack, 4) = f2dt
                    DispRecord(DispStack, 5) = CStr(cdt1)
                    DispRecord(DispStack, 6) = CStr(cdt2)
                    DispRecord(DispStack, 7) = CStr(pcname)
                    DispRecord(DispStack, 8) = CStr(pcodeList)
                    DispRecord(DispStack, 9) = CStr(pccode)
                    DispRecord(DispStack, 10) = CStr(TFrom)
                    DispRecord(DispStack, 11) = CStr(grnameList)
                    DispRecord(DispStack, 12) = CStr(TickScope)
                    DispRecord(DispStack, 13) = CStr(GodownnameList)
                    DispRecord(DispStack, 14) = CStr(GodOwnNoList)
                    DispRecord(DispStack, 15) = CStr(Source)

                    MR_QuotationWithoutOrder(myform, constring, f1dt, f2dt, cdt1, cdt2, pcname, pcodeList, pccode, TFrom, grnameList, TickScope, GodownnameList, GodOwnNoList, Source, LoginOperator, RptMenuPath, RptLegend, LetterFormat)

                    ' retval11 is shared and reused, so it is cleared before the two entries are
                    ' added.
                    retval11.Clear()
                    retval11.Add("1", DispStack)
                    retval11.Add("2", DispRecord)
                    dbConn.Close()
                    MR_QuotationWithoutOrder_Main = retval11
                    Exit Function

                End If
            End If


        End If

        Exit Function
    End Function

End Class
