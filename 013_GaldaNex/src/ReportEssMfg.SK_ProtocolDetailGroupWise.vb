Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic


Partial Public Class ReportEssMfg
    Public Function SK_ProtocolDetailGroupWise(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord _
        As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")
        ' Any runtime error skips to the next statement, so a failed step does not stop the
        ' function.
        On Error Resume Next
        Dim DtTbl As New DataTable
        Dim IsProdLike
        Dim AllBatch As Object
        pmsConnectionString = constring
        Dim cn As New OleDb.OleDbConnection
        pmsOpenConnection(cn)
        Dim stbuilder As New System.Collections.Specialized.ListDictionary
        '-----------

        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""

        Dim da1 As New OleDbDataAdapter
        Dim dt1 As New DataTable
        Dim dt2 As New DataTable
        '------------

        Dim IsAbort As Boolean = False
        Sk_CallDateDialog(IsAbort)

        ' Cancelling the date dialog returns Nothing and adds no stack entry.
        If IsAbort = True Then
            cn.Close()
            Exit Function
        End If

        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")
        '--

        Dim selwind As String = ""
        Dim selFld As String = ""
        Dim selfrmtyp As String = ""
        Dim selfind As String = ""


        Dim selwind2 As String = ""
        Dim selFld2 As String = ""
        Dim selfrmtyp2 As String = ""
        Dim selfind2 As String = ""
        Dim selWindowTitle As String = ""

' Both pick lists are shown again from here whenever no batch table or no rate type is ticked.
LoopBtch:
        selwind = "Select batchtablename from batchtable Order By batchtablename"
        selFld = "Select Batch Table"
        selfrmtyp = "500"
        selfind = "1"

        selwind2 = "Select Rtypename from RateType Order By Rtypename"
        selFld2 = "Select Type Name"
        selfrmtyp2 = "500"
        selfind2 = "1"

        selWindowTitle = "Batch & Type Selection"
        JK_LoadCusparty(selwind,
                        0,
                        selFld,
                        selfrmtyp,
                        selfind,
                        1,
                        cn,
                        0,
                        "",
                        "",
                        selwind2,
                        0,
                        selFld2,
                        selfrmtyp2,
                        selfind2,
                        2,
                        cn,
                        "",
                        0,
                        "",
                        "",
                        "",
                        0,
                        Nothing,
                        "",
                        0,
                        "",
                        "",
                        "",
                        0,
                        Nothing,
                        "",
                        0,
                        0,
                        0,
                        0, 0, 0, 0, selWindowTitle)
        '--        
        If SK_FrmCusparty.JK_Close = True Then
            cn.Close()
            Exit Function
        End If
        ' An empty list of batch tables ends the report and returns Nothing.
        If SK_FrmCusparty.DataGridView1.RowCount = 0 Then
            cn.Close()
            Exit Function
        End If

        If SK_FrmCusparty.JK_Close = True Then
            cn.Close()
            Exit Function
        End If
        If SK_FrmCusparty.DataGridView1.RowCount = 0 Then
            cn.Close()
            Exit Function
        End If
        '--
        IsProdLike = 0
        For jk = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            ' Column 0 holds the tick box and column 1 the name.
            If SK_FrmCusparty.DataGridView1.Rows(jk).Cells(0).Value = True Then
                IsProdLike = 5
                Exit For
            End If
        Next jk
        If IsProdLike = 0 Then
            MessageBox.Show("Please Batch Table ")
            GoTo LoopBtch
        End If
        '--        
        AllBatch = Nothing
        For j = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            ' IsProdLike is always 5 here, so only ticked rows are added.
            If IsProdLike = 0 Or SK_FrmCusparty.DataGridView1.Rows(j).Cells(0).Value = True Then
                ' AllBatch starts as Nothing, which compares equal to "". Two ticked tables B1 and
                ' B2 give 'B1','B2', ready for an SQL IN list.
                If AllBatch = "" Then
                    AllBatch = "'" & SK_FrmCusparty.DataGridView1.Rows(j).Cells(1).Value & "'"
                Else
                    AllBatch = AllBatch & ",'" & SK_FrmCusparty.DataGridView1.Rows(j).Cells(1).Value & "'"
                End If
                '----
            End If
        Next
        '---
        Dim Xtype As String = ""
        For p = 0 To SK_FrmCusparty.DataGridView2.Rows.Count - 1
            ' Only the first ticked rate type is used. Any later ticks are ignored.
            If SK_FrmCusparty.DataGridView2.Rows(p).Cells(0).Value = True Then
                Xtype = SK_FrmCusparty.DataGridView2.Rows(p).Cells(1).Value
                Exit For
            End If
        Next p
        '--
        IsProdLike = 0
        For p = 0 To SK_FrmCusparty.DataGridView2.Rows.Count - 1
            If SK_FrmCusparty.DataGridView2.Rows(p).Cells(0).Value = True Then
                IsProdLike = 5
                Exit For
            End If
        Next p
        If IsProdLike = 0 Then
            MessageBox.Show("Please select rate Type")
            GoTo LoopBtch
        End If
        '---            

        '--            
        DispStack += 1
        dispRecord(DispStack, 0) = "Production Cost Calculation|PMS|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        dispRecord(DispStack, 7) = CStr(AllBatch)
        dispRecord(DispStack, 8) = Xtype
        ar_ProtocolDetailGroupWise(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, AllBatch, Xtype, DtTbl, LoginOperator, "", "", 0)
        stbuilder.Clear()
        stbuilder.Add("1", DispStack)
        stbuilder.Add("2", dispRecord)
        cn.Close()

        ' Key "1" holds the new stack depth and key "2" holds the record array.
        Return stbuilder
        '-------
    End Function
End Class
