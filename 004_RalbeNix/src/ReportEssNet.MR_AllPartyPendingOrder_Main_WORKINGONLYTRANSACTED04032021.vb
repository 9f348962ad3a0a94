Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet

    Function MR_AllPartyPendingOrder_Main_WORKINGONLYTRANSACTED04032021(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String)
        ' Any failing statement is skipped and execution moves on to the next, so later steps can
        ' run with values that were never set.
        On Error Resume Next

        Dim ErrLog As New clsPmsErrorLog
        Dim con1 As New ADODB.Connection
        Dim rs1 As ADODB.Recordset
        Dim sel_string As String
        Dim selection_name As String
        Dim ordby_string As String
        Dim exec_string As String
        Dim var_pname As String
        Dim var_pcode As String
        Dim var_pno1 As String
        Dim var_series_code As String
        Dim var_pno As String
        Dim int_allseries As Integer
        Dim arr_str1() As String
        Dim arr_str2() As String
        Dim arr_str3() As String
        Dim i As Integer
        Dim var_pno2 As String
        Dim var_mast_name As String
        Dim str_staddress As String


        Dim Director As String
        Dim City As String
        Dim rn As Integer
        Dim UseComma As Boolean
        Dim var_sublist As String
        Dim var_valuelist As String

        Dim str_partycodelist As String
        Dim str_productcodelist As String


        Dim str_partyandbrok1 As String


        Dim str1
        Dim str2 As String
        Dim strmultitrans As String
        Dim strexact As String
        Dim int_allparty As Integer
        Dim int_allprod As Integer
        Dim headright_string As String
        Dim headleft_string As String
        Dim width_grid As String

        Dim int_negqty




        con1.Open(constring)
        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.Cols = 0
        myform.Label3.Text = ""
        myform.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2
        Dim dtFromDate As DateTime
        Dim strDateFrom As String, strDateTo As String
        If UseReportDateUniv = False Then
            Dim rsCompany As ADODB.Recordset
            Dim strCompSql As String
            Dim strdate1 As String
            Dim strdate2 As String
            Dim strprefix As String
            rsCompany = New ADODB.Recordset
            rsCompany = Nothing
            rsCompany = New ADODB.Recordset
            strCompSql = "SELECT yearfrom, yearto,prefix From company"
            rsCompany.Open(strCompSql, con1, CursorTypeEnum.adOpenStatic,
                           LockTypeEnum.adLockUnspecified)
            ' A date equal to bare midnight counts as unset. In that case the range is taken from
            ' the company table's financial year.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = CDate(rsCompany.Fields("yearfrom").Value)
                cdt1.AddDays(-1)
                cdt2 = CDate(rsCompany.Fields("yearto").Value)
                cdt1.AddDays(+1)
                dtFromDate = rsCompany.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            If IsNothing(rsCompany) = False Then
                If rsCompany.State = ADODB.ObjectStateEnum.adStateOpen Then
                    rsCompany.Close()
                    rsCompany = Nothing
                End If
            End If
            'Show calendar
            rn = Sk_CallDateDialog(constring, 0)
            ' A return of 5 from the date dialog ends the function without a report.
            If rn = 5 Then con1.Close() : Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                rn = Sk_CallDateDialog(constring, 0)
                If rn = 5 Then con1.Close() : Exit Function
            End If
        End If
        ' Month-first text is needed because both queries wrap these values in # as Jet/Access
        ' date literals, whatever the machine's locale.
        strDateFrom = cdt1.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        strDateTo = cdt2.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)

        cddt1 = cdt1
        cddt2 = cdt2
        int_negqty = 0
        str1 = ""
        Dim len_pname As Integer
        Dim str_pcode As String

        Dim len_pno1 As Integer
        Dim str_pno1 As String


        Dim selectionstring As String
        Dim str_allfieldsname As String
        Dim str_allfields As String
        Dim headright_string1 As String
        Dim headleft_string1
        Dim width_grid1

        Dim headright_string2 As String
        Dim headleft_string2 As String
        Dim width_grid2 As String

        Dim headright_string3
        Dim headleft_string3 As String
        Dim width_grid3 As String
        Dim exec_string1 As String
        Dim intorderdegbug As Integer
        Dim var_partywiseproduct As String


        strexact = "Selection For Party Product"

        ' Parties come from orders and from sales in the range. Blank names are dropped, and the
        ' outer DISTINCT merges a party found in both.
        sel_string = "select distinct pnme as Party,pcode from (select distinct Party.pname as pnme,Party.pcode from orderin left join Party on orderin.pcode=Party.pcode where orderin.date between #" & strDateFrom & "# And #" & strDateTo & "#  union all select distinct Party.pname as pnme,Party.pcode from Sale left join Party on Sale.pcode=Party.pcode where sale.invdate between #" & strDateFrom & "# And #" & strDateTo & "# ) where pnme<>'' order by pnme"

        width_grid = "1000,800"
        headright_string = "1,1"
        headleft_string = "Select Party, Pcode"

        ' Same pattern for products, reached through the detail tables of orders and sales.
        exec_string = "select distinct pnme as Product,pno1 from (select distinct Product.pname as pnme,Product.pno1 from (orderin left join orderindetail on orderin.sno=orderindetail.sno)left join product on orderindetail.pno1=product.pno1 where orderin.date between #" & strDateFrom & "# And #" & strDateTo & "#  union all select distinct Product.pname as pnme,Product.pno1 from (Sale left join Saledetail on Sale.invno=Saledetail.invno)left join product on Saledetail.pno1=product.pno1 where sale.invdate between #" & strDateFrom & "# And #" & strDateTo & "# ) where pnme<>'' order by pnme"

        width_grid2 = "3000,800"
        headright_string2 = "1,1"
        headleft_string2 = "Product,Pno"

        headright_string1 = "Show Pending Qty In [-ve] Also"
        headleft_string1 = "Select [-ve] Qty"
        width_grid1 = "3000"
        headright_string3 = "1"

        ' Opens the selection form with a party grid, a product grid and a one-row
        ' negative-quantity option grid.
        Call Sk_LoadCusparty(sel_string, 0, headleft_string, "3000", "1", 1, _
                      con1, 0, "", "", exec_string, 0, headleft_string2, width_grid2, _
                     headright_string2, 1, con1, headright_string1, 1, _
                  headleft_string1, width_grid1, headright_string3, 1, con1, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, strexact, "", "", False)
        Dim indloopcus

        Dim strCusparty As String
        Dim seles_string1 As String
        Dim Selpass2 As String
        Dim varcountrecord As Long
        Dim exec_str As String

        ' The reject box cancels the whole report.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            con1.Close()
            Exit Function
        End If

        ' One row is only the header, so no party was found in the range.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            con1.Close()
            Exit Function
        End If
        Dim intSelOne As Int32
        intSelOne = 0
        ' Column 1 holds the tick flag and column 3 the code. Ticked codes A1 and B2 give "A1,B2".
        For indloopcus = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1 Step 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(indloopcus, 1) = 1 Then
                If strCusparty = "" Then
                    strCusparty = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(indloopcus, 3)
                Else
                    strCusparty = strCusparty & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(indloopcus, 3)
                End If
                intSelOne = 1
            End If
        Next

        ' Ticking nothing means every listed party.
        If intSelOne = 0 Then
            For indloopcus = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1 Step 1
                If strCusparty = "" Then
                    strCusparty = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(indloopcus, 3)
                Else
                    strCusparty = strCusparty & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(indloopcus, 3)
                End If
            Next
        End If
        intSelOne = 0
        Dim strCusproduct As String
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            con1.Close()
            Exit Function
        End If

        For indloopcus = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1 Step 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(indloopcus, 1) = 1 Then
                If strCusproduct = "" Then
                    strCusproduct = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(indloopcus, 3)
                Else
                    strCusproduct = strCusproduct & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(indloopcus, 3)
                End If
                intSelOne = 1
            End If
        Next

        ' Ticking nothing means every listed product.
        If intSelOne = 0 Then
            For indloopcus = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1 Step 1
                If strCusproduct = "" Then
                    strCusproduct = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(indloopcus, 3)
                Else
                    strCusproduct = strCusproduct & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(indloopcus, 3)
                End If
            Next
        End If
        int_negqty = 0
        ' A tick in the single option row also lists pending quantities below zero.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            int_negqty = 1
        End If
        ' The form is closed only after all three grids have been read.
        SK_FrmCusparty.Close()
        ' An empty product list ends the function without a report or a navigation entry.
        If strCusproduct = "" Then
            con1.Close()
            Exit Function
        End If

        ' Each run adds one entry to the navigation stack. DispStack and DispRecord arrive ByVal,
        ' so the new depth reaches the caller only through retval11.
        DispStack = DispStack + 1

        ' The pipe-separated title string is the key of this entry. The other columns keep what is
        ' needed to open the same report again.
        DispRecord(DispStack, 0) = "All Party Pending Report|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = strDateFrom
        DispRecord(DispStack, 4) = strDateTo
        ' The chosen range also reaches the caller only through these two columns, because cddt1
        ' and cddt2 are ByVal.
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = strCusparty
        DispRecord(DispStack, 8) = strCusproduct

        MR_PartyWiseOrderSale_WORKINGONLYTRANSACTED04032021(myform, constring, strDateFrom, strDateTo, cdt1, cdt2, strCusparty, strCusproduct, int_negqty)

        ' retval11 must already be created. It is cleared first, so Add does not fail on the keys
        ' of an earlier run.
        retval11.Clear()
        ' Key "1" holds the stack depth and key "2" the records.
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        con1.Close()
        Return retval11

    End Function

End Class
