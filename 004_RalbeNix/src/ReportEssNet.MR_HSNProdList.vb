Imports ADODB
Partial Public Class ReportEssNet
    Public Sub MR_HSNProdList(ByVal myform As Object, ByVal constring As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and the report carries on.
        On Error Resume Next
        Dim i As Object
        Dim errlog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim Percent As Double
        Dim irow As Integer
        Dim mrows As Integer
        Dim vstrsql As String
        Dim process As Integer
        Dim vctl As String
        Dim rptproccount, Cursor As Long
        Dim proccaption, vprcnt As String
        Dim rsTemp As New ADODB.Recordset
        Dim ii(25) As Object
        myform.Show()
        mrows = 6
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, CSng(myform.Label3.Font.size), System.Drawing.FontStyle.Bold)
        myform.Text = "HSN Wise Product List With Taxplan"
        myform.Label3.Text = "HSN Wise Product List With Taxplan"
        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.set_Cols(mrows)
        myform.mshflexgrid1.fixedrows = 1
        ii(1) = "PNO1"
        ii(2) = "HSN / PRODUCT"
        ii(3) = "GROUP"
        ii(4) = "COMPANY"
        ii(5) = "PURCHASE TAX"
        ii(6) = "SALE TAX"
        For i = 0 To mrows - 1
            myform.MSHFlexGrid1.set_TextMatrix(0, i, ii(i + 1))
            myform.MSHFlexGrid1.set_ColWidth(i, 1500)
        Next i
        myform.MSHFlexGrid1.set_ColWidth(0, 850)
        myform.MSHFlexGrid1.set_ColWidth(1, 2800)
        myform.MSHFlexGrid1.set_ColWidth(2, 1500)
        myform.MSHFlexGrid1.set_ColWidth(3, 2400)
        myform.MSHFlexGrid1.set_ColWidth(4, 1500)
        myform.MSHFlexGrid1.set_ColWidth(5, 1100)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
        ' Row 0 holds the captions and row 1 stays blank. Every written row adds one grid row, so
        ' a spare row is always ready at irow.
        irow = 2
        Percent = 0
        ' Rows come sorted by HSN code, then by product name. The grouping below relies on that
        ' order so each code forms one block. Missing or empty codes show as Blank.
        vstrsql = "select pno1,product.pname,product.groupname,product.PURCHASETAX,product.SALETAX,iif(isnull(product.prodpack) or product.prodpack='','Blank',product.prodpack) as ppack,party.pname as company from product left join party on product.company=party.pcode order by prodpack,product.pname"
        rsTemp = Nothing
        rsTemp = New ADODB.Recordset
        rsTemp.Open(vstrsql, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        ' The static cursor gives a usable RecordCount.
        If rsTemp.RecordCount > 0 Then rsTemp.MoveFirst()
        rptproccount = rsTemp.RecordCount
        Dim strCheck, strCheck2 As String
        strCheck = ""
        strCheck2 = ""
        Dim cthsn As Integer = 0
        While Not rsTemp.EOF
            vprcnt = CStr(rsTemp.AbsolutePosition)
            Cursor = CLng(vprcnt)
            proccaption = "Tax Structure List"
            ' The progress window opens on the first record. After that, a True status ends the
            ' report at once, with no log entry.
            If Val(Cursor) = 1 Then
                process = pmsSetProcess("Please Wait !!! Preparing Report.....", proccaption)
            Else
                If pmsProcessStatus(process) Then
                    If rsTemp.State = 1 Then rsTemp.Close()
                    cn.Close()
                    Exit Sub
                End If
            End If
            vctl = "Gathering Information....."

            strCheck = rsTemp.Fields("ppack").Value
            ' strCheck2 starts empty and ppack is never empty, so the first record always opens a
            ' heading. Codes that differ only in case share one heading.
            If UCase(strCheck) <> UCase(strCheck2) Then
                ' Closes the previous group. For example, three products give a heading, three
                ' rows and "Total : 3", while a single product gets no total line.
                If cthsn > 1 Then
                    myform.MSHFlexGrid1.Row = irow
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(irow, 1, "Total : " & Val(cthsn))
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    irow = irow + 1
                End If
                cthsn = 0
                myform.MSHFlexGrid1.Row = irow
                myform.MSHFlexGrid1.Col = 1
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(irow, 1, "HSN:" & rsTemp.Fields("ppack").Value)
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                irow = irow + 1
            End If
            strCheck2 = rsTemp.Fields("ppack").Value
            myform.MSHFlexGrid1.set_TextMatrix(irow, 0, rsTemp.Fields("pno1").Value.ToString)
            myform.MSHFlexGrid1.set_TextMatrix(irow, 1, rsTemp.Fields("pname").Value.ToString)
            myform.MSHFlexGrid1.set_TextMatrix(irow, 2, rsTemp.Fields("groupname").Value.ToString)
            myform.MSHFlexGrid1.set_TextMatrix(irow, 3, rsTemp.Fields("company").Value.ToString)
            myform.MSHFlexGrid1.set_TextMatrix(irow, 4, rsTemp.Fields("PURCHASETAX").Value.ToString)
            myform.MSHFlexGrid1.set_TextMatrix(irow, 5, rsTemp.Fields("SALETAX").Value.ToString)
            cthsn = cthsn + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            irow = irow + 1
            rsTemp.MoveNext()
        End While
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        irow = irow + 1
        If Not IsNothing(rsTemp) Then
            If rsTemp.State = 1 Then rsTemp.Close()
            rsTemp = Nothing
        End If
        ' The last group has no following heading to trigger its total, so it is written here,
        ' after one blank row.
        If cthsn > 1 Then
            myform.MSHFlexGrid1.Row = irow
            myform.MSHFlexGrid1.Col = 1
            myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(irow, 1, "TOTAL : " & Val(cthsn))
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            irow = irow + 1
        End If
        Call pmsCloseProcess(process)
        ' Mid keeps the logged caption to 200 characters.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        myform = Nothing
        cn.Close()
        rsTemp = Nothing
        System.GC.Collect()
    End Sub

End Class
