Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Runs the quotations-without-order report. The first dialog picks groups and godowns, the
    ''' second picks products, parties and the filter option. It stores the choices in DispRecord,
    ''' calls the report builder, and returns retval11 holding the new stack depth under "1" and the
    ''' record array under "2". Because of On Error Resume Next, a failing statement does not stop
    ''' the run.
    ''' </summary>
    Public Function MR_PackWithoutOrderQuotation_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal LetterFormat As Integer = 0)
        On Error Resume Next
        Dim dbsub As ADODB.Recordset
        Dim REC As ADODB.Recordset
        Dim Max As Object
        Dim cnt As Object
        Dim i As Object
        Dim Strsqlstatement As Object
        Dim MsgConfig As Object
        Dim ClickedValue As Object
        Dim scriptdir As Object
        Dim N As Object
        Dim nv As Object
        Dim retopstring As Object
        Dim Dc As Object
        Dim PNo As Object
        Dim PName As Object
        Dim GroupName As Object
        Dim prod As Object
        Dim xj As Object
        Dim Opstring As Object
        Dim fromdate As Object
        Dim todate As Object
        Dim sel As Object
        Dim sel1 As Object
        Dim selyear As Object
        Dim tmpstr As Object
        Dim prod1, selno As Object
        Dim CN As ADODB.Connection
        Dim b As Object
        Dim REC1 As ADODB.Recordset
        Dim sql, sql1, sql2, tmpstring As Object
        Dim GStr, godownstr, STR4, GodownValue As Object
        Dim GodownCnt As Object
        Dim Clickedno, PrdNameString, srostr, mrostr, qrostr, periodstr, tmpstr1 As Object
        Dim prodstr As Object
        Dim pstring, NewGroupString, NewProdnameString, Newpnofilter, PnoString, Newprodlist_GNC As Object
        Dim GrpnamefilterString, PnameFilterString, GNoString, Newprodlist_GNC_NoFilter As Object
        Dim Partyopstring, Partyncfilterstring, changedlabel, invchangedlabel, effectdate As Object
        Dim Partyvalue, Partyvalue1, partyname As Object
        Dim Partystring, Partyncstring, Partystring1, partystring2, partystring3 As Object
        Dim GName, Gstring, prd, PCnt, prdstr, PQstr, GRSTR, GPstring, fstr, fprodname, GRUP2, PR2 As Object
        Dim tmprecsethead, Tmprecsetline, tmprecsetReject, recorddetail As Object
        Dim MF1 As clsPmsErrorLog
        MF1 = New clsPmsErrorLog
        CN = New ADODB.Connection
        CN.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        REC = New ADODB.Recordset

        Dim Frmyear As Date
        Dim tempfrmyear As String
        Dim ys As String
        Dim ys1, ys2 As Integer
        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then

            Dim REC3 As ADODB.Recordset
            REC3 = New ADODB.Recordset
            Dim tmpstr3 As String
            tmpstr3 = "SELECT yearfrom, yearto,prefix From company"
            REC3.Open(tmpstr3, CN, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' A Date holding only midnight and no day counts as not set, so the company year range
            ' is used instead.
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                cdt1 = REC3("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = REC3("yearto").Value
                cdt1.AddDays(1)

                Frmyear = REC3("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If
            REC3.Close()

            ' A result of 5 from the date dialog ends the run with no report and no change to
            ' DispRecord.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                CN.Close()
                Exit Function
            End If
        Else
            If IsDate(cdt1) = False Or cdt1 = "12:00:00 AM" Or IsDate(cdt2) = False Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    CN.Close()
                    Exit Function
                End If
            End If
        End If
        ' Month/day/year order is needed because these strings go between # delimiters in the
        ' party query.
        fromdate = VB.Format(cdt1, "MM/dd/yyyy")
        todate = VB.Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        Dim rsgdcnt As Object
        rsgdcnt = Nothing
        rsgdcnt = New ADODB.Recordset
        rsgdcnt.Open("select GodownName,GodownNo from Godown" _
        & " ORDER BY GodownName", CN, ADODB.CursorTypeEnum.adOpenStatic)
        ' GodownCnt decides three things: whether the godown grid is shown, whether products are
        ' limited to godowns, and whether the product list uses the union query.
        If rsgdcnt.RecordCount > 0 Then
            GodownCnt = 0
            GodownCnt = rsgdcnt.RecordCount
        Else
            GodownCnt = 0
        End If
        If rsgdcnt.State = 1 Then
            rsgdcnt.Close()
        End If

        Dim tempstr, tempstr1, tempstr2, tempstr3 As String
        Dim idStr, idWidthstr, idalignstr As String

        sql1 = "Select distinct [group].groupname,[group].gno from Product left join [group] on product.groupname=[group].groupname  order by [group].groupname"

        tempstr = "Group,No."
        tempstr1 = "3000,800"
        tempstr2 = "1,1"
        tempstr3 = "select GodownName,GodownNo from Godown" _
               & " ORDER BY GodownName"
        idStr = "Godown,No"
        idWidthstr = "3000,800"
        idalignstr = "1,1"

        Dim SQLFst_GRP As String = "Select Group "
        SK_FrmCusparty.Text1.MaxLength = 5

        If Val(GodownCnt) > 0 Then

            Sk_LoadCusparty(sql1, 0, tempstr, tempstr1, tempstr2, 1, CN, 0, "", "", tempstr3, 0, idStr, idWidthstr, idalignstr, 1, CN, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        Else
            Sk_LoadCusparty(sql1, 0, tempstr, tempstr1, tempstr2, 1, CN, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        End If

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            CN.Close()
            Exit Function
        End If

        ' A grid with one row has only its header, so there is nothing to pick.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            CN.Close()
            Exit Function
        End If

        sel1 = ""

        Dim y, x As Integer

        y = 0
        ' Column 1 equal to 1 marks a ticked row. Column 2 (the group name) is quoted into selno
        ' for product.groupname IN (...). Column 3 goes unquoted into sel1.
        For x = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 1) = 1 Then
                If sel1 = "" Then
                    sel1 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 3)
                Else
                    sel1 = sel1 & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 3)
                End If

                If selno = "" Then
                    selno = SqlTextLiteral(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 2))
                Else
                    selno = selno & "," & SqlTextLiteral(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 2))
                End If

                b = b + 1
                y = y + 1
            End If
        Next

        ' When nothing is ticked, every row is taken. For example, three rows with no ticks give
        ' all three groups.
        If y = 0 Then
            For x = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If sel1 = "" Then
                    sel1 = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 3)
                Else
                    sel1 = sel1 & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 3)
                End If

                If selno = "" Then
                    selno = SqlTextLiteral(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 2))
                Else
                    selno = selno & "," & SqlTextLiteral(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 2))
                End If

                b = b + 1
            Next
        End If

        If Val(GodownCnt) > 0 Then
            godownstr = ""
            Clickedno = ""
            y = 0
            ' Godown names from column 2 are quoted into Clickedno for packdetail.godownname IN
            ' (...). Column 3 values go into godownstr. As with groups, no ticks means all
            ' godowns.
            For x = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(x, 1) = 1 Then
                    If godownstr = "" Then
                        godownstr = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(x, 3)
                    Else
                        godownstr = godownstr & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(x, 3)
                    End If

                    If Clickedno = "" Then
                        Clickedno = SqlTextLiteral(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(x, 2))
                    Else
                        Clickedno = Clickedno & "," & SqlTextLiteral(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(x, 2))
                    End If

                    b = b + 1
                    y = y + 1
                End If
            Next

            If y = 0 Then
                For x = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                    If godownstr = "" Then
                        godownstr = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(x, 3)
                    Else
                        godownstr = godownstr & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(x, 3)
                    End If

                    If Clickedno = "" Then
                        Clickedno = SqlTextLiteral(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(x, 2))
                    Else
                        Clickedno = Clickedno & "," & SqlTextLiteral(SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(x, 2))
                    End If

                    b = b + 1
                Next
            End If

        End If

        SK_FrmCusparty.Close()

        If sel1 = "" Then
            MsgBox("No Group Found!!, Exiting")
            CN.Close()
            Exit Function
        End If

        prodstr = ""

        If Val(GodownCnt) > 0 Then
            ' Only products of the chosen groups with a packdetail row in a chosen godown are
            ' read. Their pno1 values are joined unquoted, for example "12,15,40".
            sql = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from  (product left join packdetail  on product.pno1=packdetail.pno1)left join godown on packdetail.godownname=godown.godownname where product.groupname in(" & selno & ") and packdetail.godownname in(" & Clickedno & ")   "
            tempstr3 = "Select distinct pname,groupname,pno1,noofcase from (" & sql & ") order by pname"
            rsgdcnt = Nothing
            rsgdcnt = New ADODB.Recordset
            rsgdcnt.Open(tempstr3, CN, ADODB.CursorTypeEnum.adOpenStatic)
            If rsgdcnt.State = 1 Then
                If rsgdcnt.RecordCount > 0 Then
                    Do While rsgdcnt.EOF = False
                        If prodstr = "" Then
                            prodstr = CStr(rsgdcnt.Fields("pno1").Value)
                        Else
                            prodstr = prodstr & "," & CStr(rsgdcnt.Fields("pno1").Value)
                        End If
                        rsgdcnt.MoveNext()
                    Loop
                End If
                rsgdcnt.Close()
            End If

        End If

        ' This check must stay before the union query, because prodstr goes into NOT IN (...)
        ' there and an empty list would break that SQL.
        If prodstr = "" And Val(GodownCnt) > 0 Then
            MsgBox("Sorry!, No Transaction Found, Exiting!!")
            CN.Close()
            Exit Function
        End If

        If Val(GodownCnt) > 0 Then
            sql = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from  (product left join packdetail  on product.pno1=packdetail.pno1)left join godown on packdetail.godownname=godown.godownname where product.groupname in(" & selno & ") and packdetail.godownname in(" & Clickedno & ")   "
            tempstr3 = "Select distinct pname,groupname,pno1,noofcase from (" & sql & ") "

            ' This half holds the group products missing from the godown list. The two halves
            ' never share a pno1, so together they list every product of the chosen groups.
            tempstr2 = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from product where product.groupname in(" & selno & ") and pno1 not in (" & prodstr & ")"
            tempstr1 = "Select distinct pname,groupname,pno1,noofcase from (" & tempstr3 & " union all " & tempstr2 & ") order by pname"


        Else
            tempstr1 = "Select distinct product.pname,Product.groupname,Product.pno1,Product.noofcase from Product where product.groupname in(" & selno & ") " _
            & " order by product.pname "
        End If
        tempstr = "Product,Group,Pno,NoofCase"
        tempstr2 = "3000,2000,800,800"
        tempstr3 = "1,1,1,1"

        ' Only parties with a pack dated inside the period are offered, with both end dates
        ' included by BETWEEN.
        sql1 = " select distinct party.pname,party.pcode from (pack left join packdetail on pack.invno=packdetail.invno)  left join party on pack.pcode=party.pcode where pack.invdate between # " & fromdate & "# and # " & todate & "#" & " order by party.pname"

        pstring = "PARTY,PCODE"
        GrpnamefilterString = "2500,1200"
        GNoString = "1,1"
        ' The four options after the prefix appear in the same order as PnoString values 1 to 4
        ' below.
        Partystring = "|SL|WITHOUT SRO/MRO/QRO,WITHOUT SRO,WITHOUT MRO,WITHOUT QRO"
        idStr = "Select"
        idWidthstr = "2500"
        idalignstr = "1"
        SQLFst_GRP = "Select PARTY "

        SK_FrmCusparty.Text1.MaxLength = 5

        Sk_LoadCusparty(tempstr1, 0, tempstr, tempstr2, tempstr3, 1, CN, 0, "", "Show Qty In Upper Limit", sql1, 0, pstring, GrpnamefilterString, GNoString, 1, CN, Partystring, 1, idStr, idWidthstr, idalignstr, 2, CN, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select The Range", "", "", False)

        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            CN.Close()
            Exit Function
        End If

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
            CN.Close()
            Exit Function
        End If

        prodstr = ""
        GRSTR = ""
        y = 0
        ' The product grid columns follow its headers: column 2 is the product name, quoted into
        ' prd; column 4 is Pno, into prodstr; column 5 is NoofCase, into GRSTR. No ticks means
        ' every product.
        For x = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 1) = 1 Then
                If prodstr = "" Then
                    prodstr = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 4)
                Else
                    prodstr = prodstr & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 4)
                End If

                If GRSTR = "" Then
                    GRSTR = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 5)
                Else
                    GRSTR = GRSTR & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 5)
                End If

                If prd = "" Then
                    prd = SqlTextLiteral(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 2))
                Else
                    prd = prd & "," & SqlTextLiteral(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 2))
                End If

                b = b + 1
                y = y + 1
            End If
        Next

        If y = 0 Then
            For x = 1 To SK_FrmCusparty.MSHFlexGrid1.Rows - 1
                If prodstr = "" Then
                    prodstr = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 4)
                Else
                    prodstr = prodstr & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 4)
                End If

                If GRSTR = "" Then
                    GRSTR = SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 5)
                Else
                    GRSTR = GRSTR & "," & SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 5)
                End If

                If prd = "" Then
                    prd = SqlTextLiteral(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 2))
                Else
                    prd = prd & "," & SqlTextLiteral(SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(x, 2))
                End If
                b = b + 1
            Next
        End If

        If prodstr = "" Then
            MsgBox("No Transaction Found!!, Exiting")
            CN.Close()
            Exit Function
        End If

        Partystring1 = ""
        y = 0
        ' No parties had a pack in the period, so the run ends here.
        If SK_FrmCusparty.MSHFlexGrid2.Rows = 1 Then
            CN.Close()
            Exit Function
        End If
        ' Column 3 is the party code, joined unquoted into Partystring1. No ticks means every
        ' party.
        For x = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(x, 1) = 1 Then
                If Partystring1 = "" Then
                    Partystring1 = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(x, 3)
                Else
                    Partystring1 = Partystring1 & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(x, 3)
                End If

                b = b + 1
                y = y + 1
            End If
        Next

        If y = 0 Then
            For x = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If Partystring1 = "" Then
                    Partystring1 = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(x, 3)
                Else
                    Partystring1 = Partystring1 & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(x, 3)
                End If

                b = b + 1
            Next
        End If

        If Partystring1 = "" Then
            MsgBox("No Party Found!!, Exiting")
            CN.Close()
            Exit Function
        End If

        ' The first ticked row of the option grid wins; with nothing ticked, option 1 is used. For
        ' example, ticking rows 2 and 4 gives 2.
        PnoString = 1
        If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(1, 1) = 1 Then
            PnoString = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(2, 1) = 1 Then
            PnoString = 2
        ElseIf SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(3, 1) = 1 Then
            PnoString = 3
        ElseIf SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(4, 1) = 1 Then
            PnoString = 4
        Else
            PnoString = 1
        End If

        ' srostr is always passed as 1.
        srostr = 1
        Partyncfilterstring = False
        If SK_FrmCusparty.Check1.Checked = True Then
            Partyncfilterstring = True
        Else
            Partyncfilterstring = False
        End If

        SK_FrmCusparty.Close()

        ' DispStack is passed by value, so the new depth reaches the caller only through retval11.
        ' Slots 1 to 14 repeat the builder's arguments so the report can be shown again without
        ' the dialogs.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Quotation Without Order" & "|" & "PMS" & "|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = fromdate
        DispRecord(DispStack, 4) = todate
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(prodstr)
        DispRecord(DispStack, 8) = CStr(prd)
        DispRecord(DispStack, 9) = CStr(GRSTR)
        DispRecord(DispStack, 10) = CStr(Partyncfilterstring)
        DispRecord(DispStack, 11) = CStr(Partystring1)
        DispRecord(DispStack, 12) = CStr(srostr)
        DispRecord(DispStack, 13) = CStr(godownstr)
        DispRecord(DispStack, 14) = CStr(Clickedno)

        MR_PackWithoutOrderQuotation(myform, constring, fromdate, todate, cdt1, cdt2, prodstr, prd, GRSTR, Partyncfilterstring, Partystring1, srostr, godownstr, Clickedno, PnoString, LoginOperator, RptMenuPath, RptLegend, LetterFormat)

        ' retval11 is cleared first so that keys "1" and "2" can be added again on every call.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        CN.Close()
        Return retval11
    End Function

    ''' <summary>
    ''' Wraps a value in single quotes and doubles any quote inside it, so ab'c becomes 'ab''c'.
    ''' </summary>
    Private Shared Function SqlTextLiteral(ByVal value As Object) As String
        Return "'" & VB.Replace(CStr(value), "'", "''") & "'"
    End Function


End Class
