Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Module Module2
	
    Function asPartyMonthlyGrossCheck(ByRef asPartyCode As Integer, ByRef asCurrentInvNo As String, ByRef asInvDate As Date, ByRef asSeriesName As String, ByRef asCurrentGrossAmount As Double, ByRef asInvTypeTable As String, ByRef asParameterValue As Short) As Boolean
        On Error Resume Next
        Dim asRs3 As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim asSql As String
        Dim asSql2 As String
        Dim asMonthlyGross As Double
        Dim asAmountTillDate As Double
        Dim asTotalSoldPartys As Double
        Dim asMsg As String
        Dim asMGrossCustomiseFlag As Boolean
        asPartyMonthlyGrossCheck = False
        Mytable3.Index = "party1"
        Mytable3.Seek("=", (asPartyCode))
        asMGrossCustomiseFlag = False
        asMonthlyGross = IIf(IsDBNull(Mytable3!monthlygross) = True, 0, Mytable3!monthlygross)
        If asSeriesName <> "" Then
            asSql = "select iif(monthlygross is null,0,monthlygross) as MGross from partycreditdetail " & _
            " where seriesno in (select billseries.serialno from billseries where seriesname='" & Replace(asSeriesName, "'", "''") & "') " & _
            " and pcode = " & asPartyCode & " and monthlygross>0"
            asRs3 = Db.OpenRecordset(asSql, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
            ' A series-specific limit replaces the party limit only when a row above zero exists,
            ' and the flag switches the message wording.
            If asRs3.RecordCount > 0 Then
                asMonthlyGross = asRs3!MGross
                asMGrossCustomiseFlag = True
            End If
            asRs3.Close()
        End If
        ' A limit of zero, including a Null one, turns the check off and allows the invoice.
        If asMonthlyGross <> 0 Then
            If asSeriesName = "" Then
                ' The current invoice number is left out of the sum, so re-saving an existing
                ' invoice does not count its stored gross on top of the new amount.
                asSql = "select sum(iif(gross is null,0,gross)) +" & asCurrentGrossAmount & _
                " as Amt,sum(iif(gross is null,0,gross)) as OrgGross from " & asInvTypeTable & _
                " where pcode=" & asPartyCode & " and format(invdate,'MM/yyyy')='" & _
                VB6.Format(asInvDate, "MM/yyyy") & "' and invno <>'" & Replace(asCurrentInvNo, "'", "''") & "'"
            Else
                asSql = "select sum(iif(gross is null,0,gross)) +" & asCurrentGrossAmount & _
                " as Amt,sum(iif(gross is null,0,gross)) as OrgGross from " & asInvTypeTable & _
                " where pcode=" & asPartyCode & " and format(invdate,'MM/yyyy')='" & _
                VB6.Format(asInvDate, "MM/yyyy") & "' and seriesname='" & Replace(asSeriesName, "'", "''") & "' and invno <>'" & Replace(asCurrentInvNo, "'", "''") & "'"
            End If
            asRs3 = Db.OpenRecordset(asSql, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
            If asRs3.RecordCount > 0 Then
                ' SUM over no matching rows still gives one row with Null, so the total is just
                ' this invoice and "Total Sold" stays 0.
                If Not IsDBNull(asRs3!amt) Then
                    asAmountTillDate = asRs3!Amt
                    asTotalSoldPartys = asRs3!orggross
                Else
                    asAmountTillDate = asCurrentGrossAmount
                End If
            Else
                asAmountTillDate = asCurrentGrossAmount
            End If
            asRs3.Close()
            ' Strictly greater, so reaching the limit exactly still passes. With a limit of
            ' 100000.00, 90000.00 already sold and a 15000.00 invoice, Amt is 105000.00 and row E
            ' shows 5000.00.
            If asAmountTillDate > asMonthlyGross Then
                ' A parameter of 1 changes only the wording, and the result is False either way.
                If asParameterValue = 1 Then
                    If asMGrossCustomiseFlag = False Then
                        asMsg = "Monthly Gross Amount is exceeding for Party: " & Mytable3.Fields("pname").Value & ", details are as under:"
                    Else
                        asMsg = "Monthly Gross Amount is exceeding for Party: " & Mytable3.Fields("pname").Value & " for Series Name: " & asSeriesName & ", details are as under:"
                    End If
                Else
                    If asMGrossCustomiseFlag = False Then
                        asMsg = "You can not make Invoice for Party: " & Mytable3.Fields("pname").Value & " due to following reason:"
                    Else
                        asMsg = "You can not make Invoice for Party: " & Mytable3.Fields("pname").Value & " for Series Name: " & asSeriesName & ", due to following reason:"
                    End If
                End If
                asSql2 = "Sorry!" & vbCr & asMsg & vbCr & vbCr & _
                "A. Monthly Gorss Limit:                                        " & VB6.Format(asMonthlyGross, "#######0.00") & vbCr & _
                "B. Total Sold In Month " & VB6.Format(asInvDate, "MMM-yy") & ":                           " & VB6.Format(asTotalSoldPartys, "#######0.00") & vbCr & _
                "C. Inv Amount:                                                    " & VB6.Format(asCurrentGrossAmount, "#######0.00") & vbCr & _
                "D. Total Sold Amount+Current Inv Amount:       " & VB6.Format(asTotalSoldPartys + asCurrentGrossAmount, "#######0.00") & vbCr & _
                "E. Total Excess Amount:                                      " & VB6.Format(-1 * (asMonthlyGross - asAmountTillDate), "#######0.00")
                MsgBox(asSql2, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Monthly Gross Limit")
                asPartyMonthlyGrossCheck = False
            Else
                asPartyMonthlyGrossCheck = True
            End If
        Else
            asPartyMonthlyGrossCheck = True
        End If
    End Function
    Function asGetColumnCountForTable(ByRef tblName As String, ByRef asCon As Microsoft.Office.Interop.Access.Dao.Database) As Short
        On Error Resume Next
        asGetColumnCountForTable = 0
        Dim asRs As Microsoft.Office.Interop.Access.Dao.Recordset
        asRs = asCon.OpenRecordset(tblName)
        ' If the table cannot be opened, the error is skipped and the count stays 0.
        asGetColumnCountForTable = asRs.Fields.Count
        asRs.Close()
    End Function
    Function Sk_ConvInchtoPixel(ByRef P_Inch) As Object
        On Error Resume Next
        ' Val reads only the leading number, so "1.5" gives 294 and non-numeric text gives 0.
        Sk_ConvInchtoPixel = Val(P_Inch) * 196
    End Function
End Module
