Partial Module Module2

    ''' <summary>
    ''' Stores the given ADO connection and DAO database in module-wide globals, derives the data
    ''' file stem and folder, then opens each business table as a DAO recordset. Only G_conx is
    ''' checked for Nothing; dbx is used as passed.
    ''' </summary>
    Public Sub LoadMain(ByVal G_conx As ADODB.Connection, ByVal dbx As Microsoft.Office.Interop.Access.Dao.Database)
        ' Any error from here on moves on to the next statement. A table that fails to open leaves
        ' its recordset variable with whatever value it had before, and the sub still completes.
        On Error Resume Next
        ' With no connection nothing is assigned, so every global keeps its previous value and no
        ' recordset is opened.
        If IsNothing(G_conx) Then
            MsgBox("Connection Not Work.", MsgBoxStyle.Information)
            Return
        Else
            ' ADOStrcnn and vatConStr both receive the same connection string.
            ADOStrcnn = G_conx.ConnectionString
            vatConStr = G_conx.ConnectionString
            G_Con = G_conx
            Db = dbx

            ' file is the property text up to its last ".", so "C:\Data\Acc.mdb" gives
            ' "C:\Data\Acc". With no "." in the text, Substring throws, the assignment is skipped,
            ' and file keeps its old value.
            file = G_Con.Properties.Item(7).Value.ToString.Substring(0, G_Con.Properties.Item(7).Value.ToString.LastIndexOf("."))
            ' WArea is the text up to its last "\", so "C:\Data\Acc.mdb" gives "C:\Data". The same
            ' no-match rule applies when there is no backslash.
            WArea = G_Con.Properties.Item(7).Value.ToString.Substring(0, G_Con.Properties.Item(7).Value.ToString.LastIndexOf("\"))
            ' WAreaAppPath starts out equal to WArea.
            WAreaAppPath = WArea
        End If
        ' dbOpenTable gives table-type recordsets, which DAO supports only on tables stored in
        ' this database, not on linked tables. If Db is Nothing, every open below fails silently.
        Mytable1000 = Db.OpenRecordset("Company", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable20 = Db.OpenRecordset("groupaccount", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)

        Mytable5 = Db.OpenRecordset("sale", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable6 = Db.OpenRecordset("saledetail", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable2 = Db.OpenRecordset("stock", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable3 = Db.OpenRecordset("party", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable8 = Db.OpenRecordset("product", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)

        Mytable328 = Db.OpenRecordset("parameter", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable900 = Db.OpenRecordset("distributionparameter", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)

        mytable9 = Db.OpenRecordset("money", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable10 = Db.OpenRecordset("moneydetail", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)

        Mytable11 = Db.OpenRecordset("voucher", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)

        Mytable13 = Db.OpenRecordset("voucherdetail", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable6005 = Db.OpenRecordset("godown", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)


        Mytable327 = Db.OpenRecordset("message", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable329 = Db.OpenRecordset("salesreturndetail", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable341 = Db.OpenRecordset("BillSeries", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable70 = Db.OpenRecordset("taxplan", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable330 = Db.OpenRecordset("toutreturndetail", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable1101 = Db.OpenRecordset("transferout", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable1102 = Db.OpenRecordset("transferoutdetail", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable301 = Db.OpenRecordset("pack", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable302 = Db.OpenRecordset("packdetail", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable321 = Db.OpenRecordset("adjustvalue", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)

        ' money and moneydetail are opened again here, and these recordsets replace the ones
        ' assigned above.
        mytable9 = Db.OpenRecordset("money", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable10 = Db.OpenRecordset("moneydetail", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable319 = Db.OpenRecordset("prodstockopening", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable323 = Db.OpenRecordset("openingbalance", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable18 = Db.OpenRecordset("credit", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable1201 = Db.OpenRecordset("transferin", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable1300 = Db.OpenRecordset("debit", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable = Db.OpenRecordset("purchase", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable52 = Db.OpenRecordset("district", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        mytable888 = Db.OpenRecordset("journal", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable901 = Db.OpenRecordset("distributionpara", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable100 = Db.OpenRecordset("config", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable31 = Db.OpenRecordset("asm", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable32 = Db.OpenRecordset("msr", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)

        Mytable1500 = Db.OpenRecordset("lettermaster", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable1600 = Db.OpenRecordset("letter", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        Mytable335 = Db.OpenRecordset("voucherheadadj", Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenTable)
        ' This is reached even when some tables failed to open, because errors are not reported.
        PMSFullScreen = True
    End Sub
End Module
