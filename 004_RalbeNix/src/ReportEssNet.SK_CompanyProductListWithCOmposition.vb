Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System
Partial Public Class ReportEssNet

    ''' <summary>
    ''' Fills MSHFlexGrid1 on myform with one yellow header row per selected company, followed by
    ''' its products and their compositions. R_Col is the number of composition columns added after
    ''' the seven fixed ones.
    ''' </summary>
    Public Sub SK_CompanyProductListWithCOmposition(ByVal myform As Object, ByVal constring As Object, ByVal P_TPROD1 As Object, ByVal R_Col As Object)

        ' A failing statement is skipped and the next one runs, so the report does not stop on an
        ' error; only a failed connection open or party query is shown and ends the report.
        On Error Resume Next

        Dim M_Quality As Long, ii, i, k, j
        Dim s As Integer, Colcount As Integer
        Dim M_IRow1, M_IRow2, M_IRow3, M_IRow4, M_IRow5, M_IRow6, M_IRow7, M_IRow8, M_IRow9, M_IRow10, M_IRow11
        Dim l

        Dim tpartyList As Object
        Dim tprodList As Object
        Dim kk As String

        Dim M_Pcode As Double
        Dim M_Error As New clsPmsErrorLog

        Dim MyConn As New ADODB.Connection
        MyConn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If

        Dim RSet As New ADODB.Recordset
        Dim RSet1 As New ADODB.Recordset


        Dim cnt As Object

        ''Company Wise with Comp -----------------------

        Dim P_CODE As Object
        Dim P_NAME As String
        Dim P_PRODUCT As String
        Dim P_PACK As String
        Dim P_COMP As String
        Dim P_MRP As String
        Dim P_MRP1 As String
        Dim pgno As String
        Dim P_RATE As String
        Dim P_RATE1 As String
        Dim RCNT As Double
        Dim R As Long

        Dim I_PRODUCT As String
        Dim I_PACK As String
        Dim I_COMP As String
        Dim I_MRP As String
        Dim I_MRP1 As String
        Dim I_RATE1 As String
        Dim I_RATE As String

        Dim V_Name As String
        Dim V_Count As String

        Dim M_BackColor As System.Drawing.Color
        Dim ColNo As Object
        Dim RowNo As Integer
        Dim P_BName As String


        ' Without composition columns the product rows would have nowhere to put compositions, so
        ' the run stops before the grid is touched.
        If R_Col = 0 Then
            MsgBox("No. Of Columns Not Defined ???", MsgBoxStyle.Information)
            MyConn.Close()
            Exit Sub
        End If

        ColNo = myform
        ' Row 0 is the fixed header and row 1 stays blank, so the first company starts at row 2.
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.set_Cols(7)
        myform.MSHFlexGrid1.fixedrows = 1


        myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT NAME")
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myform.MSHFlexGrid1.set_ColWidth(0, 3000)

        myform.MSHFlexGrid1.set_TextMatrix(0, 1, "PACKING")
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        myform.MSHFlexGrid1.set_ColWidth(1, 1200)


        myform.MSHFlexGrid1.set_TextMatrix(0, 2, "MRP")
        ' Alignment 1 is left-centre, used for text columns; 7 is right-centre, used for the price
        ' columns.
        myform.MSHFlexGrid1.set_ColAlignment(2, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)
        myform.MSHFlexGrid1.set_ColWidth(2, 1200)

        myform.MSHFlexGrid1.set_TextMatrix(0, 3, "TRADE RATE")
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)
        myform.MSHFlexGrid1.set_ColWidth(3, 1200)

        myform.MSHFlexGrid1.set_TextMatrix(0, 4, "SALE RATE")
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)
        myform.MSHFlexGrid1.set_ColWidth(4, 1200)

        myform.MSHFlexGrid1.set_TextMatrix(0, 5, "INST RATE")
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)
        myform.MSHFlexGrid1.set_ColWidth(5, 1200)

        myform.MSHFlexGrid1.set_TextMatrix(0, 6, "PUR RATE")
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(6, 7)
        myform.MSHFlexGrid1.set_ColWidth(6, 1200)

        Colcount = myform.MSHFlexGrid1.get_Cols()
        myform.MSHFlexGrid1.set_Cols(Colcount + R_Col)


        For j = 7 To myform.MSHFlexGrid1.get_Cols() - 1

            myform.MSHFlexGrid1.set_TextMatrix(0, j, "COMPOSITION")
            myform.MSHFlexGrid1.set_ColAlignment(j, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(j, 1)
            myform.MSHFlexGrid1.set_ColWidth(j, 1500)

        Next

        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.Text = "Company Wise With Composition Product Listing"

        myform.Text = "|| Product List, Company Wise With Composition ||"

        myform.Show()

        RSet = Nothing
        RSet = New ADODB.Recordset
        Dim PartyCmd As New ADODB.Command
        PartyCmd.ActiveConnection = MyConn
        Dim PartyMarks As String = ""
        ' Codes may be quoted and padded, and entries that do not parse as numbers are dropped.
        ' For example, "'12', 15,abc" gives "?,?" with 12 and 15.
        For Each PartyItem As String In CStr(P_TPROD1).Split(","c)
            Dim PartyCode As Double
            If Double.TryParse(PartyItem.Trim().Trim("'"c).Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, PartyCode) Then
                If PartyMarks.Length > 0 Then
                    PartyMarks = PartyMarks & ","
                End If
                PartyMarks = PartyMarks & "?"
                PartyCmd.Parameters.Append(PartyCmd.CreateParameter("", DataTypeEnum.adDouble, ParameterDirectionEnum.adParamInput, 0, PartyCode))
            End If
        Next
        ' When no code parses, "in (NULL)" matches no party, so no rows are added.
        If PartyMarks.Length = 0 Then
            PartyMarks = "NULL"
        End If
        PartyCmd.CommandText = "Select * From Party Where pcode in (" & PartyMarks & ") order by pname"
        Err.Clear()
        RSet.Open(PartyCmd, Type.Missing, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            MyConn.Close()
            Exit Sub
        End If

        Do While Not RSet.EOF

            R = RSet.AbsolutePosition()


            RCNT = R

            V_Name = "Product List Company Wise with Composition From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            ' The progress window opens on the first party. On later parties, a True result from
            ' pmsProcessStatus ends the report at once.
            If Val(RCNT) = 1 Then
                s = pmsSetProcess("Please Wait !!! Preparing Report.....", V_Name)
            Else
                If pmsProcessStatus(s, "") = True Then
                    If RSet1.State = ObjectStateEnum.adStateOpen Then RSet1.Close()
                    If RSet.State = ObjectStateEnum.adStateOpen Then RSet.Close()
                    MyConn.Close()
                    Exit Sub
                End If
            End If
            pgno = "Gathering Information....."
            M_Pcode = RSet.Fields("Pcode").Value
            RSet1 = Nothing
            RSet1 = New ADODB.Recordset
            ' The inner joins give one row per product and composition pair, and products with no
            ' composition are left out. Ordering by name keeps each product's rows adjacent, which
            ' the new-product test relies on.
            RSet1.Open("Select Product.Pname As Product , Product.Mrp As Mrp ,Product.Salerate As Salerate, Product.Traderate As Traderate,Product.Instrate As Instrate,Product.Purchaserate As Purchaserate ,Product.Packing As Packing,[Comp].Compname As Composition From Product INNER JOIN (ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno) on Product.Pno1 = ProdCompdetail.Pno Where Val(Product.Company) = '" & M_Pcode & "' Order By Product.Pname", MyConn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            RCNT = RSet1.RecordCount

            ' A company gets a header row only when it has at least one product row.
            If RCNT > 0 Then

                RowNo = myform.MSHFlexGrid1.Rows
                myform.MSHFlexGrid1.Rows = RowNo + 1
                myform.MSHFlexGrid1.set_TextMatrix(RowNo, 0, RSet.Fields("pname").Value)


                myform.MSHFlexGrid1.Row = RowNo
                myform.MSHFlexGrid1.Col = 0
                myform.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                Dim C As Integer = 7
                P_PRODUCT = ""

                Do While Not RSet1.EOF

                    I_PRODUCT = RSet1.Fields("Product").Value

                    ' A new product is detected by a case-insensitive change of name from the
                    ' previous row. P_PRODUCT is reset for each company.
                    If (UCase(I_PRODUCT) <> UCase(P_PRODUCT)) Then

                        RowNo = myform.MSHFlexGrid1.Rows()
                        myform.MSHFlexGrid1.Rows = RowNo + 1

                        C = 7

                        V_Count = 0
                        myform.MSHFlexGrid1.set_TextMatrix(RowNo, 0, RSet1.Fields("Product").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(RowNo, 1, RSet1.Fields("Packing").Value)
                        ' The value is shown with two decimals, so 12.5 becomes "12.50".
                        myform.MSHFlexGrid1.set_TextMatrix(RowNo, 2, Format(RSet1.Fields("Mrp").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(RowNo, 3, Format(RSet1.Fields("Traderate").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(RowNo, 4, Format(RSet1.Fields("Salerate").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(RowNo, 5, Format(RSet1.Fields("Instrate").Value, "########0.00"))
                        myform.MSHFlexGrid1.set_TextMatrix(RowNo, 6, Format(RSet1.Fields("Purchaserate").Value, "########0.00"))
                    End If

                    ' When a product's compositions fill every composition column, they continue
                    ' on a new row. For example, with R_Col = 3, five compositions fill columns 7
                    ' to 9 on the product row and columns 7 and 8 on the row below.
                    If (V_Count) <> 0 Then

                        If (C = 7) Then
                            RowNo = myform.MSHFlexGrid1.Rows()
                            myform.MSHFlexGrid1.Rows = RowNo + 1
                        End If
                    End If

                    P_PRODUCT = RSet1.Fields("Product").Value
                    myform.MSHFlexGrid1.set_TextMatrix(RowNo, C, RSet1.Fields("Composition").Value)

                    C = C + 1
                    V_Count = V_Count + 1
                    If C > kk Then
                        kk = C
                    End If

                    ' Wrapping C back to 7 is what triggers the continuation row on the next
                    ' composition of the same product.
                    If C > myform.MSHFlexGrid1.get_Cols() - 1 Then
                        C = 7
                    End If

                    RSet1.MoveNext()
                Loop
            End If
            RSet.MoveNext()
        Loop

        If Not IsNothing(RSet1) Then
            If RSet1.State = ObjectStateEnum.adStateOpen Then
                RSet1.Close()
            End If
            RSet1 = Nothing
        End If

        If Not IsNothing(RSet) Then
            If RSet.State = ObjectStateEnum.adStateOpen Then
                RSet.Close()
            End If
            RSet = Nothing
        End If

        ' A blank row is appended after the last product.
        RowNo = myform.MSHFlexGrid1.Rows
        myform.MSHFlexGrid1.Rows = RowNo + 1
        myform.MSHFlexGrid1.fixedrows = 1

        Call pmsCloseProcess(s)

        ' The log entry takes at most the first 200 characters of the label.
        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        ColNo = Nothing
        MyConn.Close()
        RSet1 = Nothing
        RSet = Nothing

        GC.Collect()
    End Sub

End Class
