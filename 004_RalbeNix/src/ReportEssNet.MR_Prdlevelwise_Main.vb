Imports RalbeNix.Sk_ModCusparty
Partial Public Class ReportEssNet

    Public Function MR_Prdlevelwise_Main(ByVal myform As Object, ByVal constring As String, _
                                      ByVal UseReportDateUniv As Object, _
                                      ByVal cddt1 As Date, ByVal cddt2 As Date, _
                                      ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object

        ' Any failing statement is skipped and execution carries on with the next one, so a failed
        ' query leaves its recordset empty instead of raising.
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)

        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""
        Dim PnoStr, LevelList As String
        Dim l As Boolean = True

        Dim rng As New ADODB.Recordset
        Dim rs As New ADODB.Recordset

        PnoStr = ""
        Dim STRQ As String
        STRQ = "SELECT * FROM LevelProducts"
        rng = Nothing
        rng = New ADODB.Recordset
        ' Cursor type 3 (static) is needed so RecordCount gives a real count; a forward-only
        ' cursor reports -1.
        rng.Open(STRQ, cn, 3, -1)
        ' With no rows in LevelProducts the dialog is never shown, PnoStr stays empty and the
        ' no-product message ends the run.
        If rng.RecordCount > 0 Then
            STRQ = "SELECT  ProdLevel1.Sname,ProdLevel1.Sno FROM ProdLevel1 ORDER BY ProdLevel1.Sname  "
            Dim Fld1, Fld2, Fld1wd, Fld3 As String
            Fld1 = "LEVEL1,SNO"
            Fld1wd = "3000,1500"
            Fld2 = "1,1"
            Fld3 = "SELECT ProdLevel2.Sname,ProdLevel2.Sno,ProdLevel2.LEVEL1NO FROM ProdLevel2 " & _
                    "ORDER BY ProdLevel2.Sname ::2=1"

            Dim Fld4, Fld5, Fld6 As String
            Fld4 = "LEVEL2,SNO"
            Dim Fld7 As String
            Fld7 = "SELECT ProdLevel3.Sname,ProdLevel3.Sno,ProdLevel3.LEVEL2NO FROM ProdLevel3 " & _
                          "ORDER BY ProdLevel3.Sname ::2=1"

            Fld5 = "LEVEL3,SNO"
            Fld6 = "SELECT ProdLevel4.Sname,ProdLevel4.Sno,ProdLevel4.LEVEL3NO FROM ProdLevel4 " & _
                   "ORDER BY ProdLevel4.Sname ::2=1"
            Dim Fld11 As String
            Fld11 = "LEVEL4,SNO"

            Dim caption As String
            caption = "Select Level Wise Report"
            Sk_ModCusparty.Sk_LoadCusparty(STRQ, 0, Fld1, Fld1wd, Fld2, 1, cn, 0, "", "USE LEVEL", Fld3, 0, Fld4, Fld1wd, Fld2, 1, cn, Fld7, 0, Fld5, Fld1wd, Fld2, 1, cn, Fld6, 0, Fld11, Fld1wd, Fld2, 1, cn, "", 0, 0, 0, 0, 0, 0, 0, False, caption, "", "", False)
            ' A ticked reject box means the user cancelled, so no report is produced.
            If SK_FrmCusparty.cbCheckReject.Checked Then
                If rng.State = 1 Then rng.Close()
                cn.Close()
                SK_FrmCusparty.Close()
                Exit Function
            End If
            Dim lvlcntr As Integer = 0
            Dim totcntr As Integer
            Dim i As Integer
            ' Only the header row is present, so there are no levels to choose from.
            If SK_FrmCusparty.MSHFlexGrid4.Rows = 1 Then
                If rng.State = 1 Then rng.Close()
                cn.Close()
                SK_FrmCusparty.Close()
                Exit Function
            End If
            For i = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                ' Column 1 holds 1 for a ticked row and column 3 the level number. Non-numeric
                ' numbers are skipped so they never reach the IN list.
                If SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 1) = 1 Then
                    If IsNumeric(SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 3)) Then
                        If LevelList = "" Then
                            LevelList = SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 3)
                        Else
                            LevelList = LevelList & "," & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 3)
                        End If
                    End If
                    totcntr = totcntr + 1
                    lvlcntr = lvlcntr + 1

                End If
            Next i
            ' When nothing is ticked, every listed level is used.
            If lvlcntr = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                    If IsNumeric(SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 3)) Then
                        If LevelList = "" Then
                            LevelList = SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 3)
                        Else
                            LevelList = LevelList & "," & SK_FrmCusparty.MSHFlexGrid4.TextMatrix(i, 3)
                        End If
                    End If
                    totcntr = totcntr + 1

                Next i
            End If


            If l = True Then
                ' LevelList is comma-joined, e.g. "3,7,12" gives IN (3,7,12).
                STRQ = "SELECT LevelProducts.Pno1, LevelProducts.Levelno FROM LevelProducts WHERE LevelProducts.Levelno IN (" & LevelList & ") "

                rs = Nothing
                rs = New ADODB.Recordset

                rs.Open(STRQ, cn, 3, -1)
                If rs.RecordCount > 0 Then
                    rs.MoveFirst()
                    Do While rs.EOF = False

                        If PnoStr = "" Then
                            ' Product numbers are joined the same way, e.g. "101,205".
                            PnoStr = rs.Fields("PNO1").Value
                        Else
                            PnoStr = PnoStr & "," & rs.Fields("PNO1").Value
                        End If
                        rs.MoveNext()

                    Loop
                End If
            End If
            If IsNothing(rs) = False Then
                If rs.State = 1 Then rs.Close()
                rs = Nothing
            End If
        End If

        If IsNothing(rng) = False Then
            If rng.State = 1 Then rng.Close()
            rng = Nothing
        End If

        cn.Close()
        rng = Nothing
        rs = Nothing
        If PnoStr = "" Then
            MsgBox("No Product Found For Current Selection, Exiting!!")
            Exit Function
        End If
        SK_FrmCusparty.Close()
        If cn.State = 1 Then cn.Close()

        ' Pushes one back-navigation entry. Slot 0 holds the title, module and report code, and
        ' slots 1-7 hold the arguments needed to rebuild the report.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Product Report By Group|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring

        Dim IndStr, SchDate As String

        DispRecord(DispStack, 3) = IndStr
        DispRecord(DispStack, 4) = SchDate
        DispRecord(DispStack, 5) = CStr(cddt1)
        DispRecord(DispStack, 6) = CStr(cddt2)
        DispRecord(DispStack, 7) = PnoStr


        MR_Prdlevelwise(myform, constring, IndStr, SchDate, cddt1, cddt2, PnoStr, LoginOperator, RptMenuPath, RptLegend, letterformat)
        ' DispStack is passed ByVal, so the new depth reaches the caller only through key "1" of
        ' this result.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11
    End Function

End Class
