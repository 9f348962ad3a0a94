Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports ADODB
Imports System.Data.OleDb
Imports DateFormatDll.MainClass
Imports Microsoft.Office.Interop
Imports System.Drawing.Printing
Imports CRUFLPRINT.PrintPDFClass
Imports PmsAcFrNet4.SendMailClass
Partial Module Sk_ModGlobalForDAO

    Public Function Sk_SetProgress(Optional ByRef P_MSG As String = "", Optional ByRef P_MaxPrg As Integer = 0, Optional ByRef P_CurrPrg As Integer = 0, Optional ByRef AddValue As Boolean = True) As Object

        On Error Resume Next

        Static K As Object
        Dim frmProgress As Object

        If K = -1 Then
            System.Windows.Forms.Application.DoEvents()
            frmProgress.Label2.text = P_MSG
            frmProgress.Timer1.Enabled = True
            ' A ticked Check1 means the user cancelled, and 1 is returned.
            If frmProgress.Check1.Value = 1 Then ' CANCELLED BY USER
                K = 1
                frmProgress.Timer1.Enabled = False
                frmProgress.close()
            End If

            Sk_SetProgress = K
        End If
    End Function


    Public Function Sk_HideProgressWnd() As Object

        On Error Resume Next
        Static K As Object
        Dim frmProgress As Object

        If K = -1 Then

            frmProgress.Timer1.Enabled = False
            K = 0
            frmProgress.close()

        End If

    End Function

    ''' <summary>
    ''' OrgRate is returned only when it is above zero and some row has schemewisetaxplan above
    ''' zero; otherwise salerate. The caller's recordset is left on the matching row or at EOF.
    ''' </summary>
    Function RG_GetSaleRate(ByVal OrgRate As Double, ByVal salerate As Double, ByVal rs As Microsoft.Office.Interop.Access.Dao.Recordset) As Double

        On Error Resume Next


        Dim HaveFlag As Boolean

        Dim retvalue As Double = 0

        If OrgRate > 0 Then

            HaveFlag = False

            While Not rs.EOF

                If rs.Fields("schemewisetaxplan").Value > 0 Then
                    HaveFlag = True
                    Exit While
                End If

                rs.MoveNext()

            End While

            If HaveFlag = True Then
                retvalue = OrgRate
            End If

        End If

        If retvalue > 0 Then
            RG_GetSaleRate = retvalue
        Else
            RG_GetSaleRate = salerate
        End If

    End Function

    Public Function Sk_AccountInFooterdetail(ByRef P_Type As Object, _
                                          ByRef P_Date1 As Object, ByRef P_Date2 As Object) As Integer
        On Error Resume Next

        Dim AllRecord As Object

        Dim stDate1 As Object

        Dim stDate2 As Object

        Dim rowcount As Object

        ' Access # date literals are read month first, so the dates are formatted mm/dd/yyyy
        ' whatever the machine locale.
        stDate1 = VB6.Format(P_Date1, "mm/dd/yyyy")
        stDate2 = VB6.Format(P_Date2, "mm/dd/yyyy")
        Dim rsTemp2 As New ADODB.Recordset

        ' Cursor type 3 is a static cursor, which gives a real RecordCount rather than -1.
        rsTemp2.Open(Sk_TypeListCommand("Select Distinct Footerdetail.Pcode  From Footerdetail " & _
             " Where Footerdetail.type In (", P_Type, ")" & _
             " And Footerdetail.mdate Between #" & stDate1 & "# And #" & stDate2 & "#") _
             , , 3, 2)
        AllRecord = rsTemp2.RecordCount

        rowcount = 0

        If AllRecord > 0 Then

            While Not rsTemp2.EOF

                rowcount = rowcount + 1
                rsTemp2.MoveNext()

            End While

        End If

        ' This is the number of distinct party codes walked, and 0 when nothing matches.
        Sk_AccountInFooterdetail = CInt(rowcount)
        rsTemp2.Close()

    End Function

    Public Function Sk_AcNameInFooterdetail(ByRef P_Type As Object, _
                                          ByRef P_Date1 As Object, ByRef P_Date2 As Object, ByRef P_Marray As Object, _
                                          Optional ByRef P_Marray_SMan As Object = Nothing, _
                                          Optional ByRef P_Marray_GTot As Object = Nothing, _
                                          Optional ByRef P_Marray_Day As Object = Nothing, _
                                          Optional ByRef P_Marray_Tot As Object = Nothing) As Object
        On Error Resume Next

        Dim AllRecord As Object

        Dim stDate1 As Object

        Dim stDate2 As Object

        Dim rowcount As Object

        stDate1 = VB6.Format(P_Date1, "mm/dd/yyyy")
        stDate2 = VB6.Format(P_Date2, "mm/dd/yyyy")
        Dim rsTemp2 As New ADODB.Recordset

        rsTemp2.Open(Sk_TypeListCommand("Select Distinct Party.Pname As Party " & _
             " From Footerdetail INNER JOIN Party On Footerdetail.Pcode = Party.Pcode Where Footerdetail.type In (", P_Type, ")" & _
             " And Footerdetail.mdate Between #" & stDate1 & "# And #" & stDate2 & "# Order By Party.Pname ASC") _
             , , 3, 2)
        AllRecord = rsTemp2.RecordCount

        ' The upper bound is the count less one, so 5 parties give rows 0 to 4; with no parties
        ' one empty row (bound 0) is still made.
        rowcount = AllRecord - 1

        If rowcount < 0 Then
            rowcount = 0
        End If

        ' Column 0 holds the party name and column 1 the value filled later by
        ' Sk_AcValueInFooterdetail.
        P_Marray = New Object(rowcount, 1) {}
        P_Marray_SMan = New Object(rowcount, 1) {}
        P_Marray_GTot = New Object(rowcount, 1) {}
        P_Marray_Day = New Object(rowcount, 1) {}
        P_Marray_Tot = New Object(rowcount, 1) {}

        If AllRecord > 0 Then

            Dim CI As Object

            CI = 0

            While Not rsTemp2.EOF

                P_Marray(CI, 0) = rsTemp2.Fields("Party").Value

                P_Marray_SMan(CI, 0) = rsTemp2.Fields("Party").Value
                P_Marray_GTot(CI, 0) = rsTemp2.Fields("Party").Value

                P_Marray_Day(CI, 0) = rsTemp2.Fields("Party").Value
                P_Marray_Tot(CI, 0) = rsTemp2.Fields("Party").Value

                CI = CI + 1
                rsTemp2.MoveNext()

            End While

        End If

        rsTemp2.Close()

    End Function

    ''' <summary>
    ''' Builds a parameterised IN list from a comma-separated type string, one ? and one parameter
    ''' per item, so "'S', 'P'" becomes "?, ?" with values S and P. Parameter names run type0, type1
    ''' and so on because Count grows after each Append.
    ''' </summary>
    Private Function Sk_TypeListCommand(ByVal P_SqlHead As String, ByVal P_Type As Object, ByVal P_SqlTail As String) As ADODB.Command

        Dim Cmd As New ADODB.Command
        Dim Marks As New System.Text.StringBuilder
        Cmd.ActiveConnection = G_Con

        For Each Item As String In CStr(P_Type).Split(","c)
            Dim V As String = Item.Trim()
            ' Length of at least 2 is needed before stripping, so a lone quote mark is kept as is;
            ' doubled inner quotes are collapsed back to one.
            If V.Length >= 2 AndAlso V.StartsWith("'") AndAlso V.EndsWith("'") Then
                V = V.Substring(1, V.Length - 2).Replace("''", "'")
            ElseIf V.Length >= 2 AndAlso V.StartsWith("""") AndAlso V.EndsWith("""") Then
                V = V.Substring(1, V.Length - 2).Replace("""""", """")
            End If
            If Marks.Length > 0 Then Marks.Append(", ")
            Marks.Append("?")
            Cmd.Parameters.Append(Cmd.CreateParameter("type" & Cmd.Parameters.Count, DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, V))
        Next

        Cmd.CommandText = P_SqlHead & Marks.ToString() & P_SqlTail
        Return Cmd

    End Function

    ''' <summary>
    ''' Only the first matching Footerdetail row per party is read. With P_Drtype = 1 debit counts
    ''' positive and credit negative, otherwise the signs are reversed.
    ''' </summary>
    Public Function Sk_AcValueInFooterdetail(ByRef P_Mno As Object, ByRef P_Type As Object, ByRef P_Drtype As Integer, ByRef P_Marray As Object, Optional ByRef P_Marray_SMan As Object = Nothing, Optional ByRef P_Marray_GTot As Object = Nothing, Optional ByRef P_Marray_Day As Object = Nothing, Optional ByRef P_Marray_Tot As Object = Nothing) As Object

        'P_Drtype: para = 1 então é debit pagto meios pag else Debitos
        On Error Resume Next

        Dim AllRecord As Object

        Dim rsTemp2 As New ADODB.Recordset

        Dim CI As Object, Mval As Object, Mdamount As Object, Mcramount As Object

        Dim MPname As Object

        ' The arrays are expected to share the bounds made by Sk_AcNameInFooterdetail.
        For CI = LBound(P_Marray) To UBound(P_Marray)

            Mval = 0 : Mdamount = 0 : Mcramount = 0

            MPname = P_Marray(CI, 0)
            MPname = P_Marray_SMan(CI, 0)
            MPname = P_Marray_GTot(CI, 0)
            MPname = P_Marray_Day(CI, 0)
            MPname = P_Marray_Tot(CI, 0)

            Dim CmdTemp As New ADODB.Command
            CmdTemp.ActiveConnection = G_Con
            CmdTemp.CommandText = "Select Footerdetail.Cramount As Cramount, Footerdetail.Dramount As dramount From Footerdetail " & _
             " INNER JOIN Party On Footerdetail.Pcode = Party.Pcode Where Footerdetail.mno = ? And Footerdetail.Type = ? And Party.Pname = ?"
            CmdTemp.Parameters.Append(CmdTemp.CreateParameter("mno", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, CStr(P_Mno)))
            CmdTemp.Parameters.Append(CmdTemp.CreateParameter("type", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, CStr(P_Type)))
            CmdTemp.Parameters.Append(CmdTemp.CreateParameter("pname", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, CStr(MPname)))

            rsTemp2.Open(CmdTemp, , 3, 2)

            AllRecord = rsTemp2.RecordCount

            If AllRecord > 0 Then

                If rsTemp2.Fields("dramount").Value <> "" Then Mdamount = rsTemp2.Fields("dramount").Value
                If rsTemp2.Fields("cramount").Value <> "" Then Mcramount = rsTemp2.Fields("cramount").Value

                If P_Drtype = 1 Then ' e meios pagto

                    If Mcramount > 0 Then
                        Mval = -(Val(Mcramount))
                    End If

                    ' Debit is tested after credit, so when both are above zero the debit sign
                    ' wins.
                    If Mdamount > 0 Then
                        Mval = Val(Mdamount)
                    End If

                Else

                    If Mcramount > 0 Then
                        Mval = Val(Mcramount)
                    End If

                    If Mdamount > 0 Then
                        Mval = -(Val(Mdamount))
                    End If
                End If

            End If

            rsTemp2.Close()

            ' P_DType =2 é sale, mais  a receber

            P_Marray(CI, 1) = VB6.Format(Val(Mval), "########0.00")

            ' This adds to what is already in the cell, so calling once per voucher builds a
            ' running total: 100 then -25.00 leaves 75.
            P_Marray_SMan(CI, 1) = Val(P_Marray_SMan(CI, 1)) + VB6.Format(Val(Mval), "########0.00") 'Soma Debits

            P_Marray_GTot(CI, 1) = Val(P_Marray_GTot(CI, 1)) + VB6.Format(Val(Mval), "########0.00")

            P_Marray_Day(CI, 1) = Val(P_Marray_Day(CI, 1)) + VB6.Format(Val(Mval), "########0.00")
            P_Marray_Tot(CI, 1) = Val(P_Marray_Tot(CI, 1)) + VB6.Format(Val(Mval), "########0.00")

        Next

    End Function

    ''' <summary>
    ''' Numeric sort of OADate values gives date order, where text sort of "dd/mm/yyyy" would not.
    ''' </summary>
    Public Sub K_CustomDateSort14_08_08(ByRef target As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, Optional ByRef BaseK As Object = 0, Optional ByRef ASCDESC As Object = 0)

        '***************************************************************************************************
        '
        '   K_CustomDateSort14_08_08
        '   custom sorting by creating an hidden column with the date converted as double
        '   target, grid name
        '   base, the column wich content's the date
        '   ascdesc, sort order ( 0 = descending, otherwise ascending )
        '
        '***************************************************************************************************
        'ORIGINAL ROW COL
        On Error Resume Next

        Dim base As Object
        Dim currentcol As Object
        Dim Dt As DateTime
        Dim TempOADate As Double
        base = BaseK
        currentcol = target.Row
        Dim fixedrows As Object
        Dim rows As Object
        fixedrows = target.FixedRows
        rows = target.Rows - 1
        target.Cols = target.Cols + 1
        Dim i As Short
        Dim t_col As Short

        t_col = target.Cols - 1
        target.ColWidth(t_col) = 0
        ' Fixed header rows are skipped; only data rows get a key.
        For i = CShort(fixedrows) To CShort(rows)
            Dt = DateValue(target.TextMatrix(i, CInt(base)))
            TempOADate = Dt.ToOADate()
            target.TextMatrix(i, t_col) = CStr(TempOADate)
        Next i
        ' The grid sorts on the current Col, so the hidden key column must be selected first; 4 is
        ' numeric descending, 3 numeric ascending.
        target.Col = t_col
        If ASCDESC = 0 Then
            target.Sort = 4
        Else
            target.Sort = 3
        End If
        ' The key column is dropped after sorting and the rows keep their new order.
        target.Cols = target.Cols - 1
        target.Col = CInt(base)
    End Sub

    Public Function AlignCentre(ByRef TXT As String, ByRef within As Short) As Object

        On Error Resume Next

        'use this function to align text within a column
        'space(minimum col width-len(text)/2)+text+Space(minimum col width-len(text)/2)
        Dim A1 As Object

        Dim A2 As Object

        Dim A3 As Object

        ' The pad is half the space left after the trimmed length, rounded down: "AB" within 7
        ' gives 2 spaces each side, 6 characters in all.
        A1 = Len(LTrim(RTrim(TXT)))
        A2 = within - A1
        A3 = Int(A2 / 2)
        If A3 < 0 Then A3 = 0

        AlignCentre = Space(A3) & TXT & Space(A3)

    End Function

End Module
