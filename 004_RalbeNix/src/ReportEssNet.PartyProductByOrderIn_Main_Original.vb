Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet
	
	''' <summary>
	''' Runs the pending sale-order report. It settles the period, shows the selection grids, runs
	''' the report and pushes a record of the run onto DispRecord. It returns retval11, where "1" is
	''' the new DispStack and "2" is DispRecord. If the run is abandoned at any exit, it returns
	''' Nothing.
	''' </summary>
	Public Function PartyProductByOrderIn_Main_Original(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        ' Any failing statement below is skipped and execution carries on. A failed query or grid
        ' read therefore shows up later as empty strings or zero counts, never as an exception.
        On Error Resume Next
        Dim cnnto As New ADODB.Connection
        Dim batchno As Integer
        Dim reject As Object
        Dim rs1 As ADODB.Recordset
        Dim rs3 As ADODB.Recordset
        Dim temparr As String
        Dim temparr1 As String
        Dim temparr2 As String
        Dim tempstr20 As String
        Dim i As Object
        Dim pno As Integer
        Dim counter As Integer
        Dim cdt1x As Date
        Dim CDate1 As String
        Dim CDate2 As String
        Dim strsql As String
        Dim QBrokerPurchase As String
        Dim QBrokerNameWise As String
        Dim QBrokerPurchaseDName As String
        Dim QBrokerNameWiseDName As String
        Dim QBrokerwiseDName As String
        Dim QBrokerPurchaseDWidth As String
        Dim QBrokerPurchaseDFormat As String
        Dim QBrokerNameWiseDWidth As String
        Dim QBrokerNameWiseDFormat As String
        Dim RptCaption As String
        Dim reportheader2 As String
        Dim MultiBatch As Integer
        Dim EntryForNavVat As Integer
        cnnto.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)

        myform.Label3.text = ""
        myform.text = ""
        rs1 = New ADODB.Recordset

        cdt1 = cddt1
        cdt2 = cddt2

        If Not UseReportDateUniv Then
            rs3 = New ADODB.Recordset
            strsql = "SELECT yearfrom, yearto,prefix From company"
            rs3.Open(strsql, cnnto, CursorTypeEnum.adOpenStatic)
            ' A Date left at its default value compares equal to "12:00:00 AM", so an unset date
            ' counts as missing here.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                cdt1 = rs3.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs3.Fields("yearto").Value
                cdt1.AddDays(1)
                cdt1x = rs3.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rs3.Close()
            ' When the universal report date is not used, the date dialog is always shown. A
            ' result of 5 abandons the run.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cnnto.Close()
                Exit Function
            End If
        Else
            ' With the universal report date, the dialog is shown only when either date is
            ' missing.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or (Not IsDate(cdt2) Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cnnto.Close()
                    Exit Function
                End If
            End If
        End If

        ' The # literals in the queries are read month first, so the dates are formatted month
        ' first whatever the machine's locale.
        CDate1 = Format(cdt1, "MM\/dd\/yyyy")
        CDate2 = Format(cdt2, "MM\/dd\/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        MultiBatch = 0

        ' The "With Batch" option only takes effect when this parameter holds 1. If the row is
        ' absent, MultiBatch stays 0.
        strsql = "select FieldValue1 from parameter2 where FieldName1=ucase(ltrim(rtrim('SALEORDERBATCH')))" 'Parameter Value Return 
        rs1 = Nothing
        rs1 = New Recordset
        rs1.Open(strsql, cnnto, CursorTypeEnum.adOpenStatic)
        If rs1.RecordCount > 0 Then
            MultiBatch = rs1.Fields("FieldValue1").Value
        End If
        If IsNothing(rs1) = False Then
            If rs1.State = 1 Then rs1.Close()
            rs1 = Nothing
        End If
        reject = 0
        batchno = 0
        RptCaption = ""
        tempstr20 = ""

        strsql = "select DISTINCT(party.pname) as pname ,party.pcode as pcode " _
            & "from (party right join orderin on orderin.pcode=party.pcode)" & "where party.accounttype=1 and OrderIn.date between  # " & CDate1 & "# and # " & CDate2 & "# " & " order by party.pname "

        QBrokerPurchase = "select distinct(product.pname) as pname,product.pno1 as pno1,OrderIndetail.batchno" _
            & " from ((product right join OrderIndetail on OrderIndetail.pno1=product.pno1)left" _
            & " join OrderIn on OrderIn.sno=OrderIndetail.sno)where product.saleable=true" _
            & "" & " and OrderIn.date between  # " & CDate1 & "# and # " & CDate2 & "# order by" _
            & " product.pname"

        QBrokerPurchaseDName = "Party Name, Product No"
        QBrokerwiseDName = "Product Name, Product No"
        QBrokerPurchaseDFormat = "1,1"

        QBrokerPurchaseDWidth = "4000,2000"

        QBrokerNameWise = "SELECT DISTINCT party.pname, party.pcode FROM party INNER JOIN orderin ON party.pcode=orderin.salespersonno" _
             & " where orderin.date between # " & CDate1 & "# and # " & CDate2 & "#" _
             & "" & " ORDER BY party.pname"

        ' rs1 must stay open until the salesman section. Its RecordCount decides which grids hold
        ' the options and whether salesmen are collected, so it is only closed after all
        ' selections are read.
        rs1 = Nothing
        rs1 = New Recordset
        rs1.Open(QBrokerNameWise, cnnto, CursorTypeEnum.adOpenStatic)

        QBrokerNameWiseDName = "SalesMan Name, No"

        QBrokerNameWiseDWidth = "3500,1500"
        QBrokerNameWiseDFormat = "1,1"

        RptCaption = "Show Product Summary, With Batch, Show Pending Qty In [-ve] Also"
        ' If any salesman has orders in the period, a third selection grid for salesmen is
        ' offered.
        If rs1.RecordCount > 0 Then
            reportheader2 = "Select Party / Product / SalesMan Wise Report"


            Sk_LoadCusparty(strsql, 0, QBrokerPurchaseDName, QBrokerPurchaseDWidth, QBrokerPurchaseDFormat, 1, cnnto, 0, "", "SalesMan Wise Report", QBrokerPurchase, 0, QBrokerwiseDName, QBrokerPurchaseDWidth, QBrokerPurchaseDFormat, 1, cnnto, QBrokerNameWise, 0, QBrokerNameWiseDName, QBrokerNameWiseDWidth, QBrokerNameWiseDFormat, 1, cnnto, RptCaption, 1, "", "3000", "1", 1, cnnto, "", 0, 0, 0, 0, 0, 0, 0, False, reportheader2, "", "", False)
        Else
            reportheader2 = "Select Party / Product Wise Report"
            Sk_LoadCusparty(strsql, 0, QBrokerPurchaseDName, QBrokerPurchaseDWidth, QBrokerPurchaseDFormat, 1, cnnto, 0, "", "", QBrokerPurchase, 0, QBrokerwiseDName, QBrokerPurchaseDWidth, QBrokerPurchaseDFormat, 1, cnnto, RptCaption, 1, "", "3000", "1", 1, cnnto, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, reportheader2, "", "", False)
        End If
        ' A checked reject box ends the run with nothing recorded and Nothing returned.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            rs1.Close()
            cnnto.Close()
        Else

            pno = 0

            ' The option rows follow RptCaption. Row 1 is product summary, row 2 is batch and row
            ' 3 is negative pending quantity. They sit in MSHFlexGrid4 when the salesman grid is
            ' shown and in MSHFlexGrid3 otherwise.
            If rs1.RecordCount > 0 Then
                If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(1, 1) = 1 Then
                    pno = 1
                End If

                If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(2, 1) = 1 And MultiBatch = 1 Then
                    batchno = 1
                Else
                    batchno = 0
                End If
            Else
                If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
                    pno = 1
                End If

                If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 And MultiBatch = 1 Then
                    batchno = 1
                Else
                    batchno = 0
                End If
            End If

            If rs1.RecordCount > 0 Then
                If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(3, 1) = 1 Then
                    reject = 1
                End If
            ElseIf SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(3, 1) = 1 Then
                reject = 1
            End If
            '=========================================== Party Name =========================================
            EntryForNavVat = 0

            ' A grid holding only its header row has nothing to choose from, so the run is
            ' abandoned.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                cnnto.Close()
                Exit Function

            Else
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

                    ' A 1 in column 1 marks a ticked row. Column 3 holds the code, so ticking
                    ' codes 12 and 40 gives "12,40".
                    If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 1) = 1 Then
                        If temparr = "" Then
                            temparr = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                        Else
                            temparr = temparr & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                        End If

                        counter = counter + 1
                        EntryForNavVat = EntryForNavVat + 1
                    End If

                Next
            End If
            ' If nothing is ticked, every row is taken, so an empty selection means all parties.
            If EntryForNavVat = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                    If temparr = "" Then
                        temparr = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                    Else
                        temparr = temparr & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(i, 3)
                    End If

                    counter = counter + 1
                Next
            End If



            '======================================== Product No  =================================================
            EntryForNavVat = 0
            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                cnnto.Close()
                Exit Function

            Else

                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                    If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 1) = 1 Then
                        If temparr1 = "" Then
                            temparr1 = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                        Else
                            temparr1 = temparr1 & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                        End If

                        ' Column 4 values are collected single-quoted, so values X and Y give
                        ' "'X','Y'".
                        If tempstr20 = "" Then
                            tempstr20 = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 4) & "'"
                        Else
                            tempstr20 = tempstr20 & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 4) & "'"
                        End If

                        counter = counter + 1
                        EntryForNavVat = EntryForNavVat + 1
                    End If

                Next
            End If
            ' If no product is ticked, all products and their column 4 values are taken.
            If EntryForNavVat = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If temparr1 = "" Then
                        temparr1 = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    Else
                        temparr1 = temparr1 & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 3)
                    End If

                    If tempstr20 = "" Then
                        tempstr20 = "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 4) & "'"
                    Else
                        tempstr20 = tempstr20 & "," & "'" & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(i, 4) & "'"
                    End If

                    counter = counter + 1
                Next
            End If

            '=========================================== Salesman Name ================================================
            Dim flagSelectPerson As Boolean
            flagSelectPerson = False
            EntryForNavVat = 0
            ' Salesmen are read only when the salesman grid was offered. Otherwise temparr2 stays
            ' empty.
            If rs1.RecordCount > 0 Then

                If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
                    cnnto.Close()
                    Exit Function

                Else

                    For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 1) = 1 Then
                            If temparr2 = "" Then
                                temparr2 = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                            Else
                                temparr2 = temparr2 & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                            End If
                            counter = counter + 1
                            EntryForNavVat = EntryForNavVat + 1
                        End If

                    Next
                End If
                ' If no salesman is ticked, all salesmen are taken.
                If EntryForNavVat = 0 Then
                    For i = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                        If temparr2 = "" Then
                            temparr2 = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                        Else
                            temparr2 = temparr2 & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(i, 3)
                        End If

                        counter = counter + 1
                    Next
                End If


                If SK_FrmCusparty.Check1.Checked = True Then
                    flagSelectPerson = True
                Else
                    flagSelectPerson = False
                End If
            End If
            '================================================ ALL Select or Not  condition ======================================================
            If temparr1 = "" Or temparr = "" Then
                cnnto.Close()
                Exit Function
            Else

                cddt1 = cdt1
                cddt2 = cdt2

                If IsNothing(rs1) = False Then
                    If rs1.State = 1 Then rs1.Close()
                    rs1 = Nothing
                End If


                ' Product summary runs the product-wise report. Otherwise the party/product report
                ' runs. Both branches record an identical redisplay row.
                If pno = 1 Then

                    ' DispStack + 1 must lie within the first dimension of DispRecord. Column 0
                    ' holds the caption, and columns 1 to 12 hold what is needed to rerun the
                    ' report.
                    DispStack = DispStack + 1
                    DispRecord(DispStack, 0) = "Order In Report, Pending Order Party/Product|PMS|" & 5
                    DispRecord(DispStack, 1) = myform
                    DispRecord(DispStack, 2) = constring
                    DispRecord(DispStack, 3) = CDate1
                    DispRecord(DispStack, 4) = CDate2
                    DispRecord(DispStack, 5) = CStr(cdt1)
                    DispRecord(DispStack, 6) = CStr(cdt2)
                    DispRecord(DispStack, 7) = temparr
                    DispRecord(DispStack, 8) = temparr1
                    DispRecord(DispStack, 9) = temparr2
                    DispRecord(DispStack, 10) = CStr(flagSelectPerson)
                    DispRecord(DispStack, 11) = CStr(batchno)
                    DispRecord(DispStack, 12) = tempstr20


                    RG_ProductWisePendingOrder_Original(myform, constring, CDate1, CDate2, cdt1, cdt2, temparr, temparr1, temparr2, flagSelectPerson, batchno, tempstr20, reject, LoginOperator, RptMenuPath, RptLegend, letterformat)
                Else

                    DispStack = DispStack + 1
                    DispRecord(DispStack, 0) = "Order In Report, Pending Order Party/Product|PMS|" & 5
                    DispRecord(DispStack, 1) = myform
                    DispRecord(DispStack, 2) = constring
                    DispRecord(DispStack, 3) = CDate1
                    DispRecord(DispStack, 4) = CDate2
                    DispRecord(DispStack, 5) = CStr(cdt1)
                    DispRecord(DispStack, 6) = CStr(cdt2)
                    DispRecord(DispStack, 7) = temparr
                    DispRecord(DispStack, 8) = temparr1
                    DispRecord(DispStack, 9) = temparr2
                    DispRecord(DispStack, 10) = CStr(flagSelectPerson)
                    DispRecord(DispStack, 11) = CStr(batchno)
                    DispRecord(DispStack, 12) = tempstr20

                    Call PartyProductByOrderIn_Original(myform, constring, CDate1, CDate2, cdt1, cdt2, temparr, temparr1, temparr2, flagSelectPerson, batchno, tempstr20, reject, LoginOperator, RptMenuPath, RptLegend, letterformat)

                End If
                '==================================================================================================================================
                retval11.Clear()
                retval11.Add("1", DispStack)
                ' DispRecord is an array, so the row written above is already shared with the
                ' caller even though it was passed ByVal.
                retval11.Add("2", DispRecord)
                Call cnnto.Close()

                PartyProductByOrderIn_Main_Original = retval11
            End If
        End If
    End Function
		
End Class
