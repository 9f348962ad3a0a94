Imports System
Imports System.Data
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Partial Public Class ReportEssNet


#Region "SK_ColComRep  Code End Here"

    Public Sub Sk_CollectionCompanyWise_g(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As Object, ByVal P_RTYPE As Object, ByVal [ctype] As Object, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
Dim Q1 As Object
Dim mno, ss, sall, ledgercode, PCODEq, psql, sql As String
Dim TPROD1, P1, P2, P3, P4, P5, t1, t6, t7 As String
Dim fld11, fld12, fld13, fld14, fld15 As String
Dim total1, total2, total3, total4, total5, total6, total7, total8 As Double
Dim t9, t10 As String
Dim rmid As String
Dim cnt As Long
Dim rs, rs1, rs2, rs3, rs4, rs6, rs7 As ADODB.Recordset
Dim rsc1 As ADODB.Recordset
Dim f As ADODB.Field
Dim vno As String
Dim trecno As String
Dim ii, j As Integer
Dim jj As Integer
Dim KK As Object
Dim kkk, mn, it, arname, narartion, narration As String
Dim gc, z As Integer
Dim billstl() As String
Dim valitm As Double
Dim ny, ii3, cc, er, chm As Integer
Dim FldNo As Integer
Dim fi1, P_RTYPE1 As String
Dim vhscn As Boolean
Dim FldNo2 As Integer
Dim j2, frm, cm, cd As String
Dim j3 As Long
Dim cmr, j1 As Integer
Dim clklst, r As Integer
Dim gr, am, list, lenname2 As String
Dim str_Renamed As String
Dim lenname3, lenname4, kki As Long
Dim j4, sch As String
Dim amt, ers As Double
Dim tamt As Integer
Dim ik, ik1 As Integer
Dim m8, dlno, saleno, lastcomp, fcomp, strr As String
Dim j5, pcn, namara, str2, sall1, appsch As String
Dim rsp As ADODB.Recordset
Dim sgn, v1, smen, saleal, sqll, ss1, ss2, ss3, arrow, fname As String
Dim vpur, cv As String
Dim j6, j7, j8, j9 As String
Dim rs11 As ADODB.Recordset

On Error Resume Next
Dim dbsalesimage As String
Dim Gross, GrandTotal1 As Double
Dim con1 As New ADODB.Connection
con1.Open(constring)

myform.mshflexgrid1.rows = 0

myform.mshflexgrid1.set_Cols(0)
Dim procname As Integer
Dim janp As String
Dim reccount As Long
rs7 = New ADODB.Recordset
Dim myform1 As Object = myform

'*****  COLLECTION DETAIL ****

rs3 = New ADODB.Recordset
rs4 = New ADODB.Recordset
rs1 = New ADODB.Recordset
rsc1 = New ADODB.Recordset

sql = "SELECT DISTINCT PARTY.PNAME FROM PARTY WHERE PARTY.PCODE IN(" & P_TPROD1 & ") ORDER BY PNAME"
rsc1.Open(sql, con1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
myform1.MSHFlexGrid1.Clear()
myform1.MSHFlexGrid1.Rows = 1
myform1.MSHFlexGrid1.set_Cols(5)
myform1.MSHFlexGrid1.set_TextMatrix(0, 0, "INV NO")
myform1.MSHFlexGrid1.set_ColWidth(0, 1500)
myform1.MSHFlexGrid1.set_ColAlignment(0, 1)
myform1.MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
myform1.MSHFlexGrid1.set_TextMatrix(0, 1, "INV DATE")
myform1.MSHFlexGrid1.set_ColWidth(1, 1200)
myform1.MSHFlexGrid1.set_ColAlignment(1, 1)
myform1.MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
myform1.MSHFlexGrid1.set_TextMatrix(0, 2, "GROSS")
myform1.MSHFlexGrid1.set_ColWidth(2, 1500)
myform1.MSHFlexGrid1.set_ColAlignment(2, 7)
myform1.MSHFlexGrid1.set_ColAlignmentFixed(2, 1)
myform1.MSHFlexGrid1.set_TextMatrix(0, 3, "PAID")
myform1.MSHFlexGrid1.set_ColWidth(3, 1500)
myform1.MSHFlexGrid1.set_ColAlignment(3, 7)
myform1.MSHFlexGrid1.set_ColAlignmentFixed(3, 1)
myform1.MSHFlexGrid1.set_TextMatrix(0, 4, "NET AMT")
myform1.MSHFlexGrid1.set_ColWidth(4, 1500)
myform1.MSHFlexGrid1.set_ColAlignment(4, 7)
myform1.MSHFlexGrid1.set_ColAlignmentFixed(4, 1)
If rsc1.RecordCount > 0 Then rsc1.MoveFirst()
Do While rsc1.EOF = False
    tamt = myform1.MSHFlexGrid1.get_Cols()


    myform1.MSHFlexGrid1.set_Cols(tamt + 2)
    myform1.MSHFlexGrid1.set_TextMatrix(0, tamt, rsc1.Fields("PNAME").Value & "(N)")
    myform1.MSHFlexGrid1.set_TextMatrix(0, tamt + 1, "PAID")
    myform1.MSHFlexGrid1.set_ColWidth(tamt, 2000)
    myform1.MSHFlexGrid1.set_ColAlignment(tamt, 7)
    myform1.MSHFlexGrid1.set_ColAlignmentFixed(tamt, 1)
    myform1.MSHFlexGrid1.set_ColWidth(tamt + 1, 1500)
    myform1.MSHFlexGrid1.set_ColAlignment(tamt + 1, 7)
    myform1.MSHFlexGrid1.set_ColAlignmentFixed(tamt + 1, 1)

    rsc1.MoveNext()

Loop

tamt = myform1.MSHFlexGrid1.get_Cols()

myform1.MSHFlexGrid1.set_Cols(tamt + 1)
myform1.MSHFlexGrid1.set_TextMatrix(0, tamt, "M BOOK NO")
myform1.MSHFlexGrid1.set_ColWidth(tamt, 2000)
myform1.MSHFlexGrid1.set_ColAlignment(tamt, 1)
TPROD1 = P_TPROD1


rs3.Open("Select * From Parameter", con1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
If rs3.Fields("SaleReportWord").Value <> "" Then
    dbsalesimage = "'" & rs3.Fields("SaleReportWord").Value & "-'"
Else
    dbsalesimage = "''"
End If
If rs3.Fields("ToutReportWord").Value <> "" Then
    fname = "'" & rs3.Fields("ToutReportWord").Value & "-'"
Else
    fname = "''"
End If


rs3.Close()
If [ctype] = 1 Then
    sql = "SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.AMOUNT)AS AMT,[MONEY].MRecno AS MRecno " & _
    "FROM (adjustvalue LEFT JOIN [money] ON [money].mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=15 AND [MONEY].MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# " & _
    " GROUP BY adjustvalue.tono,adjustvalue.TOTYPE,[money].MRecno UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.amount) AS AMT,'' as MRECNO " & _
    "FROM (adjustvalue LEFT JOIN journal ON journal.mno=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=20 AND JOURNAL.MDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# " & _
    " GROUP BY adjustvalue.tono,adjustvalue.TOTYPE "
    sql = sql & " UNION ALL SELECT adjustvalue.tono,adjustvalue.TOTYPE,len(adjustvalue.tono) as linv,SUM(adjustvalue.amount) AS AMT,'' AS MRecno " & _
    "FROM (adjustvalue LEFT JOIN credit ON CREDIT.CREDITNO=adjustvalue.fromno) WHERE adjustvalue.totype IN('DISTRIBUTION','TRANSFEROUT')AND adjustvalue.type=3 AND CREDIT.CREDITDATE between # " & p_Dt1 & "# and # " & p_Dt2 & "# GROUP BY adjustvalue.tono,adjustvalue.TOTYPE"

    rs3.Open(sql & " ORDER BY linv,adjustvalue.tono", con1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

    rs3.MoveFirst()

    cnt = rs3.RecordCount
    Do While rs3.EOF <> True
        If letterformat = 0 Then
            jj = rs3.AbsolutePosition
            Dim stu As Long = jj
            Dim ti As String = "COLLCTION COMPANY WISE " & cdt1 & " To " & cdt2
            If Val(stu) = 1 Then
                procname = pmsSetProcess("Please Wait !!! Preparing Report.....", ti)
            Else
                If pmsProcessStatus(procname, "") = True Then
                    rs3.Close()
                    rsc1.Close()
                    If con1.State = 1 Then con1.Close()
                    Exit Sub
                End If
            End If

            janp = "Gathering Information....."
        End If
        If UCase(rs3.Fields("totype").Value) = "DISTRIBUTION" Then
            sql = "select sale.invno,sale.invdate,sum(sale.gross) as gross ,sum(saledetail.amount)as amount,Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net," & _
            "party.pname from ((sale left join saledetail on sale.invno=saledetail.invno) left join product on product.pno1=saledetail.pno1) " & _
            "left join party on party.pcode=product.company where sale.invno='" & Replace(rs3.Fields("tono").Value & "", "'", "''") & "' and PARTY.PCODE IN(" & P_TPROD1 & ") group by sale.invno,sale.invdate,party.pname order by SALE.invno,invdate,party.pname"
        Else
            sql = "select TRANSFEROUT.invno,TRANSFEROUT.invdate,sum(TRANSFEROUT.gross) as gross ,sum(TRANSFEROUTdetail.amount)as amount,Sum(TRANSFEROUTdetail.Quantity*TRANSFEROUTdetail.rate-TRANSFEROUTdetail.discount) AS Net," & _
               "party.pname from ((TRANSFEROUT left join TRANSFEROUTdetail on TRANSFEROUT.invno=TRANSFEROUTdetail.invno) left join product on product.pno1=TRANSFEROUTdetail.pno1) " & _
               "left join party on party.pcode=product.company where TRANSFEROUT.invno='" & Replace(rs3.Fields("tono").Value & "", "'", "''") & "' and PARTY.PCODE IN(" & P_TPROD1 & ") group by TRANSFEROUT.invno,TRANSFEROUT.invdate,party.pname order by invdate,invdate,TRANSFEROUT.invno,party.pname"
        End If

        rs4.Open(sql, con1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs4.RecordCount > 0 Then
            rs4.MoveFirst()
            chm = myform1.MSHFlexGrid1.Rows
            myform1.MSHFlexGrid1.Rows = chm + 1

            myform1.MSHFlexGrid1.set_TextMatrix(chm, 0, rs4.Fields("Invno").Value)
            myform1.MSHFlexGrid1.set_TextMatrix(chm, 1, Format(rs4.Fields("Invdate").Value, "dd/MM/yy"))
            myform1.MSHFlexGrid1.set_TextMatrix(chm, 2, Format(rs4.Fields("Gross").Value, "########0.00"))
            myform1.MSHFlexGrid1.set_TextMatrix(chm, 3, Format(rs3.Fields("AMT").Value, "########0.00"))
            myform1.MSHFlexGrid1.set_TextMatrix(chm, 4, Format(rs4.Fields("net").Value, "########0.00"))
            Do While rs4.EOF = False
                rsc1.MoveFirst()
                gc = 5
                Do While rsc1.EOF = False
                    gc = gc + 2
                    If rsc1.Fields("PNAME").Value = rs4.Fields("pname").Value Then
                        myform1.MSHFlexGrid1.set_TextMatrix(chm, gc - 2, Format(rs4.Fields("amount").Value, "######0.00"))
                        myform1.MSHFlexGrid1.set_TextMatrix(chm, gc - 1, Format(rs3.Fields("amt").Value, "######0.00"))
                    ElseIf myform1.MSHFlexGrid1.get_TextMatrix(chm, gc - 2) = "" Then
                        myform1.MSHFlexGrid1.set_TextMatrix(chm, gc - 2, "00")
                        myform1.MSHFlexGrid1.set_TextMatrix(chm, gc - 1, "00")
                    End If
                    rsc1.MoveNext()
                Loop
                myform1.MSHFlexGrid1.set_TextMatrix(chm, gc, rs3.Fields("Mrecno").Value)
                rs4.MoveNext()
            Loop
        End If

        rs4.Close()
        rs3.MoveNext()
    Loop
    rs3.Close()
Else
    t1 = "SELECT " & dbsalesimage & " + sale.invno As Invno,Len(sale.invno) As Linv, sale.invdate As Invdate, sale.Gross As Gross, sale.Paid As Paid, " & _
     "party.pname As Company, Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net FROM ((sale INNER JOIN saledetail ON sale.invno = saledetail.invno) " & _
     "INNER JOIN product ON saledetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where VAl(Product.Pno1) = '0' And VAl(Sale.Pcode) = '0' GROUP BY sale.type,sale.invno, sale.invdate, sale.Gross, sale.Paid, " & _
     "party.pname"

    P1 = "SELECT " & dbsalesimage & " + sale.invno As Invno,Len(sale.invno) As Linv, sale.invdate As Invdate, sale.Gross As Gross, sale.Paid As Paid, " & _
      "party.pname As Company, Sum(Saledetail.Quantity*Saledetail.rate-Saledetail.discount) AS Net FROM ((sale INNER JOIN saledetail ON sale.invno = saledetail.invno) " & _
      "INNER JOIN product ON saledetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Party.PCODE In (" & TPROD1 & ") And Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# GROUP BY " & _
      "Sale.type,sale.invno, sale.invdate, sale.Gross, sale.Paid, party.pname"
    P2 = "SELECT " & fname & "  + Transferout.invno As Invno,Len(Transferout.invno) As Linv, Transferout.invdate As Invdate, Transferout.Gross As Gross, Transferout.Paid As Paid, " & _
      "party.pname As Company, Sum(Transferoutdetail.Quantity*Transferoutdetail.rate-Transferoutdetail.discount) AS Net FROM ((Transferout INNER JOIN Transferoutdetail ON Transferout.invno = Transferoutdetail.invno) " & _
      "INNER JOIN product ON Transferoutdetail.pno1 = product.pno1) INNER JOIN party ON product.company = party.pcode Where Party.PCODE In (" & TPROD1 & ") And Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# GROUP BY " & _
      "Transferout.type,Transferout.invno, Transferout.invdate, Transferout.Gross, Transferout.Paid, party.pname"
    If P_RTYPE = 1 Then
        P3 = t1 & " UNION " & P1 & " Order By Invdate,Linv,Invno,Company"
    ElseIf P_RTYPE = 2 Then
        P3 = t1 & " UNION " & P2 & " Order By Invdate,Linv,Invno,Company"
    ElseIf P_RTYPE = 3 Then
        P3 = t1 & " UNION " & P1 & " UNION " & P2 & " Order By Invdate,Linv,Invno,Company"
    End If


    '******CONSOLIDATED******
    rs3.Open(P3, con1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

    Dim RC1 As Integer = rs3.RecordCount
    If RC1 > 0 Then
        cnt = rs3.RecordCount

        Do While rs3.EOF <> True


            t1 = rs3.Fields("Invno").Value
            If t1 <> t7 Then
                chm = myform1.MSHFlexGrid1.Rows
                myform1.MSHFlexGrid1.Rows = chm + 1
                myform1.MSHFlexGrid1.set_TextMatrix(chm, 0, rs3.Fields("Invno").Value)
                myform1.MSHFlexGrid1.set_TextMatrix(chm, 1, Format(rs3.Fields("Invdate").Value, "dd/MM/yy"))
                myform1.MSHFlexGrid1.set_TextMatrix(chm, 2, Format(rs3.Fields("Gross").Value, "########0.00"))
                myform1.MSHFlexGrid1.set_ColHeaderCaption(0, 2, Val(myform1.MSHFlexGrid1.get_ColHeaderCaption(0, 2)) + Val(myform1.MSHFlexGrid1.get_TextMatrix(chm, 2)))

                myform1.MSHFlexGrid1.set_TextMatrix(chm, 3, Format(rs3.Fields("Paid").Value, "########0.00"))
                myform1.MSHFlexGrid1.set_ColHeaderCaption(0, 3, Val(myform1.MSHFlexGrid1.get_ColHeaderCaption(0, 3)) + Val(myform1.MSHFlexGrid1.get_TextMatrix(chm, 3)))

                sql = "SELECT [money].MRecno AS MRecno " & _
                "FROM [money] INNER JOIN adjustvalue ON money.mno = adjustvalue.fromno WHERE ((" & dbsalesimage & " + ADJUSTVALUE.TONO ='" & Replace(rs3.Fields("INVNO").Value & "", "'", "''") & "' AND adjustvalue.totype IN('DISTRIBUTION'))OR (" & fname & " + ADJUSTVALUE.TONO ='" & Replace(rs3.Fields("INVNO").Value & "", "'", "''") & "' AND ucase(adjustvalue.totype) IN('TRANSFEROUT'))) AND ADJUSTVALUE.TYPE IN(15)"
                rs7.Open(sql, con1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rs7.RecordCount > 0 Then
                    rs7.MoveLast()
                    trecno = ""

                    If IsDBNull(rs7.Fields("Mrecno").Value) = False Then trecno = rs7.Fields("Mrecno").Value

                    myform1.MSHFlexGrid1.set_TextMatrix(chm, myform1.MSHFlexGrid1.get_Cols() - 1, trecno)

                End If


                rs7.Close()

                For KK = 4 To myform1.MSHFlexGrid1.get_Cols() - 2
                    myform1.MSHFlexGrid1.set_TextMatrix(chm, KK, "0.00")
                Next
                kkk = ""
                mn = ""
                cc = cc + 1
            End If
            t7 = rs3.Fields("Invno").Value
            kkk = rs3.Fields("Company").Value
            If kkk <> mn Then
                z = 0

                it = rs3.Fields("Company").Value
                For KK = 5 To myform1.MSHFlexGrid1.get_Cols() - 1
                    lenname4 = Len((Microsoft.VisualBasic.LTrim(Microsoft.VisualBasic.RTrim(myform1.MSHFlexGrid1.get_TextMatrix(0, KK)))))

                    arname = Microsoft.VisualBasic.Left(Microsoft.VisualBasic.LTrim(Microsoft.VisualBasic.RTrim(myform1.MSHFlexGrid1.get_TextMatrix(0, KK))), lenname4 - 3)


                    If Microsoft.VisualBasic.LTrim(Microsoft.VisualBasic.RTrim(it)) = Microsoft.VisualBasic.LTrim(Microsoft.VisualBasic.RTrim(arname)) Then
                        z = KK
                        Exit For
                    End If
                Next
            End If

            mn = rs3.Fields("Company").Value
            If z > 4 Then
                If IsDBNull(rs3.Fields("Net").Value) = False Then
                    amt = rs3.Fields("Net").Value
                Else
                    amt = 0

                End If
                'company wise header
                myform1.MSHFlexGrid1.set_TextMatrix(chm, 4, Val(myform1.MSHFlexGrid1.get_TextMatrix(chm, 4)) + Val(amt))

                myform1.MSHFlexGrid1.set_ColHeaderCaption(0, 4, Val(myform1.MSHFlexGrid1.get_ColHeaderCaption(0, 4)) + Val(amt))
                myform1.MSHFlexGrid1.set_TextMatrix(chm, 4, Format(Val(myform1.MSHFlexGrid1.get_TextMatrix(chm, 4)), "########0.00"))


                myform1.MSHFlexGrid1.set_TextMatrix(chm, z, Val(myform1.MSHFlexGrid1.get_TextMatrix(chm, z)) + Val(amt))

                myform1.MSHFlexGrid1.set_ColHeaderCaption(0, z, Val(myform1.MSHFlexGrid1.get_ColHeaderCaption(0, z)) + Val(amt))

                myform1.MSHFlexGrid1.set_TextMatrix(chm, z, Format(Val(myform1.MSHFlexGrid1.get_TextMatrix(chm, z)), "########0.00"))


                'PERCENTAGE for Net Amount

                ers = 0
                If Val(myform1.MSHFlexGrid1.get_TextMatrix(chm, 3)) > 0 Then
                    If Val(myform1.MSHFlexGrid1.get_TextMatrix(chm, 2)) > 0 Then
                        ers = Val(myform1.MSHFlexGrid1.get_TextMatrix(chm, 3)) / Val(myform1.MSHFlexGrid1.get_TextMatrix(chm, 2)) * Val(amt)
                    End If
                End If
                myform1.MSHFlexGrid1.set_TextMatrix(chm, z + 1, Val(myform1.MSHFlexGrid1.get_TextMatrix(chm, z + 1)) + Val(ers))
                '**Calculate Column Wise Total********
                myform1.MSHFlexGrid1.set_ColHeaderCaption(0, z + 1, Val(myform1.MSHFlexGrid1.get_ColHeaderCaption(0, z + 1)) + Val(ers))

                myform1.MSHFlexGrid1.set_TextMatrix(chm, z + 1, Format(Val(myform1.MSHFlexGrid1.get_TextMatrix(chm, z + 1)), "########0.00"))

                myform1.MSHFlexGrid1.set_ColHeaderCaption(0, z + 1, Format(Val(myform1.MSHFlexGrid1.get_ColHeaderCaption(0, z + 1)), "########0.00"))
            End If
            rs3.MoveNext()
        Loop
    End If

    rs3.Close()

    If Val(cc) > 1 Then

        chm = myform1.MSHFlexGrid1.Rows
        myform1.MSHFlexGrid1.Rows = chm + 1

        chm = myform1.MSHFlexGrid1.Rows
        myform1.MSHFlexGrid1.Rows = chm + 1
        myform1.MSHFlexGrid1.set_TextMatrix(chm, 0, "GRAND TOTAL")

        For KK = 2 To myform1.MSHFlexGrid1.get_Cols() - 1
            myform1.MSHFlexGrid1.set_TextMatrix(chm, KK, Format(Val(myform1.MSHFlexGrid1.get_ColHeaderCaption(0, KK)), "########0.00"))
        Next


    End If

End If
myform1.MSHFlexGrid1.Rows = myform1.MSHFlexGrid1.Rows + 1
myform1.MSHFlexGrid1.FixedRows = 1
myform1.MSHFlexGrid1.Row = 1
myform1.MSHFlexGrid1.col = 1

If cdt1 = h_cdt1 Then
    myform1.Label3.text = "Company Wise Collection Report From " & (Format(cdt1, "dd/MM/yy")) & " To " & (Format(cdt2, "dd/MM/yy"))
Else
    myform1.Label3.text = "Company Wise Collection Report From " & (Format(cdt1, "dd/MM/yy")) & " To " & (Format(cdt2, "dd/MM/yy"))
End If
myform1.text = "Company Wise Collection Report"
If letterformat = 0 Then
    myform.Show()
Else
    myform.Hide()
End If
Call WriteUserlog(myform1.text, Mid(myform1.Label3.text, 1, 200), "", "")
If con1.State = 1 Then con1.Close()
myform1 = Nothing

pmsCloseProcess(procname)
End Sub
#End Region
End Class
