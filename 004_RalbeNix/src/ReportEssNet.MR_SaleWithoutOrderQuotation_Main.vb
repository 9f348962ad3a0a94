Imports ADODB

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Runs the report in two selection steps: groups and godowns, then products, parties and a
    ''' report type. It stores the run in DispRecord and returns retval11, with the new stack top
    ''' under "1" and the record array under "2". Every early exit returns Nothing.
    ''' </summary>
    Public Function MR_SaleWithoutOrderQuotation_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0) As Object
        ' On Error Resume Next skips any failing statement, so a failed query leaves its list
        ' empty and the empty-list checks below end the run with a message.
        On Error Resume Next
        Dim egodownname, groupcode, qq, GroupStr, MyStr, MergeStr, GCode, SaleQry, SaleQry1, OtherProductQry, ProductQry, headername, headerwidth, mqajuh, ProductStr, CaseStr, Str, TmpGodownStr, StartDateCode, colindex As Object
        Dim Err As New clsPmsErrorLog
        Dim cn As New Connection

        '-------------
        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim qu As String
        Dim lcvrcv_nocaption As String
        Dim lcvrcv_nowidth As String
        Dim lcvrcv_nomask As String
        Dim GodownStr As String
        Dim GodownCaption, GodownWidth, GodownMask, GodownSearchColumn As String
        Dim RsPartyqry As String
        Dim TmpStr1, TmpStr2 As String
        Dim recqty As Integer
        Dim gcount As Integer
        Dim FY2D As Date
        Dim rs As New Recordset
        Dim GodownRs As New Recordset
        Dim showallproduct As Boolean

        ' cdt1 and cdt2 are kept outside this method and are what the rest of the run reads; the
        ' incoming cddt1 and cddt2 are overwritten with them at the end.
        cdt1 = cddt1 : cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim Rs1Y1 As New Recordset
            Dim qu1Y1 As String

            qu1Y1 = "SELECT yearfrom, yearto,prefix From company"
            Rs1Y1.Open(qu1Y1, cn, CursorTypeEnum.adOpenStatic)
            ' A date equal to midnight with no date part is the default Date value and counts as
            ' no date given. The company's yearfrom and yearto are then used as the range.
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = Rs1Y1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = Rs1Y1.Fields("yearto").Value
                cdt1.AddDays(1)
                FY2D = Rs1Y1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else

                cdt1 = cddt1
                cdt2 = cddt2
            End If
            Rs1Y1.Close()
            ' A return of 5 from the date dialog ends the run before any connection-dependent
            ' work, returning Nothing.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                GoTo EndGo9
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = CDate("12:00:00 AM") Or IsDate(cdt2) = False Or cdt2 = CDate("12:00:00 AM") Then

                If Sk_CallDateDialog(constring, 0) = 5 Then
                    GoTo EndGo9
                End If
            End If
        End If
        ' Formatted only after the date dialog, so these strings carry whatever cdt1 and cdt2 hold
        ' at this point. The month-first order matches the #...# date literals in the party query.
        TmpStr1 = Format(cdt1, "MM/dd/yyyy")
        TmpStr2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        '---GODOWN DATA LOADING----
        GodownRs = Nothing
        GodownRs = New Recordset
        GodownRs.Open("select GodownName,GodownNo from Godown ORDER BY GodownName", cn, CursorTypeEnum.adOpenStatic)
        ' egodownname holds the number of godowns. Zero means the godown grid is not offered and
        ' the godown lists stay empty.
        If GodownRs.RecordCount > 0 Then
            egodownname = 0
            egodownname = GodownRs.RecordCount
        Else
            egodownname = 0
        End If
        If (GodownRs.State = 1) Then GodownRs.Close()

        '-------------------------

        qu = "Select distinct [group].groupname,[group].gno" + " from Product left join [group] on product.groupname=[group].groupname " + " order by [group].groupname"
        lcvrcv_nocaption = "Group,No."
        lcvrcv_nowidth = "3000,800"
        lcvrcv_nomask = "1,1"
        GodownStr = "select GodownName,GodownNo from Godown ORDER BY GodownName"
        GodownCaption = "Godown,No"
        GodownWidth = "3000,800"
        GodownMask = "1,1"

        RsPartyqry = "Select Group "
        Sk_ModCusparty.SK_FrmCusparty.Text1.MaxLength = 5
        If Val(egodownname) > 0 Then
            Sk_LoadCusparty(qu, 0, lcvrcv_nocaption, lcvrcv_nowidth, lcvrcv_nomask, 1, cn, 0, "", "", GodownStr, 0, GodownCaption, GodownWidth, GodownMask, 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
        Else
            Sk_LoadCusparty(qu, 0, lcvrcv_nocaption, lcvrcv_nowidth, lcvrcv_nomask, 1, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
        End If


        ' A ticked reject box ends the run with no result.
        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
            GoTo EndGo9
        Else
            ' One row means only the header row, so there is nothing to choose from.
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                GoTo EndGo9
            End If
            groupcode = ""
            recqty = 0
            ' In the selection grids, column 1 equal to 1 marks a ticked row. Column 2 is the name
            ' and column 3 is the number. Names are quoted with apostrophes doubled for the SQL IN
            ' list, for example O'Neil becomes 'O''Neil'.
            For qq = 1 To (Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1)
                If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 1) = 1 Then
                    If groupcode = "" Then
                        groupcode = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 3)
                    Else
                        groupcode = groupcode & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 3)
                    End If
                    If GroupStr = "" Then
                        GroupStr = "'" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 2), "'", "''") & "'"
                    Else
                        GroupStr = GroupStr & ",'" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 2), "'", "''") & "'"
                    End If
                    gcount = gcount + 1
                    recqty = recqty + 1
                End If
            Next
            ' When no row is ticked, every row is taken, so an empty choice means all.
            If recqty = 0 Then
                For qq = 1 To (Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1)
                    If groupcode = "" Then
                        groupcode = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 3)
                    Else
                        groupcode = groupcode & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 3)
                    End If
                    If GroupStr = "" Then
                        GroupStr = "'" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 2), "'", "''") & "'"
                    Else
                        GroupStr = GroupStr & ",'" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 2), "'", "''") & "'"
                    End If
                    gcount = gcount + 1
                Next
            End If


            If Val(egodownname) > 0 Then
                MyStr = ""
                MergeStr = ""
                recqty = 0
                ' Same rule for godowns. MyStr gets godown numbers and MergeStr gets quoted godown
                ' names.
                For qq = 1 To (Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1)
                    If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(qq, 1) = 1 Then
                        If MyStr = "" Then
                            MyStr = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(qq, 3)
                        Else
                            MyStr = MyStr & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(qq, 3)
                        End If
                        If MergeStr = "" Then
                            MergeStr = "'" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(qq, 2), "'", "''") & "'"
                        Else
                            MergeStr = MergeStr & ",'" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(qq, 2), "'", "''") & "'"
                        End If
                        gcount = gcount + 1
                        recqty = recqty + 1
                    End If
                Next
                If recqty = 0 Then
                    For qq = 1 To (Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1)
                        If MyStr = "" Then
                            MyStr = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(qq, 3)
                        Else
                            MyStr = MyStr & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(qq, 3)
                        End If
                        If MergeStr = "" Then
                            MergeStr = "'" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(qq, 2), "'", "''") & "'"
                        Else
                            MergeStr = MergeStr & ",'" & Replace(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(qq, 2), "'", "''") & "'"
                        End If
                        gcount = gcount + 1
                    Next
                End If
            End If
        End If


        ' The same dialog form serves both selection steps. It is closed here once the first
        ' step's grids have been read.
        Sk_ModCusparty.SK_FrmCusparty.Close()

        If groupcode = "" Then
            MsgBox("No Group Found!!, Exiting")
            GoTo EndGo9
        End If
        '------------
        GCode = ""
        If Val(egodownname) > 0 Then
            ' The godown filter on saledetail keeps only products that have at least one sale line
            ' in a chosen godown.
            SaleQry = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from " _
            & " (product left join saledetail " _
            & " on product.pno1=saledetail.pno1)left join godown" _
            & " on saledetail.godownname=godown.godownname" _
            & " where product.groupname in(" & GroupStr & ")" _
            & " and saledetail.godownname in(" & MergeStr & ")   "

            ' GCode becomes an unquoted comma list of pno1 values, for example 12,40,57, so pno1
            ' must be numeric.
            GodownStr = "Select distinct pname,groupname,pno1,noofcase from (" & SaleQry & ") order by pname"

            GodownRs = Nothing
            GodownRs = New Recordset
            GodownRs.Open(GodownStr, cn, CursorTypeEnum.adOpenStatic)
            If (GodownRs.State = 1) Then
                If GodownRs.RecordCount > 0 Then
                    Do While GodownRs.EOF = False
                        If GCode = "" Then
                            GCode = CStr(GodownRs.Fields("pno1").Value)
                        Else
                            GCode = GCode & "," & CStr(GodownRs.Fields("pno1").Value)
                        End If
                        GodownRs.MoveNext()
                    Loop
                End If
            End If
        End If
        If Val(egodownname) > 0 AndAlso GCode = "" Then
            MsgBox("Sorry!, No Transaction Found, Exiting!!")
            GoTo EndGo9
        End If
        '---------------------


        If Val(egodownname) > 0 Then
            SaleQry = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from " _
            & " (product left join saledetail " _
            & " on product.pno1=saledetail.pno1)left join godown" _
            & " on saledetail.godownname=godown.godownname" _
            & " where product.groupname in(" & GroupStr & ")" _
            & " and saledetail.godownname in(" & MergeStr & ")   "

            SaleQry1 = "Select distinct pname,groupname,pno1,noofcase from (" & SaleQry & ") "

            OtherProductQry = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from product" _
            & " where product.groupname in(" & GroupStr & ")" _
            & " and pno1 not in (" & GCode & ")"

            ' The sold products plus the group's products not in GCode cover every product in the
            ' chosen groups. DISTINCT and ORDER BY then give one row per product sorted by name.
            ProductQry = "Select distinct pname,groupname,pno1,noofcase from (" & SaleQry1 & " union all " & OtherProductQry & ") order by pname"
        Else
            ProductQry = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from Product" _
           & " where product.groupname in(" & GroupStr & ")  order by product.pname "
        End If

        ' The product grid gets these four columns after the tick column. In the second step,
        ' column 2 is the name, column 4 is pno1 and column 5 is noofcase.
        headername = "Product,Group,Pno,NoofCase"
        headerwidth = "3000,2000,800,800"
        mqajuh = "1,1,1,1"

        '------------------

        qu = " select distinct party.pname,party.pcode from (sale left join saledetail on sale.invno=saledetail.invno) " _
            & " left join party on sale.pcode=party.pcode" _
            & " where sale.invdate between # " & TmpStr1 & "# and # " & TmpStr2 & "#" _
            & " and party.pname<>'' order by party.pname"

        lcvrcv_nocaption = "PARTY,PCODE"
        lcvrcv_nowidth = "2500,1200"
        lcvrcv_nomask = "1,1"
        ' These four captions are the rows of MSHFlexGrid3, and rows 1 to 4 become StartDateCode 1
        ' to 4.
        GodownCaption = "|SL|WITHOUT SRO/MRO/QRO,WITHOUT SRO,WITHOUT MRO,WITHOUT QRO"
        GodownSearchColumn = "Select"
        GodownWidth = "2500"
        GodownMask = "1"

        RsPartyqry = "Select PARTY "
        Sk_ModCusparty.SK_FrmCusparty.Text1.MaxLength = 5
        ' Second step: MSHFlexGrid1 holds products, MSHFlexGrid2 holds parties and MSHFlexGrid3
        ' holds the report type.
        Sk_LoadCusparty(ProductQry, 0, headername, headerwidth, mqajuh, 1, cn, 0, "", "Show Qty In Upper Limit", qu, 0, lcvrcv_nocaption, lcvrcv_nowidth, lcvrcv_nomask, 1, cn, GodownCaption, 1, GodownSearchColumn, GodownWidth, GodownMask, 2, cn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)


        '-------------------
        If Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True Then
            GoTo EndGo9
        End If
        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            GoTo EndGo9
        End If
        ProductStr = ""
        CaseStr = ""
        recqty = 0
        ' ProductStr, CaseStr and Str are built in the same row order, so the nth entry of each
        ' belongs to the same product.
        For qq = 1 To (Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1)
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 1) = 1 Then
                If ProductStr = "" Then
                    ProductStr = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 4)
                Else
                    ProductStr = ProductStr & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 4)
                End If
                If CaseStr = "" Then
                    CaseStr = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 5)
                Else
                    CaseStr = CaseStr & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 5)
                End If
                If Str = "" Then
                    Str = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 2) & "'"
                Else
                    Str = Str & ",'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 2) & "'"
                End If
                gcount = gcount + 1
                recqty = recqty + 1
            End If
        Next
        If recqty = 0 Then
            For qq = 1 To (Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1)
                If ProductStr = "" Then
                    ProductStr = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 4)
                Else
                    ProductStr = ProductStr & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 4)
                End If
                If CaseStr = "" Then
                    CaseStr = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 5)
                Else
                    CaseStr = CaseStr & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 5)
                End If
                If Str = "" Then
                    Str = "'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 2) & "'"
                Else
                    Str = Str & ",'" & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(qq, 2) & "'"
                End If
                gcount = gcount + 1
            Next
        End If

        If ProductStr = "" Then
            MsgBox("No Transaction Found!!, Exiting")
            GoTo EndGo9
        End If
        '-----------------

        TmpGodownStr = ""
        recqty = 0
        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            GoTo EndGo9
        End If
        ' Party column 3 is pcode, so TmpGodownStr is a list of party codes despite its name.
        For qq = 1 To (Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1)
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(qq, 1) = 1 Then
                If TmpGodownStr = "" Then
                    TmpGodownStr = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(qq, 3)
                Else
                    TmpGodownStr = TmpGodownStr & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(qq, 3)
                End If
                gcount = gcount + 1
                recqty = recqty + 1
            End If
        Next
        If recqty = 0 Then
            For qq = 1 To (Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Rows - 1)
                If TmpGodownStr = "" Then
                    TmpGodownStr = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(qq, 3)
                Else
                    TmpGodownStr = TmpGodownStr & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(qq, 3)
                End If
                gcount = gcount + 1
            Next
        End If


        If TmpGodownStr = "" Then
            MsgBox("No Party Found!!, Exiting")
            GoTo EndGo9
        End If

        ' The first ticked type row wins. With none ticked, type 1 is used.
        StartDateCode = 1
        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            StartDateCode = 1
        ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
            StartDateCode = 2
        ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
            StartDateCode = 3
        ElseIf Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid3.TextMatrix(4, 1) = 1 Then
            StartDateCode = 4
        Else
            StartDateCode = 1
        End If

        colindex = 1
        showallproduct = False
        If Sk_ModCusparty.SK_FrmCusparty.Check1.Checked = True Then
            showallproduct = True
        Else
            showallproduct = False
        End If
        Sk_ModCusparty.SK_FrmCusparty.Close()

        ' Each run takes the next row of DispRecord. DispRecord is an array, so it is filled in
        ' place, while the new DispStack goes back only through retval11. Column positions 0 to 14
        ' are fixed and must stay aligned with the code that reads the row back.
        DispStack = DispStack + 1
        ' The label packs the report title, the module tag and the number 5, separated by "|".
        DispRecord(DispStack, 0) = "Sale Without Order And Quotation|PMS|" & CStr(5)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = TmpStr1
        DispRecord(DispStack, 4) = TmpStr2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(ProductStr)
        DispRecord(DispStack, 8) = CStr(Str)
        DispRecord(DispStack, 9) = CStr(CaseStr)
        DispRecord(DispStack, 10) = CStr(showallproduct)
        DispRecord(DispStack, 11) = CStr(TmpGodownStr)
        DispRecord(DispStack, 12) = CStr(colindex)
        DispRecord(DispStack, 13) = CStr(MyStr)
        DispRecord(DispStack, 14) = CStr(MergeStr)

        MR_SaleWithoutOrderQuotation(myform, constring, TmpStr1, TmpStr2, cdt1, cdt2, ProductStr, Str, CaseStr, showallproduct, TmpGodownStr, colindex, MyStr, MergeStr, StartDateCode, LoginOperator, RptMenuPath, RptLegend, LetterFormat)

        ' retval11 is shared and is cleared on every run, so a caller must read it before the next
        ' run.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        cn.Close()
        MR_SaleWithoutOrderQuotation_Main = retval11
        Exit Function

' The cancel and not-found paths arrive here without setting the function value, so they return
' Nothing.
EndGo9:
        cn.Close()

    End Function


End Class
