Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports ADODB
Imports System
Imports System.Windows.Forms


Partial Public Class ReportEssNet

    ''' <summary>
    ''' Always at least two decimals and at most eight, so 3.5 gives "3.50" and 1.123456789 gives
    ''' "1.12345679".
    ''' </summary>
    Function DecimalUpto24Num(ByVal obj As Double) As String
        DecimalUpto24Num = Format(CDbl(obj), "#######0.00#####")
    End Function
    Function MR_CollectionCompanyWise_MAIN(ByVal Form11 As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error GoTo ErrExit
        Dim err2 As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)

        Form11.mshflexgrid1.rows = 0
        Form11.mshflexgrid1.set_cols(0)
        Form11.Label3.Text = ""
        Form11.Text = ""

        Dim rs As ADODB.Recordset
        cdt1 = cddt1
        cdt2 = cddt2
        Dim yearfromdate As Date
        If UseReportDateUniv = False Then
            rs = New ADODB.Recordset
            Dim MsgText11 As String
            MsgText11 = "SELECT yearfrom, yearto,prefix From company"

            rs.Open(MsgText11, cn, ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' A date at the zero time value counts as unset, and the company's yearfrom and yearto
            ' are used instead.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                yearfromdate = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()

            ' A dialog result of 5 ends the report without building it.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM") Then

                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If
        End If
        Dim OpenDate As String
        Dim CloseDate As String
        OpenDate = Format(cdt1, "MM/dd/yyyy")
        CloseDate = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        If Not IsDate(cdt1) Then Exit Function
        If Not IsDate(cdt2) Then Exit Function

        Dim dyntext As String
        Dim str As String
        Dim [ctype] As String
        dyntext = ""
        dyntext = "|SL|SALE, TRANSFEROUT"
        str = "Select type"
        [ctype] = "2000"
        Dim fcode As String
        Dim Query1 As String
        Dim fieldname As String
        Dim FieldWidth1 As String
        Dim Fldcode1 As String
        Dim FullHeader As String
        Dim CustomerPartyIndex As Integer
        Dim CmdString As String

        fcode = "1"
        Query1 = "SELECT DISTINCT party.pname,party.pcode FROM Product INNER JOIN Party On Product.Company = Party.Pcode Order By Party.Pname"
        FieldWidth1 = "3500,1500"
        fieldname = "1,1"
        Fldcode1 = "COMPANY,PCODE"
        FullHeader = "Select Invoice Type Company Wise Report"

        Call Sk_LoadCusparty(dyntext, 1, str, [ctype], fcode, 1, cn, 0, "", "", Query1, 0, Fldcode1, FieldWidth1, fieldname, 1, cn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, FullHeader, "", "", False)
        Dim CountO As Object
        Dim statuscode As Integer

        ' If the reject box is ticked, retval11 is returned as it stands and nothing is run or
        ' saved.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            MR_CollectionCompanyWise_MAIN = retval11
            Exit Function
        End If
        ' Only a header row means there are no invoice types to read, and row 2 is read below.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            cn.Close()
            MR_CollectionCompanyWise_MAIN = retval11
            Exit Function
        End If
        ' Both invoice types ticked or both unticked give 3. Only row 1 gives 1, and only row 2
        ' gives 2.
        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
            statuscode = 3
        Else
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                statuscode = 1
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                    statuscode = 2
                End If
            End If
        End If

        Dim ComCount As Integer
        Dim ComFlag As Integer
        ComCount = 0

        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            cn.Close()
            MR_CollectionCompanyWise_MAIN = retval11
            Exit Function
        End If
        ' The column 3 values of the ticked company rows are joined with commas, for example
        ' "A,B".
        For CountO = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CountO, 1) = 1 Then
                If CmdString = "" Then
                    CmdString = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CountO, 3)
                Else
                    CmdString = CmdString & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CountO, 3)
                End If
                CustomerPartyIndex = CustomerPartyIndex + 1
                ComCount = ComCount + 1
            End If
        Next CountO

        ' When no company is ticked, every listed company is used.
        If ComCount = 0 Then
            For CountO = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If CmdString = "" Then
                    CmdString = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CountO, 3)
                Else
                    CmdString = CmdString & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(CountO, 3)
                End If
                CustomerPartyIndex = CustomerPartyIndex + 1
            Next CountO
        End If
        If SK_FrmCusparty.Check1.Checked = True Then
            ComFlag = 1
        Else
            ComFlag = 0
        End If
        ' An empty company list leaves the report unbuilt and the saved settings unchanged.
        If CmdString = "" Then
            cn.Close()
            MR_CollectionCompanyWise_MAIN = retval11
            Exit Function
        End If
        ' This slot keeps everything needed to show the report again. The index order is fixed.
        DispStack = DispStack + 1
        ' The title carries "|PMS|5" after a bar.
        DispRecord(DispStack, 0) = "Company Wise Outstanding, Collection Report" & "|PMS|" & CStr(5)
        DispRecord(DispStack, 1) = Form11
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = OpenDate
        DispRecord(DispStack, 4) = CloseDate
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CmdString

        DispRecord(DispStack, 8) = CStr(statuscode)
        DispRecord(DispStack, 9) = CStr(ComFlag)
        DispRecord(DispStack, 10) = CStr(yearfromdate)

        ' The report is built only after its settings are saved.
        MR_CollectionCompanyWise(Form11, constring, OpenDate, CloseDate, cdt1, cdt2, CmdString, statuscode, ComFlag, yearfromdate, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ' DispStack is passed by value, so the new count reaches the caller only under key "1".
        ' The DispRecord array comes back under key "2".
        Call retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        cn.Close()
        MR_CollectionCompanyWise_MAIN = retval11
        Exit Function

ErrExit:
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        If cn.State <> ADODB.ObjectStateEnum.adStateClosed Then cn.Close()
        MR_CollectionCompanyWise_MAIN = retval11
        Exit Function

    End Function

End Class
