Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Partial Public Class ReportEssNet

#Region "FunctionRetrieveCollectionCPWise"
    Public Function Sk_CollectionCompanyWise_Fast_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal D_pwd As String = "", Optional ByVal WArea1 As String = "", Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Same report, with fast mode switched on.
        Return Sk_CollectionCompanyWise_MAIN(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, D_pwd, WArea1, RptMenuPath, RptLegend, letterformat, True)
    End Function
    Public Function Sk_CollectionCompanyWise_MAIN(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal D_pwd As String = "", Optional ByVal WArea1 As String = "", Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal pmsUseFastMode As Boolean = False) As Object

        ' Under this, a failing step is skipped and the routine carries on with the next line.
        On Error Resume Next
        Dim errlog As New clsPmsErrorLog
        Dim con As New ADODB.Connection
        Dim rs As ADODB.Recordset

        con.Open(constring)

        ' The grid and captions are cleared first, so an abandoned request leaves a blank form.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2

        Dim Date11 As String
        Dim Date22 As String
        Dim S11 As String
        Dim RecNo As Object
        Dim cdt1NextDateDevNow As Date
        If UseReportDateUniv = False Then
            rs = New ADODB.Recordset
            S11 = "SELECT yearfrom, yearto,prefix From company"
            rs.Open(S11, con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' An empty Date shows as midnight, so that value counts as no date given and the
            ' company's year range is used instead.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                cdt1 = rs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs.Fields("yearto").Value
                cdt1.AddDays(1)
                cdt1NextDateDevNow = CDate(rs.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs.Close()
            ' This branch always opens the date dialog. A return of 5 ends the report with nothing
            ' recorded.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                con.Close()
                Exit Function
            End If
        Else
            ' Here the dialog opens only when a date is missing.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or (IsDate(cdt2) = False Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    con.Close()
                    Exit Function
                End If
            End If
        End If

        ' Month comes first in these strings, whatever the machine's locale.
        Date11 = Format(cdt1, "MM/dd/yyyy")
        Date22 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        Dim typecode, strsearch As String

        Dim PartyWiseCollection As Integer
        Dim sqlpro, value1, value2, Value, collist, collist2 As String
        Dim reptitle As String
        Dim ptypeval As Integer
        strsearch = ""
        strsearch = "|SL|SALE, TRANSFEROUT"

        typecode = "Select type"
        collist = "2000"
        value1 = "1"
        sqlpro = "SELECT DISTINCT party.pname,party.pcode FROM Product INNER JOIN Party On Product.Company = Party.Pcode Order By Party.Pname"
        value2 = "3500,1500"
        Value = "1,1"
        collist2 = "COMPANY,PCODE"
        reptitle = "Select Invoice Type Company Wise Report "
        Sk_LoadCusparty(strsearch, 1, typecode, collist, value1, 1, con, 0, "", "By Collection Date", sqlpro, 0, collist2, value2, Value, 1, con, "SHOW OPENING BILL", 1, "", "4000", 1, 2, con, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, reptitle, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            con.Close()
            Exit Function
        End If

        ' Both boxes ticked and both unticked give the same result, so leaving both clear includes
        ' both types.
        If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or _
             (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
            ptypeval = 3  ' BUTH INCLUD.
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            ptypeval = 1 'FICTOL. INCLUD.
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            ptypeval = 2 'ALKALI INCLUD.
        End If
        Dim PrdCount As Integer
        Dim sumallHSDgrid As String
        Dim y As Integer
        PrdCount = 0
        ' A grid holding only its header row has no companies to choose from.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            con.Close()
            Exit Function
        End If
        ' Codes of ticked rows in column 3 are joined with commas, so ticked rows holding 12 and
        ' 40 give "12,40".
        For RecNo = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(RecNo, 1) = 1 Then
                If sumallHSDgrid = "" Then
                    sumallHSDgrid = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(RecNo, 3)
                Else
                    sumallHSDgrid = sumallHSDgrid & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(RecNo, 3)
                End If
                y = y + 1
                PrdCount = PrdCount + 1
            End If
        Next
        ' If no company row is ticked, every row is taken, so an untouched list still reports all
        ' companies.
        If PrdCount = 0 Then
            For RecNo = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If sumallHSDgrid = "" Then
                    sumallHSDgrid = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(RecNo, 3)
                Else
                    sumallHSDgrid = sumallHSDgrid & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(RecNo, 3)
                End If
                y = y + 1
            Next
        End If

        If SK_FrmCusparty.Check1.Checked = True Then
            PartyWiseCollection = 1
        Else
            PartyWiseCollection = 0
        End If

        Dim total2 As Integer
        total2 = 0

        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            total2 = 1
        End If

        ' Every exit above this line leaves DispStack and DispRecord untouched, so a cancelled
        ' request records nothing.
        If sumallHSDgrid = "" Then
            con.Close()
            Exit Function
        End If
        ' The opening-bill path and the other path share the same title in slot 0 but differ in
        ' slots 9 and 10, so a replay has to follow the same branch to read them.
        If total2 = 1 Then
            ' DispStack is passed ByVal, so this increment reaches the caller only through the "1"
            ' entry of retval11. Writes into DispRecord's elements do reach the caller's array.
            DispStack = DispStack + 1

            DispRecord(DispStack, 0) = "Company Wise Collection Report|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = Date11
            DispRecord(DispStack, 4) = Date22
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = sumallHSDgrid
            DispRecord(DispStack, 8) = CStr(ptypeval)
            DispRecord(DispStack, 9) = WArea1
            DispRecord(DispStack, 10) = D_pwd
            RG_OpCollectionCompWise(myform, constring, Date11, Date22, cdt1, cdt2, sumallHSDgrid, ptypeval, WArea1, D_pwd)
        Else
            'NOW EDDING MATTER WITHOUT OPENING CASE
            DispStack = DispStack + 1

            DispRecord(DispStack, 0) = "Company Wise Collection Report|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = Date11
            DispRecord(DispStack, 4) = Date22
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = sumallHSDgrid
            DispRecord(DispStack, 8) = CStr(ptypeval)
            DispRecord(DispStack, 9) = CStr(PartyWiseCollection)
            DispRecord(DispStack, 10) = CStr(cdt1NextDateDevNow)
            Sk_CollectionCompanyWise(myform, constring, Date11, Date22, cdt1, cdt2, sumallHSDgrid, ptypeval, PartyWiseCollection, cdt1NextDateDevNow, LoginOperator, RptMenuPath, RptLegend, letterformat, pmsUseFastMode)
        End If

        ' The selection form is closed only after all its grids have been read.
        SK_FrmCusparty.Close()

        ' ListDictionary.Add throws on a key that is already present, so the entries are cleared
        ' before "1" and "2" are added again.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        con.Close()
        Return retval11

    End Function

#End Region

End Class
