Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports Microsoft.Office.Interop

Partial Module Sk_ModSelection
    ''' <summary>
    ''' Maintains the product selection cache in G_PRODUCTSTR and G_PRSDCOUNT. P_Type 0 rebuilds it,
    ''' 1 adds product P_Pno, 2 removes it and 3 refreshes its row. Any other P_Type does nothing.
    ''' </summary>
    Public Function Sk_RefreshProdSelRsdDAO(ByRef P_Db As Microsoft.Office.Interop.Access.Dao.Database, Optional ByRef P_Pno As Integer = 0, Optional ByRef P_Type As Integer = 0)
        ' A failing step is skipped and the next one still runs, so the cache or table can be left
        ' partly updated.
        On Error Resume Next
        Dim R_ProductStr As Object, R_ProdCount As Object, R_Recs As Object, R_VArr As Object, R_OneRow As Object, R_RowData As Object, R_Tb As Object, R_NFields As Object, R_Fno As Object, R_OneStr As Object, R_RowStr As Object
        Dim R_CompQryStr As Object, R_RsSetSel As Microsoft.Office.Interop.Access.Dao.Recordset, R_Rs As New ADODB.Recordset, R_Vb6temp
        If P_Type = 0 Then
            If G_PRODSELECTIONTABLE = True Then
                R_Rs.Open("Select * From ProdSelection", G_Con, ADODB.CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
                R_Recs = R_Rs.RecordCount
                If R_Recs > 0 Then
                    If R_Rs.Fields("ProductStr").Value <> "" Then
                        R_ProductStr = R_Rs.Fields("ProductStr").Value
                        R_ProdCount = R_Rs.Fields("ProdCount").Value
                    End If
                End If
                R_Rs.Close()
            End If
            R_Rs.Open("Select Count(Pno1) As Nprd From Product", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockUnspecified)
            If R_Rs.Fields("Nprd").Value <> "" Then
                G_PRSDCOUNT = CInt(R_Rs.Fields("Nprd").Value)
            Else
                G_PRSDCOUNT = 0
            End If
            R_Rs.Close()
            ' When the selection table is off or empty, R_Recs never gets a count, so this full
            ' rebuild runs.
            If R_Recs = 0 Then
                R_CompQryStr = "Select Count(ProdCompdetail.Compno) From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno Where ProdCompdetail.Pno = Product.Pno1"
                ' Columns are Pno1, name, Pno, PACKING, supplier, group, Ptax, Stax, Pack1, Pack2,
                ' rates, Mrp and COMPOSITION. P_Type 2 and 3 find rows by the first column, Pno1.
                ' PACKING trims the blank Str puts before a number, so packs of 10 and 15 give "10
                ' X 15".
                R_Rs.Open("SELECT product.Pno1,product.pname,product.Pno,Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.groupname,Product.Purchasetax As Ptax,Product.Saletax As Stax," & "Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & R_CompQryStr & ")<>null,(" & R_CompQryStr & "),0) As COMPOSITION FROM product LEFT JOIN party ON product.company = party.pcode Order By product.pname", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
                ' adClipString separates columns with tabs and rows with vbCr, and ends the last
                ' row with a vbCr too.
                G_PRODUCTSTR = R_Rs.GetString(ADODB.StringFormatEnum.adClipString)
                R_Rs.Close()
            ElseIf (R_Recs > 0 And Val(R_ProdCount) <> Val(CStr(G_PRSDCOUNT))) Or (R_Recs > 0 And LTrim(RTrim(R_ProductStr)) = "") Then
                R_CompQryStr = "Select Count(ProdCompdetail.Compno) From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno Where ProdCompdetail.Pno = Product.Pno1"
                R_Rs.Open("SELECT product.Pno1,product.pname,product.Pno,Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.groupname,Product.Purchasetax As Ptax,Product.Saletax As Stax," & "Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & R_CompQryStr & ")<>null,(" & R_CompQryStr & "),0) As COMPOSITION FROM product LEFT JOIN party ON product.company = party.pcode Order By product.pname", G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
                G_PRODUCTSTR = R_Rs.GetString(ADODB.StringFormatEnum.adClipString)
                R_Rs.Close()
            End If
            If G_PRODSELECTIONTABLE = True Then
                R_Rs.Open("Select * From ProdSelection", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
                R_Rs.Fields("ProdCount").Value = G_PRSDCOUNT
                R_Rs.Fields("ProductStr").Value = G_PRODUCTSTR
                R_Rs.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                R_Rs.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                R_Rs.Close()
            End If
            Exit Function
        ElseIf P_Type = 1 Then '--- loadproddets in grid
            R_CompQryStr = "Select Count(ProdCompdetail.Compno) From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno Where ProdCompdetail.Pno = Product.Pno1"
            ' Val turns P_Pno into a plain number inside the SQL text.
            R_RsSetSel = P_Db.OpenRecordset("SELECT product.Pno1,product.pname,product.Pno,Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.groupname,Product.Purchasetax As Ptax,Product.Saletax As Stax," & "Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & R_CompQryStr & ")<>null,(" & R_CompQryStr & "),0) As COMPOSITION FROM product LEFT JOIN party ON product.company = party.pcode" & " " & "Where Product.Pno1 = (" & Val(P_Pno) & ")")
            R_Recs = R_RsSetSel.RecordCount
            If R_Recs > 0 Then
                For R_Fno = 0 To R_RsSetSel.Fields.Count - 1
                    ' An empty value still adds an empty column, so the tab positions stay the
                    ' same as in the rebuilt rows.
                    If R_RsSetSel.Fields(R_Fno).Value <> "" Then
                        R_OneStr = R_RsSetSel.Fields(R_Fno).Value
                    Else
                        R_OneStr = ""
                    End If
                    If R_RowStr = "" Then
                        R_RowStr = R_OneStr
                    Else
                        R_RowStr = R_RowStr & vbTab & R_OneStr
                    End If
                Next
            End If
            R_RsSetSel.Close()
            ' The count goes up only when the product row was actually read.
            If R_RowStr <> "" Then
                ' The new row goes at the front, ahead of the name order, and the trailing vbCr is
                ' kept.
                G_PRODUCTSTR = R_RowStr & vbCr & G_PRODUCTSTR
                G_PRSDCOUNT = G_PRSDCOUNT + 1
            End If
            If G_PRODSELECTIONTABLE = True Then
                R_Rs.Open("Select * From ProdSelection", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
                R_Recs = R_Rs.RecordCount
                If R_Recs > 0 Then
                    R_Rs.Fields("ProdCount").Value = G_PRSDCOUNT
                    R_Rs.Fields("ProductStr").Value = G_PRODUCTSTR
                    R_Rs.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                    R_Rs.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                End If
                R_Rs.Close()
            End If
            Exit Function
        ElseIf P_Type = 2 Then '--- fnproddets in grid when performing Delete
            R_RowStr = ""
            R_VArr = Split(G_PRODUCTSTR, vbCr)
            For R_Fno = LBound(R_VArr) To UBound(R_VArr)
                R_RowData = R_VArr(R_Fno)
                R_OneRow = Split(R_RowData, vbTab)
                ' Rows are matched on Pno1, the first column.
                If Val(R_OneRow(0)) = Val(P_Pno) Then
                    R_Tb = UBound(R_VArr)
                    ' Because of the trailing vbCr, the last array element is empty and R_Tb - 1
                    ' is the last real row. That row is moved into the gap and its old place is
                    ' blanked.
                    R_VArr(R_Fno) = R_VArr(R_Tb - 1)
                    R_VArr(R_Tb - 1) = ""
                    Exit For
                End If
            Next R_Fno
            G_PRODUCTSTR = Join(R_VArr, vbCr)
            ' Joining now gives one extra vbCr at the end. Example: "A", "B", "C" each followed by
            ' vbCr, with A deleted, joins to "C", vbCr, "B", vbCr, vbCr. Dropping the last
            ' character leaves "C", vbCr, "B", vbCr.
            R_NFields = VB.Len(Trim(G_PRODUCTSTR))
            G_PRODUCTSTR = Left(G_PRODUCTSTR, R_NFields - 1)
            G_PRSDCOUNT = G_PRSDCOUNT - 1
            If G_PRODSELECTIONTABLE = True Then
                R_Rs.Open("Select * From ProdSelection", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
                R_Recs = R_Rs.RecordCount
                If R_Recs > 0 Then
                    R_Rs.Fields("ProdCount").Value = G_PRSDCOUNT
                    R_Rs.Fields("ProductStr").Value = G_PRODUCTSTR
                    R_Rs.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                    R_Rs.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                End If
                R_Rs.Close()
            End If
            Exit Function
        ElseIf P_Type = 3 Then '--- fnproddets in grid when record is opened by scroll buttons
            R_CompQryStr = "Select Count(ProdCompdetail.Compno) From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno Where ProdCompdetail.Pno = Product.Pno1"
            R_RsSetSel = P_Db.OpenRecordset("SELECT product.Pno1,product.pname,product.Pno,Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.groupname,Product.Purchasetax As Ptax,Product.Saletax As Stax," & "Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & R_CompQryStr & ")<>null,(" & R_CompQryStr & "),0) As COMPOSITION FROM product LEFT JOIN party ON product.company = party.pcode" & " " & "Where Product.Pno1 = (" & Val(P_Pno) & ") Order By product.pname")
            R_Recs = R_RsSetSel.RecordCount
            If R_Recs > 0 Then
                For R_Fno = 0 To R_RsSetSel.Fields.Count - 1
                    If R_RsSetSel.Fields(R_Fno).Value <> "" Then
                        R_OneStr = R_RsSetSel.Fields(R_Fno).Value
                    Else
                        R_OneStr = ""
                    End If
                    If R_RowStr = "" Then
                        R_RowStr = R_OneStr
                    Else
                        R_RowStr = R_RowStr & vbTab & R_OneStr
                    End If
                Next
            End If
            R_RsSetSel.Close()
            ' The product count stays the same because the row is replaced where it stands.
            R_VArr = Split(G_PRODUCTSTR, vbCr)
            For R_Fno = LBound(R_VArr) To UBound(R_VArr)
                R_RowData = R_VArr(R_Fno)
                R_OneRow = Split(R_RowData, vbTab)
                If Val(R_OneRow(0)) = Val(P_Pno) Then
                    R_VArr(R_Fno) = R_RowStr
                    Exit For
                End If
            Next R_Fno
            G_PRODUCTSTR = Join(R_VArr, vbCr)
            If G_PRODSELECTIONTABLE = True Then
                R_Rs.Open("Select * From ProdSelection", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
                R_Recs = R_Rs.RecordCount
                If R_Recs > 0 Then
                    R_Rs.Fields("ProdCount").Value = G_PRSDCOUNT
                    R_Rs.Fields("ProductStr").Value = G_PRODUCTSTR
                    R_Rs.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                    R_Rs.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                End If
                R_Rs.Close()
            End If
        End If
    End Function

End Module
