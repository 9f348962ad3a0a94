Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Module RG_PrintFunction
    Sub RG_PrepareTaxCalProductWise(ByVal InvNo, Optional ByVal Form_no = 0, Optional ByVal reverse_Chg = 0, Optional ByVal inv_tp = "")
        On Error Resume Next
        Dim Cn As New ADODB.Connection, ctaxable As Double
        Cn.Open(ADOStrcnn)
        Dim Txbl_Add As Double, TaxOnSchemeAmt As Double, Itaxamt As Double, ITaxOnAmt As Double, babdis As Double, ctax As Double
        Dim wheretrade As Double, isd As Double, Addless As Double
        Dim Discount As Double, pno As String, taxamount As Double, Disper As Double, DisPercent As Double
        Dim dis3 As Double, Tblpusale As Double, TTaxP As String, CreditAccount As String
        Dim orgmrp As Double, mrp As Double, reverseform As String, Rs As New ADODB.Recordset
        TaxOnSchemeAmt = 0
        Tblpusale = 0
        Itaxamt = 0
        ITaxOnAmt = 0
        Dim sno As String
        Dim freeqty As Double
        Dim rate As Double, qty As Double, costrate As Double, batchno As String
        Dim cessamt As Double, amount As Double
        Dim p_gst As String
        Dim p_sgst As String
        Dim p_igst As String
        Dim p_cess As String
        Dim p_percess As String
        Dim p_gsttype As String
        Dim p_gstamt As Double
        p_gst = ""
        p_sgst = ""
        p_igst = ""
        p_cess = ""
        p_percess = ""
        Cn.Execute("delete from temp4")
        Dim Rs3 As New ADODB.Recordset
        If Form_no = 0 Then
            Rs3.Open("select * from saledetail where invno IN (" & InvNo & ")", Cn, 3, -1)
        ElseIf Form_no = 1 Then
            Rs3.Open("select * from transferoutdetail where invno IN (" & InvNo & ")", Cn, 3, -1)
        ElseIf Form_no = 2 Then
            If reverse_Chg = 1 Then
                reverseform = "select sno as invno,batchno,pno1,total as amount,discountamount as discount,taxplan as taxper, quantity, freequantity,purchaserate as rate, discountper,0 as disfornet ,0 as  discountrs, 0 as orgmrp,mrp, ProductPos as RecPos from purrevchargedetail where sno in (" & InvNo & ") " & inv_tp
            ElseIf reverse_Chg = 2 Then
                reverseform = "select sno as invno,batchno,pno1,total as amount,discountamount as discount,taxplan as taxper, quantity, freequantity,purchaserate as rate, discountper,0 as disfornet ,0 as  discountrs, 0 as orgmrp,mrp, ProductPos as RecPos from voucherrevchargedetail where sno in (" & InvNo & ") " & inv_tp
            Else
                reverseform = "select sno as invno,batchno,pno1,total as amount,discountamount as discount,taxper,qtybilled as quantity,qtyfree as freequantity,purchaserate as rate, discountper,0 as disfornet ,0 as  discountrs, orgmrp,mrp,AutoInc as RecPos from purchasedetail where sno in (" & InvNo & ") "
            End If
            Rs3.Open(reverseform, Cn, 3, -1)
        ElseIf Form_no = 3 Then
            reverseform = "select sno as invno,batchno,pno1,total as amount,discountamount as discount,taxper,qtybilled as quantity,qtyfree as freequantity,purchaserate as rate, discountper,0 as disfornet ,0 as  discountrs, orgmrp,mrp,AutoInc as RecPos from transferindetail where sno in (" & InvNo & ") "
            Rs3.Open(reverseform, Cn, 3, -1)
        ElseIf Form_no = 4 Then
            reverseform = "select creditno as invno,batchno,pno1, amount,discount,taxtype as taxper, quantity,quantityfree as  freequantity,rate1 as rate, discountper,0 as disfornet ,0 as  discountrs, orgmrp,mrp,AutoInc as RecPos from creditdetail where creditno in (" & InvNo & ") "
            Rs3.Open(reverseform, Cn, 3, -1)
        ElseIf Form_no = 5 Then
            reverseform = "select creditno as invno,batchno,pno1, amount,discount,taxtype as taxper, quantity,quantityfree as  freequantity,rate1 as rate, discountper,0 as disfornet ,0 as  discountrs, orgmrp,mrp,AutoInc as RecPos from Debitdetail where creditno in (" & InvNo & ") "
            Rs3.Open(reverseform, Cn, 3, -1)
        ElseIf Form_no = 6 Or Form_no = 7 Or Form_no = 777 Then
            If Form_no = 6 Then
                reverseform = "SELECT party.pname, advancetax.TaxPercent, advancetax.OnAmount, advancetax.TaxAmount, taxplanstructure.StructureName, product.pname AS product, product.pno1,product.prodpack as hsn, taxplanstructure.GSTTYPE,[money].mno,StateMaster.StateName FROM (([money] LEFT JOIN ((advancetax LEFT JOIN party ON advancetax.AccountNo = party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo) ON [money].mno = advancetax.mno) LEFT JOIN product ON [money].ProductCode = product.pno1 ) LEFT JOIN StateMaster ON [money].StateOfSupply = StateMaster.StateCode WHERE [money].mno in (" & InvNo & ") AND advancetax.invtype='MRT' order by [money].autoinc"
            End If
            If Form_no = 7 Then
                reverseform = "SELECT party.pname, advancetax.TaxPercent, advancetax.OnAmount, advancetax.TaxAmount, taxplanstructure.StructureName, product.pname AS product, product.pno1,product.prodpack as hsn, taxplanstructure.GSTTYPE,[voucher].mno,StateMaster.StateName FROM (([voucher] LEFT JOIN ((advancetax LEFT JOIN party ON advancetax.AccountNo = party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo) ON [voucher].mno = advancetax.mno) LEFT JOIN product ON voucher.ProductCode = product.pno1 ) LEFT JOIN StateMaster ON voucher.StateOfSupply = StateMaster.StateCode WHERE [voucher].mno in (" & InvNo & ") AND advancetax.invtype='VHR' order by [voucher].autoinc"
            End If
            If Form_no = 777 Then
                reverseform = "SELECT party.pname, advancetax.TaxPercent, advancetax.OnAmount, advancetax.TaxAmount, taxplanstructure.StructureName, product.pname AS product, product.pno1,product.prodpack as hsn, taxplanstructure.GSTTYPE,[Mjournal].mno,StateMaster.StateName FROM (([Mjournal] LEFT JOIN ((advancetax LEFT JOIN party ON advancetax.AccountNo = party.pcode) LEFT JOIN taxplanstructure ON party.pcode = taxplanstructure.AccountNo) ON [Mjournal].mno = advancetax.mno) LEFT JOIN product ON Mjournal.ProductCode = product.pno1 ) LEFT JOIN StateMaster ON Mjournal.StateOfSupply = StateMaster.StateCode WHERE [Mjournal].mno in (" & InvNo & ") AND advancetax.invtype='MJRL' order by [Mjournal].autoinc"
            End If
            Rs3.Open(reverseform, Cn, 3, -1)
            Dim jklll As Double, TaxableAmt As Double, taxOnAmount As Double, ProductName As String, mno As String, ss As String, VatTaxNo As String
            Dim HSNNO As String, StructureName As String, StateName As String
            jklll = 0
            TaxableAmt = 0
            taxOnAmount = 0
            HSNNO = ""
            Do While Rs3.EOF = False
                VatTaxNo = Rs3.Fields("mno").Value
                If VatTaxNo <> ss Then
                    If jklll > 0 Then
                        Cn.Execute("insert into temp4(InvNo,string1,string2,string3,string4,string5,double1,double2,string6) values('" & Replace(mno, "'", "''") & "','" & Replace(p_gst, "'", "''") & "','" & Replace(p_sgst, "'", "''") & "','" & Replace(p_igst, "'", "''") & "','" & Replace(ProductName, "'", "''") & "','" & Replace(StateName, "'", "''") & "'," & TaxableAmt & "," & StructureName & ",'" & Replace(HSNNO, "'", "''") & "')")
                        p_gst = ""
                        p_sgst = ""
                        p_igst = ""
                    End If
                End If
                TaxableAmt = Rs3.Fields("OnAmount").Value
                taxOnAmount = Rs3.Fields("TaxAmount").Value
                ProductName = Rs3.Fields("product").Value
                mno = Rs3.Fields("mno").Value
                StateName = Rs3.Fields("StateName").Value
                StructureName = Rs3.Fields("pno1").Value
                HSNNO = Rs3.Fields("hsn").Value
                If Rs3.Fields("GSTTYPE").Value = 0 Then
                    p_gst = CStr(TaxableAmt) & "|PMS|" & CStr(taxOnAmount) & "|PMS|" & Rs3.Fields("TaxPercent").Value & "|PMS|" & Rs3.Fields("pname").Value & "|PMS|" & Rs3.Fields("StructureName").Value
                ElseIf Rs3.Fields("GSTTYPE").Value = 1 Then
                    p_sgst = CStr(TaxableAmt) & "|PMS|" & CStr(taxOnAmount) & "|PMS|" & Rs3.Fields("TaxPercent").Value & "|PMS|" & Rs3.Fields("pname").Value & "|PMS|" & Rs3.Fields("StructureName").Value
                ElseIf Rs3.Fields("GSTTYPE").Value = 2 Then
                    p_igst = CStr(TaxableAmt) & "|PMS|" & CStr(taxOnAmount) & "|PMS|" & Rs3.Fields("TaxPercent").Value & "|PMS|" & Rs3.Fields("pname").Value & "|PMS|" & Rs3.Fields("StructureName").Value
                End If
                jklll = jklll + 1
                ss = Rs3.Fields("mno").Value
                Rs3.MoveNext()
            Loop
            If jklll > 0 Then
                Cn.Execute("insert into temp4(InvNo,string1,string2,string3,string4,string5,double1,double2,string6) values('" & Replace(mno, "'", "''") & "','" & Replace(p_gst, "'", "''") & "','" & Replace(p_sgst, "'", "''") & "','" & Replace(p_igst, "'", "''") & "','" & Replace(ProductName, "'", "''") & "','" & Replace(StateName, "'", "''") & "'," & TaxableAmt & "," & StructureName & ",'" & Replace(HSNNO, "'", "''") & "')")
            End If
            Cn.Close()
            Exit Sub
        ElseIf Form_no = 8 Then
            reverseform = "select invno,batchno,pno1,amount,discount,taxper, quantity,freequantity,rate, discountper,0 as disfornet ,0 as  discountrs, orgmrp,mrp,RecPos from packdetail where invno in (" & InvNo & ") "
            Rs3.Open(reverseform, Cn, 3, -1)
        ElseIf Form_no = 9 Then
            reverseform = "select sno as invno,batchno,pno1,total as amount,discountamount as discount,taxper,qtybilled as quantity,qtyfree as freequantity,purchaserate as rate, discountper,0 as disfornet ,0 as  discountrs, orgmrp,mrp,AutoInc as RecPos from challandetail where sno in (" & InvNo & ") "
            Rs3.Open(reverseform, Cn, 3, -1)
        End If
        Addless = 0
        Do While Rs3.EOF = False
            p_gst = ""
            p_sgst = ""
            p_igst = ""
            p_cess = ""
            p_percess = ""
            p_gstamt = 0
            amount = 0
            p_gsttype = ""
            Itaxamt = 0
            ITaxOnAmt = 0
            TaxOnSchemeAmt = 0
            amount = Rs3.Fields("amount").Value
            Disper = Rs3.Fields("discount").Value
            babdis = 0
            TTaxP = Rs3.Fields("taxper").Value
            qty = Rs3.Fields("quantity").Value
            freeqty = Rs3.Fields("freequantity").Value
            rate = Rs3.Fields("rate").Value
            DisPercent = Rs3.Fields("discountper").Value
            dis3 = Rs3.Fields("disfornet").Value + Rs3.Fields("discountrs").Value
            orgmrp = 0
            orgmrp = Rs3.Fields("orgmrp").Value
            mrp = Rs3.Fields("mrp").Value
            If orgmrp <> 0 Then
                mrp = orgmrp
            Else
                mrp = Rs3.Fields("mrp").Value
            End If
            If Rs.State = 1 Then Rs.Close()
            Rs.Open("select taxplan.*,taxplanstructure.GSTTYPE from taxplan left join taxplanstructure on taxplan.account=taxplanstructure.AccountNo where taxname ='" & Replace(TTaxP, "'", "''") & "' order by orderby", Cn, 3, -1)
            If Rs.RecordCount <= 0 Then
                Rs3.MoveNext()
                Continue Do
            End If
            If Rs.RecordCount > 0 Then Rs.MoveFirst()
            Do While Rs.EOF = False
                Dim Tsur As Double, applyon As Double, coston As Double, onfree As Double, Calculateon As Double, lessonamt As Double, Tot As Double
                Dim TTaxPL As Double
                Tsur = Rs.Fields("taxsur").Value
                applyon = Rs.Fields("afterbefore").Value
                coston = Rs.Fields("taxonrate").Value
                onfree = Rs.Fields("taxonfree").Value
                Calculateon = Rs.Fields("calculateon").Value
                lessonamt = Rs.Fields("LessPerOnAmt").Value
                If coston = 1 Then
                    If onfree = 0 Then
                        Tot = rate * qty
                        costrate = rate * qty
                    Else
                        Tot = rate * (qty + freeqty)
                        costrate = rate * (qty + freeqty)
                    End If
                    If Discount > 0 Then
                        Disper = Discount
                    Else
                        Disper = Format(((costrate * DisPercent) / 100), "#########0.00")
                    End If
                    If dis3 > 0 Then Disper = Disper + dis3
                ElseIf coston = 2 Then
                    If onfree = 0 Then
                        Tot = mrp * qty
                    Else
                        Tot = mrp * (qty + freeqty)
                    End If
                    Disper = 0
                ElseIf coston = 3 Then
                    If onfree = 0 Then
                        Tot = (((100 / (100 + Val(Rs.Fields("percent").Value)))) * mrp * qty)
                    Else
                        Tot = (((100 / (100 + Val(Rs.Fields("percent").Value)))) * mrp * (qty + freeqty))
                    End If
                    Disper = 0
                End If
                If Calculateon = 2 Then
                    Tot = Tot
                ElseIf Calculateon = 3 And Tsur = 1 Then
                    Tot = Tot + ITaxOnAmt
                ElseIf Calculateon = 3 And Tsur = 2 Then
                    Tot = ITaxOnAmt
                Else
                    Tot = Tot + Itaxamt
                End If
                If lessonamt <> 0 Then
                    Tot = Tot - Tot * lessonamt / 100
                End If
                If coston = 1 Then
                    If ctaxable <> 0 Then Tot = Tot + (ctaxable * qty)
                End If
                If less > 0 Then
                    Disper = Disper - Disper * less / 100
                End If
                Dim t As Double, Sword As Double
                Sword = 0
                ctax = 0
                t = Tot
                TTaxPL = t
                If Val(Rs.Fields("percent").Value) >= 0 Then
                    If Rs.Fields("taxsur").Value = 2 Then
                        If Calculateon = 2 Then
                            TTaxPL = TaxOnSchemeAmt
                        ElseIf Calculateon = 3 Then
                            TTaxPL = ITaxOnAmt
                        Else
                            TTaxPL = babdis
                        End If
                    End If
                    If Rs.Fields("afterbefore").Value = 1 Then
                        Addless = TTaxPL - Disper
                    Else
                        Addless = TTaxPL
                    End If
                    If Rs.Fields("afterbefore").Value = 1 Then
                        If Rs.Fields("taxsur").Value = 3 Then
                            Sword = (babdis - Sword) + ((TTaxPL - Disper) * Rs.Fields("percent").Value) / 100
                            wheretrade = wheretrade + (((TTaxPL - Disper) * Rs.Fields("percent").Value) / 100)
                            t = t - (((TTaxPL - Disper) * Rs.Fields("percent").Value) / 100)
                        Else
                            babdis = (babdis - Sword) + ((TTaxPL - Disper) * Rs.Fields("percent").Value) / 100
                            Itaxamt = Itaxamt + (((TTaxPL - Disper) * Rs.Fields("percent").Value) / 100)
                            ctax = ((TTaxPL - Disper) * Rs.Fields("percent").Value) / 100
                            t = t + (((TTaxPL - Disper) * Rs.Fields("percent").Value) / 100)
                        End If
                    Else
                        If Rs.Fields("taxsur").Value = 3 Then
                            Sword = (babdis - Sword) + ((TTaxPL - Disper) * Rs.Fields("percent").Value) / 100
                            wheretrade = wheretrade + (((TTaxPL - Disper) * Rs.Fields("percent").Value) / 100)
                            t = t - (((TTaxPL - Disper) * Rs.Fields("percent").Value) / 100)
                        Else
                            babdis = (babdis - Sword) + (TTaxPL * Rs.Fields("percent").Value) / 100
                            Itaxamt = Itaxamt + ((TTaxPL * Rs.Fields("percent").Value) / 100)
                            ctax = ((TTaxPL * Rs.Fields("percent").Value) / 100)
                            t = t + ((TTaxPL * Rs.Fields("percent").Value) / 100)
                        End If
                    End If
                    isd = 0
                    cessamt = 0
                    isd = IIf(IsDBNull(Rs.Fields("TAXINQTY").Value), 0, Val(Rs.Fields("TAXINQTY").Value))
                    If isd > 0 Then
                        ctax = (qty * Val(Rs.Fields("TAXINQTY").Value))
                        cessamt = ctax
                    End If
                    If TaxOnSchemeAmt = 0 Then TaxOnSchemeAmt = Itaxamt
                    If Calculateon <> 3 Then ITaxOnAmt = Itaxamt
                    If Rs.Fields("taxsur").Value = 1 Then
                        TTaxPL = t
                    ElseIf Rs.Fields("taxsur").Value = 3 Then
                        TTaxPL = t
                    End If
                    If Rs.Fields("account").Value = CreditAccount Then Tblpusale = Tblpusale + ctax
                End If
                Txbl_Add = 0
                If IsDBNull(Addless) = True Then
                    Txbl_Add = Format(TTaxPL, "########0.00")
                Else
                    Txbl_Add = Format(Addless, "########0.00")
                End If
                taxamount = 0
                taxamount = Format(ctax, "#######0.00")
                If Rs.Fields("GSTTYPE").Value = 0 Then
                    p_gst = CStr(Txbl_Add) & "|PMS|" & CStr(taxamount) & "|PMS|" & Rs.Fields("percent").Value
                ElseIf Rs.Fields("GSTTYPE").Value = 1 Then
                    p_sgst = CStr(Txbl_Add) & "|PMS|" & CStr(taxamount) & "|PMS|" & Rs.Fields("percent").Value
                ElseIf Rs.Fields("GSTTYPE").Value = 2 Then
                    p_igst = CStr(Txbl_Add) & "|PMS|" & CStr(taxamount) & "|PMS|" & Rs.Fields("percent").Value
                ElseIf Rs.Fields("GSTTYPE").Value = 4 And cessamt = 0 Then
                    p_cess = CStr(Txbl_Add) & "|PMS|" & CStr(taxamount) & "|PMS|" & Rs.Fields("percent").Value
                ElseIf Rs.Fields("GSTTYPE").Value = 4 And cessamt > 0 Then
                    p_percess = CStr(Txbl_Add) & "|PMS|" & CStr(taxamount) & "|PMS|" & Rs.Fields("TAXINQTY").Value
                End If
                Rs.MoveNext()
            Loop
            pno = Rs3.Fields("pno1").Value
            batchno = Rs3.Fields("batchno").Value
            sno = Rs3.Fields("invno").Value
            Cn.Execute("insert into temp4(InvNo,string1,string2,string3,string4,double1,double2,double3,string5,string6) values('" & Replace(sno, "'", "''") & "','" & Replace(p_gst, "'", "''") & "','" & Replace(p_sgst, "'", "''") & "','" & Replace(p_igst, "'", "''") & "','" & Replace(batchno, "'", "''") & "'," & Txbl_Add & "," & pno & "," & Rs3.Fields("recpos").Value & ",'" & Replace(p_cess, "'", "''") & "','" & Replace(p_percess, "'", "''") & "')")
            Rs3.MoveNext()
        Loop
        Cn.Close()
    End Sub

    Public Function RG_Voucher_RCM(P_Invno As String, P_RptName As String)
        On Error GoTo ErrHandler
        Dim Cn As ADODB.Connection, Rs() As ADODB.Recordset
        Dim RsJVMaster As ADODB.Recordset, RsJVDetail As ADODB.Recordset
        Dim RsProduct As ADODB.Recordset
        Dim ViewPara As String
        Dim rptPath As String, RptFormulas() As String, Frm As Sk_FrmReportJK
        Dim Rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, i As Integer
        Dim Ary1() As String, ReportIndex As Integer
        Dim PcopyNo As String, StrInv As String
        PcopyNo = "'" & "1" & "'"
        Cn = New ADODB.Connection
        Cn.Open(ADOStrcnn)
        RsJVDetail = New ADODB.Recordset
        RsJVMaster = New ADODB.Recordset
        RsProduct = New ADODB.Recordset
        Ary1 = Split(P_Invno, ",")
        For i = LBound(Ary1) To UBound(Ary1)
            If StrInv = "" Then
                StrInv = "'" & Replace(Ary1(i), "'", "''") & "'"
            Else
                StrInv = StrInv & "," & "'" & Replace(Ary1(i), "'", "''") & "'"
            End If
        Next
        P_Invno = StrInv
        RG_PrepareTaxCalProductWise(P_Invno, 2, 2, " AND UCASE(voucherrevchargedetail.invtype)='VHR' ")
        Dim viewstr1 As String, viewstr2 As String, viewstr3 As String, viewstr4 As String, viewstr5 As String, viewstr6 As String, viewstr7 As String, viewstr8 As String
        Dim viewstr9 As String
        viewstr1 = "Select * From Voucher Where Ltrim(Rtrim(Mno)) IN (" & LTrim(RTrim(P_Invno)) + ")"
        viewstr2 = "Select * From Voucherdetail Where Ltrim(Rtrim(Mno)) IN (" & LTrim(RTrim(P_Invno)) + ") AND UCASE(acctype)='DR'"
        viewstr3 = "Select * From District"
        viewstr4 = "Select * From Party"
        viewstr5 = "Select * From Company"
        viewstr6 = "Select * From Pcopymaster Where Val(Pcopyno) In (" & PcopyNo & ")"
        viewstr7 = "Select voucherrevchargedetail.*,temp4.* From voucherrevchargedetail LEFT JOIN temp4 ON (voucherrevchargedetail.sno = temp4.InvNo) AND (voucherrevchargedetail.pno1 = temp4.double2) AND (voucherrevchargedetail.batchno = temp4.string4) and (voucherrevchargedetail.ProductPos = temp4.double3) where sno in (" & P_Invno & ") AND UCASE(voucherrevchargedetail.invtype)='VHR'"
        viewstr8 = "Select * From ProductServe"
        viewstr9 = "Select * From Product"
        ViewPara = viewstr1 + "::" + viewstr2 + "::" + viewstr3 + "::" + viewstr4 + "::" + viewstr5 + "::" + viewstr6 + "::" + viewstr7 + "::" + viewstr8 + "::" + viewstr9
        RptFormulas = Split(ViewPara, "::")
        ReportIndex = UBound(RptFormulas)
        ReDim Rs(ReportIndex)
        For i = LBound(RptFormulas) To UBound(RptFormulas)
            Rs(i) = New ADODB.Recordset
            Rs(i).Open(RptFormulas(i), Cn, 3, -1)
        Next i
        rptPath = WArea & "\" & P_RptName
        Rpt = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Rpt.FileName = rptPath
        For i = 0 To Rpt.Database.Tables.Count - 1
            Rpt.Database.Tables(i).SetDataSource(Rs(i))
        Next i
        Rpt.VerifyDatabase()
        Rpt.Refresh()
        Frm = New Sk_FrmReportJK
        With Frm
            .CrystalReportViewer1.ReportSource = Rpt
            .CrystalReportViewer1.Zoom(75)
            .ShowDialog()
        End With
CleanUp:
        On Error Resume Next
        If Not Rs Is Nothing Then
            For i = 0 To UBound(Rs)
                If Not Rs(i) Is Nothing Then
                    If Rs(i).State = 1 Then Rs(i).Close()
                End If
            Next i
        End If
        If Not Rpt Is Nothing Then
            Rpt.Close()
            Rpt.Dispose()
        End If
        If Not Cn Is Nothing Then
            If Cn.State = 1 Then Cn.Close()
        End If
        Exit Function
ErrHandler:
        MsgBox(Err.Description)
        Resume CleanUp
    End Function
End Module
