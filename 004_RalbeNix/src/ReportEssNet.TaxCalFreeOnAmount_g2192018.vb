Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports RalbeNix.modFunction
Imports RalbeNix.modSource

Partial Public Class ReportEssNet

    Function TaxCalFreeOnAmount_g2192018(ByVal constring As String, ByVal Rate1 As Double, ByVal Mrp1 As Double, ByVal Qty1 As Double, ByVal Free1 As Double, ByVal Dis1 As Single, ByVal TaxPlan1 As String, ByVal Addl As Double, ByVal acname As Integer, ByVal ddd As Double)
        ' Any runtime error, such as a failed open or a missing column, closes the connection
        ' and is passed on to the caller.
        On Error GoTo TaxCalErr
        Dim TotaTax As Object, q, Percent As Object
        Dim taxsur1, perc1, taxoncode1, taxfree, caltax2, Addlpercent As Double
        Dim cn As New adodb.Connection
        If cn.State = adodb.ObjectStateEnum.adStateOpen = True Then cn.Close()
        cn.Open(constring)

        Dim totaltax1, totaltax2, taxable1, taxable2, perctax, Taxonfreerate, Percnttax1, caltax1 As Double
        Dim rscaltax As New adodb.Recordset
        If rscaltax.State = adodb.ObjectStateEnum.adStateOpen = True Then rscaltax.Close()
        Dim cmdTaxPlan As New adodb.Command
        cmdTaxPlan.ActiveConnection = cn
        cmdTaxPlan.CommandText = "select * from taxplan where (taxname = ?) order by orderby"
        ' The plan name is trimmed, and the parameter size is kept at least 1 so an empty name
        ' still gives a valid varchar parameter.
        cmdTaxPlan.Parameters.Append(cmdTaxPlan.CreateParameter("taxname", adodb.DataTypeEnum.adVarChar, adodb.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(LTrim(RTrim(TaxPlan1)))), LTrim(RTrim(TaxPlan1))))
        rscaltax.Open(cmdTaxPlan, , adodb.CursorTypeEnum.adOpenStatic, adodb.LockTypeEnum.adLockUnspecified)

        Dim ccn1 As Integer

        ' When an account is given, the function returns without a value unless at least one row
        ' of the plan has that account.
        If acname > 0 Then
            ccn1 = 0
            If rscaltax.RecordCount > 0 Then
                rscaltax.MoveFirst()
                Do Until rscaltax.EOF
                    If rscaltax.Fields("account").Value = acname Then
                        ccn1 = ccn1 + 1
                    End If
                    rscaltax.MoveNext()
                Loop
            End If
            If ccn1 = 0 Then
                rscaltax.Close()
                cn.Close()
                Exit Function
            End If
        End If

        ' Rewind after the counting pass so the tax loop starts at the plan's first row.
        If rscaltax.RecordCount > 0 Then rscaltax.MoveFirst()
        Dim taxableamount1 As Double
        Dim taxableamount2 As Double
        Dim discount1 As Double
        Dim discount2 As Double

        Dim tmptax11, tmptax12 As Double
        Dim indtax11, indtax12, finaltax11, taxamntsur11 As Double
        While rscaltax.EOF = False

            taxsur1 = rscaltax.Fields("taxsur").Value
            perc1 = rscaltax.Fields("afterbefore").Value
            taxoncode1 = rscaltax.Fields("taxonrate").Value
            taxfree = rscaltax.Fields("taxonfree").Value
            Addlpercent = rscaltax.Fields("calculateon").Value
            ' taxonrate picks the value of the free goods: 1 is rate times free quantity, 2 is MRP
            ' times free quantity, 3 is MRP with this row's percent taken out. A taxonfree of 0
            ' makes the value zero.
            If taxoncode1 = 1 Then
                If taxfree = 0 Then
                    caltax2 = 0
                    taxable1 = 0
                Else
                    caltax2 = Val(Rate1 * Free1)
                    taxable1 = 0
                End If
                If ddd > 0 Then
                    discount1 = ddd
                Else
                    discount1 = Val(taxable1 * Dis1 / 100)
                End If

            ElseIf taxoncode1 = 2 Then
                If taxfree = 0 Then
                    caltax2 = 0
                Else
                    caltax2 = Val(Mrp1) * Val(Free1)
                End If
                discount1 = 0
            ElseIf taxoncode1 = 3 Then
                If taxfree = 0 Then
                    caltax2 = 0
                Else
                    ' With percent 12, MRP 112 and 2 free, this gives 100/112 * 112 * 2 = 200.
                    caltax2 = Val(100 / (100 + Val(rscaltax.Fields("percent").Value)) * Mrp1 * Free1)
                End If
                discount1 = 0
            End If

            ' calculateon 2 taxes the goods value alone. Any other value also adds indtax11, the
            ' tax added by earlier rows, so the order of rows matters.
            If (Addlpercent = 2) Then
                caltax2 = Val(caltax2)

            Else
                caltax2 = Val(caltax2) + Val(indtax11)
            End If

            If (taxoncode1 = 1) Then
                If Addl <> 0 Then
                    ' Uses the full quantity, not the free quantity.
                    caltax2 = Val(caltax2) + Val(Addl * Qty1)
                End If
            End If
            If q > 0 Then
                discount1 = Val(discount1) - Val((discount1 * q) / 100)
            End If
            tmptax11 = 0
            tmptax12 = 0
            caltax1 = caltax2
            finaltax11 = caltax1
            If Val(rscaltax.Fields("percent").Value) <> 0 Then
                    If rscaltax.Fields("taxsur").Value = 2 Then
                        finaltax11 = indtax11
                    End If
                    ' afterbefore 1 applies the percent after the discount. Otherwise only a
                    ' taxsur 3 row does. taxsur 3 subtracts its amount, and other rows add theirs.
                    ' For example, 1000 less a discount of 100 at 5% adds 45, giving 1045.
                    If rscaltax.Fields("afterbefore").Value = 1 Then
                        If rscaltax.Fields("taxsur").Value = 3 Then
                            tmptax12 = tmptax11 - tmptax12 + (((finaltax11 - discount1) * rscaltax.Fields("percent").Value / 100))
                            indtax12 = indtax12 + (((finaltax11 - discount1) * rscaltax.Fields("percent").Value / 100))

                            caltax1 = caltax1 - (((finaltax11 - discount1) * rscaltax.Fields("percent").Value / 100))
                        Else
                            tmptax11 = tmptax11 - tmptax12 + (((finaltax11 - discount1) * rscaltax.Fields("percent").Value / 100))
                            indtax11 = indtax11 + (((finaltax11 - discount1) * rscaltax.Fields("percent").Value / 100))

                            caltax1 = caltax1 + (((finaltax11 - discount1) * rscaltax.Fields("percent").Value / 100))
                        End If
                    Else
                        If rscaltax.Fields("taxsur").Value = 3 Then
                            tmptax12 = tmptax11 - tmptax12 + (((finaltax11 - discount1) * rscaltax.Fields("percent").Value / 100))
                            indtax12 = indtax12 + (((finaltax11 - discount1) * rscaltax.Fields("percent").Value / 100))

                            caltax1 = caltax1 - (((finaltax11 - discount1) * rscaltax.Fields("percent").Value / 100))
                        Else
                            tmptax11 = tmptax11 - tmptax12 + (((finaltax11) * rscaltax.Fields("percent").Value / 100))
                            indtax11 = indtax11 + (((finaltax11) * rscaltax.Fields("percent").Value / 100))

                            caltax1 = caltax1 + (((finaltax11) * rscaltax.Fields("percent").Value / 100))
                        End If
                    End If
                    If rscaltax.Fields("taxsur").Value = 1 Then
                        finaltax11 = caltax1
                    ElseIf rscaltax.Fields("taxsur").Value = 3 Then
                        finaltax11 = caltax1
                    End If
                ' The total adds each row's amount, including its base.
                totaltax2 = totaltax2 + caltax1
            End If
            rscaltax.MoveNext()
        End While
        If cn.State = adodb.ObjectStateEnum.adStateOpen = True Then cn.Close()
        TaxCalFreeOnAmount_g2192018 = totaltax2
        Exit Function
TaxCalErr:
        Dim taxErr As Exception = Err.GetException()
        If cn.State = adodb.ObjectStateEnum.adStateOpen = True Then cn.Close()
        Throw taxErr
    End Function


End Class
