Option Strict Off
Option Explicit On
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports ADODB
Partial Module Module2

    Public Sub asPrepairProductListInRecordset()
        ''select ItemDescription + Packing (new.pack1 X new.pack2) , Party Name as Company, TaxTypeName as Acd to Company
        Dim str_SQL As Object
        Dim RecProduct As Object
        Dim str_Pack As String
        ' Str puts a leading space before positive numbers, and the trims drop it: 12 and 500 give
        ' "12 X 500".
        str_Pack = "LTrim(RTrim(Str(a.Pack1))) +' X ' + LTrim(RTrim(Str(a.Pack2))) AS PACKING"
        str_SQL = "SELECT a.Pno1,a.pname,a.Pno," & str_Pack & ",b.pname as companyname,a.groupname,a.purchasetax as Ptax,a.saletax as Stax,a.noofcase FROM product as a left join party as b on a.company =b.pcode" & " order by a.pname"
        RecProduct.Open(str_SQL, G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly)
    End Sub

    Public Sub asPrepairTempInvoice(ByRef InvType As String, ByRef invno As String, ByRef BillSeries As String, ByRef invDate As String, Optional ByRef WhatToDo As String = "ADD")
        Dim RecTempBill As DAO.Recordset
        On Error Resume Next
        Dim strSql As String
        Dim MyNo As Object 
        MyNo = 0
        ' ByRef, so the trimmed values go back to the caller.
        invno = LTrim(RTrim(invno))
        BillSeries = LTrim(RTrim(BillSeries))
        Dim strNo As String
        Dim MyBillNo As Integer
        Dim MyInvDate As Date
        ' Strips the series prefix to get the numeric part: invno "AB125" with series "AB" gives
        ' "125", and Val gives 125.
        strNo = Replace(invno, BillSeries, "")
        MyBillNo = VB.Val(strNo)
        MyInvDate = invDate
        ' Clears reservations dated other than today; Access date literals need the MM/dd/yyyy
        ' order.
        strSql = "delete * from tempInvoice where invdate <>#" & VB6.Format(VB.Today, "MM/dd/yyyy") & "#"
        Db.Execute(strSql)

        If WhatToDo = "ADD" Then
            ' The loop ends when a row for this invno and type exists, whether it was inserted
            ' here or was already there, or when a step of the pass failed.
            Do
                Err.Clear()
                ' Quotes are doubled so a quote inside the number stays in the SQL literal.
                strSql = "select * from tempInvoice where invno='" & Replace(invno, "'", "''") & "' and itype='" & Replace(InvType, "'", "''") & "'"
                MyNo = 0
                RecTempBill = Db.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
                MyNo = RecTempBill.RecordCount
                If MyNo = 0 Then
                    RecTempBill.AddNew()
                    RecTempBill.Fields("itype").Value = InvType
                    RecTempBill.Fields("invno").Value = invno ''Format Bill No
                    RecTempBill.Fields("seriesname").Value = BillSeries
                    RecTempBill.Fields("csno").Value = MyBillNo ''Internal No Of A Party 
                    RecTempBill.Fields("invdate").Value = MyInvDate ''NA Field
                    RecTempBill.Update()
                End If
                RecTempBill.Close()
                strSql = "select * from tempInvoice where invno='" & Replace(invno, "'", "''") & "' and itype='" & Replace(InvType, "'", "''") & "'"
                RecTempBill = Db.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
                MyNo = 0
                MyNo = RecTempBill.RecordCount
                RecTempBill.Close()
            Loop Until MyNo > 0 Or Err.Number <> 0
        Else
            ' Any WhatToDo other than "ADD" releases the reservation.
            strSql = "DELETE * FROM tempInvoice WHERE INVNO='" & Replace(invno, "'", "''") & "' AND ITYPE='" & Replace(InvType, "'", "''") & "'"
            Db.Execute(strSql)
        End If
    End Sub

    Public Sub asPrepairInvMaxNoTable() ''uSE FOR CHECK LAST INVOICE NO 
        On Error Resume Next
        Dim SqlStr As String
        SqlStr = "Delete * from invmaxno where itype='SALE'"
        G_Con.Execute(SqlStr)
        ' Each series gets one row, with max csno and max invdate taken separately, so they may
        ' come from different bills.
        SqlStr = "insert into invmaxno select 'SALE' AS itype, seriesname as SeriesN,max(csno) as sno,max(invdate) as maxinvdate  from sale  group by seriesname"
        G_Con.Execute(SqlStr)
    End Sub

    Public Sub asDeleteDataFromTempTable()
        Dim strsql As String
        Dim tbname As Short
        Dim str As String = "temp,temp00VatDetail,temp01Sale,temp02Tout,temp03Purchase,temp04Tin,temp05Debit,temp06Credit,temp1,temp3,temp333,tempFormCreditAvailed,tempFormDutyBalance,tempFormExciseComputation,tempFormIV,tempFormPLA,tempFormRemovalRegister,tempFormRG23APart1,tempFormRG23APart2,tempFormRG23D,tempFormRG23D-Backup,tempgroup,tempmoney,tempPartyWiseVatCalculation,TempPtr,tempSixMonthBackCredit,tempSixMonthBackDebit,tempTaxVatCalculation,tempTaxVatCalculationInvoiceWise"
        Dim arr() As String = Split(str, ",")
        For tbname = LBound(arr) To UBound(arr)
            ' Brackets are needed because names like tempFormRG23D-Backup contain a hyphen.
            strsql = "delete * from [" & Trim(arr(tbname)) & "]"
            G_Con.Execute(strsql)
        Next
    End Sub
End Module
