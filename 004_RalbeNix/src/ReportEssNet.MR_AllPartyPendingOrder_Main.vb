Partial Public Class ReportEssNet
    Function MR_AllPartyPendingOrder_Main(ByVal myform As Object, ByVal constring As String _
            , ByVal UseReportDateUniv As Boolean _
            , ByVal cddt1 As Date, ByVal cddt2 As Date _
            , ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String) As Object
        ' Any runtime error is skipped and the next statement runs, so every later step still runs
        ' after a failed one, including the database open.
        On Error Resume Next
        Dim TmpValue
        Dim ServerConnection As New clsPmsErrorLog
        Dim db As New ADODB.Connection

        Dim hh As Object
        db.Open(constring)


        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2

        Dim currdate As Date

        If UseReportDateUniv = False Then
            Dim rscmp As New ADODB.Recordset
            rscmp = Nothing
            rscmp = New ADODB.Recordset
            Dim sql1 As String
            Dim count As Single
            Dim newfld As ADODB.Field
            sql1 = "SELECT yearfrom, yearto,prefix From company"
            rscmp.Open(sql1, db, 3, -1)
            ' An unset Date reads as midnight, "12:00:00 AM", so a missing or midnight bound makes
            ' both bounds fall back to the company year range.
            If (Not IsDate(cdt1)) Or (cdt1 = "12:00:00 AM") Or (Not IsDate(cdt2)) Or (cdt2 = "12:00:00 AM") Then
                cdt1 = rscmp.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rscmp.Fields("yearto").Value
                cdt1.AddDays(1)
                currdate = rscmp.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            If IsNothing(rscmp) = False Then
                If rscmp.State = ADODB.ObjectStateEnum.adStateOpen Then
                    rscmp.Close()
                    rscmp = Nothing
                End If
            End If

            Dim ab As Integer
            ab = Sk_CallDateDialog(constring, 0)
            ' A dialog result of 5 ends the report with no output and no history entry.
            If ab = 5 Then
                db.Close()
                Exit Function
            End If
        Else
            If (Not IsDate(cdt1)) Or (cdt1 = "12:00:00 AM") Or (Not IsDate(cdt2)) Or (cdt2 = "12:00:00 AM") Then
                Dim ab As Integer
                ab = Sk_CallDateDialog(constring, 0)
                If ab = 5 Then
                    db.Close()
                    Exit Function
                End If
            End If
        End If

       

        Dim cdpdfrom As String
        Dim cdpdto As String
        ' Month-first text because these values go inside #...# date literals in the Jet SQL
        ' below; the slashes are escaped so that they stay slashes whatever the locale.
        cdpdfrom = Format(cdt1, "MM\/dd\/yyyy")
        cdpdto = Format(cdt2, "MM\/dd\/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        Dim mainname As Object
        Dim func1 As String
        Dim vw As String
        Dim fld As String
        Dim wid As String
        Dim algn As String
        Dim mw As Object
        Dim tt As String
        Dim func2 As String
        Dim vw1 As String
        Dim fld1 As String

        Dim wid1 As String
        Dim algn1 As String
        Dim tt1 As String
        Dim rstrn1 As String
        Dim rstrn2 As Object
        Dim radio1 As Object
        Dim radio2 As String
        Dim wid2 As Object
        Dim vanish As String
        Dim CheckLock, CheckHide As Object
        Dim visible As String
        Dim qmulti As String
        Dim selmulti As String
        Dim captn_redio2 As String
        Dim iden As String
        Dim tagstring1 As String
        Dim searchoder As String
        Dim gname As Object
        mainname = 0
        gname = ""
        'FORMULA ----
        func1 = "select distinct pnme as Party,pcode from (" _
               & "select distinct Party.pname as pnme,Party.pcode from orderin left join Party on orderin.pcode=Party.pcode " _
               & "where orderin.date between #" + cdpdfrom + "# And #" + cdpdto + "#  union all select distinct Party.pname as pnme,Party.pcode from Sale left join Party on Sale.pcode=Party.pcode) where pnme<>'' order by pnme"
        vw = "1000,800"
        fld = "1,1"
        algn = "Select Party, Pcode"

        ' Only the order side of the party list is limited to the date range. Sale parties and
        ' both sides of this product list span all dates, and blank names are dropped.
        func2 = "select distinct pnme as Product,pno1 from (" _
                  & "select distinct Product.pname as pnme,Product.pno1 from (orderin left join orderindetail on orderin.sno=orderindetail.sno)left join" _
                  & " product on orderindetail.pno1=product.pno1  union all select distinct Product.pname as" _
                  & " pnme,Product.pno1 from (Sale left join Saledetail on Sale.invno=Saledetail.invno)left join product on Saledetail.pno1=product.pno1 ) where pnme<>'' order by pnme"
        vw1 = "3000,800"
        fld1 = "1,1"
        algn1 = "Product,Pno"

        rstrn1 = "Show Pending Qty In [-ve] Also"
        rstrn2 = "Select [-ve] Qty"
        radio1 = "3000"
        mw = "1"
        captn_redio2 = "Selection For Party Product"
        Dim StrParty, StrProduct As String

        Call Sk_LoadCusparty(func1, 0, algn, "3000", "1", 1, db, 0, "", "", _
                func2, 0, algn1, vw1, fld1, 1, db, rstrn1, 1 _
                , rstrn2, radio1, mw _
                , 1 _
                , db _
                , "" _
                , 0, "" _
                , "" _
                , "" _
                , 0, Nothing, "" _
                , 0, _
                 0 _
                , 0 _
                , 0, _
                 0, 0 _
                , 0, False, captn_redio2 _
                , "", "", False)
        ' When the reject box is ticked, the selection is not read and StrProduct stays empty, so
        ' the function exits at nxtpart.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            GoTo nxtpart
        End If
        ' One row means only the header, so there are no parties to choose from.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            db.Close()
            Exit Function
        End If
        Dim r1 As Object
        Dim t As Integer
        Dim w As Object
        t = 0
        ' A 1 in column 1 marks a ticked row, and column 3 holds its code. Ticked codes P1 and P3
        ' give "P1,P3".
        For w = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(w, 1) = 1 Then
                If StrParty = "" Then
                    StrParty = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(w, 3)
                Else
                    StrParty = StrParty & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(w, 3)
                End If
                t = 1
            End If
        Next
        ' If no row is ticked, every listed code is used.
        If t = 0 Then
            For w = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If StrParty = "" Then
                    StrParty = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(w, 3)
                Else
                    StrParty = StrParty & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(w, 3)
                End If
            Next
        End If
        t = 0
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            Exit Function
        End If
        For w = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(w, 1) = 1 Then
                If StrProduct = "" Then
                    StrProduct = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(w, 3)
                Else
                    StrProduct = StrProduct & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(w, 3)
                End If
                t = 1
            End If
        Next
        If t = 0 Then
            For w = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If StrProduct = "" Then
                    StrProduct = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(w, 3)
                Else
                    StrProduct = StrProduct & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(w, 3)
                End If
            Next
        End If

        Dim Chk_Show_neg_Qty As Object
        Chk_Show_neg_Qty = 0
        ' The first row of the third grid holds the switch for including negative pending
        ' quantities.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            Chk_Show_neg_Qty = 1
        End If
        ' All selections are read before this close.
        SK_FrmCusparty.Close()


nxtpart:

        Dim ResultByPro As String
        If StrProduct = "" Then
            db.Close()
            Exit Function
        End If
        ' DispStack is passed ByVal, so the new height reaches the caller only through retval11.
        ' The new index must fit within DispRecord's first dimension.
        DispStack = DispStack + 1
        ' Slot 0 holds "title|module|5". Slots 3–4 hold the SQL date text, 5–6 the dates, and 7–8
        ' the comma-separated party and product codes.
        DispRecord(DispStack, 0) = "All Party Pending Report" & "|" & "PMS" & "|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = cdpdfrom
        DispRecord(DispStack, 4) = cdpdto
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = StrParty
        DispRecord(DispStack, 8) = StrProduct

        Call MR_PartyWiseOrderSale(myform, constring, cdpdfrom, cdpdto, cdt1, cdt2, StrParty, StrProduct, Chk_Show_neg_Qty)
        ' Key "1" returns the stack height and key "2" returns the history array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        db.Close()
        MR_AllPartyPendingOrder_Main = retval11
    End Function

End Class
