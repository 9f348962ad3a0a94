Imports ADODB
Partial Public Class ReportEssNet


    Public Sub SK_ShowOrderReport(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As DateTime, ByVal cdt2 As DateTime, ByVal ptype As String, ByVal P_D As Double, ByVal P_K As Object, ByVal Rsource1 As String, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")

        On Error Resume Next
        Dim H As Object
        Dim mLog As New clsPmsErrorLog
        Dim Cn As New ADODB.Connection
        Dim Rs As ADODB.Recordset
        Dim RsP As ADODB.Recordset
        Dim RsC As ADODB.Recordset

        Cn.Open(constring)

        Dim STrQ, STrQ101, stmonthto, Status As String
        Dim row, coll, SKRows, nlop As Integer
        Dim Sk_Constant As Double
        Dim Matchfound As Integer
        Dim mRecordCount As Long
        Dim mCount, requiredCol, Colcount As Double
        Dim PercentCount As Double
        Rs = New ADODB.Recordset
        RsP = New ADODB.Recordset
        RsC = New ADODB.Recordset

        STrQ = "Select Product.Pname, Product.Company,Product.pno,Product.prodpack,Product.producttype,Product.gstprodcategory,Product.itc," & _
                       " Sum(companyorderdetail.Quantity) From Product INNER JOIN" & _
                       " (companyorderdetail INNER JOIN [companyOrder] On companyOrderdetail.sno = [companyOrder].[sno])" & _
                       " On companyOrderdetail.Pno1 = Product.Pno1" & _
                       " Where [companyorder].Date Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"

        STrQ101 = "Select Distinct Product.Company From Product" & _
                           " INNER JOIN (companyorderdetail INNER JOIN [companyOrder] On companyOrderdetail.sno = [companyOrder].[sno])" & _
                           " On companyOrderdetail.Pno1 = Product.Pno1" & _
                           " Where [companyorder].Date Between #" & p_Dt1 & "# And #" & p_Dt2 & "#"


        STrQ = STrQ & " And (companyOrderdetail.sno) In(" & Rsource1 & ")"
        STrQ101 = STrQ101 & " And (companyOrderdetail.sno) In(" & Rsource1 & ")"


        Rs = Nothing
        Rs = New ADODB.Recordset
        Rs.Open(STrQ & "Group By Product.Company, Product.Pname,Product.pno,Product.prodpack,Product.producttype,Product.gstprodcategory,Product.itc", Cn, ADODB.CursorTypeEnum.adOpenStatic)

        mCount = Rs.RecordCount

        If Not IsNothing(Rs) Then
            If Rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                Rs.Close()
            End If
            Rs = Nothing
        End If

        Rs = Nothing
        Rs = New ADODB.Recordset
        Rs.Open(STrQ101, Cn, ADODB.CursorTypeEnum.adOpenStatic)
        Colcount = Rs.RecordCount
        Dim kount As Double

        If ptype <> "company" Then
            P_D = mCount + Colcount
        Else
            P_D = mCount
        End If

        If (P_D Mod Val(P_K)) > 0 Then
            kount = P_D / Val(P_K)
            kount = Int(kount)
            kount = kount + 1
        Else
            kount = P_D / Val(P_K)
            kount = Format(Val(kount), "####0")
        End If

        myform.Text = "Sale Report All, Order [Company]"
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.Text = "Generated Order [Column] From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        myform.MSHFlexGrid1.Rows = kount + 1 + 1
        myform.MSHFlexGrid1.set_Cols(7 * Val(P_K))
        requiredCol = myform.MSHFlexGrid1.get_Cols - 1

        row = 0
        While Not row > myform.MSHFlexGrid1.get_Cols - 7
            myform.MSHFlexGrid1.Set_TextMatrix(0, row, "PRODUCT / PARTY ")
            myform.MSHFlexGrid1.set_ColWidth(row, 2800)
            myform.MSHFlexGrid1.set_ColAlignment(row, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(row, 1)
            row = row + 7
        End While
        row = 1
        While Not row > myform.MSHFlexGrid1.get_Cols - 6
            myform.MSHFlexGrid1.Set_TextMatrix(0, row, "PNO")
            myform.MSHFlexGrid1.set_ColWidth(row, 1000)
            myform.MSHFlexGrid1.set_ColAlignment(row, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(row, 1)
            row = row + 7
        End While
        row = 2
        While Not row > myform.MSHFlexGrid1.get_Cols - 5
            myform.MSHFlexGrid1.Set_TextMatrix(0, row, "QTY")
            myform.MSHFlexGrid1.set_ColWidth(row, 1000)
            myform.MSHFlexGrid1.set_ColAlignment(row, 7)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(row, 7)
            row = row + 7
        End While
        row = 3
        While Not row > myform.MSHFlexGrid1.get_Cols - 4
            myform.MSHFlexGrid1.Set_TextMatrix(0, row, "HSN")
            myform.MSHFlexGrid1.set_ColWidth(row, 1300)
            myform.MSHFlexGrid1.set_ColAlignment(row, 1)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(row, 1)
            row = row + 7
        End While
        row = 4
        While Not row > myform.MSHFlexGrid1.get_Cols - 3
            myform.MSHFlexGrid1.Set_TextMatrix(0, row, "PRODUCT TYPE")
            myform.MSHFlexGrid1.set_ColWidth(row, 1600)
            myform.MSHFlexGrid1.set_ColAlignment(row, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(row, 1)
            row = row + 7
        End While
        row = 5
        While Not row > myform.MSHFlexGrid1.get_Cols - 2
            myform.MSHFlexGrid1.Set_TextMatrix(0, row, "PRODUCT CATEGORY")
            myform.MSHFlexGrid1.set_ColWidth(row, 2100)
            myform.MSHFlexGrid1.set_ColAlignment(row, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(row, 1)
            row = row + 7
        End While
        row = 6
        While Not row > myform.MSHFlexGrid1.get_Cols - 1
            myform.MSHFlexGrid1.Set_TextMatrix(0, row, "ITC")
            myform.MSHFlexGrid1.set_ColWidth(row, 1000)
            myform.MSHFlexGrid1.set_ColAlignment(row, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(row, 1)
            row = row + 7
        End While

        If H = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        row = 1
        Sk_Constant = 0

        RsC = Nothing
        RsC = New ADODB.Recordset
        RsC.Open(STrQ101, Cn, ADODB.CursorTypeEnum.adOpenStatic)

        RsP = Nothing
        RsP = New ADODB.Recordset
        RsP.Open("Select pname from party where pcode=" & RsC.Fields(0).Value, Cn, ADODB.CursorTypeEnum.adOpenStatic)

        While Not RsC.EOF
            Matchfound = RsC.AbsolutePosition
            mRecordCount = Matchfound
            Status = "Generated Order [Column] From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(mRecordCount) = 1 Then
                nlop = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", Status)
            ElseIf SK_ModGlobal.pmsProcessStatus(nlop, "") Then
                CloseRecordsetsAndConnection(Cn, Rs, RsC, RsP)
                Exit Sub
            End If

            stmonthto = "Gathering Information....."
            coll = Sk_Constant
            PercentCount = RsC.Fields(0).Value

            If ptype = "company" Then
                If RsP.State = ADODB.ObjectStateEnum.adStateOpen Then
                    RsP.Close()
                End If
                RsP.Open("Select pname from party where pcode=" & RsC.Fields(0).Value, Cn, ADODB.CursorTypeEnum.adOpenStatic)
                myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                row = row + 1
                myform.MSHFlexGrid1.Set_TextMatrix(row, coll, "COMPANY : " & RsP.Fields("pname").Value)
                myform.MSHFlexGrid1.Row = row
                myform.MSHFlexGrid1.Col = coll
                myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                row = row + 1
                SKRows = myform.MSHFlexGrid1.Rows - 1
                If Val(row) > SKRows Then
                    row = 2
                    Sk_Constant = Sk_Constant + 7
                End If
            End If

            CloseRecordset(Rs)
            Rs = Nothing
            Rs = New ADODB.Recordset
            Rs.Open(STrQ & " And Product.Company = " & LTrim(Str(PercentCount)) & " Group By Product.Company , Product.Pname,Product.pno,Product.prodpack,Product.producttype,Product.gstprodcategory,Product.itc Order By Product.Company , Product.Pname", Cn, ADODB.CursorTypeEnum.adOpenStatic)

            While Not Rs.EOF
                coll = Sk_Constant
                myform.MSHFlexGrid1.Set_TextMatrix(row, coll, Rs.Fields(0).Value)
                coll = coll + 1
                myform.MSHFlexGrid1.Set_TextMatrix(row, coll, Rs.Fields(2).Value)
                coll = coll + 1
                myform.MSHFlexGrid1.Set_TextMatrix(row, coll, Rs.Fields(7).Value)
                coll = coll + 1

                If Not IsDBNull(Rs.Fields("PRODPACK").Value) Then
                    myform.MSHFlexGrid1.Set_TextMatrix(row, coll, Rs.Fields("PRODPACK").Value)
                End If

                coll = coll + 1
                myform.MSHFlexGrid1.Set_TextMatrix(row, coll, "Goods")
                If Not IsDBNull(Rs.Fields("producttype").Value) Then
                    If UCase(Rs.Fields("producttype").Value) = "G" Then
                        myform.MSHFlexGrid1.Set_TextMatrix(row, coll, "Goods")
                    ElseIf UCase(Rs.Fields("producttype").Value) = "S" Then
                        myform.MSHFlexGrid1.Set_TextMatrix(row, coll, "Service")
                    End If
                End If

                coll = coll + 1
                If Val(Rs.Fields("gstProdCategory").Value) = 0 Then
                    myform.MSHFlexGrid1.Set_TextMatrix(row, coll, "Gst Applicable")
                ElseIf Val(Rs.Fields("gstProdCategory").Value) = 1 Then
                    myform.MSHFlexGrid1.Set_TextMatrix(row, coll, "Gst Applicable")
                ElseIf Val(Rs.Fields("gstProdCategory").Value) = 2 Then
                    myform.MSHFlexGrid1.Set_TextMatrix(row, coll, "Nil Rated")
                ElseIf Val(Rs.Fields("gstProdCategory").Value) = 3 Then
                    myform.MSHFlexGrid1.Set_TextMatrix(row, coll, "Exempted")
                ElseIf Val(Rs.Fields("gstProdCategory").Value) = 4 Then
                    myform.MSHFlexGrid1.Set_TextMatrix(row, coll, "Non Gst")
                ElseIf Val(Rs.Fields("gstProdCategory").Value) = 5 Then
                    myform.MSHFlexGrid1.Set_TextMatrix(row, coll, "Zero Rated")
                End If
                coll = coll + 1
                If Val(Rs.Fields("ITC").Value) = 1 Then
                    myform.MSHFlexGrid1.Set_TextMatrix(row, coll, "Yes")
                ElseIf Val(Rs.Fields("ITC").Value) = 2 Then
                    myform.MSHFlexGrid1.Set_TextMatrix(row, coll, "No")
                End If

                SKRows = myform.MSHFlexGrid1.Rows - 1
                row = row + 1

                If Val(row) > SKRows Then
                    row = 2
                    Sk_Constant = Sk_Constant + 7
                End If
                Rs.MoveNext()
            End While
            RsC.MoveNext()
            If Not IsNothing(Rs) Then
                If Rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                    Rs.Close()
                End If
                Rs = Nothing
            End If

        End While

        If Not IsNothing(RsC) Then
            If RsC.State = ADODB.ObjectStateEnum.adStateOpen Then
                RsC.Close()
            End If
            RsC = Nothing
        End If
        If Not IsNothing(RsP) Then
            If RsP.State = ADODB.ObjectStateEnum.adStateOpen Then
                RsP.Close()
            End If
            RsP = Nothing
        End If

        myform.MSHFlexGrid1.fixedRows = 1
        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        SK_ModGlobal.pmsCloseProcess(nlop)

        SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

        Cn.Close()
        RsC = Nothing
        Rs = Nothing
        RsP = Nothing
        GC.Collect()

    End Sub

End Class
