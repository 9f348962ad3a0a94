Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Data.SqlClient
Partial Public Class ReportEssNet

    Function RG_ReturnQtrAmt(ByVal constr, ByVal FromDate, ByVal ToDate, ByVal ptype, ByVal pType1, ByVal sw_sale, ByVal sw_pur, ByVal sw_credit, ByVal sw_debit, ByVal sw_saleret _
, ByVal sw_purret)
        ' Any failing statement is skipped and execution carries on with the next, so a failed
        ' query leaves the running total as it was.
        On Error Resume Next
        Dim gamt
        Dim obj As New clsPmsErrorLog
        Dim conn As New ADODB.Connection, recordSet As New ADODB.Recordset, sql As String
        conn.Open(constr)
        Dim todt As Date
        ' The Format result is converted back to a Date, and is later embedded between # marks as
        ' a month/day/year literal.
        todt = Format(ToDate, "MM/dd/yyyy")
        Dim taxamt As Double, openingamt As Double
        If pType1 = 1 Then
            If recordSet.State = 1 Then recordSet.Close()
            ' Months of FromDate through ToDate are matched within ToDate's year, e.g. 1 Apr to 30
            ' Jun 2023 gives months 4 to 6 of 2023; each row counts whichever of debit or credit
            ' is non-zero.
            sql = "select sum( iif(dramount=0,cramount,dramount)) as amt  from journaldetail inner join party " & _
"on journaldetail.pcode=party.pcode where party.accounttype=20 and month(mdate) BETWEEN " & Month(FromDate) & " " & _
"and " & Month(ToDate) & " and year(mdate)=" & Year(ToDate) & ""
            If recordSet.State = 1 Then recordSet.Close()
            ' Cursor type 3 is a static cursor, which is what lets RecordCount report the row
            ' count.
            recordSet.Open(sql, conn, 3, -1)
            If recordSet.RecordCount > 0 Then
                If Not IsDBNull(recordSet.Fields("amt").Value) Then
                    gamt = recordSet.Fields("amt").Value
                End If
            End If
        Else
            If ptype = 1 Then
                If recordSet.State = 1 Then recordSet.Close()
                recordSet.Open("select sum(dropening) AS dropening,sum(cropening) AS cropening from party where accounttype=20", conn, 3, -1)
                If recordSet.RecordCount > 0 Then
                    openingamt = recordSet.Fields("dropening").Value - recordSet.Fields("cropening").Value
                End If
            End If

            If sw_pur = True Then
                If recordSet.State = 1 Then recordSet.Close()
                recordSet.Open("select sum(prodtax) AS tx from purchase where sdate between # " & Format(FromDate, "MM/dd/yyyy") & " # and #" & todt & "#", conn, 3, -1)
                If recordSet.RecordCount > 0 Then
                    ' Opening balance joins the total only here, and this assigns rather than
                    ' adds, so it must run before the other adjustments.
                    taxamt = recordSet.Fields("tx").Value + openingamt
                End If
            End If

            ' Purchases, sale returns and credits add tax; sales, purchase returns and debits
            ' subtract it. For example, opening 100 plus purchase tax 300 minus sales tax 250
            ' gives 150.
            If sw_saleret = True Then
                If recordSet.State = 1 Then recordSet.Close()
                recordSet.Open("select sum(cprodtax) AS  tx from sale where invdate between # " & Format(FromDate, "MM/dd/yyyy") & " # and #" & todt & "#", conn, 3, -1)
                If recordSet.RecordCount > 0 Then
                    taxamt = taxamt + recordSet.Fields("tx").Value
                End If
            End If
            If sw_credit = True Then
                If recordSet.State = 1 Then recordSet.Close()
                recordSet.Open("select sum(prodtax) AS  tx from credit where creditdate between # " & Format(FromDate, "MM/dd/yyyy") & " # and #" & todt & "#", conn, 3, -1)
                If recordSet.RecordCount > 0 Then
                    taxamt = taxamt + recordSet.Fields("tx").Value
                End If
            End If

            If sw_sale = True Then
                If recordSet.State = 1 Then recordSet.Close()
                recordSet.Open("select sum(prodwisetax) AS  tx from sale where invdate between # " & Format(FromDate, "MM/dd/yyyy") & " # and #" & todt & "#", conn, 3, -1)
                If recordSet.RecordCount > 0 Then
                    taxamt = taxamt - recordSet.Fields("tx").Value
                End If
            End If

            If sw_purret = True Then
                If recordSet.State = 1 Then recordSet.Close()
                recordSet.Open("select sum(cprodtax) AS tx from purchase where sdate between # " & Format(FromDate, "MM/dd/yyyy") & " # and #" & todt & "#", conn, 3, -1)
                If recordSet.RecordCount > 0 Then
                    taxamt = taxamt - recordSet.Fields("tx").Value
                End If
            End If

            If sw_debit = True Then
                If recordSet.State = 1 Then recordSet.Close()
                recordSet.Open("select sum(prodtax) AS tx from debit where creditdate between # " & Format(FromDate, "MM/dd/yyyy") & " # and #" & todt & "#", conn, 3, -1)
                If recordSet.RecordCount > 0 Then
                    taxamt = taxamt - recordSet.Fields("tx").Value
                End If
            End If
            If conn.State = 1 Then conn.Close()
            gamt = IIf(IsDBNull(taxamt) = True, 0, taxamt)
        End If

        ' Stays Nothing when the journal branch finds no row or a null sum.
        RG_ReturnQtrAmt = gamt
    End Function

End Class
