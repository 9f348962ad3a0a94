Imports ADODB
Imports System.Data.OleDb
Imports System.Math
Imports TorvoTia.PmsRpt.ClsGstFilter
Imports RalbeNix.Model
Imports System.Drawing.Printing
Imports TorvoTia.PmsRpt
Partial Public Class ReportEssNet

    Public Function TaxCalFree(ByVal constring As String, ByVal Rate1 As Double, ByVal Mrp1 As Double, ByVal Qty1 As Double, ByVal Free1 As Double, ByVal Dis1 As Double, ByVal TaxPlan1 As String, ByVal Addl As Integer, ByVal acname As Integer, ByVal ddd As Integer)
        ' A failing statement closes the connection and the error is passed on to the caller.
        On Error GoTo TaxCalFreeError
        Dim Taxdesc2, Rat, mrp, Frees, taxonamuont, CalculateOn, DisPer, SubTotal As Double
        Dim DisBase, LineTax, TaxOnAmount, TaxBase, DeductedTax, AccountTax, RowStart As Double
        Dim TaxAmount As Double
        Dim objP As New clsPmsErrorLog

        Dim RecC As Integer
        Dim con1 As New ADODB.Connection
        If con1.State = 1 Then
            con1.Close()
        End If
        con1.Open(constring)
        Dim rec3 As New ADODB.Recordset
        If rec3.State = 1 Then rec3.Close()
        ' The static cursor makes RecordCount usable and lets MoveFirst rewind after the account
        ' scan below. Rows run in orderby order, which decides how taxes compound.
        rec3.Open("select * from taxplan where (taxname ='" & Replace(LTrim(RTrim(TaxPlan1)), "'", "''") & "') order by orderby", con1, ADODB.CursorTypeEnum.adOpenStatic)

        If acname > 0 Then
            RecC = 0
            If rec3.RecordCount > 0 Then
                rec3.MoveFirst()
                Do While Not rec3.EOF
                    If rec3.Fields("account").Value = Val(acname) Then
                        RecC = RecC + 1
                    End If
                    rec3.MoveNext()
                Loop
            End If
            ' No row of the plan carries this account, so the function ends without setting a
            ' result and returns Nothing.
            If RecC = 0 Then
                con1.Close()
                Exit Function
            End If
        End If

        If rec3.RecordCount > 0 Then rec3.MoveFirst()

        Do While Not rec3.EOF()

            Taxdesc2 = rec3.Fields("taxsur").Value
            taxonamuont = rec3.Fields("afterbefore").Value
            Rat = rec3.Fields("taxonrate").Value
            Frees = rec3.Fields("taxonfree").Value
            CalculateOn = rec3.Fields("calculateon").Value
            If Rat = 1 Then
                If Frees = 0 Then
                    Mrp = 0
                    DisBase = 0
                Else
                    Mrp = Val(Rate1 * Free1)
                    DisBase = 0
                End If
                If ddd > 0 Then
                    ' A positive ddd is taken as a flat amount taken off the base, not as a
                    ' percentage.
                    DisPer = ddd
                Else
                    DisPer = Val(DisBase * Dis1) / 100
                End If
            ElseIf Rat = 2 Then
                If Frees = 0 Then
                    Mrp = 0
                Else
                    Mrp = Val(Mrp1) * Val(Free1)
                End If
                DisPer = 0
            ElseIf Rat = 3 Then
                If Frees = 0 Then
                    Mrp = 0
                Else
                    ' With a tax-inclusive price this strips the row's own percent back out:
                    ' percent 12, Mrp1 112, Free1 2 gives 100 / 112 * 112 * 2 = 200.
                    Mrp = Val(((100 / (100 + rec3.Fields("percent").Value)) * Mrp1) * Free1)
                End If
                DisPer = 0
            End If
            If CalculateOn = 2 Then
                Mrp = Val(Mrp)
            Else
                ' Any calculateon other than 2 adds the tax already collected by earlier rows, so
                ' rows compound in orderby order. 10% on 200 gives SubTotal 20, and a later 5% row
                ' is then taken on 220, giving 11.
                Mrp = Val(Mrp + SubTotal)
            End If
            If Rat = 1 Then
                If Addl = 0 Then
                Else
                    ' The extra per-unit amount is multiplied by the sold quantity Qty1, not by
                    ' the free quantity, and applies to rate-based rows only.
                    Mrp = Val(Mrp) + Val(Addl * Qty1)
                End If
            End If

            ' A surcharge row keeps the tax of the row before it as its base.
            If rec3.Fields("taxsur").Value <> 2 Then LineTax = 0
            TaxOnAmount = 0
            TaxAmount = Mrp
            TaxBase = TaxAmount
            RowStart = SubTotal
            ' Rows with a zero percent add no tax and never count toward AccountTax.
            If Val(rec3.Fields("percent").Value) = 0 Then

            Else


                If rec3.Fields("taxsur").Value = 2 Then
                    TaxBase = Val(LineTax)
                End If

                ' afterbefore = 1 taxes the base after the DisPer deduction. Otherwise only
                ' deducted rows (taxsur 3) subtract DisPer.
                If rec3.Fields("afterbefore").Value = 1 Then
                    If rec3.Fields("taxsur").Value = 3 Then
                        ' Deducted rows lower TaxAmount but never reach SubTotal, so they do not
                        ' change the returned value.
                        TaxOnAmount = Val((LineTax - TaxOnAmount)) + Val(((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100)
                        DeductedTax = Val(DeductedTax) + Val(((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100)
                        TaxAmount = Val(TaxAmount) - Val(((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100)
                    Else
                        LineTax = Val((LineTax - TaxOnAmount)) + Val(((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100)
                        SubTotal = Val(SubTotal) + ((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100
                        TaxAmount = Val(TaxAmount) + ((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100
                    End If
                Else
                    If rec3.Fields("taxsur").Value = 3 Then
                        TaxOnAmount = Val((LineTax - TaxOnAmount)) + Val(((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100)
                        DeductedTax = Val(DeductedTax) + Val(((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100)
                        TaxAmount = Val(TaxAmount) - Val(((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100)
                    Else
                        LineTax = Val((LineTax - TaxOnAmount)) + Val(((TaxBase) * rec3.Fields("percent").Value) / 100)
                        SubTotal = Val(SubTotal) + Val(((TaxBase) * rec3.Fields("percent").Value) / 100)
                        TaxAmount = Val(TaxAmount) + Val(((TaxBase) * rec3.Fields("percent").Value) / 100)
                    End If
                End If

                If rec3.Fields("taxsur").Value = 1 Then
                    TaxBase = TaxAmount
                Else

                    If rec3.Fields("taxsur").Value = 3 Then
                        TaxBase = TaxAmount
                    End If
                End If
                ' Only the tax this row added to SubTotal is counted for the account.
                If rec3.Fields("account").Value = Val(acname) Then
                    AccountTax = Val(AccountTax + (SubTotal - RowStart))
                End If
            End If

            rec3.MoveNext()
        Loop
        con1.Close()
        ' The account total is returned only when it is positive. Otherwise the tax of every
        ' non-deducted row in the plan is returned.
        If AccountTax > 0 And acname > 0 Then
            TaxCalFree = Val(AccountTax)
        Else
            TaxCalFree = Val(SubTotal)
        End If
        Exit Function
TaxCalFreeError:
        Dim TaxErr As Exception = Err.GetException()
        If con1 IsNot Nothing AndAlso con1.State = 1 Then con1.Close()
        Throw TaxErr
    End Function


    Public Function TaxCalFreeOnAmount(ByVal constring As String, ByVal Rate1 As Double, ByVal Mrp1 As Double, ByVal Qty1 As Double, ByVal Free1 As Double, ByVal Dis1 As Single, ByVal TaxPlan1 As String, ByVal Addl As Double, ByVal acname As Integer, ByVal ddd As Double)
        On Error GoTo TaxCalFreeOnAmountError
        Dim Taxdesc2, taxonamuont, CalculateOn, DisPer, SubTotal As Double
        Dim Rat, mrp, Frees, DisBase As Double
        Dim LineTax, TaxOnAmount, TaxBase, DeductedTax As Double
        Dim TaxAmount, TotalTax As Double
        Dim objP As New clsPmsErrorLog
        Dim RecC As Integer
        Dim con1 As New ADODB.Connection
        If con1.State = 1 Then
            con1.Close()
        End If
        con1.Open(constring)
        Dim rec3 As New ADODB.Recordset
        If rec3.State = 1 Then rec3.Close()
        rec3.Open("select * from taxplan where (taxname ='" & Replace(LTrim(RTrim(TaxPlan1)), "'", "''") & "') order by orderby", con1, ADODB.CursorTypeEnum.adOpenStatic)

        If acname > 0 Then
            RecC = 0
            If rec3.RecordCount > 0 Then
                rec3.MoveFirst()
                Do While Not rec3.EOF
                    If rec3.Fields("account").Value = acname Then
                        RecC = RecC + 1
                    End If
                    rec3.MoveNext()
                Loop
            End If
            If RecC = 0 Then
                ' No plan row carries this account, so Nothing is returned.
                con1.Close()
                Exit Function
            End If
        End If
        If rec3.RecordCount > 0 Then rec3.MoveFirst()
        Do While Not rec3.EOF()

            Taxdesc2 = rec3.Fields("taxsur").Value
            taxonamuont = rec3.Fields("afterbefore").Value
            Rat = rec3.Fields("taxonrate").Value
            Frees = rec3.Fields("taxonfree").Value
            CalculateOn = rec3.Fields("calculateon").Value
            If Rat = 1 Then
                If Frees = 0 Then
                    Mrp = 0
                    DisBase = 0
                Else
                    Mrp = Val(Rate1 * Free1)
                    DisBase = 0
                End If

                If ddd > 0 Then
                    DisPer = ddd
                Else
                    DisPer = Val(DisBase * Dis1 / 100)
                End If
            ElseIf Rat = 2 Then
                If Frees = 0 Then
                    Mrp = 0
                Else
                    Mrp = Val(Mrp1) * Val(Free1)
                End If
                DisPer = 0
            ElseIf Rat = 3 Then
                If Frees = 0 Then
                    Mrp = 0
                Else
                    Mrp = Val(((100 / (100 + Val(rec3.Fields("percent").Value))) * Mrp1) * Free1)
                End If

                DisPer = 0
            End If
            If CalculateOn = 2 Then
                Mrp = Val(Mrp)
            Else
                Mrp = Val(Mrp) + Val(SubTotal)
            End If
            If Rat = 1 Then
                If Addl = 0 Then
                Else
                    Mrp = Val(Mrp) + Val(Addl * Qty1)
                End If
            End If

            LineTax = 0
            TaxOnAmount = 0
            TaxAmount = Mrp
            TaxBase = TaxAmount
            If Val(rec3.Fields("percent").Value) = 0 Then

            Else
                ' When DisPer is zero, no tax is worked out for the row, but its base still goes
                ' into TotalTax below. Rate 2 and 3 rows always set DisPer to zero.
                If DisPer = 0 Then
                Else
                    If rec3.Fields("taxsur").Value = 2 Then
                        TaxBase = LineTax
                    End If


                    If rec3.Fields("afterbefore").Value = 1 Then
                        If rec3.Fields("taxsur").Value = 3 Then
                            TaxOnAmount = (LineTax - TaxOnAmount) + ((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100
                            DeductedTax = DeductedTax + ((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100
                            TaxAmount = TaxAmount - ((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100
                        Else
                            LineTax = (LineTax - TaxOnAmount) + ((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100
                            SubTotal = SubTotal + ((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100
                            TaxAmount = TaxAmount + ((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100
                        End If
                    Else
                        If rec3.Fields("taxsur").Value = 3 Then
                            TaxOnAmount = (LineTax - TaxOnAmount) + ((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100
                            DeductedTax = DeductedTax + ((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100
                            TaxAmount = TaxAmount - ((TaxBase - DisPer) * rec3.Fields("percent").Value) / 100
                        Else
                            LineTax = (LineTax - TaxOnAmount) + ((TaxBase) * rec3.Fields("percent").Value) / 100
                            SubTotal = SubTotal + ((TaxBase) * rec3.Fields("percent").Value) / 100
                            TaxAmount = TaxAmount + ((TaxBase) * rec3.Fields("percent").Value) / 100
                        End If
                    End If

                    If rec3.Fields("taxsur").Value = 1 Then
                        TaxBase = TaxAmount
                    Else

                        If rec3.Fields("taxsur").Value = 3 Then
                            TaxBase = TaxAmount
                        End If
                    End If
                End If
                ' TotalTax adds each row's base plus its tax, or base minus a deducted tax, so the
                ' result is not tax alone.
                TotalTax = TotalTax + TaxAmount
            End If
            rec3.MoveNext()
        Loop
        If con1.State = 1 Then con1.Close()
        Return TotalTax
TaxCalFreeOnAmountError:
        Dim TaxErr As Exception = Err.GetException()
        If con1 IsNot Nothing AndAlso con1.State = 1 Then con1.Close()
        Throw TaxErr
    End Function


    Function Sk_AccountInFooterdetail(ByVal P_Type As Object, ByVal P_Dt1 As Date, ByVal P_Dt2 As Date, ByVal constring As String) As Long
        On Error Resume Next
        Dim Rec_Det1 As ADODB.Recordset
        Dim objP As New clsPmsErrorLog
        Dim Con1 As New ADODB.Connection
        Dim Is_Res As Integer
        Dim Rr As Object
        Dim NewD1, NewD2 As String

        Con1.Open(constring)

        ' Jet date literals between # marks are read month first whatever the locale. Between
        ' includes both end dates.
        NewD1 = P_Dt1.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        NewD2 = P_Dt2.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)

        Rr = "Select Distinct Footerdetail.Pcode " & _
                " From Footerdetail " & _
                " Where Footerdetail.type In ("
        Rec_Det1 = Sk_OpenTypeList(CStr(Rr), P_Type, ") And Footerdetail.mdate Between #" & NewD1 & "# And #" & NewD2 & "#", Con1)
        If Rec_Det1.EOF = False Then

            ' Rows are counted only when the first row's Pcode is positive. Otherwise the result
            ' is 0.
            If Rec_Det1.RecordCount > 0 Then
                If Rec_Det1.Fields("PCODE").Value > 0 Then
                    Is_Res = Rec_Det1.RecordCount
                End If
            End If
        End If
        Dim I As Integer = 0
        If Is_Res > 0 Then
            ' Counting starts from the current row, which is the first one, so the result equals
            ' the number of distinct Pcodes.
            Do While Rec_Det1.EOF = False
                I = I + 1
                Rec_Det1.MoveNext()
            Loop
        End If
        Sk_AccountInFooterdetail = I
        Rec_Det1.Close()

        Con1.Close()
    End Function

    Function Sk_AcNameInFooterdetail(ByVal P_Type As Object, _
                                     ByVal P_Date1 As Date, _
                                     ByVal P_Date2 As Date, _
                                     ByVal constring As String, _
                                     ByRef P_Marray(,) As Object, _
                                     Optional ByVal P_Marray_SMan(,) As Object = Nothing, _
                                     Optional ByVal P_Marray_GTot(,) As Object = Nothing, _
                                     Optional ByVal P_Marray_Day(,) As Object = Nothing, _
                                     Optional ByVal P_Marray_Tot(,) As Object = Nothing)
        On Error Resume Next

        Dim objP As New clsPmsErrorLog
        Dim Con1 As New ADODB.Connection
        Dim Rec_Det As ADODB.Recordset
        Dim NewD1, NewD2 As String
        Dim DlRec, UBoundOfArray As Integer

        Con1.Open(constring)

        NewD1 = Format(P_Date1, "MM/dd/yyyy")
        NewD2 = Format(P_Date2, "MM/dd/yyyy")

        ' The names come back sorted by party name, and that order is how they fill the array
        ' rows.
        Rec_Det = Sk_OpenTypeList("Select Distinct Party.Pname As Party " & _
                " From Footerdetail INNER JOIN Party On Footerdetail.Pcode = Party.Pcode" & _
                " Where Footerdetail.type In (", P_Type, ") And Footerdetail.mdate Between #" & NewD1 & "# And #" & NewD2 & "# Order By Party.Pname ASC", Con1)
        DlRec = Rec_Det.RecordCount
        ' An empty result still gets arrays with a single index-0 row, so callers always find at
        ' least one row. Only column 0 of the three columns is filled.
        UBoundOfArray = DlRec - 1
        If UBoundOfArray < 0 Then UBoundOfArray = 0
        ReDim P_Marray(UBoundOfArray, 2)
        ReDim P_Marray_SMan(UBoundOfArray, 2)
        ReDim P_Marray_GTot(UBoundOfArray, 2)
        ReDim P_Marray_Day(UBoundOfArray, 2)
        ReDim P_Marray_Tot(UBoundOfArray, 2)
        If DlRec > 0 Then

            Dim IRR As Integer = 0
            Do While Rec_Det.EOF = False
                P_Marray(IRR, 0) = Rec_Det.Fields("Party").Value

                P_Marray_SMan(IRR, 0) = Rec_Det.Fields("Party").Value

                P_Marray_SMan(IRR, 0) = Rec_Det.Fields("Party").Value
                P_Marray_Day(IRR, 0) = Rec_Det.Fields("Party").Value
                P_Marray_Tot(IRR, 0) = Rec_Det.Fields("Party").Value
                IRR = IRR + 1
                Rec_Det.MoveNext()
            Loop
        End If
        Rec_Det.Close()
        Con1.Close()
    End Function

    Private Function Sk_OpenTypeList(ByVal P_SqlHead As String, ByVal P_Type As Object, ByVal P_SqlTail As String, ByVal Con1 As ADODB.Connection) As ADODB.Recordset
        Dim Cmd As New ADODB.Command
        Dim Marks As New System.Text.StringBuilder
        Cmd.ActiveConnection = Con1
        ' Each comma-separated item gets one ? placeholder, and parameters are appended in the
        ' same order. "1, 'A''B', x" becomes "?,?,?" with 1.0, A'B and x. Splitting happens at
        ' every comma, so a quoted value that contains a comma becomes two items.
        For Each Part As String In CStr(P_Type).Split(","c)
            Dim Item As String = Part.Trim()
            If Marks.Length > 0 Then Marks.Append(",")
            Marks.Append("?")
            ' Quoted items lose their outer quotes and have doubled quotes undone, then are always
            ' sent as text, even when they look numeric.
            If Item.Length >= 2 AndAlso Item.StartsWith("'") AndAlso Item.EndsWith("'") Then
                Item = Item.Substring(1, Item.Length - 2).Replace("''", "'")
                ' The size is at least 1, so an empty item still declares a nonzero length for the
                ' variable-length text type.
                Cmd.Parameters.Append(Cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Item.Length, 1), Item))
            ElseIf IsNumeric(Item) Then
                Cmd.Parameters.Append(Cmd.CreateParameter("", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, 0, CDbl(Item)))
            Else
                Cmd.Parameters.Append(Cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Item.Length, 1), Item))
            End If
        Next
        ' The head has to end with "In (" and the tail has to begin with ")" so the placeholders
        ' land inside the list.
        Cmd.CommandText = P_SqlHead & Marks.ToString() & P_SqlTail
        Dim Rs As New ADODB.Recordset
        ' A static cursor is needed because callers read RecordCount.
        Rs.Open(Cmd, System.Reflection.Missing.Value, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
        Return Rs
    End Function


End Class
