Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports Microsoft.Office.Interop
Imports ADODB
Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.VisualBasic.Compatibility
Partial Module Module2

    Private SchemeShowPart As Byte

    ''' <summary>
    ''' Reduces a scheme "a+b" by repeatedly dividing both parts by a shared factor from 11 down to
    ''' 2, e.g. "20+4" gives "5+1" and "22+11" gives "2+1". Input that is not numeric or has a part
    ''' of zero or less gives "0".
    ''' </summary>
    Function FindLastScheme(ByRef tar As String, Optional ByRef PShow As Object = Nothing) As String
        On Error Resume Next
        If IsNothing(PShow) = False Then
            ' SchemeShowPart is kept at module level, so the recursive calls (which pass no PShow)
            ' use this value, and it stays set for later calls.
            SchemeShowPart = PShow
        End If
        Dim tmpArr, x, y As Object
        Dim tempSc As String
        tmpArr = Split(tar, "+")
        If Not IsNumeric(tmpArr(0)) Or Not IsNumeric(tmpArr(1)) Then
            FindLastScheme = "0"
            Exit Function
        End If
        x = Val(tmpArr(0))
        y = Val(tmpArr(1))

        If Val(x) <= 0 Or Val(y) <= 0 Then
            FindLastScheme = "0"
            Exit Function
        End If

        ' Only the first factor that divides both parts is applied per call. The recursion then
        ' continues from the reduced pair until none of 11..2 divides both.
        If x Mod 11 = 0 And y Mod 11 = 0 Then
            x = x / 11
            y = y / 11
            ' Str puts a leading space before positive numbers, which Val ignores when the string
            ' is split again.
            tempSc = Str(x) & "+" & Str(y)
            FindLastScheme = FindLastScheme(tempSc)
        ElseIf x Mod 10 = 0 And y Mod 10 = 0 Then
            x = x / 10
            y = y / 10
            tempSc = Str(x) & "+" & Str(y)
            FindLastScheme = FindLastScheme(tempSc)
        ElseIf x Mod 9 = 0 And y Mod 9 = 0 Then
            x = x / 9
            y = y / 9
            tempSc = Str(x) & "+" & Str(y)
            FindLastScheme = FindLastScheme(tempSc)
        ElseIf x Mod 8 = 0 And y Mod 8 = 0 Then
            x = x / 8
            y = y / 8
            tempSc = Str(x) & "+" & Str(y)
            FindLastScheme = FindLastScheme(tempSc)
        ElseIf x Mod 7 = 0 And y Mod 7 = 0 Then
            x = x / 7
            y = y / 7
            tempSc = Str(x) & "+" & Str(y)
            FindLastScheme = FindLastScheme(tempSc)
        ElseIf x Mod 6 = 0 And y Mod 6 = 0 Then
            x = x / 6
            y = y / 6
            tempSc = Str(x) & "+" & Str(y)
            FindLastScheme = FindLastScheme(tempSc)
        ElseIf x Mod 5 = 0 And y Mod 5 = 0 Then
            x = x / 5
            y = y / 5
            tempSc = Str(x) & "+" & Str(y)
            FindLastScheme = FindLastScheme(tempSc)
        ElseIf x Mod 4 = 0 And y Mod 4 = 0 Then
            x = x / 4
            y = y / 4
            tempSc = Str(x) & "+" & Str(y)
            FindLastScheme = FindLastScheme(tempSc)
        ElseIf x Mod 3 = 0 And y Mod 3 = 0 Then
            x = x / 3
            y = y / 3
            tempSc = Str(x) & "+" & Str(y)
            FindLastScheme = FindLastScheme(tempSc)
        ElseIf x Mod 2 = 0 And y Mod 2 = 0 Then
            x = x / 2
            y = y / 2
            tempSc = Str(x) & "+" & Str(y)
            FindLastScheme = FindLastScheme(tempSc)
        Else
            ' A SchemeShowPart of 2 returns only the free quantity and 1 returns only the base
            ' quantity. Any other value returns the whole trimmed "a+b".
            If SchemeShowPart = 2 Then
                FindLastScheme = y
                Exit Function
            ElseIf SchemeShowPart = 1 Then
                FindLastScheme = x
                Exit Function
            End If
            tempSc = LTrim(RTrim(Str(x))) & "+" & LTrim(RTrim(Str(y)))
            FindLastScheme = tempSc
        End If
    End Function

    ''' <summary>
    ''' Works taxes back out of QRate only when the tax plan is marked inclusive and the entered
    ''' rate equals the party's billing-rate column for this product and batch. Otherwise QRate is
    ''' left unchanged.
    ''' </summary>
    Public Function SaleRateInclusiveRateSale(ByRef QTax, ByRef QRate, ByRef Product, ByRef batch, ByRef PartyAC, ByRef QMrp)
        On Error Resume Next
        Dim BillingOn As Object
        Dim Rs1 As Access.Dao.Recordset
        If QTax = "" Then Exit Function
        If Val(QRate.Text) <= 0 Then Exit Function
        If Product = "" Then Exit Function
        If batch = "" Then Exit Function
        If PartyAC = "" Then Exit Function
        Dim z As Object
        z = QMrp

        Rs1 = Nothing
        System.Windows.Forms.Application.DoEvents()
        ' Taxes are taken out in descending orderby order, and each step starts from the previous
        ' step's result.
        Rs1 = Db.OpenRecordset("select taxplan.* from taxplan where taxname='" & Replace(VB.LTrim(VB.RTrim(QTax)), "'", "''") & "' order by orderby desc", RecordsetTypeEnum.dbOpenDynaset)
        If Rs1!InclusiveInSaleRate = True Then
            System.Windows.Forms.Application.DoEvents()
            Dim Party_Detail_id As Object = 0
            Party_Detail_id = DateFormatDllClass1_definst.Cutting(PartyAC)
            Dim RsParty As Object
            RsParty = Nothing
            RsParty = Db.OpenRecordset("select party.billingon from party where pcode=" & VB.LTrim(VB.RTrim(Str(Party_Detail_id))), RecordsetTypeEnum.dbOpenDynaset)
            BillingOn = RsParty.billingOn
            Dim Prd_Detail_id As Object = 0
            Prd_Detail_id = Product
            Dim Rs As Access.Dao.Recordset
            Rs = Nothing
            ' BillingOn is read from the party row and used as a stock column name, so it must
            ' name a column of stock.
            Rs = Db.OpenRecordset("select stock." & VB.LTrim(VB.RTrim(BillingOn)) & " as BillMy from stock where (pno1=" & VB.LTrim(VB.RTrim(Str(Prd_Detail_id))) & " and batchno='" & Replace(VB.LTrim(VB.RTrim(batch)), "'", "''") & "')", RecordsetTypeEnum.dbOpenDynaset)

            If Rs.RecordCount > 0 Then

                Rs.MoveFirst()
            Else
                Exit Function

            End If


            If Val(QRate.Text) = Rs!BillMy Then
                Dim TaxPer As Object = 0
                Dim SaleRate As Object
                Dim InclusiveRate As Object
                SaleRate = Val(QRate.Text)
                If Rs1.RecordCount > 0 Then
                    Rs1.MoveFirst()
                    While Not Rs1.EOF
                        TaxPer = 0
                        TaxPer = Rs1!percent
                        ' Rows with a zero percent are skipped.
                        If TaxPer > 0 Then
                            If Rs1!taxonRate = 3 Then
                                ' Removes the tax contained in the MRP, e.g. MRP 118 at 18%
                                ' contains 18, so 18 is subtracted from the rate.
                                InclusiveRate = SaleRate - (z - (z * 100 / (100 + TaxPer)))

                            ElseIf Rs1!taxonRate = 2 Then
                                ' Subtracts 4% of the MRP. The row's percent is used only for the
                                ' greater-than-zero test.
                                InclusiveRate = SaleRate - (z * 4 / 100)
                            Else
                                ' Strips tax from the rate itself, e.g. 118 at 18% becomes
                                ' 118*100/118 = 100.
                                InclusiveRate = (SaleRate * 100) / (100 + TaxPer)
                            End If
                            SaleRate = InclusiveRate
                        End If
                        Rs1.MoveNext()
                    End While
                End If
                QRate.Text = DecimalUpto24Num(SaleRate)

            End If
        End If

    End Function
    Public Function ProDSeriesSelection(ByRef BillSeries, ByRef P_ProdForm) As Object
        On Error Resume Next
        Dim Com_All As Object
        Dim Com_Current As Object
        Dim ProdSeries As Object
        Dim RsProd As New ADODB.Recordset
        ProdSeries = "SELECT companyno from billseriescompdetail where seriesname ='" & Replace(BillSeries, "'", "''") & "'"
        ' Cursor type 3 is a static cursor, so RecordCount gives the real row count.
        RsProd.Open(ProdSeries, G_Con, 3, -1)
        Com_Current = 0
        Com_Current = RsProd.RecordCount
        If Com_Current > 0 Then
            RsProd.MoveFirst()
            While RsProd.EOF = False
                ' Com_All starts empty, so the first company number has no leading comma.
                If Com_All = "" Then
                    Com_All = RsProd!companyno
                Else
                    Com_All = Com_All & "," & RsProd!companyno
                End If
                RsProd.MoveNext()
            End While
            Sk_ResetSelectionWndUnv_BillSeries(0, 0, P_ProdForm.MSHFlexGrid1, Com_All)
            ' Returns 1 when the series has at least one company, else 0.
            ProDSeriesSelection = 1
        Else
            ProDSeriesSelection = 0
        End If
    End Function
End Module
