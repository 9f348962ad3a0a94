Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.DataTable
Imports ADODB
Imports System.Data.oledb
Imports System.Data.SqlClient
Imports System.Collections.Specialized
Imports System.Reflection.Assembly
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.OleDb.OleDbConnection
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class ReportEssMfg

    Sub ar_ProtocolList(ByVal myform As Object, ByVal constring As String, ByVal P_Dt1 As String, ByVal P_Dt2 As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal P_TName As String, ByVal dtMain As DataTable, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next

        Dim cn2 As New oledb.OleDbConnection
        cn2.ConnectionString = constring
        cn2.Open()

        Dim da As New OleDb.OleDbDataAdapter
        Dim drow As DataRow
        Dim dt As New DataTable
        Dim dt2 As New DataTable
        Dim fontRow As System.Drawing.Font

        Dim drr() As DataRow
        Dim mno, mno1, mno2, mtype, zro, ittyp As Object
        Dim pass1, pass2 As String


        Dim titl As New ArrayList


        myform.lblGSTR.Text = "Protocol Product Qty and Extra Costing"
        myform.text = "Listing Register Protocol List"
        myform.show()
        dtMain = Nothing
        dtMain = New DataTable
        dtMain.Columns.Add(New DataColumn("PARTICULARS", GetType(String)))
        dtMain.Columns.Add(New DataColumn("QTY / AMT", GetType(String)))


        Dim comp1 As Integer

        Dim pwd As String = ""

        comp1 = InStr(constring, "Database Password=")
        If comp1 > 0 Then pwd = constring.Substring(comp1 + 17)
        Dim pathe As String = cn2.DataSource

        Dim prinfilename = pathe.Substring(pathe.LastIndexOf("\") + 1)

        Dim lic As String = "pms" + prinfilename.ToUpper.Replace("PMSM", "").ToLower
        Dim prt = False


        Dim iRow As Object = 0
        Dim tagFound As Object = 0
        Dim ittyp1 As Object
        Dim s As Object
        JK_ShowProgressbar("Protocol List ", "Preparing...", myform, 0, 0, "")
        s = "Select * From [; PWD=" & pwd & ";DATABASE=" & lic & "].Product"
        da.SelectCommand = New OleDb.OleDbCommand(s, cn2)
        da.Fill(dt)
        iRow = dt.Rows.Count
        If JK_ReSetProgressbar("Protocol List", "Preparing...", 0, 0, "", -1) = True Then
            dt2.Dispose()
            dt.Dispose()
            cn2.Close()
            Exit Sub
        End If


        Dim P_TName1 As Object
        P_TName1 = " SELECT '1' As Type,batchtable.batchtablename As Protocol, batchtable.BatchSizeLt As BatchSizeLt, batchtable.BatchSizeUnit As BatchSizeUnit, batchtabledetail1.pno As Pno1, Sum(batchtabledetail1.quantity) As Qty  FROM batchtable INNER JOIN batchtabledetail1 ON batchtable.batchtablename = batchtabledetail1.batchtablename Where batchtable.batchtablename IN (" & P_TName & ")  GROUP BY batchtable.batchtablename, batchtable.BatchSizeLt, batchtable.BatchSizeUnit, batchtabledetail1.pno"

        Dim P_TName2 As Object
        P_TName2 = " SELECT '2' As Type,batchtable.batchtablename As Protocol, batchtable.BatchSizeLt As BatchSizeLt, batchtable.BatchSizeUnit As BatchSizeUnit, ProdCharge.Sname As Pno1, Sum(Batchtabledetail3.Quantity) AS Qty  FROM (batchtable INNER JOIN Batchtabledetail3 ON batchtable.batchtablename = Batchtabledetail3.BatchTableName) INNER JOIN ProdCharge ON Batchtabledetail3.Pno = ProdCharge.Sno Where batchtable.batchtablename IN ( " & P_TName & ")  GROUP BY batchtable.batchtablename, batchtable.BatchSizeLt, batchtable.BatchSizeUnit, ProdCharge.Sname "

        Dim P_Tname3 As Object
        P_Tname3 = "" & P_TName1 & " UNION " & P_TName2 & " Order By Protocol,Type"
        da.SelectCommand = New OleDb.OleDbCommand(P_Tname3, cn2)
        da.Fill(dt2)
        iRow = dt2.Rows.Count
        tagFound = 0

        Dim tagFound1 As Object

        If iRow > 0 Then
            For i As Integer = 0 To dt2.Rows.Count - 1
                mno = dt2.Rows(i)("Protocol")
                If mno <> mno1 Then
                    drow = dtMain.NewRow
                    dtMain.Rows.Add(drow)
                    drow = dtMain.NewRow
                    dtMain.Rows.Add(drow)
                    drow(0) = "PROTOCOL NAME"
                    titl.Add(dtMain.Rows.Count - 1 & ":0:B")
                    drow(1) = dt2.Rows(i)("Protocol")
                    titl.Add(dtMain.Rows.Count - 1 & ":1:Y")
                    drow = dtMain.NewRow
                    dtMain.Rows.Add(drow)
                    drow(0) = "BATCH SIZE (LT)"
                    titl.Add(dtMain.Rows.Count - 1 & ":0:B")
                    drow(1) = dt2.Rows(i)("BatchSizeLt")
                    drow = dtMain.NewRow
                    dtMain.Rows.Add(drow)
                    drow(0) = "BATCH SIZE (UNIT)"
                    titl.Add(dtMain.Rows.Count - 1 & ":0:B")
                    drow(1) = Format(dt2.Rows(i)("BatchSizeUnit"), "########0.00##")


                End If
                mtype = dt2.Rows(i)("Type")
                If mtype <> mno2 Or mno <> mno1 Then
                    If mtype = "1" Then
                        drow = dtMain.NewRow
                        dtMain.Rows.Add(drow)
                        drow = dtMain.NewRow
                        dtMain.Rows.Add(drow)
                        drow(0) = "IN PRODUCTS DETAIL"
                        titl.Add(dtMain.Rows.Count - 1 & ":0:B")

                        drow = dtMain.NewRow
                        dtMain.Rows.Add(drow)
                        drow(0) = "PRODUCT NAME"
                        titl.Add(dtMain.Rows.Count - 1 & ":0:B")
                        drow(1) = "QUANTITY"
                        titl.Add(dtMain.Rows.Count - 1 & ":1:B")
                    ElseIf mtype = "2" Then
                        drow = dtMain.NewRow
                        dtMain.Rows.Add(drow)
                        drow = dtMain.NewRow
                        dtMain.Rows.Add(drow)
                        drow(0) = ("EXTRA COSTING ON BATCH SIZE")
                        titl.Add(dtMain.Rows.Count - 1 & ":0:B")

                        drow = dtMain.NewRow
                        dtMain.Rows.Add(drow)
                        drow(0) = ("PARTICULARS")
                        titl.Add(dtMain.Rows.Count - 1 & ":0:B")
                        drow(1) = "AMOUNT"
                        titl.Add(dtMain.Rows.Count - 1 & ":1:B")

                    End If

                End If


                mno1 = dt2.Rows(i)("Protocol")
                mno2 = dt2.Rows(i)("Type")
                drow = dtMain.NewRow
                dtMain.Rows.Add(drow)


                If dt2.Rows(i)("Type") = "1" Then
                    zro = dt2.Rows(i)("Pno1")
                    tagFound = tagFound + 1
                    drow(1) = Format(dt2.Rows(i)("Qty"), "########0.00##")
                    drr = dt.Select("pno1 =" & Convert.ToInt32(dt2.Rows(i)("Pno1")) & "")
                    drow(0) = drr(0)(4)
                Else
                    drow(0) = dt2.Rows(i)("Pno1")
                    drow(1) = Format(dt2.Rows(i)("Qty"), "########0.00##")
                End If
            Next
        End If
        drow = dtMain.NewRow
        dtMain.Rows.Add(drow)
        myform.dg.DataSource = Nothing
        myform.dg.DataSource = dtMain


        myform.dg.Columns(0).Width = 250
        myform.dg.Columns(1).Width = 150

        myform.dg.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        myform.dg.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        myform.dg.Columns.Item(1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Dim j, k As Integer
        For i As Integer = 0 To titl.Count - 1
            Dim strName() As String
            strName = titl(i).ToString.Split(":"c)
            j = Val(strName(0))
            k = Val(strName(1))
            If strName(2) = "BY" Then
                fontRow = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(j).Cells(k).Style.font = fontRow
                myform.dg.Rows(j).Cells(k).Style.backcolor = Color.Yellow
            ElseIf strName(2) = "B" Then
                fontRow = New Font("Tahoma", 8, FontStyle.Bold)
                myform.dg.Rows(j).Cells(k).Style.font = fontRow
            ElseIf strName(2) = "Y" Then
                myform.dg.Rows(j).Cells(k).Style.backcolor = Color.Yellow
            ElseIf strName(2) = "I" Then
                fontRow = New Font("Tahoma", 8, FontStyle.Italic)
                myform.dg.Rows(j).Cells(k).Style.font = fontRow
            End If
        Next
        JK_CloseProgressbar()

        dt2.Dispose()
        dt.Dispose()
        cn2.Close()

    End Sub

    Function K_ReportDeprtment_List(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal dispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal ConstringMain As String = "", Optional ByVal FileMain As String = "", Optional ByVal MainFileP As String = "")
        On Error Resume Next
        Dim cn As New OleDb.OleDbConnection

        pmsConnectionString = constring
        pmsOpenConnection(cn)

        Dim param_coll As Collections.Specialized.ListDictionary = New Specialized.ListDictionary

        myform.dg.DataSource = Nothing
        myform.dg.Rows.Clear()
        myform.dg.Columns.Clear()
        myform.lblGSTR.text = ""
        DispStack = DispStack + 1
        dispRecord(DispStack, 0) = "Department List|PMS|" & 3
        dispRecord(DispStack, 1) = myform
        dispRecord(DispStack, 2) = constring
        dispRecord(DispStack, 3) = CStr(P_Dt1)
        dispRecord(DispStack, 4) = CStr(P_Dt2)
        dispRecord(DispStack, 5) = CStr(cddt1)
        dispRecord(DispStack, 6) = CStr(cddt2)
        Dim dt As Object


        ar_ReportDeprtmentList(myform, constring, P_Dt1, P_Dt2, cddt1, cddt2, dt, LoginOperator, "", "", 0)

        param_coll.Clear()
        param_coll.Add("1", DispStack)
        param_coll.Add("2", dispRecord)
        cn.Close()
        Return param_coll
    End Function

End Class
