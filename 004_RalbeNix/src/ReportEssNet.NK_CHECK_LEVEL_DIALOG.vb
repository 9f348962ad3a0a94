Partial Public Class ReportEssNet

    ''' <summary>
    ''' Returns the PNO1 values for the chosen level-4 products as a comma list, "" when none
    ''' match, or Nothing when the database does not open or the picker is cancelled or has no rows.
    ''' </summary>
    Function NK_CHECK_LEVEL_DIALOG(ByVal constring As String)
        ' Because of On Error Resume Next, a failing step does not stop the function;
        ' execution continues with the next line.
        On Error Resume Next
        'This code is used ...Level 1,2,3,4 products as used in selection area 
        'product named on Level Products
        'Filter Selection
        'If selection criteria check then brings its childs and display of Level 4
        'Display Product (default Level 4)
        'Display only products of Level4 that found when Filter slection criteria check then bring.
        'if not critetia select then display all
        Dim ErrLog As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        ' A connection that did not open returns Nothing, as a cancel does, without the picker.
        If cn.State <> 1 Then Exit Function
        Dim PnoProductLevel4EXP As String
        Dim PnoProduct As String
        Dim strSql As String, sSql1 As String, sSql2 As String, sSql3 As String, sSql4 As String
        Dim sSql5 As String, sSql6 As String, sSql7 As String, sSql8 As String, sSql9 As String
        Dim sSql10 As String, sSql11 As String
        Dim i As Integer, j As Integer, k As Integer
        Dim strSet As New ADODB.Recordset
        Dim strSet1 As New ADODB.Recordset
        PnoProduct = ""
        strSql = "SELECT * FROM LevelProducts"
        strSet = Nothing
        strSet = New ADODB.Recordset
        ' A static cursor (3) makes RecordCount a real count; a forward-only cursor would
        ' report -1.
        strSet.Open(strSql, cn, 3, -1)
        ' An empty LevelProducts table returns "" without opening the picker.
        If strSet.RecordCount > 0 Then
            sSql1 = "SELECT  ProdLevel1.Sname,ProdLevel1.Sno FROM ProdLevel1 ORDER BY ProdLevel1.Sname  "
            sSql2 = "LEVEL1,SNO"
            sSql3 = "3000,1500"
            sSql4 = "1,1"
            sSql5 = "SELECT ProdLevel2.Sname,ProdLevel2.Sno,ProdLevel2.LEVEL1NO FROM ProdLevel2 ORDER BY ProdLevel2.Sname ::2=1"
            sSql6 = "LEVEL2,SNO"
            sSql7 = "SELECT ProdLevel3.Sname,ProdLevel3.Sno,ProdLevel3.LEVEL2NO FROM ProdLevel3 ORDER BY ProdLevel3.Sname ::2=1"
            sSql8 = "LEVEL3,SNO"
            '---LEVEL4---
            sSql9 = "SELECT ProdLevel4.Sname,ProdLevel4.Sno,ProdLevel4.LEVEL3NO FROM ProdLevel4 ORDER BY ProdLevel4.Sname ::2=1"
            sSql10 = "LEVEL4,SNO"
            sSql11 = "Select Level Wise Report"
            Sk_ModCusparty.Sk_LoadCusparty(sSql1, 0, sSql2, sSql3, sSql4, 1, cn, 0, "", "USE LEVEL", sSql5, 0, sSql6, sSql3, sSql4, 1, cn, sSql7, 0, sSql8, sSql3, sSql4, 1, cn, sSql9, 0, sSql10, sSql3, sSql4, 1, cn, "", 0, 0, 0, 0, 0, 0, 0, False, sSql11, "", "", False)
            ' On cancel the function exits before the result is assigned, so the caller gets
            ' Nothing rather than "".
            If SK_FrmCusparty.cbCheckReject.Checked = True Then
                strSet.Close()
                cn.Close()
                Exit Function
            End If
            k = 0
            ' One row means the level-4 grid holds only its header, so there is nothing to
            ' pick.
            If SK_FrmCusparty.MSHFlexGrid4.Rows = 1 Then
                strSet.Close()
                cn.Close()
                Exit Function
            Else
                For j = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                    ' Column 1 holds the check flag (1 = checked) and column 3 holds the
                    ' level-4 number collected into the list.
                    If Val(Trim(SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(j, 1))) = 1 Then
                        If PnoProductLevel4EXP = "" Then
                            PnoProductLevel4EXP = Trim(SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(j, 3))
                        Else
                            PnoProductLevel4EXP = PnoProductLevel4EXP & "," & Trim(SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(j, 3))
                        End If
                        i = i + 1
                        k = k + 1
                    End If
                Next
                '--no check
                If k = 0 Then
                    For j = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                        If PnoProductLevel4EXP = "" Then
                            PnoProductLevel4EXP = Trim(SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(j, 3))
                        Else
                            PnoProductLevel4EXP = PnoProductLevel4EXP & "," & Trim(SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(j, 3))
                        End If
                        i = i + 1
                    Next
                End If
                ' Unless Check1 is checked, no lookup is run and the result stays "".
                If SK_FrmCusparty.Check1.Checked = True Then
                    If Not PnoProductLevel4EXP = "" Then
                        Dim bValidList As Boolean = True
                        ' One non-numeric item skips the lookup entirely, so only numeric text
                        ' ever goes into the IN list.
                        For Each sItem As String In PnoProductLevel4EXP.Split(","c)
                            If Not IsNumeric(sItem) Then bValidList = False
                        Next
                        If bValidList Then
                            ' For "5,9" this reads WHERE Levelno IN (5,9); each matching row
                            ' adds its PNO1, and repeats are kept.
                            strSql = "SELECT LevelProducts.Pno1, LevelProducts.Levelno" & " FROM LevelProducts" & " WHERE LevelProducts.Levelno IN (" & PnoProductLevel4EXP & ") "
                            strSet1 = Nothing
                            strSet1 = New ADODB.Recordset
                            strSet1.Open(strSql, cn, 3, -1)
                            If strSet1.RecordCount > 0 Then
                                strSet1.MoveFirst()
                                Do While strSet1.EOF = False
                                    If PnoProduct = "" Then
                                        PnoProduct = strSet1.Fields("PNO1").Value
                                    Else
                                        PnoProduct = PnoProduct & "," & strSet1.Fields("PNO1").Value
                                    End If
                                    strSet1.MoveNext()
                                Loop
                            End If
                        End If
                    End If
                End If
                If Not IsNothing(strSet1) Then
                    If strSet1.State = 1 Then
                        strSet1.Close()
                    End If
                    strSet1 = Nothing
                End If
            End If
        End If
        If Not IsNothing(strSet) Then
            If strSet.State = 1 Then
                strSet.Close()
            End If
            strSet = Nothing
        End If
        NK_CHECK_LEVEL_DIALOG = PnoProduct
        cn.Close()
        strSet = Nothing
        strSet1 = Nothing
        GC.Collect()
        Exit Function
    End Function
End Class
