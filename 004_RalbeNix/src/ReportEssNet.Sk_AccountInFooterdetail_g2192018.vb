Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Public Class ReportEssNet

    Public Function Sk_AccountInFooterdetail_g2192018(ByVal P_Type As Object, ByVal P_Dt1 As Date, ByVal P_Dt2 As Date, ByVal constring As String) As Long
        On Error GoTo AccountCountError

        Dim cn As New ADODB.Connection
        Dim RS As ADODB.Recordset
        Dim Vtype, PCdate1, PCdate2, Acname As String
        Dim i As Integer

        cn.Open(constring)

        PCdate1 = Format(P_Dt1, "MM/dd/yyyy")
        PCdate2 = Format(P_Dt2, "MM/dd/yyyy")

        RS = New ADODB.Recordset

        RS.Open("Select Distinct Footerdetail.Pcode  From Footerdetail " &
                " Where Footerdetail.type In (" & P_Type & ") And Footerdetail.mdate Between #" &
                PCdate1 & "# And #" & PCdate2 & "#", cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        i = 0
        If RS.RecordCount > 0 Then
            Do While Not RS.EOF
                i = i + 1
                RS.MoveNext()
            Loop
        End If
        Sk_AccountInFooterdetail_g2192018 = CStr(i)

        RS.Close()
        cn.Close()
        Exit Function

AccountCountError:
        If cn.State = ObjectStateEnum.adStateOpen Then cn.Close()
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function
    Public Function Sk_AcNameInFooterdetail_g2192018(ByVal P_Type As Object, ByVal P_Date1 As Date, ByVal P_Date2 As Date, ByVal constring As String, ByRef P_Marray As Object(,), Optional ByRef P_Marray_SMan As Object(,) = Nothing, Optional ByRef P_Marray_GTot As Object(,) = Nothing, Optional ByRef P_Marray_Day As Object(,) = Nothing, Optional ByRef P_Marray_Tot As Object(,) = Nothing)

        On Error Resume Next

        'MARRAY=PARTY NAME
        Dim cn As New ADODB.Connection
        Dim RS As ADODB.Recordset
        Dim PartyGroup, Vtype, PCdate1, PCdate2, ACname As String
        Dim i, rettot, j As Integer
        Dim RecCount As Integer

        cn.Open(constring)


        PCdate1 = Format(P_Date1, "MM/dd/yyyy")
        PCdate2 = Format(P_Date2, "MM/dd/yyyy")

        RS = New ADODB.Recordset

        RS.Open("Select Distinct Party.Pname As Party  From Footerdetail " &
               "INNER JOIN Party On Footerdetail.Pcode = Party.Pcode " &
               "Where Footerdetail.type In (" & P_Type & ") And Footerdetail.mdate Between #" & PCdate1 & "# And #" & PCdate2 & "#" &
               " Order By Party.Pname ASC", cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        RecCount = RS.RecordCount
        rettot = RecCount - 1
        If rettot < 0 Then
            rettot = 0
        End If
        ReDim P_Marray(rettot, 1)
        ReDim P_Marray_SMan(rettot, 1)
        ReDim P_Marray_GTot(rettot, 1)
        ReDim P_Marray_Day(rettot, 1)
        ReDim P_Marray_Tot(rettot, 1)

        If RecCount > 0 Then
            i = 0
            Do While Not RS.EOF
                P_Marray(i, 0) = RS.Fields("Party").Value
                P_Marray_SMan(i, 0) = RS.Fields("Party").Value
                P_Marray_GTot(i, 0) = RS.Fields("Party").Value
                P_Marray_Day(i, 0) = RS.Fields("Party").Value
                P_Marray_Tot(i, 0) = RS.Fields("Party").Value
                i = i + 1
                RS.MoveNext()
            Loop
        End If
        RS.Close()
        cn.Close()

    End Function
    Public Function Sk_AcValueInFooterdetail_g2192018(ByVal P_Mno As Object, ByVal P_Type As Object, ByVal P_Drtype As Long, ByVal constring As String, ByRef P_Marray As Object(,), Optional ByVal P_Marray_SMan As Object(,) = Nothing, Optional ByVal P_Marray_GTot As Object(,) = Nothing, Optional ByVal P_Marray_Day As Object(,) = Nothing, Optional ByVal P_Marray_Tot As Object(,) = Nothing)
        On Error Resume Next

        'MARRAY=PARTY NAME
        Dim cn As New ADODB.Connection
        Dim RS As New ADODB.Recordset
        Dim cmd As ADODB.Command
        Dim Vtype, PCdate1, PCdate2, PartyGroup, saleOrder As String
        Dim i, j, PartyGroupCount As Double
        Dim m As String
        Dim DrAmt, CrAmt, TAmt As Double
        Dim lastmonthamt, PreviousMonthReceiptAmt As Double
        Dim lastmonthyear As Integer
        cn.Open(constring)

        For i = LBound(P_Marray) To UBound(P_Marray)
            TAmt = 0 : DrAmt = 0 : CrAmt = 0

            m = P_Marray(i, 0)
            m = P_Marray_SMan(i, 0)
            m = P_Marray_GTot(i, 0)
            m = P_Marray_Day(i, 0)
            m = P_Marray_Tot(i, 0)
            PartyGroup = "Select Footerdetail.Cramount As Cramount, Footerdetail.Dramount As dramount " &
                         "From Footerdetail " &
                         "INNER JOIN Party On Footerdetail.Pcode = Party.Pcode " &
                         "Where Footerdetail.mno = ? And Footerdetail.Type = ? And Party.Pname = ?"

            cmd = New ADODB.Command
            cmd.ActiveConnection = cn
            cmd.CommandText = PartyGroup
            cmd.CommandType = CommandTypeEnum.adCmdText
            cmd.Parameters.Append(cmd.CreateParameter("mno", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Max(1, Len(CStr(P_Mno))), CStr(P_Mno)))
            cmd.Parameters.Append(cmd.CreateParameter("type", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Max(1, Len(CStr(P_Type))), CStr(P_Type)))
            cmd.Parameters.Append(cmd.CreateParameter("pname", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Max(1, Len(m)), m))

            RS.Open(cmd, , CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            PartyGroupCount = RS.RecordCount
            If PartyGroupCount > 0 Then
                If RS.Fields("dramount").Value > "" Then DrAmt = RS.Fields("dramount").Value
                If RS.Fields("cramount").Value > "" Then CrAmt = RS.Fields("cramount").Value
                If P_Drtype = 1 Then
                    If CrAmt > 0 Then TAmt = -(Val(CrAmt))
                    If DrAmt > 0 Then TAmt = Val(DrAmt)
                Else
                    If CrAmt > 0 Then TAmt = Val(CrAmt)
                    If DrAmt > 0 Then TAmt = -(Val(DrAmt))
                End If
            End If
            RS.Close()

            P_Marray(i, 1) = Format(Val(TAmt), "########0.00")
            P_Marray_SMan(i, 1) = Val(P_Marray_SMan(i, 1)) + Format(Val(TAmt), "########0.00")
            P_Marray_GTot(i, 1) = Val(P_Marray_GTot(i, 1)) + Format(Val(TAmt), "########0.00")
            P_Marray_Day(i, 1) = Val(P_Marray_Day(i, 1)) + Format(Val(TAmt), "########0.00")
            P_Marray_Tot(i, 1) = Val(P_Marray_Tot(i, 1)) + Format(Val(TAmt), "########0.00")

        Next
        cn.Close()

    End Function

    Public Function ProductWiseSaleReport_Main_Fast(ByVal myform As Object, ByVal constring As String,
                                    ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date,
                                    ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String,
                                    Optional ByVal RptMenuPath As String = "",
                                    Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next

        myform.MSHFlexGrid1.Redraw = False
        ProductWiseSaleReport_Main_Fast = ProductWiseSaleReport_Main(myform, constring,
                                    UseReportDateUniv, cddt1, cddt2,
                                    DispStack, DispRecord, LoginOperator,
                                    RptMenuPath, RptLegend, letterformat)
        myform.MSHFlexGrid1.Redraw = True

    End Function

    Public Function ProductWiseSaleReport_Main(ByVal myform As Object, ByVal constring As String,
                                ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date,
                                ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String,
                                Optional ByVal RptMenuPath As String = "",
                                Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object
        On Error Resume Next
        ADOStrcnn = constring

        Dim Constr, FF As String
        Dim RetString As String
        Dim ErrorLog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection

        Dim cddate1, cddate2, headerselect, INVType, ManualInvoiceOptional1 As String
        Dim Mnvtype1 As Object
        Dim MnVType2, Orderby, showRatePer, SalePurchaseType, headerselect1 As String
        Dim CheckOnlyMain, IncludeOtherExpense As Boolean
        Dim AllIDranges As String
        Dim brcon As String
        Dim MType, MnVBase, MnVform, MnvTitle As String
        Dim SankhyaScheme As Long
        Dim GroupByDamageReject As String
        Dim Ret_Value As Integer
        Dim chk_greater_less_than As String
        Dim chk_greaterless, A As Integer
        Dim chk_Opt_by_Name, chk_Opt_by_code As Boolean
        Dim Chk_opt_detail, ShowTaxDetailSaleReport As Boolean
        Dim chk_MultiSelectBatch As Integer
        Dim MultiSelectBatch As Integer
        Dim ss As Integer
        Dim shw_unit2_qty, dispProductCode As Boolean
        Dim MnvTitle_g2327_nextinv As Object
        Dim rs1 As Recordset
        Dim qrygetCRDateRange As Object

        Dim retString_logcheck1 As String
        Dim p_Dtype, p_actype As String
        Dim retval1 As Object

        cn.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""

        myform.text = "" '18/05/06

        Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.Clear()

        Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Clear()

        cdt1 = cddt1
        cdt2 = cddt2

        'SKPARAMETER 
        Dim Sk_invType As String
        Dim Sk_invTitle As String
        Dim Sk_qrySelect As String
        Dim Sk_matrix_widths As String
        Dim Sk_master_align As String
        Dim Sk_master_numeric As String
        Dim Sk_caption As String
        Dim Sk_reference_column_no As String
        Dim Sk_reference_column_value As Object
        Dim Sk_combo_data As String
        Dim Sk_add_caption As String
        Dim Sk_add_matrix_widths As String
        Dim Sk_add_master_align As String
        Dim Sk_add_master_numeric As String
        Dim Sk_add_reference_column_Value As Object
        Dim Sk_add_reference_column_no As Object
        Dim Sk_Optional_add_caption As String
        Dim Sk_Optional_add_matrix_widths As String
        Dim Sk_Optional_add_master_align As String
        Dim Sk_Optional_add_master_numeric As String
        Dim Sk_Optional_add_reference_column_Value As String
        Dim Sk_Optional_add_reference_column_no As String
        Dim Sk_Optional_add_radio_text As String
        Dim Sk_report_type As Object
        Dim Sk_add_radio_check As String
        Dim Sk_pre_Value As String
        Dim Sk_doubleValue_Based_Col As Long
        Dim Sk_pre_Operator As String
        Dim Sk_Based_Col As Long
        Dim Sk_add_based_col As Object
        Dim Sk_add_based_value As Object
        Dim Sk_add_based_Operator As Object
        Dim Sk_optional_based_col As Object
        Dim Sk_optional_based_value As Object
        Dim Sk_optional_based_Operator As Object
        Dim Sk_search As Boolean
        Dim Sk_detailRow As String
        Dim Sk_detailCol As Long
        Dim Sk_INV_Optional_add_caption As String
        Dim Sk_INV_Optional_add_matrix_widths As String
        Dim Sk_INV_Optional_add_master_align As String
        Dim Sk_INV_Optional_add_master_numeric As String
        Dim Sk_INV_Optional_add_reference_column_Value As String
        Dim Sk_INV_Optional_add_reference_column_no As String
        Dim Sk_INV_Optional_add_radio_text As String
        Dim Sk_INV_add_radio_check As String
        Dim Sk_Searchby As Integer
        Dim Sk_Searchby_cost As Integer


        Dim sk_reportName_length As Integer
        Dim Sk_vat_Coldetail As Object
        Dim Sk_Other_cost As Integer
        Dim sk_bilty_data As String

        If UseReportDateUniv = False Then

            Dim rscompany As New ADODB.Recordset

            Constr = "SELECT yearfrom, yearto,prefix From company"
            rscompany.Open(Constr, cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = rscompany.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rscompany.Fields("yearto").Value
                cdt1.AddDays(1)
                h_cdt1 = rscompany.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rscompany.Close()
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If

        End If

        cddate1 = Format(CDate(cdt1), "MM/dd/yyyy")
        cddate2 = Format(CDate(cdt2), "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2
        '*************reset value *******************
        '' set required parameter for skles_getselecttype  and call it
        Sk_invType = "|SL|Sale, TransferOut,Sales Return (F5),TOut Return (F5)"
        Sk_qrySelect = "SELECT TYPE"
        Sk_matrix_widths = "4000" 'invType
        Sk_master_align = "1" 'invType
        Sk_caption = "Select:"
        Sk_reference_column_no = "4000"
        Sk_combo_data = "1"
        Sk_add_caption = "Show Tax Detail"
        Sk_Optional_add_caption = ""
        Sk_invTitle = "Select Invoice Type Batch Wise Product Report"

        Dim chk_PharmaRetail As Integer
        'PMS00092 
        chk_PharmaRetail = pmsCheckPharmaRetail()
        Dim PharmaRetail As Boolean
        If chk_PharmaRetail = 1 Then
            PharmaRetail = True
        Else
            PharmaRetail = False
        End If

        Sk_ModCusparty.Sk_LoadCusparty(Sk_invType, 1, Sk_qrySelect, Sk_matrix_widths, Sk_master_align, 1, cn, 0, "AMT Is Greater/Less Than" & Environment.NewLine & "ie. [>500/<500]", "Batch Wise", Sk_add_caption, 1, Sk_caption, Sk_reference_column_no,
               Sk_combo_data, 1, cn, "", 0, Sk_Optional_add_caption, "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, Sk_invTitle, "", "Show Quantity In Unit1 And Unit2", PharmaRetail)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
        Else
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                cn.Close()
                Exit Function
            End If

            chk_greater_less_than = ""
            If InStr(SK_FrmCusparty.Text1.Text, "<") > 0 Then
                chk_greater_less_than = SK_FrmCusparty.Text1.Text
            End If

            If InStr(SK_FrmCusparty.Text1.Text, ">") > 0 Then
                chk_greater_less_than = SK_FrmCusparty.Text1.Text
            End If

            If SK_FrmCusparty.Check2.Checked = True Then
                chk_MultiSelectBatch = 1
            Else
                chk_MultiSelectBatch = 0
            End If

            Chk_opt_detail = False
            If SK_FrmCusparty.Check1.Checked = True Then Chk_opt_detail = True

            'show sale,sale return,transferin,transfer out invoices
            If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1) Or (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0) Then
                Mnvtype1 = 3
            Else
                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
                    Mnvtype1 = 1
                Else
                    If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
                        Mnvtype1 = 2
                    End If
                End If
            End If

            '************************ dicount column vatinclusive column
            Dim Sk_disc_date As Object
            Dim sk_discount_reference As Object
            Dim Sk_all_value_check As Object
            Dim SK_discountColumnInTax As Object
            Dim SK_vatColumnInTax As Object
            Dim Sk_disc_col_reference As Object
            SK_discountColumnInTax = 0
            SK_vatColumnInTax = 0
            If (SK_FrmCusparty.MSHFlexGrid1.TextMatrix(3, 1) = 1) Then
                SK_discountColumnInTax = 1
            End If

            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(4, 1) = 1 Then
                SK_vatColumnInTax = 1
            End If
            '*************************** end dicount vatinclusive


            Dim SK_salemanColumn As Object

            SK_salemanColumn = False

            '***********************************************
            'CHECK MULTI SELECT BATCH
            MultiSelectBatch = 0
            If Val(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1)) = 1 Then
                MultiSelectBatch = 1
            End If

            SK_FrmCusparty.Close()
            cn.Close()
            '***********************************************
            'FOR GRID FUNCTION
            If Chk_opt_detail = True Then
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Sale Report Bill Copy By Product [Party wise]|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = cddate1
                DispRecord(DispStack, 4) = cddate2
                DispRecord(DispStack, 5) = cdt1
                DispRecord(DispStack, 6) = cdt2
                DispRecord(DispStack, 7) = INVType
                DispRecord(DispStack, 8) = ManualInvoiceOptional1
                DispRecord(DispStack, 9) = Mnvtype1
                DispRecord(DispStack, 10) = SK_discountColumnInTax
                DispRecord(DispStack, 11) = SK_vatColumnInTax
                DispRecord(DispStack, 12) = MultiSelectBatch
                ProductWiseSaleReport_BatchWise_Original210220(myform, constring, cddate1, cddate2, cdt1, cdt2, Mnvtype1, SK_discountColumnInTax, SK_vatColumnInTax, LoginOperator, RptMenuPath, RptLegend)
            Else
                DispStack = DispStack + 1
                DispRecord(DispStack, 0) = "Sale Report Bill Copy By Product [Party wise]|PMS|" & 5
                DispRecord(DispStack, 1) = myform
                DispRecord(DispStack, 2) = constring
                DispRecord(DispStack, 3) = cddate1
                DispRecord(DispStack, 4) = cddate2
                DispRecord(DispStack, 5) = cdt1
                DispRecord(DispStack, 6) = cdt2
                DispRecord(DispStack, 7) = Mnvtype1
                DispRecord(DispStack, 8) = SK_discountColumnInTax
                DispRecord(DispStack, 9) = SK_vatColumnInTax
                DispRecord(DispStack, 10) = chk_greater_less_than
                DispRecord(DispStack, 11) = MultiSelectBatch
                ProductWiseSaleReport_g25032019(myform, constring, cddate1, cddate2, cdt1, cdt2, Mnvtype1, SK_discountColumnInTax, SK_vatColumnInTax, chk_greater_less_than, LoginOperator, RptMenuPath, RptLegend)
            End If
            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)
            Return retval11
        End If
    End Function

End Class
