' Builds a company-wise collection grid on the form it is given. Each row is one document that
' received adjustments in the date range, with its gross, paid and net amounts, then an amount and
' a proportional paid share for each selected party, and a receipt-book number in the last column.
' The party names in rs_pmat set the dynamic column pairs, and the fill loops walk that same
' recordset in the same order for every detail record, so each party always lands in its own pair.
' Opening adjustments are matched against each company's separate .accdb file and all others
' against the main connection. A grand-total row follows when more than one adjustment row was
' read.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class ReportEssNet
	
    ''' <summary>
    ''' Runs under On Error Resume Next, so failures show up only where Err.Number is checked right
    ''' after an open. Each check shows the message, closes Cn and returns, leaving the grid partly
    ''' filled. P_TPROD1 is spliced in as the body of an SQL IN list of party codes, and p_Dt1/p_Dt2
    ''' between # delimiters, so both must already be in a form the database accepts.
    ''' </summary>
    Sub RG_OpCollectionCompWise_g(ByVal myform As Object, ByVal constring As Object, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Object, ByVal cdt2 As Object, ByVal P_TPROD1 As Object, ByVal P_RTYPE As Object, ByVal WArea1 As Object, ByVal D_pwd As Object)
        Dim colNo As Object
        Dim rowNo As Object
        Dim dt As Date
        On Error Resume Next
        Dim Cn As New ADODB.Connection
        Cn.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        ' Emptying the grid drops any rows and columns left from an earlier run before the layout
        ' below is rebuilt.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        Dim S As String
        Dim RecDum As New ADODB.Recordset
        Dim A As String
        Dim Filename As String
        Dim twocent As Double
        Dim dTotal As Double
        Dim Itemcol As Integer
        Dim bn As String
        Dim Cren As String
        Dim Str_Ty As String
        Dim Itmcode As String
        Dim Itmname As Integer
        Dim dOpRate As Double
        Dim I As Integer
        Dim nct As Integer
        Dim flag As Integer
        ' flag records whether companylist has at least one row. Opening adjustments are looked up
        ' in the per-company files only when it is 1; otherwise they add nothing to the grid.
        RecDum.Open("select * from companylist", Cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        flag = 0
        If RecDum.RecordCount > 0 Then
            flag = 1
        End If
        Dim rscomp As New ADODB.Recordset
        Dim myfor As Object
        myfor = myform
        Dim RsQty1 As New ADODB.Recordset
        Dim RsQty As New ADODB.Recordset
        Dim RsQty2 As New ADODB.Recordset
        Dim rs_pmat As New ADODB.Recordset
        ' The distinct party names, sorted by name, fix the order of the dynamic column pairs.
        ' Both fill loops rely on walking this same recordset in this same order.
        A = "SELECT DISTINCT PARTY.PNAME FROM PARTY WHERE PARTY.PCODE IN(" & P_TPROD1 & ") ORDER BY PNAME"
        Err.Clear()
        rs_pmat.Open(A, Cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Cn.Close()
            Exit Sub
        End If
        myfor.MSHFlexGrid1.Clear()
        myfor.MSHFlexGrid1.Rows = 1
        ' Columns 0 to 4 are fixed, so the party pairs start at column 5, which is why the fill
        ' loops start Itmname at 5.
        myfor.MSHFlexGrid1.set_Cols(5)
        myfor.MSHFlexGrid1.set_TextMatrix(0, 0, "INV NO")
        myfor.MSHFlexGrid1.set_ColWidth(0, 1500)
        myfor.MSHFlexGrid1.set_ColAlignment(0, 1)
        myfor.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
        myfor.MSHFlexGrid1.set_TextMatrix(0, 1, "INV DATE")
        myfor.MSHFlexGrid1.set_ColWidth(1, 1200)
        myfor.MSHFlexGrid1.set_ColAlignment(1, 1)
        myfor.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
        myfor.MSHFlexGrid1.set_TextMatrix(0, 2, "GROSS")
        myfor.MSHFlexGrid1.set_ColWidth(2, 1500)
        myfor.MSHFlexGrid1.set_ColAlignment(2, 7)
        myfor.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
        myfor.MSHFlexGrid1.set_TextMatrix(0, 3, "PAID")
        myfor.MSHFlexGrid1.set_ColWidth(3, 1500)
        myfor.MSHFlexGrid1.set_ColAlignment(3, 7)
        myfor.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
        myfor.MSHFlexGrid1.set_TextMatrix(0, 4, "NET AMT")
        myfor.MSHFlexGrid1.set_ColWidth(4, 1500)
        myfor.MSHFlexGrid1.set_ColAlignment(4, 7)
        myfor.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)

        myfor.Show()
        If rs_pmat.RecordCount > 0 Then
            rs_pmat.MoveFirst()
        End If
        Do While rs_pmat.EOF = False
            I = myfor.MSHFlexGrid1.get_Cols()
            myfor.MSHFlexGrid1.set_Cols(I + 2)
            myfor.MSHFlexGrid1.set_TextMatrix(0, I, rs_pmat.Fields("PNAME").Value & "(N)")
            myfor.MSHFlexGrid1.set_TextMatrix(0, I + 1, "PAID")
            myfor.MSHFlexGrid1.set_ColWidth(I, 2000)
            myfor.MSHFlexGrid1.set_ColAlignment(I, 7)
            myfor.MSHFlexGrid1.set_ColAlignmentFixed(I, 1)
            myfor.MSHFlexGrid1.set_ColWidth(I + 1, 1500)
            myfor.MSHFlexGrid1.set_ColAlignment(I + 1, 7)
            myfor.MSHFlexGrid1.set_ColAlignmentFixed(I + 1, 1)
            rs_pmat.MoveNext()
        Loop
        ' The book-number column comes last, at 5 plus twice the party count. That is exactly
        ' where Itmname stops after a full pass over rs_pmat.
        I = myfor.MSHFlexGrid1.get_Cols()
        myfor.MSHFlexGrid1.set_Cols(I + 1)
        myfor.MSHFlexGrid1.set_TextMatrix(0, I, "M BOOK NO")
        myfor.MSHFlexGrid1.set_ColWidth(I, 2000)
        myfor.MSHFlexGrid1.set_ColAlignment(I, 1)
        Dim perc As Double
        perc = P_TPROD1
        RsQty1.Open("Select * From Parameter", Cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        ' Cren and Str_Ty are built as quoted SQL literals to be prefixed to invoice numbers
        ' inside the sale and transfer queries; a word SB becomes 'SB-'. An empty word gives '',
        ' so the number is shown bare.
        If RsQty1.Fields("SaleReportWord").Value <> "" Then
            Cren = "'" & RsQty1.Fields("SaleReportWord").Value & "-'"
        Else
            Cren = "''"
        End If
        If RsQty1.Fields("ToutReportWord").Value <> "" Then
            Str_Ty = "'" & RsQty1.Fields("ToutReportWord").Value & "-'"
        Else
            Str_Ty = "''"
        End If
        RsQty1.Close()


        ' Four branches gather adjustments: toward distribution or transfer-out documents from
        ' money rows (type 15, which also carry MRecno), journal rows (type 20) and credit rows
        ' (type 3), plus type-15 money rows toward openings. Each branch is limited by its source
        ' document's date and summed per target document.
        A = "SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.AMOUNT)AS AMT,[MONEY].MRecno AS MRecno FROM (adjustvalue LEFT JOIN [money] ON [money].mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=15 AND [MONEY].MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY adjustvalue.tono,adjustvalue.TOTYPE,[money].MRecno UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.amount) AS AMT,'' as MRECNO FROM (adjustvalue LEFT JOIN journal ON journal.mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=20 AND JOURNAL.MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY adjustvalue.tono,adjustvalue.TOTYPE "
        A = A & " UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.amount) AS AMT,'' AS MRecno FROM (adjustvalue LEFT JOIN credit ON CREDIT.CREDITNO=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=3 AND CREDIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# GROUP BY adjustvalue.tono,adjustvalue.TOTYPE"
        A = A & " UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.AMOUNT)AS AMT,[MONEY].MRecno AS MRecno FROM (adjustvalue LEFT JOIN [money] ON [money].mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('Opening')AND adjustvalue.type=15 AND [MONEY].MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "#  GROUP BY adjustvalue.tono,adjustvalue.TOTYPE,[money].MRecno"
        Err.Clear()
        ' Ordering by the length of tono before tono itself makes numeric document numbers sort in
        ' numeric order as text, so 9 comes before 10, which comes before 100.
        RsQty1.Open(A & " ORDER BY linv,adjustvalue.tono", Cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Cn.Close()
            Exit Sub
        End If
        RsQty1.MoveFirst()
        Do While RsQty1.EOF = False
            ' nct counts adjustment rows read, not grid rows written; it alone decides below
            ' whether a grand total is added.
            nct = nct + 1
            S = ""
            Dim cndum As New ADODB.Connection
            ' Opening rows are looked up in every company's own database. The same opening
            ' document can therefore add one grid row for each company file that holds a matching
            ' sale.
            If UCase(RsQty1.Fields(("totype")).Value) = "OPENING" Then
                If flag = 1 Then
                    RecDum.MoveFirst()
                    Do While RecDum.EOF = False
                        If IsDBNull(RecDum.Fields("Datafile").Value) = False Then
                            bn = RecDum.Fields("Datafile").Value
                        Else
                            bn = ""
                        End If
                        ' Datafile is joined to WArea1 with exactly one backslash, so WArea1 X
                        ' with Datafile CO1 or \CO1 both give X\CO1.accdb.
                        If Left(bn, 1) = "\" Then
                            Filename = WArea1 & bn & ".accdb"
                        Else
                            Filename = WArea1 & "\" & bn & ".accdb"
                        End If
                        S = Sk_GetConStrR(Filename, D_pwd)
                        ' The single cndum connection is reused for every company, so it is closed
                        ' before the next file is opened.
                        If cndum.State = ObjectStateEnum.adStateOpen Then
                            cndum.Close()
                        End If
                        Err.Clear()
                        cndum.Open(S)
                        If Err.Number <> 0 Then
                            MsgBox(Err.Description)
                            Cn.Close()
                            Exit Sub
                        End If

                        Itmcode = ""
                        twocent = 0
                        ' The sale number is whatever follows the first hyphen of tono, so OP-125
                        ' gives 125. With no hyphen, InStr returns 0 and Mid from position 1 uses
                        ' the whole tono.
                        twocent = InStr(RsQty1.Fields("tono").Value, "-")
                        Itmcode = Mid(RsQty1.Fields("tono").Value, twocent + 1)
                        A = "select " & " sale.invno,sale.invdate,sum(sale.gross) as gross ,sum(saledetail.amount)as amount,Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net,party.pname from ((sale left join saledetail on sale.invno=saledetail.invno) left join product on product.pno1=saledetail.pno1) left join party on party.pcode=product.company where sale.invno='" & Replace(Itmcode, "'", "''") & "' and PARTY.PCODE IN(" & P_TPROD1 & ") group by sale.invno,sale.invdate,party.pname order by SALE.invno,invdate,party.pname"
                        ' RsQty serves every lookup and is closed before each reopen, since an
                        ' open recordset cannot be opened again.
                        If RsQty.State = ObjectStateEnum.adStateOpen Then
                            RsQty.Close()
                        End If
                        Err.Clear()
                        RsQty.Open(A, cndum, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                        If Err.Number <> 0 Then
                            MsgBox(Err.Description)
                            cndum.Close()
                            Cn.Close()
                            Exit Sub
                        End If
                        If RsQty.RecordCount > 0 Then
                            RsQty.MoveFirst()
                            ' Setting Rows to the old count plus one and writing at the old count
                            ' always targets the newly added last row.
                            Itemcol = myfor.MSHFlexGrid1.Rows
                            myfor.MSHFlexGrid1.Rows = Itemcol + 1
                            myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, 0, "O-DIST-" & RsQty.Fields("Invno").Value)
                            myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, 1, Format(RsQty.Fields("Invdate").Value, "dd/MM/yy"))
                            myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, 2, Format(RsQty.Fields("Gross").Value, "########0.00"))
                            ' PAID comes from the summed adjustment, while GROSS and NET come from
                            ' the first detail record of the invoice.
                            myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, 3, Format(RsQty1.Fields("AMT").Value, "########0.00"))
                            myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, 4, Format(RsQty.Fields("net").Value, "########0.00"))
                            ' The query groups by party name, so RsQty holds one record per party
                            ' on the invoice. For each record, rs_pmat is walked again from the
                            ' start to find that party's column pair.
                            Do While RsQty.EOF = False
                                rs_pmat.MoveFirst()
                                Itmname = 5
                                Do While rs_pmat.EOF = False
                                    If rs_pmat.Fields(("PNAME")).Value = RsQty.Fields(("pname")).Value Then
                                        myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, Itmname, Format(RsQty.Fields("amount").Value, "######0.00"))
                                        dOpRate = 0
                                        If Val(myfor.MSHFlexGrid1.get_TextMatrix(Itemcol, 2)) > 0 Then
                                            ' The party's paid share is PAID over GROSS times that
                                            ' party's net: gross 1000, paid 400 and party net 250
                                            ' give 100. A gross that is empty or zero leaves the
                                            ' share at 0 instead of dividing.
                                            dOpRate = Val(myfor.MSHFlexGrid1.get_TextMatrix(Itemcol, 3)) / Val(myfor.MSHFlexGrid1.get_TextMatrix(Itemcol, 2)) * Val(RsQty.Fields("net").Value)
                                        End If
                                        myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, Itmname + 1, Format(Val(dOpRate), "######0.00"))
                                    Else

                                        ' A non-matching party gets 0.00 only while its cell is
                                        ' still empty or zero, so a value written for an earlier
                                        ' party record on this row is kept.
                                        If Val(myfor.MSHFlexGrid1.get_TextMatrix(Itemcol, Itmname)) = 0 Then
                                            myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, Itmname, "0.00")
                                            myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, Itmname + 1, "0.00")
                                        End If
                                    End If
                                    Itmname = Itmname + 2
                                    rs_pmat.MoveNext()
                                Loop
                                RsQty.MoveNext()
                            Loop
                            ' After the last pass Itmname points at the book-number column.
                            myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, Itmname, RsQty1.Fields(("Mrecno")).Value)
                        End If
                        RecDum.MoveNext()
                    Loop
                    If cndum.State = ObjectStateEnum.adStateOpen Then
                        cndum.Close()
                    End If
                End If
            Else

                ' Distribution rows are looked up in sale with the Cren prefix. Every other
                ' non-opening row is looked up in TRANSFEROUT with the Str_Ty prefix.
                If UCase(RsQty1.Fields(("totype")).Value) = "DISTRIBUTION" Then

                    A = "select " & Cren & " + sale.invno As Invno,sale.invdate,sum(sale.gross) as gross ,sum(saledetail.amount)as amount,Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net,party.pname from ((sale left join saledetail on sale.invno=saledetail.invno) left join product on product.pno1=saledetail.pno1) left join party on party.pcode=product.company where sale.invno='" & Replace(RsQty1.Fields("tono").Value & "", "'", "''") & "' and PARTY.PCODE IN(" & P_TPROD1 & ") group by sale.invno,sale.invdate,party.pname order by SALE.invno,invdate,party.pname"
                Else
                    A = "select " & Str_Ty & " + TRANSFEROUT.invno As Invno,TRANSFEROUT.invdate,sum(TRANSFEROUT.gross) as gross ,sum(TRANSFEROUTdetail.amount)as amount,Sum(TRANSFEROUTdetail.Quantity*TRANSFEROUTdetail.rate-TRANSFEROUTdetail.discount) AS Net,party.pname from ((TRANSFEROUT left join TRANSFEROUTdetail on TRANSFEROUT.invno=TRANSFEROUTdetail.invno) left join product on product.pno1=TRANSFEROUTdetail.pno1) left join party on party.pcode=product.company where TRANSFEROUT.invno='" & Replace(RsQty1.Fields("tono").Value & "", "'", "''") & "' and PARTY.PCODE IN(" & P_TPROD1 & ") group by TRANSFEROUT.invno,TRANSFEROUT.invdate,party.pname order by invdate,invdate,TRANSFEROUT.invno,party.pname"
                End If
                If RsQty.State = ObjectStateEnum.adStateOpen Then
                    RsQty.Close()
                End If
                Err.Clear()
                RsQty.Open(A, Cn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                If Err.Number <> 0 Then
                    MsgBox(Err.Description)
                    Cn.Close()
                    Exit Sub
                End If
                If RsQty.RecordCount > 0 Then
                    RsQty.MoveFirst()
                    Itemcol = myfor.MSHFlexGrid1.Rows
                    myfor.MSHFlexGrid1.Rows = Itemcol + 1
                    myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, 0, RsQty.Fields(("Invno")).Value)
                    myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, 1, Format(RsQty.Fields("Invdate").Value, "dd/MM/yy"))
                    myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, 2, Format(RsQty.Fields("Gross").Value, "########0.00"))
                    myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, 3, Format(RsQty1.Fields("AMT").Value, "########0.00"))
                    myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, 4, Format(RsQty.Fields("net").Value, "########0.00"))

                    ' This is the same per-party fill as the opening branch, but the records come
                    ' from the main connection.
                    Do While RsQty.EOF = False
                        rs_pmat.MoveFirst()
                        Itmname = 5
                        Do While rs_pmat.EOF = False
                            If rs_pmat.Fields(("PNAME")).Value = RsQty.Fields(("pname")).Value Then
                                myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, Itmname, Format(RsQty.Fields("amount").Value, "######0.00"))

                                dOpRate = 0
                                If Val(myfor.MSHFlexGrid1.get_TextMatrix(Itemcol, 2)) > 0 Then
                                    dOpRate = Val(myfor.MSHFlexGrid1.get_TextMatrix(Itemcol, 3)) / Val(myfor.MSHFlexGrid1.get_TextMatrix(Itemcol, 2)) * Val(RsQty.Fields("net").Value)
                                End If

                                myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, Itmname + 1, Format(Val(dOpRate), "######0.00"))
                            Else
                                If Val(myfor.MSHFlexGrid1.get_TextMatrix(Itemcol, Itmname)) = 0 Then
                                    myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, Itmname, "0.00")
                                    myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, Itmname + 1, "0.00")
                                End If
                            End If
                            Itmname = Itmname + 2
                            rs_pmat.MoveNext()
                        Loop
                        RsQty.MoveNext()
                    Loop
                    ' A Null MRecno is written as an empty cell.
                    myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, Itmname, IIf(IsDBNull(RsQty1.Fields("Mrecno").Value) = True, "", RsQty1.Fields("Mrecno").Value))
                End If
            End If
            RsQty1.MoveNext()
        Loop
        ' A grand total needs more than one adjustment row. One blank row is left between the data
        ' and the total row.
        If Val(nct) > 1 Then
            Itemcol = myfor.MSHFlexGrid1.Rows
            myfor.MSHFlexGrid1.Rows = Itemcol + 1
            Itemcol = myfor.MSHFlexGrid1.Rows
            myfor.MSHFlexGrid1.Rows = Itemcol + 1
            myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, 0, "GRAND TOTAL")
            ' Sums columns 2 to Cols-2, which covers every amount column but skips the date column
            ' and the trailing book-number column. Empty cells are skipped and other text is read
            ' through Val.
            For colNo = 2 To myfor.MSHFlexGrid1.get_Cols() - 2
                dTotal = 0
                For rowNo = 1 To myfor.MSHFlexGrid1.rows - 1
                    If myfor.MSHFlexGrid1.get_TextMatrix(rowNo, colNo) <> "" Then
                        dTotal = dTotal + Val(myfor.MSHFlexGrid1.get_TextMatrix(rowNo, colNo))
                    End If
                Next rowNo
                myfor.MSHFlexGrid1.set_TextMatrix(Itemcol, colNo, Format(dTotal, "########0.00"))
            Next colNo
        End If
        ' A trailing blank row is added, row 0 is kept fixed as the header, and the selection is
        ' placed on the first data cell.
        myfor.MSHFlexGrid1.Rows = myfor.MSHFlexGrid1.Rows + 1
        myfor.MSHFlexGrid1.FixedRows = 1
        myfor.MSHFlexGrid1.Row = 1
        myfor.MSHFlexGrid1.col = 1
        If cdt1 = dt Then
            myfor.Label3.text = "Company Wise Collection Report From " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        Else
            myfor.Label3.text = "Company Wise Collection Report From " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        myfor.text = "Company Wise Collection Report"
        If Cn.State = ObjectStateEnum.adStateOpen Then
            Cn.Close()
        End If
        myfor = Nothing
        Exit Sub
    End Sub
End Class
