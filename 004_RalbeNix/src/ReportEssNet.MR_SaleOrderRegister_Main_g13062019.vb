Imports System.data.oledb
Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Asks for the period, then the product groups, then the products, pushes the choices onto the
    ''' report stack and draws the sale order register. It returns the stack depth and records, or
    ''' exits early with nothing when the user cancels.
    ''' </summary>
    Function MR_SaleOrderRegister_Main_g13062019(ByVal myform As Object, ByVal constring As String, _
                                                ByVal UseReportDateUniv As Boolean, _
                                                ByVal cddt1 As Date, _
                                                ByVal cddt2 As Date, _
                                                ByVal DispStack As Object, _
                                                ByVal DispRecord(,) As Object, _
                                                ByVal LoginOperator As String, _
                                                Optional ByVal RptMenuPath As String = "", _
                                                Optional ByVal RptLegend As String = "", _
                                                Optional ByVal LetterFormat As Integer = 0) As Object
        ' Every runtime error is skipped and the next statement runs, so a step that fails leaves
        ' its variables at their defaults and the flow carries on.
        On Error Resume Next
        Dim SaleOrderRegister_msql_ProdGroup, SaleOrderRegister_msql_Prod, SaleOrderRegister_msql_Cust
        Dim SaleOrderRegister_msql_1, SaleOrderRegister_msql_2 As String
        Dim SaleOrderRegister_Qty1, SaleOrderRegister_Qty2, SaleOrderRegister_Qty3, SaleOrderRegister_Qty4, SaleOrderRegister_Qty5
        Dim SaleOrderRegister_no_of_item As Integer
        Dim SaleOrderRegister_cnt, SaleOrderRegister_cnt1, SaleOrderRegister_cnt2
        Dim SaleOrderRegister_strcr
        Dim SaleOrderRegister_reject As Boolean
        Dim myconn As New ADODB.Connection
        myconn.Open(constring)
        ' The report grid and captions are emptied before any dialog, so a cancelled run leaves a
        ' blank report.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim PostFlag As Boolean

        Dim SaleOrderRegister_qday, SaleOrderRegister_Param, SaleOrderRegister_msql As String
        Dim SaleOrderRegister_Qty As Integer
        Dim SaleOrderRegister_Qty0 As Integer
        Dim SaleOrderRegister_pp1, SaleOrderRegister_dd1 As Date
        Dim SaleOrderRegister_ProdGrp
        Dim SaleOrderRegister_Param1, SaleOrderRegister_Param2 As String
        Dim SaleOrderRegister_Param3, SaleOrderRegister_Param4
        Dim SaleOrderRegister_rst As New ADODB.Recordset

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim SaleOrderRegister_rst2 As New ADODB.Recordset
            SaleOrderRegister_qday = "SELECT yearfrom, yearto,prefix From company"
            SaleOrderRegister_rst2.Open(SaleOrderRegister_qday, myconn, 3, -1)
            ' An unset Date shows only its midnight time as text, so that text is treated the same
            ' as no date.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = SaleOrderRegister_rst2.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = SaleOrderRegister_rst2.Fields("yearto").Value
                cdt1.AddDays(1)
                SaleOrderRegister_pp1 = SaleOrderRegister_rst2.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            SaleOrderRegister_rst2.Close()
            ' A return of 5 abandons the report before any list is shown.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                myconn.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    myconn.Close()
                    Exit Function
                End If
            End If

        End If

        ' Both dates are turned into month-first text for the stack entry and the report call.
        SaleOrderRegister_Param1 = Format(cdt1, "MM/dd/yyyy")
        SaleOrderRegister_Param2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        SaleOrderRegister_msql = "Select distinct [group].groupname,[group].gno from Product left join [group] on product.groupname=[group].groupname  order by [group].groupname"

        SaleOrderRegister_strcr = "Group,No."
        SaleOrderRegister_cnt1 = "3000,800"
        SaleOrderRegister_cnt2 = "1,1"

        SaleOrderRegister_Param = "Select Group "
        SK_FrmCusparty.Text1.MaxLength = 5
        ' In both list calls the header, width and flag strings carry one comma-separated entry
        ' per shown column.
        Sk_LoadCusparty(SaleOrderRegister_msql, 0, SaleOrderRegister_strcr, SaleOrderRegister_cnt1, SaleOrderRegister_cnt2, 1, myconn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, SaleOrderRegister_Param, "", "", False)
        ' A ticked reject box means the user cancelled the list.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            myconn.Close()
            Exit Function
        End If
        ' A single row is only the header, so there is nothing to pick.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            myconn.Close()
            Exit Function
        End If
        SaleOrderRegister_Qty0 = 0
        ' Grid column 1 holds the tick, and the query fields follow from column 2 on: 2 is
        ' groupname and 3 is gno.
        For SaleOrderRegister_cnt = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 1) = 1 Then
                If SaleOrderRegister_ProdGrp = "" Then
                    SaleOrderRegister_ProdGrp = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 3)
                Else
                    SaleOrderRegister_ProdGrp = SaleOrderRegister_ProdGrp & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 3)
                End If
                If (SaleOrderRegister_Param3 = "") Then
                    ' Names are quoted for the IN list with inner quotes doubled, so Kid's Wear
                    ' becomes 'Kid''s Wear'.
                    SaleOrderRegister_Param3 = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 2), "'", "''") & "'"
                Else
                    SaleOrderRegister_Param3 = SaleOrderRegister_Param3 & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 2), "'", "''") & "'"
                End If
                ' Qty counts across both lists and is never reset, while Qty0 counts only ticked
                ' rows in the current list and decides the take-all fallback.
                SaleOrderRegister_Qty = SaleOrderRegister_Qty + 1
                SaleOrderRegister_Qty0 = SaleOrderRegister_Qty0 + 1
            End If
        Next
        ' With nothing ticked, every listed group is taken, so an empty selection means all
        ' groups.
        If SaleOrderRegister_Qty0 = 0 Then
            For SaleOrderRegister_cnt = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SaleOrderRegister_ProdGrp = "" Then
                    SaleOrderRegister_ProdGrp = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 3)
                Else
                    SaleOrderRegister_ProdGrp = SaleOrderRegister_ProdGrp & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 3)
                End If

                If (SaleOrderRegister_Param3 = "") Then
                    SaleOrderRegister_Param3 = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 2), "'", "''") & "'"
                Else
                    SaleOrderRegister_Param3 = SaleOrderRegister_Param3 & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 2), "'", "''") & "'"
                End If
                SaleOrderRegister_Qty = SaleOrderRegister_Qty + 1
            Next
        End If
        SK_FrmCusparty.Close()

        ' Param3 is never empty here, because at least one data row exists and either the ticked
        ' rows or all rows were added.
        SaleOrderRegister_msql_Prod = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from Product where product.groupname in(" & SaleOrderRegister_Param3 & ")  order by product.pname "
        SaleOrderRegister_strcr = "Product,Group,Pno"
        SaleOrderRegister_cnt1 = "3000,2000,800"
        SaleOrderRegister_cnt2 = "1,1,1"
        SaleOrderRegister_Param = "Select Product "
        SK_FrmCusparty.Text1.MaxLength = 5
        Sk_LoadCusparty(SaleOrderRegister_msql_Prod, 0, SaleOrderRegister_strcr, SaleOrderRegister_cnt1, SaleOrderRegister_cnt2, 1, myconn, 0, "", "Show Qty In Upper Limit", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, SaleOrderRegister_Param, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            myconn.Close()
            Exit Function
        End If
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            myconn.Close()
            Exit Function
        End If
        SaleOrderRegister_Qty1 = ""
        SaleOrderRegister_Qty0 = 0
        ' Columns 2 to 5 are pname, groupname, pno1 and noofcase. Qty3 gathers pno1 and Qty1
        ' gathers noofcase, in the same row order as Param4.
        For SaleOrderRegister_cnt = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 1) = 1 Then
                If SaleOrderRegister_Qty3 = "" Then
                    SaleOrderRegister_Qty3 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 4)
                Else
                    SaleOrderRegister_Qty3 = SaleOrderRegister_Qty3 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 4)
                End If
                If SaleOrderRegister_Qty1 = "" Then
                    SaleOrderRegister_Qty1 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 5)
                Else
                    SaleOrderRegister_Qty1 = SaleOrderRegister_Qty1 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 5)
                End If
                If (SaleOrderRegister_Param4 = "") Then
                    SaleOrderRegister_Param4 = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 2), "'", "''") & "'"
                Else
                    SaleOrderRegister_Param4 = SaleOrderRegister_Param4 & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 2), "'", "''") & "'"
                End If
                SaleOrderRegister_Qty = SaleOrderRegister_Qty + 1
                SaleOrderRegister_Qty0 = SaleOrderRegister_Qty0 + 1
            End If
        Next
        If SaleOrderRegister_Qty0 = 0 Then
            For SaleOrderRegister_cnt = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If SaleOrderRegister_Qty3 = "" Then
                    SaleOrderRegister_Qty3 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 4)
                Else
                    SaleOrderRegister_Qty3 = SaleOrderRegister_Qty3 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 4)
                End If
                If SaleOrderRegister_Qty1 = "" Then
                    SaleOrderRegister_Qty1 = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 5)
                Else
                    SaleOrderRegister_Qty1 = SaleOrderRegister_Qty1 & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 5)
                End If
                If (SaleOrderRegister_Param4 = "") Then
                    SaleOrderRegister_Param4 = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 2), "'", "''") & "'"
                Else
                    SaleOrderRegister_Param4 = SaleOrderRegister_Param4 & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(SaleOrderRegister_cnt, 2), "'", "''") & "'"
                End If
                SaleOrderRegister_Qty = SaleOrderRegister_Qty + 1
            Next
        End If

        PostFlag = False
        ' The check box is read before the list form is closed, because the closed form no longer
        ' holds the user's choice.
        If SK_FrmCusparty.Check1.Checked Then
            PostFlag = True
        Else
            PostFlag = False
        End If

        SK_FrmCusparty.Close()
        ' DispStack is passed ByVal, so the new depth reaches the caller only through retval11 key
        ' "1". Slots 0 to 12 are the layout of this stack entry and must stay in this order for
        ' whatever reads it back.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Sale Order Register" & "|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = SaleOrderRegister_Param1
        DispRecord(DispStack, 4) = SaleOrderRegister_Param2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(SaleOrderRegister_ProdGrp)
        DispRecord(DispStack, 8) = CStr(SaleOrderRegister_Param3)
        DispRecord(DispStack, 9) = CStr(SaleOrderRegister_Qty3)
        DispRecord(DispStack, 10) = CStr(SaleOrderRegister_Param4)
        DispRecord(DispStack, 11) = CStr(SaleOrderRegister_Qty1)
        DispRecord(DispStack, 12) = PostFlag
        MR_SaleOrderRegister_g13062019(myform, constring, SaleOrderRegister_Param1, _
                                        SaleOrderRegister_Param2, _
                                        cdt1, _
                                        cdt2, _
                                        SaleOrderRegister_ProdGrp, _
                                        SaleOrderRegister_Param3, _
                                        SaleOrderRegister_Qty3, _
                                        SaleOrderRegister_Param4, _
                                        SaleOrderRegister_Qty1, _
                                        PostFlag, _
                                        LoginOperator, _
                                        RptMenuPath, _
                                        RptLegend, _
                                        LetterFormat)
        ' retval11 is a shared field that is reused on every run, so it is cleared before the
        ' depth and the record array are added.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        myconn.Close()
        Return retval11
    End Function

End Class
