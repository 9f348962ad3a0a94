Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Text.RegularExpressions
Partial Module PMSModMailSMS
    Public Sub rKresigeMgtGrid()
        Dim I As Object
        With frmMailSmsSet
            .dgSmsMgtPhNoSetting.Clear()
            .dgSmsMgtPhNoSetting.Rows = 2
            .dgSmsMgtPhNoSetting.Cols = 2
            .dgSmsMgtPhNoSetting.FixedRows = 1
            .dgSmsMgtPhNoSetting.FixedCols = 0
            .dgSmsMgtPhNoSetting.ColWidth(0) = 2600
            ' A one-twip column keeps the party code in the row while it stays practically out of
            ' sight.
            .dgSmsMgtPhNoSetting.ColWidth(1) = 1
            .dgSmsMgtPhNoSetting.TextMatrix(0, 0) = "Party Name"
            .dgSmsMgtPhNoSetting.TextMatrix(0, 1) = "Pcode"
            .dgSmsMgtPhNoSetting.ColAlignment(0) = 1
            .dgSmsMgtPhNoSetting.ColAlignment(1) = 7
            .dgSmsMgtPhNoSetting.FixedRows = 1
            ' MSFlexGrid needs FixedRows below Rows when FixedRows is set, so the grid is built
            ' with two rows and then cut back to the header row only.
            .dgSmsMgtPhNoSetting.Rows = .dgSmsMgtPhNoSetting.Rows - 1
            For I = 0 To .dgSmsMgtPhNoSetting.Cols - 1
                ' Header cells are painted in the fixed colors so they look like headings.
                .dgSmsMgtPhNoSetting.Row = 0
                .dgSmsMgtPhNoSetting.col = I
                .dgSmsMgtPhNoSetting.CellBackColor = .dgSmsMgtPhNoSetting.BackColorFixed
                .dgSmsMgtPhNoSetting.CellForeColor = .dgSmsMgtPhNoSetting.ForeColorFixed
            Next
        End With
    End Sub
    Public Sub rKAddNewRecordInGrid()
        Dim CountHold


        On Error Resume Next
        With frmMailSmsSet
            .dgSmsMgtPhNoSetting.Rows = .dgSmsMgtPhNoSetting.Rows + 1
            CountHold = .dgSmsMgtPhNoSetting.Rows - 1
            .dgSmsMgtPhNoSetting.TextMatrix(CountHold, 0) = _
                LTrim(RTrim(.Txtmgtperson.Text))

            ' Val reads only the leading number, so "12ab" stores 12 and text with no number
            ' stores 0.
            .dgSmsMgtPhNoSetting.TextMatrix(CountHold, 1) = _
                Val(.txtmgtPersonNo.Text)

            .Txtmgtperson.Text = ""
            .txtmgtPersonNo.Text = ""
            .Txtmgtperson.Focus()
        End With
    End Sub
    Public Sub rKUpdateRecordFromGrid()
        Dim c As Object
        On Error Resume Next
        With frmMailSmsSet
            c = .dgSmsMgtPhNoSetting.Row
            .Txtmgtperson.Text = .dgSmsMgtPhNoSetting.TextMatrix(c, 0)
            .txtmgtPersonNo.Text = .dgSmsMgtPhNoSetting.TextMatrix(c, 1)
            If c = .dgSmsMgtPhNoSetting.Rows - 1 Then
                .dgSmsMgtPhNoSetting.Rows = .dgSmsMgtPhNoSetting.Rows - 1
            Else
                .dgSmsMgtPhNoSetting.RemoveItem(c)
            End If

            .Txtmgtperson.Focus()
        End With
    End Sub
    Public Function rkCheckDupMgtParty() As Boolean
        Dim C1 As Short
        Dim strpname As String
        Dim Count As Short

        On Error Resume Next

        With frmMailSmsSet
            rkCheckDupMgtParty = False
            strpname = Trim(.Txtmgtperson.Text)
            For Count = 0 To .dgSmsMgtPhNoSetting.Rows - 1
                ' Names are compared after trimming, and the match is case-sensitive.
                If Trim(.dgSmsMgtPhNoSetting.TextMatrix(Count, 0)) = strpname Then
                    rkCheckDupMgtParty = True
                    Exit For
                End If
            Next
        End With
    End Function
    Public Sub rkMgtLoadInGrid()
        Dim Counter As Object
        Dim LastCount As Short
        Dim rKTempRs As New ADODB.Recordset
        Dim rKTempRs2 As New ADODB.Recordset
        Dim con As New Connection
        Dim strData1, strData2 As String
        Dim pcodeList As String
        With frmMailSmsSet
            con.ConnectionString = G_Con.ConnectionString
            con.Open()
            Try
            rKresigeMgtGrid()
            .dgSmsMgtPhNoSetting.ColWidth(0) = 4000
            .dgSmsMgtPhNoSetting.ColWidth(1) = 1
            strData2 = "select FieldName1,FiledValue2 from Parameter2 where FieldName1='MGTPERSONALFORSMS'"

            rKTempRs.Open(strData2, con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            ' A static cursor makes RecordCount hold the real count, so the zero check works.
            LastCount = rKTempRs.RecordCount
            If LastCount > 0 Then
                ' Only the first matching parameter row's comma-separated codes are read.
                strData1 = rKTempRs.Fields("FiledValue2").Value
                strData2 = ""
                pcodeList = ""
                For Each pcodePart As String In Split(strData1, ",")
                    ' Only whole-number tokens, optionally negative, go into the IN list; for
                    ' example "12, x,-3" gives "12,-3".
                    If Regex.IsMatch(Trim(pcodePart), "^-?\d+$") Then
                        pcodeList = pcodeList & IIf(pcodeList = "", "", ",") & Trim(pcodePart)
                    End If
                Next
                If pcodeList <> "" Then
                strData2 = "select pname,pcode from party where pcode in(" & pcodeList & ")"
                rKTempRs2.Open(strData2, con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                Do While Not rKTempRs2.EOF
                    ' Each new row goes at the current row count, after any rows already there.
                    Counter = .dgSmsMgtPhNoSetting.Rows
                    .dgSmsMgtPhNoSetting.Rows = Counter + 1
                    .dgSmsMgtPhNoSetting.TextMatrix(Counter, 0) = rKTempRs2.Fields("Pname").Value
                    .dgSmsMgtPhNoSetting.TextMatrix(Counter, 1) = rKTempRs2.Fields("Pcode").Value
                    rKTempRs2.MoveNext()
                Loop
                rKTempRs2.Close()
                End If
            End If


            Finally
                If rKTempRs2.State = ADODB.ObjectStateEnum.adStateOpen Then rKTempRs2.Close()
                If rKTempRs.State = ADODB.ObjectStateEnum.adStateOpen Then rKTempRs.Close()
                con.Close()
            End Try
        End With
    End Sub


End Module
