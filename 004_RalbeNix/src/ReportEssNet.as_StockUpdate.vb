Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports ADODB
Imports System.Math
Imports System.Data.OleDb
Imports System.Drawing.Printing
Partial Public Class ReportEssNet


    Function as_StockUpdate(ByVal constring As String, Optional ByVal ProductCode As String = "", Optional ByVal BatchNo As String = "") As Long
        On Error Resume Next
        Dim o_ErrorLog As New clsPmsErrorLog
        Dim Co_conn As New ADODB.Connection
        Co_conn.Open(constring)
        Dim ln_CalcCount As Long, ls_query As String, ls_query1 As String
        Dim ls_ProductCode As String, ls_BatchNo As String, ls_FilterString As String
        Dim lrset1 As ADODB.Recordset
        Dim lrset As New ADODB.Recordset
        Dim lrset2 As New ADODB.Recordset


        If ProductCode = "" Then
            ls_ProductCode = "Select pno1 from stock"
        Else
            ls_ProductCode = ProductCode
        End If

        If BatchNo = "" Then
            ls_BatchNo = "Select batchno from stock"
        Else
            ls_BatchNo = BatchNo
        End If
        ln_CalcCount = 0
        ls_query = "select last(kk.invno) AS invno, last(kk.invdate) AS invdate,last(kk.ProductNo) AS ProductNo, last(kk.batchno) AS BatchNo, " & _
                   " last(kk.qty) AS Qty, last(kk.Free) AS Free, last(kk.rate) AS rate, last(kk.discount) AS discount  from ( " & _
                  "SELECT     'PUR' AS TYPE1,last(purchase.sno) AS invno, last(purchase.sdate) AS invdate, last(pd.pno1) AS ProductNo, last(pd.batchno) AS BatchNo, " & _
                   " last(pd.qtybilled) AS Qty, last(pd.qtyFree) AS Free, last(pd.purchaserate) AS rate, last(pd.discountamount) AS discount" & _
                   " from purchase inner join purchasedetail as pd on purchase.sno=pd.sno " & _
                   "WHERE PD.pno1 in (" & ls_ProductCode & ") and pd.batchno in (" & ls_BatchNo & ") group by pd.pno1,pd.batchno" & _
                   " Union  SELECT     'TIN' AS TYPE1,last(T.sno) AS invno, last(T.sdate) AS invdate, last(pd.pno1) AS ProductNo, last(pd.batchno) AS BatchNo, " & _
                  " last(pd.qtybilled) AS Qty, last(pd.qtyFree) AS Free, last(pd.purchaserate) AS rate, last(pd.discountamount) AS discount" & _
                   " from transferin as t inner join TRANSFERINDETAIL as pd on t.sno=pd.sno WHERE PD.pno1 in (" & ls_ProductCode & ") and pd.batchno in (" & ls_BatchNo & ") group by pd.pno1,pd.batchno) kk " & _
                   " group by kk.invno,kk.invdate,kk.productno,kk.batchno"
        lrset1 = Nothing
        lrset1 = New ADODB.Recordset
        lrset1.Open(ls_query, Co_conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        lrset2 = Nothing
        lrset2 = New ADODB.Recordset
        lrset2.Open("Select * FROM stock where pno1 in (" & ls_ProductCode & ") and batchno in (" & ls_BatchNo & ")", Co_conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        While lrset2.State = 1 AndAlso Not lrset2.EOF
            ln_CalcCount = ln_CalcCount + 1
            ls_FilterString = " ProductNo=" & lrset2.Fields("pno1").Value & " and batchno='" & lrset2.Fields("batchno").Value & "'"
            lrset1.Filter = ls_FilterString
            lrset = lrset1
            If lrset.RecordCount > 0 Then
                Dim Lo_Rate As Double = 0.0
                Lo_Rate = lrset.Fields("qty").Value * lrset.Fields("rate").Value
                Lo_Rate = Lo_Rate - lrset.Fields("discount").Value
                Lo_Rate = Lo_Rate / (lrset.Fields("qty").Value + lrset.Fields("free").Value)
                lrset2.Fields("instrate").Value = Format(Lo_Rate, "#######0.00")
            Else
                ls_query1 = "Select ((quantity*purchaserate)-discount)/(quantity+quantityfree) as kk from prodstockopening where pno1=" & lrset2.Fields("pno1").Value & " and batchno='" & lrset2.Fields("batchno").Value & "'"
                Dim Lo_rs As New ADODB.Recordset
                Lo_rs = Nothing
                Lo_rs = New ADODB.Recordset
                Lo_rs.Open(ls_query1, Co_conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If (Lo_rs.RecordCount > 0) Then
                    If (IsDBNull(Lo_rs.Fields("kk").Value)) = True Then
                        lrset2.Fields("instrate").Value = Format(lrset2.Fields("purchaserate").Value, "#######0.00")
                    Else
                        If Lo_rs.Fields("kk").Value = 0 Then
                            lrset2.Fields("instrate").Value = Format(lrset2.Fields("purchaserate").Value, "#######0.00")
                        Else
                            lrset2.Fields("instrate").Value = Format(Lo_rs.Fields("kk").Value, "#######0.00")
                        End If

                    End If
                Else
                    lrset2.Fields("instrate").Value = Format(lrset2.Fields("purchaserate").Value, "#######0.00")
                End If
                If Not (IsNothing(Lo_rs)) Then
                    If (Lo_rs.State = 1) Then
                        Lo_rs.Close()
                        Lo_rs = Nothing
                    End If
                End If
            End If
            lrset2.UpdateBatch()
            lrset2.UpdateBatch()
            lrset2.MoveNext()
        End While
        If Not (IsNothing(lrset2)) Then
            If (lrset2.State = 1) Then
                lrset2.Close()
            End If
            lrset2 = Nothing
        End If
        If Not (IsNothing(lrset1)) Then
            If (lrset1.State = 1) Then
                lrset1.Close()
            End If
            lrset1 = Nothing
        End If

        as_StockUpdate = ln_CalcCount
        Co_conn.Close()
        lrset2 = Nothing
        lrset1 = Nothing
        GC.Collect()
    End Function

    Public Function ReturnSupplierNameForBatch(ByRef Prodpno As Integer, ByRef bchname As String, ByRef PurName As String, _
                         ByRef SInv As String, ByRef SInvDat As String, ByRef TinNo As String, ByRef Constring As String, ByRef WArea As String)
        On Error Resume Next
        Dim Errlog As New clsPmsErrorLog
        Dim CoConn As New ADODB.Connection
        CoConn.Open(Constring)
        Dim Lds As String
        Dim Lcom As String
        Dim lds1 As String
        Dim rat As New ADODB.Recordset
        Dim rss As New ADODB.Recordset
        Dim lrs As New ADODB.Recordset

        Dim lrs1 As New ADODB.Recordset
        Dim Rsparam As New ADODB.Recordset
        Rsparam = Nothing
        Rsparam = New ADODB.Recordset
        Rsparam.Open("select * from parameter", CoConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        rss = Nothing
        rss = New ADODB.Recordset
        rss.Open("select purchase.type,purchase.pcode,purchase.sno,purchase.sdate,purchase.invdate,purchase.invno from  purchase " & _
                        " where sno in (select purchasedetail.sno from  purchasedetail where pno1 = " & LTrim(Str(Prodpno)) & " and batchno='" & Replace(bchname, "'", "''") & "')" & _
                        " union select transferin.type,transferin.pcode,transferin.sno,transferin.sdate,transferin.invdate,transferin.invno from  transferin " & _
                        " where sno in (select transferindetail.sno from  transferindetail where pno1 = " & LTrim(Str(Prodpno)) & " and batchno='" & Replace(bchname, "'", "''") & "')" & _
                         " order by sdate desc ", CoConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If (rss.RecordCount > 0) Then
            rss.MoveFirst()
            lrs1.Open("select pname,bstno from party where pcode=" & rss.Fields("pcode").Value, CoConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If lrs1.RecordCount > 0 Then
                PurName = lrs1.Fields("pname").Value.ToString
                TinNo = lrs1.Fields("bstno").Value.ToString
            End If
            If rss.Fields("type").Value = "PUR" Then
                SInv = "PUR" & "-" & rss!sno & "/" & LTrim(RTrim(rss.Fields("invno").Value))
            Else
                SInv = Rsparam.Fields("tinreportword").Value & "-" & rss!sno & "/" & LTrim(RTrim(rss.Fields("invno").Value))
            End If

            SInvDat = Format(rss!sdate, "dd/MM/yy") & " : " & Format(rss.Fields("invdate").Value, "dd/MM/yy")
        Else
            rat = Nothing
            rat = New ADODB.Recordset
            rat.Open("select * from companylist ORDER BY companyno desc", CoConn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rat.RecordCount > 0 Then
                rat.MoveFirst()
            End If
            While rat.State = 1 AndAlso Not rat.EOF
                Lcom = rat.Fields("datafile").Value.ToString
                lds1 = WArea & Lcom

                Dim mpassw As String = CoConn.Properties("Jet OLEDB:Database Password").Value
                Lds = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=admin;Data Source=" & lds1 & ".mdb;Persist Security Info=False;Jet OLEDB:Database Password=" & mpassw
                Dim coconn1 As New ADODB.Connection
                coconn1.Open(Lds)
                Dim strr As String = "select purchase.type,purchase.pcode,purchase.sno,purchase.sdate,purchase.invdate,purchase.invno from purchase " & _
                        " where sno in (select purchasedetail.sno from purchasedetail where pno1 = " & LTrim(Str(Prodpno)) & " and batchno='" & Replace(bchname, "'", "''") & "')" & _
                        " union select transferin.type,transferin.pcode,transferin.sno,transferin.sdate,transferin.invdate,transferin.invno from transferin " & _
                        " where sno in (select transferindetail.sno from transferindetail where pno1 = " & LTrim(Str(Prodpno)) & " and batchno='" & Replace(bchname, "'", "''") & "')" & _
                         " order by sdate desc "
                rss = Nothing
                rss = New ADODB.Recordset
                rss.Open(strr, coconn1, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If (rss.RecordCount > 0) Then

                    lrs = Nothing
                    lrs = New ADODB.Recordset
                    lrs.Open("select pname,bstno from party where pcode=" & rss.Fields("pcode").Value, coconn1, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If lrs.RecordCount > 0 Then
                        PurName = lrs.Fields("pname").Value.ToString
                        TinNo = lrs.Fields("bstno").Value.ToString
                    End If
                    If rss.Fields("type").Value = "PUR" Then
                        SInv = "PUR" & "-" & rss!sno & "/" & LTrim(RTrim(rss.Fields("invno").Value))
                    Else
                        SInv = Rsparam.Fields("tinreportword").Value & "-" & rss!sno & "/" & LTrim(RTrim(rss.Fields("invno").Value))
                    End If
                    SInvDat = Format(rss!sdate, "dd/MM/yy") & " : " & Format(rss.Fields("invdate").Value, "dd/MM/yy")
                    lrs.Close()
                    rss.Close()
                    coconn1.Close()
                    Exit While
                End If
                If Not (IsNothing(lrs)) Then
                    If (lrs.State = 1) Then
                        lrs.Close()
                    End If
                    lrs = Nothing
                End If
                If (rss.State = 1) Then
                    rss.Close()
                End If
                If (coconn1.State = 1) Then
                    coconn1.Close()
                End If
                rat.MoveNext()
            End While

            If Not (IsNothing(rat)) Then
                If (rat.State = 1) Then
                    rat.Close()
                End If
                rat = Nothing
            End If
        End If

        If Not (IsNothing(lrs1)) Then
            If (lrs1.State = 1) Then
                lrs1.Close()
            End If
            lrs1 = Nothing
        End If


        If Not (IsNothing(rss)) Then
            If (rss.State = 1) Then
                rss.Close()
            End If
            rss = Nothing
        End If
        If Not (IsNothing(Rsparam)) Then
            If (Rsparam.State = 1) Then
                Rsparam.Close()
            End If
            Rsparam = Nothing
        End If

        CoConn.Close()
        rat = Nothing
        rss = Nothing
        lrs = Nothing
        lrs1 = Nothing
        Rsparam = Nothing
        GC.Collect()
    End Function
    Public Function ProductWiseSalePackReport_Main_Fast(ByVal myform As Object, ByVal constring As String, _
                   ByVal UseReportDateUniv As Boolean, _
                   ByVal cddt1 As Date, ByVal cddt2 As Date, _
                   ByVal DispStack As Object, ByVal DispRecord(,) As Object, _
                   ByVal LoginOperator As String, _
                   Optional ByVal RptMenuPath As String = "", _
                   Optional ByVal RptLegend As String = "", _
                   Optional ByVal letterformat As Integer = 0)
        Return ProductWiseSalePackReport_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)
    End Function


End Class
