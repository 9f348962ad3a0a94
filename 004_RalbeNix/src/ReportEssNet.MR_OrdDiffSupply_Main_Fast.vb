Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet
    Function MR_OrdDiffSupply_Main_Fast(ByVal myform As System.Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As System.Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String) As Object
        ' Same report with pmsUseFastMode forced to True.
        Return MR_OrdDiffSupply_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, True)
    End Function
    ''' <summary>
    ''' Asks for dates, customers and products, records the selection in DispRecord, then runs the
    ''' report. Returns retval11 on success, otherwise Nothing.
    ''' </summary>
    Function MR_OrdDiffSupply_Main(ByVal myform As System.Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As System.Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal pmsUseFastMode As Boolean = False) As Object

        ' Any failing step is skipped and the next line runs, so later steps may see empty or
        ' default values instead of an error.
        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
        Dim concompany As New ADODB.Connection
        concompany.Open(constring)

        ' The grid is emptied before any dialog, so a run that is abandoned leaves it blank.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0

        myform.label3.text = ""
        myform.text = ""
        cdt1 = cddt1
        cdt2 = cddt2
        '-------------------------------------------------------------------------------------
        Dim cdtfromdate As Date
        Dim strcondition As String
        Dim strconditionpr As String
        Dim rectitle As String
        Dim header As String
        Dim columns As String
        Dim colbreadths As String
        '--------------------------------------------------
        Dim headerpr As String
        Dim colbreadthspr As String
        Dim columnspr As String
        Dim columnsps As Object
        Dim colbreadthsps As Object
        '--------------------------------------------------------
        Dim retval10 As String
        '--------------------------------------------------------------------------------
        If UseReportDateUniv = False Then
            Dim rscompanyint As New ADODB.Recordset
            rscompanyint = Nothing
            rscompanyint = New ADODB.Recordset
            strconditionpr = "SELECT yearfrom, yearto,prefix From company"
            rscompanyint.Open(strconditionpr, concompany, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' A date equal to midnight of the default date counts as not given. Both ends then
            ' come from the first row of company.
            If VB.IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or VB.IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = CType(rscompanyint.Fields("yearfrom").Value, Date)
                cdt1.AddDays(-1)
                cdt2 = CType(rscompanyint.Fields("yearto").Value, Date)
                cdt1.AddDays(+1)
                cdtfromdate = CType(rscompanyint.Fields("yearfrom").Value, Date)

                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            If IsNothing(rscompanyint) = False Then
                If rscompanyint.State = 1 Then
                    rscompanyint.Close()
                    rscompanyint = Nothing
                End If
            End If

            Dim RetStatus As Long = Sk_CallDateDialog(constring, 0)
            ' A status of 5 abandons the report and returns Nothing.
            If RetStatus = 5 Then GoTo sjmp
        Else
            If VB.IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or VB.IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                Dim RetStatus As Long = Sk_CallDateDialog(constring, 0)
                If RetStatus = 5 Then GoTo sjmp
            End If
        End If
        'cDt1, cDt2 sre of type Date 
        Dim StDate As String
        Dim enDate As String
        ' Both queries below put these month-first strings between # date delimiters.
        StDate = Format(cdt1, "MM/dd/yyyy")
        enDate = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        '------------------------------------------------------------------------------------
        '  NOW GETTING THE VALUES OF PARAMETERS SELECTED TO BE PASSED 
        Dim POSTATUS As Object
        POSTATUS = 0
        Dim PSTATUS As String = ""
        strcondition = "select distinct party.pname,Party.pcode " _
                & "from (((orderin left join orderindetail on orderin.sno=orderindetail.sno)" _
                & "left join product on orderindetail.pno1=product.pno1)left join party " _
                & "on orderin.pcode=party.pcode)left join party as party1 on product.company=party1.pcode " _
                & "where orderin.date between # " & StDate & "# and # " _
                & enDate _
                & " #   order by Party.pname"
        columns = "1000,800"
        colbreadths = "1,1"
        header = "Select Party, Pcode"
        strconditionpr = "select distinct Product.pname as pnme,Product.pno1 from " _
                & "(orderin left join orderindetail on orderin.sno=orderindetail.sno)" _
                & "left join product on orderindetail.pno1=product.pno1 " _
                & "where orderin.date between #" & StDate & "# And #" & enDate & "# " _
                & "order by Product.pname "
        columnspr = "3000,800"
        colbreadthspr = "1,1"
        headerpr = "Product,Pno"
        retval10 = "Select [-ve] Qty"
        '-----------------------------------------------------------------------------------
        '       SQLSTRING FOR POSTATUS PARAMETER OF NONFG_CRITERIA
        columnsps = "1000,800"
        colbreadthsps = "1,1"

        rectitle = "Selection For Party Product "
        Dim ParyProduct As String
        Dim PartyPno As String

        '---------------------------------------------------------------------------------------
        Call Sk_LoadCusparty(strcondition, 0, header, "3000", "1", 1, concompany, 0, "", "", strconditionpr, 0, headerpr, columnspr, colbreadthspr, 1, concompany, "Show Pending Qty In [-ve] Also", 1, "", "3000", "1", 1, concompany, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, rectitle, "", "", False)

        ' Rejecting the selection jumps to sjmp, so the function returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then GoTo sjmp
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then

            GoTo sjmp
        End If
        Dim cntr3 As Integer
        cntr3 = 0
        Dim temprw As Object

        ' Column 1 holds 1 for a ticked row and column 3 holds its code. Ticked codes are joined
        ' with commas, e.g. "P01,P07".
        For temprw = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(temprw, 1) = 1 Then

                '   PARTY SELECTION CONCACTENATION 

                If ParyProduct = "" Then
                    ParyProduct = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(temprw, 3)
                Else

                    ParyProduct = ParyProduct + "," + SK_FrmCusparty.MSHFlexGrid1.TextMatrix(temprw, 3)

                End If
                cntr3 = 1
            End If
        Next temprw
        ' When no row is ticked, every listed row is used.
        If cntr3 = 0 Then
            For temprw = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

                If ParyProduct = "" Then
                    ParyProduct = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(temprw, 3)
                Else

                    ParyProduct = ParyProduct + "," + SK_FrmCusparty.MSHFlexGrid1.TextMatrix(temprw, 3)
                End If

            Next temprw
        End If

        cntr3 = 0
        ' This second check repeats the first one on the party grid.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then

            GoTo sjmp
        End If
        ' Products follow the same rule as parties: ticked codes from column 3, or all rows when
        ' none are ticked.
        For temprw = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(temprw, 1) = 1 Then

                '   PARTY SELECTION CONCACTENATION 

                If PartyPno = "" Then
                    PartyPno = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(temprw, 3)
                Else
                    PartyPno = PartyPno + "," + SK_FrmCusparty.MSHFlexGrid2.TextMatrix(temprw, 3)
                End If
                cntr3 = 1
            End If
        Next temprw
        If cntr3 = 0 Then
            For temprw = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If PartyPno = "" Then
                    PartyPno = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(temprw, 3)
                Else
                    PartyPno = PartyPno + "," + SK_FrmCusparty.MSHFlexGrid2.TextMatrix(temprw, 3)
                End If
            Next temprw
        End If


        '   POSTATUS CONCACTENATION 
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            ' POSTATUS becomes 1 only when the first row of the third grid is ticked; otherwise it
            ' stays 0.
            POSTATUS = 1
        End If
        '-----------------------------------------------------------------------------------------
        '               CODE FOR ADJUSMENTS (RETVAL REPLACEMENT) 
        '----------------------------------------------------------------------------------------
        Dim cmbvalue As String
        cmbvalue = 0
        If SK_FrmCusparty.Check1.Checked = True Then
            cmbvalue = 1
        Else
            cmbvalue = 0
        End If

        ' The dialog closes only after all three grids have been read.
        SK_FrmCusparty.Close()
        '       TO CLOSE THE FROM IN CASE OF CANCEL 
        '-----------------------------------------------------------------------------------------
        '               CODE FOR PRODUCT/PARTY
        '----------------------------------------------------------------------------------------
        'Multi Party Select
        If PartyPno = "" Then
            ' An empty product list means the product grid had no rows. Nothing is recorded or
            ' reported.
            GoTo sjmp
        End If

        ' DispStack is passed ByVal, so the caller sees the new depth only through retval11 key
        ' "1".
        DispStack = DispStack + 1
        ' Row layout: 0 title tag, 1 form, 2 connection string, 3 and 4 formatted dates, 5 and 6
        ' dates as text, 7 party codes, 8 product codes.
        DispRecord(DispStack, 0) = "ORDER VS SALE DIFFERENCE REPORT |PMS|" & 5
        DispRecord(DispStack, 1) = CObj(myform)
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = StDate
        DispRecord(DispStack, 4) = enDate
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = ParyProduct
        DispRecord(DispStack, 8) = PartyPno

        MR_OrdDiffSupply(myform, constring, StDate, enDate, cdt1, cdt2, ParyProduct, PartyPno, POSTATUS, pmsUseFastMode)

        ' retval11 must already exist. Clearing it leaves only keys "1" (depth) and "2" (record
        ' array).
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        concompany.Close()
        Return retval11
sjmp:
        concompany.Close()
    End Function

End Class
