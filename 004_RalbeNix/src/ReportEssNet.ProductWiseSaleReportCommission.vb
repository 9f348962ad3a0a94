Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB

Partial Public Class ReportEssNet


    ''' <summary>
    ''' Fills MSHFlexGrid1 on myform with one row per saleable product for the period cdt1 to cdt2.
    ''' P_RTYPE 1 reads sales, 2 reads stock transfers out, and any other value adds both together.
    ''' Commission is worked out on the gross amount and on the amount net of discount.
    ''' </summary>
    Public Sub ProductWiseSaleReportCommission(ByVal myform As Object, ByVal constring As String, _
                                             ByVal p_Dt1 As String, _
            ByVal p_Dt2 As String, _
            ByVal cdt1 As Date, _
            ByVal cdt2 As Date, _
            ByVal P_RTYPE As Integer, _
            ByVal LoginOperator As String, _
       ByVal RptMenuPath As String, _
       ByVal RptLegend As String, _
       ByVal letterformat As String)

        ' Errors do not stop the report. A failing statement is skipped and the next one runs.
        On Error Resume Next
        Dim Ie_Log As New clsPmsErrorLog
        Dim Econ As New ADODB.Connection
        Econ.Open(constring)

        Dim Estr As String
        Dim EstrDO As String
        Dim EstrTO As String
        Dim EstrT As String
        Dim EstrM As String
        Dim EstrQty As String
        Dim EstrFree As String
        Dim EstrRep As String
        Dim EstrAMT As String
        Dim EstrAMTI As String
        Dim EstrAMTR As String
        Dim EstrAMTD As String
        Dim Irate As Double
        Dim Irate1 As Double
        Dim Irate2 As Double
        Dim Irate3 As Double
        Dim i As Integer
        Dim Iamt As Double
        Dim Iamt1 As Double
        Dim Iinvamt As Double
        Dim Iitc As Double
        Dim Idiscamt As Double
        Dim Idis As Double
        Dim ss As Double
        Dim a1, a2 As Double
        Dim arr(0 To 15) As String
        Dim Tval, Tfree, Trepl, Tamt, Tinvamt As Double, ss1 As String, ss2 As String, ss3 As String, mcol, mcol1 As Integer
        Dim Ers, Ers2 As ADODB.Recordset
        Dim Rs1 As New ADODB.Recordset


        ' The grid is filled the same way whether the form is shown or hidden.
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        Tval = 0
        Tamt = 0
        Tinvamt = 0
        Iitc = 0
        Tfree = 0
        arr(1) = "PNO"
        arr(2) = "PRODUCT NAME"
        arr(3) = "COMPANY NAME"
        arr(4) = "QTY"
        arr(5) = "FREE"
        arr(6) = "RPL"
        arr(7) = "AMT"
        arr(8) = "COMM RATE"
        arr(9) = "COMM AMT"
        arr(10) = "NET AMT"
        arr(11) = "COMM AMT"
        arr(12) = "HSN"
        arr(13) = "PRODUCT TYPE"
        arr(14) = "PRODUCT CATEGORY"
        arr(15) = "ITC"


        ' Row 0 is the header. Four spare rows plus one added per product mean the grand total
        ' row, two below the last product, always exists. With 3 products there are 8 rows and the
        ' total is written to row 6.
        myform.MSHFlexGrid1.Rows = 5
        ' Columns are numbered 0 to 14 while arr is read from 1, so column c gets the header arr(c
        ' + 1).
        myform.MSHFlexGrid1.set_Cols(15)

        myform.MSHFlexGrid1.Fixedrows = 1
        For mcol = 1 To 15
            myform.MSHFlexGrid1.set_TextMatrix(0, mcol - 1, arr(mcol))
        Next
        myform.MSHFlexGrid1.set_ColWidth(0, 800)
        myform.MSHFlexGrid1.set_ColWidth(1, 2700)
        myform.MSHFlexGrid1.set_ColWidth(2, 3000)
        myform.MSHFlexGrid1.set_ColWidth(3, 1000)
        myform.MSHFlexGrid1.set_ColWidth(4, 1000)
        myform.MSHFlexGrid1.set_ColWidth(5, 1000)
        myform.MSHFlexGrid1.set_ColWidth(6, 1500)
        myform.MSHFlexGrid1.set_ColWidth(7, 1500)
        myform.MSHFlexGrid1.set_ColWidth(8, 1500)
        myform.MSHFlexGrid1.set_ColWidth(9, 1500)
        myform.MSHFlexGrid1.set_ColWidth(10, 1200)
        myform.MSHFlexGrid1.set_ColWidth(11, 1300)
        myform.MSHFlexGrid1.set_ColWidth(12, 1600)
        myform.MSHFlexGrid1.set_ColWidth(13, 2100)
        myform.MSHFlexGrid1.set_ColWidth(14, 1000)
        ' Alignment 1 is left-centre and 7 is right-centre: text columns sit left and the numeric
        ' columns 3 to 10 sit right.
        myform.MSHFlexGrid1.set_ColAlignment(0, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
        myform.MSHFlexGrid1.set_ColAlignment(1, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(1, 1)
        myform.MSHFlexGrid1.set_ColAlignment(2, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(2, 1)
        myform.MSHFlexGrid1.set_ColAlignment(3, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(3, 7)
        myform.MSHFlexGrid1.set_ColAlignment(4, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(4, 7)
        myform.MSHFlexGrid1.set_ColAlignment(5, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(5, 7)
        myform.MSHFlexGrid1.set_ColAlignment(6, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(6, 7)
        myform.MSHFlexGrid1.set_ColAlignment(7, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(7, 7)
        myform.MSHFlexGrid1.set_ColAlignment(8, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(8, 7)
        myform.MSHFlexGrid1.set_ColAlignment(9, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(9, 7)
        myform.MSHFlexGrid1.set_ColAlignment(10, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(10, 7)
        myform.MSHFlexGrid1.set_ColAlignment(11, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(11, 1)
        myform.MSHFlexGrid1.set_ColAlignment(12, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(12, 1)
        myform.MSHFlexGrid1.set_ColAlignment(13, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(13, 1)
        myform.MSHFlexGrid1.set_ColAlignment(14, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(14, 1)


        myform.Text = "|| Sale Report All Commission Report ||"
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, Drawing.FontStyle.Bold)
        myform.Label3.Text = "Sale Report All Commission Report From : " & Format$(cdt1, "dd/MM/yy") & " To " & Format$(cdt2, "dd/MM/yy")
        EstrM = "Sale Report All Commission Report From : " & Format$(cdt1, "dd/MM/yy") & " To " & Format$(cdt2, "dd/MM/yy")
        Call JK_ShowProgressbar("Please Wait !!! Preparing Report ", "Preparing...", myform, 0, 0, "")
        mcol = 1
        Rs1 = Nothing
        Rs1 = New ADODB.Recordset
        ' A static cursor is needed so RecordCount holds the real row count.
        Rs1.Open("select * from product where saleable=true", Econ, ADODB.CursorTypeEnum.adOpenStatic)
        If Rs1.RecordCount > 0 Then
            Rs1.MoveFirst()
        End If
        ' A True result stops the report before any product row is written.
        If JK_ReSetProgressbar("Please Wait !!! Preparing Report ", "Preparing...", 0, 0, "", -1) = True Then
            Rs1.Close()
            Econ.Close()
            Exit Sub
        End If
        Dim iCode As Long
        ' Every saleable product gets a row, even one with no movement in the period; its numeric
        ' cells show 0.
        Do While Rs1.EOF = False
            iCode = Rs1.Fields("pno1").Value
            If letterformat = 0 Then

            End If
            If P_RTYPE = 1 Then
                ' The # literal is built month-day-year from the date value itself, so it does not
                ' depend on the machine's date format. sss is the gross value quantity*rate and
                ' sssdis is the total discount.
                Estr = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(quantity*rate) as sss,sum(discount) as sssdis from saledetail where invno in (select sale.invno from sale where invdate between #" & Format$(cdt1, _
                     "MM-dd-yyyy") & "# and #" & Format$(cdt2, _
                     "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(iCode))) & ""
                Ers = Nothing
                Ers = New ADODB.Recordset
                Ers.Open(Estr, Econ, ADODB.CursorTypeEnum.adOpenStatic)
            ElseIf P_RTYPE = 2 Then
                EstrTO = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(quantity*rate) as sss,sum(discount) as sssdis from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" & Format$(cdt1, _
                     "MM-dd-yyyy") & "# and #" & Format$(cdt2, _
                     "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(iCode))) & ""
                Ers = Nothing
                Ers = New ADODB.Recordset
                Ers.Open(EstrTO, Econ, ADODB.CursorTypeEnum.adOpenStatic)
            Else


                Estr = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(quantity*rate) as sss,sum(discount) as sssdis from saledetail where invno in (select sale.invno from sale where invdate between #" & Format$(cdt1, _
                     "MM-dd-yyyy") & "# and #" & Format$(cdt2, _
                     "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(iCode))) & ""
                EstrTO = "select sum(quantity) as ss,sum(freequantity) as ssfree,sum(repqty) as ssrepl,sum(quantity*rate) as sss,sum(discount) as sssdis from transferoutdetail where invno in (select transferout.invno from transferout where invdate between #" & Format$(cdt1, _
                     "MM-dd-yyyy") & "# and #" & Format$(cdt2, _
                     "MM-dd-yyyy") & "#) and pno1= " & LTrim(RTrim(Str(iCode))) & ""

                ' UNION ALL keeps both rows even when the sale and transfer sums are identical,
                ' where plain UNION would drop one. The outer SUM then adds the two sources. A
                ' product with no rows on either side gets NULL sums.
                EstrT = "SELECT    SUM(ss) AS SS, SUM(ssfree) AS SSFREE, SUM(ssrepl) AS ssrepl, SUM(sss) AS sss,sum(sssdis) as sssdis FROM (  " & Estr & " UNION ALL " & EstrTO & " )"

                Ers = Nothing
                Ers = New ADODB.Recordset
                Ers.Open(EstrT, Econ, ADODB.CursorTypeEnum.adOpenStatic)
            End If

            If Not IsDBNull(Ers.Fields("ss").Value) Then
                If Ers.Fields("ss").Value > 0 Then

                End If

            End If
            If Not IsDBNull(Ers.Fields("ssfree").Value) Then
                If Ers.Fields("ssfree").Value > 0 Then

                End If
            End If

            If Not IsDBNull(Ers.Fields("ssrepl").Value) Then
                If Ers.Fields("ssrepl").Value > 0 Then

                End If
            End If
            myform.MSHFlexGrid1.set_TextMatrix(mcol, 0, Rs1.Fields("pno1").Value)
            myform.MSHFlexGrid1.set_TextMatrix(mcol, 1, Rs1.Fields("pname").Value)

            Ers2 = Nothing
            Ers2 = New ADODB.Recordset
            ' When no party matches the product's company code, the company name cell stays blank.
            Ers2.Open("select * from party where pcode=" & Rs1.Fields("company").Value & "", Econ, ADODB.CursorTypeEnum.adOpenStatic)
            If Ers2.RecordCount > 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 2, Ers2.Fields("pname").Value)
            End If

            If Not IsDBNull(Ers.Fields("ss").Value) Then
                If Ers.Fields("ss").Value > 0 Then

                End If
                ' Whole quantities are shown as they are and fractional ones with one decimal, for
                ' example 3.5 stays "3.5".
                ss1 = Ers.Fields("ss").Value
                If Int(Ers.Fields("ss").Value) - Ers.Fields("ss").Value <> 0 Then
                    ss1 = Format$(Ers.Fields("ss").Value, "########0.0")
                End If
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 3, ss1)
                Tval = Tval + ss1
            Else
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 3, 0)
            End If

            If Not IsDBNull(Ers.Fields("ssfree").Value) Then
                If Ers.Fields("ssfree").Value > 0 Then

                End If
                ss2 = Ers.Fields("ssfree").Value
                If Int(Ers.Fields("ssfree").Value) - Ers.Fields("ssfree").Value <> 0 Then
                    ss2 = Format$(Ers.Fields("ssfree").Value, "########0.0")
                End If
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 4, ss2)
                Tfree = Tfree + ss2
            Else
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 4, 0)
            End If

            If Not IsDBNull(Ers.Fields("ssrepl").Value) Then
                If Ers.Fields("ssrepl").Value > 0 Then

                End If
                ss3 = Ers.Fields("ssrepl").Value
                If Int(Ers.Fields("ssrepl").Value) - Ers.Fields("ssrepl").Value <> 0 Then
                    ss3 = Format$(Ers.Fields("ssrepl").Value, "########0.0")
                End If
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 5, ss3)
                Trepl = Trepl + ss3
            Else
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 5, 0)
            End If


            ' Both amounts are reset for each product, so a product with no sales never carries
            ' over the previous product's amount or discount.
            a1 = 0
            a2 = 0
            If Not IsDBNull(Ers.Fields("SSS").Value) Then
                If Ers.Fields("SSS").Value > 0 Then

                End If
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 6, Format$(Ers.Fields("SSS").Value, "########0.00"))
                a1 = Ers.Fields("SSS").Value
                Tamt = Tamt + Ers.Fields("SSS").Value
            Else
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 6, 0)
            End If
            If Not IsDBNull(Ers.Fields("sssdis").Value) Then
                If Ers.Fields("sssdis").Value > 0 Then

                End If
                a2 = Ers.Fields("sssdis").Value
            End If
            Irate = 0
            ' The commission field is a percentage.
            Irate = Rs1.Fields("commission").Value
            myform.MSHFlexGrid1.set_TextMatrix(mcol, 7, Format$(Irate, "########0.0"))

            Irate1 = 0
            ' Gross commission = rate / 100 * amount. At rate 2.5 on 1000 this gives 25.0. The
            ' running total keeps the unrounded value.
            Irate1 = Irate / 100 * a1
            Iamt = Iamt + Irate1
            myform.MSHFlexGrid1.set_TextMatrix(mcol, 8, Format$(Irate1, "########0.0"))



            myform.MSHFlexGrid1.set_TextMatrix(mcol, 9, Format$(a1 - a2, "########0.00"))

            Irate2 = 0
            ' Net commission uses amount minus discount. At rate 2.5 with 1000 and a discount of
            ' 200, this is 2.5 / 100 * 800 = 20.0. Rows show one decimal while the totals show
            ' two, so the rows added by hand can differ slightly from the total.
            Irate2 = Irate / 100 * (a1 - a2)
            Iamt1 = Iamt1 + Irate2
            myform.MSHFlexGrid1.set_TextMatrix(mcol, 10, Format$(Irate2, "########0.0"))
            ' A missing product type is shown as Goods. Any letter other than G or S leaves the
            ' cell blank.
            If Not IsDBNull(Rs1.Fields("producttype").Value) Then
                If UCase(Rs1.Fields("producttype").Value) = "G" Then
                    myform.MSHFlexGrid1.set_TextMatrix(mcol, 12, "Goods")
                ElseIf UCase(Rs1.Fields("producttype").Value) = "S" Then
                    myform.MSHFlexGrid1.set_TextMatrix(mcol, 12, "Service")
                End If
            Else
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 12, "Goods")
            End If


            ' Categories 0 and 1 both read Gst Applicable. Values outside 0 to 5 leave the cell
            ' blank.
            If Val(Rs1.Fields("gstProdCategory").Value) = 0 Then
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 13, "Gst Applicable")
            ElseIf Val(Rs1.Fields("gstProdCategory").Value) = 1 Then
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 13, "Gst Applicable")
            ElseIf Val(Rs1.Fields("gstProdCategory").Value) = 2 Then
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 13, "Nil Rated")
            ElseIf Val(Rs1.Fields("gstProdCategory").Value) = 3 Then
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 13, "Exempted")
            ElseIf Val(Rs1.Fields("gstProdCategory").Value) = 4 Then
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 13, "Non Gst")
            ElseIf Val(Rs1.Fields("gstProdCategory").Value) = 5 Then
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 13, "Zero Rated")
            End If

            ' Only 1 and 2 are mapped. Any other ITC value leaves the cell blank.
            If Val(Rs1.Fields("ITC").Value) = 1 Then
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 14, "True")
            ElseIf Val(Rs1.Fields("ITC").Value) = 2 Then
                myform.MSHFlexGrid1.set_TextMatrix(mcol, 14, "False")
            End If

            If Not IsDBNull(Rs1.Fields("PRODPACK").Value) Then


                myform.MSHFlexGrid1.set_TextMatrix(mcol, 11, Rs1.Fields("PRODPACK").Value)


            End If


            ' The next row must exist before the next product is written into it.
            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            mcol = mcol + 1
            Rs1.MoveNext()

            ' The per-product recordsets are closed each pass so that open ones do not pile up on
            ' the connection over the whole product list.
            If Not IsNothing(Ers) Then
                If Ers.State = 1 Then
                    Ers.Close()
                End If
                Ers = Nothing
            End If
            If Not IsNothing(Ers2) Then
                If Ers2.State = 1 Then
                    Ers2.Close()
                End If
                Ers2 = Nothing
            End If

        Loop
        If Not IsNothing(Rs1) Then
            If Rs1.State = 1 Then
                Rs1.Close()
            End If
            Rs1 = Nothing
        End If

        ' The total row sits two rows below the last product, leaving one blank row. mcol - 1 is
        ' the number of products listed.
        myform.MSHFlexGrid1.set_TextMatrix(mcol + 2, 1, "GRAND TOTAL : " & mcol - 1)
        ' CellBackColor colours the current cell, so Row and Col must be set before each colour is
        ' applied.
        myform.MSHFlexGrid1.Row = mcol + 2
        myform.MSHFlexGrid1.Col = 1
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(mcol + 2, 8, Format$(Iamt, "########0.00"))
        myform.MSHFlexGrid1.Row = mcol + 2
        myform.MSHFlexGrid1.Col = 8
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(mcol + 2, 10, Format$(Iamt1, "########0.00"))
        myform.MSHFlexGrid1.Row = mcol + 2
        myform.MSHFlexGrid1.Col = 10
        myform.MSHFlexGrid1.CellBackColor = Color.Yellow

        ' Only the first 200 characters of the heading go to the user log.
        Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        Call JK_CloseProgressbar()


        Econ.Close()
        Ers = Nothing
        Ers2 = Nothing
        Rs1 = Nothing
        GC.Collect()

    End Sub


End Class
