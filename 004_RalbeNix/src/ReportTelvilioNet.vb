Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class ReportTelvilioNet

    Inherits ReportEssNet

#Region "Sale Company Party Product Report Only Free Products"

    Public Function Sk_CompPartyProdReport_160510_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Builds the free/scheme product sales report in two picker steps, pushes the choices onto
        ' DispRecord and returns the new stack depth and the record array through retval11.
        On Error Resume Next

        Dim slog As New clsPmsErrorLog

        Dim Cn As New ADODB.Connection
        Cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0

        Dim s1 As Date
        Dim sql As String
        Dim Mfieldname As String
        Dim Rs As New Recordset
        cdt1 = cddt1
        cdt2 = cddt2



        Dim al As Boolean

        If UseReportDateUniv = False Then
            Dim rsc As New Recordset
            sql = "SELECT yearfrom, yearto,prefix From company"
            rsc.Open(sql, Cn, 3, -1)
            ' A Date holding only "12:00:00 AM" is the default, empty value, so it counts as no
            ' span given.
            If (Not (IsDate(cdt1)) Or (cdt1 = "12:00:00 AM") Or (Not (IsDate(cdt2)) Or (cdt2 = "12:00:00 AM"))) Then
                ' With no span given, the span falls back to the company year range from the first
                ' company row.
                cdt1 = rsc.Fields("yearfrom").Value
                CDate(cdt1).AddDays(-1)
                cdt2 = rsc.Fields("yearto").Value
                CDate(cdt1).AddDays(1)
                s1 = rsc.Fields("yearfrom").Value
                CDate(cdt1).AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            rsc.Close()

            Dim i1 As Integer
            i1 = Sk_CallDateDialog(constring, 0)
            ' A return of 5 from the date dialog ends the function before any picker is shown or
            ' any stack entry is written.
            If i1 = 5 Then
                Cn.Close()
                Exit Function
            End If
        Else

            If (Not (IsDate(cdt1)) Or (cdt1 = "12:00:00 AM") Or (Not (IsDate(cdt2)) Or (cdt2 = "12:00:00 AM"))) Then
                Dim i As Integer
                i = Sk_CallDateDialog(constring, 0)
                If i = 5 Then
                    Cn.Close()
                    Exit Function
                End If
            End If
        End If


        Dim mdt1 As String
        Dim mdt2 As String
        ' Jet # date literals read month before day, so the span is formatted MM/dd/yyyy whatever
        ' the machine locale is.
        mdt1 = CDate(cdt1).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        mdt2 = CDate(cdt2).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)

        ' cddt1 and cddt2 are passed ByVal, so these assignments do not reach the caller.
        cddt1 = cdt1
        cddt2 = cdt2


        Dim fh As String
        fh = "|SL|DISTRIBUTION," & _
           "|CURP|TRANSFEROUT"


        Dim sh1 As String
        sh1 = "SELECT"
        Dim wh1 As String
        wh1 = "3000"
        Dim ah1 As String
        ah1 = "1"

        Dim sh2 As String
        sh2 = "Select Distinct Party.Pname,party.pcode From Party INNER JOIN Product On Product.Company = Party.Pcode Order By Party.Pname"
        Dim wh2 As String
        wh2 = "COMPANY,CODE"

        Dim ws2 As String
        ws2 = "3500"
        Dim ah2 As String
        ah2 = "1"


        Dim sh3 As String


        sh3 = "SELECT distinct party.pname, party.pcode FROM sale INNER JOIN party ON sale.pcode = party.pcode where invdate " & _
                "between #" & mdt1 & "# and #" & mdt2 & "# union " & _
                "SELECT distinct party.pname, party.pcode FROM transferout INNER JOIN party ON transferout.pcode = party.pcode " & _
                "where invdate between #" & mdt1 & "# and #" & mdt2 & "# union " & _
                "SELECT distinct party.pname, party.pcode FROM Credit INNER JOIN party ON Credit.pcode = party.pcode where Creditdate " & _
                "between #" & mdt1 & "# and #" & mdt2 & "# "

        Dim wh3 As String
        wh3 = "SALES PARTY,CODE"


        Dim ws3 As String
        ws3 = "3500"
        Dim ah3 As String
        ah3 = "1"

        Dim fh4 As String
        fh4 = "PARTY/COMPANY WISE,COMPANY WISE,PARTY WISE,PRODUCT SUMMARY"

        Dim sh4 As String
        sh4 = "GROUP OPTION"
        Dim wh4 As String
        wh4 = "3000"
        Dim ah4 As String
        ah4 = "1"

        Dim fch1 As String
        fch1 = "|SL|INC. FREE QTY IN NET WT."

        Dim sch1 As String
        sch1 = ""
        Dim wch1 As String
        wch1 = "3000"
        Dim ach1 As String
        ach1 = "1"


        Dim str4 As String
        str4 = "Select Invoice Type / Company / Party Wise"

        Sk_LoadCusparty(fh, 1, sh1, wh1, ah1, 1, Cn, 0, "", "", sh2, 0, wh2, ws2, ah2, 1, Cn, sh3, 0, wh3, ws3, ah3, 1, Cn, fch1, _
                     1, sch1, wch1, ach1, 1, Nothing, "", 0, 0, 0, 0, _
                     0, 0, 0, False, str4, "", "", False)


        ' A reject tick, or a grid holding only its header row, ends the function without a report
        ' or a stack entry.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            Cn.Close()
            Exit Function
        Else

            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                Cn.Close()
                Exit Function
            End If

            If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
                Cn.Close()
                Exit Function
            End If


            If SK_FrmCusparty.MSHFlexGrid3.Rows = 1 Then
                Cn.Close()
                Exit Function
            End If
        End If


        Dim Gdist As Integer

        ' Rows 1 and 2 are the SL and TRANSFEROUT ticks: only SL gives 1, only TRANSFEROUT gives
        ' 2, and both or neither give 3.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then

            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                Gdist = 3

            Else
                Gdist = 1

            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
                Gdist = 2

            Else
                Gdist = 3

            End If

        End If

        Dim ifg As Integer
        ifg = 0
        Dim dist As Integer
        ' With no company ticked, ifg stays 0 and every row goes into cmpcode, so an empty choice
        ' means all companies.
        For dist = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(dist, 1) = 1 Then
                ifg = 5
                Exit For
            End If
        Next dist
        Dim cmpcode As String

        ' Column 3 codes are joined with commas, e.g. codes 10 and 12 give "10,12".
        For dist = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

            If (ifg = 0 Or SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(dist, 1) = 1) Then
                If cmpcode = "" Then
                    cmpcode = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(dist, 3)
                Else
                    cmpcode = cmpcode & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(dist, 3)
                End If
            End If
        Next dist


        Dim ifg1 As Integer
        ifg1 = 0
        Dim dist1 As Integer
        For dist1 = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(dist1, 1) = 1 Then
                ifg1 = 5
                Exit For
            End If
        Next dist1
        Dim cmpcode1 As String

        For dist1 = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1

            If (ifg1 = 0 Or SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(dist1, 1) = 1) Then
                If cmpcode1 = "" Then
                    cmpcode1 = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(dist1, 3)
                Else
                    cmpcode1 = cmpcode1 & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(dist1, 3)
                End If
            End If
        Next dist1

        Dim split As Integer

        ' split becomes 1 if any group option is ticked; otherwise it stays 0.
        For dist = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1

            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(dist, 1) = 1 Then
                split = 1
                Exit For
            End If
        Next dist


        ' Every value needed from the picker is read before it is closed.
        SK_FrmCusparty.Close()


        Dim mgroup As String
        ' UNION drops duplicates, so each product number sold, transferred or credited in the span
        ' appears once in z.
        mgroup = "Select pno1 from (SELECT saledetail.pno1 FROM sale INNER JOIN saledetail ON sale.invno = saledetail.invno " & _
              "where invdate between #" & mdt1 & "# and #" & mdt2 & "# union " & _
             "Select transferoutdetail.pno1 FROM transferout INNER JOIN transferoutdetail ON transferout.invno = transferoutdetail.invno " & _
             "where invdate between #" & mdt1 & "# and #" & mdt2 & "# union " & _
              "Select Creditdetail.pno1 FROM Credit INNER JOIN Creditdetail ON Credit.Creditno = Creditdetail.Creditno " & _
            "where Creditdate between #" & mdt1 & "# and #" & mdt2 & "# )"
        Rs = Nothing
        Rs = New ADODB.Recordset
        Rs.Open(mgroup, Cn, 3, -1)

        Dim z As String
        z = ""
        Do While Not Rs.EOF
            If z = "" Then
                z = Rs.Fields("pno1").Value
            Else
                z = z & "," & Rs.Fields("pno1").Value
            End If
            Rs.MoveNext()
        Loop


        If Not IsNothing(Rs) Then
            If Rs.State = 1 Then Rs.Close()
            Rs = Nothing
        End If

        sql = "SELECT Product.Pno1 , Product.Pno ,Product.Pname AS PRODUCT, Product.Groupname,Party.Pname From Product INNER JOIN " & _
            "Party On Product.Company = Party.Pcode WHERE product.pno1 in (" & z & ") Order By Product.Pname"
        Mfieldname = "NO,CODE,PRODUCT NAME,GROUP NAME,COMPANY"

        Dim Head3 As String
        Head3 = "1000,1200,3000,2000,3000"
        Dim display3 As String
        display3 = "1,1,1,1,1"
        Dim str As String
        str = "Select Product Wise / Free Scheme Products"

        Sk_LoadCusparty(sql, 0, Mfieldname, Head3, display3, 1, Cn, 1, "", _
                     "Only Free/Scheme Products", "", 0, _
                                         "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, _
                                         0, 0, 0, 0, 0, 0, False, str, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then

            Cn.Close()
            Exit Function
        Else

            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                Cn.Close()
                Exit Function
            End If

        End If


        ' Check1 is the "Only Free/Scheme Products" option of the product picker.
        al = SK_FrmCusparty.Check1.Checked

        Dim split1 As Integer
        Dim prdcode As String
        split1 = 0

        ' As with companies, no ticked product means every listed product goes into prdcode.
        For dist = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(dist, 1) = 1 Then
                split1 = 5
                Exit For
            End If
        Next dist


        For dist = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1

            If (split1 = 0 Or SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(dist, 1) = 1) Then
                If prdcode = "" Then
                    prdcode = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(dist, 2)
                Else
                    prdcode = prdcode & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(dist, 2)
                End If
            End If
        Next dist


        SK_FrmCusparty.Close()




        ' DispStack is passed ByVal, so the new depth reaches the caller only through retval11 key
        ' "1".
        DispStack = DispStack + 1

        ' DispRecord columns 1 to 12 follow the argument order of the report call below, so the
        ' same choice can be rerun from the stack.
        DispRecord(DispStack, 0) = "Sale Report Bill Copy, Company Party Product|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = mdt1
        DispRecord(DispStack, 4) = mdt2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(Gdist)
        DispRecord(DispStack, 8) = cmpcode
        DispRecord(DispStack, 9) = cmpcode1
        DispRecord(DispStack, 10) = CStr(al)
        DispRecord(DispStack, 11) = CStr(split)
        DispRecord(DispStack, 12) = prdcode

        Sk_CompPartyProdReport_160510(myform, constring, mdt1, mdt2, cdt1, cdt2, Gdist, cmpcode, cmpcode1, al, split, prdcode, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ' Key "1" holds the stack depth and key "2" the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)


        Cn.Close()

        Return (retval11)


    End Function


#End Region

End Class
