Option Strict Off
Option Explicit On

Imports System
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Imports ADODB
Partial Public Class ReportEssNet


    ''' <summary>
    ''' Collects the report period and the group, company and batch choices, records them on the
    ''' display stack, then runs the report. Returns retval11 with key "1" holding the new stack
    ''' index and key "2" the record array. Returns Nothing if the period dialog is left with 5 or
    ''' there are no groups.
    ''' </summary>
    Function StockStatusGroupAll_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object


        On Error Resume Next
        Dim k As New clsPmsErrorLog

        Dim mysupcon2 As ADODB.Connection
        mysupcon2 = New ADODB.Connection
        mysupcon2.Open(constring)


        myform.mshflexgrid1.rows = 0

        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2

        Dim mysecondsql As String, mysecondfield As String, mysecondwidth As String, mysecondheader As String
        Dim myfstsql As String, myfstfield As String, myfstwidth As String, myfstheader As String
        Dim mythirdsql As String, mythirdfield As String, mythirdwidth As String, mythirdheader As String
        Dim myrssql As String
        Dim userepdat1 As String, userepdat2 As String
        Dim myheadret As String
        Dim myheadln As String

        Dim cnt As Integer, cnt1 As Integer, retvar As Object

        Dim myfstgroupstr As String, mysecstr As String, mythirdstrbnos As String



        Dim myrstrs As ADODB.Recordset
        If UseReportDateUniv = False Then
            myrstrs = New ADODB.Recordset
            myrssql = "SELECT yearfrom, yearto,prefix From company"
            myrstrs.Open(myrssql, mysupcon2, ADODB.CursorTypeEnum.adOpenStatic)

            ' A Date still at its default value compares equal to CDate("12:00:00 AM"), so it
            ' counts as no period given and the company's financial year is used.
            If Not IsDate(cdt1) = True Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) = True Or cdt2 = CDate("12:00:00 AM") Then

                cdt1 = myrstrs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = myrstrs.Fields("yearto").Value
                cdt1.AddDays(+1)
                Dim cddt As Date
                cddt = myrstrs.Fields("yearfrom").Value
                cdt1.AddDays(-1)


            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            myrstrs.Close()
            ' When the universal report date is off, the period dialog is always shown.
            retvar = Sk_CallDateDialog(constring, 0)
            If retvar = 5 Then
                mysupcon2.Close()
                Exit Function
            End If
        Else
            ' With the universal report date on, the dialog appears only if no period was passed
            ' in.
            If Not IsDate(cdt1) = True Or cdt1 = CDate("12:00:00 AM") Or Not IsDate(cdt2) = True Or cdt2 = CDate("12:00:00 AM") Then
                retvar = Sk_CallDateDialog(constring, 0)
                If retvar = 5 Then
                    mysupcon2.Close()
                    Exit Function
                End If

            End If
        End If

        ' Month comes first, so the fifth of April is written 04/05 followed by the year.
        userepdat1 = Format(cdt1, "MM/dd/yyyy")
        userepdat2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2


        myfstsql = "select groupname,gno from [group] order by groupname"
        ' Fields, widths and headers are comma lists with one entry per query column.
        myfstfield = "1,1"
        myfstwidth = "3000,1000"
        myfstheader = "Group Name,Code"


        mysecondsql = "SELECT DISTINCT party.pname,party.pcode FROM Product INNER JOIN Party On Product.Company = Party.Pcode Order By Party.Pname"

        mysecondwidth = "5000,1500"
        mysecondfield = "1,1"
        mysecondheader = "COMPANY,PCODE"



        mythirdsql = "select distinct batchno from stock order by batchno"
        mythirdfield = "1"
        mythirdwidth = "3000"
        mythirdheader = "Batch No : "


        myheadln = "Select Group / Company Wise / Batch Report"


        Call Sk_LoadCusparty(myfstsql, 0, myfstheader, myfstwidth, myfstfield, 1, mysupcon2, 0, "", "", mysecondsql, 0, mysecondheader, mysecondwidth, mysecondfield, 1, mysupcon2, mythirdsql, 0, mythirdheader, mythirdwidth, mythirdfield, 1, mysupcon2, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, myheadln, "", "", False)

        ' A grid with only its header row has no groups to choose from.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then mysupcon2.Close() : Exit Function
        For cnt = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            ' Column 1 is the tick flag. Names are quoted and inner single quotes doubled for an
            ' SQL IN list, so O'Hara becomes 'O''Hara'.
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt, 1) = 1 Then
                If myfstgroupstr = "" Then
                    myfstgroupstr = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt, 2), "'", "''") & "'"
                Else
                    myfstgroupstr = myfstgroupstr & "," & "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt, 2), "'", "''") & "'"
                End If
                cnt1 = 1
            End If
        Next
        ' Nothing ticked means every row is used, so an empty choice reports all groups.
        If cnt1 = 0 Then
            For cnt = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If myfstgroupstr = "" Then
                    myfstgroupstr = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt, 2), "'", "''") & "'"
                Else
                    myfstgroupstr = myfstgroupstr & "," & "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(cnt, 2), "'", "''") & "'"
                End If
            Next
        End If

        ' cnt1 is reused as the "something ticked" flag. Without this reset, a tick in the group
        ' grid would skip the all-companies fallback.
        cnt1 = 0
        For cnt = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt, 1) = 1 Then
                If mysecstr = "" Then
                    ' Company codes are joined without quotes, unlike group names and batch
                    ' numbers.
                    mysecstr = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt, 3)
                Else
                    mysecstr = mysecstr & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt, 3)
                End If
                cnt1 = 1
            End If
        Next
        If cnt1 = 0 Then
            For cnt = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If mysecstr = "" Then
                    mysecstr = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt, 3)
                Else
                    mysecstr = mysecstr & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(cnt, 3)
                End If
            Next
        End If

        cnt1 = 0
        For cnt = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cnt, 1) = 1 Then
                If mythirdstrbnos = "" Then
                    mythirdstrbnos = "'" & Replace(SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cnt, 2), "'", "''") & "'"
                Else
                    mythirdstrbnos = mythirdstrbnos & "," & "'" & Replace(SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cnt, 2), "'", "''") & "'"
                End If
                cnt1 = 1
            End If
        Next
        If cnt1 = 0 Then
            For cnt = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If mythirdstrbnos = "" Then
                    mythirdstrbnos = "'" & Replace(SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cnt, 2), "'", "''") & "'"
                Else
                    mythirdstrbnos = mythirdstrbnos & "," & "'" & Replace(SK_FrmCusparty.MSHFlexGrid3.TextMatrix(cnt, 2), "'", "''") & "'"
                End If
            Next
        End If


        myheadret = 5
        ' DispRecord needs a row at the new index and columns 0 to 9.
        DispStack = DispStack + 1
        ' Title, module tag and code 5 are joined with "|".
        DispRecord(DispStack, 0) = "Stock Report Batch Wise Group|PMS|" & myheadret
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = userepdat1
        DispRecord(DispStack, 4) = userepdat2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = myfstgroupstr
        DispRecord(DispStack, 8) = mysecstr
        DispRecord(DispStack, 9) = mythirdstrbnos


        Call StockStatusGroupAll(myform, constring, userepdat1, userepdat2, cdt1, cdt2, myfstgroupstr, mysecstr, mythirdstrbnos, LoginOperator, RptMenuPath, RptLegend, letterformat)

        ' retval11 is not created here, so it must already exist. Clearing it keeps keys "1" and
        ' "2" from being added twice.
        retval11.Clear()

        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        mysupcon2.Close()
        Return (retval11)

    End Function

End Class
