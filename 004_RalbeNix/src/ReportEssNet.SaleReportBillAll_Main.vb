Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Asks for the period, sale type and options, saves the settings as a new record on
    ''' DispStack/DispRecord so the report can be reopened, runs the report, then returns the
    ''' updated stack depth and record array through retval11.
    ''' </summary>
    Function SaleReportBillAll_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, _
                                  ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' An error stops the run; the connection is closed and the error is passed to the caller.
        On Error GoTo ErrorHandler
        Dim PLogErr As New clsPmsErrorLog

        Dim CompanyName As String

        Dim cnncompname As New ADODB.Connection
        cnncompname.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.text = ""
        myform.text = ""

        Dim Sqlstr As String
        Dim rptusecostcenter As String, rptallcostcenters As String, rptcompany As String, rptdatewithtime As String
        Dim rptselectcostbycategoryitem As String, rptselectcostbyorders As String, rptcompanyname As String
        Dim fromDate, toDate As String
        Dim reptype As String, reptypename As Integer
        Dim cashcredit As Integer
        Dim invno As Double
        Dim invtype As String

        Dim rptshowdate As Date = CDate(Nothing)
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            Dim rsacountingdate As New ADODB.Recordset
            Dim sqlacountingdatestr As String

            sqlacountingdatestr = "SELECT yearfrom, yearto,prefix From company"
            rsacountingdate.Open(sqlacountingdatestr, cnncompname, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            ' A Date with no date part converts to the string "12:00:00 AM", so this comparison
            ' treats such values as unset.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rsacountingdate.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsacountingdate.Fields("yearto").Value
                cdt1.AddDays(+1)

                rptshowdate = rsacountingdate.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2

            End If
            rsacountingdate.Close()
            ' A return of 5 from the date dialog ends the run with no report.
            If Sk_CallDateDialog(constring, 0) = 5 Then cnncompname.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then cnncompname.Close() : Exit Function
            End If
        End If


        ' The month always comes first, whatever the regional settings.
        fromDate = Format(cdt1, "MM/dd/yyyy")
        toDate = Format(cdt2, "MM/dd/yyyy")
        ' These parameters are ByVal, so writing to them does not reach the caller.
        cddt1 = cdt1
        cddt2 = cdt2


        SK_FrmCusparty.MSHFlexGrid1.Clear()
        Dim rptselectstock As Double = 0
        Dim header As String = "|SL|Sale,Transferout" : Dim headertitle As String = "Select Sale Type"
        Dim headerwidth As String = "1" : Dim headerwidth2 As String = "2000"
        Dim option3 As String = "Day Total,TaxDetail,Show Collection Detail,Only Cash Bill,Only Credit Bill"
        Dim option3title As String = "Select Type"
        Dim caption As String = "Select Invoice Type Sale Report"
        Sk_LoadCusparty(header, 1, headertitle, headerwidth2, headerwidth, 1, cnncompname, 0, "", "Show Additional Detail", option3, 1, option3title, "2300", headerwidth, 1, cnncompname, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, caption, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cnncompname.Close()
            Exit Function
        End If
        Dim rptrptopt As Integer

        ' Only the header row means there are no sale types to choose from.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then cnncompname.Close() : Exit Function
        ' And binds tighter than Or, so Sale and Transferout both ticked or both unticked give 3,
        ' Sale alone gives 1, and Transferout alone gives 2.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0 Then
            rptrptopt = 3
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            rptrptopt = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            rptrptopt = 2
        End If


        Dim ord As Integer = 0, rptshowcollectiondtl As Boolean = False, rptshowonlycashbill As Boolean = False, rptshowonlycreditbill As Boolean = False
        Dim rptshowtaxdetail As Object, rptshowadditionaldtl As Object


        ' Rows 1 to 5 follow the order of option3; row 0 is the header.
        If Val(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1)) = 1 Then
            ord = 1
        Else
            ord = 0
        End If

        If Val(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1)) = 1 Then
            rptselectstock = 1
        Else
            rptselectstock = 0
        End If

        If Val(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1)) = 1 Then
            rptshowcollectiondtl = True
        Else
            rptshowcollectiondtl = False
        End If

        If Val(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(4, 1)) = 1 Then
            rptshowonlycashbill = True
        Else
            rptshowonlycashbill = False
        End If
        If Val(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(5, 1)) = 1 Then
            rptshowonlycreditbill = True
        Else
            rptshowonlycreditbill = False
        End If


        Dim rptdisptotalqty As Integer = 0


        If SK_FrmCusparty.Check1.Checked Then
            rptdisptotalqty = 1
        Else
            rptdisptotalqty = 0
        End If

        ' The dialog is closed only after every value has been read from its grids.
        SK_FrmCusparty.Close()

        Dim showinv1 As Boolean = False
        Dim rs As New ADODB.Recordset
        ' A single matching row is enough to set showinv1.
        Sqlstr = "select * from parameter2 where FieldName1='RAISEJOURNALINSALE' and FieldValue1=1"
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(Sqlstr, cnncompname, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If rs.RecordCount > 0 Then
            showinv1 = True
        End If

        ' The two branches store their slots in different layouts. From slot 13 on, this branch
        ' puts cash/credit at 13 and 14 and showinv1 at 18, while the other puts showinv1 at 13
        ' and cash/credit at 16 and 17. Anything reopening a record must read it by the same
        ' layout.
        If ord = 1 Then
            ' The depth is raised before writing, so DispRecord must already have a row at the new
            ' depth.
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Bill Wise Sale Report All|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = fromDate
            DispRecord(DispStack, 4) = toDate
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(rptrptopt)
            DispRecord(DispStack, 8) = CStr(ord)
            DispRecord(DispStack, 9) = CStr(rptdisptotalqty)
            DispRecord(DispStack, 10) = CStr(rptselectstock)
            DispRecord(DispStack, 11) = CStr(rptshowdate)
            DispRecord(DispStack, 12) = CStr(rptshowcollectiondtl)
            DispRecord(DispStack, 13) = rptshowonlycashbill
            DispRecord(DispStack, 14) = rptshowonlycreditbill
            DispRecord(DispStack, 15) = LoginOperator
            DispRecord(DispStack, 16) = RptMenuPath
            DispRecord(DispStack, 17) = RptLegend
            DispRecord(DispStack, 18) = showinv1


            SaleReportBillAll(myform, constring, fromDate, toDate, cdt1, cdt2, rptrptopt, ord, rptdisptotalqty, CInt(rptselectstock), rptshowdate, rptshowcollectiondtl, rptshowonlycashbill, rptshowonlycreditbill, LoginOperator, RptMenuPath, RptLegend, showinv1, letterformat)

        Else

            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Bill Wise Sale Report All|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = fromDate
            DispRecord(DispStack, 4) = toDate
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = CStr(rptrptopt)
            DispRecord(DispStack, 8) = CStr(ord)
            DispRecord(DispStack, 9) = CStr(rptdisptotalqty)
            DispRecord(DispStack, 10) = CStr(rptselectstock)
            DispRecord(DispStack, 11) = CStr(rptshowdate)
            DispRecord(DispStack, 12) = CStr(rptshowcollectiondtl)
            DispRecord(DispStack, 13) = showinv1

            DispRecord(DispStack, 14) = CBool(rptshowtaxdetail)

            DispRecord(DispStack, 15) = CBool(rptshowadditionaldtl)

            DispRecord(DispStack, 16) = rptshowonlycashbill

            DispRecord(DispStack, 17) = rptshowonlycreditbill

            MR_SaleReportBillAll(myform, constring, fromDate, toDate, cdt1, cdt2, rptrptopt, ord, rptdisptotalqty, CInt(rptselectstock), rptshowdate, rptshowcollectiondtl, showinv1, rptshowonlycashbill, rptshowonlycreditbill, LoginOperator, RptMenuPath, RptLegend, 0)

        End If
        cnncompname.Close()
        ' Cleared so that the result holds only this run's two entries: "1" is the new stack depth
        ' and "2" is the record array. DispStack is passed ByVal, so the caller sees the new depth
        ' only through this.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11

ErrorHandler:
        Dim handlerEx As Exception = Err.GetException()
        If cnncompname.State <> ObjectStateEnum.adStateClosed Then cnncompname.Close()
        Throw handlerEx

    End Function
End Class
