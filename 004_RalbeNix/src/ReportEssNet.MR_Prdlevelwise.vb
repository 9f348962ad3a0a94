Imports VB = Microsoft.VisualBasic

Imports AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
Imports System
Imports ADODB

Imports RalbeNix.SK_ModGlobal

Partial Public Class ReportEssNet


    Sub MR_Prdlevelwise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal rr As Object, ByVal LoginOperator As String, ByVal RptMenuPath As String, ByVal RptLegend As Object, ByVal letterformat As String)

        On Error Resume Next

        Dim g As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)

        Dim mrsCommon As New ADODB.Recordset
        Dim mrwXml As ADODB.Record
        Dim tempProcessHandle As Integer
        Dim sq As String
        Dim cnt As Integer ' declarations for counter
        Dim i As Integer ' declarations for counter
        Dim cnt1 As Integer
        Dim tempMrs3 As ADODB.Recordset
        Dim flagtable As Integer
        Dim param(25) As String
        Dim cond As String
        Dim basedon As Integer

        Dim tempdate As String
        Dim tempdate1 As String
        Dim cntXML As Integer
        Dim ctr As Long
        Dim ctr2 As Long
        Dim keyRact As String
        Dim keyRptTitleFull As String
        Dim prcstr As String
        Dim keystatus As String
        Dim keystatusact As String
        Dim dummysp() As String
        Dim GrandTotal21, GrandTotal22 As String

        '''('Setting Heading For Data Part.
        Dim prodheader(25) As String
        Dim tableNRow As Integer
        Dim tableNCol As Integer
        Dim companyname As String
        Dim purtaxtype As String
        Dim salestaxtype As String
        Dim flagSaleItc As Integer
        Dim flagCommon As Integer

        Dim strSqlTrans As String
        Dim trancnt As Integer
        Dim unitname As String
        Dim fieldgroup As String
        Dim fieldrack As String
        Dim fieldpotancil As String

        flagSaleItc = 0

        flagCommon = 1

        basedon = 1
        tableNCol = 1

        prodheader(tableNCol) = "NO"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "PRODUCT NAME"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "PACKING"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "PACK"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "GROUP"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "COMPANY"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "MFG BY"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "PUR RATE"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "SALE RATE"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "MRP"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "TRADE RATE"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "INST RATE"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "MSR RATE"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "P CODE"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "RACK"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "HSN"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "PRODUCT TYPE"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "PRODUCT CATEGORY"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "PURTAXRETAIL"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "SALETAXRETAIL"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "ITC ELIGIBLE"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "DEEMEDEXPORT"
        tableNCol = tableNCol + 1
        prodheader(tableNCol) = "PRODUCT IMGPATH"

        myform.MSHFlexGrid1.Rows = 3
        myform.MSHFlexGrid1.set_Cols(tableNCol)
        myform.mshflexgrid1.fixedrows = 1

        For tableNRow = 1 To tableNCol
            myform.MSHFlexGrid1.Col = tableNRow - 1
            myform.MSHFlexGrid1.Row = 0
            myform.MSHFlexGrid1.Text = prodheader(tableNRow)
        Next tableNRow

        myform.MSHFlexGrid1.set_ColWidth(0, 800)
        myform.MSHFlexGrid1.set_ColWidth(1, 3800)
        myform.MSHFlexGrid1.set_ColWidth(2, 1200)
        myform.MSHFlexGrid1.set_ColWidth(3, 1500)
        myform.MSHFlexGrid1.set_ColWidth(4, 2000)
        myform.MSHFlexGrid1.set_ColWidth(5, 2500)
        myform.MSHFlexGrid1.set_ColWidth(6, 2500)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1500)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(10, 1500)
        myform.MSHFlexGrid1.set_ColWidth(11, 1500)
        myform.MSHFlexGrid1.set_ColWidth(12, 1500)
        myform.MSHFlexGrid1.set_ColWidth(13, 1500)
        myform.MSHFlexGrid1.set_ColWidth(14, 2000)
        myform.MSHFlexGrid1.set_ColWidth(15, 1100)
        myform.MSHFlexGrid1.set_ColWidth(16, 1600)
        myform.MSHFlexGrid1.set_ColWidth(17, 1900)
        myform.MSHFlexGrid1.set_ColWidth(18, 1500)
        myform.MSHFlexGrid1.set_ColWidth(19, 1600)
        myform.MSHFlexGrid1.set_ColWidth(20, 1700)
        myform.MSHFlexGrid1.set_ColWidth(21, 1700)
        myform.MSHFlexGrid1.set_ColWidth(22, 2200)
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(4, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(5, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(6, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 1)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 7)
        myform.MSHFlexGrid1.set_ColAlignment(12, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(12, 7)
        myform.MSHFlexGrid1.set_ColAlignment(13, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(13, 1)

        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "|| Level Wise Product Report All Listing ||"
        myform.Label3.Text = " Level Wise Product Report "

        sq = ""
        mrsCommon = Nothing
        mrsCommon = New ADODB.Recordset
        mrsCommon.Open("select product.* from product order by pname", cn, 3, -1)


        If basedon = 1 Then
            sq = "select product.*,unit.unitname as unitname,party.pname as company1 from (product left join unit on unit.unitno=product.unit) left join party on party.pcode = product.company where product.pno1 in(" & rr & ") order by product.pname"

        ElseIf basedon = 2 Then
            sq = "select product.*,unit.unitname as unitname,party.pname as company1 from (product left join unit on unit.unitno=product.unit) left join party on party.pcode = product.company where product.pno1 in(" & rr & ") order by rack,product.pname"

        ElseIf basedon = 3 Then
            sq = "select product.*,unit.unitname as unitname,party.pname as company1 from (product left join unit on unit.unitno=product.unit) left join party on party.pcode = product.company where product.pno1 in(" & rr & ") order by groupname,product.pname"

        ElseIf basedon = 4 Then
            sq = "select product.*,unit.unitname as unitname,party.pname as company1 from (product left join unit on unit.unitno=product.unit) left join party on party.pcode = product.company where product.pno1 in(" & rr & ") order by party.pname,product.pname"

        ElseIf basedon = 5 Then
            sq = "select product.*,unit.unitname as unitname,party.pname as company1 from (product left join unit on unit.unitno=product.unit) left join party on party.pcode = product.company where product.pno1 in(" & rr & ") order by party.pname,product.pname"

        End If

        mrsCommon = Nothing
        mrsCommon = New ADODB.Recordset
        mrsCommon.Open(sq, cn, 3, -1)

        If basedon = 1 Then
            tableNRow = 1
        Else
            tableNRow = 2
        End If

        fieldgroup = ""
        fieldpotancil = ""

        If (mrsCommon.RecordCount > 0) Then
            mrsCommon.MoveFirst()
        End If


        ctr = mrsCommon.RecordCount

        Do While Not mrsCommon.EOF

            cntXML = mrsCommon.AbsolutePosition
            ctr2 = cntXML

            keyRact = "List Level Wise Product"

            If (Val(ctr2) = 1) Then
                tempProcessHandle = pmsSetProcess("Please Wait !!! Preparing Report.....", keyRact)
            Else
                If pmsProcessStatus(tempProcessHandle, "") Then
                    Exit Sub
                End If
            End If

            prcstr = "Gathering Information....."


            If basedon = 1 Then

            ElseIf basedon = 2 Then
                If IsDBNull(mrsCommon.Fields("rack").Value) = False Then
                    fieldgroup = mrsCommon.Fields("rack").Value
                End If

                If fieldgroup <> fieldpotancil Then
                    myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 1, mrsCommon.Fields("rack").Value)
                    myform.MSHFlexGrid1.Row = tableNRow
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.CellFontUnderline = True

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    tableNRow = tableNRow + 1
                End If
                fieldpotancil = mrsCommon.Fields("rack").Value.ToString

            ElseIf basedon = 3 Then

                fieldgroup = CStr(mrsCommon.Fields("groupname").Value)


                If fieldgroup <> fieldpotancil Then
                    myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 1, mrsCommon.Fields("groupname").Value)
                    myform.MSHFlexGrid1.Row = tableNRow
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.CellFontUnderline = True

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    tableNRow = tableNRow + 1

                End If
                fieldpotancil = CStr(mrsCommon.Fields("groupname").Value)


            ElseIf basedon = 4 Then

                fieldgroup = CStr(mrsCommon.Fields("company1").Value)

                If fieldgroup <> fieldpotancil Then
                    myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 1, mrsCommon.Fields("company1").Value)
                    myform.MSHFlexGrid1.Row = tableNRow
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.CellFontUnderline = True

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    tableNRow = tableNRow + 1

                End If

                fieldpotancil = CStr(mrsCommon.Fields("company1").Value)

            ElseIf basedon = 5 Then

                fieldgroup = mrsCommon.Fields("Potancil").Value.ToString

                If fieldgroup <> fieldpotancil Then
                    myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 1, mrsCommon.Fields("Potancil").Value)
                    myform.MSHFlexGrid1.Row = tableNRow
                    myform.MSHFlexGrid1.Col = 1
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    myform.MSHFlexGrid1.CellFontUnderline = True

                    myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
                    tableNRow = tableNRow + 1

                End If

                fieldpotancil = mrsCommon.Fields("Potancil").Value.ToString

            End If

            'return code for the perticuler product.
            myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 0, mrsCommon.Fields("pno1").Value)

            'product name of the product
            myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 1, mrsCommon.Fields("pname").Value)


            'packing of the product i.e.PACK1*PACK2
            myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 2, LTrim(RTrim(Str(mrsCommon.Fields("pack1").Value))) & " * " & LTrim(RTrim(Str(mrsCommon.Fields("pack2").Value))))

            'Name of the unit in which that product is
            If IsDBNull(mrsCommon.Fields("unitname").Value) = False Then

                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 3, mrsCommon.Fields("unitname").Value)
            End If


            'Name of the group of the product
            myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 4, mrsCommon.Fields("groupname").Value)

            If IsDBNull(mrsCommon.Fields("company1").Value) = False Then

                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 5, mrsCommon.Fields("company1").Value)
            End If

            If IsDBNull(mrsCommon.Fields("mfg").Value) = False Then

                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 6, mrsCommon.Fields("mfg").Value)

                If IsDBNull(mrsCommon.Fields("purchaserate").Value) = False Then
                    myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 7, DecimalUpto24Num(mrsCommon.Fields("purchaserate").Value))
                End If

            End If


            If IsDBNull(mrsCommon.Fields("salerate").Value) = False Then
                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 8, DecimalUpto24Num(mrsCommon.Fields("salerate").Value))
            End If

            myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 9, Format(mrsCommon.Fields("mrp").Value, "########0.00"))

            If IsDBNull(mrsCommon.Fields("traderate").Value) = False Then
                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 10, DecimalUpto24Num(mrsCommon.Fields("traderate").Value))
            End If


            If IsDBNull(mrsCommon.Fields("instrate").Value) = False Then
                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 11, DecimalUpto24Num(mrsCommon.Fields("instrate").Value))
            End If

            If IsDBNull(mrsCommon.Fields("msrrate").Value) = False Then
                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 12, DecimalUpto24Num(mrsCommon.Fields("msrrate").Value))
            End If

            If IsDBNull(mrsCommon.Fields("pno").Value) = False Then

                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 13, mrsCommon.Fields("pno").Value)
            End If


            If IsDBNull(mrsCommon.Fields("Rack").Value) = False Then
                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 14, mrsCommon.Fields("Rack").Value)
            End If

            If IsDBNull(mrsCommon.Fields("producttype").Value) = False Then
                If UCase(mrsCommon.Fields("producttype").Value) = "G" Then
                    myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 16, "Goods")
                Else
                    If UCase(mrsCommon.Fields("producttype").Value) = "S" Then
                        myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 16, "Service")

                    End If

                End If

            End If

            If IsDBNull(mrsCommon.Fields("PURTAXRETAIL").Value) = False Then
                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 18, mrsCommon.Fields("PURTAXRETAIL").Value)
            End If
            If IsDBNull(mrsCommon.Fields("SaleTaxRetail").Value) = False Then
                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 19, mrsCommon.Fields("SaleTaxRetail").Value)
            End If

            If Val(mrsCommon.Fields("gstProdCategory").Value) = 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 17, "Gst Applicable")
            Else
                If Val(mrsCommon.Fields("gstProdCategory").Value) = 1 Then
                    myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 17, "Gst Applicable")
                Else
                    If Val(mrsCommon.Fields("gstProdCategory").Value) = 2 Then
                        myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 17, "Nil Rated")
                    Else
                        If Val(mrsCommon.Fields("gstProdCategory").Value) = 3 Then
                            myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 17, "Exempted")
                        Else
                            If Val(mrsCommon.Fields("gstProdCategory").Value) = 4 Then
                                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 17, "Non Gst")
                            Else
                                If Val(mrsCommon.Fields("gstProdCategory").Value) = 5 Then
                                    myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 17, "Zero Rated")
                                End If

                            End If
                        End If
                    End If
                End If

            End If

            If Val(mrsCommon.Fields("DEEMEDEXPORT").Value) = 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 21, "False")
            ElseIf Val(mrsCommon.Fields("DEEMEDEXPORT").Value) = 1 Then
                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 21, "True")
            End If

            If IsDBNull(mrsCommon.Fields("ImgProductPath").Value) = False Then

                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 22, mrsCommon.Fields("ImgProductPath").Value)
            End If

            If Val(mrsCommon.Fields("ITC").Value) = 1 Then
                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 20, "True")
            Else
                If Val(mrsCommon.Fields("ITC").Value) = 2 Then
                    myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 20, "False")
                End If
            End If

            If IsDBNull(mrsCommon.Fields("prodpack").Value) = False Then

                myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 15, mrsCommon.Fields("PRODPACK").Value)
            End If

            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            tableNRow = tableNRow + 1


            mrsCommon.MoveNext()

        Loop

        If IsNothing(mrsCommon) = False Then
            If mrsCommon.State = 1 Then
                mrsCommon.Close()
            End If
            mrsCommon = Nothing
        End If

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        tableNRow = tableNRow + 1

        myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 1, "G TOTAL : ")


        myform.MSHFlexGrid1.Row = tableNRow
        myform.MSHFlexGrid1.Col = 1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True


        myform.MSHFlexGrid1.set_TextMatrix(tableNRow, 2, tableNRow - 2)
        myform.MSHFlexGrid1.Row = tableNRow
        myform.MSHFlexGrid1.Col = 2
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow
        myform.MSHFlexGrid1.CellFontBold = True

        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 7, 1)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 7, 1)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 6, 1)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 6, 1)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 5, 1)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 4, 1)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 3, 1)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(myform.MSHFlexGrid1.get_Cols - 1, 1)

        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        WriteUserlog(myform.Text, Mid(CStr(myform.Label3.Text), 1, 200), constring, LoginOperator)

        pmsCloseProcess(tempProcessHandle)
        cn.Close()
        mrsCommon = Nothing
        GC.Collect()
    End Sub


End Class
