Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class ReportEssNet
	
	Public Sub MR_Companycashcdt(ByVal myform As Object, Byval constring As String, Byval pcCode As String, Byval p_Dt1 As String, Byval p_Dt2 As String)

		
		On Error Resume Next
		Dim ERR As New clsPmsErrorLog
		Dim CN As New Connection
		CN.Open(constring)
		
		Dim mcnt As Integer
		Dim J As Integer
		Dim K As Integer
		Dim itcnt As Double
		Dim fld1 As String
		Dim fld2 As String
        Dim fld3 As String

        Dim cashtot As Double

        Dim tamt As Double
        Dim tcamt, ccamt As Double
        Dim rs As New ADODB.Recordset
        myform.MSHFlexGrid1.Clear()

        myform.MSHFlexGrid1.set_Cols(10)
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.fixedRows = 1

        'Header
        K = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, K, "PCODE")
        myform.MSHFlexGrid1.set_ColWidth(K, 800)
        myform.MSHFlexGrid1.set_ColAlignment(K, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(K, 1)

        K = K + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, K, "COMPANY")
        myform.MSHFlexGrid1.set_ColWidth(K, 2200)
        myform.MSHFlexGrid1.set_ColAlignment(K, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(K, 1)
        K = K + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, K, "ADDRESS")
        myform.MSHFlexGrid1.set_ColWidth(K, 3000)
        myform.MSHFlexGrid1.set_ColAlignment(K, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(K, 1)

        K = K + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, K, "CITY")
        myform.MSHFlexGrid1.set_ColWidth(K, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(K, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(K, 1)

        K = K + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, K, "STATE")
        myform.MSHFlexGrid1.set_ColWidth(K, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(K, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(K, 1)
        K = K + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, K, "PHONE NO")
        myform.MSHFlexGrid1.set_ColWidth(K, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(K, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(K, 1)

        K = K + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, K, "TIN VAT")
        myform.MSHFlexGrid1.set_ColWidth(K, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(K, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(K, 7)

        K = K + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, K, "TIN CST")
        myform.MSHFlexGrid1.set_ColWidth(K, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(K, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(K, 7)

        K = K + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, K, "CASH")
        myform.MSHFlexGrid1.set_ColWidth(K, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(K, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(K, 7)

        K = K + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, K, "CREDIT")
        myform.MSHFlexGrid1.set_ColWidth(K, 1500)
        myform.MSHFlexGrid1.set_ColAlignment(K, 7)
        myform.MSHFlexGrid1.set_ColAlignmentFixed(K, 7)


        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        myform.Label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)

        myform.Text = "Sale Report, Company Wise Cash/Credit"

        myform.Label3.Text = " Company Wise Cash/Credit, Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

        myform.Show()

        tamt = 0
        mcnt = 1
        K = 0

        fld1 = "Select party.pcode,party.pname,party.address1,party.address2,party.address3,party.city,party.state,party.phone1,party.phone2,party.phone3," &
        "party.cstno,party.bstno,sale.invoicetype,sum(saledetail.netamount)as pamt" &
        " from ((sale left join saledetail on sale.invno=saledetail.invno)left join product on saledetail.pno1=product.pno1)left join party on product.company=party.pcode" &
        " where party.pcode in(" & pcCode & ") and sale.invdate between # " & p_Dt1 & "# and # " & p_Dt2 & " # group by party.pcode,party.pname,party.address1,party.address2,party.address3,party.city,party.state,party.phone1,party.phone2,party.phone3,party.cstno,party.bstno,sale.invoicetype order by party.pname,sale.invoicetype "

        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(fld1, CN, 3, -1)
        If rs.RecordCount > 0 Then rs.MoveFirst()
        fld2 = ""
        fld3 = ""
        tcamt = 0
        ccamt = 0
        itcnt = 0
        Dim credittot As Double
        Dim lp As Integer
        Dim chk As Long
        Dim tem As String
        Dim msg As String

        While (rs.EOF = False)
            lp = rs.AbsolutePosition
            chk = lp
            tem = "Company Wise Cash/Credit Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            If Val(chk) = 1 Then
                J = pmsSetProcess("Please Wait !!! Preparing Report.....", tem)
            Else
                If pmsProcessStatus(J, "") = True Then
                    rs.Close()
                    rs = Nothing
                    CN.Close()
                    Exit Sub
                End If
            End If
            msg = "Gathering Information....."
            K = 0
            myform.MSHFlexGrid1.set_TextMatrix(mcnt, K, rs.Fields("pcode").Value) : K = K + 1
            myform.MSHFlexGrid1.set_TextMatrix(mcnt, K, rs.Fields("pname").Value) : K = K + 1
            myform.MSHFlexGrid1.set_TextMatrix(mcnt, K, IIf(IsDBNull(rs.Fields("address1").Value.ToString) Or rs.Fields("address1").Value.ToString = "", "", rs.Fields("address1").Value.ToString & ",") & IIf(IsDBNull(rs.Fields("address2").Value.ToString) Or rs.Fields("address2").Value.ToString = "", "", rs.Fields("address2").Value.ToString & ",") & IIf(IsDBNull(rs.Fields("address3").Value.ToString) Or rs.Fields("address3").Value.ToString = "", "", rs.Fields("address3").Value.ToString)) : K = K + 1
            myform.MSHFlexGrid1.set_TextMatrix(mcnt, K, rs.Fields("city").Value.ToString()) : K = K + 1
            myform.MSHFlexGrid1.set_TextMatrix(mcnt, K, rs.Fields("state").Value.ToString()) : K = K + 1

            myform.MSHFlexGrid1.set_TextMatrix(mcnt, K, IIf(IsDBNull(rs.Fields("phone1").Value.ToString) Or rs.Fields("phone1").Value.ToString = "", "", rs.Fields("phone1").Value.ToString & ",") & IIf(IsDBNull(rs.Fields("phone2").Value.ToString) Or rs.Fields("phone2").Value.ToString = "", "", rs.Fields("phone2").Value.ToString & ",") & IIf(IsDBNull(rs.Fields("phone3").Value.ToString) Or rs.Fields("phone3").Value.ToString = "", "", rs.Fields("phone3").Value.ToString)) : K = K + 1
            myform.MSHFlexGrid1.set_TextMatrix(mcnt, K, rs.Fields("bstno").Value.ToString()) : K = K + 1
            myform.MSHFlexGrid1.set_TextMatrix(mcnt, K, rs.Fields("cstno").Value.ToString()) : K = K + 1
            If rs.Fields("invoicetype").Value = 1 Then
                myform.MSHFlexGrid1.set_TextMatrix(mcnt, K, Format(rs.Fields("pamt").Value, "########0.00")) : K = K + 1
                myform.MSHFlexGrid1.set_TextMatrix(mcnt, K, "0.00")
                tcamt = tcamt + rs.Fields("pamt").Value
                cashtot = cashtot + rs.Fields("pamt").Value
            Else
                myform.MSHFlexGrid1.set_TextMatrix(mcnt, K, "0.00") : K = K + 1
                myform.MSHFlexGrid1.set_TextMatrix(mcnt, K, Format(rs.Fields("pamt").Value, "########0.00")) : K = K + 1
                ccamt = ccamt + rs.Fields("pamt").Value
                credittot = credittot + rs.Fields("pamt").Value
            End If


            myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
            mcnt = mcnt + 1
            itcnt = itcnt + 1
            rs.MoveNext()
        End While

        myform.MSHFlexGrid1.Rows = myform.MSHFlexGrid1.Rows + 1
        mcnt = mcnt + 1
        myform.MSHFlexGrid1.Row = mcnt
        myform.MSHFlexGrid1.Col = 1
        myform.mshflexgrid1.cellfontbold = True
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(mcnt, 1, "Total : " & Val(itcnt))
        myform.MSHFlexGrid1.Row = mcnt
        myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols - 2
        myform.mshflexgrid1.cellfontbold = True
        myform.mshflexgrid1.cellbackcolor = Color.Yellow

        myform.MSHFlexGrid1.set_TextMatrix(mcnt, myform.MSHFlexGrid1.get_Cols - 2, Format(cashtot, "########0.00"))
        myform.MSHFlexGrid1.Row = mcnt
        myform.MSHFlexGrid1.Col = myform.MSHFlexGrid1.get_Cols - 1
        myform.mshflexgrid1.cellfontbold = True
        myform.mshflexgrid1.cellbackcolor = Color.Yellow
        myform.MSHFlexGrid1.set_TextMatrix(mcnt, myform.MSHFlexGrid1.get_Cols - 1, Format(credittot, "########0.00"))


        If Not IsNothing(rs) Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If
        Call pmsCloseProcess(J)

        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        CN.Close()
        rs = Nothing
        GC.Collect()
	End Sub
	
  End Class
