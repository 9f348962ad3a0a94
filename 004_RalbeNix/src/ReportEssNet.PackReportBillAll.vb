Partial Public Class ReportEssNet

    '//// Code Shifted from Report Area in Class ReportEssNet...

    Public Sub PackReportBillAll(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TCOM As String, ByVal h_cdt1 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)

        On Error Resume Next
        Dim msg As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        Dim sOtp As String

        cn.Open(constring)
        Dim st As String
        Dim mhandle As Integer

        Dim inti As Integer
        Dim icnt As Long
        Dim mCt As Long

        Dim rowindex As Integer
        Dim headerrow As Integer
        Dim cPcode As String
        Dim ntotalqty As Double
        Dim ntotal As Double
        Dim ndisc As Double
        Dim ntax As Double
        Dim ncdisc As Double
        Dim nfrt As Double
        Dim nnet As Double

        Dim tHeader(12) As String
        Dim Rec1 As New ADODB.Recordset
        Dim pMsg As String

        myform.Label3.Font = New Font((myform.Label3.Font.name).ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Text = "|| Sale Report, Pack Challan Sale Challan Bill Wise Report ||"
        myform.Label3.Text = "Challan Bill Wise Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        With myform

            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.set_Cols(11)
            .MSHFlexGrid1.Fixedrows = 1

            Dim cmdInv As New ADODB.Command
            cmdInv.ActiveConnection = cn
            ' PackInvnoList appends its ADODB parameters to cmdInv in the same order as the "?"
            ' markers it returns, so it must be given this same command, and no other parameters
            ' may be added to it.
            st = "select pack.*,party.pname as pname, party.address1 as address1, party.city as city from pack left join party on party.pcode=pack.pcode where invno in(" & PackInvnoList(P_TCOM, cmdInv) & ") order by [invdate],val(invno)"
            cmdInv.CommandText = st
            Rec1 = Nothing
            Rec1 = New ADODB.Recordset
            Rec1.Open(cmdInv, Type.Missing, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)

            ' MoveFirst is skipped when there are no rows, since it has no record to move to.
            If Rec1.RecordCount > 0 Then Rec1.MoveFirst()

            tHeader(1) = "CHALLAN NO"
            tHeader(2) = "CHALLAN DATE"
            tHeader(3) = "PARTY"
            tHeader(4) = "ADDRESS"
            tHeader(5) = "CITY"
            tHeader(6) = "AMT"
            tHeader(7) = "DISC"
            tHeader(8) = "TAX"
            tHeader(9) = "CASH DISC"
            tHeader(10) = "FRIEGHT/OTHER"
            tHeader(11) = "GROSS"

            headerrow = 0
            Do

                ' tHeader starts at index 1 and grid columns start at 0, so column c shows
                ' tHeader(c + 1). Counting 0 to 10 covers the 11 columns set above.
                .MSHFlexGrid1.set_TextMatrix(0, headerrow, tHeader(headerrow + 1))

                headerrow = headerrow + 1
            Loop While headerrow <= 10
            .MSHFlexGrid1.set_ColWidth(0, 1500)
            .MSHFlexGrid1.set_ColWidth(1, 1600)
            .MSHFlexGrid1.set_ColWidth(2, 3200)
            .MSHFlexGrid1.set_ColWidth(3, 3000)
            .MSHFlexGrid1.set_ColWidth(4, 1300)
            .MSHFlexGrid1.set_ColWidth(5, 1500)
            .MSHFlexGrid1.set_ColWidth(6, 1100)
            .MSHFlexGrid1.set_ColWidth(7, 1100)
            .MSHFlexGrid1.set_ColWidth(8, 1200)
            .MSHFlexGrid1.set_ColWidth(9, 1700)
            .MSHFlexGrid1.set_ColWidth(10, 1500)

            ' For MSHFlexGrid alignment, 1 is left-centre, used for the text columns. 7 is
            ' right-centre, used for the amount columns from 5 on.
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)

            .MSHFlexGrid1.set_ColAlignment(1, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(1, 1)

            .MSHFlexGrid1.set_ColAlignment(2, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(2, 1)

            .MSHFlexGrid1.set_ColAlignment(3, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(3, 1)

            .MSHFlexGrid1.set_ColAlignment(4, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(4, 1)

            .MSHFlexGrid1.set_ColAlignment(5, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(5, 7)

            .MSHFlexGrid1.set_ColAlignment(6, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(6, 7)

            .MSHFlexGrid1.set_ColAlignment(7, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(7, 7)

            .MSHFlexGrid1.set_ColAlignment(8, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(8, 7)

            .MSHFlexGrid1.set_ColAlignment(9, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(9, 7)

            .MSHFlexGrid1.set_ColAlignment(10, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(10, 7)


            ntotalqty = 0
            ntotal = 0
            ndisc = 0
            ntax = 0
            ncdisc = 0
            nfrt = 0
            nnet = 0

            rowindex = 1
            headerrow = 0

            ' cellfontbold applies to the current Row and Col, so both must be set before it.
            .MSHFlexGrid1.row = rowindex
            .MSHFlexGrid1.col = 2
            .MSHFlexGrid1.cellfontbold = True
            .MSHFlexGrid1.set_TextMatrix(rowindex, 2, "Route Name : ")


            rowindex += 1
            ' The grid must already have a row before TextMatrix can write to it, so Rows grows
            ' ahead of each new rowindex.
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.row = rowindex
            .MSHFlexGrid1.col = 2
            .MSHFlexGrid1.cellfontbold = True
            .MSHFlexGrid1.set_TextMatrix(rowindex, 2, "Delivery Man : ")

            rowindex += 1
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1
            .MSHFlexGrid1.row = rowindex
            .MSHFlexGrid1.col = 2
            .MSHFlexGrid1.cellfontbold = True
            .MSHFlexGrid1.set_TextMatrix(rowindex, 2, "Vehicle No : ")

            ' This skips a blank row: the labels sit in rows 1 to 3, and data starts in row 5 once
            ' Rows reaches 6.
            rowindex += 2

            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 2

            icnt = Rec1.RecordCount
            Do While Rec1.State = 1 AndAlso Rec1.EOF = False

                If letterformat = 0 Then

                    ' AbsolutePosition is 1 only for the first record. That is when the progress
                    ' window is opened and mhandle is set. On later records, a True from
                    ' pmsProcessStatus ends the sub at once, before any totals are written.
                    inti = Rec1.AbsolutePosition
                    mCt = inti
                    sOtp = "Challan Bill Wise Sale Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")

                    If Val(mCt) = 1 Then
                        mhandle = pmsSetProcess("Please Wait !!! Preparing Report.....", sOtp)
                    Else
                        If pmsProcessStatus(mhandle, "") = True Then
                            Rec1.Close()
                            cn.Close()
                            Exit Sub
                        End If
                    End If

                    pMsg = "Gathering Information....."
                End If
                ' ************************* Insert Data ********************

                .MSHFlexGrid1.set_TextMatrix(rowindex, 0, Rec1.Fields("invno").Value)
                .MSHFlexGrid1.set_TextMatrix(rowindex, 1, Format(Rec1.Fields("invdate").Value, "dd/MM/yy"))
                cPcode = Rec1.Fields("pcode").Value
                .MSHFlexGrid1.set_TextMatrix(rowindex, 2, Rec1.Fields("pname").Value)
                .MSHFlexGrid1.set_TextMatrix(rowindex, 3, Rec1.Fields("address1").Value)
                .MSHFlexGrid1.set_TextMatrix(rowindex, 4, Rec1.Fields("city").Value)
                .MSHFlexGrid1.set_TextMatrix(rowindex, 5, Format(Rec1.Fields("total").Value, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(rowindex, 6, Format(Rec1.Fields("prodwisediscount").Value, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(rowindex, 7, Format(Rec1.Fields("prodwisetax").Value, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format(Rec1.Fields("cashdiscount").Value, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(rowindex, 9, Format(Rec1.Fields("frieght").Value, "########0.00"))
                .MSHFlexGrid1.set_TextMatrix(rowindex, 10, Format(Rec1.Fields("gross").Value, "########0.00"))

                ' Totals are summed from the raw field values, not from the two-decimal text shown
                ' in the grid.
                nnet = nnet + Rec1.Fields("gross").Value
                ntotal = ntotal + Rec1.Fields("total").Value
                ndisc = ndisc + Rec1.Fields("prodwisediscount").Value
                ntax = ntax + Rec1.Fields("prodwisetax").Value
                ncdisc = ncdisc + Rec1.Fields("cashdiscount").Value
                nfrt = nfrt + Rec1.Fields("frieght").Value

                ' ********************************************************

                .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

                rowindex += 1
                ' headerrow was reset to 0 before the loop and now counts challans. Its final
                ' value is shown as the count on the Total row.
                headerrow = headerrow + 1
                Rec1.MoveNext()

            Loop
            'Total

            .mshflexgrid1.row = rowindex
            .mshflexgrid1.col = 0
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.set_TextMatrix(rowindex, 0, "Total : ")

            .MSHFlexGrid1.set_TextMatrix(rowindex, 1, headerrow)


            .mshflexgrid1.row = rowindex
            .mshflexgrid1.col = 5
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.set_TextMatrix(rowindex, 5, Format(ntotal, "########0.00"))


            .mshflexgrid1.row = rowindex
            .mshflexgrid1.col = 6
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.set_TextMatrix(rowindex, 6, Format(ndisc, "########0.00"))


            .mshflexgrid1.row = rowindex
            .mshflexgrid1.col = 7
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.set_TextMatrix(rowindex, 7, Format(ntax, "########0.00"))

            .mshflexgrid1.row = rowindex
            .mshflexgrid1.col = 8
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.set_TextMatrix(rowindex, 8, Format(ncdisc, "########0.00"))

            .mshflexgrid1.row = rowindex
            .mshflexgrid1.col = 9
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.set_TextMatrix(rowindex, 9, Format(nfrt, "########0.00"))

            .mshflexgrid1.row = rowindex
            .mshflexgrid1.col = 10
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.set_TextMatrix(rowindex, 10, Format(nnet, "########0.00"))


            ' Adding two rows leaves one blank row between the Total row and the TOTAL SALES line.
            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 2

            rowindex += 2


            .MSHFlexGrid1.Row = rowindex
            .MSHFlexGrid1.Col = 0
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow

            .MSHFlexGrid1.set_TextMatrix(rowindex, 0, "TOTAL SALES : ")

            .MSHFlexGrid1.Row = rowindex
            .MSHFlexGrid1.Col = 1
            .mshflexgrid1.cellfontbold = True
            .MSHFlexGrid1.CellBackColor = Color.Yellow
            .MSHFlexGrid1.set_TextMatrix(rowindex, 1, Format(nnet, "########0.00"))

            .MSHFlexGrid1.Rows = .MSHFlexGrid1.Rows + 1

            If IsNothing(Rec1) = False Then
                If Rec1.State = 1 Then Rec1.Close()
                Rec1 = Nothing
            End If
            ' Mid keeps the logged report title to at most 200 characters.
            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), "", "")

            ' If letterformat is not 0, no progress window was opened and mhandle is still 0 here.
            pmsCloseProcess(mhandle)

            WriteUserlog(.Text, Mid(.Label3.Text, 1, 200), constring, LoginOperator)

        End With
        cn.Close()
        Rec1 = Nothing

        System.GC.Collect()

    End Sub

    ''' <summary>
    ''' Turns a list of invoice numbers separated by commas or whitespace into the body of an IN
    ''' list. For example, 101, 'A-5', 12.5 gives 101,?,12.5 and appends one parameter holding A-5.
    ''' </summary>
    Private Function PackInvnoList(ByVal invList As String, ByVal cmd As ADODB.Command) As String
        Dim sb As New System.Text.StringBuilder
        If invList Is Nothing Then invList = ""
        Dim n As Integer = invList.Length
        Dim i As Integer = 0
        Do While i < n
            Dim c As Char = invList(i)
            If Char.IsWhiteSpace(c) OrElse c = ","c Then
                i += 1
                Continue Do
            End If
            Dim item As String
            Dim asParam As Boolean = True
            ' A value in single or double quotes runs to the matching closing quote, and a doubled
            ' quote inside it stands for one quote, so 'O''Neil' gives O'Neil. If the closing
            ' quote is missing, the value runs to the end of the string.
            If c = "'"c OrElse c = """"c Then
                Dim v As New System.Text.StringBuilder
                i += 1
                Do While i < n
                    If invList(i) = c Then
                        If i + 1 < n AndAlso invList(i + 1) = c Then
                            v.Append(c)
                            i += 2
                        Else
                            i += 1
                            Exit Do
                        End If
                    Else
                        v.Append(invList(i))
                        i += 1
                    End If
                Loop
                item = v.ToString()
            Else
                Dim startPos As Integer = i
                ' An unquoted value ends only at a comma, not at whitespace, so "1 2" stays one
                ' value. It fails the number test and is sent as a parameter.
                Do While i < n AndAlso invList(i) <> ","c
                    i += 1
                Loop
                item = invList.Substring(startPos, i - startPos).Trim()
                ' Only plain digits with an optional decimal part are written into the SQL text. A
                ' sign or any other character makes the value a parameter.
                If System.Text.RegularExpressions.Regex.IsMatch(item, "^[0-9]+(\.[0-9]+)?$") Then asParam = False
            End If
            If sb.Length > 0 Then sb.Append(",")
            If asParam Then
                ' The size is at least 1, so an empty quoted value still gets a non-zero parameter
                ' size.
                cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(item.Length, 1), item))
                sb.Append("?")
            Else
                sb.Append(item)
            End If
        Loop
        Return sb.ToString()
    End Function

End Class
