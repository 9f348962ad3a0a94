Imports System.Collections.Specialized

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Turns grid redraw off while the report fills and back on afterwards. On Error Resume Next
    ''' here means a failure inside the call still falls through to restoring Redraw.
    ''' </summary>
    Public Function MR_PartyTargetAchievement_MAIN_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Integer, ByVal DispRecord(,) As Object,
                      ByVal LoginOperator As String, Optional ByVal D_pwd As String = "", Optional ByVal WArea1 As String = "", Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0) As Object

        On Error Resume Next
        myform.MSHFlexGrid1.Redraw = False
        MR_PartyTargetAchievement_MAIN_Fast = MR_PartyTargetAchievement_MAIN(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, D_pwd,
                                              WArea1, RptMenuPath, RptLegend, LetterFormat)
        myform.MSHFlexGrid1.Redraw = True

    End Function
    ''' <summary>
    ''' Settles the period, lists its months, reads the user's choices from the selection form and
    ''' saves them for drill-down. It then fills the grid and returns retval11. Any early Exit
    ''' Function returns Nothing.
    ''' </summary>
    Public Function MR_PartyTargetAchievement_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Integer, ByVal DispRecord(,) As Object,
                      ByVal LoginOperator As String, Optional ByVal D_pwd As String = "", Optional ByVal WArea1 As String = "", Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0) As Object

        ' Any failing statement is skipped silently, including cn.Open, so later steps can run
        ' with partial state.
        On Error Resume Next
        Dim gstr1, gstr2 As String, I, gstr As Object
        Dim ErrLog As New clsPmsErrorLog
        Dim gdt1 As Date, cn As New ADODB.Connection
        Dim Rec As Object
        Dim RsRsMain As Object, RsRsMainArr() As Object
        cn.Open(constring)
        myform.mshflexgrid1.rows = 0

        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""

        Dim vf As String, gg1, gg2 As Date, LoginUser As Object
        Dim CSubGrandPName As String, zst As Boolean = False
        Dim wst1, wst As String, ssql As String
        Dim Grpuper As String
        ' The rest of the method reads Module1.cdt1/cdt2 rather than the parameters, so anything
        ' that changes these shared values decides the period.
        Module1.cdt1 = cddt1
        Module1.cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rsCompany As New ADODB.Recordset
            ssql = "SELECT yearfrom, yearto,prefix From company"
            rsCompany.Open(ssql, cn, 3)
            ' A Date left at its default compares equal to "12:00:00 AM", so this catches unset
            ' dates as well as invalid ones.
            If Not IsDate(Module1.cdt1) Or Module1.cdt1 = "12:00:00 AM" Or Not IsDate(Module1.cdt2) Or Module1.cdt2 = "12:00:00 AM" Then
                ' Missing dates fall back to the company's yearfrom/yearto.
                Module1.cdt1 = rsCompany.Fields("yearfrom").Value
                Module1.cdt1.AddDays(-1)
                Module1.cdt2 = rsCompany.Fields("yearto").Value
                Module1.cdt1.AddDays(1)
                gdt1 = rsCompany.Fields("yearfrom").Value
                Module1.cdt1.AddDays(-1)
            Else
                Module1.cdt1 = cddt1
                Module1.cdt2 = cddt2
            End If
            rsCompany.Close()
            ' A return of 5 from the date dialog ends the run with no report.
            If Sk_CallDateDialog(constring, 1) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            ' With UseReportDateUniv the dialog is shown only when a date is missing.
            If Not IsDate(Module1.cdt1) Or Module1.cdt1 = "12:00:00 AM" Or Not IsDate(Module1.cdt2) Or Module1.cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 1) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If

        ' Formatted as MM/dd/yyyy because they are placed inside #...# date literals in the
        ' queries below.
        gstr1 = Format(Module1.cdt1, "MM/dd/yyyy")
        gstr2 = Format(Module1.cdt2, "MM/dd/yyyy")
        gg1 = Module1.cdt1
        gg2 = Module1.cdt2
        cddt1 = Module1.cdt1
        cddt2 = Module1.cdt2
        ' Builds the comma list of months from the start day onward. From the 15th of April to the
        ' 10th of June this gives "Apr yy,May yy" and I = 2: June is dropped because its 15th
        ' falls after the end date.
        While Not (gg1 > gg2)
            If gstr = "" Then
                gstr = Format(gg1, "MMM yy")
            Else
                gstr = gstr & "," & Format(gg1, "MMM yy")
            End If
            gg1 = DateAdd("M", 1, gg1)
            I = I + 1
        End While

        ' Both arrays are sized from the month count I, so their upper bound is I.
        ReDim Rec(I)
        ReDim RsRsMainArr(I)

        Dim rsSaleBillind As New ADODB.Recordset, rsForIN2 As New ADODB.Recordset, rsForIN4 As New ADODB.Recordset
        Dim OptionalSupplySales As String, OptionalSalesRef As String, RptStartDt As String

        Dim Prdcodestr, Prdcut, prdstr As Object, Prdcutstr As String, multisalesman As String
        Dim TypeCap1, TypeHead1, TypeWidth1, TypeAlign1 As String
        Dim TypeCap2, TypeHead2, TypeWidth2, TypeAlign2 As String
        Dim TypeCap3, TypeHead3, TypeWidth3, TypeAlign3 As String
        Dim GroupSql, GroupHead, GroupWidth As String

        TypeCap1 = "|SL|SALE, TRANSFEROUT"
        TypeHead1 = "SELECT TYPE"
        TypeWidth1 = "3000"
        TypeAlign1 = "1"


        TypeCap2 = "|SL|GROUP WISE,COMPANY WISE"
        TypeHead2 = "SELECT TYPE"
        TypeWidth2 = "3000"
        TypeAlign2 = "1"


        TypeCap3 = "|SL|SALESMAN COMMISSION, PARTY COMMISSION"
        TypeHead3 = "SELECT TYPE"
        TypeWidth3 = "3000"
        TypeAlign3 = "1"

        CSubGrandPName = "Select Invoice Type Report "
        SK_FrmCusparty.Check1.Checked = True

        Dim N1 As Long = 0
        Dim ChkCount As Boolean = False

        Dim CoOpt As Object, CoMgr As Integer
        Dim SalesOpt, Party, TrnsOpt
        Dim MultiSmFlag As Integer
        Dim SalesOptList As String, PartyList As String
        Dim ICount, SelCount, Count, TotCount As Integer
        Dim PartyDetailArr, SalesEmployeeDetailArr As Object

        CoOpt = False
        ChkCount = True
        LoginUser = 0
        ' Fixed here, so the PARTY COMMISSION branches below are the ones that run.
        Grpuper = "PARTY COMMISSION"
        MultiSmFlag = 3


        If CoOpt = False Then
            Party = "Select Distinct Party.Pname As Name,PARTY.PCODE From Sale Inner join Party On Sale.Pcode = Party.Pcode Where Val(Sale.Pcode) = '0'"
            SalesOpt = "Select Distinct Party.Pname As Name,PARTY.PCODE From Sale Inner join Party On Sale.Pcode = Party.Pcode Where Sale.Invdate Between #" & gstr1 & "# And #" & gstr2 & "#"
            TrnsOpt = "Select Distinct Party.Pname As Name,PARTY.PCODE From Transferout Inner join Party On Transferout.Pcode = Party.Pcode Where Transferout.Invdate Between #" & gstr1 & "# And #" & gstr2 & "#"
            ' 1 unions the Party query with sales, 2 with transfers, and 3 unions sales with
            ' transfers. UNION drops duplicates, so a customer in both lists appears once.
            If MultiSmFlag = 1 Then
                multisalesman = Party & " UNION " & SalesOpt & " Order By Name"
            ElseIf MultiSmFlag = 2 Then
                multisalesman = Party & " UNION " & TrnsOpt & " Order By Name"
            ElseIf MultiSmFlag = 3 Then
                multisalesman = SalesOpt & " UNION " & TrnsOpt & " Order By Name"
            End If
        End If

        ' tempptr is emptied at the start of every run.
        ssql = "delete * from tempptr"
        cn.Execute(ssql)

        TypeHead1 = "SELECT SALESMAN,CODE"
        TypeHead2 = "SELECT PARTY,CODE"
        GroupSql = "SELECT DISTINCT groupaccount.groupname, groupaccount.groupaccno FROM groupaccount INNER JOIN CoMMission ON groupaccount.groupaccno = CoMMission.AcGroup ORDER BY groupaccount.groupname"
        GroupHead = "SELECT GROUP,GROUP NO"
        GroupWidth = "3000,1000"
        TypeAlign3 = "1,1"
        CSubGrandPName = "Party Wise Report"

        If Grpuper = "PARTY COMMISSION" Then
            ' Shows the selection form; every choice below is read back from its grids after it
            ' closes.
            Call Sk_LoadCusparty(TypeCap1, 1, TypeHead1, TypeWidth1, TypeAlign1, 1, cn, 0, "", "Show All Product", multisalesman, 0, wst, "3000,1000", "1,1", 1, cn, TypeCap2, 1, wst, TypeWidth2, TypeAlign2, 2, cn, gstr, 1, Prdcodestr, Prdcut, prdstr, 1, cn, "", 0, 0, 0, 0, 0, 0, 0, False, CSubGrandPName, "", "", False)

            If SK_FrmCusparty.cbCheckReject.Checked Then

                cn.Close()
                Exit Function
            Else
                If SK_FrmCusparty.Check1.Checked = True Then
                    zst = True
                End If
                ' Both invoice types ticked, or neither, means both (3). Only row 1 gives 1 and
                ' only row 2 gives 2.
                If (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 0) Then
                    MultiSmFlag = 3
                ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                    MultiSmFlag = 1
                ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                    MultiSmFlag = 2
                End If
                ' Row 2 (company wise) is tested first, so it wins if both rows are ticked. If
                ' neither is ticked, CoMgr stays 0 and vf stays empty.
                If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Then
                    CoMgr = 1
                    vf = "COMPANY WISE "

                ElseIf SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
                    CoMgr = 2
                    vf = "GROUP WISE "

                End If
                ICount = 0
                SelCount = 0
                ' A grid holding only its header row has nothing to choose from.
                If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then

                    cn.Close()
                    Exit Function
                End If
                Dim II2 As Object
                ' Column 2 is quoted for use in an IN list, and column 3 is kept unquoted. Codes
                ' A1 and B2 give "'A1','B2'".
                For II2 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(II2, 1) = 1 Then
                        If SalesOptList = "" Then
                            SalesOptList = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(II2, 2) & "'"
                        Else
                            SalesOptList = SalesOptList & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(II2, 2) & "'"
                        End If
                        If OptionalSupplySales = "" Then
                            OptionalSupplySales = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(II2, 3)
                        Else
                            OptionalSupplySales = OptionalSupplySales & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(II2, 3)
                        End If
                        Count = Count + 1
                        SelCount = SelCount + 1
                    End If
                Next II2
                ' Ticking nothing is treated as choosing every row.
                If SelCount = 0 Then
                    For II2 = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                        If SalesOptList = "" Then
                            SalesOptList = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(II2, 2) & "'"
                        Else
                            SalesOptList = SalesOptList & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(II2, 2) & "'"
                        End If
                        If OptionalSupplySales = "" Then
                            OptionalSupplySales = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(II2, 3)
                        Else
                            OptionalSupplySales = OptionalSupplySales & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(II2, 3)
                        End If
                        Count = Count + 1
                    Next II2
                End If
                Dim R As Object
                SelCount = 0
                If SK_FrmCusparty.MSHFlexGrid4.Rows = 1 Then

                    cn.Close()
                    Exit Function
                End If
                ' Same rule for customers: ticked rows go into Rec and PartyList, or all rows if
                ' none is ticked.
                For R = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                    If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(R, 1) = 1 Then
                        Rec(SelCount) = SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(R, 2)


                        If PartyList = "" Then
                            PartyList = "'" & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(R, 2) & "'"
                        Else
                            PartyList = PartyList & "," & "'" & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(R, 2) & "'"
                        End If
                        Count = Count + 1
                        SelCount = SelCount + 1
                    End If
                Next R
                If SelCount = 0 Then
                    For R = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1

                        Rec(SelCount) = SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(R, 2)
                        If PartyList = "" Then
                            PartyList = "'" & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(R, 2) & "'"
                        Else
                            PartyList = PartyList & "," & "'" & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(R, 2) & "'"
                        End If
                        Count = Count + 1
                        SelCount = SelCount + 1
                    Next R
                End If

            End If
        End If

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        Else
            If Grpuper = "PARTY COMMISSION" Then
                ' An empty salesman list ends the run before anything is recorded.
                If SalesOptList = "" Then
                    cn.Close()
                    Exit Function
                End If
            Else
                If OptionalSalesRef = "" Then
                    cn.Close()
                    Exit Function
                End If
            End If

            Prdcutstr = 0

            ' All selections must be read before this point, because the grids are cleared and the
            ' form is closed here.
            SK_FrmCusparty.MSHFlexGrid1.Clear()
            SK_FrmCusparty.MSHFlexGrid2.Clear()
            SK_FrmCusparty.MSHFlexGrid3.Clear()
            SK_FrmCusparty.MSHFlexGrid4.Clear()

            SK_FrmCusparty.Close()
            ' DispStack is passed ByVal, so the caller sees the new depth only through retval11
            ' key "1". Writes to DispRecord reach the caller because arrays are passed by
            ' reference.
            DispStack = DispStack + 1
            ' Slot 0 carries the report title with a "|PMS|5" tag, and slots 1 to 18 hold what is
            ' needed to rebuild this report.
            DispRecord(DispStack, 0) = "Party Target Achievement Report Company Group Wise|PMS|" & 5


            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = gstr1
            DispRecord(DispStack, 4) = gstr2
            DispRecord(DispStack, 5) = CStr(Module1.cdt1)
            DispRecord(DispStack, 6) = CStr(Module1.cdt2)

            DispRecord(DispStack, 7) = CStr(MultiSmFlag)

            DispRecord(DispStack, 8) = CStr(CoMgr)

            DispRecord(DispStack, 9) = vf
            DispRecord(DispStack, 10) = Grpuper
            DispRecord(DispStack, 11) = CStr(LoginUser)
            DispRecord(DispStack, 12) = OptionalSalesRef
            DispRecord(DispStack, 13) = SalesOptList

            DispRecord(DispStack, 14) = Prdcutstr

            DispRecord(DispStack, 15) = RptStartDt

            DispRecord(DispStack, 16) = CStr(ICount)
            DispRecord(DispStack, 17) = CStr(TotCount)
            DispRecord(DispStack, 18) = wst1
            DispRecord(DispStack, 18) = ChkCount

            If CoOpt = False Then


                ' Fills myform's grid from the gathered choices.
                MR_PartyTargetAchievement(myform, constring, gstr1, gstr2, Module1.cdt1, Module1.cdt2, MultiSmFlag, CoMgr, vf, Grpuper, zst, PartyList,
                                              Rec, LoginUser, OptionalSalesRef, OptionalSupplySales, SalesOptList, Prdcutstr, RptStartDt, ICount, TotCount, wst1, ChkCount, RsRsMain, PartyDetailArr, SalesEmployeeDetailArr, CoOpt, LoginOperator, RptMenuPath,
                                              RptLegend, LetterFormat)

            End If

            ' The same dictionary is cleared and refilled on every call, so an earlier result held
            ' by a caller changes with it.
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            cn.Close()
            MR_PartyTargetAchievement_MAIN = retval11
        End If
        Exit Function

    End Function
End Class
