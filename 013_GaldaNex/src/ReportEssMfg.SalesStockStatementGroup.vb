Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports GaldaNex.common
Partial Public Class ReportEssMfg
    Function SalesStockStatementGroup(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String,
                               Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "")

        pmsConnectionString = constring
        Dim Cnn As New System.Data.OleDb.OleDbConnection
        pmsOpenConnection(Cnn) 'connection   
        Try
        Dim dispList As New System.Collections.Specialized.ListDictionary
        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        Dim Report_Dialog_Cancel As Boolean = False
        Sk_CallDateDialog(Report_Dialog_Cancel)
        ' If the date dialog is cancelled or the group picker is closed, the function returns
        ' Nothing.
        If Report_Dialog_Cancel = False Then
            JK_ModCommonForAll.P_Dt1 = Format(JK_ModCommonForAll.cdt1, "dd/MM/yyyy")
            JK_ModCommonForAll.P_Dt2 = Format(JK_ModCommonForAll.cdt2, "dd/MM/yyyy")


            Dim UsrWisDBStk As String
            Dim UsrDbPwd As String = ""
            Dim IsCmpltDB As Integer = InStr(constring, "Database Password=")
            ' InStr is 1-based and the key is 18 characters long, so Substring(pos + 17) starts
            ' just after "=". For example, pos 1 gives index 18. Everything to the end of the
            ' string is taken.
            If IsCmpltDB > 0 Then UsrDbPwd = constring.Substring(IsCmpltDB + 17)
            UsrWisDBStk = Cnn.DataSource.Substring(Cnn.DataSource.LastIndexOf("\") + 1)
            ' Derives the companion database name from the current file name. For example,
            ' "pmsmxyz" becomes "PMSMXYZ", then "XYZ", then "pmsxyz".
            Dim CmpDB As String = "pms" & UsrWisDBStk.ToUpper.Replace("PMSM", "").ToLower
            Dim sql_tmp As String = ""
            ' This Jet syntax reads the group table from that other database file, using the
            ' password from the current connection string.
            sql_tmp = "SELECT [group].groupname,[group].gno FROM [; PWD=" & UsrDbPwd & ";DATABASE=" & CmpDB & "].[group] ORDER BY groupname"

            Dim mtitl As Object
            Dim Rwdth As Object
            Dim Ghead As Object
            Dim Pqty As Object
            Dim IsAllrdy As Object
            mtitl = "2500,1000"
            Rwdth = "1,1"
            Ghead = "GROUP NO, GROUP NAME"
            Pqty = "|SL|PURCHASE RATE, SALE RETE, TRADE RATE, INST RATE, NET RATE, MRP RATE"


            JK_LoadCusparty(sql_tmp, 0, Ghead, mtitl, Rwdth, 1, Cnn, False, "", "", Pqty, 1, "SELECT TYPE", "2000", "1", 2,
                            Cnn, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, "Select The Range")

            If SK_FrmCusparty.JK_Close = False Then
                Dim para As String = ""
                Dim Num_Selectedrow As Integer = 0
                For x As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
                    If SK_FrmCusparty.DataGridView1.Rows(x).Cells(0).Value = True Then
                        If para = "" Then
                            ' Builds a quoted, comma-separated list of column 1 values for the
                            ' report query.
                            para = "'" & Replace(SK_FrmCusparty.DataGridView1.Rows(x).Cells(1).Value, "'", "''") & "'"
                        Else
                            para += ",'" & Replace(SK_FrmCusparty.DataGridView1.Rows(x).Cells(1).Value, "'", "''") & "'"
                        End If

                        IsAllrdy = IsAllrdy + 1
                        Num_Selectedrow = Num_Selectedrow + 1
                    End If
                Next


                ' If no group is ticked, every group is used.
                If Num_Selectedrow = 0 Then
                    For x As Integer = 0 To SK_FrmCusparty.DataGridView1.Rows.Count - 1
                        If para = "" Then
                            para = "'" & Replace(SK_FrmCusparty.DataGridView1.Rows(x).Cells(1).Value, "'", "''") & "'"
                        Else
                            para += ",'" & Replace(SK_FrmCusparty.DataGridView1.Rows(x).Cells(1).Value, "'", "''") & "'"
                        End If
                        IsAllrdy = IsAllrdy + 1
                    Next
                End If

                Dim ORDby As Integer
                '=======Order BY
                If SK_FrmCusparty.DataGridView2.Rows(0).Cells(0).Value = 1 Then
                    ORDby = 1
                ElseIf SK_FrmCusparty.DataGridView2.Rows(1).Cells(0).Value = True Then
                    ORDby = 2
                ElseIf SK_FrmCusparty.DataGridView2.Rows(2).Cells(0).Value = True Then
                    ORDby = 3
                ElseIf SK_FrmCusparty.DataGridView2.Rows(3).Cells(0).Value = True Then
                    ORDby = 4
                ElseIf SK_FrmCusparty.DataGridView2.Rows(4).Cells(0).Value = True Then
                    ORDby = 5
                ElseIf SK_FrmCusparty.DataGridView2.Rows(5).Cells(0).Value = True Then
                    ORDby = 6
                Else
                    ORDby = 1
                End If

                '=======Order BY

                DispStack = DispStack + 1
                dispRecord(DispStack, 0) = "Sales & Stock Statement-Group-Summary|PMS|" & 5
                dispRecord(DispStack, 1) = myform
                dispRecord(DispStack, 2) = constring
                dispRecord(DispStack, 3) = CStr(JK_ModCommonForAll.P_Dt1)
                dispRecord(DispStack, 4) = CStr(JK_ModCommonForAll.P_Dt2)
                dispRecord(DispStack, 5) = CStr(JK_ModCommonForAll.cdt1)
                dispRecord(DispStack, 6) = CStr(JK_ModCommonForAll.cdt2)


                ar_SalesStockStatementGroup(myform, constring, JK_ModCommonForAll.P_Dt1, JK_ModCommonForAll.P_Dt2, cddt1, cddt2, para, ORDby, Nothing, LoginOperator, "", "", 0)


                dispList.Clear()
                ' Key "1" holds the stack depth and key "2" holds the record array.
                dispList.Add("1", DispStack)
                dispList.Add("2", dispRecord)
                Cnn.Close()

                Return dispList
            End If
        End If
        Finally
            Cnn.Close()
        End Try
    End Function
End Class
