Imports System.Xml
Imports System.IO
Imports ADODB

''' <summary>
''' Saves the weekly bill-copy report choices to SaleReportBillCopyByProductDatewise_Weekly.xml
''' under OPERATION\AutoReport, and later replays them to run the report.
''' </summary>
Public Class AutoReportAccSetting
    ''' <summary>
    ''' Does nothing when the settings file is absent. Conversion errors in the file are not caught
    ''' here and reach the caller.
    ''' </summary>
    Sub generate(ByVal frm As Object, ByVal ADOStrcnn As String)

        Dim folderPathReportMenu As String = System.IO.Path.Combine(Application.StartupPath, "OPERATION\AutoReport")
        If Not System.IO.Directory.Exists(folderPathReportMenu) Then System.IO.Directory.CreateDirectory(folderPathReportMenu)

        Dim settingFilePath As String

        settingFilePath = Path.Combine(folderPathReportMenu, "SaleReportBillCopyByProductDatewise_Weekly.xml")
        Dim repnet As New ReportEssNet
        If IO.File.Exists(settingFilePath) Then
            Dim document As New XmlDocument
            ' Keeps Load from resolving any external DTD or entity the file refers to.
            document.XmlResolver = Nothing
            document.Load(settingFilePath)

            Dim p_Dt1, p_Dt2, keywords, seriesval, p_tprod2, P_Tax, RptMenuPath, RptLegend, folderPath, SettingName, ReportName As String
            Dim qtype, letterformat As Double
            Dim cbox, showTotalGTotal, DateFormatDDMMMYY As Integer
            Dim repeatbillnodate As Boolean = False
            Dim cdt1, cdt2, cdt3 As Date
            showTotalGTotal = 0
            DateFormatDDMMMYY = 0
            For Each node1 As XmlNode In document.DocumentElement.ChildNodes
                ' Names are compared in lower case, so element case in the file does not matter.
                ' Unknown elements are skipped, and missing ones keep their defaults (zero, False
                ' or Nothing).
                Dim bName As String = node1.Name.ToLower
                If bName = "cdt1".ToLower Then
                    cdt1 = CDate(node1.InnerText)
                ElseIf bName = "cdt2".ToLower Then
                    cdt2 = CDate(node1.InnerText)
                ElseIf bName = "p_Dt1".ToLower Then
                    p_Dt1 = node1.InnerText
                ElseIf bName = "p_Dt2".ToLower Then
                    p_Dt2 = node1.InnerText
                ElseIf bName = "qtype".ToLower Then
                    qtype = CDbl(node1.InnerText)
                ElseIf bName = "repeatbillnodate".ToLower Then
                    repeatbillnodate = CBool(node1.InnerText)
                ElseIf bName = "seriesval".ToLower Then
                    seriesval = node1.InnerText
                ElseIf bName = "p_tprod2".ToLower Then
                    p_tprod2 = node1.InnerText
                ElseIf bName = "P_Tax".ToLower Then
                    P_Tax = node1.InnerText
                ElseIf bName = "cbox".ToLower Then
                    cbox = CType(node1.InnerText, Integer)
                ElseIf bName = "RptMenuPath".ToLower Then
                    RptMenuPath = node1.InnerText
                ElseIf bName = "RptLegend".ToLower Then
                    RptLegend = node1.InnerText
                ElseIf bName = "letterformat".ToLower Then
                    letterformat = CDbl(node1.InnerText)
                ElseIf bName = "folderPath".ToLower Then
                    folderPath = node1.InnerText
                ElseIf bName = "SettingName".ToLower Then
                    SettingName = node1.InnerText
                ElseIf bName = "ReportName".ToLower Then
                    ReportName = node1.InnerText
                ElseIf bName = "showTotalGTotal".ToLower Then
                    showTotalGTotal = CInt(node1.InnerText)
                ElseIf bName = "DateFormatDDMMMYY".ToLower Then
                    DateFormatDDMMMYY = CInt(node1.InnerText)
                End If
            Next
            Dim days As Double
            days = 0
            ' The status file is loaded into the same document only after every setting has been
            ' taken from it.
            settingFilePath = Path.Combine(folderPathReportMenu, "ReportStatus.xml")
            If IO.File.Exists(settingFilePath) Then
                document.Load(settingFilePath)

                For Each node1 As XmlNode In document.DocumentElement.ChildNodes
                    Dim bName As String = node1.Name.ToLower
                    If bName = "ReportDate".ToLower Then
                        cdt3 = CDate(node1.InnerText)
                    End If
                Next
                ' ReportDate counted from today. A ReportDate three days back gives -3, so the
                ' range starts three days ago.
                days = DateDiff(DateInterval.Day, Date.Now.Date, cdt3)
            Else
                ' With no status file the range starts seven days back.
                days = -7
            End If
            ' The saved cdt1, cdt2, p_Dt1 and p_Dt2 are always replaced here, and the range always
            ' ends yesterday. With no status file it runs from today-7 to today-1, seven days.
            cdt2 = Date.Now.Date.AddDays(-1)
            cdt1 = Date.Now.Date.AddDays(days)
            p_Dt1 = Format(cdt1, "MM/dd/yyyy")
            p_Dt2 = Format(cdt2, "MM/dd/yyyy")
            ' The range start is also passed on as cdt3.
            cdt3 = cdt1
            Call repnet.SaleReportBillCopyByProductDatewise(frm, ADOStrcnn, p_Dt1, p_Dt2, cdt1, cdt2, CInt(qtype), seriesval, p_tprod2, cdt3, P_Tax, cbox, repeatbillnodate, LoginOperator, RptMenuPath, RptLegend, CInt(letterformat), True, showTotalGTotal, DateFormatDDMMMYY)
        End If


    End Sub

    ''' <summary>
    ''' Shows two selection forms and a folder picker, then overwrites the weekly settings file.
    ''' Cancelling either form, or a first grid with only its header row, exits without writing.
    ''' Exceptions are appended to OPERATION\errorlog\Error in Saving Operation.txt.
    ''' </summary>
    Public Function SaveSettings(ByVal ADOStrcnnCon As String, ByVal SettingName As String, ByVal ReportName As String)
        Dim errlog As New clsDorlelioErrorLog
        Dim con As New ADODB.Connection
        Try

            Dim ADOStrcnn As String
            con.Open(ADOStrcnnCon)
            ADOStrcnn = ADOStrcnnCon
            cdt1 = cdt1
            cdt2 = cdt2
            Dim folderPathReportMenu As String = System.IO.Path.Combine(Application.StartupPath, "OPERATION\AutoReport")
            If Not System.IO.Directory.Exists(folderPathReportMenu) Then System.IO.Directory.CreateDirectory(folderPathReportMenu)
            Dim settingFilePath As String = System.IO.Path.Combine(folderPathReportMenu, "SaleReportBillCopyByProductDatewise_Weekly.xml")
            Dim qtype, seriesvalCount, asonSelectionCount, letterformat, cbox As Integer
            Dim totalProductPeriodByRadioSelectionCount As Double
            Dim rptMenuPath, rptLegend As String
            rptMenuPath = "" : rptLegend = ""
            letterformat = 0
            Dim items As New XmlWriterSettings()
            items.Indent = True
            Dim p_Dt1, p_Dt2, keywords, seriesval, p_tprod2, P_Tax As String
            Dim repeatbillnodate As Boolean = False

            Dim strtDt, endDt As Object

            ' These dates are saved, but generate works out the range again on every run.
            cdt2 = Date.Now.Date.AddDays(-1)
            cdt1 = Date.Now.Date.AddDays(-7)
            p_Dt1 = Format(cdt1, "MM/dd/yyyy")
            p_Dt2 = Format(cdt2, "MM/dd/yyyy")

            strtDt = CType(cdt1, Object)
            endDt = CType(cdt2, Object)

            Call Sk_ModCusparty.Sk_LoadCusparty("|SL|Sale, Transferout,Repeat Inv NO Inv Date And Other Info", 1, "Select type", "5000", "1", 1, con, 0, "", "Show Tax Detail", "SELECT seriesname FROM billseries", 0, "Select Bill Series Type", "5000", "1", 1, con, "select party.pname,party.pcode from party WHERE party.accounttype=2 order by pname", 0, "Company Name, Company Code", "4000,2000", "1,1", 1, con, "SELECT party.pname,party.pcode FROM party " & " WHERE party.accounttype=20 ORDER BY party.pname", 0, "Select Tax,Code", "4000,1000", "1,1", 1, con, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Invoice / Bill Series/ Company/ Tax Wise", "", "", False)
            If 1 = 1 Then
                With SK_FrmCusparty
                    If .cbCheckReject.Checked = True Then Exit Function

                    If .MSHFlexGrid1.Rows = 1 Then Exit Function

                    ' If rows 1 and 2 are both checked, or neither is, qtype is 1. Only row 1
                    ' gives 2, and only row 2 gives 3.
                    If (Val(.MSHFlexGrid1.get_TextMatrix(1, 1)) = 1 And Val(.MSHFlexGrid1.get_TextMatrix(2, 1)) = 1) Or (Val(.MSHFlexGrid1.get_TextMatrix(1, 1)) = 0 And Val(.MSHFlexGrid1.get_TextMatrix(2, 1)) = 0) Then
                        qtype = 1 'Qty and Value
                    Else
                        If Val(.MSHFlexGrid1.get_TextMatrix(1, 1)) = 1 Then
                            qtype = 2 'Qty
                        ElseIf Val(.MSHFlexGrid1.get_TextMatrix(2, 1)) = 1 Then
                            qtype = 3 'Value
                        End If
                    End If
                    If Val(.MSHFlexGrid1.get_TextMatrix(3, 1)) = 1 Then
                        repeatbillnodate = True
                    Else
                        repeatbillnodate = False
                    End If

                    'seriesval
                    If .MSHFlexGrid2.Rows = 1 Then Exit Function
                    Dim ser, ctrII, ctr, ctrIV, ctrVV, ctrVI As Object
                    Dim counter As Integer = 0
                    ' Column 2 values of checked rows become a quoted list, so rows A and B give
                    ' 'A','B'. When nothing is checked, every row is used.
                    For ser = 1 To .MSHFlexGrid2.Rows - 1
                        If Val(.MSHFlexGrid2.get_TextMatrix(ser, 1)) = 1 Then
                            If seriesval = "" Then
                                seriesval = "'" & .MSHFlexGrid2.get_TextMatrix(ser, 2) & "'"
                            Else
                                seriesval = seriesval & ",'" & .MSHFlexGrid2.get_TextMatrix(ser, 2) & "'"
                            End If
                            seriesvalCount += 1
                            counter += 1
                        End If
                    Next
                    If counter = 0 Then
                        For ctrII = 1 To .MSHFlexGrid2.Rows - 1
                            If seriesval = "" Then
                                seriesval = "'" & .MSHFlexGrid2.get_TextMatrix(ctrII, 2) & "'"
                            Else
                                seriesval = seriesval & ",'" & .MSHFlexGrid2.get_TextMatrix(ctrII, 2) & "'"
                            End If
                            seriesvalCount += 1
                        Next
                    End If
                    counter = 0
                    ' This starts at "0", so the list always begins with 0. Codes 12 and 15 in
                    ' column 3 give "0,12,15", and an empty grid leaves "0". When none is checked,
                    ' all rows are taken.
                    p_tprod2 = "0"
                    For ctr = 1 To .MSHFlexGrid3.Rows - 1
                        If Val(.MSHFlexGrid3.get_TextMatrix(ctr, 1)) = 1 Then
                            If p_tprod2 = "" Then
                                p_tprod2 = .MSHFlexGrid3.get_TextMatrix(ctr, 3)
                            Else
                                p_tprod2 = p_tprod2 & "," & .MSHFlexGrid3.get_TextMatrix(ctr, 3)
                            End If
                            seriesvalCount += 1
                            counter += 1
                        End If
                    Next
                    If counter = 0 Then
                        For ctrIV = 1 To .MSHFlexGrid3.Rows - 1
                            If p_tprod2 = "" Then
                                p_tprod2 = .MSHFlexGrid3.get_TextMatrix(ctrIV, 3)
                            Else
                                p_tprod2 = p_tprod2 & "," & .MSHFlexGrid3.get_TextMatrix(ctrIV, 3)
                            End If
                            seriesvalCount += 1
                        Next
                    End If
                    ' Same rule as the company list: column 3 codes, a leading 0, and all rows
                    ' when none is checked.
                    P_Tax = "0"
                    counter = 0
                    For ctrVV = 1 To .MSHFlexGrid4.Rows - 1
                        If Val(.MSHFlexGrid4.get_TextMatrix(ctrVV, 1)) = 1 Then
                            If P_Tax = "" Then
                                P_Tax = .MSHFlexGrid4.get_TextMatrix(ctrVV, 3)
                            Else
                                P_Tax = P_Tax & "," & .MSHFlexGrid4.get_TextMatrix(ctrVV, 3)
                            End If
                            counter += 1
                        End If
                    Next

                    If counter = 0 Then
                        For ctrVI = 1 To .MSHFlexGrid4.Rows - 1
                            If P_Tax = "" Then
                                P_Tax = .MSHFlexGrid4.get_TextMatrix(ctrVI, 3)
                            Else
                                P_Tax = P_Tax & "," & .MSHFlexGrid4.get_TextMatrix(ctrVI, 3)
                            End If
                        Next
                    End If

                    cbox = 0
                    If .Check1.Checked = True Then
                        cbox = 1
                    Else
                        cbox = 0
                    End If
                    ' Every value from the first form is captured before it closes, because the
                    ' same form is loaded again below.
                    .Close()
                    Call Sk_ModCusparty.Sk_LoadCusparty("|SL|Show Total / G.Total, Date format 30-Jan-24", 1, "Select type", "5000", "1", 1, con, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Format / Style", "", "", False)
                    Dim showTotal, dateFormat As Integer
                    showTotal = 0 : dateFormat = 0
                    ' Cancelling here also discards the first form's choices, and nothing is
                    ' written.
                    If SK_FrmCusparty.cbCheckReject.Checked = True Then Exit Function
                    If (Val(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1)) = 1) Then showTotal = 1
                    If (Val(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1)) = 1) Then dateFormat = 1
                    SK_FrmCusparty.Close()

                    Dim folderDialog As New FolderBrowserDialog
                    Dim selectedPath As String = ""
                    folderDialog.SelectedPath = "C:\"
                    ' Cancel leaves folderPath empty, but the file is still written.
                    If folderDialog.ShowDialog() = DialogResult.OK Then selectedPath = folderDialog.SelectedPath

                    ' Element names must match those read in generate. Dates, numbers and Boolean
                    ' go through VB string conversion and are read back with CDate, CDbl, CInt and
                    ' CBool, so writing and reading must share a culture.
                    Using writer As XmlWriter = XmlWriter.Create(settingFilePath, items)
                        writer.WriteStartDocument()
                        writer.WriteStartElement("CuspartyInformation")

                        writer.WriteElementString("cdt1", cdt1)
                        writer.WriteElementString("cdt2", cdt2)
                        writer.WriteElementString("p_Dt1", p_Dt1)
                        writer.WriteElementString("p_Dt2", p_Dt2)
                        writer.WriteElementString("qtype", qtype)
                        writer.WriteElementString("repeatbillnodate", repeatbillnodate)
                        writer.WriteElementString("seriesval", seriesval)
                        writer.WriteElementString("p_tprod2", p_tprod2)
                        writer.WriteElementString("P_Tax", P_Tax)
                        writer.WriteElementString("cbox", cbox)
                        writer.WriteElementString("RptMenuPath", rptMenuPath)
                        writer.WriteElementString("RptLegend", rptLegend)
                        writer.WriteElementString("letterformat", letterformat)
                        writer.WriteElementString("folderPath", selectedPath)
                        writer.WriteElementString("SettingName", SettingName)
                        writer.WriteElementString("ReportName", ReportName)
                        writer.WriteElementString("showTotalGTotal", showTotal)
                        writer.WriteElementString("DateFormatDDMMMYY", dateFormat)

                        writer.WriteEndElement()
                        writer.WriteEndDocument()
                    End Using

                End With
            End If
        Catch ex As Exception
            Call errlog.dorlelioRuntimeExceptionTracker(Err, "Error in Saving Operation", True)
        Finally
            If con.State <> ObjectStateEnum.adStateClosed Then con.Close()
        End Try
    End Function

End Class
