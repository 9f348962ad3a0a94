Partial Public Class ReportEssMfg

    ''' <summary>
    ''' Returns a ListDictionary: key "1" holds the new history depth and key "2" the history array.
    ''' Any early Exit Function returns Nothing and leaves the caller's history unchanged.
    ''' </summary>
    Function ProcessingReportDateWiseProduct(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, _
                                ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, _
                                Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")




        ' Any runtime error skips to the next statement, so a failed step does not stop the report
        ' or the return.
        On Error Resume Next

        Dim SelectStr As String
        Dim DTRep As New DataTable
        common.pmsConnectionString = constring
        Dim MyConn As New OleDb.OleDbConnection
        common.pmsOpenConnection(MyConn)
        Dim E_DispStack As New Collections.Specialized.ListDictionary

        ' The grid is cleared before any dialog, so leaving early still leaves an empty grid.
        With myform
            .dg.DataSource = Nothing
            .dg.Rows.Clear()
            .dg.Columns.Clear()
            .lblGSTR.text = ""
        End With

        Dim bOKPressed As Boolean
        Call Sk_CallDateDialog(bOKPressed)
        ' Sk_CallDateDialog sets its argument to True when the dialog is closed without OK.
        If bOKPressed = True Then
            MyConn.Close()
            Exit Function
        End If


        P_Dt1 = Format(cdt1, "dd/MM/yyyy")
        P_Dt2 = Format(cdt2, "dd/MM/yyyy")

        Dim strsql As Object, vhdname As Object, vhdwidth As Object, vhdtag As Object


        strsql = "select batchtablename from batchtable order by batchtablename"
        vhdname = " Protocol Name"
        vhdwidth = "1000"
        vhdtag = "1"
        Dim SS1 As String
        SS1 = "Batchtable Name Wise Selection"

        Dim tmpMyConn As OleDb.OleDbConnection
        Call JK_LoadCusparty(strsql, 0, vhdname, vhdwidth, vhdtag, 1, tmpMyConn, 1, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, SS1)


        If SK_FrmCusparty.JK_Close = True Then
            MyConn.Close()
            Exit Function
        End If
        If SK_FrmCusparty.DataGridView1.RowCount = 0 Then
            MyConn.Close()
            Exit Function
        End If

        Dim x As Integer
        ' Stays 0 only when no row's tick box is checked.
        Dim NoneSelected As Object = 0


        For x = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If SK_FrmCusparty.DataGridView1.Rows(x).Cells(0).Value = True Then
                NoneSelected = 5
                Exit For
            End If
        Next x

        ' With nothing ticked every batch table is included, e.g. rows T1, T2 give 'T1','T2'.
        For x = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
            If NoneSelected = 0 Or SK_FrmCusparty.DataGridView1.Rows(x).Cells(0).Value = True Then
                ' SelectStr starts as Nothing, which VB treats as equal to "".
                If SelectStr = "" Then
                    SelectStr = "'" & SK_FrmCusparty.DataGridView1.Rows(x).Cells(1).Value & "'"
                Else
                    SelectStr = SelectStr & ",'" & SK_FrmCusparty.DataGridView1.Rows(x).Cells(1).Value & "'"
                End If
            End If
        Next x

        ' The new entry sits one slot above the old top, so dispRecord must have room for it.
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Production->Product Wise" & "|" & "PMS" & "|" & CStr(5)
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cdt1)
        dispRecord(DispStack, 6) = CStr(cdt2)
        dispRecord(DispStack, 7) = CStr(cdt2)


        Call ar_ProcessingReportDateWiseProduct(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, SelectStr, DTRep, LoginOperator)

        E_DispStack.Clear()
        E_DispStack.Add("1", DispStack)
        E_DispStack.Add("2", dispRecord)
        MyConn.Close()
        Return E_DispStack

    End Function


End Class
