#Region "Options "

Option Strict Off
Option Explicit On

#End Region

Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports System.String
Imports System.Array
Imports System.Collections
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Office.Interop
Imports System.Linq
Imports GaldaNex.GARMELIN
Imports GaldaNex.MProduction

Partial Public Class ReportEssMfg

    Public Sub ar_ProtocolBMRSteps(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal P_TName As String, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim DISP_VALUE As String

        Dim myconn As New OleDb.OleDbConnection
        myconn.ConnectionString = constring
        myconn.Open()
        Dim StrQry As String
        Dim mycomm As OleDb.OleDbCommand
        Dim RecCount As Integer
        Dim myreader As OleDb.OleDbDataReader
        Dim ax As Integer
        Dim myDataAdapterMain As New OleDb.OleDbDataAdapter
        Dim drow As DataRow
        Dim fProdReportFile As String = String.Empty
        Dim fProtocol As String = String.Empty
        Dim fStructureReportFile As String = String.Empty
        Dim fRqMaterial As String = String.Empty
        Dim fRqType As String = String.Empty
        Dim fPreProtocol As String = String.Empty
        Dim x, ServerAbs As Integer
        Dim nSteps As Integer
        Dim CntForSpaese As Integer
        Dim f1 As Font
        Dim ArrVal As New ArrayList
        myform.lblGSTR.Text = "PROTOCOL BMR STEPS SUMMARY "
        myform.text = "PROTOCOL BMR STEPS SUMMARY"
        myform.show()

        DtMain = Nothing
        DtMain = New DataTable()
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()

        DtMain.Columns.Add(New DataColumn("PROTOCOL/STEP NAME", GetType(String)))
        DtMain.Columns.Add(New DataColumn("TYPE OF STEP", GetType(String)))
        DtMain.Columns.Add(New DataColumn("PRINT POSITION", GetType(String)))


        JK_Modprogress.JK_ShowProgressbar("PROTOCOL BMR STEPS SUMMARY", "Preparing...", myform, 0, 0, "")

        ' P_TName holds the chosen protocol names separated by tabs; each takes one "?" of the In list.
        Dim PrtclNames() As String = P_TName.Split(ControlChars.Tab)
        StrQry = " SELECT BMR.Protocolname As Protocol, BMRSteps.Sname As Stepname, " & _
                    "BMRdetail.Type As TYpe, BMRdetail.PrintPos As Ppos," & _
                    "BMR.Rqtype As Rqtype, BMR.Rqmaterial As Rqmaterial, " & _
                    "BMR.StructureReportFile As StructureReportFile, " & _
                    "BMR.ProdReportFile As ProdReportFile  " & _
                    "FROM BMR  INNER JOIN (BMRdetail INNER JOIN BMRSteps ON BMRdetail.Stepno = BMRSteps.Sno) ON BMR.Sno = BMRdetail.Sno  Where BMR.Protocolname In (" & String.Join(",", Enumerable.Repeat("?", PrtclNames.Length)) & ") Order By BMR.Protocolname"

        myDataAdapterMain.SelectCommand = New System.Data.OleDb.OleDbCommand(StrQry, myconn)
        For Each PrtclName As String In PrtclNames
            myDataAdapterMain.SelectCommand.Parameters.AddWithValue("?", PrtclName)
        Next
        Dim trans As OleDb.OleDbTransaction
        Dim DtTmp As New DataTable

        myDataAdapterMain.Fill(DtTmp)
        RecCount = DtTmp.Rows.Count


        x = 0

        drow = DtMain.NewRow()
        DtMain.Rows.Add(drow)
        If RecCount > 0 Then
            For ax = 0 To (DtTmp.Rows.Count - 1)
                If JK_Modprogress.JK_ReSetProgressbar("PROTOCOL BMR STEPS SUMMARY", "Preparing...", 0, 0, "", -1) = True Then myconn.Close() : Exit Sub
                fProtocol = DtTmp.Rows(ax).Item("Protocol")
                If fProtocol <> fPreProtocol Then
                    If nSteps > 0 Then
                        drow = DtMain.NewRow()
                        DtMain.Rows.Add(drow)

                        drow.Item(0) = "NO OF STEPS"
                        drow.Item(1) = (nSteps).ToString
                        ArrVal.Add(DtMain.Rows.Count - 1 & ":" & "0" & ":" & "B")
                        ArrVal.Add(DtMain.Rows.Count - 1 & ":" & "1" & ":" & "B")

                        drow = DtMain.NewRow()
                        DtMain.Rows.Add(drow)
                        drow = DtMain.NewRow()
                        DtMain.Rows.Add(drow)

                        drow.Item(0) = "REQUISITION DETAIL FROM"
                        drow.Item(1) = fRqType
                        drow = DtMain.NewRow()
                        DtMain.Rows.Add(drow)

                        drow.Item(0) = "REQUISITION DETAIL FOR"
                        drow.Item(1) = fRqMaterial
                        drow = DtMain.NewRow()
                        DtMain.Rows.Add(drow)

                        drow.Item(0) = "REPORT FILE FOR BMR STRUCTURE"
                        drow.Item(1) = fStructureReportFile
                        drow = DtMain.NewRow()
                        DtMain.Rows.Add(drow)

                        drow.Item(0) = "REPORT FILE FOR PRODSTART BMR"
                        drow.Item(1) = fProdReportFile
                        drow = DtMain.NewRow()
                        DtMain.Rows.Add(drow)

                    End If
                    drow = DtMain.NewRow()
                    DtMain.Rows.Add(drow)

                    drow.Item(0) = DtTmp.Rows(ax).Item("Protocol")
                    ArrVal.Add(DtMain.Rows.Count - 1 & ":" & "0" & ":" & "Y")
                    nSteps = 0
                End If
                fPreProtocol = DtTmp.Rows(ax).Item("Protocol")


                drow = DtMain.NewRow()
                DtMain.Rows.Add(drow)


                drow.Item(0) = DtTmp.Rows(ax).Item("Stepname")
                If DtTmp.Rows(ax).Item("Type") = "M" Then drow.Item(1) = "MANUFACTURING PROCEDURE"
                If DtTmp.Rows(ax).Item("Type") = "E" Then drow.Item(1) = "EQUIPMENTS DETAIL"
                If DtTmp.Rows(ax).Item("Type") = "R" Then drow.Item(1) = "REQUISITION DETAIL"
                If DtTmp.Rows(ax).Item("PPos") = "N" Then drow.Item(2) = "NEW PAGE"
                If DtTmp.Rows(ax).Item("PPos") = "D" Then drow.Item(2) = "DEFAULT"


                If DtTmp.Rows(ax).Item("RqType") = "B" Then fRqType = "PROTOCOL"
                If DtTmp.Rows(ax).Item("RqType") = "P" Then fRqType = "PROCESSING"
                If DtTmp.Rows(ax).Item("RqType") = "R" Then fRqType = "REQUISITION"


                If DtTmp.Rows(ax).Item("Rqmaterial") = "B" Then fRqMaterial = "PACK AND RAW MATERIALS"
                If DtTmp.Rows(ax).Item("Rqmaterial") = "P" Then fRqMaterial = "PACK MATERIALS"
                If DtTmp.Rows(ax).Item("Rqmaterial") = "R" Then fRqMaterial = "RAW MATERIALS"

                If Not IsDBNull(DtTmp.Rows(ax).Item("StructureReportFile")) Then
                    fStructureReportFile = DtTmp.Rows(ax).Item("StructureReportFile")
                Else
                    fStructureReportFile = ""
                End If
                If Not IsDBNull(DtTmp.Rows(ax).Item("ProdReportFile")) Then
                    fProdReportFile = DtTmp.Rows(ax).Item("ProdReportFile")
                Else
                    fProdReportFile = ""
                End If
                nSteps = nSteps + 1

                x = x + 1

            Next
            If nSteps > 0 Then
                drow = DtMain.NewRow()
                DtMain.Rows.Add(drow)

                drow.Item(0) = "NO OF STEPS"
                drow.Item(1) = (nSteps).ToString
                ArrVal.Add(DtMain.Rows.Count - 1 & ":" & "0" & ":" & "B")
                ArrVal.Add(DtMain.Rows.Count - 1 & ":" & "1" & ":" & "B")

                drow = DtMain.NewRow()
                DtMain.Rows.Add(drow)
                drow = DtMain.NewRow()
                DtMain.Rows.Add(drow)

                drow.Item(0) = "REQUISITION DETAIL FROM"
                drow.Item(1) = fRqType
                drow = DtMain.NewRow()
                DtMain.Rows.Add(drow)

                drow.Item(0) = "REQUISITION DETAIL FOR"
                drow.Item(1) = fRqMaterial
                drow = DtMain.NewRow()
                DtMain.Rows.Add(drow)

                drow.Item(0) = "REPORT FILE FOR BMR STRUCTURE"
                drow.Item(1) = fStructureReportFile
                drow = DtMain.NewRow()
                DtMain.Rows.Add(drow)

                drow.Item(0) = "REPORT FILE FOR PRODSTART BMR"
                drow.Item(1) = fProdReportFile
                drow = DtMain.NewRow()
                DtMain.Rows.Add(drow)

            End If


        End If


        DtTmp.Dispose()
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = DtMain
        myform.dg.Columns(0).Width = 300
        myform.dg.Columns(1).Width = 300
        myform.dg.Columns(2).Width = 120

        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Dim ArrVal1() As String
        Dim rowindex As Integer
        Dim colindex As Integer
        For ax1 = 0 To ArrVal.Count - 1
            ArrVal1 = ArrVal(ax1).ToString.Split(":")
            rowindex = Val(ArrVal1(0))
            colindex = Val(ArrVal1(1))
            If ArrVal1(2) = "BY" Then
                f1 = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(rowindex).Cells(colindex).Style.font = f1
                myform.dg.Rows(rowindex).Cells(colindex).Style.backcolor = Color.Yellow
            ElseIf ArrVal1(2) = "B" Then
                f1 = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(rowindex).Cells(colindex).Style.font = f1
            ElseIf ArrVal1(2) = "Y" Then
                myform.dg.Rows(rowindex).Cells(colindex).Style.backcolor = Color.Yellow
            ElseIf ArrVal1(2) = "I" Then
                f1 = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(rowindex).Cells(colindex).Style.font = f1
            End If
        Next

        JK_CloseProgressbar()
        DtMain.Dispose()

        myDataAdapterMain.Dispose()

        myconn.Close()

    End Sub


End Class
