Imports System.ComponentModel
Imports System.Windows.Forms
Imports belteRel.clsDbMisc
''' <summary>
''' Runs two separate background loads: sale totals into the first chart and purchase totals into
''' the second. Each worker has its own chart and connection string fields.
''' </summary>
Public Class clsClientInformation
    Private WithEvents bg As BackgroundWorker
    Dim asChart1 As Object
    Dim asConnectionString As String
    ''' <summary>
    ''' Both loads share this value, and each worker overwrites it from the parameter row, so the
    ''' width read last wins. It stays 5200 only while no load has read a non-null stored width.
    ''' </summary>
    Dim ChartWidth As Long = 5200
    Private WithEvents bg2 As BackgroundWorker
    Dim asChart2 As Object
    Dim asConnectionString2 As String

    Public Sub New()

        On Error Resume Next

        bg = New BackgroundWorker
        bg.WorkerSupportsCancellation = True
        bg2 = New BackgroundWorker
        bg2.WorkerSupportsCancellation = True
    End Sub
    ''' <summary>
    ''' Result is the string "0" when the setting row is missing or its value is null or 0, and the
    ''' chart is then hidden. Otherwise Result is the table of monthly totals.
    ''' </summary>
    Private Sub bg_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg.DoWork
        Dim asCon As OleDb.OleDbConnection = Nothing
        Try

            If bg.CancellationPending Then
                e.Cancel = True
                If bg.WorkerSupportsCancellation Then
                    bg.CancelAsync()
                End If
            Else
                Dim asDt As New DataTable
                Dim asError As String = ""
                Dim asSql As String
                asSql = ""

                Dim asDa As OleDb.OleDbDataAdapter
                Dim asDr() As DataRow
                asCon = New OleDb.OleDbConnection
                asCon.ConnectionString = asConnectionString
                asCon.Open()
                Dim asDtPara As New DataTable
                Dim asDap As New OleDb.OleDbDataAdapter
                asDtPara.TableName = "tbl1"
                asSql = "select * from parameter2 where ucase(fieldname1)='CPANELCHART'"
                asDap = New OleDb.OleDbDataAdapter
                asDap = New OleDb.OleDbDataAdapter(asSql, asCon)
                asDap.Fill(asDtPara)
                Dim asOnOff As Integer = 0
                If asDtPara.Rows.Count = 0 Then
                    ' Exit Try skips the later Close, so the connection is closed before each
                    ' early exit.
                    asCon.Close()
                    e.Result = "0"
                    Exit Try
                End If
                asOnOff = IIf(IsDBNull(asDtPara.Rows(0)("FIELDVALUE1")) = True, 0, asDtPara.Rows(0)("FIELDVALUE1"))
                If IsDBNull(asDtPara.Rows(0)("FiledValue2")) = False Then
                    ChartWidth = Val(asDtPara.Rows(0)("FiledValue2"))
                End If


                If asOnOff = 0 Then
                    asCon.Close()
                    e.Result = "0"
                    Exit Try
                End If
                asDtPara.Clear()


                asDtPara = New DataTable
                ' The label is the month without a leading zero, a dash and the two-digit year. An
                ' invoice dated 5 April 2024 falls under "4-24" with m 4 and y 24. Ordering by
                ' year and then month keeps a year that spans two calendar years in date order,
                ' e.g. 4-24 through 3-25. The range subqueries expect COMPANY to hold a single
                ' row.
                asSql = "select ltrim(rtrim(str(val(format(invdate,'MM'))))) +'-'& format(invdate,'yy') as mnth, " & _
                    "sum(gross) as tot,val(format(invdate,'MM')) as m, val(format(invdate,'yy')) as y from sale " & _
                    " where invdate >= (SELECT YEARFROM FROM COMPANY) AND INVDATE<=(SELECT YEARTO FROM COMPANY) " & _
                    " group by  ltrim(rtrim(str(val(format(invdate,'MM'))))) +'-'& format(invdate,'yy')," & _
                    "val(format(invdate,'MM')) , val(format(invdate,'yy'))  " & _
                    "order by val(format(invdate,'yy')) ,val(format(invdate,'MM'))  "
                asDap = New OleDb.OleDbDataAdapter
                asDap = New OleDb.OleDbDataAdapter(asSql, asCon)
                asDap.Fill(asDtPara)
                asCon.Close()

                e.Result = asDtPara
            End If
        Catch ex As Exception
            If asCon IsNot Nothing Then asCon.Close()
            ' Failures are only appended to dll4Err.txt in the startup folder, tagged with the
            ' site number 01. Nothing is rethrown, and e.Result stays unset.
            Dim asf As String = Application.StartupPath & "\dll4Err.txt"
            Dim sw As New System.IO.StreamWriter(asf, True)

            sw.Write(Format(Now(), "dd/MM/yyyy hh:mm:ss tt") & ":  01. " & ex.Message)

            sw.WriteLine()
            sw.Close()
        End Try
    End Sub
    Public Sub asShowFinYearSaleGraph(ByVal ConnectionString, ByVal ChartObj)
        Try
            ' The fields are set before the start. A call while the worker is still busy replaces
            ' them, then RunWorkerAsync throws and the error is logged under 02.
            asChart1 = ChartObj
            asConnectionString = ConnectionString
            bg.RunWorkerAsync()
        Catch ex As Exception
            Dim asf As String = Application.StartupPath & "\dll4Err.txt"
            Dim sw As New System.IO.StreamWriter(asf, True)

            sw.Write(Format(Now(), "dd/MM/yyyy hh:mm:ss tt") & ":  02. " & ex.Message)

            sw.WriteLine()
            sw.Close()
        End Try

    End Sub
    ''' <summary>
    ''' The chart is used late-bound, so any object exposing these members is accepted. A missing
    ''' member fails only at run time and is logged under 03.
    ''' </summary>
    Private Sub bg_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg.RunWorkerCompleted
        Try
            If bg.IsBusy = False Then
                Dim I As Integer = 0
                ' A DataTable means rows were loaded; any other result is the "0" string from the
                ' worker.
                If TypeOf e.Result Is DataTable = False Then
                    I = Val(e.Result)
                Else
                    I = 1
                End If
                If I = 0 Then
                    asChart1.Visible = False
                Else
                    Dim dt As New DataTable
                    dt = e.Result

                    asChart1.Visible = True
                    asChart1.WIDTH = ChartWidth
                    asChart1.ToolTipText = "Current Financial Year Sale Chart."

                    ' Row and Column select the current 1-based cell, so they must be assigned
                    ' before RowLabel and Data.
                    asChart1.RowCount = dt.Rows.Count
                    asChart1.ColumnCount = 1
                    For J As Integer = 0 To dt.Rows.Count - 1
                        asChart1.Column = 1
                        asChart1.Row = J + 1
                        asChart1.RowLabel = dt.Rows(J).Item("mnth")
                        asChart1.Data = dt.Rows(J).Item("tot")
                    Next

                    ' After a fill of at least one row, Column is 1, so this formats only the
                    ' single series.
                    For J As Integer = 1 To asChart1.Column
                        asChart1.Plot.SeriesCollection(J).DataPoints(-1).DataPointLabel.LocationType = 1
                        asChart1.Plot.SeriesCollection(J).DataPoints(-1).DataPointLabel.TextLayout.Orientation = 2

                    Next
                End If
            End If

        Catch ex As Exception
            Dim asf As String = Application.StartupPath & "\dll4Err.txt"
            Dim sw As New System.IO.StreamWriter(asf, True)

            sw.Write(Format(Now(), "dd/MM/yyyy hh:mm:ss tt") & ":  03." & ex.Message)

            sw.WriteLine()
            sw.Close()

        End Try
    End Sub

    ''' <summary>
    ''' This mirrors bg_DoWork, but it sums the purchase table by sdate and logs under 04.
    ''' </summary>
    Private Sub bg2_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg2.DoWork
        Dim asCon As OleDb.OleDbConnection = Nothing
        Try

            If bg2.CancellationPending Then
                e.Cancel = True
                If bg2.WorkerSupportsCancellation Then
                    bg2.CancelAsync()
                End If
            Else
                Dim asDt As New DataTable
                Dim asError As String = ""
                Dim asSql As String
                asSql = ""

                Dim asDa As OleDb.OleDbDataAdapter
                Dim asDr() As DataRow
                asCon = New OleDb.OleDbConnection
                asCon.ConnectionString = asConnectionString2
                asCon.Open()
                Dim asDtPara As New DataTable
                Dim asDap As New OleDb.OleDbDataAdapter
                asDtPara.TableName = "tbl1"
                asSql = "select * from parameter2 where ucase(fieldname1)='CPANELCHART'"
                asDap = New OleDb.OleDbDataAdapter
                asDap = New OleDb.OleDbDataAdapter(asSql, asCon)
                asDap.Fill(asDtPara)
                Dim asOnOff As Integer = 0
                If asDtPara.Rows.Count = 0 Then
                    asCon.Close()
                    e.Result = "0"
                    Exit Try
                End If
                asOnOff = IIf(IsDBNull(asDtPara.Rows(0)("FIELDVALUE1")) = True, 0, asDtPara.Rows(0)("FIELDVALUE1"))
                If IsDBNull(asDtPara.Rows(0)("FiledValue2")) = False Then
                    ChartWidth = Val(asDtPara.Rows(0)("FiledValue2"))
                End If

                If asOnOff = 0 Then
                    asCon.Close()
                    e.Result = "0"
                    Exit Try
                End If
                asDtPara.Clear()


                asDtPara = New DataTable
                asSql = "select ltrim(rtrim(str(val(format(sdate,'MM'))))) +'-'& format(sdate,'yy') as mnth, " & _
                    " sum(gross) as tot,val(format(sdate,'MM')) as m, val(format(sdate,'yy')) as y from purchase " & _
                    " where sdate >= (SELECT YEARFROM FROM COMPANY) AND sDATE<=(SELECT YEARTO FROM COMPANY) " & _
                    " group by  ltrim(rtrim(str(val(format(sdate,'MM'))))) +'-'& format(sdate,'yy') ," & _
                    " val(format(sdate,'MM')) , val(format(sdate,'yy'))  " & _
                    "order by val(format(sdate,'yy')) ,val(format(sdate,'MM'))"
                asDap = New OleDb.OleDbDataAdapter
                asDap = New OleDb.OleDbDataAdapter(asSql, asCon)
                asDap.Fill(asDtPara)
                asCon.Close()

                e.Result = asDtPara
            End If
        Catch ex As Exception
            If asCon IsNot Nothing Then asCon.Close()
            Dim asf As String = Application.StartupPath & "\dll4Err.txt"
            Dim sw As New System.IO.StreamWriter(asf, True)

            sw.Write(Format(Now(), "dd/MM/yyyy hh:mm:ss tt") & ":  04." & ex.Message)

            sw.WriteLine()
            sw.Close()
        End Try
    End Sub

    Public Sub asShowFinYearPurchaseGraph(ByVal ConnectionString, ByVal ChartObj)
        Try
            asChart2 = ChartObj
            ' ToString throws when ConnectionString is Nothing. That error is logged under 05, and
            ' no load starts.
            asConnectionString2 = ConnectionString.ToString
            bg2.RunWorkerAsync()
        Catch ex As Exception
            Dim asf As String = Application.StartupPath & "\dll4Err.txt"
            Dim sw As New System.IO.StreamWriter(asf, True)

            sw.Write(Format(Now(), "dd/MM/yyyy hh:mm:ss tt") & ":  05." & ex.Message)

            sw.WriteLine()
            sw.Close()
        End Try
    End Sub

    ''' <summary>
    ''' This mirrors bg_RunWorkerCompleted for the purchase chart and logs under 06.
    ''' </summary>
    Private Sub bg2_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg2.RunWorkerCompleted
        Try
            If bg2.IsBusy = False Then
                Dim I As Integer = 0
                If TypeOf e.Result Is DataTable = False Then
                    I = Val(e.Result)
                Else
                    I = 1
                End If
                If I = 0 Then
                    asChart2.Visible = False
                Else
                    Dim dt As New DataTable
                    dt = e.Result


                    asChart2.Visible = True
                    asChart2.WIDTH = ChartWidth
                    asChart2.ToolTipText = "Current Financial Year Purchase Chart."

                    asChart2.RowCount = dt.Rows.Count
                    asChart2.ColumnCount = 1
                    For J As Integer = 0 To dt.Rows.Count - 1
                        asChart2.Column = 1
                        asChart2.Row = J + 1
                        asChart2.RowLabel = dt.Rows(J).Item("mnth")
                        asChart2.Data = dt.Rows(J).Item("tot")
                    Next

                    For J As Integer = 1 To asChart2.Column
                        asChart2.Plot.SeriesCollection(J).DataPoints(-1).DataPointLabel.LocationType = 1
                        asChart2.Plot.SeriesCollection(J).DataPoints(-1).DataPointLabel.TextLayout.Orientation = 2

                    Next
                End If
            End If

        Catch ex As Exception
            Dim asf As String = Application.StartupPath & "\dll4Err.txt"
            Dim sw As New System.IO.StreamWriter(asf, True)

            sw.Write(Format(Now(), "dd/MM/yyyy hh:mm:ss tt") & ":  06." & ex.Message)

            sw.WriteLine()
            sw.Close()
        End Try

    End Sub


End Class
