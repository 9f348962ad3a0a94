Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Partial Public Class ReportEssNet
#Region "  Function() For Calling Of Various Functions"

    ''' <summary>
    ''' Asks for dates, warehouses, products and parties, then fills the grid of myform. It returns
    ''' retval11 only when the register is built. Every early exit returns Nothing.
    ''' </summary>
    Public Function MR_SaleOrderRegister_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0) As Object
        ' Any failing statement is skipped and the run goes on, so later steps may see values that
        ' were never set.
        On Error Resume Next
        Dim clsobj As New clsPmsErrorLog
        Dim con As New ADODB.Connection
        con.Open(constring)

        myform.mshflexgrid1.rows = 0 : myform.mshflexgrid1.set_cols(0)

        myform.Label3.Text = "" : myform.Text = ""

        Dim Counter As Integer
        Dim getGroupNo As Object
        Dim i As Object
        Dim gg As Integer
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        cdt1 = cddt1
        cdt2 = cddt2

        Dim rsyear As ADODB.Recordset
        Dim SQLYEAR As String
        Dim rsgodown As ADODB.Recordset
        Dim rsno As ADODB.Recordset
        Dim dt1 As String
        Dim dt2 As String
        Dim condt As String
        Dim bs1 As String
        Dim bs2 As String
        Dim bss As String
        Dim bs As String
        Dim openningdate As Date
        If Not UseReportDateUniv Then
            rsyear = New ADODB.Recordset
            SQLYEAR = "SELECT yearfrom, yearto,prefix From company"
            rsyear.Open(SQLYEAR, con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' A date equal to the default Date value counts as unset. The company financial year
            ' from/to then takes its place.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM")) Then
                cdt1 = CDate(rsyear.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
                cdt2 = CDate(rsyear.Fields("yearto").Value)
                cdt1.AddDays(1)
                openningdate = CDate(rsyear.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsyear.Close()
            If Sk_CallDateDialog(constring, 0) = 5 Then
                con.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM")) Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    con.Close()
                    Exit Function
                End If
            End If
        End If
        Dim dtfrom As String
        Dim dtto As String

        ' The # date literals in the SQL below are read month first, so MM/dd/yyyy is required.
        ' For example, 5 March becomes #03/05/2024#.
        dtfrom = Format(cdt1, "MM\/dd\/yyyy")
        dtto = Format(cdt2, "MM\/dd\/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        rsgodown = New ADODB.Recordset
        rsno = New ADODB.Recordset
        rsgodown = Nothing
        rsgodown = New ADODB.Recordset
        rsgodown.Open("select GodownName,GodownNo from Godown ORDER BY GodownName", con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

        Dim reccount As Object

        Dim godown As Object
        Dim godflag As Object
        Dim prodflag As Object
        Dim cntbottom As String
        Dim cntbottom1 As String
        Dim cntbottom2 As String
        Dim name As String
        Dim range As String
        Dim filed As String
        Dim width1 As String

        Dim prodname As String
        Dim product As Object
        Dim cntrange As Object

        ' reccount is nonzero only when godowns exist and at least one order line in the range
        ' names a godown. Otherwise the warehouse picker is skipped and every product is offered.
        If rsgodown.RecordCount > 0 Then
            rsno = Nothing
            rsno = New ADODB.Recordset
            SQLYEAR = "select Orderindetail.GodownName from Orderin left join Orderindetail on Orderin.sno=Orderindetail.sno where (GodownName<>'' and GodownName is not null) and Orderin.date between #" & dtfrom & "# and #" & dtto & "# ORDER BY GodownName"
            rsno.Open(SQLYEAR, con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If rsno.RecordCount > 0 Then
                reccount = 0
                reccount = rsgodown.RecordCount
            Else
                reccount = 0
            End If
            If rsno.State = 1 Then rsno.Close()
        Else
            reccount = 0
        End If
        If rsgodown.State = 1 Then rsgodown.Close()
        name = "select GodownName,GodownNo from Godown ORDER BY GodownName"
        filed = "Godown,No"
        width1 = "3000,800"
        range = "1,1"
        prodname = "Select Group "
        SK_FrmCusparty.Text1.MaxLength = 5
        If Val(reccount) > 0 Then
            Sk_LoadCusparty((name), 0, (filed), (width1), (range), 1, con, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
            If SK_FrmCusparty.cbCheckReject.Checked = True Then
                con.Close()
                Exit Function
            ElseIf SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                con.Close()
                Exit Function
            Else
                If Val(reccount) > 0 Then
                    godown = ""
                    getGroupNo = ""
                    Counter = 0
                    ' A checked row has 1 in column 1. Column 3 builds the plain list in godown,
                    ' and column 2 builds the quoted list in getGroupNo for the IN clause. For
                    ' example, checked names A and B give "'A','B'".
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 1) = 1 Then
                            If godown = "" Then
                                godown = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                            Else
                                godown = godown & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                            End If
                            If getGroupNo = "" Then
                                getGroupNo = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2), "'", "''") & "'"
                            Else
                                getGroupNo = getGroupNo & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2), "'", "''") & "'"
                            End If
                            Counter = Counter + 1
                            gg = gg + 1
                        End If
                    Next i
                    ' When nothing is checked, every listed godown is used.
                    If Counter = 0 Then
                        For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                            If godown = "" Then
                                godown = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                            Else
                                godown = godown & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                            End If
                            If getGroupNo = "" Then
                                getGroupNo = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2), "'", "''") & "'"
                            Else
                                getGroupNo = getGroupNo & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2), "'", "''") & "'"
                            End If
                            gg = gg + 1
                        Next i
                    End If
                End If
                SK_FrmCusparty.Close()
            End If
        End If
        bs1 = ""
        If Val(reccount) > 0 Then
            ' Products with order lines in the chosen godowns. Their pno1 values go into bs1
            ' unquoted, for example "12,40".
            bs2 = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from  (product left join orderindetail  on product.pno1=orderindetail.pno1)left join godown on orderindetail.godownname=godown.godownname where  orderindetail.godownname in(" & getGroupNo & ")   "
            name = "Select distinct pname,groupname,pno1,noofcase from (" & bs2 & ") order by pname"
            rsgodown = Nothing
            rsgodown = New ADODB.Recordset
            rsgodown.Open(name, con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If rsgodown.State = 1 Then
                If rsgodown.RecordCount > 0 Then
                    Do While Not rsgodown.EOF
                        If bs1 = "" Then
                            bs1 = rsgodown.Fields("pno1").Value
                        Else
                            bs1 = bs1 & "," & rsgodown.Fields("pno1").Value
                        End If
                        rsgodown.MoveNext()
                    Loop
                End If
            End If
            If rsgodown.State = 1 Then rsgodown.Close()
        End If
        Dim bs3 As String
        Dim bs4 As String
        Dim bssss As String
        Dim prorange As Object
        If Val(reccount) > 0 And bs1 <> "" Then
            bs2 = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from  (product left join orderindetail  on product.pno1=orderindetail.pno1)left join godown on orderindetail.godownname=godown.godownname where  orderindetail.godownname in(" & getGroupNo & ")   "
            bs3 = "Select distinct pname,groupname,pno1,noofcase from (" & bs2 & ") "
            bs4 = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from product where  pno1 not in (" & bs1 & ")"

            ' Products in the chosen godowns come first, then all others. UNION ALL keeps
            ' duplicates, so the outer DISTINCT removes them.
            bssss = "Select distinct pname,groupname,pno1,noofcase from (" & bs3 & " union all " & bs4 & ") order by pname"
        Else
            bssss = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from Product   order by product.pname "
        End If
        product = "Product,Group,Pno"
        cntrange = "3000,2000,800"
        prorange = "1,1,1"
        ' Only parties with an order dated within the range are offered.
        dt1 = " select distinct party.pname,party.pcode from ((orderin left join orderindetail on orderin.sno=orderindetail.sno)left join party on Orderin.pcode=party.pcode) where Orderin.date between # " & dtfrom & "# and # " & dtto & "# order by party.pname"
        cntbottom = "PARTY,PCODE"
        cntbottom1 = "2500,1200"
        cntbottom2 = "1,1"
        bs = "WITHOUT MRO"
        condt = "SELECT"
        dt2 = "1800"
        bss = "1"
        ' bs1 is reused as a label only after bssss has been built from it, so these two steps
        ' must stay in this order.
        bs1 = "|SL|Transacted,All"
        bs2 = "PARTY,PCODE"
        bs3 = "2500,1200"
        bs4 = "1,1"
        prodname = "Select Product "
        SK_FrmCusparty.Text1.MaxLength = 5
        Dim proflag As Object
        ' Second picker: products in MSHFlexGrid1, parties in MSHFlexGrid2, and the report level
        ' in MSHFlexGrid3.
        Sk_LoadCusparty(bssss, 0, product, cntrange, prorange, 1, con, 0, "", "Show Qty In Upper Limit", dt1, 0, cntbottom, cntbottom1, cntbottom2, 1, con, bs, 1, condt, dt2, bss, 2, con, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, prodname, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            con.Close()
            Exit Function
        Else
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                con.Close()
                Exit Function
            End If


            proflag = ""
            Counter = 0
            ' Checked rows give column 4 to godflag, column 5 to proflag and column 2, quoted, to
            ' prodflag. godflag and prodflag start as Nothing, which compares equal to "", so the
            ' first checked row starts each list.
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 1) = 1 Then
                    If godflag = "" Then
                        godflag = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 4)
                    Else
                        godflag = godflag & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 4)
                    End If
                    If proflag = "" Then
                        proflag = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 5)
                    Else
                        proflag = proflag & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 5)
                    End If
                    If prodflag = "" Then
                        prodflag = "'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2) & "'"
                    Else
                        prodflag = prodflag & ",'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2) & "'"
                    End If

                    gg = gg + 1
                    Counter = Counter + 1
                End If
            Next i
            ' When no product is checked, all listed products are taken.
            If Counter = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If godflag = "" Then
                        godflag = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 4)
                    Else
                        godflag = godflag & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 4)
                    End If
                    If proflag = "" Then
                        proflag = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 5)
                    Else
                        proflag = proflag & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 5)
                    End If
                    If prodflag = "" Then
                        prodflag = "'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2) & "'"
                    Else
                        prodflag = prodflag & ",'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 2) & "'"
                    End If

                    gg = gg + 1
                Next i
            End If


            ' Despite its name, product now collects the chosen party values from column 3 of
            ' MSHFlexGrid2.
            product = ""
            Counter = 0
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                con.Close()
                Exit Function
            End If


            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1) = 1 Then
                    If product = "" Then
                        product = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    Else
                        product = product & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    End If
                    gg = gg + 1
                    Counter = Counter + 1
                End If
            Next i

            If Counter = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If product = "" Then
                        product = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    Else
                        product = product & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    End If
                    gg = gg + 1
                Next i
            End If

            ' An empty list here means every party value was blank.
            If product = "" Then
                MsgBox("No Party Found!!, Exiting")
                con.Close()
                Exit Function
            End If

            '/////REPORT LEVEL
            Dim ReportLevel As Integer
            ' The report level comes only from the first data row of MSHFlexGrid3.
            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
                ReportLevel = 1
            Else
                ReportLevel = 0
            End If
            Dim LocationCodeFilter As Object = 1
            Dim BreakOnDeptCode As Boolean = False

            If SK_FrmCusparty.Check1.Checked = True Then
                BreakOnDeptCode = True
            Else
                BreakOnDeptCode = False
            End If

            SK_FrmCusparty.Close()
            ' DispStack is raised before anything is stored, so each run fills a new row.
            ' DispRecord must have at least DispStack + 1 rows and 12 columns. Slots 1 to 11 keep
            ' the inputs needed to rebuild this report.
            DispStack = DispStack + 1
            ' The title, module and code are joined with "|" into one field.
            DispRecord(DispStack, 0) = "Sale Order Register" & "|" & "PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = dtfrom
            DispRecord(DispStack, 4) = dtto
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(godflag)
            DispRecord(DispStack, 8) = CStr(prodflag)
            DispRecord(DispStack, 9) = CStr(proflag)
            DispRecord(DispStack, 10) = BreakOnDeptCode
            DispRecord(DispStack, 11) = CBool(ReportLevel)

            MR_SaleOrderRegister(myform, constring, dtfrom, dtto, cdt1, cdt2, godflag, prodflag, proflag, BreakOnDeptCode, product, LocationCodeFilter, godown, getGroupNo, ReportLevel, LoginOperator, RptMenuPath, RptLegend, LetterFormat)

            ' retval11 must already exist when this runs. Clear drops the previous run, so the
            ' dictionary holds only the new stack depth under "1" and the record array under "2".
            ' The caller reads the depth here, because DispStack is passed ByVal.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            con.Close()
            Return retval11
        End If

    End Function
#End Region
End Class
