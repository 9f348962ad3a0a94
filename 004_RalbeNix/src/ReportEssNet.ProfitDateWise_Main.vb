Imports System.Data.SqlClient

Partial Public Class ReportEssNet

#Region "Profit Analysis Invoice Type Wise"
    Public Function ProfitDateWise_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing step closes the connection and raises the error to the caller, so a failed
        ' open, query or grid read does not produce a report.
        On Error GoTo ErrHandler

        Dim newObj As New clsPmsErrorLog
        Dim MyCon1 As New ADODB.Connection
        MyCon1.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0

        cdt1 = cddt1
        cdt2 = cddt2

        Dim cdprefrep, companyname, cdsql, cdtitle, cdgrpadd, cdRptType, cddatecondition As String
        Dim companycondition, itemcondition As String
        Dim sizecondition, batchcondition, colorcondition, stackcondition, rackcondition As String
        Dim operatorcondition, customercondition, statecondition, areacondition, cityrptcondition, customergroupcondition As String
        Dim retitem, excsparty, exchquality, newcolhead1, QualityAdd, newcolhead, newcondition As String
        Dim REP11, REP12, REP13, REP14, REP15, REP21, REP22, REP23, REP24, REP31, REP32 As String
        Dim CDDATE1, cdDate2, StackCaption, cdWHERE As String
        Dim bmt1, bmt2 As String
        Dim retcon1, retcon2 As Date
        Dim datecolhead As String
        Dim Check1, Check2, Check3, Check4, Check5 As Boolean
        Dim CO1, CO2, CO3, CO4, co555 As Integer
        Dim retbillflg, retdiscamtflg As Boolean
        Dim chk1, chk2, chk3, chk4, chk7 As Boolean
        Dim co5, co6, co7, co8 As Integer

        If UseReportDateUniv = False Then
            Dim RSa As New ADODB.Recordset
            cdsql = "SELECT yearfrom, yearto,prefix From company"
            RSa.Open(cdsql, MyCon1, ADODB.CursorTypeEnum.adOpenStatic)
            ' Comparing with "12:00:00 AM" treats an unset Date, which is midnight of the default
            ' day, as missing.
            If IsDate(cddt1) = False Or cddt1 = "12:00:00 AM" Or IsDate(cddt2) = False Or cddt2 = "12:00:00 AM" Then
                cdt1 = RSa.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = RSa.Fields("yearto").Value
                cdt1.AddDays(1)
                ' retcon1 is set only on this fallback path; otherwise it stays the default Date
                ' and is stored and passed as such.
                retcon1 = RSa.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            RSa.Close()

            ' A return of 5 ends the function with no report and no history entry.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                MyCon1.Close()
                Exit Function
            End If
        Else
            If IsDate(cddt1) = False Or cddt1 = "12:00:00 AM" Or IsDate(cddt2) = False Or cddt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    MyCon1.Close()
                    Exit Function
                End If
            End If
        End If

        CDDATE1 = Format(cdt1, "MM/dd/yyyy")
        cdDate2 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        bmt1 = "|SL|Sale, Transferout"

        ' Check1 starts ticked, and its state after the dialog becomes co8.
        SK_FrmCusparty.Check1.Checked = True
        Sk_LoadCusparty(bmt1, 1, "Select type", "2000", "1", 1, MyCon1, 0, "", "Include Margin Column", "LESS CREDIT,LESS WITH TAX AMT,LESS SALE RETURN (F5),LESS CASH DISCOUNT,SHOW DIFFERENTIAL TAX VALUE,SHOW MARGIN WITH DISCOUNT", 1, "SELECT TYPE", "3500", "", 1, MyCon1, "|SL|F5 GROSS,F5 NET", 1, "", "3000", "1", 2, MyCon1, "PURCHASE RATE,SALE RATE,TRADE RATE,INST RATE,|SL|NET RATE,MRP RATE", 1, "Cost Value On:", "2000", "1", 2, MyCon1, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Invoice Type Rate Wise Report", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            MyCon1.Close()
            Exit Function
        End If

        ' Row -1 means no row is selected, so no report is drawn.
        If SK_FrmCusparty.MSHFlexGrid1.Row = -1 Then
            MyCon1.Close()
            Exit Function
        End If

        ' And binds tighter than Or, so CO3 is 1 when rows 1 and 2 are both ticked or both clear,
        ' 2 for row 1 only, and 3 for row 2 only.
        If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Or SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 0 And SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 0 Then
            CO3 = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(1, 1) = 1 Then
            CO3 = 2
        ElseIf SK_FrmCusparty.MSHFlexGrid1.TextMatrix(2, 1) = 1 Then
            CO3 = 3
        End If

        If SK_FrmCusparty.Check1.Checked = True Then
            co8 = 1
        Else : co8 = 0
        End If

        CO4 = 0
        chk7 = False

        ' CO4 becomes 1 when row 1 or row 3 is ticked and is never reset after either, so the
        ' order of these two checks does not matter.
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            retbillflg = True
            CO4 = 1
        Else
            retbillflg = False
        End If

        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
            retdiscamtflg = True
        Else : retdiscamtflg = False
        End If

        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(3, 1) = 1 Then
            CO1 = 1
            CO4 = 1
        Else : CO1 = 0
        End If

        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(4, 1) = 1 Then
            CO2 = 1
        Else : CO2 = 0
        End If

        chk3 = False
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(6, 1) = 1 Then
            chk3 = True
        Else : chk3 = False
        End If

        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(5, 1) = 1 Then
            chk7 = True
        Else : chk7 = False
        End If

        co7 = 0
        ' This flag is inverted: a ticked row 1 gives 0 and a clear one gives 1.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            co7 = 0
        Else : co7 = 1
        End If

        Dim retcosrate As String
        ' The first ticked row from 1 to 6 wins; retcosrate is an SQL expression, and when no row
        ' is ticked it falls back to netrate.
        If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(1, 1) = 1 Then
            newcolhead = "purchaserate"
            retcosrate = "Format(First(Stock.Purchaserate),'########0.00##')"
            CO555 = 5
        ElseIf SK_FrmCusparty.MSHFlexGrid4.TextMatrix(2, 1) = 1 Then
            newcolhead = "salerate"
            retcosrate = "Format(First(Stock.salerate),'########0.00##')"
            CO555 = 5
        ElseIf SK_FrmCusparty.MSHFlexGrid4.TextMatrix(3, 1) = 1 Then
            newcolhead = "traderate"
            retcosrate = "Format(First(Stock.traderate),'########0.00##')"
            CO555 = 5
        ElseIf SK_FrmCusparty.MSHFlexGrid4.TextMatrix(4, 1) = 1 Then
            newcolhead = "instrate"
            retcosrate = "Format(First(Stock.instrate),'########0.00##')"
            CO555 = 5
        ElseIf SK_FrmCusparty.MSHFlexGrid4.TextMatrix(5, 1) = 1 Then
            newcolhead = "netrate"
            retcosrate = "Format(First(Stock.netrate),'########0.00##')"
            CO555 = 5
        ElseIf SK_FrmCusparty.MSHFlexGrid4.TextMatrix(6, 1) = 1 Then
            newcolhead = "mrp"
            retcosrate = "Format(First(Stock.mrp),'########0.00##')"
            CO555 = 5
        End If
        If Val(CO555) = 0 Then
            retcosrate = " Format(First(Stock.netrate),'########0.00##')"
        End If


        ' The dialog is closed only after every grid value has been read.
        SK_FrmCusparty.Close()

        If MyCon1.State = 1 Then
            MyCon1.Close()
        End If

        ' Slots 1 to 16 hold the report arguments in call order; LoginOperator and chk3 are not
        ' kept.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Date Wise Profit Analysis|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CDDATE1
        DispRecord(DispStack, 4) = cdDate2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(CO3)
        DispRecord(DispStack, 8) = CStr(co8)
        DispRecord(DispStack, 9) = CStr(retbillflg)
        DispRecord(DispStack, 10) = CStr(retdiscamtflg)
        DispRecord(DispStack, 11) = CStr(retcon1)
        DispRecord(DispStack, 12) = CStr(CO1)
        DispRecord(DispStack, 13) = CStr(CO2)
        DispRecord(DispStack, 14) = CStr(CO4)
        DispRecord(DispStack, 15) = CStr(co7)
        DispRecord(DispStack, 16) = retcosrate
        ' A ticked row 5 in the second grid chooses ProfitDateWise, otherwise MR_ProfitDateWise,
        ' and both get the same arguments.
        If chk7 = True Then
            ProfitDateWise_06082021(myform, constring, CDDATE1, cdDate2, cdt1, cdt2, CO3, co8, retbillflg, retdiscamtflg, retcon1, CO1, CO2, CO4, co7, retcosrate, LoginOperator)
        Else
            MR_ProfitDateWise(myform, constring, CDDATE1, cdDate2, cdt1, cdt2, CO3, co8, retbillflg, retdiscamtflg, retcon1, CO1, CO2, CO4, co7, retcosrate, LoginOperator, chk3)
        End If

        ' Key "1" carries the new stack depth and key "2" the record array.
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        If MyCon1.State = 1 Then
            MyCon1.Close()
        End If
        ProfitDateWise_Main = retval11
        Exit Function

ErrHandler:
        If MyCon1.State = 1 Then
            MyCon1.Close()
        End If
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function
#End Region

End Class
