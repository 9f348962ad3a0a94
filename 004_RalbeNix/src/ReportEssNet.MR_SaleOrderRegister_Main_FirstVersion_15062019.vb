Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Convert
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Printing
Imports System.Collections.Specialized
Imports ADODB

Partial Public Class ReportEssNet
    ''' <summary>
    ''' Runs the date prompt, an optional warehouse filter and the product and party picker, records
    ''' the choice on the report history stack, then runs the report. DispStack and DispRecord are
    ''' passed ByVal, so the caller gets the updated stack back only through retval11: key "1" holds
    ''' the stack position and key "2" holds the records. On Error Resume Next means a failing
    ''' statement does not end the function, and later steps run on whatever values were left.
    ''' </summary>
    Public Function MR_SaleOrderRegister_Main_FirstVersion_15062019(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0)
        On Error Resume Next
        Dim Mcntr As Object
        Dim ParametersDel As Object
        Dim ASNo As Object
        Dim GGQuery, MCQuery1 As String
        Dim OrdQuery, OrdQuery1, OrdQuery2 As Object
        Dim errlog As New clsPmsErrorLog
        Dim GodownNo As Object
        Dim GodownName As Object
        Dim Con3 As New ADODB.Connection
        Dim OrdQueryUnion As String
        Dim MfdbColumnNames, MfdbColumnSizes, MfdbColumnNos As Object
        Dim PartyColumnNames, PartyColumnSizes, PartyColumnNos As String

        Con3.Open(constring)
        ' The grid is emptied before any prompt, so a cancelled run leaves a blank form rather
        ' than the previous report.
        MyForm.mshflexgrid1.Rows = 0
        MyForm.mshflexgrid1.set_cols(0)
        MyForm.Label3.Text = ""
        MyForm.Text = ""
        Dim Orderdate As String
        Dim ReptLevel, SelCount As Integer
        Dim Alreadydate As Date
        Dim RS9 As New ADODB.Recordset
        cdt1 = cddt1
        cdt2 = cddt2
        If Not UseReportDateUniv Then
            Dim RS10 As New ADODB.Recordset
            Orderdate = "SELECT yearfrom, yearto,prefix From company"
            RS10.Open(Orderdate, Con3, 3, -1)
            ' A date that compares equal to "12:00:00 AM" has no date part and is treated as not
            ' supplied. The company's yearfrom and yearto are then used as the default range.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                cdt1 = RS10.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = RS10.Fields("yearto").Value
                cdt1.AddDays(1)
                Alreadydate = RS10.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            RS10.Close()
            ' A dialog result of 5 ends the function without running the report.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                Con3.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    Con3.Close()
                    Exit Function
                End If
            End If
        End If
        Dim orderdate1, orderdate2 As String
        ' Month-first text is needed because these values go inside #...# date literals in the
        ' queries below.
        orderdate1 = Format$(cdt1, "MM/dd/yyyy")
        orderdate2 = Format$(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1 : cddt2 = cdt2
        Dim RS3, RS4 As New ADODB.Recordset
        RS3 = Nothing
        RS3 = New ADODB.Recordset
        RS3.Open("select GodownName,GodownNo from Godown ORDER BY GodownName", con3, 3, -1)
        If RS3.RecordCount > 0 Then
            RS4 = Nothing
            RS4 = New ADODB.Recordset
            ' The warehouse prompt is offered only when warehouses exist and at least one order
            ' line in the range names a warehouse. Otherwise Mcntr stays 0 and the report covers
            ' every warehouse.
            MCQuery1 = "select Orderindetail.GodownName from Orderin left join Orderindetail on Orderin.sno=Orderindetail.sno" & " where (GodownName<>'' and GodownName is not null) and Orderin.date between #" & orderdate1 & "# and #" & orderdate2 & "#" & " ORDER BY GodownName"
            RS4.Open(MCQuery1, con3, 3, -1)
            If RS4.RecordCount > 0 Then
                Mcntr = 0
                Mcntr = RS3.RecordCount
            Else
                Mcntr = 0
            End If
            RS4.Close()
        Else
            Mcntr = 0
        End If

        If RS3.State = 1 Then
            RS3.Close()
        End If

        Dim ComboQueryFirst, ComboColumnNames, ComboColumnSizes, ComboColumnNos, ComboCaption As String
        ComboColumnNames = "Godown,No"
        ComboColumnSizes = "3000,800"
        ComboColumnNos = "1,1"
        ComboCaption = "Select Group "
        ComboQueryFirst = "select GodownName,GodownNo from Godown ORDER BY GodownName"
        SK_FrmCusparty.Text1.MaxLength = 5
        If Val(Mcntr) > 0 Then
            SK_LoadCusparty(ComboQueryFirst, 0, ComboColumnNames, ComboColumnSizes, ComboColumnNos, 1, con3, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)
            If SK_FrmCusparty.cbCheckReject.Checked = True Then Con3.Close() : Exit Function
            Dim ParametersCnt As Object
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Con3.Close() : Exit Function
            If Val(Mcntr) > 0 Then
                GodownNo = ""
                GodownName = ""
                ReptLevel = 0
                ' Row 0 is the header. A row counts as ticked when column 1 is 1. Column 3
                ' supplies the number and column 2 supplies the name, which is quoted for an IN
                ' list. For example, ticking Main and Store gives GodownName "'Main','Store'".
                For ParametersCnt = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 1) = 1 Then
                        If GodownNo = "" Then
                            GodownNo = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 3)
                        Else
                            GodownNo = GodownNo & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 3)
                        End If

                        If GodownName = "" Then
                            GodownName = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 2), "'", "''") & "'"
                        Else
                            GodownName = GodownName & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 2), "'", "''") & "'"
                        End If
                        SelCount = SelCount + 1
                        ReptLevel = ReptLevel + 1
                    End If
                Next ParametersCnt
                ' If nothing is ticked, every listed warehouse is used, so an empty selection
                ' means all of them.
                If ReptLevel = 0 Then
                    For ParametersCnt = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                        If GodownNo = "" Then
                            GodownNo = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 3)
                        Else
                            GodownNo = GodownNo & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 3)
                        End If

                        If GodownName = "" Then
                            GodownName = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 2), "'", "''") & "'"
                        Else
                            GodownName = GodownName & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 2), "'", "''") & "'"
                        End If
                        SelCount = SelCount + 1
                    Next ParametersCnt
                End If
            End If
            SK_FrmCusparty.Close()
        End If
        Dim CSQuery As Object
        CSQuery = ""
        If Val(Mcntr) > 0 Then
            ' This collects the product numbers that appear on order lines in the chosen
            ' warehouses. CSQuery becomes a comma list of pno1 values.
            OrdQuery = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from " & " (product left join orderindetail  on product.pno1=orderindetail.pno1)left join godown on orderindetail.godownname=godown.godownname" & " where  orderindetail.godownname in(" & GodownName & ")   "
            GGQuery = "Select distinct pname,groupname,pno1,noofcase from (" & OrdQuery & ")" & " order by pname"
            RS3 = Nothing
            RS3 = New ADODB.Recordset
            RS3.Open(GGQuery, con3, 3, -1)
            If RS3.State = 1 Then
                If RS3.RecordCount > 0 Then
                    While Not RS3.EOF
                        If CSQuery = "" Then
                            CSQuery = CStr(RS3.Fields("pno1").Value)
                        Else
                            CSQuery = CSQuery & "," & CStr(RS3.Fields("pno1").Value)
                        End If
                        RS3.MoveNext()
                    End While
                End If
                RS3.Close()
            End If
        End If

        If Val(Mcntr) > 0 Then
            OrdQuery = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from " & " (product left join orderindetail  on product.pno1=orderindetail.pno1)left join godown on orderindetail.godownname=godown.godownname" & " where  orderindetail.godownname in(" & GodownName & ")   "
            OrdQuery1 = "Select distinct pname,groupname,pno1,noofcase from (" & OrdQuery & ") "
            ' The union adds every product outside that set. The picker therefore still lists all
            ' products, with duplicates removed and sorted by name.
            OrdQuery2 = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase" & " from product" & IIf(CSQuery = "", "", " where  pno1 not in (" & CSQuery & ")")
            OrdQuery = "Select distinct pname,groupname,pno1,noofcase from (" & OrdQuery1 & " union all " & OrdQuery2 & ") order by pname"
        Else
            ' With no warehouse filter, every product is offered.
            OrdQuery = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from Product " & "  order by product.pname "
        End If
        MfdbColumnNames = "Product,Group,Pno"
        MfdbColumnSizes = "3000,2000,800"
        MfdbColumnNos = "1,1,1"
        ' Only parties that have orders dated inside the range are offered.
        OrdQueryUnion = " select distinct party.pname,party.pcode from ((orderin left join orderindetail on orderin.sno=orderindetail.sno)left join party on Orderin.pcode=party.pcode) where Orderin.date between # " & orderdate1 & "# and # " & orderdate2 & "# order by party.pname"
        PartyColumnNames = "PARTY,PCODE"
        PartyColumnSizes = "2500,1200"
        PartyColumnNos = "1,1"
        ComboQueryFirst = "|SL|Transacted,All"
        ComboColumnNames = "PARTY,PCODE"
        ComboColumnSizes = "2500,1200"
        ComboColumnNos = "1,1"
        ComboCaption = "Select Product "

        SK_FrmCusparty.Text1.MaxLength = 5
        ' The product query fills MSHFlexGrid1 and the party query fills MSHFlexGrid2. Both grids
        ' are read back after the form closes.
        SK_LoadCusparty(OrdQuery, 0, MfdbColumnNames, MfdbColumnSizes, MfdbColumnNos, 1, con3, 0, "", "Show Qty In Upper Limit", OrdQueryUnion, 0, PartyColumnNames, PartyColumnSizes, PartyColumnNos, 1, con3, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)


        ' When the picker is rejected, nothing is recorded or run.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            Con3.Close()
        Else
            Dim ParameteLen, ParametersCnt As Object
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Con3.Close() : Exit Function
            ParametersDel = ""
            ReptLevel = 0
            ' For each ticked product, column 4 is added to ASNo, column 5 to ParametersDel, and
            ' column 2, quoted, to ParameteLen. All three lists keep the same row order.
            For ParametersCnt = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 1) = 1 Then
                    If ASNo = "" Then
                        ASNo = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 4)
                    Else
                        ASNo = ASNo & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 4)
                    End If
                    If ParametersDel = "" Then
                        ParametersDel = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 5)
                    Else
                        ParametersDel = ParametersDel & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 5)
                    End If
                    If ParameteLen = "" Then
                        ParameteLen = "'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 2) & "'"
                    Else
                        ParameteLen = ParameteLen & ",'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 2) & "'"
                    End If
                    SelCount = SelCount + 1
                    ReptLevel = ReptLevel + 1
                End If
            Next ParametersCnt
            ' As with warehouses, ticking no product selects all listed products.
            If ReptLevel = 0 Then
                For ParametersCnt = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If ASNo = "" Then
                        ASNo = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 4)
                    Else
                        ASNo = ASNo & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 4)
                    End If
                    If ParametersDel = "" Then
                        ParametersDel = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 5)
                    Else
                        ParametersDel = ParametersDel & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 5)
                    End If
                    If ParameteLen = "" Then
                        ParameteLen = "'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 2) & "'"
                    Else
                        ParameteLen = ParameteLen & ",'" & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(ParametersCnt, 2) & "'"
                    End If
                    SelCount = SelCount + 1
                Next ParametersCnt
            End If
            Dim fsel As Object
            fsel = "" : ReptLevel = 0
            ' A party grid with only its header row means there are no parties in the range, so
            ' the function stops.
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then Con3.Close() : Exit Function
            ' Party numbers are read from column 3 into fsel. Ticking none selects all.
            For ParametersCnt = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(ParametersCnt, 1) = 1 Then
                    If fsel = "" Then
                        fsel = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(ParametersCnt, 3)
                    Else
                        fsel = fsel & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(ParametersCnt, 3)
                    End If
                    SelCount = SelCount + 1
                    ReptLevel = ReptLevel + 1
                End If
            Next ParametersCnt
            If ReptLevel = 0 Then
                For ParametersCnt = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If fsel = "" Then
                        fsel = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(ParametersCnt, 3)
                    Else
                        fsel = fsel & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(ParametersCnt, 3)
                    End If
                    SelCount = SelCount + 1
                Next ParametersCnt
            End If
            ' This is reached only when every party row has an empty number.
            If fsel = "" Then
                MsgBox("No Party Found!!, Exiting")
                Con3.Close()
                Exit Function
            End If
            Dim RptOption As Object
            RptOption = 1
            Dim Showgodown As Boolean = False
            If SK_FrmCusparty.Check1.Checked = True Then
                Showgodown = True
            Else
                Showgodown = False
            End If
            SK_FrmCusparty.Close()
            ' The new entry goes one slot above the current top. Slot 0 holds the title tag, 1 the
            ' form, 2 the connection string, 3 and 4 the month-first dates, 5 and 6 the Date
            ' values as text, 7 to 9 the three product lists, and 10 the warehouse flag.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Sale Order Register|PMS|" & 5 : DispRecord(DispStack, 1) = myform : DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = orderdate1 : DispRecord(DispStack, 4) = orderdate2 : DispRecord(DispStack, 5) = CStr(cdt1) : DispRecord(DispStack, 6) = CStr(cdt2) : DispRecord(DispStack, 7) = CStr(ASNo) : DispRecord(DispStack, 8) = CStr(ParameteLen) : DispRecord(DispStack, 9) = CStr(ParametersDel) : DispRecord(DispStack, 10) = Showgodown
            ' The report is run only after the stack entry is written.
            MR_SaleOrderRegister_FirstVersion_15062019(myform, constring, orderdate1, orderdate2, cdt1, cdt2, ASNo, ParameteLen, ParametersDel, Showgodown, fsel, RptOption, GodownNo, GodownName, LoginOperator, RptMenuPath, RptLegend, LetterFormat)
            ' Clearing first keeps only the two keys "1" and "2" in the shared dictionary on each
            ' return.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            Con3.Close()
            Return retval11
        End If
    End Function
End Class
