Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Math
Imports RalbeNix.SK_Global_Var
Imports RalbeNix.SK_DSRClass
Imports RalbeNix.SK_ShowSalesInventory
Imports RalbeNix.SK_Formatting
Imports System.Collections.Specialized
Imports System.Drawing.Printing

Imports RalbeNix.SK_ClsCheckStringSpace
Imports RalbeNix.SK_clsRptCalendarMonthCol
Imports RalbeNix.SK_RptCalendarMonthCol
Imports RalbeNix.SK_ModPrint


Partial Public Class ReportEssNet
    ''' <summary>
    ''' Returns retval11 holding the new DispStack under key "1" and DispRecord under key "2", or
    ''' Nothing when the selector returns no rows, no item is picked or the date dialog returns 5.
    ''' </summary>
    Function SK_ShowOrderReport_Main(myform As Object, constring As String, UseReportDateUniv As Boolean, cddt1 As Date, cddt2 As Date, DispStack As Object, DispRecord As Object(,), LoginOperator As String, Optional RptMenuPath As String = "", Optional RptLegend As String = "") As Object

        ' On Error Resume Next

        Dim Conn As ADODB.Connection 'Connection to database
        Dim Rst As ADODB.Recordset 'Recordset for query results
        Dim sSQL, locationmaster As String
        Dim Optionval, mdate1, mdate2, mtitle, mdatatype, strdate1, strdate2, mcompany, strcompany, strproductinclude As String
        Dim columnchoice, i, li_multiprn As Integer
        Dim rtcustid As Object

        Dim clspmserr As New clsPmsErrorLog
        Conn = New ADODB.Connection
        Conn.Open(constring)
        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.set_cols(0)

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then

            Dim yfrom As Date

            Rst = New ADODB.Recordset
            sSQL = "SELECT yearfrom, yearto,prefix From company"
            Rst.Open(sSQL, Conn, ADODB.CursorTypeEnum.adOpenStatic)


            'check whether the date set in the code is proper or not
            If Not (IsDate(cdt1)) Or (cdt1 = "12:00:00 AM") Or Not (IsDate(cdt2)) Or (cdt2 = "12:00:00 AM") Then

                ' Without usable dates the range falls back to the first row of the company table.
                cdt1 = CDate(Rst("yearfrom").Value)
                cdt1.AddDays(-1)

                cdt2 = CDate(Rst("yearto").Value)
                cdt1.AddDays(1)
                yfrom = CDate(Rst("yearfrom").Value)
                cdt1.AddDays(-1)


            Else

                cdt1 = cddt1
                cdt2 = cddt2
            End If
            Rst.Close()

            ' A dialog result of 5 ends the report before the selector opens.
            If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then Conn.Close() : Exit Function


        Else
            'check whether the date set in the code is proper or not
            If Not (IsDate(cdt1)) Or (cdt1 = "12:00:00 AM") Or Not (IsDate(cdt2)) Or (cdt2 = "12:00:00 AM") Then

                If SK_ModGlobal.Sk_CallDateDialog(constring, 0) = 5 Then Conn.Close() : Exit Function
            End If

        End If

        'Changing The Format of Dates this is necessary because in SQL Date Should Always be mm/dd/yyyy
        mdate1 = Strings.Format(cdt1, "MM/dd/yyyy")
        mdate2 = Strings.Format(cdt2, "MM/dd/yyyy")


        cddt1 = cdt1
        cddt2 = cdt2

        ' The dates are wrapped in # delimiters and formatted as MM/dd/yyyy so the day and month
        ' are not swapped.
        sSQL = "Select sno From [companyOrder] Where date Between #" & mdate1 & "# And #" & mdate2 & "#"

        'Call the cusparty form for selecting customers.
        Dim retqty, noof_columns As String
        Dim mrateon, mtax_on As String

        noof_columns = "3000"
        mtax_on = "1"
        mrateon = "SNO"

        SK_FrmCusparty.Text1.Text = "3"

        Dim mstr1, laststring_for_title As String
        mstr1 = "Select SNO / Product OR Company Name"

        'Call the cusparty form for selecting customers.
        Call Sk_LoadCusparty(sSQL, 0, mrateon, noof_columns, mtax_on, 1, Conn, 1, "No. Of Columns For Product", "", "|SL|Order By Product Name,Order By Company Name", 1, "SELECT", noof_columns, mtax_on, 2, Conn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "F6:SALEREPORT:ALL:ORDER(COMPANY):GENERATEDCORDER(COLUMN)", "1", 0, 0, 0, 0, 1, 0, False, mstr1, "", "", False)


        If Not SK_FrmCusparty.cbCheckReject.Checked Then
            ' One row means only the header, so there is nothing to choose from.
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Conn.Close() : Exit Function
            SK_FrmCusparty.Text1.Text = "3"
            Dim Count1 As Integer
            Count1 = 0
            'Initializing the prodid's so that the prevCust variable is set to blank 
            'this is because the size of the prodid contains the total no. of rows of the company grid
            'In case of selecting companies. The prevCust is very useful in product one by one grid that is printing.
            'In this fxn size is used to store no. of columns but later on assigned to prevcust. So, for avoiding confusion prevCust is set to ""

            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then Conn.Close() : Exit Function

            ' Row 0 is the header, so data rows start at 1.
            For i = 1 To (SK_FrmCusparty.MSHFlexGrid1.Rows - 1)

                If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                    If strproductinclude = "" Then
                        strproductinclude = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)
                    Else
                        ' Values are joined with commas and no spaces; ticked rows holding 12 and
                        ' 15 give "12,15".
                        strproductinclude = strproductinclude & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)
                    End If
                    Count1 = 1
                End If
            Next

            ' When no row is ticked, every row's value is included, so an empty selection means
            ' the whole list.
            If Count1 = 0 Then
                For i = 1 To (SK_FrmCusparty.MSHFlexGrid1.Rows - 1)
                    If strproductinclude = "" Then
                        strproductinclude = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)
                    Else
                        strproductinclude = strproductinclude & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2)
                    End If
                Next
            End If

            If SK_FrmCusparty.Text1.Text <> "" Then
                ' Text1 is set to "3" before the selector opens, so 3 is used when the user leaves
                ' the value as it is or clears it.
                li_multiprn = LTrim(RTrim(SK_FrmCusparty.Text1.Text))
            Else

                li_multiprn = 3
            End If

            'to check whether the promotional party is checked
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
                strcompany = "company"
            End If

            myform.Show()
            ' The selector is closed only after all of its values have been read.
            SK_FrmCusparty.Close()

            If strproductinclude = "" Then Conn.Close() : Exit Function

            'TO REMEMBER WHICH OPTION IS SELECTED BY THE USER FOR PARTICULAR REPORT
            'WHENEVER FORM GETS CLOSED THE 1D ARRAY AUTOMATICALLY GETS CLEARED
            DispStack = DispStack + 1
            DispRecord(DispStack, 0) = "Order Generated Report|PMS|" & 5
            DispRecord(DispStack, 1) = myform
            DispRecord(DispStack, 2) = constring
            DispRecord(DispStack, 3) = mdate1
            DispRecord(DispStack, 4) = mdate2
            DispRecord(DispStack, 5) = CStr(cdt1)
            DispRecord(DispStack, 6) = CStr(cdt2)
            DispRecord(DispStack, 7) = strcompany
            DispRecord(DispStack, 8) = mdatatype
            DispRecord(DispStack, 9) = CStr(li_multiprn)
            DispRecord(DispStack, 10) = strproductinclude


            SK_ShowOrderReport(myform, constring, mdate1, mdate2, cdt1, cdt2, strcompany, mdatatype, li_multiprn, strproductinclude, LoginOperator, RptMenuPath, RptLegend)

            'TO REMEMBER WHICH OPTION IS SELECTED BY THE USER FOR PARTICULAR REPORT
            'WHENEVER FORM GETS CLOSED THE 1D ARRAY AUTOMATICALLY GETS CLEARED

            retval11.Clear()
            retval11.Add("1", DispStack)
            retval11.Add("2", DispRecord)

            Conn.Close()
            Return (retval11)
        End If
        Conn.Close()
    End Function
End Class
