Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO

Partial Module Module3

    ''' <summary>
    ''' Fills pFrm.Combo1 with the format names stored for the document type in pFrm.Tag. pFrm is
    ''' late bound, so it must expose Frame8, Combo1 and Tag.
    ''' </summary>
    Public Function PrintDialogLoadWindows(ByVal pFrm As Object, Optional ByVal R_Tag As String = "")

        ' On Error Resume Next lets a failed query or a missing member on pFrm fall through
        ' silently. For example, with no parameter row, Inv_Format_Selection stays False.
        On Error Resume Next
        Dim Str As String
        Dim Rs As ADODB.Recordset
        Dim RsReport As ADODB.Recordset
        Dim CNT As Long
        Dim reccnt As Long
        Dim Inv_Format_Selection As Boolean
        Dim reccntRpt As Long
        Dim mrecNoVar As Long
        mrecNoVar = 0

        Str = "select parameter.invoiceformatselection from parameter "
        Rs = New ADODB.Recordset
        Rs.Open(Str, G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        reccnt = Rs.RecordCount
        If reccnt > 0 Then
            Inv_Format_Selection = Rs.Fields.Item("invoiceformatselection").Value
        End If
        Rs.Close()

        RsReport = New ADODB.Recordset

        reccntRpt = 0
        If Inv_Format_Selection Then

            pFrm.Frame8.Visible = True
            ' An empty or unlisted Tag leaves mrecNoVar at 0. CHECKIN shares 21011 with PURCHASE
            ' and FOODBILL shares 33011 with TRANSFEROUT, so each pair lists the same formats.
            If Len(LTrim(RTrim(pFrm.Tag))) = 0 Then
                mrecNoVar = 0
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "DISTRIBUTION" Then
                mrecNoVar = 11011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "PACKINGSLIP" Then
                mrecNoVar = 12011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "SAMPLE" Then
                mrecNoVar = 14011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "MONEYRECEIPT" Then
                mrecNoVar = 15011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "PURCHASE" Then
                mrecNoVar = 21011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "CHALLAN" Then
                mrecNoVar = 22011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "ORDERFORM" Then
                mrecNoVar = 24011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "CREDITNOTE" Then
                mrecNoVar = 31011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "TRANSFERIN" Then
                mrecNoVar = 32011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "TRANSFEROUT" Then
                mrecNoVar = 33011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "REPLACEIN" Then
                mrecNoVar = 34011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "REPLACEOUT" Then
                mrecNoVar = 35011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "SHORTAGE" Then
                mrecNoVar = 36011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "SURPLUS" Then
                mrecNoVar = 37011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "BREAKAGE" Then
                mrecNoVar = 38011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "GODOWNTRANSFER" Then
                mrecNoVar = 39011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "QUOTATION" Then
                mrecNoVar = 31101
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "DEBITNOTE" Then
                mrecNoVar = 31301
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "VOUCHER" Then
                mrecNoVar = 51011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "JOURNAL" Then
                mrecNoVar = 52011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "CHECKIN" Then
                mrecNoVar = 21011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "CHECKOUT" Then
                mrecNoVar = 23011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "FOODBILL" Then
                mrecNoVar = 33011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "RESTAURANT" Then
                mrecNoVar = 72011
            ElseIf UCase(LTrim(RTrim(pFrm.Tag))) = "VOUCHER_RCM" Then
                mrecNoVar = 51551
            End If

            Str = "select distributionparameter.recordname from distributionparameter where remarksstyle=" & mrecNoVar.ToString
            RsReport.Open(Str, G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            reccntRpt = RsReport.RecordCount
            pFrm.Combo1.Items.Clear()
            If reccntRpt > 0 Then

                While Not RsReport.EOF
                    pFrm.Combo1.Items.Add(UCase(RsReport.Fields.Item("recordname").Value))
                    RsReport.MoveNext()
                End While

                ' The combo text is set to the upper-cased tag, not to a listed format name.
                pFrm.Combo1.Text = UCase(LTrim(RTrim(pFrm.Tag)))
            End If
            RsReport.Close()

        End If

        Str = ""
        reccnt = 0
        Inv_Format_Selection = False


        Str = "select parameter.InvoiceFormatSelectionReport from parameter "
        RsReport.Open(Str, G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        reccnt = RsReport.RecordCount
        Dim IsWindowsReport As Boolean

        If reccnt > 0 Then
            IsWindowsReport = RsReport.Fields.Item("InvoiceFormatSelectionReport").Value
        End If
        RsReport.Close()

        ' This is an exact, case-sensitive test. When it passes, the "REPORT" code replaces
        ' whatever the form tag chose.
        If R_Tag = "REPORT" Then
            mrecNoVar = 90011
        End If

        ' This is a prefix match on the code as text. VB.Str(11011) gives " 11011", so LTrim is
        ' needed, and the pattern becomes '11011%'.
        Str = "select distributionparameter.recordname from distributionparameter where ltrim(str(remarksstyle)) like '" & LTrim(VB.Str(mrecNoVar)) & "%'"

        Rs = New ADODB.Recordset
        Rs.Open(Str, G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        reccnt = 0
        reccnt = Rs.RecordCount
        pFrm.Combo1.Items.Clear()
        If reccnt > 0 Then
            While Not Rs.EOF
                pFrm.Combo1.Items.Add(UCase(Rs.Fields.Item("recordname").Value))
                Rs.MoveNext()
            End While

            Str = ""

            ' A format named WinReport is preselected only if it exists. Otherwise the user is
            ' prompted to pick one.
            Str = "select distributionparameter.recordname from distributionparameter where recordname='WinReport'"
            RsReport = New ADODB.Recordset

            RsReport.Open(Str, G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If RsReport.RecordCount > 0 Then
                pFrm.Combo1.Text = "WinReport"
            Else
                pFrm.Combo1.Text = "Select Report Type"
            End If
            RsReport.Close()

        Else
            ' When no format matches the prefix, WinReport is shown anyway.
            pFrm.Combo1.Text = "WinReport"
        End If

        Rs.Close()

    End Function

    ''' <summary>
    ''' Packs the print settings into one argument string for pmsprtwn.EXE in the startup folder.
    ''' The 11 fields are joined by "|PMS|", and the helper reads them by position. A value
    ''' containing "|PMS|" would shift every later field.
    ''' </summary>
    Public Function WindowsPrintingCustom(ByVal Txfile As String, Optional ByVal RecNm As String = "", Optional ByVal recno As String = "", Optional ByVal StPg As Integer = 0, Optional ByVal EnPg As Integer = 0, Optional ByVal N_Copies As Integer = 0, Optional ByVal PrintToDevice As String = "", Optional ByVal ExtraInfo As String = "")

        On Error Resume Next
        Dim CmLn As String = Application.StartupPath & "\" + "pmsprtwn.EXE"
        Dim CmPr As System.Diagnostics.Process
        Dim CmArgs As String

        ' The login operator and the ADO connection string are passed last, so they appear on the
        ' helper's command line.
        CmArgs = LTrim(RTrim(Txfile)) + "|PMS|" + LTrim(RTrim(RecNm)) + "|PMS|" + LTrim(RTrim(recno)) + "|PMS|" & StPg & "|PMS|" & EnPg & "|PMS|" & N_Copies & "|PMS|" & PrintToDevice & "|PMS|" & ExtraInfo & "|PMS|" & "PMS1" & "|PMS|" & LoginOperator & "|PMS|" & ADOStrcnn

        CmPr = New System.Diagnostics.Process()
        ' The arguments go as one raw command line with no quoting, so values that contain spaces
        ' are not kept together by quotes.
        CmPr = System.Diagnostics.Process.Start(CmLn, CmArgs)
        CmPr.WaitForExit()
        CmPr.Kill()

    End Function

    ''' <summary>
    ''' Loads the layout settings of the format picked in PrintDialog.
    ''' </summary>
    Public Function WindowsPrintingCustom1(ByVal Txfile)
        On Error Resume Next
        Dim Str As String
        Dim Rs As ADODB.Recordset
        Dim RsReport As ADODB.Recordset
        Dim reccntRpt As Long
        Dim mRepository As String
        Dim mLine10 As Long
        Dim mLine11 As Long
        Dim mLine12 As Long
        Dim mLine13 As Long
        Dim mLine14 As Long
        Dim mLine15 As Long
        Dim mltHead As Long = 0
        Dim DataString As String
        Dim RepositoryName As String = ""
        Dim FooterHeight As Long
        Dim isfooterCustom As Boolean
        Dim pHeaderType As Long
        Dim pHeaderLine As Long
        Dim pHeader_Flag As Boolean
        Dim pBottomlinestyle As Long


        ' The chosen name and Text5 are copied before Close, so the later steps don't depend on
        ' the dialog.
        RepositoryName = PrintDialog.Combo1.Text
        DataString = PrintDialog.Text5.Text
        PrintDialog.Tag = ""
        PrintDialog.Close()

        Dim Rst As Integer
        Str = ""
        RsReport = New ADODB.Recordset

        ' Single quotes in the format name are doubled, so a name such as O'Brien stays a literal.
        ' The table is qualified by file.
        Str = "select distributionparameter.* from " & file & ".distributionparameter where recordname='" & Replace(RepositoryName, "'", "''") & "'"
        reccntRpt = 0
        RsReport.Open(Str, G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        reccntRpt = RsReport.RecordCount
        If reccntRpt > 0 Then

            ' mltHead is always 0 here, so pHeader_Flag is always False.
            pHeader_Flag = mltHead
            mRepository = RsReport.Fields.Item("headline10").Value
            ' The header, bottom-line and line values are loaded only when customfooter is True.
            ' Otherwise they stay 0.
            If RsReport.Fields.Item("customfooter").Value = True Then
                pHeaderLine = RsReport.Fields.Item("productheader").Value
                pHeaderType = RsReport.Fields.Item("pheadertype").Value
                pBottomlinestyle = RsReport.Fields.Item("bottomlinestyle").Value
                mLine10 = Val(RsReport.Fields.Item("line10").Value)
                mLine14 = Val(RsReport.Fields.Item("line11").Value)
                mLine15 = Val(RsReport.Fields.Item("line12").Value)
                mLine11 = Val(RsReport.Fields.Item("line13").Value)
                mLine12 = Val(RsReport.Fields.Item("line14").Value)
                mLine13 = Val(RsReport.Fields.Item("line15").Value)
            End If

            ' Rst holds the same remarksstyle codes that PrintDialogLoadWindows assigns per
            ' document type.
            Rst = RsReport.Fields.Item("remarksstyle").Value
            Select Case Rst
                Case 11011


            End Select
            Select Case Rst
                Case 12011
                Case 13011
                Case 14011
                Case 15011
                Case 21011
                Case 22011
                Case 24011
                Case 31011

                Case 32011
                Case 33011
                Case 34011
                Case 35011
                Case 36011
                Case 37011
                Case 38011
                Case 39011
                Case 31101
                Case 31201
                Case 31301

            End Select
            Select Case Rst
                Case 51011
                Case 52011
            End Select
            Select Case Rst
                Case 21011
                Case 23011

                Case 33011
            End Select
            Select Case Rst
                Case 72011
            End Select
        End If
        RsReport.Close()

    End Function

End Module
