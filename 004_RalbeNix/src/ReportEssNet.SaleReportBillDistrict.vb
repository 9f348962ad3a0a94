Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports MSHierarchicalFlexGridLib
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class ReportEssNet

  Public Sub SaleReportBillDistrict(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal qtype As Integer, ByVal p_tprod As String, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
    On Error Resume Next
    Dim objError As clsPmsErrorLog
    objError = New clsPmsErrorLog
    Dim Conn As New Connection
    Conn.Open(constring)
    Dim p_Query, Bill_Ser_Size, p_msg, Typence, p_pname, h_pname, p_district, h_district As String
    Dim Virtical_Index, j, l_Index, r, pr_index As Integer
    Dim t_amount, t_disc, t_net, t_taxable, t_gross As Double
    Dim sub_amount, sub_disc, sub_net, sub_taxable, sub_gross As Double
    Dim grd_amount As Double
    Dim h_taxable, h_gross As Double
    Dim h_pamount, h_psgross, h_popramount, h_popsgross, h_pctramount, h_pcctsgross As Double
    Dim pd_taxable, pd_gross As Double
    Dim pg_amount, pg_disc, pg_net, pg_taxable, pg_gross, pg_index As Double
    Dim RS As New Recordset
    Dim Rs_tot As New Recordset
    h_pname = ""
    Dim myfrm As Object = myform

    'Bill_Ser_Size
    p_Query = "SELECT * From Parameter"
    Rs_tot = Nothing
    Rs_tot = New Recordset
    Rs_tot.Open(p_Query, Conn, CursorTypeEnum.adOpenStatic)
    Bill_Ser_Size = Rs_tot.Fields("BillSeriesSize").Value

    If letterformat = 0 Then
      myfrm.Show()
    Else
      myfrm.Hide()
    End If
    'Intialising the Start Position for the Defining Heading and Total for PartyWise
    Dim a(8) As String

    myfrm.MSHFlexGrid1.Rows = 2
    myfrm.MSHFlexGrid1.set_Cols(8)
    myfrm.MSHFlexGrid1.Fixedrows = 1

    myfrm.Text = "Sale Report, HQtr BillWise"
    myfrm.Label3.Font = New System.Drawing.Font(myfrm.Label3.Font.name.ToString, myfrm.Label3.Font.size, System.Drawing.FontStyle.Bold)
    If h_cdt1 = cdt1 Then
      myfrm.Label3.Text = "Sale Report, HQtr BillWise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
    Else
      myfrm.Label3.Text = "Sale Report, HQtr BillWise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
    End If

    a(1) = "INV NO"
    a(2) = "INV DATE"
    a(3) = "PARTY / HQtr"
    a(4) = "AMT"
    a(5) = "DISC"
    a(6) = "NET AMT"
    a(7) = "TAX AMT"
    a(8) = "GROSS"
    For l_Index = 0 To 7
      myfrm.MSHFlexGrid1.set_TextMatrix(0, l_Index, a(l_Index + 1))
    Next l_Index
    myfrm.MSHFlexGrid1.set_ColWidth(0, 1300)
    myfrm.MSHFlexGrid1.set_ColWidth(1, 1100)
    myfrm.MSHFlexGrid1.set_ColWidth(2, 2500)
    myfrm.MSHFlexGrid1.set_ColWidth(3, 1500)
    myfrm.MSHFlexGrid1.set_ColWidth(4, 1300)
    myfrm.MSHFlexGrid1.set_ColWidth(5, 1500)
    myfrm.MSHFlexGrid1.set_ColWidth(6, 1300)
    myfrm.MSHFlexGrid1.set_ColWidth(7, 1500)
    myfrm.MSHFlexGrid1.set_ColAlignment(0, AlignmentSettings.flexAlignLeftCenter)
    myfrm.MSHFlexGrid1.set_ColAlignmentFixed(0, AlignmentSettings.flexAlignLeftCenter)
    myfrm.MSHFlexGrid1.set_ColAlignment(1, AlignmentSettings.flexAlignLeftCenter)
    myfrm.MSHFlexGrid1.set_ColAlignmentFixed(1, AlignmentSettings.flexAlignLeftCenter)
    myfrm.MSHFlexGrid1.set_ColAlignment(2, AlignmentSettings.flexAlignLeftCenter)
    myfrm.MSHFlexGrid1.set_ColAlignmentFixed(2, AlignmentSettings.flexAlignLeftCenter)
    myfrm.MSHFlexGrid1.set_ColAlignment(3, AlignmentSettings.flexAlignRightCenter)
    myfrm.MSHFlexGrid1.set_ColAlignmentFixed(3, AlignmentSettings.flexAlignRightCenter)
    myfrm.MSHFlexGrid1.set_ColAlignment(4, AlignmentSettings.flexAlignRightCenter)
    myfrm.MSHFlexGrid1.set_ColAlignmentFixed(4, AlignmentSettings.flexAlignRightCenter)
    myfrm.MSHFlexGrid1.set_ColAlignment(5, AlignmentSettings.flexAlignRightCenter)
    myfrm.MSHFlexGrid1.set_ColAlignmentFixed(5, AlignmentSettings.flexAlignRightCenter)
    myfrm.MSHFlexGrid1.set_ColAlignment(6, AlignmentSettings.flexAlignRightCenter)
    myfrm.MSHFlexGrid1.set_ColAlignmentFixed(6, AlignmentSettings.flexAlignRightCenter)
    myfrm.MSHFlexGrid1.set_ColAlignment(7, AlignmentSettings.flexAlignRightCenter)
    myfrm.MSHFlexGrid1.set_ColAlignmentFixed(7, AlignmentSettings.flexAlignRightCenter)
    Virtical_Index = 1
    l_Index = 0
    pg_index = 0
    sub_amount = 0
    t_amount = 0
    t_disc = 0
    t_net = 0
    h_taxable = 0
    h_gross = 0
    sub_disc = 0
    sub_net = 0
    sub_taxable = 0
    sub_gross = 0
    grd_amount = 0
    If qtype = 1 Then
      p_Query = "(select sale.autoinc,sale.type,sale.invno,sale.invdate,sale.pcode,sale.total,sale.prodwisetax,sale.prodwisediscount,sale.gross,party.pname as pname,district.districtname from  ((sale left join party on party.pcode=sale.pcode)LEFT JOIN district ON district.districtno=party.partydistrict) where sale.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and party.partydistrict in(" & p_tprod & ")) union (select transferout.autoinc,transferout.type,transferout.invno,transferout.invdate,transferout.pcode,transferout.total,transferout.prodwisetax,transferout.prodwisediscount,transferout.gross,party.pname,district.districtname from  ((transferout left join party on party.pcode=transferout.pcode)LEFT JOIN district ON district.districtno=party.partydistrict)"
      p_Query = p_Query & " where transferout.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and party.partydistrict in(" & p_tprod & ")) order by districtname,pname,[invdate],[autoinc]"
    ElseIf qtype = 2 Then
      p_Query = "select sale.type,sale.invno,sale.invdate,sale.pcode,sale.total,sale.prodwisetax,sale.prodwisediscount,sale.gross,party.pname as pname,district.districtname from  ((sale left join party on party.pcode=sale.pcode)LEFT JOIN district ON district.districtno=party.partydistrict) where sale.invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and party.partydistrict in(" & p_tprod & ") order by districtname,pname, sale.[invdate],sale.[autoinc]"
    ElseIf qtype = 3 Then
      p_Query = "select transferout.type,transferout.invno,transferout.invdate,transferout.pcode,transferout.total,transferout.prodwisetax,transferout.prodwisediscount,transferout.gross,party.pname,district.districtname from  ((transferout left join party on party.pcode=transferout.pcode)LEFT JOIN district ON district.districtno=party.partydistrict) where invdate between # " & p_Dt1 & " # and  # " & p_Dt2 & "# and party.partydistrict in(" & p_tprod & ") order by districtname,pname,transferout.[invdate],transferout.[autoinc]"
    End If
    RS = Nothing
    RS = New Recordset
    RS.Open(p_Query, Conn, CursorTypeEnum.adOpenStatic)
    pg_amount = 0
    pg_disc = 0
    pg_net = 0
    pg_taxable = 0
    pg_gross = 0
    pg_index = 0
    If RS.RecordCount > 0 Then
      myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1
      Virtical_Index = Virtical_Index + 1
      Dim my_Reccount As Long
      my_Reccount = RS.RecordCount
      While RS.EOF = False
        j = RS.AbsolutePosition
        Dim d As Long
        d = j
        'processStart
        Typence = "Sale Report, HQtr BillWise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        If Val(d) = 1 Then
          r = pmsSetProcess("Please Wait !!! Preparing Report.....", Typence)
        Else
          If pmsProcessStatus(r, "") Then
            pmsCloseProcess(r)
            RS.Close()
            Rs_tot.Close()
            Conn.Close()
            Exit Sub
          End If
        End If
        p_msg = "Gathering Information....."
        p_pname = RS.Fields("pname").Value
        If p_pname <> h_pname Then
          If l_Index > 1 Then
            myfrm.MSHFlexGrid1.Row = Virtical_Index
            myfrm.MSHFlexGrid1.Col = 2
            myfrm.MSHFlexGrid1.CellFontBold = True
            myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 2, "P Total : " & CStr(Val(l_Index)))
            myfrm.MSHFlexGrid1.Row = Virtical_Index
            myfrm.MSHFlexGrid1.Col = 3
            myfrm.MSHFlexGrid1.CellFontBold = True
            myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 3, Format(Val(h_pamount), "######0.00"))
            myfrm.MSHFlexGrid1.Row = Virtical_Index
            myfrm.MSHFlexGrid1.Col = 4
            myfrm.MSHFlexGrid1.CellFontBold = True
            myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 4, Format(Val(h_popramount), "######0.00"))
            myfrm.MSHFlexGrid1.Row = Virtical_Index
            myfrm.MSHFlexGrid1.Col = 5
            myfrm.MSHFlexGrid1.CellFontBold = True
            myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 5, Format(Val(h_pctramount), "######0.00"))
            myfrm.MSHFlexGrid1.Row = Virtical_Index
            myfrm.MSHFlexGrid1.Col = 6
            myfrm.MSHFlexGrid1.CellFontBold = True
            myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 6, Format(Val(h_taxable), "######0.00"))
            myfrm.MSHFlexGrid1.Row = Virtical_Index
            myfrm.MSHFlexGrid1.Col = 7
            myfrm.MSHFlexGrid1.CellFontBold = True
            myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 7, Format(Val(h_gross), "######0.00"))
            myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1
            Virtical_Index = Virtical_Index + 1
          End If
          l_Index = 0
          h_pamount = 0
          h_popramount = 0
          h_pctramount = 0
          h_taxable = 0
          h_gross = 0
        End If
        h_pname = RS.Fields("pname").Value
        p_district = RS.Fields("districtname").Value
        If p_district <> h_district Then
          If pr_index > 1 Then
            myfrm.MSHFlexGrid1.Row = Virtical_Index
            myfrm.MSHFlexGrid1.Col = 2
            myfrm.MSHFlexGrid1.CellFontBold = True
            myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 2, "H Total : " & CStr(Val(pr_index)))
            myfrm.MSHFlexGrid1.Row = Virtical_Index
            myfrm.MSHFlexGrid1.Col = 3
            myfrm.MSHFlexGrid1.CellFontBold = True
            myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 3, Format(Val(h_psgross), "######0.00"))
            myfrm.MSHFlexGrid1.Row = Virtical_Index
            myfrm.MSHFlexGrid1.Col = 4
            myfrm.MSHFlexGrid1.CellFontBold = True
            myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 4, Format(Val(h_popsgross), "######0.00"))
            myfrm.MSHFlexGrid1.Row = Virtical_Index
            myfrm.MSHFlexGrid1.Col = 5
            myfrm.MSHFlexGrid1.CellFontBold = True
            myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 5, Format(Val(h_pcctsgross), "######0.00"))
            myfrm.MSHFlexGrid1.Row = Virtical_Index
            myfrm.MSHFlexGrid1.Col = 6
            myfrm.MSHFlexGrid1.CellFontBold = True
            myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 6, Format(Val(pd_taxable), "######0.00"))
            myfrm.MSHFlexGrid1.Row = Virtical_Index
            myfrm.MSHFlexGrid1.Col = 7
            myfrm.MSHFlexGrid1.CellFontBold = True
            myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 7, Format(Val(pd_gross), "######0.00"))
            pg_index = pg_index + 1
            myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1
            Virtical_Index = Virtical_Index + 1
          End If
          pr_index = 0
          h_psgross = 0
          h_popsgross = 0
          h_pcctsgross = 0
          pd_taxable = 0
          pd_gross = 0
          myfrm.MSHFlexGrid1.Row = Virtical_Index
          myfrm.MSHFlexGrid1.Col = 2
          myfrm.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
          myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 2, RS.Fields("districtname").Value)
          myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1
          Virtical_Index = Virtical_Index + 1
        End If
        h_district = RS.Fields("districtname").Value
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 0, LTrim(RTrim(RS.Fields("type").Value)) & "-" & LTrim(RTrim(RS.Fields("invno").Value)))
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 1, Format(RS.Fields("invdate").Value, "dd/MM/yy"))
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 2, RS.Fields("pname").Value)
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 3, Format(RS.Fields("total").Value, "########0.00"))
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 4, Format(RS.Fields("prodwisediscount").Value, "########0.00"))
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 5, Format(RS.Fields("total").Value - RS.Fields("prodwisediscount").Value, "########0.00"))
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 6, Format(RS.Fields("prodwisetax").Value, "########0.00"))
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 7, Format(RS.Fields("gross").Value, "########0.00"))
        h_pamount = h_pamount + CStr(Format(RS.Fields("total").Value, "########0.00"))
        h_popramount = h_popramount + CStr(Format(RS.Fields("prodwisediscount").Value, "########0.00"))
        h_pctramount = h_pctramount + CStr(Format(RS.Fields("total").Value - RS.Fields("prodwisediscount").Value, "########0.00"))
        h_taxable = h_taxable + CStr(Format(RS.Fields("prodwisetax").Value, "########0.00"))
        h_gross = h_gross + CStr(Format(RS.Fields("gross").Value, "########0.00"))
        l_Index = l_Index + 1
        '''District Wise
        h_psgross = h_psgross + CStr(Format(RS.Fields("total").Value, "########0.00"))
        h_popsgross = h_popsgross + CStr(Format(RS.Fields("prodwisediscount").Value, "########0.00"))
        h_pcctsgross = h_pcctsgross + CStr(Format(RS.Fields("total").Value - RS.Fields("prodwisediscount").Value, "########0.00"))
        pd_taxable = pd_taxable + CStr(Format(RS.Fields("prodwisetax").Value, "########0.00"))
        pd_gross = pd_gross + CStr(Format(RS.Fields("gross").Value, "########0.00"))
        pr_index = pr_index + 1
        ''Grand Total
        t_amount = t_amount + CStr(Format(RS.Fields("total").Value, "########0.00"))
        t_disc = t_disc + CStr(Format(RS.Fields("prodwisediscount").Value, "########0.00"))
        t_net = t_net + CStr(Format(RS.Fields("total").Value - RS.Fields("prodwisediscount").Value, "########0.00"))
        t_taxable = t_taxable + CStr(Format(RS.Fields("prodwisetax").Value, "########0.00"))
        t_gross = t_gross + CStr(Format(RS.Fields("gross").Value, "########0.00"))

        myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1
        Virtical_Index = Virtical_Index + 1
        RS.MoveNext()
      End While
      ''For Last Party
      If l_Index > 1 Then
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 2
        myfrm.MSHFlexGrid1.CellFontBold = True
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 2, "P Total : " & CStr(Val(l_Index)))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 3
        myfrm.MSHFlexGrid1.CellFontBold = True
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 3, Format(Val(h_pamount), "######0.00"))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 4
        myfrm.MSHFlexGrid1.CellFontBold = True
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 4, Format(Val(h_popramount), "######0.00"))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 5
        myfrm.MSHFlexGrid1.CellFontBold = True
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 5, Format(Val(h_pctramount), "######0.00"))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 6
        myfrm.MSHFlexGrid1.CellFontBold = True
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 6, Format(Val(h_taxable), "######0.00"))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 7
        myfrm.MSHFlexGrid1.CellFontBold = True
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 7, Format(Val(h_gross), "######0.00"))
        myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1
        Virtical_Index = Virtical_Index + 1
      End If

      If pr_index > 1 Then
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 2
        myfrm.MSHFlexGrid1.CellFontBold = True
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 2, "D Total : " & CStr(Val(pr_index)))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 3
        myfrm.MSHFlexGrid1.CellFontBold = True
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 3, Format(Val(h_psgross), "######0.00"))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 4
        myfrm.MSHFlexGrid1.CellFontBold = True
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 4, Format(Val(h_popsgross), "######0.00"))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 5
        myfrm.MSHFlexGrid1.CellFontBold = True
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 5, Format(Val(h_pcctsgross), "######0.00"))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 6
        myfrm.MSHFlexGrid1.CellFontBold = True
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 6, Format(Val(pd_taxable), "######0.00"))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 7
        myfrm.MSHFlexGrid1.CellFontBold = True
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 7, Format(Val(pd_gross), "######0.00"))
        pg_index = pg_index + 1
        myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1
        Virtical_Index = Virtical_Index + 1
      End If

      If pg_index > 1 Then
        myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1
        Virtical_Index = Virtical_Index + 1
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 2
        myfrm.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myfrm.MSHFlexGrid1.CellFontBold = True
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 2, "GRAND TOTAL : " & CStr(Val(pg_index)))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 3
        myfrm.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 3, Format(Val(t_amount), "#####0.00"))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 4
        myfrm.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 4, Format(Val(t_disc), "#####0.00"))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 5
        myfrm.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 5, Format(Val(t_net), "#####0.00"))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 6
        myfrm.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 6, Format(Val(t_taxable), "#####0.00"))
        myfrm.MSHFlexGrid1.Row = Virtical_Index
        myfrm.MSHFlexGrid1.Col = 7
        myfrm.MSHFlexGrid1.CellBackColor = System.Drawing.Color.Yellow
        myfrm.MSHFlexGrid1.set_TextMatrix(Virtical_Index, 7, Format(Val(t_gross), "#####0.00"))

        myfrm.MSHFlexGrid1.Rows = myfrm.MSHFlexGrid1.Rows + 1
        Virtical_Index = Virtical_Index + 1
      End If

      If Not IsNothing(RS) Then
        If RS.State = 1 Then
          RS.Close()
        End If
        RS = Nothing
      End If
    End If

    WriteUserlog(myfrm.Text, Mid(myfrm.Label3.Text, 1, 200), constring, LoginOperator)
    pmsCloseProcess(r)
    If Not IsNothing(Rs_tot) Then
      If Rs_tot.State = 1 Then
        Rs_tot.Close()
      End If
      Rs_tot = Nothing
    End If
    myfrm = Nothing
    Conn.Close()

    RS = Nothing
    Rs_tot = Nothing
    GC.Collect()
  End Sub

End Class
