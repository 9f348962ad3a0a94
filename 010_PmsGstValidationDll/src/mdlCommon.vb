Imports System.Data.OleDb
Imports System.Net
Imports Newtonsoft.Json
Imports RestSharp
Imports System.Text

Module mdlCommon
    Public pmsConnectionString As String
    Public token As String = ""
    Public Sub pmsOpenConnection(asCon As OleDbConnection)
        If asCon.State = ConnectionState.Open Then
            Exit Sub
        Else
            asCon.ConnectionString = pmsConnectionString
            asCon.Open()
        End If
    End Sub
    Public Function MR_PMSCheckTable(ByRef tblName As String, ByRef constring As String, Optional ByRef ClearIfTableFound As Boolean = True) As Boolean
        On Error Resume Next
        Dim m_Catalog As Object, v As Object, t As Object
        Dim cn As Object
        MR_PMSCheckTable = False
        m_Catalog = CreateObject("ADOX.Catalog")
        cn = CreateObject("ADODB.Connection")
        cn.open(constring)
        m_Catalog.activeconnection = cn
        For Each t In m_Catalog.tables

            If LCase(t.Name) = LCase(tblName) Then
                MR_PMSCheckTable = True
                Exit Function
            End If
        Next
        m_Catalog = Nothing
        cn = Nothing
    End Function
    Public Sub MRV_FormBEInvoiceSystemMultiSheet(dg As DataGridView, Optional SheetName As String = "Sheet1", Optional ReportDescription As String = "", Optional mExcel As Object = Nothing, Optional lastSheet As Boolean = False, Optional sheet As Integer = 1, Optional blankCol As String = "", Optional ByVal exPath As String = "", Optional ByVal gstrecord As DataSet = Nothing, Optional ByVal oldnew As Boolean = True, Optional parentfrm As Object = Nothing, Optional regvarb As Boolean = False, Optional dtMn As DataTable = Nothing, Optional dtComp As DataTable = Nothing)
        Dim dtHsnDetail As New DataTable
        Dim tbl As New DataTable
        Dim srcH As String = ""

        Dim rngExcelToExportReportH As Microsoft.Office.Interop.Excel.Range

        Dim xlApp As Object = CreateObject("Excel.Application")
        If xlApp.Version >= 12 Then
        End If
        xlApp.Quit()

        Dim misValue As Object = System.Reflection.Missing.Value
        Dim xlSheet As Object = mExcel.ActiveWorkbook.Sheets(sheet)
        xlSheet.name = SheetName.Replace("/", "")
        ' Store First Sheet Reference.
        rngExcelToExportReportH = xlSheet.Range("a1", "sf1")
        Dim cols As New ArrayList
        If SheetName = "Profile" And oldnew = False Then
            Dim TOTalBalanceAmount As Object = 0
            Dim sailesperson As String = "", Zone As String = "", eInvoicePortalBranchName As String = ""
            Dim STCODE As Object = "", name As Object = "", add1 As Object = "", add2 As Object = "", city As Object = "", pincode As Object = "", state1 As Object = "", bstno As Object = "", phone1 As Object = "", email As Object = ""
            Dim i As Integer = 0
            If Not IsDBNull(dtComp.Rows(0)("bstno")) Then
                bstno = dtComp.Rows(0)("bstno")
            Else : End If
            If Not IsDBNull(dtComp.Rows(0)("STCODE")) Then
                STCODE = dtComp.Rows(0)("STCODE")
            Else : End If

            If Not IsDBNull(dtComp.Rows(0)("name")) Then
                name = dtComp.Rows(0)("name")
            Else : End If

            If Not IsDBNull(dtComp.Rows(0)("address1")) Then
                add1 = dtComp.Rows(0)("address1")
            Else : End If
            If Not IsDBNull(dtComp.Rows(0)("address2")) Then
                add2 = dtComp.Rows(0)("address2")
            Else : End If
            If Not IsDBNull(dtComp.Rows(0)("city")) Then
                city = dtComp.Rows(0)("city")
            Else : End If
            If Not IsDBNull(dtComp.Rows(0)("pincode")) Then
                pincode = dtComp.Rows(0)("pincode")
            Else : End If
            If Not IsDBNull(dtComp.Rows(0)("StateName")) Then
                state1 = dtComp.Rows(0)("StateName")
            Else : End If
            If Not IsDBNull(dtComp.Rows(0)("Phone1")) Then
                phone1 = dtComp.Rows(0)("Phone1")
            Else : End If
            If Not IsDBNull(dtComp.Rows(0)("Email")) Then
                email = dtComp.Rows(0)("Email")
            Else : End If
            With xlSheet
                .txtGstin.text = bstno
                .txtAdd1.text = add1
                .ddState.text = state1
                .TxtEmail.text = email
                .txtLegal.text = name
                .txtAdd2.text = add2
                .txtPin.text = pincode
                .txtTrade.text = ""
                .txtLoc.text = city
                .txtPhone.text = phone1
                .combobox1.value = "No"
                .combobox2.value = "No"
                .combobox3.value = "No"
                .combobox4.value = "No"
                .combobox5.value = "No"
                .combobox6.value = "No"
                .combobox7.value = "No"
                .combobox8.value = "No"
                .combobox9.value = "No"
                .combobox10.value = "No"
            End With
            For i = 0 To dtMn.Rows.Count - 1
                If dtMn.Rows(i).Item(1) = "Yes" Then
                    If i = 0 Then
                        xlSheet.combobox1.value = "Yes"

                    End If
                    If i = 1 Then
                        xlSheet.combobox2.value = "Yes"


                    End If
                    If i = 2 Then
                        xlSheet.combobox3.value = "Yes"


                    End If
                    If i = 3 Then
                        xlSheet.combobox4.value = "Yes"


                    End If
                    If i = 4 Then
                        xlSheet.combobox5.value = "Yes"

                    End If
                    If i = 5 Then
                        xlSheet.combobox6.value = "Yes"


                    End If
                    If i = 6 Then
                        xlSheet.combobox7.value = "Yes"


                    End If
                    If i = 7 Then
                        xlSheet.combobox8.value = "Yes"


                    End If


                    If i = 8 Then
                        xlSheet.combobox9.value = "Yes"


                    End If
                    If i = 9 Then
                        xlSheet.combobox10.value = "Yes"


                    End If
                End If
            Next
        ElseIf SheetName = "eInvoice" And oldnew = False Then

            If pmsMdlGSTReports.gsthsn.Tables.Contains("eInvoice Detail") Then
                tbl.Dispose()
                tbl = New DataTable
                tbl = pmsMdlGSTReports.gsthsn.Tables("eInvoice Detail")
                Dim udocno As String, udocnoo As String
                If Val(tbl.Rows.Count) > 0 Then
                    Dim j As Integer

                    Dim A As Integer = 0, B As Integer = tbl.Rows.Count

                    For j = 0 To tbl.Rows.Count - 1
                        If Val(tbl.Rows(j)("Other charges").ToString()) < 0 Then
                            If tbl.Rows(j)("Document Number *").ToString() <> udocnoo Then
                                If udocno = "" Then
                                    udocno = "'" & tbl.Rows(j)("Document Number *").ToString() & "'"
                                Else
                                    udocno = udocno & ",'" & tbl.Rows(j)("Document Number *").ToString() & "'"
                                End If
                            End If
                            udocnoo = tbl.Rows(j)("Document Number *").ToString()
                        End If
                    Next

                    If udocno <> "" Then
                        clsMainM.returnData = Space(3) & "Plz Verify These below Bill No's:" & Chr(13) & Chr(10) & Space(3) & udocno & Chr(13) & Chr(10) & Space(3) & _
                            "Here (Other Adj+Ex Adj) Produces '-ve' Value," & Chr(13) & Chr(10) & Space(3) & "For Column 'Other Charges'." & Chr(13) & Chr(10) & Space(3) & "Which Is A Validation Err For E-Invoicing System."
                        xlSheet = Nothing
                        Exit Sub
                    End If
                    For Each col As DataColumn In tbl.Columns
                        A = A + 1
                        xlSheet.cells(5, A).resize(B).value = mExcel.application.transpose(tbl.Rows.OfType(Of DataRow)().[Select](Function(k) k(col.ColumnName)).ToArray)
                    Next

                    For j = 0 To tbl.Rows.Count - 1
                        If dtMn.Rows(9).Item(1) = "Yes" Then
                            xlSheet.Cells(j + 5, 56).Value = LTrim(RTrim(CStr(xlSheet.Cells(j + 5, 56).Value).Replace("-", "").Replace(" ", "")))
                        End If

                    Next j

                    Dim iLastRow As Integer = tbl.Rows.Count - 1 + 5
                End If
            End If
        ElseIf SheetName = "Items" And oldnew = False Then

            If pmsMdlGSTReports.gsthsn.Tables.Contains("eInvoiceItems Detail") Then
                tbl.Dispose()
                tbl = New DataTable
                tbl = pmsMdlGSTReports.gsthsn.Tables("eInvoiceItems Detail")
                Dim udocno As String, udocnoo As String
                If Val(tbl.Rows.Count) > 0 Then
                    Dim j As Integer, sunit As String
                    Dim A As Integer = 0, B As Integer = tbl.Rows.Count

                    For Each col As DataColumn In tbl.Columns
                        A = A + 1
                        xlSheet.cells(5, A).resize(B).value = mExcel.application.transpose(tbl.Rows.OfType(Of DataRow)().[Select](Function(k) k(col.ColumnName)).ToArray)
                    Next
                    Dim slno As Integer = 0
                    For j = 0 To tbl.Rows.Count - 1
                        sunit = MRV_EInvoicesearchstr(tbl.Rows(j)("Unit *").ToString())

                        xlSheet.Cells(j + 5, 11).Value = sunit
                        If CStr(xlSheet.Cells(j + 5, 2).Value & "" & xlSheet.Cells(j + 5, 3).Value) = udocnoo Then
                        Else
                            slno = 0
                        End If
                        xlSheet.Cells(j + 5, 4).Value = slno + 1
                        slno = slno + 1
                        udocnoo = xlSheet.Cells(j + 5, 2).Value & "" & xlSheet.Cells(j + 5, 3).Value
                        If dtMn.Rows(7).Item(1) = "Yes" Then
                            Do Until Len(CStr(xlSheet.Cells(j + 5, 29).Value)) >= 3 Or Len(CStr(xlSheet.Cells(j + 5, 29).Value)) = 0
                                xlSheet.Cells(j + 5, 29).Value = CStr(xlSheet.Cells(j + 5, 29).Value) & Left(xlSheet.Cells(j + 5, 29).Value, 1)
                            Loop
                            If Len(CStr(xlSheet.Cells(j + 5, 29).Value)) > 20 Then
                                xlSheet.Cells(j + 5, 29).Value = Mid(xlSheet.Cells(j + 5, 29).Value, 1, 20)
                            End If
                        End If

                    Next
                    Dim iLastRow As Integer = tbl.Rows.Count - 1 + 5
                End If
            End If
        Else
            If blankCol <> "" Then
                Dim n As Integer
                Dim aryStr() As String
                aryStr = Split(blankCol, ",")
                For n = 0 To aryStr.Length - 1
                    xlSheet.Cells(1, n + 1).value = aryStr(n)
                Next
            Else
                Dim j As Integer

                For j = 0 To dg.ColumnCount - 1
                    xlSheet.Cells(1, j + 1).value = dg.Columns(j).HeaderText
                    Dim colDataType As String = ""
                    colDataType = dg.Columns(j).ValueType.ToString
                    cols.Add(colDataType)
                Next
            End If
            Dim dbColValue As String
            Dim i As Integer, col As Integer
            For i = 0 To dg.RowCount - 1
                For col = 0 To dg.ColumnCount - 1
                    dbColValue = ""
                    If cols(col) = "System.String" Then
                        dbColValue = dg.Item(col, i).Value.ToString
                    ElseIf cols(col) = "System.Int32" Then
                        dbColValue = dg.Item(col, i).Value.ToString
                    ElseIf cols(col) = "System.DateTime" Then
                        dbColValue = Format(CDate(dg.Item(col, i).Value), "dd-MM-yyyy")
                    ElseIf cols(col) = "System.Int64" Then
                        dbColValue = Format(dg.Item(col, i).Value, "#########0.00")
                    Else
                        dbColValue = dg.Item(col, i).Value.ToString
                    End If
                    xlSheet.Cells(i + 2, col + 1).Value = dbColValue
                Next
            Next
        End If


        If lastSheet = True Then
            ' Hide Microsoft Excel Application.
            mExcel.visible = False
            ' Save As Excel WorkBook.
            mExcel.Workbooks(1).SaveAs(exPath, Microsoft.Office.Interop.Excel.XlFileFormat.xlOpenXMLWorkbookMacroEnabled, misValue, misValue, misValue, misValue, Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlNoChange, misValue, misValue, misValue, misValue, misValue)
            ' Close Workbook.
            mExcel.Workbooks(1).Close()
            ' Close Application.
            mExcel.Quit()
            ' Release All Objects.
            dmReleaseObjects(mExcel)
            dmReleaseObjects(xlSheet)
            xlSheet = Nothing


            If mdlGSTR.unonamt > 0 Then
                MessageBox.Show(parentfrm, "Amount:" & Format(mdlGSTR.unonamt, "########0.00") & "/- has been deducted from B2CS for which credit note is not prepaired in multi sheet." & Chr(13) & Chr(10) & "Note:-CDNUR sheet of multi sheet contains credit note raised against party of B2CL type.", "Credit Informtion For B2CS", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If


            If MessageBox.Show(parentfrm, "Form-B Of E-Invoice System Generated Successfully At: " & Chr(13) & Chr(10) & Application.StartupPath + "\OPERATION\GSTUPDATE Folder." & Chr(13) & Chr(10) & " Do You Want To Open The Multi Sheet?", "GSTR1", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                System.Diagnostics.Process.Start(exPath)
            End If
        End If
    End Sub


    Public Function MR_PMSPROJECTTYPE(ByVal con As OleDbConnection) As String


        Dim iscompany As Boolean = True
        Dim cmd As New OleDbCommand
        cmd.Connection = con
        Try
            cmd.CommandText = "Select top 1 UserId from company"
            cmd.ExecuteNonQuery()
            iscompany = True
        Catch ex As Exception
            iscompany = False
        End Try


        If iscompany = True Then
            MR_PMSPROJECTTYPE = "TMS"
        Else
            MR_PMSPROJECTTYPE = "PMS"
        End If
    End Function
    Public Function pmsRunQuery(ByVal asQuery As String) As Integer
        Dim rowsaffected As Integer = 0
        Dim cmd As New OleDbCommand
        Dim con As New OleDbConnection
        Try
            pmsOpenConnection(con)
            cmd.CommandText = asQuery
            cmd.Connection = con
            rowsaffected = cmd.ExecuteNonQuery()
            cmd.Dispose()
            con.Close()
        Catch ex As Exception
            If con.State = ConnectionState.Open Then
                con.Close()
            End If
        End Try
        Return rowsaffected
    End Function
    Public Function pmsFillTable(ByVal Query As String, Optional ByVal Constr As String = "") As DataTable
        If Constr = "" Then
            Constr = pmsConnectionString
        End If
        Dim ThisCon As New OleDbConnection(Constr)
        ThisCon.Open()
        Dim thisAdapter As New OleDbDataAdapter
        Dim tbl As New DataTable()

        thisAdapter = New OleDbDataAdapter(Query, ThisCon)
        thisAdapter.Fill(tbl)
        ThisCon.Close()

        Return tbl
    End Function
    Public Function pmsFillTable(ByVal Query As String, ByVal asCon As OleDbConnection) As DataTable
        Dim thisAdapter As New OleDbDataAdapter
        Dim tbl As New DataTable

        thisAdapter = New OleDbDataAdapter(Query, asCon)
        thisAdapter.Fill(tbl)

        Return tbl
    End Function

    Public Function MRV_SpecialChars(ByVal ustr As String) As Boolean
        Dim SpecialChars As String = "[~'!@$%^*()+=|{}`:;<>?]"
        Return Not ustr.IndexOfAny(SpecialChars.ToCharArray()) = -1
    End Function
    Public Function MRV_EInvoicesearchstr(ByVal ustr As String)
        Dim Strsrch() As String = {"BAGS", "BALE", "BUNDLES", "BUCKLES", "BILLION OF UNITS", "BOX", "BOTTLES", "BUNCHES", "CANS", "CUBIC METERS", "CUBIC CENTIMETERS", "CENTIMETERS", "CARTONS", "DOZENS", "DRUMS", "GREAT GROSS", "GRAMMES", "GROSS", "GROSS YARDS", "KILOGRAMS", "KILOLITRE", "KILOMETRE", "LITRES", "MILILITRE", "METERS", "METRIC TON", "NUMBERS", "PACKS", "PIECES", "PAIRS", "QUINTAL", "ROLLS", "SETS", "SQUARE FEET", "SQUARE METERS", "SQUARE YARDS", "TABLETS", "TEN GROSS", "THOUSANDS", "TONNES", "TUBES", "US GALLONS", "UNITS", "YARDS", "OTHERS"}
        Dim rslt As String = "PIECES"
        rslt = If(System.Array.IndexOf(Strsrch, ustr) >= 0, ustr, System.Array.Find(Strsrch, Function(s As String) s.ToString().Contains(ustr)))

        If rslt = "" Then
            Return "PIECES"
        Else
            Return rslt
        End If

    End Function
    Public Sub dmReleaseObjects(obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
        End Try
        GC.Collect()
    End Sub
    Private Function getGstApiAccessToken(ByVal GstApiUser As clsApiUser) As String
        Try
            Dim request As HttpWebRequest = DirectCast(System.Net.WebRequest.Create(clsMainM.apiUrl & "/api/AuthApi/" & GstApiUser.username & "/" & Uri.EscapeDataString(GstApiUser.password) & "/" & GstApiUser.operatorCode & "/" & GstApiUser.RegistrationNo), HttpWebRequest)
            request.Method = "GET"
            request.PreAuthenticate = True
            request.ContentType = "application/json"
            Dim response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
            Dim j0 As String = JsonConvert.SerializeObject(response)
            Dim objStream As IO.Stream = response.GetResponseStream()
            Dim dic As Generic.Dictionary(Of String, String) = JsonConvert.DeserializeObject(Of Generic.Dictionary(Of String, String))(New IO.StreamReader(objStream, Encoding.UTF8).ReadToEnd())
            If dic("Status") = "1" Then
                Return dic("Result")
            Else
                MessageBox.Show("You Are Not Allowing For Access GST API. Please Login As Programmer."): Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function getGstEInvoicePortalAccessCredential(ByVal GstApiUser As clsApiUser, ByVal urlAPI As String)
        Dim tryWithNewToken As Boolean = False
        Do While 1 = 1
            If token = "" Then token = getGstApiAccessToken(GstApiUser)
            If token = "" Then Return ""
            Try
                Dim request As HttpWebRequest = DirectCast(System.Net.WebRequest.Create(urlAPI), HttpWebRequest)
                request.Method = "GET"
                request.PreAuthenticate = True
                request.ContentType = "application/json"
                request.Headers.Add("Authorization", "Bearer " & token)
                Dim response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
                Dim j0 As String = JsonConvert.SerializeObject(response)
                Dim objStream As IO.Stream = response.GetResponseStream()
                Return New IO.StreamReader(objStream, Encoding.UTF8).ReadToEnd()
            Catch ex As Exception
                token = ""
                token = getGstApiAccessToken(GstApiUser)
                If Not tryWithNewToken Then
                    tryWithNewToken = True
                Else
                    Exit Do
                End If
            End Try
        Loop
    End Function

    Public Function APIRespoins(ByVal url As String, Optional ByVal Method As String = "GET", Optional ByVal setdata As Object = Nothing)
        Dim I As String
        Dim _client = New RestClient(url)
        Dim request As RestRequest = New RestRequest()
        Dim response As RestSharp.RestResponse
        If Method = "POST" Or Method = "PUT" Then
            request.Method = RestSharp.Method.POST
            If Method = "PUT" Then request.Method = RestSharp.Method.PUT
            request.RequestFormat = DataFormat.Json
            request.AddBody(JsonConvert.SerializeObject(setdata))
            response = _client.Post(request)
        Else
            response = _client.Get(request)
        End If
        I = response.Content
        Return I
    End Function
    Public Function fnLodeGstApiUser() As clsApiUser
        clsMainM.GstApiUser = New clsApiUser()

        Dim tbl As New DataTable
        Dim sqry As String = "SELECT  Operator.Sno, Operator.UserName, Operator.[password], Operator.[group] FROM Operator" _
            & " Where  username = ?"
        Dim row As DataRow

        Dim thisAdapter As New OleDbDataAdapter(sqry, pmsConnectionString)
        thisAdapter.SelectCommand.Parameters.AddWithValue("@username", clsMainM.LoginOperator)
        thisAdapter.Fill(tbl)
        row = tbl.Rows(0)


        clsMainM.GstApiUser.username = (row("UserName"))
        clsMainM.GstApiUser.password = (row("password"))
        clsMainM.GstApiUser.operatorCode = (row("sno"))
        clsMainM.GstApiUser.RegistrationNo = clsMainM.RegistrationNo
        Return clsMainM.GstApiUser
    End Function

End Module
