Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Turns grid redraw off while the report fills the grid. Because of On Error Resume Next,
    ''' redraw is switched back on even if the inner call fails.
    ''' </summary>
    Function RG_PendingChallanPartyWise_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Int32 = 0) As Object
        On Error Resume Next
        myform.MSHFlexGrid1.Redraw = False
        Dim retval As Object
        retval = RG_PendingChallanPartyWise_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)
        myform.MSHFlexGrid1.Redraw = True
        RG_PendingChallanPartyWise_Main_Fast = retval
    End Function

    ''' <summary>
    ''' Returns retval11 holding the new DispStack under "1" and DispRecord under "2", or Nothing
    ''' when the user cancels or selects nothing. DispStack is passed ByVal, so the caller sees the
    ''' new stack depth only through retval11.
    ''' </summary>
    Function RG_PendingChallanPartyWise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Int32 = 0) As Object
        On Error Resume Next
        ' 1. Pending Challan
        ' 2. Bill Copy
        ' 3. Challan Copy
        Dim clsErrorctl As clsPmsErrorLog = New clsPmsErrorLog

        Dim cn As ADODB.Connection
        cn = New ADODB.Connection
        cn.Open(constring)
        ' Clears all rows and columns so the report starts from an empty grid.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        Dim X As Int64
        Dim msg As String
        Dim rs As ADODB.Recordset

        Dim selstr As String
        Dim chk As Boolean

        Dim pheader As String
        Dim cwidth As String
        Dim cdesc As String
        Dim calign As String
        Dim ctitle As String
        Dim pfont As Int16

        Dim RetStr As String
        Dim pSqlStr As String
        Dim RetOp As String

        Dim pDispStr As String
        Dim cRow As Int32, CntSta As Int32
        Dim FromDate As Date
        Dim ToDate As Date

        Dim param As String
        Dim QPS As String

        Dim BillSeriesSize As String

        Dim fr1 As Date
        Dim to1 As Date



        Dim pname As String = "", pcode As String = "", cname As String, ccode As String = ""
        Dim Chosen As String
        Dim party As Int32
        Dim company As Int32
        Dim alltypes As Int32
        Dim alltypeInd As Int32
        Dim pendingcno As String = ""
        Dim pendingcnocount As Int32 = 0


        Dim rs1 As ADODB.Recordset
        rs1 = New ADODB.Recordset
        selstr = "select * from parameter"
        rs1 = Nothing
        rs1 = New ADODB.Recordset
        rs1.Open(selstr, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        ' Only the first row of parameter is read. blgd becomes 1 when that row has a non-null
        ' godown value.
        BillSeriesSize = rs1.Fields("billseriessize").Value
        Dim blgd As Int32 = 0
        If Not IsDBNull(rs1.Fields("godown").Value) Then
            blgd = 1
        End If
        If Not IsNothing(rs1) Then
            If rs1.State = ADODB.ObjectStateEnum.adStateOpen Then rs1.Close()
            rs1 = Nothing
        End If

        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rs2 As ADODB.Recordset
            rs2 = New ADODB.Recordset
            selstr = "SELECT yearfrom, yearto,prefix From company"
            rs2.Open(selstr, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            ' A missing or midnight-only date on either end falls back to the company's yearfrom
            ' and yearto. fr1 is set only in this branch, so in every other path it keeps its
            ' default Date value.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                cdt1 = rs2.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs2.Fields("yearto").Value
                cdt1.AddDays(1)
                fr1 = rs2.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs2.Close()
            Dim hd As FrmSelDate
            ' A dialog result of 5 ends the report and returns Nothing.
            If Not Sk_CallDateDialog(constring, 0) = 5 Then
            Else
                cn.Close()
                RG_PendingChallanPartyWise_Main = Nothing
                Exit Function
            End If
        Else
            ' With the universal report date, the dialog is shown only when either date is
            ' missing.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                Dim hd As FrmSelDate
                If Not Sk_CallDateDialog(constring, 0) = 5 Then
                Else
                    cn.Close()
                    RG_PendingChallanPartyWise_Main = Nothing
                    Exit Function
                End If
            Else
            End If
        End If
        Dim xdFrom As String
        Dim xdTo As String
        ' Dates are written month first to suit the # literals in Sql1 and Sql2.
        xdFrom = Format(cdt1, "MM/dd/yyyy")
        xdTo = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        Chosen = "|SL|PENDING, ALL"
        Dim ChosenPartyOrCompany As String
        ChosenPartyOrCompany = "Select type"
        Dim wd As String
        wd = "2000"
        Dim br1 As String
        br1 = "1"

        Dim Sql1 As String
        ' Sql1 lists parties (accounttype 1) with packs in the range. Sql2 lists companies
        ' (accounttype 2) whose products appear in pack details of packs in the range.
        Sql1 = "SELECT DISTINCT party.PNAME AS PNAME,party.PCODE AS PCODE FROM party inner JOIN pack ON pack.pcode=party.pcode where pack.invdate between # " & xdFrom & "# and # " & xdTo & " # and party.accounttype=1 order by pname"
        Dim hd1 As String
        hd1 = "Party Name, Pcode"
        Dim wd1 As String
        wd1 = "4000,1000"
        Dim famt1 As String
        famt1 = "1,1"

        Dim Sql2 As String
        Sql2 = "SELECT DISTINCT(party.pname) AS PNAME ,party.pcode AS PCODE FROM (((party RIGHT JOIN product ON product.company=party.pcode) RIGHT JOIN packdetail ON packdetail.pno1=product.pno1) LEFT JOIN pack ON pack.invno=packdetail.invno) WHERE party.accounttype=2 AND pack.invdate between # " & xdFrom & "# and # " & xdTo & " # order by party.pname"
        Dim hd2 As String
        hd2 = "Company Name, Company Code"

        Dim hd3 As String
        hd3 = "Select Invoice Type Party / Company Wise"

        Sk_LoadCusparty(Chosen, 1, ChosenPartyOrCompany, wd, br1, 2, cn, 0, "", "", Sql1, 0, hd1, wd1, famt1, 1, cn, Sql2, 0, hd2, wd1, famt1, 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, hd3, "", "", False)

        ' When this box is ticked, everything below is skipped and the function returns Nothing.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then  '--THIS CONTROL HAS NO LIMITATIONS
            SK_FrmCusparty.Close()
            cn.Close()
        Else
            ' One row means only the header row is present, so there is nothing to choose.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                cn.Close()
                RG_PendingChallanPartyWise_Main = Nothing
                Exit Function
            End If
            ' The first ticked type row wins. If neither row is ticked, alltypeInd stays 0.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                alltypeInd = 1
            ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                alltypeInd = 2
            End If


            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                cn.Close()
                RG_PendingChallanPartyWise_Main = Nothing
                Exit Function
            End If

            Dim cs As Int64
            ' Column 1 holds the tick ("1"), column 2 the name and column 3 the code. Codes and
            ' names are joined with commas in grid order.
            For cs = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cs, 1) = 1 Then
                    If pcode = "" Then
                        pcode = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cs, 3)
                    Else
                        pcode = pcode & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cs, 3)
                    End If
                    If pname = "" Then
                        pname = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cs, 2)
                    Else
                        pname = pname & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cs, 2)
                    End If
                    party = party + 1
                    alltypes = alltypes + 1
                End If
            Next
            ' If nothing is ticked, every party row is used.
            If alltypes = 0 Then
                For cs = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If pcode = "" Then
                        pcode = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cs, 3)
                    Else
                        pcode = pcode & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cs, 3)
                    End If
                    If pname = "" Then
                        pname = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cs, 2)
                    Else
                        pname = pname & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cs, 2)
                    End If
                    party = party + 1
                Next
            End If

            ' Reset so the company pass counts only its own ticks. If no company is ticked, every
            ' company row is used.
            alltypes = 0

            For cs = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cs, 1) = 1 Then
                    If ccode = "" Then
                        ccode = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cs, 3)
                    Else
                        ccode = ccode & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cs, 3)
                    End If
                    party = party + 1
                    alltypes = alltypes + 1
                End If
            Next
            If alltypes = 0 Then
                For cs = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                    If ccode = "" Then
                        ccode = SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cs, 3)
                    Else
                        ccode = ccode & "," & SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cs, 3)
                    End If
                    party = party + 1
                Next
            End If
            SK_FrmCusparty.Close()

            cn.Close()


            ' Without party codes nothing is pushed onto the display stack.
            If pcode = "" Then
                RG_PendingChallanPartyWise_Main = Nothing
                Exit Function
            End If

            ' Slot 0 holds the report title. Slots 1 to 13 follow the argument order of
            ' RG_PendingChallanPartyWise so the report can be rerun from this record. DispRecord
            ' needs row DispStack and at least 14 columns.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "SALE REPORT BILL COPY, CHALLAN BILL COPY[PARTY WISE]|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = xdFrom
            DispRecord(DispStack, 4) = xdTo
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = pcode
            DispRecord(DispStack, 8) = pname
            DispRecord(DispStack, 9) = CStr(alltypeInd)
            DispRecord(DispStack, 10) = ccode
            DispRecord(DispStack, 11) = CStr(blgd)
            DispRecord(DispStack, 12) = BillSeriesSize
            DispRecord(DispStack, 13) = CStr(fr1)

            RG_PendingChallanPartyWise(myform, constring, xdFrom, xdTo, cdt1, cdt2, pcode, pname, alltypeInd, ccode, blgd, BillSeriesSize, fr1, LoginOperator, "", "", 0)

            ' retval11 is a shared field, cleared so it holds only this call's results.
            Me.retval11.Clear()
            Me.retval11.Add("1", DispStack)
            Me.retval11.Add("2", DispRecord)
            If cn.State = ADODB.ObjectStateEnum.adStateOpen Then
                cn.Close()
            End If
            RG_PendingChallanPartyWise_Main = retval11
            Exit Function
        End If
        RG_PendingChallanPartyWise_Main = Nothing
    End Function

End Class
