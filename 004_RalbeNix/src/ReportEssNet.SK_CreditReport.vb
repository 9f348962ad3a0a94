Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Partial Public Class ReportEssNet

    Public Sub SK_CreditReport(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal qtype As Integer, ByVal p_status As String, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        On Error Resume Next
        Dim strsql As Object
        Dim pms As New clsPmsErrorLog
        Dim cnn As New ADODB.Connection
        cnn.Open(constring)
        Dim WSdt1, WSdt2 As String
        Dim destfile As String
        Dim line() As String
        Dim recctr As Long
        Dim tasktitle As String
        Dim i_SrNo As Integer
        Dim row As Integer
        Dim rowctr As Integer
        Dim pparty_Count As Long
        Dim i As Object
        Dim i_ctr As Integer
        Dim No_Desg As Integer
        Dim billcnt As Integer
        Dim RecCount As Double
        Dim rcnt As Double
        Dim ttqty As Double
        Dim ttfreeqty As Double
        Dim ttrate As Double
        Dim ttamt As Double
        Dim ttschqty As Double
        Dim ttdisc As Double
        Dim ttdiscamt As Double
        Dim ttnetamt As Double
        Dim ttqtyall As Double
        Dim ttamtall As Double
        Dim ttdiscall As Double
        Dim ttdiscamtall As Double
        Dim ttnetall As Double
        Dim pono As String
        Dim pono1 As String
        Dim sql As String
        Dim retinvno As String
        Dim retinvturn As String
        Dim rindate As String
        Dim tasknow As String
        Dim rs As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim rs3 As New ADODB.Recordset
        Dim rs4 As New ADODB.Recordset

        WSdt1 = Mid$(p_Dt1, 4, 2) + "/" + Mid$(p_Dt1, 1, 2) + "/" + Mid$(p_Dt1, 9, 2)
        WSdt2 = Mid$(p_Dt2, 4, 2) + "/" + Mid$(p_Dt2, 1, 2) + "/" + Mid$(p_Dt2, 9, 2)
        Dim grid = myform
        If P_TPROD1 = "" Then
            Exit Sub
        End If
        P_TPROD1 = P_TPROD1 & ","
        line = Split(P_TPROD1, ",")
        pparty_Count = UBound(line)
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        Dim RS2 As New ADODB.Recordset

        If qtype = 1 Then
            myform.Text = "Breakage Expiry, Credit Report All"
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
            If h_cdt1 = cdt1 Then
                myform.Label3.Text = ("Breakage Expiry, Credit Report All From : ") & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            Else
                myform.Label3.Text = ("Breakage Expiry, Credit Report All From : ") & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If

            grid.MSHFlexGrid1.Rows = 1
            grid.MSHFlexGrid1.set_Cols(19)
            grid.MSHFlexGrid1.set_TextMatrix(0, 0, "CN NO")
            grid.MSHFlexGrid1.set_ColAlignment(0, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            grid.MSHFlexGrid1.set_ColWidth(0, 1000)
            grid.MSHFlexGrid1.set_ColAlignment(0, 1)
            grid.MSHFlexGrid1.set_TextMatrix(0, 1, "CN DATE")
            grid.MSHFlexGrid1.set_ColWidth(1, 1100)
            grid.MSHFlexGrid1.set_ColAlignment(1, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
            grid.MSHFlexGrid1.set_TextMatrix(0, 2, "PARTY / PRODUCT")
            grid.MSHFlexGrid1.set_ColWidth(2, 3000)
            grid.MSHFlexGrid1.set_ColAlignment(2, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)

            grid.MSHFlexGrid1.set_TextMatrix(0, 3, "COMPANY")
            grid.MSHFlexGrid1.set_ColWidth(3, 2000)
            grid.MSHFlexGrid1.set_ColAlignment(3, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)

            grid.MSHFlexGrid1.set_TextMatrix(0, 4, BatchName(constring))
            grid.MSHFlexGrid1.set_ColWidth(4, 1200)
            grid.MSHFlexGrid1.set_ColAlignment(4, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)

            grid.MSHFlexGrid1.set_TextMatrix(0, 5, "MRP")
            grid.MSHFlexGrid1.set_ColWidth(5, 1200)
            grid.MSHFlexGrid1.set_ColAlignment(5, 7)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

            grid.MSHFlexGrid1.set_TextMatrix(0, 6, "EXP DATE")
            grid.MSHFlexGrid1.set_ColWidth(6, 1200)
            grid.MSHFlexGrid1.set_ColAlignment(6, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(6, 1)

            grid.MSHFlexGrid1.set_TextMatrix(0, 7, "QTY")
            grid.MSHFlexGrid1.set_ColWidth(7, 1000)
            grid.MSHFlexGrid1.set_ColAlignment(7, 7)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(7, 7)

            grid.MSHFlexGrid1.set_TextMatrix(0, 8, "FREE")
            grid.MSHFlexGrid1.set_ColWidth(8, 1000)
            grid.MSHFlexGrid1.set_ColAlignment(8, 7)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(8, 7)

            grid.MSHFlexGrid1.set_TextMatrix(0, 9, "RATE")
            grid.MSHFlexGrid1.set_ColAlignment(9, 7)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(9, 7)
            grid.MSHFlexGrid1.set_ColWidth(9, 1100)


            grid.MSHFlexGrid1.set_TextMatrix(0, 10, "AMT")
            grid.MSHFlexGrid1.set_ColWidth(10, 1500)
            grid.MSHFlexGrid1.set_ColAlignment(10, 7)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(10, 7)

            grid.MSHFlexGrid1.set_TextMatrix(0, 11, "SCHEME")
            grid.MSHFlexGrid1.set_ColWidth(11, 1200)
            grid.MSHFlexGrid1.set_ColAlignment(11, 7)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(11, 7)

            grid.MSHFlexGrid1.set_TextMatrix(0, 12, "DISC")
            grid.MSHFlexGrid1.set_ColWidth(12, 1500)
            grid.MSHFlexGrid1.set_ColAlignment(12, 7)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(12, 7)

            grid.MSHFlexGrid1.set_TextMatrix(0, 13, "STATUS")
            grid.MSHFlexGrid1.set_ColWidth(13, 1500)
            grid.MSHFlexGrid1.set_ColAlignment(13, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(13, 1)

            grid.MSHFlexGrid1.set_TextMatrix(0, 14, "REMARKS")
            grid.MSHFlexGrid1.set_ColWidth(14, 3000)
            grid.MSHFlexGrid1.set_ColAlignment(14, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(14, 1)

            grid.MSHFlexGrid1.set_TextMatrix(0, 15, "RET INVNO")
            grid.MSHFlexGrid1.set_ColWidth(15, 1500)
            grid.MSHFlexGrid1.set_ColAlignment(15, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(15, 1)

            grid.MSHFlexGrid1.set_TextMatrix(0, 16, "RET DATE")
            grid.MSHFlexGrid1.set_ColWidth(16, 1100)
            grid.MSHFlexGrid1.set_ColAlignment(16, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(16, 1)

            grid.MSHFlexGrid1.set_TextMatrix(0, 17, "HQtr")
            grid.MSHFlexGrid1.set_ColWidth(17, 1500)
            grid.MSHFlexGrid1.set_ColAlignment(17, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(17, 1)

            grid.MSHFlexGrid1.set_TextMatrix(0, 18, "AREA NAME")
            grid.MSHFlexGrid1.set_ColWidth(18, 1500)
            grid.MSHFlexGrid1.set_ColAlignment(18, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(18, 1)


            row = grid.MSHFlexGrid1.Rows

            grid.MSHFlexGrid1.Rows = row + 1
            For i = 0 To pparty_Count - 1

                rowctr = i
                destfile = "Credit Report Bill Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                If p_status = "" Then
                    rs4 = New ADODB.Recordset
                    If rs4.State = 1 Then rs4.Close()
                    rs4.Open("Select Distinct creditdetail.[status] As Status From credit INNER JOIN creditdetail On credit.creditno = creditdetail.creditno Where [credit].creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# ", cnn, ADODB.CursorTypeEnum.adOpenStatic)
                    Do While Not rs4.EOF
                        If p_status = "" Then
                            p_status = "'" & rs4.Fields("Status").Value & "'"
                        Else
                            p_status = p_status + " , '" & rs4.Fields("Status").Value & "'"
                        End If
                        rs4.MoveNext()
                    Loop
                    rs4.Close()
                End If
                If p_status <> "" Then

                    strsql = "Select [credit].creditno As creditno, [credit].creditdate As creditdate, Product.pname As Product,Product.mfg as COMPANY, creditdetail.batchno As batchno, creditdetail.mrp, creditdetail.expdate As expdate, creditdetail.quantity As Qty, creditdetail.quantityfree As FreeQty, creditdetail.rate1 As Rate, creditdetail.Amount As AMT,creditdetail.scheme As SCHEME, creditdetail.discount As DISC, creditdetail.[status] As Status, [credit].remarks As remarks,creditdetail.retinvno as rinvno, creditdetail.retinvdate as retinvdate,district.districtname as HQtr,area.areaname as area From ((((credit left join creditdetail on credit.creditno=creditdetail.creditno)left join product on creditdetail.pno1=product.pno1)left join party on credit.pcode=party.pcode)left join district on party.partydistrict =district.districtno)left join area on district.districtno = area.areano  Where [credit].creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Creditdetail.[status] In(" & p_status & ") And credit.Pcode = " & line(i) & " " & " Order By [credit].creditdate,val([credit].creditno)"
                    rs1 = Nothing
                    rs1 = New ADODB.Recordset
                    rs1.Open(strsql, cnn, ADODB.CursorTypeEnum.adOpenStatic)

                    RecCount = rs1.RecordCount
                    If RecCount > 0 Then
                        No_Desg = No_Desg + 1
                        row = grid.MSHFlexGrid1.Rows
                        grid.MSHFlexGrid1.Rows = row + 1
                        sql = "select party.pname as pname from party where party.pcode=" & line(i) & ""
                        RS2 = Nothing

                        RS2 = New Recordset
                        RS2.Open(sql, cnn, ADODB.CursorTypeEnum.adOpenStatic)

                        grid.MSHFlexGrid1.set_TextMatrix(row, 2, RS2.Fields("pname").Value)
                        If Not IsNothing(RS2) Then
                            If RS2.State = 1 Then RS2.Close()
                            RS2 = Nothing
                        End If

                        grid.MSHFlexGrid1.Row = row
                        grid.MSHFlexGrid1.Col = 2
                        grid.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                        ttqty = "0"
                        ttfreeqty = "0"
                        ttamt = "0"
                        ttschqty = "0"
                        ttdisc = "0"
                        ttrate = "0"
                        rcnt = 0
                        pono = ""
                        Do While Not rs1.EOF
                            If letterformat = 0 Then
                                i_SrNo = CInt(rs1.AbsolutePosition)
                                recctr = CLng(i_SrNo)
                                tasktitle = "Credit Report Bill Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                                If Val(recctr) = 1 Then
                                    i_ctr = pmsSetProcess("Please Wait !!! Preparing Report.....", tasktitle)
                                Else
                                    If pmsProcessStatus(i_ctr, tasktitle) Then Exit Sub
                                End If
                            End If
                            tasknow = "Gathering Information....."
                            row = grid.MSHFlexGrid1.Rows
                            grid.MSHFlexGrid1.Rows = row + 1

                            pono1 = rs1.Fields("creditno").Value
                            If UCase(pono) <> UCase(pono1) Then
                                billcnt = Val(billcnt) + 1
                                If pono <> "" Then
                                    If rcnt > 1 Then
                                        grid.MSHFlexGrid1.row = row
                                        grid.MSHFlexGrid1.col = 2
                                        grid.MSHFlexGrid1.cellfontbold = True
                                        grid.MSHFlexGrid1.set_TextMatrix(row, 2, "TOTAL : " & rcnt)

                                        grid.MSHFlexGrid1.row = row
                                        grid.MSHFlexGrid1.col = 7
                                        grid.MSHFlexGrid1.cellfontbold = True
                                        grid.MSHFlexGrid1.set_TextMatrix(row, 7, ttdisc)

                                        grid.MSHFlexGrid1.row = row
                                        grid.MSHFlexGrid1.col = 10
                                        grid.MSHFlexGrid1.cellfontbold = True
                                        grid.MSHFlexGrid1.set_TextMatrix(row, 10, Format(Val(ttrate), "########0.00"))

                                        row = grid.MSHFlexGrid1.Rows
                                        grid.MSHFlexGrid1.Rows = row + 1
                                    End If
                                    ttschqty = "0"
                                    ttdisc = "0"
                                    ttrate = "0"
                                    rcnt = 0
                                End If
                                grid.MSHFlexGrid1.set_TextMatrix(row, 0, rs1.Fields("creditno").Value)
                                grid.MSHFlexGrid1.set_TextMatrix(row, 1, Format(rs1.Fields("creditdate").Value, "dd/MM/yy"))
                            End If

                            pono = rs1.Fields("creditno").Value

                            grid.MSHFlexGrid1.set_TextMatrix(row, 2, rs1.Fields("Product").Value)
                            grid.MSHFlexGrid1.set_TextMatrix(row, 3, rs1.Fields("company").Value)
                            grid.MSHFlexGrid1.set_TextMatrix(row, 4, rs1.Fields("batchno").Value)
                            grid.MSHFlexGrid1.set_TextMatrix(row, 5, Format(rs1.Fields("mrp").Value, "########0.00"))
                            If Not IsDBNull(rs1.Fields("expdate").Value) Then
                                grid.MSHFlexGrid1.set_TextMatrix(row, 6, Format((rs1.Fields("expdate").Value), "dd/MM/yy"))
                            End If


                            grid.MSHFlexGrid1.set_TextMatrix(row, 7, rs1.Fields("Qty").Value)
                            ttqty = Val(ttqty) + Val(grid.MSHFlexGrid1.get_TextMatrix(row, 6))

                            ttschqty = Val(ttschqty) + Val(grid.MSHFlexGrid1.get_TextMatrix(row, 6))

                            grid.MSHFlexGrid1.set_TextMatrix(row, 8, rs1.Fields("FreeQty").Value)

                            ttfreeqty = Val(ttfreeqty) + Val(grid.MSHFlexGrid1.get_TextMatrix(row, 7))

                            ttdisc = Val(ttdisc) + Val(grid.MSHFlexGrid1.get_TextMatrix(row, 7))

                            grid.MSHFlexGrid1.set_TextMatrix(row, 9, Format(rs1.Fields("Rate").Value, "########0.00"))

                            grid.MSHFlexGrid1.set_TextMatrix(row, 10, Format((rs1.Fields("Amt").Value), "########0.00"))

                            ttamt = Val(ttamt) + Val(grid.MSHFlexGrid1.get_TextMatrix(row, 10))

                            ttrate = Val(ttrate) + Val(grid.MSHFlexGrid1.get_TextMatrix(row, 9))
                            grid.MSHFlexGrid1.set_TextMatrix(row, 10, Format(Val(grid.MSHFlexGrid1.get_TextMatrix(row, 10)), "########0.00"))
                            grid.MSHFlexGrid1.set_TextMatrix(row, 11, Format((rs1.Fields("scheme").Value), ""))

                            grid.MSHFlexGrid1.set_TextMatrix(row, 12, Format((rs1.Fields("disc").Value), "########0.00"))

                            If rs1.Fields("Status").Value = "F" Then
                                grid.MSHFlexGrid1.set_TextMatrix(row, 13, "Sales Return")
                            End If
                            If rs1.Fields("Status").Value = "E" Then
                                grid.MSHFlexGrid1.set_TextMatrix(row, 13, "Expiry")
                            End If
                            If rs1.Fields("Status").Value = "B" Then
                                grid.MSHFlexGrid1.set_TextMatrix(row, 13, "Breakage")
                            End If
                            If grid.MSHFlexGrid1.get_TextMatrix(row, 8) = "" Then
                                grid.MSHFlexGrid1.set_TextMatrix(row, 8, 0)
                            End If
                            If grid.MSHFlexGrid1.get_TextMatrix(row, 7) = "" Then
                                grid.MSHFlexGrid1.set_TextMatrix(row, 7, 0)
                            End If
                            If grid.MSHFlexGrid1.get_TextMatrix(row, 10) = "" Then
                                grid.MSHFlexGrid1.set_TextMatrix(row, 10, "0.00")
                            End If
                            grid.MSHFlexGrid1.set_TextMatrix(row, 14, rs1.Fields("remarks").Value)
                            grid.MSHFlexGrid1.set_TextMatrix(row, 15, rs1.Fields("rinvno").Value)
                            If Not IsDBNull(rs1.Fields("retinvdate").Value) Then
                                grid.MSHFlexGrid1.set_TextMatrix(row, 16, Format(rs1.Fields("retinvdate").Value, "dd/MM/yy"))
                            End If
                            grid.MSHFlexGrid1.set_TextMatrix(row, 17, Format(rs1.Fields("Hqtr").Value, ""))
                            grid.MSHFlexGrid1.set_TextMatrix(row, 18, Format(rs1.Fields("area").Value, ""))
                            rcnt = rcnt + 1
                            rs1.MoveNext()
                        Loop

                        If rcnt > 1 Then
                            row = grid.MSHFlexGrid1.Rows
                            grid.MSHFlexGrid1.Rows = row + 1
                            grid.MSHFlexGrid1.row = row
                            grid.MSHFlexGrid1.col = 2
                            grid.MSHFlexGrid1.cellfontbold = True
                            grid.MSHFlexGrid1.set_TextMatrix(row, 2, "TOTAL : " & rcnt)

                            grid.MSHFlexGrid1.row = row
                            grid.MSHFlexGrid1.col = 7
                            grid.MSHFlexGrid1.cellfontbold = True
                            grid.MSHFlexGrid1.set_TextMatrix(row, 7, ttdisc)

                            grid.MSHFlexGrid1.row = row
                            grid.MSHFlexGrid1.col = 9
                            grid.MSHFlexGrid1.cellfontbold = True
                            grid.MSHFlexGrid1.set_TextMatrix(row, 9, Format(Val(ttrate), "########0.00"))
                        End If

                        If billcnt > 1 Then
                            row = grid.MSHFlexGrid1.Rows
                            grid.MSHFlexGrid1.Rows = row + 1
                            grid.MSHFlexGrid1.row = row
                            grid.MSHFlexGrid1.col = 2
                            grid.MSHFlexGrid1.cellfontbold = True
                            grid.MSHFlexGrid1.set_TextMatrix(row, 2, "PARTY TOTAL : ")

                            grid.MSHFlexGrid1.row = row
                            grid.MSHFlexGrid1.col = 7
                            grid.MSHFlexGrid1.cellfontbold = True
                            grid.MSHFlexGrid1.set_TextMatrix(row, 7, ttfreeqty)

                            grid.MSHFlexGrid1.row = row
                            grid.MSHFlexGrid1.col = 10
                            grid.MSHFlexGrid1.cellfontbold = True
                            grid.MSHFlexGrid1.set_TextMatrix(row, 10, Format(Val(ttamt), "########0.00"))

                            If grid.MSHFlexGrid1.get_TextMatrix(row, 7) = "" Then
                                grid.MSHFlexGrid1.set_TextMatrix(row, 7, 0)
                            End If
                            If grid.MSHFlexGrid1.get_TextMatrix(row, 10) = "" Then
                                grid.MSHFlexGrid1.set_TextMatrix(row, 10, "0.00")
                            End If
                            billcnt = 0
                        End If

                        ttqtyall = Val(ttqtyall) + Val(ttqty)
                        ttdiscall = Val(ttdiscall) + Val(ttfreeqty)
                        ttamtall = Val(ttamtall) + Val(ttamt)
                        row = grid.MSHFlexGrid1.Rows
                        grid.MSHFlexGrid1.Rows = row + 1
                    End If

                    If Not IsNothing(rs1) Then
                        If rs1.State = 1 Then rs1.Close()
                        rs1 = Nothing
                    End If

                End If
                pmsCloseProcess(i_ctr)
            Next

            If No_Desg > 1 Then

                row = grid.MSHFlexGrid1.Rows
                grid.MSHFlexGrid1.Rows = row + 1
                grid.MSHFlexGrid1.row = row
                grid.MSHFlexGrid1.Col = 2
                grid.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                grid.MSHFlexGrid1.set_TextMatrix(row, 2, "GRAND TOTAL : ")

                grid.MSHFlexGrid1.row = row
                grid.MSHFlexGrid1.Col = 7
                grid.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                grid.MSHFlexGrid1.set_TextMatrix(row, 7, ttdiscall)

                grid.MSHFlexGrid1.row = row
                grid.MSHFlexGrid1.Col = 10
                grid.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                grid.MSHFlexGrid1.set_TextMatrix(row, 10, Format(Val(ttamtall), "########0.00"))

                If grid.MSHFlexGrid1.get_TextMatrix(row, 7) = "" Then
                    grid.MSHFlexGrid1.set_TextMatrix(row, 7, 0)

                End If
                If grid.MSHFlexGrid1.get_TextMatrix(row, 10) = "" Then
                    grid.MSHFlexGrid1.set_TextMatrix(row, 10, "0.00")

                End If
                row = grid.MSHFlexGrid1.Rows
                grid.MSHFlexGrid1.Rows = row + 1
            End If
        ElseIf qtype = 2 Then  'product wise
            myform.Text = "Brekage Expiry, Credit Report All"
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CType(myform.Label3.Font.size, Single), FontStyle.Bold)
            myform.Label3.Text = ("Product Wise Credit Report From : ") & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            grid.MSHFlexGrid1.Rows = 1
            grid.MSHFlexGrid1.set_Cols(8)
            grid.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / PRODUCT")
            grid.MSHFlexGrid1.set_ColWidth(0, 3000)
            grid.MSHFlexGrid1.set_ColAlignment(0, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
            grid.MSHFlexGrid1.set_TextMatrix(0, 1, "QTY")
            grid.MSHFlexGrid1.set_ColAlignment(1, 7)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(1, 7)
            grid.MSHFlexGrid1.set_ColWidth(1, 1200)
            grid.MSHFlexGrid1.set_TextMatrix(0, 2, "FREE")
            grid.MSHFlexGrid1.set_ColWidth(2, 1200)
            grid.MSHFlexGrid1.set_ColAlignment(2, 7)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(2, 7)

            grid.MSHFlexGrid1.set_TextMatrix(0, 3, "AMT")
            grid.MSHFlexGrid1.set_ColAlignment(3, 7)
            grid.MSHFlexGrid1.set_ColWidth(3, 1200)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(3, 7)

            grid.MSHFlexGrid1.set_TextMatrix(0, 4, "DISC AMT")
            grid.MSHFlexGrid1.set_ColWidth(4, 1200)
            grid.MSHFlexGrid1.set_ColAlignment(4, 7)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(4, 7)

            grid.MSHFlexGrid1.set_TextMatrix(0, 5, "NET AMT")
            grid.MSHFlexGrid1.set_ColWidth(5, 1400)
            grid.MSHFlexGrid1.set_ColAlignment(5, 7)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(5, 7)

            grid.MSHFlexGrid1.set_TextMatrix(0, 6, "RET INVNO")
            grid.MSHFlexGrid1.set_ColWidth(6, 1400)
            grid.MSHFlexGrid1.set_ColAlignment(6, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(6, 1)


            grid.MSHFlexGrid1.set_TextMatrix(0, 7, "RET DATE")
            grid.MSHFlexGrid1.set_ColWidth(7, 1100)
            grid.MSHFlexGrid1.set_ColAlignment(7, 1)
            grid.MSHFlexGrid1.set_ColAlignmentFixed(7, 1)


            row = grid.MSHFlexGrid1.Row + 1
            grid.MSHFlexGrid1.Rows = row + 1
            For i = 0 To pparty_Count - 1
                rowctr = i
                If p_status = "" Then
                    rs4 = New ADODB.Recordset
                    rs4 = Nothing

                    rs4 = New ADODB.Recordset

                    rs4.Open("Select Distinct creditdetail.[status] As Status,creditdetail.retinvno as rinvno,creditdetail.retinvdate as retinvdate From credit INNER JOIN creditdetail On credit.creditno = creditdetail.creditno Where [credit].creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#", cnn, ADODB.CursorTypeEnum.adOpenStatic)
                    Do While Not rs4.EOF
                        If p_status = "" Then
                            p_status = "'" & rs4.Fields("Status").Value & "'"
                        Else
                            p_status = p_status + " , '" & rs4.Fields("Status").Value & "'"
                        End If
                        rs4.MoveNext()
                    Loop
                    If Not IsNothing(rs4) Then
                        If rs4.State = 1 Then rs4.Close()
                        rs4 = Nothing
                    End If
                End If
                If p_status <> "" Then
                    rs1 = Nothing

                    rs1 = New ADODB.Recordset
                    rs1.Open("Select Product.pname As Product, Sum(creditdetail.quantity) As Qty, Sum(creditdetail.quantityfree) As FreeQty, Sum(creditdetail.Amount) As Amount, Sum(creditdetail.[discount]) As discount From Product Inner Join (creditdetail INNER JOIN [credit] On creditdetail.creditno = [credit].creditno) On creditdetail.Pno1 = Product.Pno1 Where [credit].creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Creditdetail.[status] In(" & p_status & ") And credit.Pcode in (" & line(i) & ") Group By Product.pname Order By Product.pname", cnn, ADODB.CursorTypeEnum.adOpenStatic)

                    RecCount = rs1.RecordCount
                    If RecCount > 0 Then
                        No_Desg = No_Desg + 1
                        row = grid.MSHFlexGrid1.Rows
                        grid.MSHFlexGrid1.Rows = row + 1
                        sql = "select party.pname as pname from party where party.pcode=" & line(i) & ""
                        RS2 = Nothing

                        RS2 = New Recordset
                        RS2.Open(sql, cnn, ADODB.CursorTypeEnum.adOpenStatic)

                        grid.MSHFlexGrid1.set_TextMatrix(row, 0, RS2.Fields("pname").Value)
                        If Not IsNothing(RS2) Then
                            If RS2.State = 1 Then RS2.Close()
                            RS2 = Nothing
                        End If

                        grid.MSHFlexGrid1.Row = row
                        grid.MSHFlexGrid1.Col = 0
                        grid.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow

                        ttqty = "0"
                        ttfreeqty = "0"
                        ttamt = "0"
                        ttdiscamt = "0"
                        ttnetamt = "0"
                        rcnt = 0
                        pono = ""
                        retinvturn = ""
                        retinvno = ""
                        rindate = ""

                        sql = "select creditdetail.retinvno, creditdetail.retinvdate from (creditdetail left join credit on credit.creditno=creditdetail.creditno)where credit.creditdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Creditdetail.[status] In(" & p_status & ") And credit.Pcode in (" & line(i) & ")"
                        RS2 = Nothing
                        RS2 = New Recordset
                        RS2.Open(sql, cnn, ADODB.CursorTypeEnum.adOpenStatic)

                        If RS2.RecordCount > 0 Then
                            retinvno = RS2.Fields("retinvno").Value
                            If Not IsDBNull(RS2.Fields("retinvdate").Value) Then
                                rindate = Format(RS2.Fields("retinvdate").Value, "dd/MM/yy")
                            End If

                        End If
                        If Not IsNothing(RS2) Then
                            If RS2.State = 1 Then RS2.Close()
                            RS2 = Nothing
                        End If

                        Do While Not rs1.EOF
                            destfile = "Credit Reprot All[Product] From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                            If letterformat = 0 Then
                                i_SrNo = CInt(rs1.AbsolutePosition)
                                recctr = CLng(i_SrNo)
                                destfile = "Credit Reprot All[Product] From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                                If Val(recctr) = 1 Then
                                    i_ctr = pmsSetProcess("Please Wait !!! Preparing Report.....", destfile)
                                Else
                                    If pmsProcessStatus(i_ctr, destfile) Then Exit Sub
                                End If
                            End If
                            tasknow = "Gathering Information....."


                            row = grid.MSHFlexGrid1.Rows
                            grid.MSHFlexGrid1.Rows = row + 1
                            grid.MSHFlexGrid1.set_TextMatrix(row, 0, rs1.Fields("Product").Value)

                            grid.MSHFlexGrid1.set_TextMatrix(row, 1, rs1.Fields("Qty").Value)
                            ttqty = Val(ttqty) + Val(grid.MSHFlexGrid1.get_TextMatrix(row, 1))


                            grid.MSHFlexGrid1.set_TextMatrix(row, 2, rs1.Fields("FreeQty").Value)
                            ttfreeqty = Val(ttfreeqty) + Val(grid.MSHFlexGrid1.get_TextMatrix(row, 2))


                            grid.MSHFlexGrid1.set_TextMatrix(row, 3, Format(rs1.Fields("Amount").Value, "########0.00"))
                            ttamt = Val(ttamt) + Val(grid.MSHFlexGrid1.get_TextMatrix(row, 3))


                            grid.MSHFlexGrid1.set_TextMatrix(row, 4, Format(rs1.Fields("discount").Value, "########0.00"))
                            ttdiscamt = Val(ttdiscamt) + Val(grid.MSHFlexGrid1.get_TextMatrix(row, 4))

                            grid.MSHFlexGrid1.set_TextMatrix(row, 5, Val(grid.MSHFlexGrid1.get_TextMatrix(row, 3)) - Val(grid.MSHFlexGrid1.get_TextMatrix(row, 4)))
                            grid.MSHFlexGrid1.set_TextMatrix(row, 5, Format(Val(grid.MSHFlexGrid1.get_TextMatrix(row, 5)), "########0.00"))
                            ttnetamt = Val(ttnetamt) + Val(grid.MSHFlexGrid1.get_TextMatrix(row, 5))

                            grid.MSHFlexGrid1.set_TextMatrix(row, 6, retinvno)
                            grid.MSHFlexGrid1.set_TextMatrix(row, 7, rindate)

                            rcnt = rcnt + 1
                            rs1.MoveNext()
                        Loop
                        If rcnt > 1 Then

                            row = grid.MSHFlexGrid1.Rows
                            grid.MSHFlexGrid1.Rows = row + 1
                            grid.MSHFlexGrid1.row = row
                            grid.MSHFlexGrid1.Col = 0
                            grid.MSHFlexGrid1.cellfontbold = True

                            grid.MSHFlexGrid1.set_TextMatrix(row, 0, "TOTAL : " & rcnt)


                            grid.MSHFlexGrid1.row = row
                            grid.MSHFlexGrid1.Col = 1
                            grid.MSHFlexGrid1.cellfontbold = True

                            grid.MSHFlexGrid1.set_TextMatrix(row, 1, ttqty)

                            grid.MSHFlexGrid1.row = row
                            grid.MSHFlexGrid1.Col = 2
                            grid.MSHFlexGrid1.cellfontbold = True
                            grid.MSHFlexGrid1.set_TextMatrix(row, 2, ttfreeqty)

                            grid.MSHFlexGrid1.row = row
                            grid.MSHFlexGrid1.Col = 3
                            grid.MSHFlexGrid1.cellfontbold = True
                            grid.MSHFlexGrid1.set_TextMatrix(row, 3, Format(Val(ttamt), "########0.00"))

                            grid.MSHFlexGrid1.row = row
                            grid.MSHFlexGrid1.Col = 4
                            grid.MSHFlexGrid1.cellfontbold = True
                            grid.MSHFlexGrid1.set_TextMatrix(row, 4, Format(Val(ttdiscamt), "########0.00"))


                            grid.MSHFlexGrid1.row = row
                            grid.MSHFlexGrid1.Col = 5
                            grid.MSHFlexGrid1.cellfontbold = True
                            grid.MSHFlexGrid1.set_TextMatrix(row, 5, Format(Val(ttnetamt), "########0.00"))
                        End If

                        ttdiscall = Val(ttdiscall) + Val(ttfreeqty)
                        ttqtyall = Val(ttqtyall) + Val(ttqty)
                        ttamtall = Val(ttamtall) + Val(ttamt)
                        ttdiscamtall = Val(ttdiscamtall) + Val(ttdiscamt)
                        ttnetall = Val(ttnetall) + Val(ttnetamt)
                        row = grid.MSHFlexGrid1.Rows
                        grid.MSHFlexGrid1.Rows = row + 1
                    End If

                    If Not IsNothing(rs1) Then
                        If rs1.State = 1 Then rs1.Close()
                        rs1 = Nothing
                    End If
                End If
                pmsCloseProcess(i_ctr)
            Next

            If No_Desg > 1 Then

                row = grid.MSHFlexGrid1.Rows
                grid.MSHFlexGrid1.Rows = row + 1
                grid.MSHFlexGrid1.row = row
                grid.MSHFlexGrid1.Col = 0
                grid.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                grid.MSHFlexGrid1.set_TextMatrix(row, 0, "GRAND TOTAL : ")

                grid.MSHFlexGrid1.row = row
                grid.MSHFlexGrid1.Col = 1
                grid.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                grid.MSHFlexGrid1.set_TextMatrix(row, 1, ttqtyall)

                grid.MSHFlexGrid1.row = row
                grid.MSHFlexGrid1.Col = 2
                grid.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                grid.MSHFlexGrid1.set_TextMatrix(row, 2, ttdiscall)

                grid.MSHFlexGrid1.row = row
                grid.MSHFlexGrid1.Col = 3
                grid.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                grid.MSHFlexGrid1.set_TextMatrix(row, 3, Format(Val(ttamtall), "########0.00"))

                grid.MSHFlexGrid1.row = row
                grid.MSHFlexGrid1.Col = 4
                grid.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                grid.MSHFlexGrid1.set_TextMatrix(row, 4, Format(Val(ttdiscamtall), "########0.00"))

                grid.MSHFlexGrid1.row = row
                grid.MSHFlexGrid1.Col = 5
                grid.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
                grid.MSHFlexGrid1.set_TextMatrix(row, 5, Format(Val(ttnetall), "########0.00"))

                row = grid.MSHFlexGrid1.Rows
                grid.MSHFlexGrid1.Rows = row + 1
            End If
        End If

        If grid.MSHFlexGrid1.Rows > 1 Then
            grid.MSHFlexGrid1.FixedRows = 1
        ElseIf grid.MSHFlexGrid1.Rows <= 1 Then
            grid.MSHFlexGrid1.Rows = grid.MSHFlexGrid1.Rows + 1
            grid.MSHFlexGrid1.FixedRows = 1
        End If

        ''''''''''''KILL RECORDSET''''''''''
        WriteUserlog(grid.Text, Mid(grid.Label3.Text, 1, 200), constring, LoginOperator)
        grid = Nothing
        cnn.Close()
        rs = Nothing
        rs1 = Nothing
        rs3 = Nothing
        rs4 = Nothing
        System.GC.Collect()
    End Sub
End Class
