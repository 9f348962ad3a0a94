Imports ADODB
Imports System.Drawing
Partial Public Class ReportEssNet
#Region "Analysis Report"
    Public Sub PartyProductByInvoice(ByVal includeCdt As Object, ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal P_PARTY As String, ByVal P_TPROD1 As String, ByVal P_Comp As String, ByVal P_group As String, ByVal c_omp As Integer, ByVal W_OPEN As Integer, ByVal h_cdt1 As Object, ByVal RACK As String, ByVal Show_Vat As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim active_comp As New clsPmsErrorLog
        Dim sngDutyTOT As Double
        Dim sngTOT As Double
        Dim DUTYTOT As Double
        Dim crDUTYTOT As Double
        Dim c_paystate As String
        Dim mainconstring As Connection
        Dim mainrset As Recordset
        Dim mainrset1 As Recordset
        Dim mainrset2 As Recordset
        Dim mainrset6 As Recordset
        Dim mainrset7 As Recordset
        mainconstring = New ADODB.Connection
        mainconstring.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        mainrset = New Recordset

        mainrset1 = New Recordset
        mainrset2 = New Recordset
        mainrset6 = New Recordset
        mainrset7 = New Recordset
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "|| Analysis,Party Product By Invoice Report ||"
        myform.Label3.Text = "Party Product By Invoice Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        If c_omp = 1 Then
            myform.MSHFlexGrid1.set_Cols(13)
        Else
            myform.MSHFlexGrid1.set_Cols(15)
        End If

        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.fixedRows = 1
        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "INV NO")
        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "INV DATE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "PARTY / PRODUCT")
        myform.MSHFlexGrid1.set_TextMatrix(0, 3, BatchName(constring))
        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "QTY")
        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "FREE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 6, "RATE")
        myform.MSHFlexGrid1.set_TextMatrix(0, 7, "AMT")
        myform.MSHFlexGrid1.set_TextMatrix(0, 8, "DISC %")
        myform.MSHFlexGrid1.set_TextMatrix(0, 9, "TAX PLAN")
        myform.MSHFlexGrid1.set_TextMatrix(0, 10, "MRP")
        myform.MSHFlexGrid1.set_TextMatrix(0, 11, "EXP DATE")
        If c_omp = 1 Then
            myform.MSHFlexGrid1.set_TextMatrix(0, 12, "COMPOSITION")
        Else
            myform.MSHFlexGrid1.set_TextMatrix(0, 12, "GROUP NAME")
            myform.MSHFlexGrid1.set_TextMatrix(0, 13, "RACK")
            myform.MSHFlexGrid1.set_TextMatrix(0, 14, "PUR DATE")
            myform.MSHFlexGrid1.set_ColWidth(13, 1500)
            myform.MSHFlexGrid1.set_ColAlignment(13, 1)
            myform.MSHFlexGrid1.set_ColWidth(14, 1200)
            myform.MSHFlexGrid1.set_ColAlignment(14, 1)
        End If
        myform.MSHFlexGrid1.set_ColWidth(0, 1400)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColWidth(1, 1100)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColWidth(2, 3000)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
        myform.MSHFlexGrid1.set_ColWidth(4, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
        myform.MSHFlexGrid1.set_ColWidth(5, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        myform.MSHFlexGrid1.set_ColWidth(6, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        myform.MSHFlexGrid1.set_ColWidth(8, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(9, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 1)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(10, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 1)
        myform.MSHFlexGrid1.set_ColWidth(11, 1100)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
        myform.MSHFlexGrid1.set_ColWidth(12, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(12, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(12, 1)
        Dim smpt As String = ""
        Dim p_RType As String
        Dim p_Type As String
        p_RType = ""
        p_Type = ""
        Dim creditsale_amt1 As Integer
        Dim subtotal_amt As Double
        Dim grandtotal_amt As Integer
        Call JK_ShowProgressbar("Party Product By Invoice Report ", "Preparing...", myform, 0, 0, "")
        smpt = "SELECT * FROM PARAMETER"

        mainrset6 = Nothing
        mainrset6 = New Recordset
        mainrset6.Open(smpt, mainconstring, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If Not IsDBNull(mainrset6.Fields("salereportword").Value) Then
            p_RType = mainrset6.Fields("salereportword").Value
        Else
            p_RType = "SALE"
        End If

        If Not IsDBNull(mainrset6.Fields("toutreportword").Value) Then
            p_Type = mainrset6.Fields("toutreportword").Value
        Else
            p_Type = "TOUT"
        End If

        If Len(p_RType) = 0 Then
            p_RType = "SALE"
        End If
        If Len(p_Type) = 0 Then
            p_Type = "TOUT"
        End If
        If Not IsNothing(mainrset6) Then
            If mainrset6.State = 1 Then
                mainrset6.Close()
            End If
            mainrset6 = Nothing
        End If

        Dim counter As Integer
        counter = 0
        Dim PCode As String
        PCode = "0"
        Dim partyCount As Long

        Dim smsd As String
        Dim c_ndate As String
        Dim smsd1 As String

        Dim mtrate As Double
        Dim mAMT As Double
        Dim tRate As Double = 0
        Dim tAMT As Double = 0

        smsd1 = "SELECT pcode from sale where pcode in (" & P_PARTY & ") and sale.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# union SELECT pcode from transferout where pcode in (" & P_PARTY & ") and transferout.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "#"
        mainrset7 = Nothing
        mainrset7 = New Recordset
        mainrset7.Open(smsd1, mainconstring, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        Do While Not mainrset7.EOF
            If JK_ReSetProgressbar("Party Product By Invoice Report ", "Preparing...", 0, 0, "", -1) = True Then
                mainconstring.Close()
                Exit Sub
            End If
            If PCode = "" Then
                PCode = mainrset7.Fields("pcode").Value
            Else
                PCode = PCode & "," & mainrset7.Fields("pcode").Value
            End If
            mainrset7.MoveNext()
        Loop

        If Not IsNothing(mainrset7) Then
            If mainrset7.State = 1 Then
                mainrset7.Close()
            End If
            mainrset7 = Nothing
        End If


        smpt = "SELECT party.* FROM party WHERE party.pcode IN (" & PCode & ") ORDER BY party.pname"

        mainrset2 = Nothing
        mainrset2 = New Recordset
        mainrset2.Open(smpt, mainconstring, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If mainrset2.RecordCount > 0 Then
            mainrset2.MoveFirst()
            partyCount = mainrset2.RecordCount
            If RACK = "" Then
                c_ndate = " order by invdate "
            Else

                If RACK.Contains("''") Then
                    c_ndate = "AND (PRODUCT.RACK IN(" & RACK & ") or PRODUCT.RACK is null) order by invdate"
                Else
                    c_ndate = "AND PRODUCT.RACK IN(" & RACK & ") order by invdate"
                End If

            End If
            Dim SPname As String = ""
            Dim spcode1 As Long = 0

            Do While Not mainrset2.EOF
                If JK_ReSetProgressbar("Party Product By Invoice Report ", "Preparing...", 0, 0, "", -1) = True Then
                    mainconstring.Close()
                    Exit Sub
                End If
                spcode1 = mainrset2.Fields("pcode").Value

                If c_omp = 1 Then

                    If qtype = 1 Then
                        smpt = "select saledetail.[type],saledetail.invno,saledetail.pno1,saledetail.batchno,saledetail.quantity,saledetail.freequantity,saledetail.rate,saledetail.amount,saledetail.discountper,saledetail.taxper,saledetail.batchtoprint,saledetail.mrp,saledetail.expdate,SALE.invdate,product.pname,product.rack,comp.compname AS groupname from (((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1) LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno) LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno WHERE SALE.pcode IN(" & spcode1 & ") AND product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and [comp].compname in(" & P_group & ") " & c_ndate
                        smpt = smpt & " union select TRANSFEROUTdetail.[type],TRANSFEROUTdetail.invno,TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchno,TRANSFEROUTdetail.quantity,TRANSFEROUTdetail.freequantity,TRANSFEROUTdetail.rate,TRANSFEROUTdetail.amount,TRANSFEROUTdetail.discountper,TRANSFEROUTdetail.taxper,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.mrp,TRANSFEROUTdetail.expdate,TRANSFEROUT.invdate,product.pname,product.rack,comp.compname AS groupname from (((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)  LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno) LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno WHERE TRANSFEROUT.pcode IN(" & spcode1 & ") AND product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in(" & P_group & ") " & c_ndate
                        If includeCdt = 1 Then
                            smpt = smpt & " UNION select  'CDT-' AS [type],creditdetail.creditno as invno,creditdetail.pno1,creditdetail.batchno,creditdetail.quantity,creditdetail.quantityfree as freequantity,creditdetail.rate1 as rate,creditdetail.amount,creditdetail.discountper,creditdetail.taxtype as taxper,creditdetail.batchtoprint,creditdetail.mrp,creditdetail.expdate,credit.creditdate as invdate,product.pname,product.rack,comp.compname AS groupname from (((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1) LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno) LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno WHERE credit.pcode IN(" & spcode1 & ") AND product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and [comp].compname in(" & P_group & ") " & c_ndate
                        End If
                    ElseIf qtype = 2 Then
                        smpt = "select saledetail.[type],saledetail.invno,saledetail.pno1,saledetail.batchno,saledetail.quantity,saledetail.freequantity,saledetail.rate,saledetail.amount,saledetail.discountper,saledetail.taxper,saledetail.batchtoprint,saledetail.mrp,saledetail.expdate,SALE.invdate,product.pname,product.rack,comp.compname AS groupname from (((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1)  LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno) LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno WHERE SALE.pcode IN(" & spcode1 & ") AND product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in (" & P_group & ") " & c_ndate
                        If includeCdt = 1 Then
                            smpt = smpt & " UNION select  'CDT-' AS [type],creditdetail.creditno as invno,creditdetail.pno1,creditdetail.batchno,creditdetail.quantity,creditdetail.quantityfree as freequantity,creditdetail.rate1 as rate,creditdetail.amount,creditdetail.discountper,creditdetail.taxtype as taxper,creditdetail.batchtoprint,creditdetail.mrp,creditdetail.expdate,credit.creditdate as invdate,product.pname,product.rack,comp.compname AS groupname from (((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1) LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno) LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno WHERE credit.pcode IN(" & spcode1 & ") AND product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and [comp].compname in(" & P_group & ") " & c_ndate
                        End If
                    ElseIf qtype = 3 Then
                        smpt = "select TRANSFEROUTdetail.[type],TRANSFEROUTdetail.invno,TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchno,TRANSFEROUTdetail.quantity,TRANSFEROUTdetail.freequantity,TRANSFEROUTdetail.rate,TRANSFEROUTdetail.amount,TRANSFEROUTdetail.discountper,TRANSFEROUTdetail.taxper,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.mrp,TRANSFEROUTdetail.expdate,TRANSFEROUT.invdate,product.pname,product.rack,comp.compname AS groupname from (((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1) LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno) LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno WHERE TRANSFEROUT.pcode IN(" & spcode1 & ") AND product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and [comp].compname in(" & P_group & ") " & c_ndate
                        If includeCdt = 1 Then
                            smpt = smpt & " UNION select  'CDT-' AS [type],creditdetail.creditno as invno,creditdetail.pno1,creditdetail.batchno,creditdetail.quantity,creditdetail.quantityfree as freequantity,creditdetail.rate1 as rate,creditdetail.amount,creditdetail.discountper,creditdetail.taxtype as taxper,creditdetail.batchtoprint,creditdetail.mrp,creditdetail.expdate,credit.creditdate as invdate,product.pname,product.rack,comp.compname AS groupname from (((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1) LEFT JOIN prodcompdetail on product.pno1=prodcompdetail.pno) LEFT JOIN [COMP] ON prodcompdetail.compno=[comp].compno WHERE credit.pcode IN(" & spcode1 & ") AND product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and [comp].compname in(" & P_group & ") " & c_ndate
                        End If
                    End If
                Else
                    If qtype = 1 Then
                        smpt = "select saledetail.[type],saledetail.invno,saledetail.pno1,saledetail.batchno,saledetail.quantity,saledetail.freequantity,saledetail.rate,saledetail.amount,saledetail.discountper,saledetail.taxper,saledetail.batchtoprint,saledetail.mrp,saledetail.expdate,SALE.invdate,product.pname,product.rack,product.groupname from ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1)WHERE SALE.pcode IN(" & spcode1 & ") AND product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and product.groupname in(" & P_group & ") " & c_ndate
                        smpt = smpt & " union select TRANSFEROUTdetail.[type],TRANSFEROUTdetail.invno,TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchno,TRANSFEROUTdetail.quantity,TRANSFEROUTdetail.freequantity,TRANSFEROUTdetail.rate,TRANSFEROUTdetail.amount,TRANSFEROUTdetail.discountper,TRANSFEROUTdetail.taxper,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.mrp,TRANSFEROUTdetail.expdate,TRANSFEROUT.invdate,product.pname,product.rack,product.groupname from ((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)WHERE TRANSFEROUT.pcode IN(" & spcode1 & ") AND product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.groupname in(" & P_group & ") " & c_ndate
                        If includeCdt = 1 Then
                            smpt = smpt & " UNION select  'CDT-' AS [type],creditdetail.creditno as invno,creditdetail.pno1,creditdetail.batchno,creditdetail.quantity,creditdetail.quantityfree as freequantity,creditdetail.rate1 as rate,creditdetail.amount, creditdetail.discountper,creditdetail.taxtype as taxper,creditdetail.batchtoprint,creditdetail.mrp,creditdetail.expdate,credit.creditdate as invdate,product.pname,product.rack,product.groupname from ((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1) WHERE credit.pcode IN(" & spcode1 & ") AND product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.groupname in (" & P_group & ") " & c_ndate
                        End If
                    ElseIf qtype = 2 Then
                        smpt = "select saledetail.[type],saledetail.invno,saledetail.pno1,saledetail.batchno,saledetail.quantity,saledetail.freequantity,saledetail.rate,saledetail.amount,saledetail.discountper,saledetail.taxper,saledetail.batchtoprint,saledetail.mrp,saledetail.expdate,SALE.invdate,product.pname,product.rack,product.groupname from ((saledetail LEFT JOIN sale ON sale.invno=saledetail.invno) LEFT JOIN product ON product.pno1=saledetail.pno1) WHERE SALE.pcode IN(" & spcode1 & ") AND product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND SALE.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.groupname in (" & P_group & ") " & c_ndate
                        If includeCdt = 1 Then
                            smpt = smpt & " UNION select  'CDT-' AS [type],creditdetail.creditno as invno,creditdetail.pno1,creditdetail.batchno,creditdetail.quantity,creditdetail.quantityfree as freequantity,creditdetail.rate1 as rate,creditdetail.amount, creditdetail.discountper,creditdetail.taxtype as taxper,creditdetail.batchtoprint,creditdetail.mrp,creditdetail.expdate,credit.creditdate as invdate,product.pname,product.rack,product.groupname from ((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1) WHERE credit.pcode IN(" & spcode1 & ") AND product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.groupname in (" & P_group & ") " & c_ndate
                        End If
                    ElseIf qtype = 3 Then
                        smpt = "select TRANSFEROUTdetail.[type],TRANSFEROUTdetail.invno,TRANSFEROUTdetail.pno1,TRANSFEROUTdetail.batchno,TRANSFEROUTdetail.quantity,TRANSFEROUTdetail.freequantity,TRANSFEROUTdetail.rate,TRANSFEROUTdetail.amount,TRANSFEROUTdetail.discountper,TRANSFEROUTdetail.taxper,TRANSFEROUTdetail.batchtoprint,TRANSFEROUTdetail.mrp,TRANSFEROUTdetail.expdate,TRANSFEROUT.invdate,product.pname,product.rack,product.groupname from ((TRANSFEROUTdetail LEFT JOIN TRANSFEROUT ON TRANSFEROUT.invno=TRANSFEROUTdetail.invno) LEFT JOIN product ON product.pno1=TRANSFEROUTdetail.pno1)WHERE TRANSFEROUT.pcode IN(" & spcode1 & ") AND product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND TRANSFEROUT.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.groupname in(" & P_group & ") " & c_ndate
                        If includeCdt = 1 Then
                            smpt = smpt & " UNION select  'CDT-' AS [type],creditdetail.creditno as invno,creditdetail.pno1,creditdetail.batchno,creditdetail.quantity,creditdetail.quantityfree as freequantity,creditdetail.rate1 as rate,creditdetail.amount, creditdetail.discountper,creditdetail.taxtype as taxper,creditdetail.batchtoprint,creditdetail.mrp,creditdetail.expdate,credit.creditdate as invdate,product.pname,product.rack,product.groupname from ((creditdetail LEFT JOIN credit ON credit.creditno=creditdetail.creditno) LEFT JOIN product ON product.pno1=creditdetail.pno1) WHERE credit.pcode IN(" & spcode1 & ") AND product.company IN(" & P_Comp & ") AND product.pno1 IN(" & P_TPROD1 & ") AND credit.creditdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# and product.groupname in (" & P_group & ") " & c_ndate
                        End If
                    End If
                End If
                If W_OPEN = 1 Then
                    smpt = smpt & " UNION select 'OPE-' AS TYPE, NO1 AS INVNO, 0 AS PNO1,'' AS BATCHNO,0 AS QUANTITY,0 AS FREEQUANTITY,'' as RATE,openingbalance.dramount AS AMOUNT,0 AS DISCOUNTPER,'' AS TAXPER,'' AS BATCHTOPRINT,0 AS MRP,'' AS EXPDATE,openingbalance.[date] AS INVDATE,'' as pname,'' as rack,'' as groupname FROM openingbalance WHERE ucase(openingbalance.type)='DISTRIBUTION' AND openingbalance.pcode IN(" & spcode1 & ") order by invdate"
                End If
                mainrset = Nothing
                mainrset = New Recordset
                mainrset.Open(smpt, mainconstring, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
                If Not mainrset.EOF Then
                    mainrset.MoveFirst()
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 2
                    counter = counter + 2
                    myform.MSHFlexGrid1.Row = counter
                    myform.MSHFlexGrid1.Col = 2
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow

                    If Len(LTrim(RTrim("" & mainrset2.Fields("city").Value))) > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 2, mainrset2.Fields("Pname").Value + ", " + mainrset2.Fields("city").Value)
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 2, mainrset2.Fields("Pname").Value)
                    End If
                    If Show_Vat = 1 Then
                        myform.MSHFlexGrid1.Col = 3
                        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                        myform.MSHFlexGrid1.Col = 4
                        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 3, "GST No-" & mainrset2.Fields("bstno").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 4, "DL No " & mainrset2.Fields("dlno").Value & IIf(Not IsDBNull(mainrset2.Fields("dlno2").Value), "-" & mainrset2.Fields("dlno2").Value, ""))
                    End If
                End If

                mtrate = 0
                Do While Not mainrset.EOF
                    If JK_ReSetProgressbar("Party Product By Invoice Report ", "Preparing...", 0, 0, "", -1) = True Then
                        mainconstring.Close()
                        Exit Sub
                    End If

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    counter = counter + 1

                    If mainrset.Fields("type").Value = "SALE" Then
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 0, p_RType + "-" + LTrim(RTrim(mainrset.Fields("invno").Value)))
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 1, Format(mainrset.Fields("invdate").Value, "dd/MM/yy"))
                    ElseIf mainrset.Fields("type").Value = "TOUT" Then
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 0, p_Type + "-" + LTrim(RTrim(mainrset.Fields("invno").Value)))
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 1, Format(mainrset.Fields("invdate").Value, "dd/MM/yy"))
                    ElseIf mainrset.Fields("type").Value = "OPE-" Then
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 0, "OPE-" + LTrim(RTrim(mainrset.Fields("invno").Value)))
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 1, Format(mainrset.Fields("invdate").Value, "dd/MM/yy"))
                    ElseIf mainrset.Fields("type").Value = "CDT-" Then
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 0, "CDT-" + LTrim(RTrim(mainrset.Fields("invno").Value)))
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 1, Format(mainrset.Fields("invdate").Value, "dd/MM/yy"))
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 0, p_RType + "-" + LTrim(RTrim(mainrset.Fields("invno").Value)))
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 1, Format(mainrset.Fields("invdate").Value, "dd/MM/yy"))
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(counter, 2, mainrset.Fields("pname").Value)
                    Dim bathnoo As String
                    bathnoo = "" + mainrset.Fields("batchno").Value
                    If Len(LTrim(RTrim(mainrset.Fields("batchtoprint").Value))) > 0 Then
                        bathnoo = bathnoo + " [" + mainrset.Fields("batchtoprint").Value + "]"
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(counter, 3, bathnoo)
                    myform.MSHFlexGrid1.set_TextMatrix(counter, 4, mainrset.Fields("quantity").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(counter, 5, mainrset.Fields("freequantity").Value)
                    myform.MSHFlexGrid1.set_TextMatrix(counter, 6, Format(Val(mainrset.Fields("rate").Value), "#######0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(counter, 7, Format(Val(mainrset.Fields("amount").Value), "########0.00"))
                    If mainrset.Fields("type").Value = "CDT-" Then
                        tRate = tRate + mainrset.Fields("amount").Value
                        tAMT = tAMT + mainrset.Fields("amount").Value
                    Else
                        mtrate = mtrate + mainrset.Fields("amount").Value
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(counter, 8, Format(mainrset.Fields("Discountper").Value, "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(counter, 9, mainrset.Fields("taxper").Value)

                    myform.MSHFlexGrid1.set_TextMatrix(counter, 10, Format(mainrset.Fields("MRP").Value, "########0.00"))

                    smpt = "select stock.expdate from stock where stock.batchno='" & Replace("" & mainrset.Fields("batchno").Value, "'", "''") & "' and stock.pno1 =" & mainrset.Fields("pno1").Value & ""
                    mainrset1 = Nothing
                    mainrset1 = New Recordset
                    mainrset1.Open(smpt, mainconstring, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                    If mainrset1.RecordCount > 0 Then
                        If Not IsDBNull(mainrset1.Fields("EXPdate").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(counter, 11, Format(mainrset1.Fields("EXPdate").Value, "MM/yyyy"))
                        End If
                    End If
                    myform.MSHFlexGrid1.set_TextMatrix(counter, 12, mainrset.Fields("groupname").Value)

                    If Not IsNothing(mainrset1) Then
                        If mainrset1.State = 1 Then
                            mainrset1.Close()
                        End If
                        mainrset1 = Nothing
                    End If
                    If c_omp = 0 Then
                        Dim ssdc As String
                        ssdc = ""
                        If IsDBNull(mainrset.Fields("rack").Value) Then
                            ssdc = ""
                        Else
                            ssdc = mainrset.Fields("rack").Value

                        End If

                        myform.MSHFlexGrid1.set_TextMatrix(counter, 13, ssdc)

                        smpt = "SELECT last(purchase.sdate) as pdate FROM (purchase LEFT JOIN purchasedetail ON purchasedetail.sno=purchase.sno) where purchasedetail.pno1 in(" & mainrset.Fields("pno1").Value & ") and purchasedetail.batchno in('" & Replace("" & mainrset.Fields("batchno").Value, "'", "''") & "') union SELECT last(transferin.sdate) as pdate FROM (transferin LEFT JOIN transferindetail ON transferindetail.sno=transferin.sno) where transferindetail.pno1 in(" & mainrset.Fields("pno1").Value & ") and transferindetail.batchno in('" & Replace("" & mainrset.Fields("batchno").Value, "'", "''") & "')"
                        smpt = "select last(pdate) as pdate1 from (" & smpt & ")"
                        mainrset1 = Nothing
                        mainrset1 = New Recordset
                        mainrset1.Open(smpt, mainconstring, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                        If mainrset1.RecordCount > 0 Then
                            If Not IsDBNull(mainrset1.Fields("pdate1").Value) Then
                                myform.MSHFlexGrid1.set_TextMatrix(counter, 14, Format(mainrset1.Fields("pdate1").Value, "dd/MM/yy"))
                            End If
                        End If
                        If Not IsNothing(mainrset1) Then
                            If mainrset1.State = 1 Then
                                mainrset1.Close()
                            End If
                            mainrset1 = Nothing
                        End If

                    End If
                    creditsale_amt1 = creditsale_amt1 + 1
                    mainrset.MoveNext()
                Loop

                If creditsale_amt1 > 0 Then

                    counter = counter + 1
                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    myform.MSHFlexGrid1.Row = counter
                    myform.MSHFlexGrid1.Col = 2
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(counter, 2, " SALE TOTAL")
                    myform.MSHFlexGrid1.Row = counter
                    myform.MSHFlexGrid1.Col = 7
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(counter, 7, Format(mtrate, "########0.00"))
                    subtotal_amt = subtotal_amt + mtrate
                    If includeCdt = 1 Then
                        counter = counter + 1
                        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                        myform.MSHFlexGrid1.Row = counter
                        myform.MSHFlexGrid1.Col = 2
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 2, "Return Total")
                        myform.MSHFlexGrid1.Row = counter
                        myform.MSHFlexGrid1.Col = 7
                        myform.MSHFlexGrid1.CellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(counter, 7, Format(tRate, "########0.00"))
                    End If
                    grandtotal_amt = grandtotal_amt + Val(creditsale_amt1)
                    mtrate = 0
                    tRate = 0

                End If
                creditsale_amt1 = 0

                If Not IsNothing(mainrset) Then
                    If mainrset.State = 1 Then
                        mainrset.Close()
                    End If
                    mainrset = Nothing
                End If

                mainrset2.MoveNext()
            Loop
            counter = counter + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1

            counter = counter + 1
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            myform.MSHFlexGrid1.Row = counter
            myform.MSHFlexGrid1.Col = 2
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(counter, 2, "SALE GRAND TOTAL")
            myform.MSHFlexGrid1.Row = counter
            myform.MSHFlexGrid1.Col = 7
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.CellBackColor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(counter, 7, Format(subtotal_amt, "########0.00"))
            subtotal_amt = subtotal_amt + mtrate
            If includeCdt = 1 Then
                counter = counter + 1
                myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                myform.MSHFlexGrid1.Row = counter
                myform.MSHFlexGrid1.Col = 2
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(counter, 2, "Return Totals")
                myform.MSHFlexGrid1.Row = counter
                myform.MSHFlexGrid1.Col = 7
                myform.MSHFlexGrid1.CellFontBold = True
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(counter, 7, Format(tAMT, "########0.00"))
            End If
            If Not IsNothing(mainrset2) Then
                If mainrset2.State = 1 Then
                    mainrset2.Close()
                End If
                mainrset2 = Nothing
            End If
        End If
        mainconstring.Close()
        Call JK_CloseProgressbar()
    End Sub
#End Region
End Class
