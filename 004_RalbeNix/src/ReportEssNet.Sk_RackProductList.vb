Imports ADODB
Imports System.Runtime.InteropServices
Imports System.Data.OleDb

Partial Public Class ReportEssNet

    Public Function Sk_RackProductList(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        On Error Resume Next
        Dim pmsError As New clsPmsErrorLog
        Dim Conn1 As New Connection
        Conn1.Open(constring)

        Dim StrProduct, strFreeze As String
        Dim RepTitle, SQL As String
        Dim i, o As Integer
        Dim K As Integer
        Dim NoOfField As Integer
        Dim A, B, C, D, Q, P As Int32
        Dim r As Long
        Dim CheckDo As Int16

        'Variables for messages on Process
        Dim process As String
        Dim infobar As String
        Dim load As Integer

        Dim strGrpName As String
        Dim strPmsg As String
        Dim strValue As String
        Dim strFooter, strFooter1 As String
        Dim strHeader, CustomHead As String
        Dim iLoop As Integer
        Dim strPName As String
        Dim strCode As String
        Dim StrSup As String

        Dim pp, oo As Integer

        Dim RS1 As Recordset
        Dim order As Boolean
        Dim smsg As String
        Dim sSQL As String
        Dim f As Integer
        Dim Con2 As Connection
        Dim msg As String
        Dim sPrn As String
        Dim RackCmd As Command

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        Dim RS As New Recordset
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.Text = "Rack List With Product(s)"
        myform.Text = "|| Rack List With Product(s) ||"

        Call Sk_ModCusparty.Sk_LoadCusparty("Select Distinct Rack As Rack From Product order By Rack", 0, "RACK NAME", "4000", "1", 1, Conn1, 1, "", "", "|SL|ALL PRODUCT,HAVING STOCK", 1, "SELECT TYPE", "4000", "1", 2, Conn1, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Rack Wise / Product Or Stock Wise Report", "", "", False)
        ' Rejecting the selection dialog ends the report with the grid left empty.
        If (Sk_ModCusparty.SK_FrmCusparty.cbCheckReject.Checked = True) Then
            Conn1.Close()
            Exit Function
        End If
        For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                If strGrpName = "" Then
                    strGrpName = Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)
                Else
                    strGrpName = strGrpName & "," & Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)
                End If
            End If
        Next i
        Dim NoOfSup As Integer
        ' Under On Error Resume Next, a non-numeric entry or Cancel fails the conversion and
        ' leaves NoOfSup at 0, which selects the count-only layout.
        NoOfSup = InputBox("No. Of Product Column :", "PMS", 5)
        myform.Show()
        Dim Isline, IsNew As Integer
        ' The first option in the second list is all products. Any other choice lists only
        ' products having stock.
        If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then Isline = 1 Else Isline = 2
        With myform.MSHFlexGrid1
            .Clear()
            ' Row 0 is the header and row 1 stays blank, so the first rack starts at row 2.
            .Rows = 2
            .set_Cols(1)

            If NoOfSup = 0 Then
                .set_Cols(2)
            End If
            .set_TextMatrix(0, 0, "RACK NAME")
            .set_ColWidth(0, 2000)
            .set_ColAlignment(0, 1)
            .set_ColAlignmentFixed(0, 1)

            If NoOfSup = 0 Then
                .set_TextMatrix(0, 1, "NO OF PRODUCTS")
            End If
            .set_ColWidth(1, 2000)
            .set_ColAlignment(1, 7)
            .set_ColAlignmentFixed(1, 7)
        End With
        ' Adds NoOfSup - 1 product/qty pairs after the rack column. For example, 5 gives 1 + 4 * 2
        ' = 9 columns, and 1 or less adds none.
        B = 1
        While B < NoOfSup
            A = myform.MSHFlexGrid1.get_Cols()
            myform.MSHFlexGrid1.set_Cols(A + 2)
            With myform.MSHFlexGrid1
                .set_TextMatrix(0, A, "PRODUCT NAME")
                .set_ColWidth(A, 3000)
                .set_ColAlignment(A, 1)
                .set_ColAlignmentFixed(A, 1)

                .set_TextMatrix(0, A + 1, "QTY")
                .set_ColWidth(A + 1, 1000)
                .set_ColAlignment(A + 1, 7)
                .set_ColAlignmentFixed(A + 1, 7)
            End With

            B = B + 1
        End While
        process = "Gathering Information....."
        For i = 1 To Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                If Isline = 1 Then
                    RS = Nothing
                    RS = New Recordset
                    RackCmd = New Command
                    RackCmd.ActiveConnection = Conn1
                    ' The left join keeps products with no stock rows. Their Qty is null and is
                    ' shown as 0.00 below.
                    RackCmd.CommandText = "Select Distinct Product.Pname As Product,Product.Groupname As Grp,Sum(Stock.Quantity) As Qty From Product LEFT JOIN Stock On Product.Pno1 = Stock.Pno1 Where ltrim(Rtrim(Product.Rack)) = ? Group By Product.Pname,Product.Groupname Order By Product.Pname"
                    ' The size is at least 1 so that an empty rack name still gives a nonzero
                    ' parameter length.
                    RackCmd.Parameters.Append(RackCmd.CreateParameter("Rack", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(LTrim(RTrim(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2))))), LTrim(RTrim(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)))))
                    ' A static cursor is needed so RecordCount gives the real row count rather
                    ' than -1.
                    RS.Open(RackCmd, , CursorTypeEnum.adOpenStatic)
                Else
                    If Isline = 2 Then
                        RS = Nothing
                        RS = New Recordset
                        RackCmd = New Command
                        RackCmd.ActiveConnection = Conn1
                        ' The zero filter applies to the summed quantity after grouping, so a
                        ' product whose rows are +5 and -5 is left out. Products with no
                        ' stock rows are dropped by the inner join.
                        RackCmd.CommandText = "Select Distinct Product.Pname As Product,Product.Groupname As Grp,Sum(Stock.Quantity) As Qty From Product INNER JOIN Stock On Product.Pno1 = Stock.Pno1 Where ltrim(Rtrim(Product.Rack)) = ? Group By Product.Pname,Product.Groupname Having Format(Sum(Stock.Quantity),'########0.00') <> '0.00' Order By Product.Pname"
                        RackCmd.Parameters.Append(RackCmd.CreateParameter("Rack", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(LTrim(RTrim(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2))))), LTrim(RTrim(Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)))))
                        RS.Open(RackCmd, , CursorTypeEnum.adOpenStatic)
                    End If
                End If

                o = RS.RecordCount
                A = 0
                If o > 0 Then
                    C = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = C + 1
                    ' In list mode the rack name carries its product count in brackets.
                    If NoOfSup = 0 Then myform.MSHFlexGrid1.set_TextMatrix(C, 0, Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)) Else myform.MSHFlexGrid1.set_TextMatrix(C, 0, Sk_ModCusparty.SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2) & " ( " & o & " )")

                    A = 0
                    myform.MSHFlexGrid1.Row = C
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellFontBold = True
                    B = 1

                    If NoOfSup = 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(C, 1, o)
                    Else
                        ' With NoOfSup of 1 or less there are no product columns, so the rack row
                        ' gets only its name and count.
                        If myform.MSHFlexGrid1.get_Cols() > 1 Then
                            While RS.EOF <> True
                                ' The first record of each rack opens the progress window. Later
                                ' records poll it, and a cancel ends the whole report.
                                p = RS.AbsolutePosition
                                r = p
                                strPmsg = "Rack List With Product "
                                If Val(r) = 1 Then
                                    load = pmsSetProcess("Please Wait !!! Preparing Report.....", strPmsg)
                                Else
                                    If pmsProcessStatus(load, "") = True Then
                                        If RS.State = 1 Then RS.Close()
                                        Sk_ModCusparty.SK_FrmCusparty.Close()
                                        Conn1.Close()
                                        Exit Function
                                    End If
                                End If
                                ' Wraps to a new row once the pairs pass the last column. With 9
                                ' columns the pairs fill columns 1-8, and B = 9 starts a new row.
                                If B > myform.MSHFlexGrid1.get_Cols() - 1 Then
                                    C = myform.MSHFlexGrid1.Rows
                                    myform.MSHFlexGrid1.Rows = C + 1
                                    B = 1
                                End If
                                myform.MSHFlexGrid1.set_TextMatrix(C, B, RS.Fields("Product").Value)
                                B = B + 1
                                If IsDBNull(RS.Fields("Qty").Value) = False Then
                                    myform.MSHFlexGrid1.set_TextMatrix(C, B, RS.Fields("Qty").Value)
                                Else
                                    myform.MSHFlexGrid1.set_TextMatrix(C, B, "0.00")
                                End If
                                B = B + 1

                                A = A + 1
                                RS.MoveNext()
                            End While
                        End If
                    End If
                    ' After listing products, C moves to the current end, so the next line leaves
                    ' one blank row between racks. In count-only mode C is still the rack row, so
                    ' no blank row is added.
                    If A > 0 Then C = myform.MSHFlexGrid1.Rows

                    myform.MSHFlexGrid1.Rows = C + 1
                End If
                ' The progress window is closed after every rack, and the next rack reopens it.
                Call pmsCloseProcess(load)
                If IsNothing(RS) = False Then
                    If RS.State = 1 Then RS.Close()
                    RS = Nothing
                End If
            End If
        Next i
        Sk_ModCusparty.SK_FrmCusparty.Close()

        With myform.MSHFlexGrid1
            .Rows = .Rows + 1
            .FixedRows = 1
            .Row = 1
            .Col = 1
        End With
        ' The label text is cut to 200 characters before logging.
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        Conn1.Close()
        RS = Nothing
        GC.Collect()

    End Function


End Class
