Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VbQuery = Microsoft.Vbe.Interop.Forms
Imports Microsoft.Office.Interop
Imports CRAXDRT
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Module PMSModMailSMS

    Public Sub synemex_getRecordName()
        On Error Resume Next
        Dim rssub2 As ADODB.Recordset
        Dim lRecord As Object
        Dim sqlstr2 As String
        Dim RS As Object
        Dim RemarksStyle As String
        RS = _Frm_MailSMS

        With RS
            'RS是否為空白時,預設為999
            If Trim(.invoicetypeComboBox.Text) = "" Then
                RemarksStyle = "999"
            End If

            'RS是否為銷售單時,顯示1101
            If UCase(Trim(.invoicetypeComboBox.Text)) = "SALE" Then
                RemarksStyle = "1101"
            End If

            'RS是否為進貨單時,顯示2101
            If UCase(Trim(.invoicetypeComboBox.Text)) = "PURCHASE" Then
                RemarksStyle = "2101"
            End If

            'RS是否為轉撥出,顯示3301
            If UCase(Trim(.invoicetypeComboBox.Text)) = "TRANSFER OUT" Then
                RemarksStyle = "3301"
            End If

            'RS是否為轉撥入,顯示3201
            If UCase(Trim(.invoicetypeComboBox.Text)) = "TRANSFER IN" Then
                RemarksStyle = "3201"
            End If

            'RS是否為折讓單,顯示3101
            If UCase(Trim(.invoicetypeComboBox.Text)) = "CREDIT NOTE" Then
                RemarksStyle = "3101"
            End If

            'RS是否為KEY起單,顯示31301
            If UCase(Trim(.invoicetypeComboBox.Text)) = "DEBIT NOTE" Then
                RemarksStyle = "31301"
            End If

            'RS是否為收款單時,預設為1501
            If UCase(Trim(.invoicetypeComboBox.Text)) = "MONEY RECEIPT" Then
                RemarksStyle = "1501"
            End If

            'RS是否為傳票時,顯示5101
            If UCase(Trim(.invoicetypeComboBox.Text)) = "VOUCHER" Then
                RemarksStyle = "5101"
            End If

            rssub2 = New ADODB.Recordset
            rssub2.Open("Select recordname From distributionparameter Where RemarksStyle =" & Val(RemarksStyle) & "", G_Con, 3)
            lRecord = rssub2.RecordCount

            .recordNameCombo.Items.Clear()

            If lRecord > 0 Then
                Do While Not rssub2.EOF
                    .recordNameCombo.Items.Add(rssub2.Fields("recordname").Value)

                    rssub2.MoveNext()
                Loop
            End If
            rssub2.Close()

        End With
    End Sub


    Public Function RG_DMWReportEmailSMS(ByRef ShowDate As Boolean) As String
        On Error Resume Next
        Dim rs_str As ADODB.Recordset
        Dim RS As Object = "SELECT yearfrom, yearto,prefix From company"
        rs_str = New ADODB.Recordset
        rs_str.Open(RS, G_Con, 3)
        With rs_str
            cdt1 = Date.FromOADate(rs_str.Fields("yearfrom").Value - 1)
            cdt2 = rs_str.Fields("yearto").Value + 1
            rs_str.Close()
        End With

        '讀取設定值
        If ShowDate = True Then Get_Dialog()
        Dim cc1, cc2 As Object
        cc1 = VB6.Format(cdt1, "MM/dd/yyyy")
        cc2 = VB6.Format(cdt2, "MM/dd/yyyy")

        Form11Clear()

        Dim testpath2 As Object
        Dim WorkPath As Object
        Dim Path50 As Object
        Dim pText As String
        Dim Dicv As Object
        Dim ComCount As Short
        Dim format5 As Object
        Dim formid As Object
        Dim tRow As Integer
        Dim Dv As Object
        WorkPath = 3
        format5 = 1
        Dicv.SK_DayReport(WorkPath, format5, Dv, ADOStrcnn, cc1, cc2, cdt1, cdt2, LoginOperator, testpath2, Path50, 1)
        tRow = Dv.MSHFlexGrid1.Rows
        ComCount = Dv.MSHFlexGrid1.Cols

        If ShowDate = False Then
            pText = VB6.Format(DateTime.FromOADate(cdt1.ToOADate + 1), "dd/mm/yy") & " - " & VB6.Format(DateTime.FromOADate(cdt2.ToOADate - 1), "dd/mm/yy")
        Else
            pText = VB6.Format(cdt1, "dd/mm/yy") & " - " & VB6.Format(cdt2, "dd/mm/yy")
        End If

        pText = pText & "," & Dv.MSHFlexGrid1.TextMatrix(tRow - 2, 1)
        pText = pText & "," & Dv.MSHFlexGrid1.TextMatrix(tRow - 2, 2)
        pText = pText & "," & Dv.MSHFlexGrid1.TextMatrix(tRow - 2, 3)
        pText = pText & "," & Dv.MSHFlexGrid1.TextMatrix(tRow - 2, 4)
        pText = pText & "," & Dv.MSHFlexGrid1.TextMatrix(tRow - 2, 5)
        pText = pText & "," & Dv.MSHFlexGrid1.TextMatrix(tRow - 2, 6)
        pText = pText & "," & Dv.MSHFlexGrid1.TextMatrix(tRow - 2, 7)
        pText = pText & "," & Dv.MSHFlexGrid1.TextMatrix(tRow - 2, 8)
        pText = pText & "," & Dv.MSHFlexGrid1.TextMatrix(tRow - 2, 9)
        pText = pText & "," & Dv.MSHFlexGrid1.TextMatrix(tRow - 2, 10)

        RG_DMWReportEmailSMS = pText
    End Function


    Public Function pmsEncrypt(ByRef txtValue As String) As String

        Dim lenName As Integer
        Dim j As Integer
        Dim tmpChar As String
        Dim Str As String
        Dim tmpStr As String

        lenName = Len(txtValue)

        For j = 1 To Len(txtValue)

            tmpChar = Asc(Mid(txtValue, j, 1))

            tmpChar = Chr(CDbl(tmpChar) + lenName)

            Str = Str & tmpChar

        Next

        pmsEncrypt = Str

    End Function
    Public Function pmsDecrypt(ByRef txtValue As String) As String

        Dim lenName As Integer
        Dim j As Integer
        Dim tmpChar As String
        Dim Str As String
        Dim tmpStr As String

        lenName = Len(txtValue)

        For j = 1 To Len(txtValue)

            tmpChar = Asc(Mid(txtValue, j, 1))

            tmpChar = Chr(CDbl(tmpChar) - lenName)

            Str = Str & tmpChar

        Next

        pmsDecrypt = Str
    End Function

End Module
