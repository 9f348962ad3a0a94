Imports System
Imports ADODB

Partial Public Class ReportEssNet

    Public Sub SaleReportBillParty(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As DateTime, ByVal cdt2 As DateTime, ByVal qtype As Integer, ByVal P_TPROD1 As String, ByVal h_cdt1 As DateTime, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Int32 = 0)

        On Error Resume Next

        Dim pms_ErrLog As New clsPmsErrorLog


        Dim pmsCon1 As New ADODB.Connection

        pmsCon1.Open(constring)


        Dim anyVariable As Object

        Dim anyarray() As String

        Dim cntr As Integer

        Dim cntr1 As Integer


        Dim i, j, k, l, srcol, sr1col As Integer
        Dim p As String

        Dim mysql As String

        Dim mysql1 As String


        Dim ln As Integer

        Dim glntot As Double

        Dim glntotqty As Double

        Dim gtot As Integer

        Dim row1, col1 As Integer

        Dim qfilter As String


        Dim tmp_col As String

        Dim prod_col1 As String

        Dim kQry As String

        Dim cap As String

        Dim cmsg As String

        Dim hndl As Integer
        Dim fileid As Integer

        Dim H, t As Long

        Dim rs11 As New ADODB.Recordset

        Dim rs1 As New ADODB.Recordset

        Dim rs2 As New ADODB.Recordset

        myform.Text = "Sale Report Party"

        If cdt1 = h_cdt1 Then
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Sale Report Party, Bill Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
            myform.Label3.Text = "Sale Report Party, Bill Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        With myform
            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If
            ReDim anyarray(10)
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(5)
            .MSHFlexGrid1.Fixedrows = 1
            anyarray(1) = "INV NO"
            anyarray(2) = "INV DATE"
            anyarray(3) = "PARTY"
            anyarray(4) = "AMT"
            anyarray(5) = "SALE ADDRESS"


            k = 0
            Do While k <= 4
                .MSHFlexGrid1.set_TextMatrix(0, k, anyarray(k + 1))
                k = k + 1
            Loop

            .MSHFlexGrid1.set_ColWidth(0, 2000)
            .MSHFlexGrid1.set_ColWidth(1, 1100)
            .MSHFlexGrid1.set_ColWidth(2, 2500)
            .MSHFlexGrid1.set_ColWidth(3, 1500)
            .MSHFlexGrid1.set_ColWidth(4, 3000)

            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)

            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 1)

            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)

            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 1)


            i = 1
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            i = i + 1

            ln = 1
            srcol = 1

            qfilter = "'S' as a1,val(mid(invno," & LTrim(RTrim(Str(ln))) & ")) as a2,"

            kQry = "select * from parameter"
            rs11 = Nothing
            rs11 = New ADODB.Recordset
            rs11.Open(kQry, pmsCon1, 3, -1)
            srcol = rs11.Fields("billSeriesSize").Value

            sr1col = 1

            qfilter = "'S' as a1, val(mid(invno," & LTrim(RTrim(Str(srcol))) & ")) as a2,"

            prod_col1 = "'T' as a1, val(mid(invno," & LTrim(RTrim(Str(sr1col))) & ")) as a2,"

            kQry = "select party.pname, party.pcode,party.address1,party.address2,party.address3,party.phone1,party.phone2,party.phone3 from party where party.pcode in (" & P_TPROD1 & ")order by party.pname"

            rs1 = Nothing
            rs1 = New ADODB.Recordset

            rs1.Open(kQry, pmsCon1, 3, -1)

            If rs1.RecordCount > 0 Then
                rs1.MoveFirst()

                H = rs1.RecordCount
                Do Until rs1.EOF

                    If letterformat = 0 Then
                        l = CInt(rs1.AbsolutePosition)
                        t = l
                        cmsg = "Sale Report, Party Bill Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If Val(t) = 1 Then
                            hndl = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", cmsg)
                        Else
                            If SK_ModGlobal.pmsProcessStatus(hndl, "") Then
                                If rs1.State = 1 Then rs1.Close()
                                GoTo pmsExit
                            End If
                        End If
                        cap = "Gathering Information....."
                    End If

                    p = rs1.Fields("pcode").Value
                    If qtype = 1 Then
                        kQry = "(select " & qfilter & " type,invno,invdate,pcode,cashdiscount,gross,type,address1,address2 from sale where ((invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ) and (pcode=" & LTrim(RTrim(Str(p))) & "))) union (select " & prod_col1 & " type,invno,invdate,pcode,cashdiscount,gross,type,address1,address2 from transferout where ((invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "# ) and (pcode=" & LTrim(RTrim(Str(p))) & "))) order by [invdate],a1,a2"
                    ElseIf qtype = 2 Then
                        kQry = "select autoinc,invno,invdate,pcode,cashdiscount,gross,type,address1,address2 from sale where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and pcode=" & LTrim(RTrim(Str(p))) & " order by invdate,val(mid(invno," & LTrim(Str(srcol)) & "))"
                    ElseIf qtype = 3 Then
                        kQry = "select autoinc,invno,invdate,pcode,cashdiscount,gross,type,address1,address2 from transferout where invdate between # " & p_Dt1 & "# and # " & p_Dt2 & "#  and pcode=" & LTrim(RTrim(Str(p))) & " order by invdate,val(mid(invno," & LTrim(Str(sr1col)) & "))"

                    End If

                    rs2 = Nothing
                    rs2 = New ADODB.Recordset
                    rs2.Open(kQry, pmsCon1, 3, -1)
                    If rs2.RecordCount > 0 Then
                        .MSHFlexGrid1.Row = i
                        .MSHFlexGrid1.Col = 2
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(i, 2, rs1.Fields("pname").Value)
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        i = i + 1
                        .MSHFlexGrid1.Row = i
                        .MSHFlexGrid1.Col = 2
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(i, 2, "ADDRESS : " & IIf(IsDBNull(rs1.Fields("address1").Value.ToString) Or rs1.Fields("address1").Value.ToString = "", "", rs1.Fields("address1").Value.ToString & ",") & IIf(IsDBNull(rs1.Fields("address2").Value.ToString) Or rs1.Fields("address2").Value.ToString = "", "", rs1.Fields("address2").Value.ToString & ",") & IIf(IsDBNull(rs1.Fields("address3").Value.ToString) Or rs1.Fields("address3").Value.ToString = "", "", rs1.Fields("address3").Value.ToString))
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        i = i + 1
                        .MSHFlexGrid1.Row = i
                        .MSHFlexGrid1.Col = 2
                        .MSHFlexGrid1.CellFontBold = True
                        .MSHFlexGrid1.set_TextMatrix(i, 2, "PH : " & IIf(IsDBNull(rs1.Fields("phone1").Value.ToString) Or rs1.Fields("phone1").Value.ToString = "", "", rs1.Fields("phone1").Value.ToString & ",") & IIf(IsDBNull(rs1.Fields("phone2").Value.ToString) Or rs1.Fields("phone2").Value.ToString = "", "", rs1.Fields("phone2").Value.ToString & ",") & IIf(IsDBNull(rs1.Fields("phone3").Value.ToString) Or rs1.Fields("phone3").Value.ToString = "", "", rs1.Fields("phone3").Value.ToString))
                        .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                        i = i + 1

                        rs2.MoveFirst()


                        j = 0
                        Do While Not (rs2.EOF)

                            If rs2.Fields("type").Value = "SALE" Then
                                .MSHFlexGrid1.set_TextMatrix(i, 0, ("Sale-" & LTrim(RTrim(rs2.Fields("invno").Value))))
                            ElseIf rs2.Fields("type").Value = "TOUT" Then
                                .MSHFlexGrid1.set_TextMatrix(i, 0, (rs11.Fields("toutreportword").Value + "-" + LTrim(RTrim(rs2.Fields("invno").Value))))
                            End If
                            .MSHFlexGrid1.set_TextMatrix(i, 1, Format(rs2.Fields("invdate").Value, "dd/MM/yy"))

                            .MSHFlexGrid1.set_TextMatrix(i, 2, rs1.Fields("pname").Value)
                            .MSHFlexGrid1.set_TextMatrix(i, 3, Format(rs2.Fields("gross").Value, "########0.00"))
                            myform.MSHFlexGrid1.set_TextMatrix(i, 4, IIf(IsDBNull(rs2.Fields("address1").Value.ToString) Or rs2.Fields("address1").Value.ToString = "", "", rs2.Fields("address1").Value.ToString & ",") & IIf(IsDBNull(rs2.Fields("address2").Value.ToString) Or rs2.Fields("address2").Value.ToString = "", "", rs2.Fields("address2").Value.ToString & " "))
                            glntot = glntot + rs2.Fields("gross").Value

                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            i = i + 1
                            j = j + 1
                            rs2.MoveNext()
                        Loop

                        If j > 1 Then
                            .MSHFlexGrid1.Row = i
                            .MSHFlexGrid1.Col = 0
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 0, "TOTAL : " & LTrim(RTrim(Str(j))))

                            .MSHFlexGrid1.Row = i
                            .MSHFlexGrid1.Col = 3
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 3, Format(glntot, "########0.00"))

                            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                            i = i + 1
                        End If
                        gtot = gtot + j
                        glntotqty = glntotqty + glntot

                        j = 0
                        glntot = 0

                    End If

                    If Not IsNothing(rs2) Then
                        If rs2.State = 1 Then rs2.Close()
                        rs2 = Nothing
                    End If

                    rs1.MoveNext()
                Loop

                If Not IsNothing(rs1) Then
                    If rs1.State = 1 Then rs1.Close()
                    rs1 = Nothing
                End If

                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                i = i + 1


                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.Col = 0
                .MSHFlexGrid1.CellBackColor = Color.Yellow

                .MSHFlexGrid1.set_TextMatrix(i, 0, "G TOTAL : " & LTrim(RTrim(Str(gtot))))

                .MSHFlexGrid1.Row = i
                .MSHFlexGrid1.Col = 3
                .MSHFlexGrid1.CellBackColor = Color.Yellow
                .MSHFlexGrid1.set_TextMatrix(i, 3, Format(glntotqty, "########0.00"))

                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
                SK_ModGlobal.pmsCloseProcess(hndl)

            End If

        End With

        SK_ModGlobal.WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)

pmsExit:

        If Not IsNothing(rs11) Then
            If rs11.State = 1 Then rs11.Close()
            rs11 = Nothing
        End If
        pmsCon1.Close()


        rs11 = Nothing


        rs2 = Nothing


        rs1 = Nothing

        GC.Collect()

    End Sub

End Class
