Imports ADODB
Imports RalbeNix.clsPmsErrorLog
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Xml
Imports System.Xml.XPath


Partial Public Class ReportEssNet

    Public Function MR_QuotationSalePack_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0)
        ' Errors never stop this function. A failing statement is skipped and later steps use
        ' whatever values were left.
        On Error Resume Next
        Dim i, QS, l, Tmid, Tmid1, GdnSql, PrdSql As Object
        Dim Grp_Group, F_Grp_Group, Grp_Godown, F_Grp_Godown, Grp_Party, Grp_Pno, CheckFor0 As Object
        Dim Qt, QPack As Integer
        Dim errlog As New clsPmsErrorLog

        Dim connection As New Connection
        connection.Open(constring)
        ' The output grid and captions are cleared first, so an early exit leaves them empty.
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        Dim strsql, strsql1, GrpHead, GrpCol, GrpWid, GrpHead1, GrpCol1, GrpWid1 As String
        Dim ExtraTitle, DateHead, DateCol, DateWid, DateValue, QtnNo As String
        Dim RecRowNo, SelRowNo As Integer
        Dim CurDate As Date
        Dim rs As New ADODB.Recordset
        Dim rs1 As New ADODB.Recordset
        Dim personRs As ADODB.Recordset
        cdt1 = cddt1
        cdt2 = cddt2
        If UseReportDateUniv = False Then
            personRs = New ADODB.Recordset
            strsql = "SELECT yearfrom, yearto,prefix From company"
            personRs.Open(strsql, connection, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            ' An unset Date compares equal to "12:00:00 AM", so an empty date counts as missing
            ' and the company year range is used instead.
            If (Not IsDate(cdt1)) Or cdt1 = "12:00:00 AM" Or ((Not IsDate(cdt2)) Or cdt2 = "12:00:00 AM") Then
                cdt1 = personRs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = personRs.Fields("yearto").Value
                cdt1.AddDays(1)
                CurDate = personRs.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            personRs.Close()
            'Date Validation
            If Sk_CallDateDialog(constring, 0) = 5 Then
                connection.Close()
                Exit Function
            End If
        Else
            If (Not IsDate(cdt1)) Or cdt1 = "12:00:00 AM" Or ((Not IsDate(cdt2)) Or cdt2 = "12:00:00 AM") Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    connection.Close()
                    Exit Function
                End If
            End If
        End If
        Dim F_CDT1, F_CDT2 As String
        ' Month-first text is what the # date literals in the queries below expect, whatever the
        ' regional setting. Both bounds are inclusive through BETWEEN.
        F_CDT1 = Format(cdt1, "MM/dd/yyyy")
        F_CDT2 = Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2
        rs1 = Nothing
        rs1 = New ADODB.Recordset
        rs1.Open("select GodownName,GodownNo from Godown ORDER BY GodownName", connection, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

        ' l is the godown count. When it is zero, the godown grid is not offered and no godown
        ' filter is built.
        If rs1.RecordCount > 0 Then
            l = 0
            l = rs1.RecordCount
        Else
            l = 0
        End If
        If rs1.State = 1 Then
            rs1.Close()
        End If


        strsql = "Select distinct [group].groupname,[group].gno from Product left join [group] on product.groupname=[group].groupname  order by [group].groupname"
        GrpHead = "Group,No."
        GrpCol = "3000,800"
        GrpWid = "1,1"

        strsql1 = "select GodownName,GodownNo from Godown ORDER BY GodownName"
        GrpHead1 = "Godown,No"
        GrpCol1 = "3000,800"
        GrpWid1 = "1,1"
        ExtraTitle = "Select Group "

        SK_FrmCusparty.Text1.MaxLength = 5
        ' Grid 2 carries godowns only when at least one godown exists.
        If Val(l) > 0 Then
            SK_LoadCusparty(strsql, 0, GrpHead, GrpCol, GrpWid, 1, connection, 0, "", "", strsql1, 0, GrpHead1, GrpCol1, GrpWid1, 1, connection, "", False, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", False, False, False, False, False, False, False, False, "Select The Range", "", "", False)
        Else
            SK_LoadCusparty(strsql, 0, GrpHead, GrpCol, GrpWid, 1, connection, 0, "", "", "", 0, "", "", "", 0, Nothing, "", False, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", False, False, False, False, False, False, False, False, "Select The Range", "", "", False)
        End If
        ' A rejected dialog ends the step before any selection is read.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            connection.Close()
            Exit Function
        End If

        ' A single row is the heading alone, so there are no groups to choose from.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            connection.Close()
            Exit Function
        End If

        Grp_Group = ""
        RecRowNo = 0
        ' Column 1 holds the tick (1 means chosen), column 2 the group name and column 3 the group
        ' number. Names are quoted with apostrophes doubled for the IN list, so O'Neil becomes
        ' 'O''Neil'.
        For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                If Grp_Group = "" Then
                    Grp_Group = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                Else
                    Grp_Group = Grp_Group & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                End If
                If F_Grp_Group = "" Then
                    F_Grp_Group = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                Else
                    F_Grp_Group = F_Grp_Group & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                End If
                SelRowNo = SelRowNo + 1
                RecRowNo = RecRowNo + 1
            End If
        Next
        ' With nothing ticked, every listed row is taken as the selection.
        If RecRowNo = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If Grp_Group = "" Then
                    Grp_Group = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                Else
                    Grp_Group = Grp_Group & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                End If
                If F_Grp_Group = "" Then
                    F_Grp_Group = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                Else
                    F_Grp_Group = F_Grp_Group & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                End If
                SelRowNo = SelRowNo + 1
            Next
        End If

        If Val(l) > 0 Then
            Grp_Godown = ""
            F_Grp_Godown = ""
            RecRowNo = 0
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then
                    If Grp_Godown = "" Then
                        Grp_Godown = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        Grp_Godown = Grp_Godown & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If

                    If F_Grp_Godown = "" Then
                        F_Grp_Godown = "'" & Replace(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2), "'", "''") & "'"
                    Else
                        F_Grp_Godown = F_Grp_Godown & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2), "'", "''") & "'"
                    End If
                    SelRowNo = SelRowNo + 1
                    RecRowNo = RecRowNo + 1
                End If
            Next
            If RecRowNo = 0 Then
                For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If Grp_Godown = "" Then
                        Grp_Godown = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    Else
                        Grp_Godown = Grp_Godown & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 3)
                    End If

                    If F_Grp_Godown = "" Then
                        F_Grp_Godown = "'" & Replace(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2), "'", "''") & "'"
                    Else
                        F_Grp_Godown = F_Grp_Godown & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 2), "'", "''") & "'"
                    End If
                    SelRowNo = SelRowNo + 1
                Next
            End If
        End If

        ' The dialog is closed only after both grids have been read, because the selections live
        ' in its grids.
        SK_FrmCusparty.Close()

        If Grp_Group = "" Then
            MsgBox("No Group Found!!, Exiting")
            connection.Close()
            Exit Function
        End If
        '-----------Query for party selection------------------
        strsql = "select distinct Party.pname,Party.pcode,Party.Address1 from  Quotation LEFT join party on Quotation.pcode=party.pcode  WHERE Quotation.invdate between # " & F_CDT1 & "# and # " & F_CDT2 & "#  ORDER BY party.pname"
        GrpHead = "PARTY, CODE,ADDRESS"
        GrpCol = "2500,1500,2000"
        GrpWid = "1,1,1"
        Tmid = ""
        If Val(l) > 0 Then
            ' Tmid collects the pno1 of every product in the chosen groups that has a quotation
            ' line in a chosen godown. It is built only when godowns exist.
            GdnSql = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from  (product left join Quotationdetail  on product.pno1=Quotationdetail.pno1)left join godown on Quotationdetail.godownname=godown.godownname where product.groupname in(" & F_Grp_Group & ") and Quotationdetail.godownname in(" & F_Grp_Godown & ")   "
            strsql1 = "Select distinct pname,groupname,pno1,noofcase from (" & GdnSql & ") order by pname"
            rs1 = Nothing
            rs1 = New ADODB.Recordset
            rs1.Open(strsql1, connection, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)
            If rs1.State = 1 Then
                If rs1.RecordCount > 0 Then
                    While Not rs1.EOF
                        If Tmid = "" Then
                            Tmid = CStr(rs1.Fields("pno1").Value)
                        Else
                            Tmid = Tmid & "," & CStr(rs1.Fields("pno1").Value)
                        End If
                        rs1.MoveNext()
                    End While
                End If
            End If
        End If
        If Tmid = "" And Val(l) > 0 Then
            MsgBox("Sorry!, No Transaction Found, Exiting!!")
            connection.Close()
            Exit Function
        End If
        If Val(l) > 0 Then
            GdnSql = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from  (product left join Quotationdetail  on product.pno1=Quotationdetail.pno1)left join godown on Quotationdetail.godownname=godown.godownname where product.groupname in(" & F_Grp_Group & ") and Quotationdetail.godownname in(" & F_Grp_Godown & ")   "
            Tmid1 = "Select distinct pname,groupname,pno1,noofcase from (" & GdnSql & ") "
            ' Products of the chosen groups with no quotation line in a chosen godown are added
            ' back through the NOT IN list. Tmid holds pno1 values unquoted, so pno1 must be
            ' numeric for this to parse.
            QS = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from product where product.groupname in(" & F_Grp_Group & ") and pno1 not in (" & Tmid & ")"
            ' The outer DISTINCT removes rows repeated across the UNION ALL, so each product is
            ' listed once in name order.
            PrdSql = "Select distinct pname,groupname,pno1,noofcase from (" & Tmid1 & " union all " & QS & ") order by pname"
        Else
            PrdSql = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from Product where product.groupname in(" & F_Grp_Group & ")  order by product.pname "
        End If

        strsql1 = PrdSql
        GrpHead1 = "Product,Group,Pno,NoofCase"
        GrpCol1 = "3000,2000,800,800"
        GrpWid1 = "1,1,1,1"

        ExtraTitle = "Select QR NO/ Invoice Type/ Report Type "
        ' This second dialog shows parties in grid 1 and products in grid 2.
        SK_LoadCusparty(strsql, 0, GrpHead, GrpCol, GrpWid, 1, connection, 0, "", "", strsql1, 0, GrpHead1, GrpCol1, GrpWid1, 1, connection, "", False, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", False, False, False, False, False, False, False, False, ExtraTitle, "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            connection.Close()
            Exit Function
        End If
        Grp_Party = ""
        RecRowNo = 0
        ' Party codes from column 3 go into the IN list unquoted, so pcode values must be numeric.
        For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then

                If Grp_Party = "" Then
                    Grp_Party = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                Else
                    Grp_Party = Grp_Party & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                End If

                SelRowNo = SelRowNo + 1
                RecRowNo = RecRowNo + 1
            End If
        Next
        If RecRowNo = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If Grp_Party = "" Then
                    Grp_Party = SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                Else
                    Grp_Party = Grp_Party & "," & SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 3)
                End If

                SelRowNo = SelRowNo + 1
            Next
        End If

        Grp_Pno = ""
        RecRowNo = 0
        ' Column 4 of the product grid is pno1, used unquoted in the quotation query.
        For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 1) = 1 Then

                If Grp_Pno = "" Then
                    Grp_Pno = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 4)
                Else
                    Grp_Pno = Grp_Pno & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 4)
                End If

                SelRowNo = SelRowNo + 1
                RecRowNo = RecRowNo + 1
            End If
        Next
        If RecRowNo = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If Grp_Pno = "" Then
                    Grp_Pno = SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 4)
                Else
                    Grp_Pno = Grp_Pno & "," & SK_FrmCusparty.MSHFlexGrid2.TextMatrix(i, 4)
                End If

                SelRowNo = SelRowNo + 1
            Next
        End If

        SK_FrmCusparty.Close()

        If Grp_Party = "" Then
            MsgBox("No Party Found!!, Exiting")
            connection.Close()
            Exit Function
        End If
        If Grp_Pno = "" Then
            MsgBox("No Transaction Found!!, Exiting")
            connection.Close()
            Exit Function
        End If

        '-----------Query for quotation selection------------------
        strsql = "select distinct Quotation.invno,Quotation.invdate,Quotation.csno from  Quotation LEFT join Quotationdetail ON Quotation.INVNO=Quotationdetail.INVNO  WHERE QUOTATION.pcode in(" & Grp_Party & ") and QUOTATIONDETAIL.pno1 in(" & Grp_Pno & ") and Quotation.invdate between # " & F_CDT1 & "# and # " & F_CDT2 & "#  ORDER BY csno,invdate"

        'grid - object column heading width units
        GrpHead = "SELECT INVNO, INVDATE,CSNO"
        ' The quotation list above holds only quotations of the chosen parties that have a line
        ' for a chosen product within the date range.
        GrpCol = "1200,1500,800"
        GrpWid = "1,1,1"

        'set up group boxes - boxes combo heading width units
        strsql1 = "|SL|SALE,PACK"
        GrpHead1 = "SELECT TYPE"
        GrpCol1 = "1400"
        GrpWid1 = "1"

        DateHead = "|SL|ALL,CONVERTED,PENDING"
        DateCol = "SELECT"
        DateWid = "1500"
        DateValue = "1"


        ExtraTitle = "Select QR NO/ Invoice Type/ Report Type "
        SK_LoadCusparty(strsql, 0, GrpHead, GrpCol, GrpWid, 1, connection, 0, "", "Show Qty In Upper Limit", strsql1, 1, GrpHead1, GrpCol1, GrpWid1, 1, connection, DateHead, 1, DateCol, DateWid, DateValue, 2, connection, "", 0, "", "", "", 0, Nothing, "", False, False, False, False, False, False, False, False, ExtraTitle, "", "", False)


        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            connection.Close()
            Exit Function
        End If

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            MsgBox("User has aborted report preparation!", MsgBoxStyle.Information, "Report Cancel")
            connection.Close()
            Exit Function
        End If

        RecRowNo = 0
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            connection.Close()
            Exit Function
        End If
        ' Quotation numbers from column 2 are quoted, so invno is compared as text.
        For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 1) = 1 Then
                If QtnNo = "" Then
                    QtnNo = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                Else
                    QtnNo = QtnNo & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                End If
                SelRowNo = SelRowNo + 1
                RecRowNo = RecRowNo + 1
            End If
        Next
        If RecRowNo = 0 Then
            For i = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If QtnNo = "" Then
                    QtnNo = "'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                Else
                    QtnNo = QtnNo & ",'" & Replace(SK_FrmCusparty.MSHFlexGrid1.TextMatrix(i, 2), "'", "''") & "'"
                End If
                SelRowNo = SelRowNo + 1
            Next
        End If

        ' This only matches when the single collected invno is blank.
        If QtnNo = "''" Then
            MsgBox("No Transaction Found!!, Exiting")
            connection.Close()
            Exit Function
        End If

        'For Report Formatting
        If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(1, 1) = 1 Then
            ' Grid 2 row 1 is SALE and row 2 is PACK. Sale alone gives QPack 1, pack alone gives
            ' 2, and both or neither give 3.
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
                QPack = 3
            Else
                QPack = 1
            End If
        Else
            If SK_FrmCusparty.MSHFlexGrid2.TextMatrix(2, 1) = 1 Then
                QPack = 2
            Else
                QPack = 3
            End If
        End If
        Qt = 1
        ' Grid 3 rows are ALL, CONVERTED and PENDING. The first ticked row wins, giving Qt 1, 2 or
        ' 3, and with none ticked Qt stays 1.
        If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(1, 1) = 1 Then
            Qt = 1
        Else
            If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(2, 1) = 1 Then
                Qt = 2
            Else
                If SK_FrmCusparty.MSHFlexGrid3.TextMatrix(3, 1) = 1 Then
                    Qt = 3
                End If
            End If
        End If

        If SK_FrmCusparty.Check1.Checked = True Then
            CheckFor0 = True
        Else
            CheckFor0 = False
        End If

        SK_FrmCusparty.Close()

        ' The entry goes one slot above the previous top, so DispRecord needs room for index
        ' DispStack and columns 0 to 11. Element writes reach the caller's array.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Quotation Vs Sale / Pack|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = F_CDT1
        DispRecord(DispStack, 4) = F_CDT2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = QtnNo
        DispRecord(DispStack, 8) = CStr(QPack)
        DispRecord(DispStack, 9) = CStr(Qt)
        DispRecord(DispStack, 10) = CStr(Grp_Party)
        DispRecord(DispStack, 11) = CStr(Grp_Pno)

        ' The godown lists and the zero-quantity option go to the report only and are not kept in
        ' DispRecord.
        Call MR_QuotationSalePack_g17062019(myform, constring, F_CDT1, F_CDT2, cdt1, cdt2, QtnNo, QPack, Qt, CStr(Grp_Party), CStr(Grp_Pno), LoginOperator, RptMenuPath, RptLegend, LetterFormat)
        ' The result is cleared so it carries only this call's stack depth and record.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        ' The connection stays open until here because every dialog query above uses it.
        connection.Close()
        MR_QuotationSalePack_Main = retval11
        Exit Function

    End Function
End Class
