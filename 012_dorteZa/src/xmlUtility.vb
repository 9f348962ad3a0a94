Imports System.Data.OleDb
Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports dorteZa.com.telsavia

''' <summary>
''' Shared helpers for the recent-menu files, the SMS/mail queue files, OTP requests, the instalment
''' forms and the billed-versus-packed quantity views.
''' </summary>
Public Class xmlUtility

    ''' <summary>
    ''' Reads only the first /asTable/Product node and joins seven of its fields with "|PMS|" in
    ''' this order: TYPE, INVNO, BATCHSTYLE, BATCHEXPIRE, TAXTYPE, DISCTYPE, SCHEMETYPE. Returns ""
    ''' when there is no Product node.
    ''' </summary>
    Public Function asReadXMLFileForSaleTemplate(ByVal xmlFileName As String) As String

        Dim doc As XmlDocument = New XmlDocument

        doc.Load(xmlFileName)

        Dim nodeList As XmlNodeList, node As XmlNode
        Dim asReturnStr As String

        nodeList = doc.DocumentElement.SelectNodes("/asTable/Product")
        asReturnStr = ""

        If nodeList.Count > 0 Then

            ' Every one of the seven child elements must be present. A missing one makes
            ' SelectSingleNode return Nothing, and reading InnerText then throws.
            asReturnStr = nodeList.Item(0).SelectSingleNode("TYPE").InnerText & "|PMS|" & nodeList.Item(0).SelectSingleNode("INVNO").InnerText
            asReturnStr = asReturnStr & "|PMS|" & nodeList.Item(0).SelectSingleNode("BATCHSTYLE").InnerText & "|PMS|" & nodeList.Item(0).SelectSingleNode("BATCHEXPIRE").InnerText
            asReturnStr = asReturnStr & "|PMS|" & nodeList.Item(0).SelectSingleNode("TAXTYPE").InnerText & "|PMS|" & nodeList.Item(0).SelectSingleNode("DISCTYPE").InnerText & "|PMS|" & nodeList.Item(0).SelectSingleNode("SCHEMETYPE").InnerText

        End If

        Return asReturnStr

    End Function
    ''' <summary>
    ''' Queues one SMS/mail message as an SMSMAIL element under a PMSSMS root, in
    ''' &lt;asCurPath&gt;\OPERATION\SMSMAIL, in a file named &lt;type&gt;_&lt;timestamp&gt;.XML.
    ''' </summary>
    Public Sub asCreateSMSMailXMLFile(ByVal asCurPath As String, ByVal asMSGType As String, ByVal asMobileNo As String, _
                                      ByVal asSMSText As String, ByVal asMailSubject As String, ByVal asMailMatter As String, _
                                      ByVal asMailFooter As String, ByVal asAttPath As String)

        Dim strDataFilePath As String = ""
        Dim strXMLTextData As String
        Dim dSXML As XmlDocument
        Dim xMLBarData As XmlElement
        Dim strDest As String
        Dim xWriter As XmlTextWriter


        strDataFilePath = asCurPath + "\OPERATION"
        If Directory.Exists(strDataFilePath) = False Then
            Directory.CreateDirectory(strDataFilePath)
        End If

        strDataFilePath = strDataFilePath + "\SMSMAIL"
        If Directory.Exists(strDataFilePath) = False Then
            Directory.CreateDirectory(strDataFilePath)
        End If

        ' The name has one-second resolution on a 12-hour clock with an AM/PM suffix, so two
        ' messages of the same type in the same second get the same name. The pause below lets the
        ' clock move on to the next second.
        strDest = strDataFilePath & "\" & asMSGType & "_" & Format(Now, "ddMMyyyyhhmmsstt") & ".XML"

        If File.Exists(strDest) = True Then
            Thread.Sleep(1000)
        End If

        strDest = strDataFilePath & "\" & asMSGType & "_" & Format(Now, "ddMMyyyyhhmmsstt") & ".XML"
        ' If the name is still taken after the pause, the existing file is not replaced. The new
        ' SMSMAIL element is appended to it, so one file can hold several messages.
        If File.Exists(strDest) = False Then

            ' An empty PMSSMS root is written first so that the Load below has a document element
            ' to append to.
            xWriter = New XmlTextWriter(strDest, System.Text.Encoding.UTF8)
            xWriter.WriteStartDocument(True)
            xWriter.Formatting = Formatting.Indented
            xWriter.Indentation = 2

            xWriter.WriteStartElement("PMSSMS")
            xWriter.WriteEndElement()
            xWriter.WriteEndDocument()
            xWriter.Close()

        End If

        dSXML = New XmlDocument
        dSXML.Load(strDest)

        xMLBarData = dSXML.CreateElement("SMSMAIL")

        ' DATETIME is ddMMyyhhmmss followed by the seconds since midnight rounded to at least
        ' three digits. For example, at 10:00:00 the suffix is "36000".
        strXMLTextData = "<MOBILE>" & System.Security.SecurityElement.Escape(asMobileNo) & "</MOBILE><SMSTEXT>" & System.Security.SecurityElement.Escape(asSMSText) & "</SMSTEXT>" & _
                         "<DATETIME>" & Format(Now, "ddMMyyhhmmss") & Format(Microsoft.VisualBasic.Timer, "000") & "</DATETIME>" & _
                         "<MAILSUBJECT>" & System.Security.SecurityElement.Escape(asMailSubject) & "</MAILSUBJECT>" & _
                         "<MAILMATTER>" & System.Security.SecurityElement.Escape(asMailMatter) & "</MAILMATTER>" & _
                         "<MAILFOOTER>" & System.Security.SecurityElement.Escape(asMailFooter) & "</MAILFOOTER>" & _
                         "<ATTADDRESS>" & System.Security.SecurityElement.Escape(asAttPath) & "</ATTADDRESS>"
        ' Each value is escaped before it goes into the markup, so it is stored as plain text.
        xMLBarData.InnerXml = strXMLTextData


        dSXML.DocumentElement.AppendChild(xMLBarData)

        dSXML.Save(strDest)

    End Sub

    ''' <summary>
    ''' Puts the current menu at the top of the recent-menu file, drops older entries for the same
    ''' method, rewrites the file and reloads the grid-like object asObj from the result. Lines hold
    ''' menu|method|time|origin.
    ''' </summary>
    Public Sub asWriteMostRecentFiles(ByVal asMenuName As String, ByVal asMethodName As String, ByVal asPath As String, ByVal asObj As Object, ByVal asMainForm As String, Optional ByVal asTp As Integer = 1)
        ''tp=1 Write to one method to another method
        'tp=0 max no of lines in file is according to user defin  or 20 
        'call from 0 for checking recent menu method exist or not, menu has no entry into code details

        On Error Resume Next
        Dim strPath As String = ""
        Dim recentLINE, strFinalString As String
        Dim strDirPath As String
        Dim tmpArrayList As ArrayList


        strPath = asPath
        strDirPath = strPath + "\OPERATION"
        If Directory.Exists(strDirPath) = False Then
            Directory.CreateDirectory(strDirPath)
        End If

        strDirPath = strPath + "\OPERATION\RECENTUSEDOBJECTS"
        If Directory.Exists(strDirPath) = False Then
            Directory.CreateDirectory(strDirPath)
        End If

        tmpArrayList = New ArrayList
        Dim strCodeNarration As StringBuilder = New StringBuilder

        If asMenuName <> "" Then

            If asTp = 1 Then
                strCodeNarration.Append(asMenuName + "|" + asMethodName + "|" + Format(Now, "dd/MM/yy hh:mm:ss tt") + "|" + asMainForm)
                tmpArrayList.Add(asMenuName + "|" + asMethodName + "|" + Format(Now, "dd/MM/yy hh:mm:ss tt") + "|" + asMainForm)
            End If
        End If

        strDirPath = strDirPath + "\PMSRECENTMENU.TXT"

        ' The list is rewritten only when PMSRECENTMENU.TXT already exists. Otherwise the method
        ' returns before the file or the grid is touched.
        If File.Exists(strDirPath) = False Then
            Exit Sub
        End If

        Dim sr As StreamReader = New StreamReader(strDirPath)
        Dim strFileString As String = ""
        Dim abcde As String
        Dim recordCount, jj As Integer
        Dim asArray() As String


        recentLINE = ""
        recordCount = tmpArrayList.Count
        jj = 0
        Dim maxRecords As Integer = CInt(Val(asGetMostRecentFileSetting(asPath, 0)))
        ' Only the last entry for the method being opened is dropped, so each method shows up
        ' once, with the new entry at the top. Blank lines and lines with an empty first field are
        ' dropped as well.
        Do While sr.Peek() >= 0 AndAlso recordCount < maxRecords
            recentLINE = sr.ReadLine()
            If recentLINE.Trim = "" Then

            Else
                asArray = Split(recentLINE, "|")
                If asArray(0).ToUpper = "" Then

                Else
                    If asArray(1).ToUpper <> asMethodName.ToUpper Then
                        ' With asTp = 1 the line break comes before each old line, after the
                        ' new entry, so the file ends without a trailing newline. With asTp =
                        ' 0 the break follows each line.
                        If asTp = 1 Then
                            strCodeNarration.AppendLine()

                        End If
                        strCodeNarration.Append(recentLINE)
                        If asTp = 0 Then
                            strCodeNarration.AppendLine()
                        End If
                        tmpArrayList.Add(recentLINE)
                        recordCount = recordCount + 1
                    End If
                End If
            End If
        Loop

        sr.Close()

        File.Delete(strDirPath)

        Dim objFSW As StreamWriter
        objFSW = New StreamWriter(strDirPath, False)
        objFSW.Write(strCodeNarration.ToString)
        objFSW.Close()

        ' asObj is late bound, so it must expose rows, cols, TextMatrix, colWidth and fixedrows.
        ' Setting both counts to 0 first clears the old contents.
        asObj.rows = 0
        asObj.cols = 0

        asObj.rows = 1
        asObj.cols = 4

        asObj.TextMatrix(0, 0) = "Recent Used Menu"
        asObj.TextMatrix(0, 1) = " Date Time"
        asObj.TextMatrix(0, 2) = "Method Name"
        asObj.TextMatrix(0, 3) = "Origine"
        asObj.colWidth(0) = 2500
        asObj.colWidth(1) = 1800
        ' Width 0 hides the method-name column; the value is still kept in the grid.
        asObj.colWidth(2) = 0
        asObj.colWidth(3) = 1000

        Dim jm As Integer
        For jm = 0 To tmpArrayList.Count - 1
            asObj.rows = asObj.rows + 1
            asArray = Split(tmpArrayList.Item(jm), "|")
            ' File fields are shown in the order menu, time, method, origin, so fields 1 and 2
            ' swap places here.
            asObj.TextMatrix(jm + 1, 0) = asArray(0)
            asObj.TextMatrix(jm + 1, 1) = asArray(2)
            asObj.TextMatrix(jm + 1, 2) = asArray(1)
            asObj.TextMatrix(jm + 1, 3) = asArray(3)
        Next
        ' Keeps one row below the header when the list is empty, so the single fixed row set next
        ' always has a row under it.
        If asObj.rows = 1 Then
            asObj.rows = asObj.rows + 1
        End If
        asObj.fixedrows = 1


    End Sub

    ''' <summary>
    ''' Stores a single line "count,showflag" in PMSRECENTSETTING.TXT. asCallFrom 0 updates the
    ''' count and keeps the flag; any other value keeps the count and updates the flag.
    ''' </summary>
    Public Sub asWriteMostRecentFileSetting(ByVal DirName As String, ByVal asNoOfRecentFile As Integer, ByVal asShowDateTime As Integer, ByVal asCallFrom As Integer)
        'call from==0 for record 1 for datetime show in grid

        Dim strPath As String = ""
        Dim strLine, strFinal As String
        Dim noOfAllowRecod As Integer

        ' The count is clamped to 6..100. For example, 3 becomes 6, 250 becomes 100 and 20 stays
        ' 20.
        If asNoOfRecentFile > 100 Then
            noOfAllowRecod = 100

        Else
            If asNoOfRecentFile < 6 Then
                noOfAllowRecod = 6
            Else
                noOfAllowRecod = asNoOfRecentFile
            End If

        End If

        ' The RECENTUSEDOBJECTS folder is not created here. The StreamWriter below throws if it is
        ' absent.
        strPath = DirName & "\OPERATION\RECENTUSEDOBJECTS\PMSRECENTSETTING.TXT"

        strFinal = ""
        If File.Exists(strPath) Then

            Dim sr As StreamReader = New StreamReader(strPath)
            Dim strFileString As String = ""
            Dim recordCount As Integer

            strLine = ""
            recordCount = 0

            ' Only the last line of the file is kept; any earlier lines are read and discarded.
            Do While sr.Peek() >= 0

                strLine = sr.ReadLine()
            Loop
            sr.Close()

            If strLine = "" Then
                ' An empty last line resets the setting to the defaults of 6 entries with the date
                ' shown, whatever arguments were passed.
                strFinal = "6" & "," & "1"
            Else
                Dim asArr() As String

                asArr = Split(strLine, ",")
                Dim ab As String = ""
                If asCallFrom = 0 Then
                    ab = noOfAllowRecod.ToString
                    strFinal = ab & "," & asArr(1)
                Else
                    ab = asArr(0).ToUpper
                    strFinal = ab & "," & asShowDateTime.ToString
                End If
            End If

        Else

            '0 is for show recent date time also else not
            '1 is show
            strFinal = noOfAllowRecod.ToString & "," & asShowDateTime.ToString
        End If

        Dim objFSW As StreamWriter
        objFSW = New StreamWriter(strPath, False)
        objFSW.Write(strFinal.ToString)
        objFSW.Close()

    End Sub
    ''' <summary>
    ''' Returns the stored count (asCallFrom 0) or show flag (asCallFrom 1) as text. When the file
    ''' is missing or its last line is empty, the defaults are "6" and "1".
    ''' </summary>
    Public Function asGetMostRecentFileSetting(ByVal DirName As String, ByVal asCallFrom As Integer) As String
        'call from 0 for record no
        '1 For show file time or not

        Dim strPath As String = ""
        Dim strLine, strFinal As String

        strPath = DirName & "\OPERATION\RECENTUSEDOBJECTS\PMSRECENTSETTING.TXT"

        If File.Exists(strPath) = False Then
            If asCallFrom = 0 Then
                ' The integer 6 is converted to the String return type, giving "6".
                Return 6
            Else
                If asCallFrom = 1 Then
                    Return "1"
                End If
            End If
        End If

        Dim sr As StreamReader = New StreamReader(strPath)
        Dim strFileString As String = ""
        Dim recordCount As Integer

        strLine = ""
        recordCount = 0

        Do While sr.Peek() >= 0

            strLine = sr.ReadLine()
        Loop
        sr.Close()

        strFinal = ""

        Dim asReturnStr As String = ""

        If strLine = "" Then
            If asCallFrom = 0 Then
                asReturnStr = "6"
            End If
            If asCallFrom = 1 Then
                asReturnStr = "1"
            End If


        Else
            Dim asArr() As String
            asArr = Split(strLine, ",")
            If asCallFrom = 0 Then
                asReturnStr = asArr(0)

            Else
                asReturnStr = asArr(1).ToUpper
            End If

        End If

        Return asReturnStr

    End Function

    Public Function asReturnOTP(ByVal LICNO As String) As String

        Dim r As RandomNumberGenerator = RandomNumberGenerator.Create
        Dim randomBytes(3) As Byte
        Dim randOTP As String = ""

        r.GetBytes(randomBytes)
        ' Four random bytes give 0 to 4294967295. Mod 530865 brings that to 0..530864, and adding
        ' 123456 gives 123456..654320, so the result always has six digits.
        randOTP = (123456 + (BitConverter.ToUInt32(randomBytes, 0) Mod 530865UI)).ToString
        Return randOTP

    End Function

    Public Function asDecryptOTP(ByVal asLICNo As String, ByVal asCode As String) As String

        Dim str4, str2, str5 As String
        str4 = Left(asCode, 4)
        str2 = Right(asCode, 2)

        ' Val returns 0 for text that is not numeric, so a short or non-numeric code gives a
        ' product of 0 rather than an error.
        str5 = (Val(str4) * Val(str2)).ToString
        Dim retStr As String = ""

        ' Worked example: asCode "123456" gives str4 "1234" and str2 "56", so str5 is 69104. The
        ' 2nd, 4th and 6th characters are "2", "4" and "6", and the result is asLICNo & "246" &
        ' "69104".
        retStr = asLICNo & Mid(asCode, 2, 1) & Mid(asCode, 4, 1) & Mid(asCode, 6, 1) & str5
        Return retStr

    End Function

    ''' <summary>
    ''' Calls the web service synchronously, so the caller waits for the reply. Any error raised by
    ''' the service call reaches the caller.
    ''' </summary>
    Public Function asGetOTP(ByVal asPartyReg As String, ByVal asVerificationCode As String, ByVal asSituationForOTP As String, ByVal asComputerName As String, ByVal asSourceOperator As String) As String

        Dim retStr As String = ""

        Dim pmsWebServiceOBJ As pmsWebService = New pmsWebService

        retStr = ""
        retStr = pmsWebServiceOBJ.asGetOTP(asPartyReg, asVerificationCode, asSituationForOTP, asComputerName, asSourceOperator)

        Return retStr
    End Function


    Public Function asUpdateOTP(ByVal asPartyReg As String, ByVal asVerificationCode As String, ByVal asSituationForOTP As String, ByVal asComputerName As String, ByVal asSourceOperator As String) As String

        Dim retStr As String = ""

        Dim pmsWebServiceOBJ As pmsWebService = New pmsWebService

        retStr = ""
        retStr = pmsWebServiceOBJ.asGetOTP(asPartyReg, asVerificationCode, asSituationForOTP, asComputerName, asSourceOperator)

        Return retStr
    End Function

    ''' <summary>
    ''' Opens the instalment form modally with the invoice fields filled in and locked. After the
    ''' form closes, it returns "&lt;lblStatus&gt;:&lt;lblIsJRL&gt;", read from the form's labels.
    ''' </summary>
    Public Function pmsOpenEMIEntry(ByVal asConStr As String, ByVal asInvType As String, ByVal asInvNO As String, ByVal asPartyCode As String, ByVal asPartyMobile As String, ByVal asLoanAmount As String, ByVal asRegNo As String) As String

        Dim asMakeEMIOBJ As asMakeEMI = New asMakeEMI
        Dim pmsConnection As OleDbConnection = New OleDbConnection
        Dim strPrtName As String
        Dim pmsOleDbCommandOBJ As OleDbCommand = New OleDbCommand
        Dim pmsOleDbDataReaderOBJ As OleDbDataReader
        Dim strCommand As String


        pmsConnection = New OleDbConnection
        pmsConnection.ConnectionString = asConStr
        pmsConnection.Open()

        pmsOleDbCommandOBJ = New OleDbCommand
        strCommand = ""
        strCommand = "Select pname from party where pcode=?"
        pmsOleDbCommandOBJ = New OleDbCommand(strCommand, pmsConnection)
        ' The party code is converted with Val, so non-numeric text becomes 0. When no party
        ' matches, the name is left empty.
        pmsOleDbCommandOBJ.Parameters.AddWithValue("?", Val(asPartyCode))
        pmsOleDbDataReaderOBJ = pmsOleDbCommandOBJ.ExecuteReader

        strPrtName = ""

        If pmsOleDbDataReaderOBJ.HasRows Then
            pmsOleDbDataReaderOBJ.Read()
            strPrtName = pmsOleDbDataReaderOBJ!pname
        End If

        ' The reader is closed before the connection, since the connection cannot be closed
        ' cleanly while the reader still uses it.
        pmsOleDbDataReaderOBJ.Close()
        pmsOleDbCommandOBJ.Dispose()
        pmsConnection.Close()

        asMakeEMIOBJ.lblConStr.Text = asConStr
        asMakeEMIOBJ.txtInvoiceType.Text = asInvType
        asMakeEMIOBJ.txtInvoiceType.Enabled = False
        asMakeEMIOBJ.txtInvNo.Text = asInvNO
        asMakeEMIOBJ.txtInvNo.Enabled = False
        asMakeEMIOBJ.txtpartyName.Text = strPrtName
        asMakeEMIOBJ.txtpartyName.Enabled = False
        asMakeEMIOBJ.txtPartyNo.Text = asPartyCode
        asMakeEMIOBJ.txtMobile.Text = asPartyMobile
        asMakeEMIOBJ.TxtLoanAmt.Text = asLoanAmount
        asMakeEMIOBJ.BtnDelete.Enabled = False
        asMakeEMIOBJ.lblRegistrationNo.Tag = ""
        ' lblRegistrationNo.Tag holds the upper-cased registration number, or "" when none was
        ' given.
        If asRegNo = "" Then
            asMakeEMIOBJ.lblRegistrationNo.Text = "License No: Not Registered"
        Else
            asMakeEMIOBJ.lblRegistrationNo.Text = "License No: " & asRegNo.ToUpper
            asMakeEMIOBJ.lblRegistrationNo.Tag = asRegNo.ToUpper
        End If

        ' The calling type marks how the form was opened: 1 from an invoice here, 0 from
        ' pmsOpenEMIEntryNormal.
        asMakeEMIOBJ.lblCallingType.Text = 1

        asMakeEMIOBJ.ShowDialog()

        Return asMakeEMIOBJ.lblStatus.Text & ":" & asMakeEMIOBJ.lblIsJRL.Text

    End Function
    Public Function pmsOpenEMIEntryNormal(ByVal asConStr As String, ByVal asRegNo As String) As String

        Dim asMakeEMIOBJ As asMakeEMI = New asMakeEMI

        asMakeEMIOBJ.lblConStr.Text = asConStr
        asMakeEMIOBJ.txtInvoiceType.Text = ""
        asMakeEMIOBJ.txtInvNo.Text = ""
        asMakeEMIOBJ.txtpartyName.Text = ""
        asMakeEMIOBJ.txtPartyNo.Text = ""
        asMakeEMIOBJ.txtMobile.Text = ""
        asMakeEMIOBJ.TxtLoanAmt.Text = ""
        asMakeEMIOBJ.BtnDelete.Enabled = False
        asMakeEMIOBJ.lblCallingType.Text = 0
        asMakeEMIOBJ.lblRegistrationNo.Tag = ""

        If asRegNo = "" Then
            asMakeEMIOBJ.lblRegistrationNo.Text = "License No: Not Registered"
        Else
            asMakeEMIOBJ.lblRegistrationNo.Text = "License No: " & asRegNo.ToUpper
            asMakeEMIOBJ.lblRegistrationNo.Tag = asRegNo.ToUpper
        End If

        asMakeEMIOBJ.ShowDialog()

    End Function

    ''' <summary>
    ''' TP 0 opens pmsSeldetec and TP 1 opens pmsFrmOderInToSale; any other value does nothing. Both
    ''' forms are shown modeless, so this returns at once.
    ''' </summary>
    Public Sub pmsShowComfed(ByVal asConnectionString As String, Optional ByVal TP As Integer = 0, Optional ByVal asConnectionString2 As String = "")

        If TP = 0 Then
            Dim pmsSeldetecOBJ As pmsSeldetec = New pmsSeldetec
            pmsSeldetecOBJ.lblConnectionString.Text = asConnectionString
            pmsSeldetecOBJ.Show()

        ElseIf TP = 1 Then

            Dim pmsFrmOderInToSaleOBJ As pmsFrmOderInToSale = New pmsFrmOderInToSale
            pmsFrmOderInToSaleOBJ.lblConnectionString.Text = asConnectionString
            pmsFrmOderInToSaleOBJ.lblConnectionString2.Text = asConnectionString2
            pmsFrmOderInToSaleOBJ.Show()

        End If

    End Sub
    ''' <summary>
    ''' tp 0 compares the latest sale of the product to the party with the packs made from its date
    ''' onward. tp 1 does the same for the latest purchase and its challans.
    ''' </summary>
    Public Sub asShowVirtual_Vs_PhysicalProducts_G090917(ByVal asConStr As String, ByVal asPartyCode As String, ByVal asProductCode As String, Optional ByVal tp As Integer = 0)

        Dim pmsOleDbConnectionOBJ As OleDbConnection = New OleDbConnection
        Dim pmsTbl As DataTable = New DataTable
        Dim strCommandString As String
        Dim pmsOleDbDataAdapterOBJ As OleDbDataAdapter = New OleDbDataAdapter

        pmsOleDbConnectionOBJ.ConnectionString = asConStr
        pmsOleDbConnectionOBJ.Open()

        'code start describtion
        Dim HistoryOBJ As pmsFrmCommonGridForm
        Dim dt1 As DataTable = New DataTable
        Dim DRROW As DataRow
        Dim pmsDtpStartdate As DateTime
        Dim isPackNoEntryExists As Boolean
        Dim dblPackoutQtyTotal As Double
        Dim dblSaleQty As Double = 0
        Dim astProductCode As Long
        Dim strProductName As String
        Dim asGSTResult As Object


        pmsDtpStartdate = New Date
        strCommandString = ""

        If tp = 0 Then
            strCommandString = "Select TOP 1 a.invno, a.invdate,p.saleableno,P.PNAME,  SUM(b.quantity+b.freequantity) as tot  from ((sale a inner join saledetail b on a.invno=b.invno) " & _
                                  " left join product p on b.pno1=p.saleableno) " & _
                                  " where a.pcode=?" & " and p.pno1=?" & _
                                  " group by a.invno, a.invdate,p.saleableno,P.PNAME " & _
                                  " ORDER BY A.INVDATE DESC"
        Else
            strCommandString = "Select TOP 1 a.sno as invno, a.sdate as invdate,p.saleableno,P.PNAME,  SUM(b.qtybilled+b.qtyfree) as tot  from ((purchase a inner join purchasedetail b on a.sno=b.sno) " & _
                                  " left join product p on b.pno1=p.saleableno) " & _
                                  " where a.pcode=?" & " and p.pno1=?" & _
                                  " group by a.sno, a.sdate,p.saleableno,P.PNAME " & _
                                  " ORDER BY VAL(A.SNO) DESC, A.sdate DESC"
        End If

        pmsOleDbDataAdapterOBJ = New OleDbDataAdapter(strCommandString, pmsOleDbConnectionOBJ)
        ' OleDb parameters are positional, so pcode must be added first and pno1 second, matching
        ' the ? order in the query.
        pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", Val(asPartyCode))
        pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", Val(asProductCode))
        pmsOleDbDataAdapterOBJ.Fill(pmsTbl)

        ' When no invoice is found, the connection is closed and no form is shown.
        If pmsTbl.Rows.Count = 0 Then
            pmsOleDbConnectionOBJ.Close()
            Exit Sub
        End If

        dt1.Columns.Add("INVTYPE")
        dt1.Columns.Add("QTY")
        dt1.Columns.Add("INVNO")
        dt1.Columns.Add("INVDATE")

        DRROW = dt1.NewRow
        dt1.Rows.Add(DRROW)
        If tp = 0 Then
            DRROW.Item(0) = "SALE (A)"
        Else
            DRROW.Item(0) = "PURCHASE (A)"
        End If

        DRROW.Item(1) = pmsTbl.Rows(0).Item("TOT")
        DRROW.Item(2) = pmsTbl.Rows(0).Item("INVNO")
        DRROW.Item(3) = Format(pmsTbl.Rows(0).Item("INVDATE"), "dd/MM/yyyy")

        pmsDtpStartdate = pmsTbl.Rows(0).Item("INVDATE")
        dblSaleQty = pmsTbl.Rows(0).Item("TOT")
        astProductCode = pmsTbl.Rows(0).Item("saleableno")
        ' A saleableno of 0 falls back to the product code that was passed in.
        If astProductCode = 0 Then
            astProductCode = Val(asProductCode)
        End If
        strProductName = pmsTbl.Rows(0).Item("PNAME")


        If tp = 0 Then
            strCommandString = "Select a.invno,a.invdate,sum(b.quantity) AS TOT" & _
                              " from (pack a inner join packdetail b on a.invno=b.invno) " & _
                              " where a.invdate>=#" & Format(pmsDtpStartdate, "MM/dd/yyyy") & "# and a.pcode=?" & _
                              " and b.pno1=?" & _
                              " group by a.invno,a.invdate  " & _
                              " order by val(a.invno),a.invdate asc"

        Else
            strCommandString = "Select a.SNO AS invno,a.SDATE AS invdate,sum(b.qtybilled) AS TOT" & _
                              " from (CHALLAN a inner join CHALLANdetail b on a.SNO=b.SNO) " & _
                              " where a.sdate>=#" & Format(pmsDtpStartdate, "MM/dd/yyyy") & "# and a.pcode=?" & _
                              " and b.pno1=?" & _
                              " group by a.sno,a.sdate  " & _
                              " order by val(a.sno),a.sdate asc"
        End If

        pmsTbl.Clear()
        pmsTbl.Dispose()
        pmsTbl = New DataTable
        pmsOleDbDataAdapterOBJ = New OleDbDataAdapter(strCommandString, pmsOleDbConnectionOBJ)
        pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", Val(asPartyCode))
        pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", Val(asProductCode))
        pmsOleDbDataAdapterOBJ.Fill(pmsTbl)
        pmsOleDbDataAdapterOBJ.Dispose()
        pmsOleDbConnectionOBJ.Close()

        dblPackoutQtyTotal = 0
        For i As Int32 = 0 To pmsTbl.Rows.Count - 1
            dblPackoutQtyTotal = dblPackoutQtyTotal + pmsTbl.Rows(i).Item("TOT")
        Next

        isPackNoEntryExists = False

        ' Pack lines are listed only when the packed total is below the billed quantity. Otherwise
        ' only the summary rows follow the sale row.
        If dblPackoutQtyTotal < dblSaleQty Then


            For j As Int32 = 0 To pmsTbl.Rows.Count - 1


                If isPackNoEntryExists = False Then
                    isPackNoEntryExists = True

                End If

                DRROW = dt1.NewRow
                dt1.Rows.Add(DRROW)
                If tp = 0 Then
                    DRROW.Item(0) = "PACK (OUT)"
                Else
                    DRROW.Item(0) = "PACK (IN)"
                End If

                DRROW.Item(1) = pmsTbl.Rows(j).Item("TOT")
                DRROW.Item(2) = pmsTbl.Rows(j).Item("INVNO")
                DRROW.Item(3) = Format(pmsTbl.Rows(j).Item("INVDATE"), "dd/MM/yyyy")

            Next
        End If


        If isPackNoEntryExists = True Then

            DRROW = dt1.NewRow
            dt1.Rows.Add(DRROW)
            DRROW.Item(0) = ""
            DRROW = dt1.NewRow
            dt1.Rows.Add(DRROW)
            If tp = 0 Then
                DRROW.Item(0) = "TOTAL PACK OUT (B)"
            Else
                DRROW.Item(0) = "TOTAL PACK IN (B)"
            End If

            DRROW.Item(1) = dblPackoutQtyTotal.ToString

        Else

            DRROW = dt1.NewRow
            dt1.Rows.Add(DRROW)
            If tp = 0 Then
                DRROW.Item(0) = "TOTAL PACK OUT (B)"
            Else
                DRROW.Item(0) = "TOTAL PACK IN (B)"
            End If

            DRROW.Item(1) = "0"

        End If

        DRROW = dt1.NewRow
        dt1.Rows.Add(DRROW)
        DRROW.Item(0) = "BALANCE QTY (A-B)"
        ' Worked example: billed 10 with packs of 4 and 3 gives a total of 7 and a balance of 3.
        DRROW.Item(1) = (dblSaleQty - dblPackoutQtyTotal).ToString
        HistoryOBJ = New pmsFrmCommonGridForm
        If tp = 0 Then
            HistoryOBJ.lblTitle.Text = strProductName & ":  Physical Product Out Details "
        Else
            HistoryOBJ.lblTitle.Text = strProductName & ":  Physical Product IN Details "
        End If

        HistoryOBJ.dg.DataSource = Nothing
        HistoryOBJ.dg.Rows.Clear()
        HistoryOBJ.dg.Columns.Clear()
        HistoryOBJ.dg.DataSource = dt1
        HistoryOBJ.dg.Refresh()
        HistoryOBJ.dg.CurrentCell = HistoryOBJ.dg(0, 0)
        HistoryOBJ.dg.Columns(0).Width = 150
        HistoryOBJ.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        HistoryOBJ.StartPosition = FormStartPosition.CenterScreen
        HistoryOBJ.ShowDialog()

    End Sub
    ''' <summary>
    ''' Same comparison as the variant above, but for one given invoice number. A blank number shows
    ''' a message and stops.
    ''' </summary>
    Public Sub asShowVirtual_Vs_PhysicalProducts_G130917(ByVal asConStr As String, ByVal asPartyCode As String, ByVal asProductCode As String, ByVal asLikedInvNO As String, Optional ByVal tp As Integer = 0)

        ' A runtime error while the data is read stops the method and shows its message; other
        ' errors are skipped and execution goes on.
        On Error Resume Next
        If asLikedInvNO = "" Then

            If tp = 0 Then
                MsgBox("Invoice No To View Sale(Challan) Against Sale Has Not Been Provided." & vbNewLine & "Please Enter Sale Inv No.")

            Else
                MsgBox("Invoice No To View Purchase(Challan) Against Purchase Has Not Been Provided." & vbNewLine & "Please Enter Purchase No.")

            End If
            Exit Sub

        End If
        Dim pmsOleDbConnectionOBJ As OleDbConnection = New OleDbConnection
        Dim pmsTbl As DataTable = New DataTable
        Dim strCommandString As String
        Dim pmsOleDbDataAdapterOBJ As OleDbDataAdapter = New OleDbDataAdapter

        pmsOleDbConnectionOBJ.ConnectionString = asConStr
        On Error GoTo asErrHandler
        pmsOleDbConnectionOBJ.Open()

        'code start describtion
        Dim HistoryOBJ As pmsFrmCommonGridForm
        Dim dt1 As DataTable = New DataTable
        Dim DRROW As DataRow
        Dim pmsDtpStartdate As DateTime
        Dim isPackNoEntryExists As Boolean
        Dim dblPackoutQtyTotal As Double
        Dim dblSaleQty As Double = 0
        Dim astProductCode As Long
        Dim strProductName As String
        Dim asGSTResult As Object


        pmsDtpStartdate = New Date
        strCommandString = ""

        If tp = 0 Then
            strCommandString = "Select TOP 1 a.invno, a.invdate,p.saleableno,P.PNAME,  SUM(b.quantity+b.freequantity) as tot  from ((sale a inner join saledetail b on a.invno=b.invno) " & _
                                  " left join product p on b.pno1=p.saleableno) " & _
                                  " where a.pcode=?" & " and p.pno1=?" & _
                                  " and a.invno=?" & _
                                  " group by a.invno, a.invdate,p.saleableno,P.PNAME " & _
                                  " ORDER BY A.INVDATE DESC"
        Else
            strCommandString = "Select TOP 1 a.sno as invno, a.sdate as invdate,p.saleableno,P.PNAME,  SUM(b.qtybilled+b.qtyfree) as tot  from ((purchase a inner join purchasedetail b on a.sno=b.sno) " & _
                                  " left join product p on b.pno1=p.saleableno) " & _
                                  " where a.pcode=?" & " and p.pno1=?" & _
                                  " and a.sno=?" & _
                                  " group by a.sno, a.sdate,p.saleableno,P.PNAME " & _
                                  " ORDER BY VAL(A.SNO), A.sdate DESC"
        End If


        pmsOleDbDataAdapterOBJ = New OleDbDataAdapter(strCommandString, pmsOleDbConnectionOBJ)
        pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", Val(asPartyCode))
        pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", Val(asProductCode))
        pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", asLikedInvNO)
        pmsOleDbDataAdapterOBJ.Fill(pmsTbl)

        If pmsTbl.Rows.Count = 0 Then
            pmsOleDbConnectionOBJ.Close()
            Exit Sub
        End If

        dt1.Columns.Add("INVTYPE")
        dt1.Columns.Add("QTY")
        dt1.Columns.Add("INVNO")
        dt1.Columns.Add("INVDATE")
        dt1.Columns.Add("LCNO")
        dt1.Columns.Add("LCDATE")

        DRROW = dt1.NewRow
        dt1.Rows.Add(DRROW)
        If tp = 0 Then
            DRROW.Item(0) = "SALE (A)"
        Else
            DRROW.Item(0) = "PURCHASE (A)"
        End If

        DRROW.Item(1) = pmsTbl.Rows(0).Item("TOT")
        DRROW.Item(2) = pmsTbl.Rows(0).Item("INVNO")
        DRROW.Item(3) = Format(pmsTbl.Rows(0).Item("INVDATE"), "dd/MM/yyyy")
        DRROW.Item(4) = ""
        DRROW.Item(5) = ""

        pmsDtpStartdate = pmsTbl.Rows(0).Item("INVDATE")
        dblSaleQty = pmsTbl.Rows(0).Item("TOT")
        astProductCode = pmsTbl.Rows(0).Item("saleableno")
        If astProductCode = 0 Then
            astProductCode = Val(asProductCode)
        End If
        strProductName = pmsTbl.Rows(0).Item("PNAME") & ""


        If tp = 0 Then
            strCommandString = "Select a.invno,a.invdate,sum(b.quantity) AS TOT, a.lrno, a.lrdate" & _
                              " from (pack a inner join packdetail b on a.invno=b.invno) " & _
                              " where a.invdate>=#" & Format(pmsDtpStartdate, "MM/dd/yyyy") & "# and a.pcode=?" & _
                              " and b.pno1=?" & _
                              " and a.transport=?" & _
                              " group by a.invno,a.invdate, a.lrno, a.lrdate  " & _
                              " order by val(a.invno),a.invdate asc"

        Else
            strCommandString = "Select a.SNO AS invno,a.SDATE AS invdate,sum(b.qtybilled) AS TOT, a.lrno, a.lrdate" & _
                              " from (CHALLAN a inner join CHALLANdetail b on a.SNO=b.SNO) " & _
                              " where a.sdate>=#" & Format(pmsDtpStartdate, "MM/dd/yyyy") & "# and a.pcode=?" & _
                              " and b.pno1=?" & _
                              " and a.transport=?" & _
                              " group by a.sno,a.sdate, a.lrno, a.lrdate  " & _
                              " order by val(a.sno),a.sdate asc"
        End If

        pmsTbl.Clear()
        pmsTbl.Dispose()
        pmsTbl = New DataTable
        pmsOleDbDataAdapterOBJ = New OleDbDataAdapter(strCommandString, pmsOleDbConnectionOBJ)
        pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", Val(asPartyCode))
        pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", Val(asProductCode))
        ' The invoice number is bound to a.transport, so only pack or challan entries whose
        ' transport field holds this invoice number are counted.
        pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", asLikedInvNO)
        pmsOleDbDataAdapterOBJ.Fill(pmsTbl)
        pmsOleDbDataAdapterOBJ.Dispose()
        pmsOleDbConnectionOBJ.Close()
        On Error Resume Next

        dblPackoutQtyTotal = 0
        For i As Int32 = 0 To pmsTbl.Rows.Count - 1
            dblPackoutQtyTotal = dblPackoutQtyTotal + pmsTbl.Rows(i).Item("TOT")
        Next

        isPackNoEntryExists = False

        If dblPackoutQtyTotal < dblSaleQty Then


            For j As Int32 = 0 To pmsTbl.Rows.Count - 1


                If isPackNoEntryExists = False Then
                    isPackNoEntryExists = True

                End If

                DRROW = dt1.NewRow
                dt1.Rows.Add(DRROW)
                If tp = 0 Then
                    DRROW.Item(0) = "PACK (OUT)"
                Else
                    DRROW.Item(0) = "PACK (IN)"
                End If

                DRROW.Item(1) = pmsTbl.Rows(j).Item("TOT")
                DRROW.Item(2) = pmsTbl.Rows(j).Item("INVNO")
                DRROW.Item(3) = Format(pmsTbl.Rows(j).Item("INVDATE"), "dd/MM/yyyy")
                DRROW.Item(4) = pmsTbl.Rows(j).Item("lrno")
                ' A pack without an LR date shows an empty cell rather than a formatted null.
                If IsDBNull(pmsTbl.Rows(j).Item("lrdate")) = False Then
                    DRROW.Item(5) = Format(pmsTbl.Rows(j).Item("lrdate"), "dd/MM/yyyy")
                Else
                    DRROW.Item(5) = ""
                End If


            Next
        End If


        If isPackNoEntryExists = True Then

            DRROW = dt1.NewRow
            dt1.Rows.Add(DRROW)
            DRROW.Item(0) = ""
            DRROW = dt1.NewRow
            dt1.Rows.Add(DRROW)
            If tp = 0 Then
                DRROW.Item(0) = "TOTAL PACK OUT (B)"
            Else
                DRROW.Item(0) = "TOTAL PACK IN (B)"
            End If

            DRROW.Item(1) = dblPackoutQtyTotal.ToString

        Else

            DRROW = dt1.NewRow
            dt1.Rows.Add(DRROW)
            If tp = 0 Then
                DRROW.Item(0) = "TOTAL PACK OUT (B)"
            Else
                DRROW.Item(0) = "TOTAL PACK IN (B)"
            End If

            DRROW.Item(1) = "0"

        End If

        DRROW = dt1.NewRow
        dt1.Rows.Add(DRROW)
        DRROW.Item(0) = "BALANCE QTY (A-B)"
        DRROW.Item(1) = (dblSaleQty - dblPackoutQtyTotal).ToString
        HistoryOBJ = New pmsFrmCommonGridForm
        If tp = 0 Then
            HistoryOBJ.lblTitle.Text = strProductName & ":  Physical Product Out Details "
        Else
            HistoryOBJ.lblTitle.Text = strProductName & ":  Physical Product IN Details "
        End If

        HistoryOBJ.dg.DataSource = Nothing
        HistoryOBJ.dg.Rows.Clear()
        HistoryOBJ.dg.Columns.Clear()
        HistoryOBJ.dg.DataSource = dt1
        HistoryOBJ.dg.Refresh()
        HistoryOBJ.dg.CurrentCell = HistoryOBJ.dg(0, 0)
        HistoryOBJ.dg.Columns(0).Width = 150
        HistoryOBJ.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        HistoryOBJ.Width = HistoryOBJ.Width + 200
        HistoryOBJ.StartPosition = FormStartPosition.CenterScreen
        HistoryOBJ.ShowDialog()
        Exit Sub

asErrHandler:
        pmsOleDbConnectionOBJ.Close()
        MsgBox(Err.Description)

    End Sub

    ''' <summary>
    ''' Lists every sale (tp 0) or purchase (tp 1) of the product to the party. Each one is a
    ''' numbered block of the invoice row, its pack rows, the total and the balance, with a blank
    ''' row between blocks.
    ''' </summary>
    Public Sub asShowVirtual_Vs_PhysicalProducts(ByVal asConStr As String, ByVal asPartyCode As String, ByVal asProductCode As String, ByVal asLikedInvNO As String, Optional ByVal tp As Integer = 0)

        Try

            Dim pmsOleDbConnectionOBJ As OleDbConnection = New OleDbConnection
            Dim pmsTbl, pmsTblPacked As DataTable
            Dim strCommandString As String
            Dim pmsOleDbDataAdapterOBJ As OleDbDataAdapter

            pmsTbl = New DataTable
            pmsTblPacked = New DataTable
            pmsOleDbDataAdapterOBJ = New OleDbDataAdapter

            pmsOleDbConnectionOBJ.ConnectionString = asConStr
            pmsOleDbConnectionOBJ.Open()

            'code start describtion
            Dim HistoryOBJ As pmsFrmCommonGridForm
            Dim pmsDtpStartdate As DateTime
            Dim dt1 As DataTable = New DataTable
            Dim DRROW As DataRow
            Dim isPackNoEntryExistsInLoop As Boolean
            Dim dblPackoutQty As Double = 0
            Dim dblSaleQty As Double = 0
            Dim lngProductCode As Long = 0
            Dim strProductName As String = ""

            pmsDtpStartdate = New Date
            strCommandString = ""

            If tp = 0 Then
                strCommandString = "Select   a.invno, a.invdate,p.saleableno,P.PNAME,  SUM(b.quantity+b.freequantity) as tot,a.seriesname , a.csno  from ((sale a inner join saledetail b on a.invno=b.invno) " & _
                                      " left join product p on b.pno1=p.saleableno) " & _
                                      " where a.pcode=?" & " and p.pno1=?" & _
                                      " group by a.invno, a.invdate,p.saleableno,P.PNAME,a.seriesname , a.csno " & _
                                      " ORDER BY A.INVDATE desc ,a.seriesname asc, a.csno desc"
            Else
                strCommandString = "Select   a.sno as invno, a.sdate as invdate,p.saleableno,P.PNAME,  SUM(b.qtybilled+b.qtyfree) as tot,'' as seriesname , a.csno  from ((purchase a inner join purchasedetail b on a.sno=b.sno) " & _
                                      " left join product p on b.pno1=p.saleableno) " & _
                                      " where a.pcode=?" & " and p.pno1=?" & _
                                      " group by a.sno, a.sdate,p.saleableno,P.PNAME,a.seriesname , a.csno " & _
                                      " ORDER BY VAL(A.SNO) desc, A.sdate DESC"
            End If


            pmsOleDbDataAdapterOBJ = New OleDbDataAdapter(strCommandString, pmsOleDbConnectionOBJ)
            pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", Val(asPartyCode))
            pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", Val(asProductCode))
            pmsOleDbDataAdapterOBJ.Fill(pmsTbl)

            If pmsTbl.Rows.Count = 0 Then
                pmsOleDbConnectionOBJ.Close()
                Exit Sub
            End If

            dt1.Columns.Add("SNO")
            dt1.Columns.Add("INVTYPE")
            dt1.Columns.Add("QTY")
            dt1.Columns.Add("INVNO")
            dt1.Columns.Add("INVDATE")
            dt1.Columns.Add("LCNO")
            dt1.Columns.Add("LCDATE")


            Dim strSaleInvNo As String


            For i As Int32 = 0 To pmsTbl.Rows.Count - 1


                ' Adds the blank separator row before every block except the first.
                If i > 0 Then
                    DRROW = dt1.NewRow
                    dt1.Rows.Add(DRROW)
                End If
                DRROW = dt1.NewRow
                dt1.Rows.Add(DRROW)


                DRROW.Item(0) = (i + 1).ToString
                If tp = 0 Then
                    DRROW.Item(1) = "SALE (A)"
                Else
                    DRROW.Item(1) = "PURCHASE (A)"
                End If

                DRROW.Item(2) = pmsTbl.Rows(i).Item("TOT")
                DRROW.Item(3) = pmsTbl.Rows(i).Item("INVNO")
                DRROW.Item(4) = Format(pmsTbl.Rows(i).Item("INVDATE"), "dd/MM/yyyy")
                DRROW.Item(5) = ""
                DRROW.Item(6) = ""
                pmsDtpStartdate = pmsTbl.Rows(i).Item("INVDATE")
                dblSaleQty = pmsTbl.Rows(i).Item("TOT")
                lngProductCode = pmsTbl.Rows(i).Item("saleableno")
                If lngProductCode = 0 Then
                    lngProductCode = Val(asProductCode)
                End If
                strProductName = pmsTbl.Rows(i).Item("PNAME")
                strSaleInvNo = ""
                strSaleInvNo = pmsTbl.Rows(i).Item("invno")


                ' Unlike the older variants, there is no date filter. Pack or challan rows are
                ' tied to each invoice only through a.transport, which is compared with that
                ' invoice's number.
                If tp = 0 Then
                    strCommandString = "Select a.invno,a.invdate,sum(b.quantity) AS TOT, a.lrno, a.lrdate" & _
                                      " from (pack a inner join packdetail b on a.invno=b.invno) " & _
                                      " where  a.pcode=?" & _
                                      " and b.pno1=?" & _
                                      " and a.transport=?" & _
                                      " group by a.invno,a.invdate, a.lrno, a.lrdate  " & _
                                      " order by val(a.invno),a.invdate asc"

                Else
                    strCommandString = "Select a.SNO AS invno,a.SDATE AS invdate,sum(b.qtybilled) AS TOT, a.lrno, a.lrdate" & _
                                     " from (CHALLAN a inner join CHALLANdetail b on a.SNO=b.SNO) " & _
                                     " where a.pcode=?" & _
                                     " and b.pno1=?" & _
                                     " and a.transport=?" & _
                                     " group by a.sno,a.sdate, a.lrno, a.lrdate  " & _
                                     " order by val(a.sno),a.sdate asc"
                End If

                pmsTblPacked = New DataTable
                pmsTblPacked.Clear()
                pmsTblPacked.Dispose()

                pmsTblPacked = New DataTable
                pmsOleDbDataAdapterOBJ = New OleDbDataAdapter(strCommandString, pmsOleDbConnectionOBJ)
                ' OleDb binds parameters by position, not by name. These must be added in the
                ' order the ? marks appear: pcode, pno1, transport.
                pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", Val(asPartyCode))
                pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", Val(asProductCode))
                pmsOleDbDataAdapterOBJ.SelectCommand.Parameters.AddWithValue("?", strSaleInvNo)
                pmsOleDbDataAdapterOBJ.Fill(pmsTblPacked)
                pmsOleDbDataAdapterOBJ.Dispose()
                ' The loop keeps using this connection after closing it here. DataAdapter.Fill
                ' opens a closed connection by itself and closes it again, so later invoices are
                ' still read.
                pmsOleDbConnectionOBJ.Close()

                dblPackoutQty = 0

                For j As Int32 = 0 To pmsTblPacked.Rows.Count - 1

                    dblPackoutQty = dblPackoutQty + pmsTblPacked.Rows(j).Item("TOT")

                Next

                isPackNoEntryExistsInLoop = False

                For j As Int32 = 0 To pmsTblPacked.Rows.Count - 1


                    If isPackNoEntryExistsInLoop = False Then
                        isPackNoEntryExistsInLoop = True

                    End If

                    DRROW = dt1.NewRow
                    dt1.Rows.Add(DRROW)
                    If tp = 0 Then
                        DRROW.Item(1) = "PACK (OUT)"
                    Else
                        DRROW.Item(1) = "PACK (IN)"
                    End If

                    DRROW.Item(2) = pmsTblPacked.Rows(j).Item("TOT")
                    DRROW.Item(3) = pmsTblPacked.Rows(j).Item("INVNO")
                    DRROW.Item(4) = Format(pmsTblPacked.Rows(j).Item("INVDATE"), "dd/MM/yyyy")
                    DRROW.Item(5) = pmsTblPacked.Rows(j).Item("lrno")
                    If IsDBNull(pmsTblPacked.Rows(j).Item("lrdate")) = False Then
                        DRROW.Item(6) = Format(pmsTblPacked.Rows(j).Item("lrdate"), "dd/MM/yyyy")
                    Else
                        DRROW.Item(6) = ""
                    End If


                Next

                If isPackNoEntryExistsInLoop = True Then

                    DRROW = dt1.NewRow
                    dt1.Rows.Add(DRROW)
                    DRROW.Item(0) = ""
                    DRROW.Item(1) = ""

                    DRROW = dt1.NewRow
                    dt1.Rows.Add(DRROW)

                    If tp = 0 Then
                        DRROW.Item(1) = "TOTAL PACK OUT (B)"
                    Else
                        DRROW.Item(1) = "TOTAL PACK IN (B)"
                    End If

                    DRROW.Item(2) = dblPackoutQty.ToString


                Else

                    DRROW = dt1.NewRow
                    dt1.Rows.Add(DRROW)

                    If tp = 0 Then
                        DRROW.Item(1) = "TOTAL PACK OUT (B)"
                    Else
                        DRROW.Item(1) = "TOTAL PACK IN (B)"
                    End If

                    DRROW.Item(2) = "0"

                End If

                DRROW = dt1.NewRow
                dt1.Rows.Add(DRROW)
                DRROW.Item(1) = "BALANCE QTY (A-B)"
                ' Each block's balance uses only that invoice's billed quantity and its own pack
                ' total.
                DRROW.Item(2) = (dblSaleQty - dblPackoutQty).ToString

            Next
            HistoryOBJ = New pmsFrmCommonGridForm

            If tp = 0 Then
                ' The title uses the product name from the last invoice read.
                HistoryOBJ.lblTitle.Text = strProductName & ":  Physical Product Out Details "
            Else
                HistoryOBJ.lblTitle.Text = strProductName & ":  Physical Product IN Details "
            End If

            HistoryOBJ.dg.DataSource = Nothing
            HistoryOBJ.dg.Rows.Clear()
            HistoryOBJ.dg.Columns.Clear()
            HistoryOBJ.dg.DataSource = dt1
            HistoryOBJ.dg.Refresh()
            HistoryOBJ.dg.CurrentCell = HistoryOBJ.dg(1, 0)
            HistoryOBJ.dg.Columns(0).Width = 50
            HistoryOBJ.dg.Columns(1).Width = 150
            HistoryOBJ.dg.Columns(3).Width = 100

            HistoryOBJ.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            HistoryOBJ.dg.Columns(3).Width = 100
            HistoryOBJ.Width = HistoryOBJ.Width + 250
            ' More than three invoices make the form 200 taller to fit the extra blocks.
            If pmsTbl.Rows.Count > 3 Then ' for pack no all history
                HistoryOBJ.Height = HistoryOBJ.Height + 200
            End If
            HistoryOBJ.StartPosition = FormStartPosition.CenterScreen
            HistoryOBJ.ShowDialog()

        Catch ex As Exception
            ' Any failure shows the full exception text and no grid.
            MsgBox(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Starts pmsGSTNet4.exe from the application folder without waiting for it. Returns -1 if the
    ''' file is missing and 1 once it has been started.
    ''' </summary>
    Public Function pmsCallGSTServices(ByVal pmsConnectionString As String, ByVal pmsRegNo As String, ByVal pmsOperator As String)

        Dim psmExeFilePath As String = ""
        psmExeFilePath = Application.StartupPath & "\pmsGSTNet4.exe"

        If File.Exists(psmExeFilePath) = False Then
            MsgBox("GSTService File Not Found!", MsgBoxStyle.Information, "PMS")
            Return -1
        End If

        ' The argument is ">>" followed by the connection string, registration number and
        ' operator, joined with "|PMS|".
        Process.Start(psmExeFilePath, ">>" & pmsConnectionString & "|PMS|" & pmsRegNo & "|PMS|" & pmsOperator)

        Return 1

    End Function

End Class
