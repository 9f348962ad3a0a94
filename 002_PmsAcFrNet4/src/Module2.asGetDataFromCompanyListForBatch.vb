Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module Module2
	
	''' <summary>
	''' Returns "pname||sno/invno||recdate:invdate" for the first company database with a match, or
	''' "" if none matches or an error comes before the first row.
	''' </summary>
	Public Function asGetDataFromCompanyListForBatch(ByRef Pno1 As Integer, ByRef BatchNo As String) As String

        On Error GoTo err_asGetDataFromCompanyList
        Dim rsCompany As Access.Dao.Recordset
        Dim strSql, strComp, datafiles As String
        Dim DbCompany As Access.Dao.Database
        Dim rstUsers As Access.Dao.Recordset
        Dim I As Object
        Dim asAcDataBasePassword As Object

        asGetDataFromCompanyListForBatch = ""
        ' Descending company number makes higher-numbered companies searched first.
        strSql = "select * from companylist order by companyno desc"
        rsCompany = Db.OpenRecordset(strSql, Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        If rsCompany.RecordCount > 0 Then
            Do While rsCompany.EOF = False
                If datafiles = "" Then
                    datafiles = rsCompany.Fields("datafile").Value & ".accdb"
                Else
                    datafiles = datafiles & "|" & rsCompany.Fields("datafile").Value & ".accdb"
                End If
                rsCompany.MoveNext()
            Loop
            Dim arr() As String = Split(datafiles, "|")
            For I = 0 To UBound(arr)
                strComp = ""
                strComp = WArea & arr(I)
                DbCompany = DAODBEngine.Workspaces(0).OpenDatabase(strComp, False, False, ";pwd=" & asAcDataBasePassword)

                ' Union of purchases (prefixed "PUR") and transfers-in (prefixed "TIN-"), newest
                ' receipt first, so the first row is the latest receipt. Quotes in the batch
                ' number are doubled.
                strSql = "select 'PUR'+Purchase.sno as sno ,purchase.invno,purchase.invdate, purchase.sdate as recdate,party.pname  " &
                         "from purchase inner join party on purchase.pcode = party.pcode  where purchase.sno in ( select purchasedetail.sno " &
                         "from purchasedetail  where pno1 = " & Pno1 & " and batchno = '" & Replace(BatchNo, "'", "''") & "')  union  " &
                         "(select 'TIN-'+transferin.sno as sno ,transferin.invno,transferin.invdate, transferin.sdate as recdate,party.pname  " &
                         "from transferin inner join party on transferin.pcode = party.pcode where transferin.sno in ( select transferindetail.sno " &
                         "from transferindetail  where pno1 = " & Pno1 & " and  batchno = '" & Replace(BatchNo, "'", "''") & "')) order by recdate desc"

                rstUsers = DbCompany.OpenRecordset(strSql, Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
                If rstUsers.RecordCount > 0 Then
                    Do While rstUsers.EOF = False
                        asGetDataFromCompanyListForBatch = rstUsers.Fields("pname").Value
                        asGetDataFromCompanyListForBatch = (asGetDataFromCompanyListForBatch & "||" & LTrim(rstUsers.Fields("sno").Value) & "/" + rstUsers.Fields("invno").Value)
                        asGetDataFromCompanyListForBatch = asGetDataFromCompanyListForBatch & "||" & Support.Format(rstUsers.Fields("recdate").Value, "dd/MM/yy") & ":" & Support.Format(rstUsers.Fields("invdate").Value, "dd/MM/yy")
                        rstUsers.MoveNext()
                        ' Leaves the company loop too, so only the first row of the first matching
                        ' database is used.
                        rstUsers.Close()
                        DbCompany.Close()
                        Exit For
                    Loop
                End If
                rstUsers.Close()
                DbCompany.Close()
            Next
        End If
        rsCompany.Close()
        Exit Function

' Errors land here and return whatever text was built so far.
err_asGetDataFromCompanyList:
    End Function

    Public Function GetStartDateFrom(ByRef YearOp As Object) As Date
        On Error Resume Next
        Dim rst As Access.Dao.Recordset
        ' Only YearOp = 1 runs the query; with Resume Next, any failure is skipped and StDate
        ' stays unset.
        If YearOp = 1 Then rst = Db.OpenRecordset("select min(date) as StDate from openingbalance",
        Access.Dao.RecordsetTypeEnum.dbOpenDynaset)
        Dim StDate As Object
        If IsDBNull(rst.Fields("stdate").Value) = False Then StDate = rst.Fields("stdate").Value
        rst.Close()
        GetStartDateFrom = CDate(StDate)
    End Function

End Module
