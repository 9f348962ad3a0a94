Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Data.OleDb


Partial Public Class ReportEssNet
    Public Sub MR_PartyTargetAchievement(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_RTYPE As Integer, ByVal P_CGType As Integer, ByVal P_RtPref As Object, ByVal P_RT As String, ByVal allprd As Boolean, ByVal P_Pmnth As String, ByVal P_GMonth() As Object, ByVal coMMperamt As Object, ByVal P_Type As Object, ByVal P_SCOM As String, ByVal P_TParty As Object, ByVal P_Tds As Object, ByVal P_INVNO As Object, ByVal com_cal As Object, ByVal M_PARA As Integer, ByVal P_group As String, ByVal shwrfby As Boolean, ByVal M_Con() As ADODB.Connection, ByVal M_ConCdt1() As Date, ByVal M_ConCdt2() As Date, ByVal myr As Boolean, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0)
        Dim TargetPnoQry, TargetGroupQry, RowCount As Object
        Dim P_SLNO As Integer
        Dim colFgr, colFsp, colFpd, colFpr As String
        On Error Resume Next
        Dim P_company, strQuery, Strf, PnoList, SubList, f_Sub1_Value, f_Sub1, f_Sub2, TargetPnoList, f_Group, f_Sub2_Value, f_Group_Value, f_Group2, CurCmpStr, PrevCmpStr, SaleSubQry, TransferSubQry, IsAdded, TargetPnoSumQry, TargetGroupSumQry As Object
        Dim strSaleQry, strSaleInvQry, strSaleMonthQry, strSalePartyQry, strTrfQry, strTrfInvQry, strTrfMonthQry, strTrfPartyQry, strAllInvQry, strAllMonthQry, strAllPartyQry, strSaleRestQry, strTrfRestQry As Object
        Dim P_noofyear, outLooke2, P_currecord, PrevRecord, CurParty, PrevParty As Object

        Dim cn_Err As New clsPmsErrorLog
        Dim cn As New ADODB.Connection

        cn.Open(constring)

        Dim usercode As Integer = 0
        Dim nuserbsrt As Integer = 0
        Dim crystalvwrid As Integer = 0
        Dim Peramnt, prate, pqty, pdisc As Double
        Dim strsql2 As String
        Dim price As Double = 0
        Dim PrntAmnt As Double = 0
        Dim PrintDisc As Double = 0
        Dim PrintNatAmnt As Double = 0
        Dim OvrAmnt As Double = 0

        Peramnt = 0
        prate = 0
        pqty = 0
        pdisc = 0

        Dim SaleReportQry, TransferReportQry, BothReportQry, ReportQry, Drpt As String
        Dim TotTarget, TotSold, TotShortage, TotSurplus As Double
        Dim tlstrDate, alltlstr As String
        Dim flgGrand As Boolean = False
        Dim flgTotal As Boolean = False
        Dim flgGrand2 As Boolean = False
        Dim flgTotal2 As Boolean = False
        Dim flgTotal3 As Boolean = False
        Dim flgTotal4 As Boolean = False
        Dim DisPtSTable As Boolean = False
        Dim useNoOfDatetTable As Boolean = False
        Dim rsPara As New ADODB.Recordset
        Dim rsTarget1 As New ADODB.Recordset
        Dim rsTemp1 As New ADODB.Recordset
        Dim rsSubSale As New ADODB.Recordset
        Dim rsTarget As New ADODB.Recordset
        Dim rsTemp2 As New ADODB.Recordset
        Dim rsTemp3 As New ADODB.Recordset

        Dim ogbConVet As OleDb.OleDbConnection
        Dim dtLedgerShow As DataTable = New DataTable
        Dim daLedgerShow As OleDb.OleDbDataAdapter
        Dim dsLedgerShow As DataSet = New DataSet
        Dim cbLedgerShow As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder

        ogbConVet = New OleDb.OleDbConnection
        ogbConVet.ConnectionString = cn.ConnectionString
        ogbConVet.Open()

        JK_Modprogress.JK_ShowProgressbar("Party Target Achievement Report ", "Preparing...", myform, 0, 0, "")

        P_company = ""

        P_company = "party_2.pname"

        strsql2 = "Delete * from temp1"
        Dim drSqlString As OleDb.OleDbDataReader
        Dim drNewRow As DataRow
        Dim cmdSql As OleDb.OleDbCommand
        cn.Execute(strsql2)

        strQuery = "Select msrno from target"

        rsTarget = Nothing
        rsTarget = New ADODB.Recordset
        rsTarget.Open(strQuery, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
        If rsTarget.State = 1 Then
            If Not rsTarget.EOF Then
                If rsTarget.RecordCount > 0 Then
                    If Val(rsTarget.Fields("msrno").Value.ToString) > 0 Then
                        useNoOfDatetTable = True
                    End If
                End If
            End If
        End If

        If useNoOfDatetTable Then
            dsLedgerShow.Tables.Clear()
            dsLedgerShow = New DataSet

            daLedgerShow = New OleDb.OleDbDataAdapter
            daLedgerShow.SelectCommand = New OleDb.OleDbCommand("select * from temp1", ogbConVet)
            cbLedgerShow = New OleDb.OleDbCommandBuilder(daLedgerShow)
            daLedgerShow.Fill(dsLedgerShow, "tNew")
            Strf = ""
            If P_RT = "PARTY COMMISSION" Then
                Strf = " and Target.msrno in (" & P_SCOM & ") and Target.partytype=2" & _
                        " Order by CParty.Pname,Target.Targetmonth,iif(Targetdetail.Pno=0 and " & _
                        "(Targetdetail.Groupname is null or Targetdetail.Groupname=''),5, " & _
                        " iif(Targetdetail.Pno>0 and (Targetdetail.Groupname is null or Targetdetail.Groupname=''),1, " & _
                        " iif(Targetdetail.Pno=0 and (Targetdetail.Groupname <> null and Targetdetail.Groupname<>''),2,5))) "
            End If
            strsql2 = "Select distinct iif(Targetdetail.Pno=0 and (Targetdetail.Groupname is null or Targetdetail.Groupname=''),5,  iif(Targetdetail.Pno>0 and (Targetdetail.Groupname is null or Targetdetail.Groupname=''),1,  iif(Targetdetail.Pno=0 and (Targetdetail.Groupname <> null and Targetdetail.Groupname<>''),2,5))) as dtype," & _
                                    "  (CParty.Pname & Target.Targetmonth) as cmpstr,CParty.pcode as CPcode,CParty.Pname as CPname, " & _
                                    " Targetdetail.Pno as pno1,Targetdetail.Groupname,Target.Targetmonth " & _
                                    " from (Target left join Targetdetail on Target.Targetno=Targetdetail.Targetno)left join party as CParty on Target.msrno=CParty.pcode" & _
                                    " Where Format(Target.targetmonth,'MMM yy') In (" & P_Pmnth & ") " & Strf
            rsTarget1 = Nothing
            rsTarget1 = New ADODB.Recordset
            rsTarget1.Open(strsql2, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If JK_Modprogress.JK_ReSetProgressbar("Party Target Achievement Report ", "Preparing...", 0, 0, "", -1) Then
                ogbConVet.Close()
                cn.Close()
                Exit Sub
            End If
            PnoList = ""
            SubList = ""
            f_Sub1_Value = ""
            f_Sub1 = ""
            f_Sub2 = ""
            TargetPnoList = ""
            f_Group = ""
            f_Sub2_Value = ""
            f_Group_Value = ""
            f_Group2 = ""
            CurCmpStr = ""
            PrevCmpStr = ""
            If Not rsTarget1.EOF Then
                Do Until rsTarget1.EOF
                    CurCmpStr = rsTarget1.Fields("cmpstr").Value.ToString
                    If CurCmpStr <> PrevCmpStr Then
                        PnoList = ""
                        SubList = ""
                        f_Sub1_Value = ""
                        f_Sub1 = ""
                        f_Sub2 = ""
                        TargetPnoList = ""
                        f_Group = ""
                        f_Sub2_Value = ""
                        f_Group_Value = ""
                        f_Group2 = ""
                    End If
                    PrevCmpStr = rsTarget1.Fields("cmpstr").Value.ToString
                    Strf = ""
                    If P_RT = "PARTY COMMISSION" Then
                        Strf = " and Party.Pname in ('" & Replace(rsTarget1.Fields("CPname").Value.ToString, "'", "''") & "') "
                    End If

                    If JK_Modprogress.JK_ReSetProgressbar("Party Target Achievement Report ", "Preparing...", 0, 0, "", -1) Then
                        ogbConVet.Close()
                        cn.Close()
                        Exit Sub
                    End If

                    tlstrDate = ""
                    alltlstr = ""

                    tlstrDate = "'" & Format(rsTarget1.Fields("Targetmonth").Value, "MMM yy") & "'"

                    flgGrand = False
                    flgTotal = False
                    flgGrand2 = False
                    flgTotal2 = False
                    flgTotal3 = False
                    flgTotal4 = False
                    If Val(rsTarget1.Fields("Pno1").Value.ToString) > 0 Then
                        If P_RT = "PARTY COMMISSION" Then
                            strQuery = "Select Party2.Pcode as SPcode,Party2.Pname as salesPerson,Product.pno1 as Prodnum,Product.pname as Prduct,Party1.pname as Company,Product.Groupname,Sum(saledetail.quantity) As Qty,Sum(saledetail.quantity * Saledetail.rate - Saledetail.discount) AS AMT" &
                                        " From (((((Sale left join Saledetail on Sale.invno=Saledetail.invno)left join Product on Saledetail.pno1=product.pno1)left join Party on Sale.pcode=Party.pcode) " _
                                        & " left join Party as Party1 on Product.company=Party1.pcode)left join party as party2 on sale.Pcode=party2.pcode)left join LevelProducts on Product.pno1=LevelProducts.pno1" _
                                        & " Where Format(Sale.invdate,'MMM yy') In(" & tlstrDate & ") " _
                                        & IIf(Val(rsTarget1.Fields("Pno1").Value.ToString) > 0, " and Product.Pno1 in (" & rsTarget1.Fields("pno1").Value.ToString & ") ", "") _
                                        & IIf(PnoList <> "", " and Product.pno1 not in (" & PnoList & ") ", "") _
                                        & Strf & " group by Product.pno1 ,Product.pname ,Party1.pname ,Product.Groupname,Party2.Pcode,Party2.Pname Order by Product.pname"
                            flgTotal = True
                            If P_RTYPE = 2 Then
                                strQuery = "Select Party2.Pcode as SPcode,Party2.Pname as salesPerson,Product.pno1 as Prodnum,Product.pname as Prduct,Party1.pname as Company,Product.Groupname,Sum(Transferoutdetail.quantity) As Qty,Sum(Transferoutdetail.quantity * Transferoutdetail.rate - Transferoutdetail.discount) AS AMT" &
                                            " From (((((Transferout left join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)left join Product on Transferoutdetail.pno1=product.pno1)left join Party on Transferout.pcode=Party.pcode) " _
                                         & " left join Party as Party1 on Product.company=Party1.pcode)left join party as party2 on Transferout.Pcode=party2.pcode)left join LevelProducts on Product.pno1=LevelProducts.pno1" _
                                            & " Where Format(Transferout.invdate,'MMM yy') In(" & tlstrDate & ") " _
                                            & IIf(Val(rsTarget1.Fields("Pno1").Value.ToString) > 0, " and Product.Pno1 in (" & rsTarget1.Fields("pno1").Value.ToString & ") ", "") _
                                            & IIf(PnoList <> "", " and Product.pno1 not in (" & PnoList & ") ", "") _
                                            & Strf & " group by Product.pno1 ,Product.pname ,Party1.pname ,Product.Groupname,Party2.Pcode,Party2.Pname Order by Product.pname"
                                flgTotal = True
                            ElseIf P_RTYPE = 3 Then
                                SaleSubQry = "Select Party2.Pcode as SPcode,Party2.Pname as salesPerson,Product.pno1 as Prodnum,Product.pname as Prduct,Party1.pname as Company,Product.Groupname,Sum(saledetail.quantity) As Qty2,Sum(saledetail.quantity * Saledetail.rate - Saledetail.discount) AS AMT2" &
                                             " From (((((Sale left join Saledetail on Sale.invno=Saledetail.invno)left join Product on Saledetail.pno1=product.pno1)left join Party on Sale.pcode=Party.pcode) " _
                                           & " left join Party as Party1 on Product.company=Party1.pcode)left join party as party2 on sale.Pcode=party2.pcode)left join LevelProducts on Product.pno1=LevelProducts.pno1" _
                                             & " Where Format(Sale.invdate,'MMM yy') In(" & tlstrDate & ") " _
                                             & IIf(Val(rsTarget1.Fields("Pno1").Value.ToString) > 0, " and Product.Pno1 in (" & rsTarget1.Fields("pno1").Value.ToString & ") ", "") _
                                            & IIf(PnoList <> "", " and Product.pno1 not in (" & PnoList & ") ", "") _
                                             & Strf & " group by Product.pno1 ,Product.pname ,Party1.pname ,Product.Groupname,Party2.Pcode,Party2.Pname "
                                TransferSubQry = "Select Party2.Pcode as SPcode,Party2.Pname as salesPerson,Product.pno1 as Prodnum,Product.pname as Prduct,Party1.pname as Company,Product.Groupname,Sum(Transferoutdetail.quantity) As Qty2,Sum(Transferoutdetail.quantity * Transferoutdetail.rate - Transferoutdetail.discount) AS AMT2" &
                                             " From (((((Transferout left join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)left join Product on Transferoutdetail.pno1=product.pno1)left join Party on Transferout.pcode=Party.pcode) " _
                                           & " left join Party as Party1 on Product.company=Party1.pcode)left join party as party2 on Transferout.Pcode=party2.pcode)left join LevelProducts on Product.pno1=LevelProducts.pno1" _
                                             & " Where Format(Transferout.invdate,'MMM yy') In(" & tlstrDate & ") " _
                                             & IIf(Val(rsTarget1.Fields("Pno1").Value.ToString) > 0, " and Product.Pno1 in (" & rsTarget1.Fields("pno1").Value.ToString & ") ", "") _
                                            & IIf(PnoList <> "", " and Product.pno1 not in (" & PnoList & ") ", "") _
                                             & Strf & " group by Product.pno1 ,Product.pname ,Party1.pname ,Product.Groupname,Party2.Pcode,Party2.Pname "
                                strQuery = "Select SPcode,salesPerson,Prodnum,Prduct,Company,Groupname,Sum(Qty2) As Qty,Sum(AMT2) AS AMT From ( " & SaleSubQry & " union all " & TransferSubQry & " ) group by SPcode,salesPerson,Prodnum,Prduct,Company,Groupname Order by Prduct"
                            End If
                        End If
                    Else
                        If IsDBNull(rsTarget1.Fields("Groupname").Value) = False Then
                            If P_RT = "PARTY COMMISSION" Then
                                strQuery = "Select Party2.Pcode As SPcode,Party2.Pname As salesPerson,Product.Groupname,Sum(saledetail.quantity) As Qty,Sum(saledetail.quantity * Saledetail.rate - Saledetail.discount) As AMT" &
                                            " From ((((((Sale left join Saledetail On Sale.invno=Saledetail.invno)left join Product On Saledetail.pno1=product.pno1)Left join [Group] On Product.groupname=[Group].groupname)left join Party On Sale.pcode=Party.pcode) " _
                                            & " left join Party As Party1 On Product.company=Party1.pcode)left join party As party2 On sale.Pcode=party2.pcode)left join LevelProducts On Product.pno1=LevelProducts.pno1" _
                                            & " Where Format(Sale.invdate,'MMM yy') In(" & tlstrDate & ") " _
                                            & IIf(IsDBNull(rsTarget1.Fields("Groupname").Value) = False And rsTarget1.Fields("Groupname").Value.ToString <> "", " and Product.Groupname in ('" & Replace(rsTarget1.Fields("Groupname").Value.ToString, "'", "''") & "') ", "") _
                                            & IIf(f_Sub1_Value <> "", " and Product.Groupname not in (" & f_Sub1_Value & ") ", "") _
                                            & IIf(PnoList <> "", " and Product.pno1 not in (" & PnoList & ") ", "") _
                                            & Strf & " group by Product.Groupname,Party2.Pcode,Party2.Pname Order by Product.Groupname"
                                flgTotal2 = True
                                If P_RTYPE = 2 Then
                                    strQuery = "Select Party2.Pcode as SPcode,Party2.Pname as salesPerson,Product.Groupname,Sum(Transferoutdetail.quantity) As Qty,Sum(Transferoutdetail.quantity * Transferoutdetail.rate - Transferoutdetail.discount) AS AMT" &
                                            " From ((((((Transferout left join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)left join Product on Transferoutdetail.pno1=product.pno1)Left join [Group] on Product.groupname=[Group].groupname)left join Party on Transferout.pcode=Party.pcode) " _
                                          & " left join Party as Party1 on Product.company=Party1.pcode)left join party as party2 on Transferout.Pcode=party2.pcode)left join LevelProducts on Product.pno1=LevelProducts.pno1" _
                                           & " Where Format(Transferout.invdate,'MMM yy') In(" & tlstrDate & ") " _
                                           & IIf(IsDBNull(rsTarget1.Fields("Groupname").Value) = False And rsTarget1.Fields("Groupname").Value.ToString <> "", " and Product.Groupname in ('" & Replace(rsTarget1.Fields("Groupname").Value.ToString, "'", "''") & "') ", "") _
                                            & IIf(f_Sub1_Value <> "", " and Product.Groupname not in (" & f_Sub1_Value & ") ", "") _
                                            & IIf(PnoList <> "", " and Product.pno1 not in (" & PnoList & ") ", "") _
                                             & Strf & " group by Product.Groupname,Party2.Pcode,Party2.Pname Order by Product.Groupname"
                                    flgTotal2 = True
                                ElseIf P_RTYPE = 3 Then
                                    SaleSubQry = "Select Party2.Pcode As SPcode,Party2.Pname As salesPerson,Product.Groupname,Sum(saledetail.quantity) As Qty2,Sum(saledetail.quantity * Saledetail.rate - Saledetail.discount) As AMT2" &
                                            " From ((((((Sale left join Saledetail On Sale.invno=Saledetail.invno)left join Product On Saledetail.pno1=product.pno1)Left join [Group] On Product.groupname=[Group].groupname)left join Party On Sale.pcode=Party.pcode) " _
                                            & " left join Party As Party1 On Product.company=Party1.pcode)left join party As party2 On sale.Pcode=party2.pcode)left join LevelProducts On Product.pno1=LevelProducts.pno1" _
                                            & " Where Format(Sale.invdate,'MMM yy') In(" & tlstrDate & ") " _
                                            & IIf(IsDBNull(rsTarget1.Fields("Groupname").Value) = False And rsTarget1.Fields("Groupname").Value.ToString <> "", " and Product.Groupname in ('" & Replace(rsTarget1.Fields("Groupname").Value.ToString, "'", "''") & "') ", "") _
                                           & IIf(f_Sub1_Value <> "", " and Product.Groupname not in (" & f_Sub1_Value & ") ", "") _
                                            & IIf(PnoList <> "", " and Product.pno1 not in (" & PnoList & ") ", "") _
                                             & Strf & " group by Product.Groupname,Party2.Pcode,Party2.Pname "
                                    TransferSubQry = "Select Party2.Pcode as SPcode,Party2.Pname as salesPerson,Product.Groupname,Sum(Transferoutdetail.quantity) As Qty2,Sum(Transferoutdetail.quantity * Transferoutdetail.rate - Transferoutdetail.discount) AS AMT2" &
                                            " From ((((((Transferout left join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)left join Product on Transferoutdetail.pno1=product.pno1)Left join [Group] on Product.groupname=[Group].groupname)left join Party on Transferout.pcode=Party.pcode) " _
                                          & " left join Party as Party1 on Product.company=Party1.pcode)left join party as party2 on Transferout.Pcode=party2.pcode)left join LevelProducts on Product.pno1=LevelProducts.pno1" _
                                           & " Where Format(Transferout.invdate,'MMM yy') In(" & tlstrDate & ") " _
                                           & IIf(IsDBNull(rsTarget1.Fields("Groupname").Value) = False And rsTarget1.Fields("Groupname").Value.ToString <> "", " and Product.Groupname in ('" & Replace(rsTarget1.Fields("Groupname").Value.ToString, "'", "''") & "') ", "") _
                                          & IIf(f_Sub1_Value <> "", " and Product.Groupname not in (" & f_Sub1_Value & ") ", "") _
                                           & IIf(PnoList <> "", " and Product.pno1 not in (" & PnoList & ") ", "") _
                                             & Strf & " group by Product.Groupname,Party2.Pcode,Party2.Pname "
                                    strQuery = "Select SPcode,salesPerson,Groupname,Sum(Qty2) As Qty,Sum(AMT2) AS AMT From ( " & SaleSubQry & " union all " & TransferSubQry & " ) group by SPcode,salesPerson,Groupname Order by Groupname"

                                End If
                            End If
                        End If

                    End If
                    rsSubSale = Nothing
                    rsSubSale = New ADODB.Recordset
                    rsSubSale.Open(strQuery, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                    IsAdded = False
                    If Val(rsTarget1.Fields("pno1").Value.ToString) > 0 Then
                        If PnoList = "" Then
                            PnoList = rsTarget1.Fields("pno1").Value.ToString
                            IsAdded = True
                        Else
                            PnoList = PnoList & "," & Val(rsTarget1.Fields("pno1").Value.ToString)
                            IsAdded = True
                        End If
                    End If
                    If IsDBNull(rsTarget1.Fields("Groupname").Value) = False Then
                        If rsTarget1.Fields("Groupname").Value.ToString <> "" Then
                            If f_Sub1_Value = "" Then
                                f_Sub1_Value = "'" & Replace(rsTarget1.Fields("Groupname").Value.ToString, "'", "''") & "'"
                                IsAdded = True
                            Else
                                f_Sub1_Value = f_Sub1_Value & ",'" & Replace(rsTarget1.Fields("Groupname").Value.ToString, "'", "''") & "'"
                                IsAdded = True
                            End If
                        End If
                    End If
                    If IsAdded = False Then
                        f_Sub2 = "786"
                    End If

                    If JK_Modprogress.JK_ReSetProgressbar("Party Target Achievement Report ", "Preparing...", 0, 0, "", -1) Then
                        ogbConVet.Close()
                        cn.Close()
                        Exit Sub
                    End If

                    If Not rsSubSale.EOF Then
                        If rsSubSale.RecordCount > 0 Then
                            Do Until rsSubSale.EOF
                                ogbConVet = New OleDb.OleDbConnection
                                ogbConVet.ConnectionString = cn.ConnectionString
                                ogbConVet.Open()
                                If flgTotal Then
                                    If P_RT = "PARTY COMMISSION" Then
                                        TargetPnoQry = "Select CParty.pcode AS Cmprtycode,CParty.pname as CmPrty,Target.Targetmonth,Product.pno1 as Prodnum,Product.pname as Prduct,Party1.pcode as compcode,Party1.pname as Company,Product.Groupname,Targetdetail.Quantity as TrgtQty2 " _
                                             & " From (((Target left join Targetdetail on Target.Targetno=Targetdetail.Targetno)left join Product on Targetdetail.pno=Product.pno1) " _
                                             & " left join Party as Party1 on Product.company=Party1.pcode)left " _
                                             & " join party as CParty on Target.msrno=Cparty.pcode " _
                                             & " Where Target.Partytype=2 and Target.msrno= " & Val(rsSubSale.Fields("SPcode").Value.ToString) & " and Targetdetail.pno= " & Val(rsSubSale.Fields("Prodnum").Value.ToString) & " And " _
                                             & " Format(Target.targetmonth,'MMM yy') In(" & tlstrDate & ") and Targetdetail.pno<>0 and val(Targetdetail.quantity)>0 " _
                                             & IIf(TargetPnoList <> "", " and Product.pno1 not in (" & TargetPnoList & ") ", "") _
                                             & IIf(f_Sub2_Value <> "", " and Product.Groupname not in (" & f_Sub2_Value & ") ", "")
                                    End If

                                    TargetPnoSumQry = "Select Cmprtycode,CmPrty,Targetmonth,Prodnum,Prduct,compcode,Company,Groupname,sum(TrgtQty2) as TrgtQty from (" & vbCr & _
                                                     TargetPnoQry & vbCr & _
                                                     ") group by Cmprtycode,CmPrty,Targetmonth,Prodnum,Prduct,Company,compcode,Groupname order by Prduct"
                                    cmdSql = New OleDb.OleDbCommand(TargetPnoSumQry, ogbConVet)
                                    drSqlString = cmdSql.ExecuteReader()
                                    If drSqlString.HasRows Then
                                        Dim PartyCounter2 As Long = 0
                                        Do While drSqlString.Read

                                            If drSqlString("CmPrty").ToString <> "" Then
                                                drNewRow = dsLedgerShow.Tables(0).NewRow
                                                dsLedgerShow.Tables(0).Rows.Add(drNewRow)
                                                drNewRow.Item("ddouble") = drSqlString("Cmprtycode")
                                                drNewRow.Item("dstring") = drSqlString("CmPrty").ToString
                                                drNewRow.Item("pdouble1") = drSqlString("ProdNum")
                                                drNewRow.Item("dstring2") = drSqlString("prduct").ToString
                                                drNewRow.Item("Pdouble3") = drSqlString("compcode")
                                                drNewRow.Item("dstring3") = drSqlString("ComPany").ToString
                                                drNewRow.Item("dstring4") = drSqlString("groupname").ToString
                                                drNewRow.Item("Pdouble4") = drSqlString("TrgtQty")
                                                drNewRow.Item("ddate1") = drSqlString("Targetmonth")
                                            End If
                                        Loop
                                        GoTo Jmp1
                                    End If
                                End If

                                If JK_Modprogress.JK_ReSetProgressbar("Party Target Achievement Report ", "Preparing...", 0, 0, "", -1) Then
                                    ogbConVet.Close()
                                    cn.Close()
                                    Exit Sub
                                End If


                                If flgTotal2 Then
                                    If P_RT = "PARTY COMMISSION" Then
                                        TargetGroupQry = "Select CParty.pcode AS Cmprtycode,CParty.pname as CmPrty,Target.Targetmonth,Product.pno1 as Prodnum,Product.pname as Prduct,Party1.pcode as compcode,Party1.pname as Company,Product.Groupname,Targetdetail.Quantity as TrgtQty2 " _
                                             & " From (((Target left join Targetdetail on Target.Targetno=Targetdetail.Targetno)left join Product on Targetdetail.Groupname=Product.groupname) " _
                                             & " left join Party as Party1 on Product.company=Party1.pcode)left " _
                                             & " join party as CParty on Target.msrno=Cparty.pcode " _
                                             & " Where Target.Partytype=2 and Target.msrno= " & Val(rsSubSale.Fields("SPcode").Value.ToString) & " and Targetdetail.Groupname= '" & Replace(rsSubSale.Fields("groupname").Value.ToString, "'", "''") & "' and " _
                                             & "Format(Target.targetmonth,'MMM yy') In(" & tlstrDate & ") and iif(Targetdetail.Groupname is not null,len(Targetdetail.Groupname),0)>0 and val(Targetdetail.quantity)>0 " _
                                             & IIf(TargetPnoList <> "", " and Product.pno1 not in (" & TargetPnoList & ") ", "") _
                                             & IIf(f_Sub2_Value <> "", " and Product.Groupname not in (" & f_Sub2_Value & ") ", "")
                                    End If


                                    TargetGroupSumQry = "Select Cmprtycode,CmPrty,Targetmonth,Prodnum,Prduct,compcode,Company,Groupname,sum(TrgtQty2) as TrgtQty from (" & vbCr & _
                                                     TargetGroupQry & vbCr & _
                                                     ") group by Cmprtycode,CmPrty,Targetmonth,Prodnum,Prduct,Company,compcode,Groupname order by Prduct"
                                    cmdSql = New OleDb.OleDbCommand(TargetGroupSumQry, ogbConVet)
                                    drSqlString = cmdSql.ExecuteReader()
                                    If drSqlString.HasRows Then
                                        Dim PartyCounter2 As Long = 0
                                        Do While drSqlString.Read

                                            If drSqlString("CmPrty").ToString <> "" Then
                                                drNewRow = dsLedgerShow.Tables(0).NewRow
                                                dsLedgerShow.Tables(0).Rows.Add(drNewRow)
                                                drNewRow.Item("ddouble") = drSqlString("Cmprtycode")
                                                drNewRow.Item("dstring") = drSqlString("CmPrty").ToString
                                                drNewRow.Item("pdouble1") = drSqlString("ProdNum")
                                                drNewRow.Item("dstring2") = drSqlString("prduct").ToString
                                                drNewRow.Item("Pdouble3") = drSqlString("compcode")
                                                drNewRow.Item("dstring3") = drSqlString("ComPany").ToString
                                                drNewRow.Item("dstring4") = drSqlString("groupname").ToString
                                                drNewRow.Item("Pdouble4") = drSqlString("TrgtQty")
                                                drNewRow.Item("ddate1") = drSqlString("Targetmonth")
                                            End If
                                        Loop
                                        GoTo Jmp1
                                    End If
                                End If

                                If JK_Modprogress.JK_ReSetProgressbar("Party Target Achievement Report ", "Preparing...", 0, 0, "", -1) Then
                                    ogbConVet.Close()
                                    cn.Close()
                                    Exit Sub
                                End If

Jmp1:
                                If Val(rsTarget1.Fields("pno1").Value.ToString) > 0 Then
                                    If TargetPnoList = "" Then
                                        TargetPnoList = rsTarget1.Fields("pno1").Value.ToString
                                    Else
                                        TargetPnoList = TargetPnoList & "," & Val(rsTarget1.Fields("pno1").Value.ToString)
                                    End If
                                End If
                                If IsDBNull(rsTarget1.Fields("Groupname").Value) = False Then
                                    If rsTarget1.Fields("Groupname").Value.ToString <> "" Then
                                        If f_Sub2_Value = "" Then
                                            f_Sub2_Value = "'" & Replace(rsTarget1.Fields("Groupname").Value.ToString, "'", "''") & "'"
                                        Else
                                            f_Sub2_Value = f_Sub2_Value & ",'" & Replace(rsTarget1.Fields("Groupname").Value.ToString, "'", "''") & "'"
                                        End If
                                    End If
                                End If
                                If ogbConVet.State = ConnectionState.Open Then
                                    ogbConVet.Close()
                                    ogbConVet.Dispose()
                                End If
                                rsSubSale.MoveNext()
                            Loop
                        End If
                    End If
                    rsTarget1.MoveNext()
                Loop
            End If
            If cbLedgerShow.QuotePrefix.Length = 0 Then
                cbLedgerShow.QuotePrefix = "["
                cbLedgerShow.QuoteSuffix = "]"
            End If
            cbLedgerShow.GetInsertCommand()
            daLedgerShow.Update(dsLedgerShow, "tNew")
            daLedgerShow.SelectCommand.Connection.Close()

            useNoOfDatetTable = False
            strQuery = "Select pdouble1 from temp1"
            rsTarget = Nothing
            rsTarget = New ADODB.Recordset

            rsTarget.Open(strQuery, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            If rsTarget.State = 1 Then
                If Not rsTarget.EOF Then
                    If rsTarget.RecordCount > 0 Then
                        If Val(rsTarget.Fields("pdouble1").Value.ToString) > 0 Then
                            useNoOfDatetTable = True
                        End If
                    End If
                End If
            End If
        End If

        If JK_Modprogress.JK_ReSetProgressbar("Party Target Achievement Report ", "Preparing...", 0, 0, "", -1) Then
            ogbConVet.Close()
            cn.Close()
            Exit Sub
        End If

        Dim PartyCounter, PartyCounter1, PartyCounter3 As Long
        If P_RT = "PARTY COMMISSION" And useNoOfDatetTable Then
            If allprd = False Then
                strSaleQry = "SELECT distinct party.pname AS Type,product.pname AS Product,product.groupname AS Grp, " & P_company & " AS Company,Sale.Type + '-' + Sale.Invno As Invno,FORMAT(Sale.Invdate,'MMM yy') AS INVDATE2,Sale.Gross As Gross,saledetail.quantity As Qty4,(saledetail.quantity * Saledetail.rate - Saledetail.discount) AS AMT4, temp1.PDouble4 AS CoMM2, party_1.pname AS Party,val(format(sale.invdate,'MM')) as Mth,val(format(sale.invdate,'yy')) as Yr,Sale.csno As CSno,Sale.seriesname As SreiesName,Saledetail.ProductPos FROM ((((((Sale Left Join Saledetail on Sale.invno=Saledetail.invno)Left join Temp1 on Sale.Pcode=temp1.ddouble)Left join Target on Temp1.ddouble=Target.msrno)" _
                                    & " left JOIN product ON saledetail.pno1 = product.pno1)Left join Party on Target.msrno=Party.pcode)" _
                                     & " Left join Party AS party_1 ON sale.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                     & " Where saledetail.pno1=temp1.pdouble1 and Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  And Format(Sale.invdate,'MMM yy') In (Format(temp1.ddate1,'MMM yy')) And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

                strSaleInvQry = "SELECT Type,Product,Grp,Company,Invno,Invdate2,Gross,Sum(Qty4) As Qty3,Sum(AMT4) AS AMT3, CoMM2, Party,Mth,Yr,CSno,SreiesName FROM (" & strSaleQry & ") " _
                         & " GROUP BY Type,Product,Grp,Company,Invno,Invdate2,Gross, CoMM2, Party,Mth,Yr,CSno,SreiesName "

                strSaleMonthQry = "SELECT distinct Type,Product,Grp,Company,Invdate2,sum(Qty3) as QTY2, CoMM2, Party,Mth,Yr FROM (" & strSaleInvQry & ") " _
                             & " GROUP BY Type,Product,Grp,Company,Invdate2, CoMM2, Party,Mth,Yr "

                strSalePartyQry = "SELECT Type,Product,Grp,Company,Sum(Qty2) As Qty1, SUM(CoMM2) AS COMM, Party FROM (" & strSaleMonthQry & ") " _
                                     & " GROUP BY Type,Product,Grp,Company, Party "

                SaleReportQry = "SELECT Type,Product,Grp,Company, CoMM,Qty1 as QTY,IIF(COMM>0,IIF(COMM>QTY,COMM-QTY,0),0) AS [SHORTAGE QTY],IIF(COMM>0,IIF(COMM<QTY,QTY-COMM,0),0) AS [SURPLUS QTY], Party FROM (" & strSalePartyQry & ") "

                strTrfQry = "Select distinct party.pname As Type,product.pname As Product,product.groupname As Grp, " & P_company & " As Company,Transferout.Type + '-' + Transferout.Invno As Invno,FORMAT(Transferout.Invdate,'MMM yy')  AS INVDATE2,Transferout.Gross As Gross,Transferoutdetail.quantity As Qty4,(Transferoutdetail.quantity * Transferoutdetail.rate - Transferoutdetail.discount) AS AMT4, temp1.PDouble4 AS CoMM2, party_1.pname AS Party,val(format(Transferout.invdate,'MM')) as Mth,val(format(Transferout.invdate,'yy')) as Yr,Transferout.csno As CSno,'' As SreiesName,Transferoutdetail.ProductPos FROM ((((((Transferout Left Join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)Left join Temp1 on Transferout.Pcode=temp1.ddouble)Left join Target on Temp1.ddouble=Target.msrno)" _
                                      & " left JOIN product ON Transferoutdetail.pno1 = product.pno1)Left join Party on Target.msrno=Party.pcode)" _
                                       & " Left join Party AS party_1 ON Transferout.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                       & " Where Transferoutdetail.pno1=temp1.pdouble1 and Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  And Format(Transferout.invdate,'MMM yy') In (Format(temp1.ddate1,'MMM yy')) And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

                strTrfInvQry = "SELECT Type,Product,Grp,Company,Invno,Invdate2,Gross,Sum(Qty4) As Qty3,Sum(AMT4) AS AMT3, CoMM2, Party,Mth,Yr,CSno,SreiesName FROM (" & strTrfQry & ") " _
                         & " GROUP BY Type,Product,Grp,Company,Invno,Invdate2,Gross, CoMM2, Party,Mth,Yr,CSno,SreiesName "

                strTrfMonthQry = "SELECT distinct Type,Product,Grp,Company,Invdate2,sum(Qty3) as QTY2, CoMM2, Party,Mth,Yr FROM (" & strTrfInvQry & ") " _
                             & " GROUP BY Type,Product,Grp,Company,Invdate2, CoMM2, Party,Mth,Yr "

                strTrfPartyQry = "SELECT Type,Product,Grp,Company,Sum(Qty2) As Qty1, SUM(CoMM2) AS COMM, Party FROM (" & strTrfMonthQry & ") " _
                             & " GROUP BY Type,Product,Grp,Company, Party "

                TransferReportQry = "SELECT Type,Product,Grp,Company, CoMM,Qty1 as QTY,IIF(COMM>0,IIF(COMM>QTY,COMM-QTY,0),0) AS [SHORTAGE QTY],IIF(COMM>0,IIF(COMM<QTY,QTY-COMM,0),0) AS [SURPLUS QTY], Party FROM (" & strTrfPartyQry & ") "

                strSaleQry = "SELECT distinct party.pname AS Type,product.pname AS Product,product.groupname AS Grp, " & P_company & " AS Company,Sale.Type + '-' + Sale.Invno As Invno,FORMAT(Sale.Invdate,'MMM yy') AS INVDATE2,Sale.Gross As Gross,saledetail.quantity As Qty4,(saledetail.quantity * Saledetail.rate - Saledetail.discount) AS AMT4, temp1.PDouble4 AS CoMM2, party_1.pname AS Party,val(format(sale.invdate,'MM')) as Mth,val(format(sale.invdate,'yy')) as Yr,Sale.csno As CSno,Sale.seriesname As SreiesName,Saledetail.ProductPos FROM ((((((Sale Left Join Saledetail on Sale.invno=Saledetail.invno)Left join Temp1 on Sale.Pcode=temp1.ddouble)Left join Target on Temp1.ddouble=Target.msrno)" _
                                    & " left JOIN product ON saledetail.pno1 = product.pno1)Left join Party on Target.msrno=Party.pcode)" _
                                     & " Left join Party AS party_1 ON sale.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                     & " Where saledetail.pno1=temp1.pdouble1 and Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  And Format(Sale.invdate,'MMM yy') In (Format(temp1.ddate1,'MMM yy')) And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

                strTrfQry = "Select distinct party.pname As Type,product.pname As Product,product.groupname As Grp, " & P_company & " As Company,Transferout.Type + '-' + Transferout.Invno As Invno,FORMAT(Transferout.Invdate,'MMM yy')  AS INVDATE2,Transferout.Gross As Gross,Transferoutdetail.quantity As Qty4,(Transferoutdetail.quantity * Transferoutdetail.rate - Transferoutdetail.discount) AS AMT4, temp1.PDouble4 AS CoMM2, party_1.pname AS Party,val(format(Transferout.invdate,'MM')) as Mth,val(format(Transferout.invdate,'yy')) as Yr,Transferout.csno As CSno,'' As SreiesName,Transferoutdetail.ProductPos FROM ((((((Transferout Left Join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)Left join Temp1 on Transferout.Pcode=temp1.ddouble)Left join Target on Temp1.ddouble=Target.msrno)" _
                                      & " left JOIN product ON Transferoutdetail.pno1 = product.pno1)Left join Party on Target.msrno=Party.pcode)" _
                                       & " Left join Party AS party_1 ON Transferout.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                       & " Where Transferoutdetail.pno1=temp1.pdouble1 and Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  And Format(Transferout.invdate,'MMM yy') In (Format(temp1.ddate1,'MMM yy')) And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

                strAllInvQry = "SELECT Type,Product,Grp,Company,Invno,Invdate2,Gross,Sum(Qty4) As Qty3,Sum(AMT4) AS AMT3, CoMM2, Party,Mth,Yr,CSno,SreiesName FROM (" & strSaleQry & " union all " & strTrfQry & ") " _
                         & " GROUP BY Type,Product,Grp,Company,Invno,Invdate2,Gross, CoMM2, Party,Mth,Yr,CSno,SreiesName "

                strAllMonthQry = "SELECT distinct Type,Product,Grp,Company,Invdate2,sum(Qty3) as QTY2, CoMM2, Party,Mth,Yr FROM (" & strAllInvQry & ") " _
                             & " GROUP BY Type,Product,Grp,Company,Invdate2, CoMM2, Party,Mth,Yr "

                strAllPartyQry = "SELECT Type,Product,Grp,Company,Sum(Qty2) As Qty1, SUM(CoMM2) AS COMM, Party FROM (" & strAllMonthQry & ") " _
                                     & " GROUP BY Type,Product,Grp,Company, Party "

                BothReportQry = "SELECT Type,Product,Grp,Company, CoMM,Qty1 as QTY,IIF(COMM>0,IIF(COMM>QTY,COMM-QTY,0),0) AS [SHORTAGE QTY],IIF(COMM>0,IIF(COMM<QTY,QTY-COMM,0),0) AS [SURPLUS QTY], Party FROM (" & strAllPartyQry & ") "

            Else

                If ogbConVet.State = ConnectionState.Open Then ogbConVet.Close()
                ogbConVet = New OleDb.OleDbConnection
                ogbConVet.ConnectionString = cn.ConnectionString
                ogbConVet.Open()

                If P_RTYPE <> 2 Then
                    dsLedgerShow.Tables.Clear()
                    dsLedgerShow = New DataSet

                    daLedgerShow = New OleDb.OleDbDataAdapter
                    daLedgerShow.SelectCommand = New OleDb.OleDbCommand("delete * from temp3", ogbConVet)
                    daLedgerShow.SelectCommand.ExecuteNonQuery()

                    dsLedgerShow.Tables.Clear()
                    dsLedgerShow = New DataSet

                    daLedgerShow = New OleDb.OleDbDataAdapter
                    daLedgerShow.SelectCommand = New OleDb.OleDbCommand("select * from temp3", ogbConVet)
                    cbLedgerShow = New OleDb.OleDbCommandBuilder(daLedgerShow)
                    daLedgerShow.Fill(dsLedgerShow, "tNew")
                    strSaleQry = "Select distinct invno from(SELECT distinct party.pname AS Type,product.pname AS Product,product.groupname AS Grp, " & P_company & " AS Company, Sale.Invno As Invno,FORMAT(Sale.Invdate,'MMM yy') AS INVDATE2,Sale.Gross As Gross,saledetail.quantity As Qty4,(saledetail.quantity * Saledetail.rate - Saledetail.discount) AS AMT4, temp1.PDouble4 AS CoMM2, party_1.pname AS Party,val(format(sale.invdate,'MM')) as Mth,val(format(sale.invdate,'yy')) as Yr,Sale.csno As CSno,Sale.seriesname As SreiesName,Saledetail.ProductPos FROM ((((((Sale Left Join Saledetail on Sale.invno=Saledetail.invno)Left join Temp1 on Sale.Pcode=temp1.ddouble)Left join Target on Temp1.ddouble=Target.msrno)" _
                                        & " left JOIN product ON saledetail.pno1 = product.pno1)Left join Party on Target.msrno=Party.pcode)" _
                                         & " Left join Party AS party_1 ON sale.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                         & " Where saledetail.pno1=temp1.pdouble1 and Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  And Format(Sale.invdate,'MMM yy') In (Format(temp1.ddate1,'MMM yy')) And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & "))  "

                    cmdSql = New OleDb.OleDbCommand(strSaleQry, ogbConVet)
                    drSqlString = cmdSql.ExecuteReader()
                    If drSqlString.HasRows Then
                        PartyCounter = 0
                        Do While drSqlString.Read

                            If drSqlString("invno").ToString <> "" Then
                                drNewRow = dsLedgerShow.Tables(0).NewRow
                                dsLedgerShow.Tables(0).Rows.Add(drNewRow)
                                drNewRow.Item("invno") = drSqlString("invno")
                            End If
                        Loop

                    End If
                    drSqlString.Close()
                    If cbLedgerShow.QuotePrefix.Length = 0 Then
                        cbLedgerShow.QuotePrefix = "["
                        cbLedgerShow.QuoteSuffix = "]"
                    End If
                    cbLedgerShow.GetInsertCommand()
                    daLedgerShow.Update(dsLedgerShow, "tNew")
                End If

                If P_RTYPE <> 1 Then
                    dsLedgerShow.Tables.Clear()
                    dsLedgerShow = New DataSet

                    daLedgerShow = New OleDb.OleDbDataAdapter
                    daLedgerShow.SelectCommand = New OleDb.OleDbCommand("delete * from temp333", ogbConVet)
                    daLedgerShow.SelectCommand.ExecuteNonQuery()

                    dsLedgerShow.Tables.Clear()
                    dsLedgerShow = New DataSet

                    daLedgerShow = New OleDb.OleDbDataAdapter
                    daLedgerShow.SelectCommand = New OleDb.OleDbCommand("select * from temp333", ogbConVet)
                    cbLedgerShow = New OleDb.OleDbCommandBuilder(daLedgerShow)
                    daLedgerShow.Fill(dsLedgerShow, "tNew")
                    strSaleQry = "Select distinct invno from(Select distinct party.pname As Type,product.pname As Product,product.groupname As Grp, " & P_company & " As Company,Transferout.Invno As Invno,FORMAT(Transferout.Invdate,'MMM yy')  AS INVDATE2,Transferout.Gross As Gross,Transferoutdetail.quantity As Qty4,(Transferoutdetail.quantity * Transferoutdetail.rate - Transferoutdetail.discount) AS AMT4, temp1.PDouble4 AS CoMM2, party_1.pname AS Party,val(format(Transferout.invdate,'MM')) as Mth,val(format(Transferout.invdate,'yy')) as Yr,Transferout.csno As CSno,'' As SreiesName,Transferoutdetail.ProductPos FROM ((((((Transferout Left Join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)Left join Temp1 on Transferout.Pcode=temp1.ddouble)Left join Target on Temp1.ddouble=Target.msrno)" _
                                          & " left JOIN product ON Transferoutdetail.pno1 = product.pno1)Left join Party on Target.msrno=Party.pcode)" _
                                           & " Left join Party AS party_1 ON Transferout.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                           & " Where Transferoutdetail.pno1=temp1.pdouble1 and Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  And Format(Transferout.invdate,'MMM yy') In (Format(temp1.ddate1,'MMM yy')) And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & "))  "

                    cmdSql = New OleDb.OleDbCommand(strSaleQry, ogbConVet)
                    drSqlString = cmdSql.ExecuteReader()
                    If drSqlString.HasRows Then
                        PartyCounter1 = 0
                        Do While drSqlString.Read

                            If drSqlString("invno").ToString <> "" Then
                                drNewRow = dsLedgerShow.Tables(0).NewRow
                                dsLedgerShow.Tables(0).Rows.Add(drNewRow)
                                drNewRow.Item("dstring") = drSqlString("invno")
                            End If
                        Loop

                    End If
                    drSqlString.Close()
                    If cbLedgerShow.QuotePrefix.Length = 0 Then
                        cbLedgerShow.QuotePrefix = "["
                        cbLedgerShow.QuoteSuffix = "]"
                    End If
                    cbLedgerShow.GetInsertCommand()
                    daLedgerShow.Update(dsLedgerShow, "tNew")
                End If

                dsLedgerShow.Tables.Clear()
                dsLedgerShow = New DataSet

                daLedgerShow = New OleDb.OleDbDataAdapter
                daLedgerShow.SelectCommand = New OleDb.OleDbCommand("delete * from temp", ogbConVet)
                daLedgerShow.SelectCommand.ExecuteNonQuery()


                dsLedgerShow.Tables.Clear()
                dsLedgerShow = New DataSet

                daLedgerShow = New OleDb.OleDbDataAdapter
                daLedgerShow.SelectCommand = New OleDb.OleDbCommand("select * from temp", ogbConVet)

                cbLedgerShow = New OleDb.OleDbCommandBuilder(daLedgerShow)

                daLedgerShow.Fill(dsLedgerShow, "tNew")

                strSaleQry = "Select distinct temp1.pdouble1 from temp1"
                cmdSql = New OleDb.OleDbCommand(strSaleQry, ogbConVet)
                drSqlString = cmdSql.ExecuteReader()
                If drSqlString.HasRows Then
                    PartyCounter3 = 0
                    Do While drSqlString.Read
                        If Val(drSqlString("pdouble1")) > 0 Then
                            drNewRow = dsLedgerShow.Tables(0).NewRow
                            dsLedgerShow.Tables(0).Rows.Add(drNewRow)
                            drNewRow.Item("dlong") = drSqlString("pdouble1")
                        End If
                    Loop

                End If
                drSqlString.Close()
                If cbLedgerShow.QuotePrefix.Length = 0 Then
                    cbLedgerShow.QuotePrefix = "["
                    cbLedgerShow.QuoteSuffix = "]"
                End If
                cbLedgerShow.GetInsertCommand()
                daLedgerShow.Update(dsLedgerShow, "tNew")
                dsLedgerShow.Clear()
                If ogbConVet.State = ConnectionState.Open Then
                    ogbConVet.Close()
                    ogbConVet.Dispose()
                End If

                strSaleQry = "SELECT distinct party.pname AS Type,product.pname AS Product,product.groupname AS Grp, " & P_company & " AS Company,Sale.Type + '-' + Sale.Invno As Invno,FORMAT(Sale.Invdate,'MMM yy') AS INVDATE2,Sale.Gross As Gross,saledetail.quantity As Qty4,(saledetail.quantity * Saledetail.rate - Saledetail.discount) AS AMT4, temp1.PDouble4 AS CoMM2, party_1.pname AS Party,val(format(sale.invdate,'MM')) as Mth,val(format(sale.invdate,'yy')) as Yr,Sale.csno As CSno,Sale.seriesname As SreiesName,Saledetail.ProductPos FROM ((((((Sale Left Join Saledetail on Sale.invno=Saledetail.invno)Left join Temp1 on Sale.Pcode=temp1.ddouble)Left join Target on Temp1.ddouble=Target.msrno)" _
                                & " left JOIN product ON saledetail.pno1 = product.pno1)Left join Party on Target.msrno=Party.pcode)" _
                                 & " Left join Party AS party_1 ON sale.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                 & " Where saledetail.pno1=temp1.pdouble1 and Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  And Format(Sale.invdate,'MMM yy') In (Format(temp1.ddate1,'MMM yy')) And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

                strSaleRestQry = "SELECT distinct party.pname AS Type,product.pname AS Product,product.groupname AS Grp, " & P_company & " AS Company,Sale.Type + '-' + Sale.Invno As Invno,FORMAT(Sale.Invdate,'MMM yy') AS INVDATE2,Sale.Gross As Gross,saledetail.quantity As Qty4,(saledetail.quantity * Saledetail.rate - Saledetail.discount) AS AMT4, 0 AS CoMM2, party_1.pname AS Party,val(format(sale.invdate,'MM')) as Mth,val(format(sale.invdate,'yy')) as Yr,Sale.csno As CSno,Sale.seriesname As SreiesName,Saledetail.ProductPos FROM (((((temp3 left join Sale on temp3.invno=sale.invno) Left Join Saledetail on Sale.invno=Saledetail.invno)Left join Party on Sale.Pcode=Party.Pcode)" _
                                & " left JOIN product ON saledetail.pno1 = product.pno1) Left join Party AS party_1 ON sale.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                 & " Where Saledetail.pno1 not in(select dlong from temp) and Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

                strSaleInvQry = "SELECT Type,Product,Grp,Company,Invno,Invdate2,Gross,Sum(Qty4) As Qty3,Sum(AMT4) AS AMT3, CoMM2, Party,Mth,Yr,CSno,SreiesName FROM (" & strSaleQry & " union all " & strSaleRestQry & ") " _
                         & " GROUP BY Type,Product,Grp,Company,Invno,Invdate2,Gross, CoMM2, Party,Mth,Yr,CSno,SreiesName "

                strSaleMonthQry = "SELECT distinct Type,Product,Grp,Company,Invdate2,sum(Qty3) as QTY2, CoMM2, Party,Mth,Yr FROM (" & strSaleInvQry & ") " _
                             & " GROUP BY Type,Product,Grp,Company,Invdate2, CoMM2, Party,Mth,Yr "

                strSalePartyQry = "SELECT Type,Product,Grp,Company,Sum(Qty2) As Qty1, SUM(CoMM2) AS COMM, Party FROM (" & strSaleMonthQry & ") " _
                                     & " GROUP BY Type,Product,Grp,Company, Party "

                SaleReportQry = "SELECT Type,Product,Grp,Company, CoMM,Qty1 as QTY,IIF(COMM>0,IIF(COMM>QTY,COMM-QTY,0),0) AS [SHORTAGE QTY],IIF(COMM>0,IIF(COMM<QTY,QTY-COMM,0),0) AS [SURPLUS QTY], Party FROM (" & strSalePartyQry & ") "

                strTrfQry = "Select distinct party.pname As Type,product.pname As Product,product.groupname As Grp, " & P_company & " As Company,Transferout.Type + '-' + Transferout.Invno As Invno,FORMAT(Transferout.Invdate,'MMM yy')  AS INVDATE2,Transferout.Gross As Gross,Transferoutdetail.quantity As Qty4,(Transferoutdetail.quantity * Transferoutdetail.rate - Transferoutdetail.discount) AS AMT4, temp1.PDouble4 AS CoMM2, party_1.pname AS Party,val(format(Transferout.invdate,'MM')) as Mth,val(format(Transferout.invdate,'yy')) as Yr,Transferout.csno As CSno,'' As SreiesName,Transferoutdetail.ProductPos FROM ((((((Transferout Left Join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)Left join Temp1 on Transferout.Pcode=temp1.ddouble)Left join Target on Temp1.ddouble=Target.msrno)" _
                                  & " left JOIN product ON Transferoutdetail.pno1 = product.pno1)Left join Party on Target.msrno=Party.pcode)" _
                                   & " Left join Party AS party_1 ON Transferout.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                   & " Where Transferoutdetail.pno1=temp1.pdouble1 and Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  And Format(Transferout.invdate,'MMM yy') In (Format(temp1.ddate1,'MMM yy')) And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

                strTrfRestQry = "Select distinct party.pname As Type,product.pname As Product,product.groupname As Grp, " & P_company & " As Company,Transferout.Type + '-' + Transferout.Invno As Invno,FORMAT(Transferout.Invdate,'MMM yy')  AS INVDATE2,Transferout.Gross As Gross,Transferoutdetail.quantity As Qty4,(Transferoutdetail.quantity * Transferoutdetail.rate - Transferoutdetail.discount) AS AMT4, 0 AS CoMM2, party_1.pname AS Party,val(format(Transferout.invdate,'MM')) as Mth,val(format(Transferout.invdate,'yy')) as Yr,Transferout.csno As CSno,'' As SreiesName,Transferoutdetail.ProductPos FROM (((((temp333 left join Transferout on temp333.dstring=Transferout.invno) Left Join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)Left join Party on Transferout.Pcode=Party.Pcode)" _
                                  & " left JOIN product ON Transferoutdetail.pno1 = product.pno1) Left join Party AS party_1 ON Transferout.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                   & " Where Transferoutdetail.pno1 not in(select dlong from temp) and Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

                strTrfInvQry = "SELECT Type,Product,Grp,Company,Invno,Invdate2,Gross,Sum(Qty4) As Qty3,Sum(AMT4) AS AMT3, CoMM2, Party,Mth,Yr,CSno,SreiesName FROM (" & strTrfQry & " union all " & strTrfRestQry & ") " _
                         & " GROUP BY Type,Product,Grp,Company,Invno,Invdate2,Gross, CoMM2, Party,Mth,Yr,CSno,SreiesName "

                strTrfMonthQry = "SELECT distinct Type,Product,Grp,Company,Invdate2,sum(Qty3) as QTY2, CoMM2, Party,Mth,Yr FROM (" & strTrfInvQry & ") " _
                             & " GROUP BY Type,Product,Grp,Company,Invdate2, CoMM2, Party,Mth,Yr "

                strTrfPartyQry = "SELECT Type,Product,Grp,Company,Sum(Qty2) As Qty1, SUM(CoMM2) AS COMM, Party FROM (" & strTrfMonthQry & ") " _
                                     & " GROUP BY Type,Product,Grp,Company, Party "

                TransferReportQry = "SELECT Type,Product,Grp,Company, CoMM,Qty1 as QTY,IIF(COMM>0,IIF(COMM>QTY,COMM-QTY,0),0) AS [SHORTAGE QTY],IIF(COMM>0,IIF(COMM<QTY,QTY-COMM,0),0) AS [SURPLUS QTY], Party FROM (" & strTrfPartyQry & ") "

                strSaleQry = "SELECT distinct party.pname AS Type,product.pname AS Product,product.groupname AS Grp, " & P_company & " AS Company,Sale.Type + '-' + Sale.Invno As Invno,FORMAT(Sale.Invdate,'MMM yy') AS INVDATE2,Sale.Gross As Gross,saledetail.quantity As Qty4,(saledetail.quantity * Saledetail.rate - Saledetail.discount) AS AMT4, temp1.PDouble4 AS CoMM2, party_1.pname AS Party,val(format(sale.invdate,'MM')) as Mth,val(format(sale.invdate,'yy')) as Yr,Sale.csno As CSno,Sale.seriesname As SreiesName,Saledetail.ProductPos FROM ((((((Sale Left Join Saledetail on Sale.invno=Saledetail.invno)Left join Temp1 on Sale.Pcode=temp1.ddouble)Left join Target on Temp1.ddouble=Target.msrno)" _
                                & " left JOIN product ON saledetail.pno1 = product.pno1)Left join Party on Target.msrno=Party.pcode)" _
                                 & " Left join Party AS party_1 ON sale.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                 & " Where saledetail.pno1=temp1.pdouble1 and Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  And Format(Sale.invdate,'MMM yy') In (Format(temp1.ddate1,'MMM yy')) And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

                strSaleRestQry = "SELECT distinct party.pname AS Type,product.pname AS Product,product.groupname AS Grp, " & P_company & " AS Company,Sale.Type + '-' + Sale.Invno As Invno,FORMAT(Sale.Invdate,'MMM yy') AS INVDATE2,Sale.Gross As Gross,saledetail.quantity As Qty4,(saledetail.quantity * Saledetail.rate - Saledetail.discount) AS AMT4, 0 AS CoMM2, party_1.pname AS Party,val(format(sale.invdate,'MM')) as Mth,val(format(sale.invdate,'yy')) as Yr,Sale.csno As CSno,Sale.seriesname As SreiesName,Saledetail.ProductPos FROM (((((temp3 left join Sale on temp3.invno=sale.invno) Left Join Saledetail on Sale.invno=Saledetail.invno)Left join Party on Sale.Pcode=Party.Pcode)" _
                                & " left JOIN product ON saledetail.pno1 = product.pno1) Left join Party AS party_1 ON sale.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                 & " Where Saledetail.pno1 not in(select dlong from temp) and Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

                strTrfQry = "Select distinct party.pname As Type,product.pname As Product,product.groupname As Grp, " & P_company & " As Company,Transferout.Type + '-' + Transferout.Invno As Invno,FORMAT(Transferout.Invdate,'MMM yy')  AS INVDATE2,Transferout.Gross As Gross,Transferoutdetail.quantity As Qty4,(Transferoutdetail.quantity * Transferoutdetail.rate - Transferoutdetail.discount) AS AMT4, temp1.PDouble4 AS CoMM2, party_1.pname AS Party,val(format(Transferout.invdate,'MM')) as Mth,val(format(Transferout.invdate,'yy')) as Yr,Transferout.csno As CSno,'' As SreiesName,Transferoutdetail.ProductPos FROM ((((((Transferout Left Join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)Left join Temp1 on Transferout.Pcode=temp1.ddouble)Left join Target on Temp1.ddouble=Target.msrno)" _
                                   & " left JOIN product ON Transferoutdetail.pno1 = product.pno1)Left join Party on Target.msrno=Party.pcode)" _
                                    & " Left join Party AS party_1 ON Transferout.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                    & " Where Transferoutdetail.pno1=temp1.pdouble1 and Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  And Format(Transferout.invdate,'MMM yy') In (Format(temp1.ddate1,'MMM yy')) And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

                strTrfRestQry = "Select distinct party.pname As Type,product.pname As Product,product.groupname As Grp, " & P_company & " As Company,Transferout.Type + '-' + Transferout.Invno As Invno,FORMAT(Transferout.Invdate,'MMM yy')  AS INVDATE2,Transferout.Gross As Gross,Transferoutdetail.quantity As Qty4,(Transferoutdetail.quantity * Transferoutdetail.rate - Transferoutdetail.discount) AS AMT4, 0 AS CoMM2, party_1.pname AS Party,val(format(Transferout.invdate,'MM')) as Mth,val(format(Transferout.invdate,'yy')) as Yr,Transferout.csno As CSno,'' As SreiesName,Transferoutdetail.ProductPos FROM (((((temp333 left join Transferout on temp333.dstring=Transferout.invno) Left Join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)Left join Party on Transferout.Pcode=Party.Pcode)" _
                                   & " left JOIN product ON Transferoutdetail.pno1 = product.pno1) Left join Party AS party_1 ON Transferout.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                    & " Where Transferoutdetail.pno1 not in(select dlong from temp) and Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

                strAllInvQry = "SELECT Type,Product,Grp,Company,Invno,Invdate2,Gross,Sum(Qty4) As Qty3,Sum(AMT4) AS AMT3, CoMM2, Party,Mth,Yr,CSno,SreiesName FROM (" & strSaleQry & " union all " & strSaleRestQry & " union all " & strTrfQry & " union all " & strTrfRestQry & ") " _
                             & " GROUP BY Type,Product,Grp,Company,Invno,Invdate2,Gross, CoMM2, Party,Mth,Yr,CSno,SreiesName "

                strAllMonthQry = "SELECT distinct Type,Product,Grp,Company,Invdate2,sum(Qty3) as QTY2, CoMM2, Party,Mth,Yr FROM (" & strAllInvQry & ") " _
                             & " GROUP BY Type,Product,Grp,Company,Invdate2, CoMM2, Party,Mth,Yr "

                strAllPartyQry = "SELECT Type,Product,Grp,Company,Sum(Qty2) As Qty1, SUM(CoMM2) AS COMM, Party FROM (" & strAllMonthQry & ") " _
                                     & " GROUP BY Type,Product,Grp,Company, Party "

                BothReportQry = "SELECT Type,Product,Grp,Company, CoMM,Qty1 as QTY,IIF(COMM>0,IIF(COMM>QTY,COMM-QTY,0),0) AS [SHORTAGE QTY],IIF(COMM>0,IIF(COMM<QTY,QTY-COMM,0),0) AS [SURPLUS QTY], Party FROM (" & strAllPartyQry & ") "

            End If
        Else

            strSaleQry = "SELECT distinct party.pname AS Type,product.pname AS Product,product.groupname AS Grp, " & P_company & " AS Company,Sale.Type + '-' + Sale.Invno As Invno,FORMAT(Sale.Invdate,'MMM yy') AS INVDATE2,Sale.Gross As Gross,saledetail.quantity As Qty4,(saledetail.quantity * Saledetail.rate - Saledetail.discount) AS AMT4, 0 AS CoMM2, party_1.pname AS Party,val(format(sale.invdate,'MM')) as Mth,val(format(sale.invdate,'yy')) as Yr,Sale.csno As CSno,Sale.seriesname As SreiesName,Saledetail.ProductPos FROM ((((Sale Left Join Saledetail on Sale.invno=Saledetail.invno)Left join Party on Sale.Pcode=Party.pcode)" _
                              & " left JOIN product ON saledetail.pno1 = product.pno1)" _
                               & " Left join Party AS party_1 ON sale.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                               & " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

            strSaleInvQry = "SELECT Type,Product,Grp,Company,Invno,Invdate2,Gross,Sum(Qty4) As Qty3,Sum(AMT4) AS AMT3, CoMM2, Party,Mth,Yr,CSno,SreiesName FROM (" & strSaleQry & ") " _
                     & " GROUP BY Type,Product,Grp,Company,Invno,Invdate2,Gross, CoMM2, Party,Mth,Yr,CSno,SreiesName "

            strSaleMonthQry = "SELECT distinct Type,Product,Grp,Company,Invdate2,sum(Qty3) as QTY2, CoMM2, Party,Mth,Yr FROM (" & strSaleInvQry & ") " _
                         & " GROUP BY Type,Product,Grp,Company,Invdate2, CoMM2, Party,Mth,Yr "

            strSalePartyQry = "SELECT Type,Product,Grp,Company,Sum(Qty2) As Qty1, SUM(CoMM2) AS COMM, Party FROM (" & strSaleMonthQry & ") " _
                                 & " GROUP BY Type,Product,Grp,Company, Party "

            SaleReportQry = "SELECT Type,Product,Grp,Company, CoMM,Qty1 as QTY,IIF(COMM>0,IIF(COMM>QTY,COMM-QTY,0),0) AS [SHORTAGE QTY],IIF(COMM>0,IIF(COMM<QTY,QTY-COMM,0),0) AS [SURPLUS QTY], Party FROM (" & strSalePartyQry & ") "

            strTrfQry = "Select distinct party.pname As Type,product.pname As Product,product.groupname As Grp, " & P_company & " As Company,Transferout.Type + '-' + Transferout.Invno As Invno,FORMAT(Transferout.Invdate,'MMM yy')  AS INVDATE2,Transferout.Gross As Gross,Transferoutdetail.quantity As Qty4,(Transferoutdetail.quantity * Transferoutdetail.rate - Transferoutdetail.discount) AS AMT4, 0 AS CoMM2, party_1.pname AS Party,val(format(Transferout.invdate,'MM')) as Mth,val(format(Transferout.invdate,'yy')) as Yr,Transferout.csno As CSno,'' As SreiesName,Transferoutdetail.ProductPos FROM ((((Transferout Left Join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)Left join Party on Transferout.Pcode=Party.pcode)" _
                               & " left JOIN product ON Transferoutdetail.pno1 = product.pno1)" _
                                & " Left join Party AS party_1 ON Transferout.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                & " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

            strTrfInvQry = "SELECT Type,Product,Grp,Company,Invno,Invdate2,Gross,Sum(Qty4) As Qty3,Sum(AMT4) AS AMT3, CoMM2, Party,Mth,Yr,CSno,SreiesName FROM (" & strTrfQry & ") " _
                     & " GROUP BY Type,Product,Grp,Company,Invno,Invdate2,Gross, CoMM2, Party,Mth,Yr,CSno,SreiesName "

            strTrfMonthQry = "SELECT distinct Type,Product,Grp,Company,Invdate2,sum(Qty3) as QTY2, CoMM2, Party,Mth,Yr FROM (" & strTrfInvQry & ") " _
                         & " GROUP BY Type,Product,Grp,Company,Invdate2, CoMM2, Party,Mth,Yr "

            strTrfPartyQry = "SELECT Type,Product,Grp,Company,Sum(Qty2) As Qty1, SUM(CoMM2) AS COMM, Party FROM (" & strTrfMonthQry & ") " _
                                & " GROUP BY Type,Product,Grp,Company, Party "

            TransferReportQry = "SELECT Type,Product,Grp,Company, CoMM,Qty1 as QTY,IIF(COMM>0,IIF(COMM>QTY,COMM-QTY,0),0) AS [SHORTAGE QTY],IIF(COMM>0,IIF(COMM<QTY,QTY-COMM,0),0) AS [SURPLUS QTY], Party FROM (" & strTrfPartyQry & ") "

            strSaleQry = "SELECT distinct party.pname AS Type,product.pname AS Product,product.groupname AS Grp, " & P_company & " AS Company,Sale.Type + '-' + Sale.Invno As Invno,FORMAT(Sale.Invdate,'MMM yy') AS INVDATE2,Sale.Gross As Gross,saledetail.quantity As Qty4,(saledetail.quantity * Saledetail.rate - Saledetail.discount) AS AMT4, 0 AS CoMM2, party_1.pname AS Party,val(format(sale.invdate,'MM')) as Mth,val(format(sale.invdate,'yy')) as Yr,Sale.csno As CSno,Sale.seriesname As SreiesName,Saledetail.ProductPos FROM ((((Sale Left Join Saledetail on Sale.invno=Saledetail.invno)Left join Party on Sale.Pcode=Party.pcode)" _
                              & " left JOIN product ON saledetail.pno1 = product.pno1)" _
                               & " Left join Party AS party_1 ON sale.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                               & " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

            strTrfQry = "Select distinct party.pname As Type,product.pname As Product,product.groupname As Grp, " & P_company & " As Company,Transferout.Type + '-' + Transferout.Invno As Invno,FORMAT(Transferout.Invdate,'MMM yy')  AS INVDATE2,Transferout.Gross As Gross,Transferoutdetail.quantity As Qty4,(Transferoutdetail.quantity * Transferoutdetail.rate - Transferoutdetail.discount) AS AMT4, 0 AS CoMM2, party_1.pname AS Party,val(format(Transferout.invdate,'MM')) as Mth,val(format(Transferout.invdate,'yy')) as Yr,Transferout.csno As CSno,'' As SreiesName,Transferoutdetail.ProductPos FROM ((((Transferout Left Join Transferoutdetail on Transferout.invno=Transferoutdetail.invno)Left join Party on Transferout.Pcode=Party.pcode)" _
                               & " left JOIN product ON Transferoutdetail.pno1 = product.pno1)" _
                                & " Left join Party AS party_1 ON Transferout.Pcode=party_1.pcode)Left JOIN party AS party_2 ON product.company = party_2.pcode " _
                                & " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# And Ltrim(Rtrim(party_1.pname)) In (" & P_TParty & ")  "

            strAllInvQry = "SELECT Type,Product,Grp,Company,Invno,Invdate2,Gross,Sum(Qty4) As Qty3,Sum(AMT4) AS AMT3, CoMM2, Party,Mth,Yr,CSno,SreiesName FROM (" & strSaleQry & " union all " & strTrfQry & ") " _
                     & " GROUP BY Type,Product,Grp,Company,Invno,Invdate2,Gross, CoMM2, Party,Mth,Yr,CSno,SreiesName "

            strAllMonthQry = "SELECT distinct Type,Product,Grp,Company,Invdate2,sum(Qty3) as QTY2, CoMM2, Party,Mth,Yr FROM (" & strAllInvQry & ") " _
                         & " GROUP BY Type,Product,Grp,Company,Invdate2, CoMM2, Party,Mth,Yr "

            strAllPartyQry = "SELECT Type,Product,Grp,Company,Sum(Qty2) As Qty1, SUM(CoMM2) AS COMM, Party FROM (" & strAllMonthQry & ") " _
                                 & " GROUP BY Type,Product,Grp,Company, Party "

            BothReportQry = "SELECT Type,Product,Grp,Company, CoMM,Qty1 as QTY,IIF(COMM>0,IIF(COMM>QTY,COMM-QTY,0),0) AS [SHORTAGE QTY],IIF(COMM>0,IIF(COMM<QTY,QTY-COMM,0),0) AS [SURPLUS QTY], Party FROM (" & strAllPartyQry & ") "

        End If

        If JK_Modprogress.JK_ReSetProgressbar("Party Target Achievement Report ", "Preparing...", 0, 0, "", -1) Then
            ogbConVet.Close()
            cn.Close()
            Exit Sub
        End If

        ReportQry = ""

        If JK_Modprogress.JK_ReSetProgressbar("Party Target Achievement Report ", "Preparing...", 0, 0, "", -1) Then
            ogbConVet.Close()
            cn.Close()
            Exit Sub
        End If

        With myform
            Dim NumLines(10) As Integer

            If P_RTYPE = 1 Then

                If P_CGType = 1 Then
                    ReportQry = SaleReportQry & " Order By Party,Company,Product "
                    Drpt = colFsp & " Order By Company"
                Else
                    If P_CGType = 2 Then
                        ReportQry = SaleReportQry & " Order By Party,Grp,Product "
                        Drpt = colFgr & " Order By Grp"
                    End If
                End If

            ElseIf P_RTYPE = 2 Then

                If P_CGType = 1 Then
                    ReportQry = TransferReportQry & " Order By Party,Company,Product "
                    Drpt = colFpr & " Order By Company"
                Else
                    If P_CGType = 2 Then
                        ReportQry = TransferReportQry & " Order By Party,Grp,Product "
                        Drpt = colFpd & " Order By Grp"
                    End If
                End If

            ElseIf P_RTYPE = 3 Then

                If P_CGType = 1 Then
                    ReportQry = BothReportQry & " Order By Party,Company,Product "
                    Drpt = colFsp & " UNION " & colFpr & " Order By Typename"
                Else
                    If P_CGType = 2 Then
                        ReportQry = BothReportQry & " Order By Party,Grp,Product "
                        Drpt = colFgr & " UNION " & colFpd & " Order By Typename"
                    End If
                End If

            End If

            If JK_Modprogress.JK_ReSetProgressbar("Party Target Achievement Report ", "Preparing...", 0, 0, "", -1) Then
                ogbConVet.Close()
                cn.Close()
                Exit Sub
            End If

            ReDim NumLines(3000)

            .MSHFlexGrid1.Clear()
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(5)
            .MSHFlexGrid1.FixedRows = 1
            .Label3.Font = New Font(.Label3.Font.name.ToString, .Label3.Font.size, FontStyle.Bold)
            .Label3.Text = P_RtPref & " PARTY TARGET ACHIEVEMENT" & " FROM  :  " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            .Text = "|| Party Target Achievement Report Company Group Wise ||"

            If P_CGType = 1 Then
                .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / COMPANY / PRODUCT")
            Else
                .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY / GROUP / PRODUCT")
            End If
            .MSHFlexGrid1.set_ColWidth(0, 3000)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)

            .MSHFlexGrid1.set_TextMatrix(0, 1, "TARGET QTY")
            .MSHFlexGrid1.set_ColWidth(1, 1500)
            .MSHFlexGrid1.set_ColAlignment(1, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(1, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 2, "SOLD QTY")
            .MSHFlexGrid1.set_ColWidth(2, 1200)
            .MSHFlexGrid1.set_ColAlignment(2, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(2, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 3, "SHORTAGE QTY")
            .MSHFlexGrid1.set_ColWidth(3, 1700)
            .MSHFlexGrid1.set_ColAlignment(3, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(3, 7)

            .MSHFlexGrid1.set_TextMatrix(0, 4, "SURPLUS QTY")
            .MSHFlexGrid1.set_ColWidth(4, 1700)
            .MSHFlexGrid1.set_ColAlignment(4, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(4, 7)

            rsSubSale = Nothing
            rsSubSale = New ADODB.Recordset
            rsSubSale.Open(ReportQry, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            crystalvwrid = rsSubSale.RecordCount

            P_noofyear = ""
            outLooke2 = ""
            P_currecord = ""
            PrevRecord = ""
            CurParty = ""
            PrevParty = ""
            TotTarget = 0
            TotSold = 0
            TotShortage = 0
            TotSurplus = 0

            If crystalvwrid > 0 Then
                P_SLNO = .MSHFlexGrid1.Rows
                .MSHFlexGrid1.Rows = P_SLNO + 1
                Do Until rsSubSale.EOF
                    If JK_Modprogress.JK_ReSetProgressbar("Party Target Achievement Report ", "Preparing...", 0, 0, "", -1) Then
                        ogbConVet.Close()
                        cn.Close()
                        Exit Sub
                    End If
                    If P_CGType = 1 Then
                        P_noofyear = rsSubSale.Fields("Company").Value
                        P_currecord = rsSubSale.Fields("Company").Value
                    Else
                        P_noofyear = rsSubSale.Fields("Grp").Value
                        P_currecord = rsSubSale.Fields("Grp").Value
                    End If
                    CurParty = rsSubSale.Fields("Party").Value
                    If CurParty <> PrevParty Then
                        If P_noofyear <> outLooke2 Or CurParty <> PrevParty Then
                            If P_CGType = 1 Then
                                If P_currecord <> PrevRecord Or CurParty <> PrevParty Then
                                    If RowCount > 1 Then
                                        .MSHFlexGrid1.Row = P_SLNO
                                        .MSHFlexGrid1.Col = 0
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.set_TextMatrix(P_SLNO, 0, "Company Total")
                                        .MSHFlexGrid1.Row = P_SLNO
                                        .MSHFlexGrid1.Col = 1
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.set_TextMatrix(P_SLNO, 1, Format(TotTarget, "########0.0#"))
                                        .MSHFlexGrid1.Row = P_SLNO
                                        .MSHFlexGrid1.Col = 2
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.set_TextMatrix(P_SLNO, 2, Format(TotSold, "########0.0#"))
                                        .MSHFlexGrid1.Row = P_SLNO
                                        .MSHFlexGrid1.Col = 3
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.set_TextMatrix(P_SLNO, 3, Format(TotShortage, "########0.0#"))
                                        .MSHFlexGrid1.Row = P_SLNO
                                        .MSHFlexGrid1.Col = 4
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.set_TextMatrix(P_SLNO, 4, Format(TotSurplus, "########0.0#"))

                                        P_SLNO = .MSHFlexGrid1.Rows
                                        .MSHFlexGrid1.Rows = P_SLNO + 1

                                    End If
                                End If
                            Else
                                If P_currecord <> PrevRecord Or CurParty <> PrevParty Then
                                    If RowCount > 1 Then
                                        .MSHFlexGrid1.Row = P_SLNO
                                        .MSHFlexGrid1.Col = 0
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.set_TextMatrix(P_SLNO, 0, "Group Total")
                                        .MSHFlexGrid1.Row = P_SLNO
                                        .MSHFlexGrid1.Col = 1
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.set_TextMatrix(P_SLNO, 1, Format(TotTarget, "########0.0#"))
                                        .MSHFlexGrid1.Row = P_SLNO
                                        .MSHFlexGrid1.Col = 2
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.set_TextMatrix(P_SLNO, 2, Format(TotSold, "########0.0#"))
                                        .MSHFlexGrid1.Row = P_SLNO
                                        .MSHFlexGrid1.Col = 3
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.set_TextMatrix(P_SLNO, 3, Format(TotShortage, "########0.0#"))
                                        .MSHFlexGrid1.Row = P_SLNO
                                        .MSHFlexGrid1.Col = 4
                                        .MSHFlexGrid1.CellFontBold = True
                                        .MSHFlexGrid1.set_TextMatrix(P_SLNO, 4, Format(TotSurplus, "########0.0#"))

                                        P_SLNO = .MSHFlexGrid1.Rows
                                        .MSHFlexGrid1.Rows = P_SLNO + 1

                                    End If
                                End If
                            End If
                        End If

                        .MSHFlexGrid1.Row = P_SLNO
                        .MSHFlexGrid1.Col = 0
                        .MSHFlexGrid1.CellBackColor = Color.Yellow
                        .MSHFlexGrid1.set_TextMatrix(P_SLNO, 0, rsSubSale.Fields("Party").Value)

                        outLooke2 = ""
                        outLooke2 = ""
                        PrevRecord = ""
                        PrevRecord = ""
                        RowCount = 0
                        TotTarget = 0
                        TotSold = 0
                        TotShortage = 0
                        TotSurplus = 0

                        P_SLNO = .MSHFlexGrid1.Rows
                        .MSHFlexGrid1.Rows = P_SLNO + 1
                    End If
                    If P_noofyear <> outLooke2 Then
                        If P_CGType = 1 Then
                            If P_currecord <> PrevRecord Then
                                If RowCount > 1 Then
                                    .MSHFlexGrid1.Row = P_SLNO
                                    .MSHFlexGrid1.Col = 0
                                    .MSHFlexGrid1.CellFontBold = True
                                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 0, "Company Total")
                                    .MSHFlexGrid1.Row = P_SLNO
                                    .MSHFlexGrid1.Col = 1
                                    .MSHFlexGrid1.CellFontBold = True
                                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 1, Format(TotTarget, "########0.0#"))
                                    .MSHFlexGrid1.Row = P_SLNO
                                    .MSHFlexGrid1.Col = 2
                                    .MSHFlexGrid1.CellFontBold = True
                                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 2, Format(TotSold, "########0.0#"))
                                    .MSHFlexGrid1.Row = P_SLNO
                                    .MSHFlexGrid1.Col = 3
                                    .MSHFlexGrid1.CellFontBold = True
                                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 3, Format(TotShortage, "########0.0#"))
                                    .MSHFlexGrid1.Row = P_SLNO
                                    .MSHFlexGrid1.Col = 4
                                    .MSHFlexGrid1.CellFontBold = True
                                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 4, Format(TotSurplus, "########0.0#"))

                                    P_SLNO = .MSHFlexGrid1.Rows
                                    .MSHFlexGrid1.Rows = P_SLNO + 1

                                End If
                            End If
                            .MSHFlexGrid1.Row = P_SLNO
                            .MSHFlexGrid1.Col = 0
                            .MSHFlexGrid1.CellBackColor = Color.Yellow
                            .MSHFlexGrid1.set_TextMatrix(P_SLNO, 0, rsSubSale.Fields("Company").Value)

                            RowCount = 0
                            TotTarget = 0
                            TotSold = 0
                            TotShortage = 0
                            TotSurplus = 0

                            P_SLNO = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = P_SLNO + 1
                        Else
                            If P_currecord <> PrevRecord Then
                                If RowCount > 1 Then
                                    .MSHFlexGrid1.Row = P_SLNO
                                    .MSHFlexGrid1.Col = 0
                                    .MSHFlexGrid1.CellFontBold = True
                                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 0, "Group Total")
                                    .MSHFlexGrid1.Row = P_SLNO
                                    .MSHFlexGrid1.Col = 1
                                    .MSHFlexGrid1.CellFontBold = True
                                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 1, Format(TotTarget, "########0.0#"))
                                    .MSHFlexGrid1.Row = P_SLNO
                                    .MSHFlexGrid1.Col = 2
                                    .MSHFlexGrid1.CellFontBold = True
                                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 2, Format(TotSold, "########0.0#"))
                                    .MSHFlexGrid1.Row = P_SLNO
                                    .MSHFlexGrid1.Col = 3
                                    .MSHFlexGrid1.CellFontBold = True
                                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 3, Format(TotShortage, "########0.0#"))
                                    .MSHFlexGrid1.Row = P_SLNO
                                    .MSHFlexGrid1.Col = 4
                                    .MSHFlexGrid1.CellFontBold = True
                                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 4, Format(TotSurplus, "########0.0#"))

                                    P_SLNO = .MSHFlexGrid1.Rows
                                    .MSHFlexGrid1.Rows = P_SLNO + 1

                                End If
                            End If
                            .MSHFlexGrid1.Row = P_SLNO
                            .MSHFlexGrid1.Col = 0
                            .MSHFlexGrid1.CellBackColor = Color.Yellow
                            .MSHFlexGrid1.set_TextMatrix(P_SLNO, 0, rsSubSale.Fields("Grp").Value)

                            RowCount = 0
                            TotTarget = 0
                            TotSold = 0
                            TotShortage = 0
                            TotSurplus = 0

                            P_SLNO = .MSHFlexGrid1.Rows
                            .MSHFlexGrid1.Rows = P_SLNO + 1
                        End If
                    End If

                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 0, rsSubSale.Fields("Product").Value)
                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 1, Format(rsSubSale.Fields("CoMM").Value, "########0.0#"))
                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 2, Format(rsSubSale.Fields("QTY").Value, "########0.0#"))
                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 3, Format(rsSubSale.Fields("SHORTAGE QTY").Value, "########0.0#"))
                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 4, Format(rsSubSale.Fields("SURPLUS QTY").Value, "########0.0#"))

                    TotTarget = TotTarget + Val(rsSubSale.Fields("CoMM").Value.ToString)
                    TotSold = TotSold + Val(rsSubSale.Fields("QTY").Value.ToString)
                    TotShortage = TotShortage + Val(rsSubSale.Fields("SHORTAGE QTY").Value.ToString)
                    TotSurplus = TotSurplus + Val(rsSubSale.Fields("SURPLUS QTY").Value.ToString)

                    RowCount = RowCount + 1
                    If JK_Modprogress.JK_ReSetProgressbar("Party Target Achievement Report ", "Preparing...", 0, 0, "", -1) Then
                        ogbConVet.Close()
                        cn.Close()
                        Exit Sub
                    End If

                    If P_CGType = 1 Then
                        outLooke2 = rsSubSale.Fields("Company").Value
                        PrevRecord = rsSubSale.Fields("Company").Value
                    Else
                        outLooke2 = rsSubSale.Fields("Grp").Value
                        PrevRecord = rsSubSale.Fields("Grp").Value
                    End If
                    PrevParty = rsSubSale.Fields("Party").Value

                    P_SLNO = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = P_SLNO + 1
                    rsSubSale.MoveNext()
                Loop
            End If


            If P_CGType = 1 Then
                If RowCount > 1 Then
                    .MSHFlexGrid1.Row = P_SLNO
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 0, "Company Total")
                    .MSHFlexGrid1.Row = P_SLNO
                    .MSHFlexGrid1.Col = 1
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 1, Format(TotTarget, "########0.0#"))
                    .MSHFlexGrid1.Row = P_SLNO
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 2, Format(TotSold, "########0.0#"))
                    .MSHFlexGrid1.Row = P_SLNO
                    .MSHFlexGrid1.Col = 3
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 3, Format(TotShortage, "########0.0#"))
                    .MSHFlexGrid1.Row = P_SLNO
                    .MSHFlexGrid1.Col = 4
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 4, Format(TotSurplus, "########0.0#"))

                    P_SLNO = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = P_SLNO + 1
                End If
            Else
                If RowCount > 1 Then
                    .MSHFlexGrid1.Row = P_SLNO
                    .MSHFlexGrid1.Col = 0
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 0, "Group Total")
                    .MSHFlexGrid1.Row = P_SLNO
                    .MSHFlexGrid1.Col = 1
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 1, Format(TotTarget, "########0.0#"))
                    .MSHFlexGrid1.Row = P_SLNO
                    .MSHFlexGrid1.Col = 2
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 2, Format(TotSold, "########0.0#"))
                    .MSHFlexGrid1.Row = P_SLNO
                    .MSHFlexGrid1.Col = 3
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 3, Format(TotShortage, "########0.0#"))
                    .MSHFlexGrid1.Row = P_SLNO
                    .MSHFlexGrid1.Col = 4
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(P_SLNO, 4, Format(TotSurplus, "########0.0#"))

                    P_SLNO = .MSHFlexGrid1.Rows
                    .MSHFlexGrid1.Rows = P_SLNO + 1
                End If
            End If
            JK_Modprogress.JK_CloseProgressbar()
        End With
        If ogbConVet.State = ConnectionState.Open Then ogbConVet.Close()
        cn.Close()

        rsPara = Nothing
        rsSubSale = Nothing
        GC.Collect()
    End Sub


End Class
