Option Strict Off
Option Explicit On

Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module Module2
    ''' <summary>
    ''' Returns "" when no scheme row applies. Otherwise it returns the free quantity, or the
    ''' "buy+free" text when P_RTYPE = 1. The stages run in a fixed order, and the first stage that
    ''' sets str_Renamed decides the result.
    ''' </summary>
    Function Sk_ProductScheme(ByRef P_Pno As Object, ByRef P_Qty As Object, ByRef P_Date As Object, Optional ByRef P_Fraction As Integer = 0, Optional ByRef P_RTYPE As Integer = 0, Optional ByRef P_PCODE As Object = Nothing) As Object
        ' A failing statement is skipped and execution goes on with the next one, so a failed Open
        ' or field read leaves the result as it stood instead of raising.
        On Error Resume Next

        Dim TQty_rate As Object
        Dim RSR As New ADODB.Recordset
        Dim V_SCH1, V_SCH2 As Object
        Dim V_RCOUNT As Object
        ' Empty means no scheme has been found yet, and every later stage checks this before
        ' querying. A found scheme whose free quantity works out to 0 still sets "0", which ends
        ' the search.
        Dim str_Renamed As Object = ""
        Dim QtyV, av As Object
        Dim V_SCH3 As Object 'added to fetch the variable scheme 3

        '**** PCODE'S Discount is not updating once the user downloads the items MASTER
        'Proceed with the product code check; without a date the current schemes are used
        If Val(P_PCODE) > 0 Then
            ' With a date, schemes whose from/to range covers it are tried before undated ones.
            ' Without a date the date columns are not checked at all.
            If Trim(P_Date) <> "" Then

                '**** Enhancement --First Sch(From And To Filled then further)
                'Code Added For verifying Scheme First based on from to Date
                'this code is also repeated below for new code

                '**** Example of Scheme(1+1=2+2),(1+0=1+2),(2+2=4+6),(12+0=12+6),(1+0=     Checking Point
                If Trim(str_Renamed) = "" Then
                    ' In fraction mode there is no Scheme1 <= quantity filter, so the slab with
                    ' the largest Scheme1 is used even when the quantity is below it.
                    If P_Fraction > 0 Then
                        ' Access SQL reads # date literals month-first, hence the fixed mm/dd/yyyy
                        ' format rather than the machine's locale.
                        RSR.Open("Select * From scheme Where Pcode = (" & Val(P_PCODE) & ") And Pnoon = (" & Val(P_Pno) & ") And [from] <= #" & CDate(P_Date).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "# And [To] >= #" & CDate(P_Date).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "# Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                    Else
                        ' Ordering by Scheme1 descending under the Scheme1 <= quantity filter puts
                        ' the largest slab the quantity reaches first, and only that first row is
                        ' read. For example, slabs 1, 2 and 12 with quantity 5 pick 2.
                        RSR.Open("Select * From scheme Where Pcode = (" & Val(P_PCODE) & ") And Pnoon = (" & Val(P_Pno) & ") And [from] <= #" & CDate(P_Date).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "# And [To] >= #" & CDate(P_Date).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "# And Scheme1 <= (" & Val(P_Qty) & ") Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                    End If

                    ' A static cursor is opened because it reports a real RecordCount, which the
                    ' check below relies on.
                    V_RCOUNT = RSR.RecordCount
                    If V_RCOUNT > 0 Then
                        ' Values of zero or below are taken as 0.
                        If RSR.Fields("scheme1").Value > 0 Then V_SCH1 = RSR.Fields("Scheme1").Value Else V_SCH1 = 0
                        If RSR.Fields("scheme2").Value > 0 Then V_SCH2 = RSR.Fields("Scheme2").Value Else V_SCH2 = 0
                        If RSR.Fields("scheme3").Value > 0 Then V_SCH3 = RSR.Fields("Scheme3").Value Else V_SCH3 = 0 'added to fetch the variable scheme 3
                        ' FOR VARIABLE SCHEME EG: ((1+1+1)=5+7)
                        If RSR.Fields("pnofrom").Value = Val(P_Pno) Then   'if the pnofrom matches, V_SCH2 is taken into account in any case: eg: ((1+1)=5+7,(1+1+1)=5+7)
                            ' The free part is Scheme2 when pnofrom is this product, plus Scheme3
                            ' when pnofrom1 is too, so 5 and 7 give 12. If neither matches,
                            ' nothing is added.
                            TQty_rate = Val(TQty_rate) + Val(V_SCH2)
                        End If

                        ' FOR VARIABLE SCHEME EG: ((1+1+1)=5+7)
                        If RSR.Fields("pnofrom1").Value = Val(P_Pno) Then
                            TQty_rate = Val(TQty_rate) + Val(V_SCH3)
                        End If

                        ' QtyV keeps the free quantity per slab for the "buy+free" text, before it
                        ' is scaled by the quantity.
                        QtyV = TQty_rate
                        If P_Fraction > 0 Then
                            ' Proportional free quantity: a 12+6 scheme with quantity 5 gives 6 /
                            ' 12 * 5 = 2.5.
                            TQty_rate = (((Val(TQty_rate) / V_SCH1)) * Val(P_Qty))
                            ' Rounded to one decimal as text. Val turns it back into a number when
                            ' the result is stored, so 3.0 comes back as 3.
                            TQty_rate = Val(TQty_rate).ToString("########0.0", System.Globalization.CultureInfo.InvariantCulture)
                        Else
                            av = Val(P_Qty) / Val(V_SCH1)
                            ' Only whole slabs count here: quantity 25 on a 12+6 scheme gives
                            ' Fix(25 / 12) = 2, so 2 * 6 = 12 free.
                            av = Fix(Val(av))
                            TQty_rate = Val(TQty_rate) * Val(av)
                        End If

                        If P_RTYPE = 1 Then
                            ' Gives text such as "12+6": Scheme1 with the unscaled free quantity,
                            ' whatever P_Qty is.
                            str_Renamed = Val(V_SCH1) & "+" & Val(QtyV)
                        Else
                            str_Renamed = Val(TQty_rate)
                        End If
                    End If
                    ' Closed before the next stage, because ADO will not Open a recordset that is
                    ' already open.
                    RSR.Close()
                End If
                '**** Enhancement --First Sch(From And To Filled then further) Over

                If Trim(str_Renamed) = "" Then
                    If P_Fraction > 0 Then
                        RSR.Open("Select * From scheme Where Pcode = (" & Val(P_PCODE) & ") And Pnoon = (" & Val(P_Pno) & ") And [from] is Null And [To] is Null Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                    Else
                        RSR.Open("Select * From scheme Where Pcode = (" & Val(P_PCODE) & ") And Pnoon = (" & Val(P_Pno) & ") And Scheme1 <= (" & Val(P_Qty) & ") And [from] is Null And [To] is Null Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                    End If
                    V_RCOUNT = RSR.RecordCount

                    If V_RCOUNT > 0 Then
                        If RSR.Fields("scheme1").Value > 0 Then V_SCH1 = RSR.Fields("Scheme1").Value Else V_SCH1 = 0
                        If RSR.Fields("scheme2").Value > 0 Then V_SCH2 = RSR.Fields("Scheme2").Value Else V_SCH2 = 0
                        If RSR.Fields("scheme3").Value > 0 Then V_SCH3 = RSR.Fields("Scheme3").Value Else V_SCH3 = 0 'added to fetch the variable scheme 3
                        ' FOR VARIABLE SCHEME EG: ((1+1+1)=5+7)
                        If RSR.Fields("pnofrom").Value = Val(P_Pno) Then
                            TQty_rate = Val(TQty_rate) + Val(V_SCH2)
                        End If

                        ' FOR VARIABLE SCHEME EG: ((1+1+1)=5+7)
                        If RSR.Fields("pnofrom1").Value = Val(P_Pno) Then
                            TQty_rate = Val(TQty_rate) + Val(V_SCH3)
                        End If

                        QtyV = TQty_rate
                        If P_Fraction > 0 Then
                            TQty_rate = (((Val(TQty_rate) / V_SCH1)) * Val(P_Qty))
                            TQty_rate = Val(TQty_rate).ToString("########0.0", System.Globalization.CultureInfo.InvariantCulture)
                        Else
                            av = Val(P_Qty) / Val(V_SCH1)
                            av = Fix(Val(av))
                            TQty_rate = Val(TQty_rate) * Val(av)
                        End If

                        If P_RTYPE = 1 Then
                            str_Renamed = Val(V_SCH1) & "+" & Val(QtyV)
                        Else
                            str_Renamed = Val(TQty_rate)
                        End If
                    End If
                    RSR.Close()
                End If
            Else
                ' No date given, so every scheme of this product code is considered, dated or not,
                ' and the largest qualifying Scheme1 wins.
                If P_Fraction > 0 Then
                    RSR.Open("Select * From scheme Where Pcode = (" & Val(P_PCODE) & ") And Pnoon = (" & Val(P_Pno) & ") Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                Else
                    RSR.Open("Select * From scheme Where Pcode = (" & Val(P_PCODE) & ") And Pnoon = (" & Val(P_Pno) & ") And Scheme1 <= (" & Val(P_Qty) & ") Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                End If
                V_RCOUNT = RSR.RecordCount
                If V_RCOUNT > 0 Then
                    If RSR.Fields("scheme1").Value > 0 Then V_SCH1 = RSR.Fields("Scheme1").Value Else V_SCH1 = 0
                    If RSR.Fields("scheme2").Value > 0 Then V_SCH2 = RSR.Fields("Scheme2").Value Else V_SCH2 = 0
                    If RSR.Fields("scheme3").Value > 0 Then V_SCH3 = RSR.Fields("Scheme3").Value Else V_SCH3 = 0 'added to fetch the variable scheme 3
                    ' FOR VARIABLE SCHEME EG: ((1+1+1)=5+7)
                    If RSR.Fields("pnofrom").Value = Val(P_Pno) Then
                        TQty_rate = Val(TQty_rate) + Val(V_SCH2)
                    End If

                    ' FOR VARIABLE SCHEME EG: ((1+1+1)=5+7)
                    If RSR.Fields("pnofrom1").Value = Val(P_Pno) Then
                        TQty_rate = Val(TQty_rate) + Val(V_SCH3)
                    End If

                    QtyV = TQty_rate
                    If P_Fraction > 0 Then
                        TQty_rate = (((Val(TQty_rate) / V_SCH1)) * Val(P_Qty))
                        TQty_rate = Val(TQty_rate).ToString("########0.0", System.Globalization.CultureInfo.InvariantCulture)
                    Else
                        av = Val(P_Qty) / Val(V_SCH1)
                        av = Fix(Val(av))
                        TQty_rate = Val(TQty_rate) * Val(av)
                    End If

                    If P_RTYPE = 1 Then
                        str_Renamed = Val(V_SCH1) & "+" & Val(QtyV)
                    Else
                        str_Renamed = Val(TQty_rate)
                    End If
                End If
                RSR.Close()
            End If
        End If

        ' General schemes (Pcode = 0) are used only when no product-code scheme applied, or when
        ' Val(P_PCODE) was not above zero.
        If Trim(str_Renamed) = "" Then
            If Trim(P_Date) <> "" Then
                If Trim(str_Renamed) = "" Then
                    'Code Added For verifying Scheme First based on from to Date starting
                    If P_Fraction > 0 Then
                        ' Same dated-then-undated order as the product-code stage, restricted to
                        ' rows with no product code.
                        RSR.Open("Select * From scheme Where Pnoon = (" & Val(P_Pno) & ") And [from] <= #" & CDate(P_Date).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "# And [To] >= #" & CDate(P_Date).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "# And Pcode = (0) Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                    Else
                        RSR.Open("Select * From scheme Where Pnoon = (" & Val(P_Pno) & ") And [from] <= #" & CDate(P_Date).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "# And [To] >= #" & CDate(P_Date).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "# And Scheme1 <= (" & Val(P_Qty) & ") And Pcode = (0) Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                    End If
                    V_RCOUNT = RSR.RecordCount
                    If V_RCOUNT > 0 Then
                        If RSR.Fields("scheme1").Value > 0 Then V_SCH1 = RSR.Fields("Scheme1").Value Else V_SCH1 = 0
                        If RSR.Fields("scheme2").Value > 0 Then V_SCH2 = RSR.Fields("Scheme2").Value Else V_SCH2 = 0
                        If RSR.Fields("scheme3").Value > 0 Then V_SCH3 = RSR.Fields("Scheme3").Value Else V_SCH3 = 0 'added to fetch the variable scheme 3
                        ' FOR VARIABLE SCHEME EG: ((1+1+1)=5+7)
                        If RSR.Fields("pnofrom").Value = Val(P_Pno) Then
                            TQty_rate = Val(TQty_rate) + Val(V_SCH2)
                        End If

                        ' FOR VARIABLE SCHEME EG: ((1+1+1)=5+7)
                        If RSR.Fields("pnofrom1").Value = Val(P_Pno) Then
                            TQty_rate = Val(TQty_rate) + Val(V_SCH3)
                        End If
                        QtyV = TQty_rate
                        If P_Fraction > 0 Then
                            TQty_rate = (((Val(TQty_rate) / V_SCH1)) * Val(P_Qty))
                            TQty_rate = Val(TQty_rate).ToString("########0.0", System.Globalization.CultureInfo.InvariantCulture)
                        Else
                            av = Val(P_Qty) / Val(V_SCH1)
                            av = Fix(Val(av))
                            TQty_rate = Val(TQty_rate) * Val(av)
                        End If
                        If P_RTYPE = 1 Then
                            str_Renamed = Val(V_SCH1) & "+" & Val(QtyV)
                        Else
                            str_Renamed = Val(TQty_rate)
                        End If
                    End If
                    RSR.Close()
                    'Code Added For verifying Scheme First based on from to Date Over
                End If
                If Trim(str_Renamed) = "" Then
                    If P_Fraction > 0 Then
                        RSR.Open("Select * From scheme Where Pnoon = (" & Val(P_Pno) & ") And Pcode = (0) And [from] is Null And [To] is Null Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                    Else
                        RSR.Open("Select * From scheme Where Pnoon = (" & Val(P_Pno) & ") And Scheme1 <= (" & Val(P_Qty) & ") And Pcode = (0) And [from] is Null And [To] is Null Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                    End If
                    V_RCOUNT = RSR.RecordCount
                    If V_RCOUNT > 0 Then
                        If RSR.Fields("scheme1").Value > 0 Then V_SCH1 = RSR.Fields("Scheme1").Value Else V_SCH1 = 0
                        If RSR.Fields("scheme2").Value > 0 Then V_SCH2 = RSR.Fields("Scheme2").Value Else V_SCH2 = 0
                        If RSR.Fields("scheme3").Value > 0 Then V_SCH3 = RSR.Fields("Scheme3").Value Else V_SCH3 = 0 'added to fetch the variable scheme 3
                        ' FOR VARIABLE SCHEME EG: ((1+1+1)=5+7)
                        If RSR.Fields("pnofrom").Value = Val(P_Pno) Then
                            TQty_rate = Val(TQty_rate) + Val(V_SCH2)
                        End If

                        ' FOR VARIABLE SCHEME EG: ((1+1+1)=5+7)
                        If RSR.Fields("pnofrom1").Value = Val(P_Pno) Then
                            TQty_rate = Val(TQty_rate) + Val(V_SCH3)
                        End If

                        QtyV = TQty_rate
                        If P_Fraction > 0 Then
                            TQty_rate = (((Val(TQty_rate) / V_SCH1)) * Val(P_Qty))
                            TQty_rate = Val(TQty_rate).ToString("########0.0", System.Globalization.CultureInfo.InvariantCulture)
                        Else
                            av = Val(P_Qty) / Val(V_SCH1)
                            av = Fix(Val(av))
                            TQty_rate = Val(TQty_rate) * Val(av)
                        End If
                        If P_RTYPE = 1 Then
                            str_Renamed = Val(V_SCH1) & "+" & Val(QtyV)
                        Else
                            str_Renamed = Val(TQty_rate)
                        End If
                    End If
                    RSR.Close()
                End If
            Else
                ' No date given, so every general scheme of this product is considered, dated or
                ' not.
                If P_Fraction > 0 Then
                    RSR.Open("Select * From scheme Where Pnoon = (" & Val(P_Pno) & ") And Pcode = (0) Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                Else
                    RSR.Open("Select * From scheme Where Pnoon = (" & Val(P_Pno) & ") And Scheme1 <= (" & Val(P_Qty) & ") And Pcode = (0) Order By Scheme1 DESC", G_Con, ADODB.CursorTypeEnum.adOpenStatic)
                End If
                V_RCOUNT = RSR.RecordCount
                If V_RCOUNT > 0 Then
                    If RSR.Fields("scheme1").Value > 0 Then V_SCH1 = RSR.Fields("Scheme1").Value Else V_SCH1 = 0
                    If RSR.Fields("scheme2").Value > 0 Then V_SCH2 = RSR.Fields("Scheme2").Value Else V_SCH2 = 0
                    If RSR.Fields("scheme3").Value > 0 Then V_SCH3 = RSR.Fields("Scheme3").Value Else V_SCH3 = 0 'added to fetch the variable scheme 3
                    ' FOR VARIABLE SCHEME EG: ((1+1+1)=5+7)
                    If RSR.Fields("pnofrom").Value = Val(P_Pno) Then
                        TQty_rate = Val(TQty_rate) + Val(V_SCH2)
                    End If
                    ' FOR VARIABLE SCHEME EG: ((1+1+1)=5+7)
                    If RSR.Fields("pnofrom1").Value = Val(P_Pno) Then
                        TQty_rate = Val(TQty_rate) + Val(V_SCH3)
                    End If
                    QtyV = TQty_rate
                    If P_Fraction > 0 Then
                        TQty_rate = (((Val(TQty_rate) / V_SCH1)) * Val(P_Qty))
                        TQty_rate = Val(TQty_rate).ToString("########0.0", System.Globalization.CultureInfo.InvariantCulture)
                    Else
                        av = Val(P_Qty) / Val(V_SCH1)
                        av = Fix(Val(av))
                        TQty_rate = Val(TQty_rate) * Val(av)
                    End If

                    If P_RTYPE = 1 Then
                        str_Renamed = Val(V_SCH1) & "+" & Val(QtyV)
                    Else
                        str_Renamed = Val(TQty_rate)
                    End If
                End If
                RSR.Close()
            End If
        End If
        ' Either "" when nothing matched, a number of free units, or "buy+free" text, depending on
        ' P_RTYPE.
        Sk_ProductScheme = str_Renamed
    End Function
End Module
