Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class ReportEssNet

    Public Sub SK_DailyPartyReport(ByVal myform As Object, ByVal constring As String, ByVal P_RTYPE As Integer, ByVal P_RT As Integer, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_TPROD1 As String, ByVal A_NO As String, ByVal CB As Integer, ByVal zfigure As Boolean, ByVal LoginOperator As String, ByVal RptMenuPath As String, ByVal RptLegend As String, ByVal letterformat As Integer)
        On Error Resume Next
        Dim k As New clsPmsErrorLog
        Dim p As ADODB.Connection
        p = New ADODB.Connection
        p.Open(constring)
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            Exit Sub
        End If
        Dim trs As New ADODB.Recordset
        Dim trs1 As New ADODB.Recordset
        Dim trs2 As New ADODB.Recordset
        Dim trs3 As New ADODB.Recordset
        Dim trs5 As New ADODB.Recordset
        Dim trs6 As New ADODB.Recordset
        Dim K1 As Integer
        K1 = 1
        Dim dl As String
        Dim dm As String
        Dim cmonth As String
        Dim sqlstring11 As String
        Dim sqlstring12 As String
        Dim sqlstring13 As String
        Dim sqlstring14 As String
        Dim sqlstring15 As String
        Dim sqlstring1 As String
        Dim sqlstring2 As String
        Dim sqlstring3 As String
        Dim sqlstring4 As String
        Dim ad1 As String
        Dim ad2 As String
        Dim sqlstring As String
        Dim sqlstring10 As String
        Dim ad3 As Double
        Dim ad4 As Double
        Dim l As Integer
        Dim jkp As Integer
        Dim chk As Boolean
        Dim chk1 As Boolean
        Dim lx As Double
        Dim lx2 As Double
        Dim entry As Integer
        Dim stemp3 As String
        Dim ADATE As String
        Dim recdate As String
        Dim s14 As String
        Dim pnm As String
        Dim j2 As Integer
        Dim curday As Double
        Dim prevday As Double
        Dim ad6 As Integer
        Dim arr(10) As Double
        Dim row(10) As Double
        Dim ad7 As Integer
        Dim m1 As Integer
        Dim fy As String
        Dim fy1 As String
        Dim fy2 As String

        Dim sum As Double = 0
        Dim st3 As Double = 0
        Dim st4 As Double = 0
        Dim at1 As Double = 0
        Dim at2 As Double = 0
        Dim m2 As Double = 0
        Dim s1 As Double = 0
        Dim s2 As Double = 0
        fy = ""
        fy1 = ""
        fy2 = ""

        If P_RT = 1 Then
            cmonth = "D-W-M OverAll Daily Party Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        If P_RT = 2 Then
            cmonth = "D-W-M OverAll Weekly Party Wise From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If
        If P_RT = 3 Then
            cmonth = "D-W-M OverAll Monthly Party Wise From  : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        End If

        fy = "SELECT sum(dropening-cropening) as opng FROM PARTY WHERE  accounttype=16"
        trs = Nothing
        trs = New ADODB.Recordset
        trs.Open(fy, p, ADODB.CursorTypeEnum.adOpenStatic)

        If trs.RecordCount > 0 Then
            If Not IsDBNull(trs.Fields("opng").Value) Then
                st4 = trs.Fields("opng").Value
            End If
        End If

        If Not IsNothing(trs) Then
            If trs.State = 1 Then
                trs.Close()
                trs = Nothing
            End If
        End If

        With myform
            .Label3.Font = New System.Drawing.Font(.Label3.Font.name.ToString, .Label3.Font.size, System.Drawing.FontStyle.Bold)
            If P_RT = 1 Then
                .Text = "|| D-W-M Party Wise Daily Report ||"
                .Label3.Text = "D-W-M Party Wise Daily Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            ElseIf P_RT = 2 Then
                .Text = "|| D-W-M Party Wise Weekly Report ||"
                .Label3.Text = "D-W-M Party Wise Weekly Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            ElseIf P_RT = 3 Then
                .Text = "|| D-W-M OverAll Monthly Report ||"
                .Label3.Text = "D-W-M Party Wise Monthly Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
            End If
        End With

        Call JK_ShowProgressbar("D W M Party Wise Report ", "Preparing...", myform, 0, 0, "")
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        P_TPROD1 = P_TPROD1 & "," & Val(0)
        ''....... Selection.
        If P_RT = 1 Or P_RT = 3 Then

            If JK_ReSetProgressbar("D W M Party Wise Report", "Preparing...", 0, 0, "", -1) Then p.Close() : Exit Sub

            If P_RT = 1 Then

                If zfigure = False Then
                    sqlstring11 = "Select '1' As Type1,'1' As Type,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt " & _
                        "FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode) " & _
                        " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " and party.pcode in (" & P_TPROD1 & ")   Group By Sale.Invdate "
                    sqlstring12 = "Select '1' As Type1,'2' As Type,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt  " & _
                        " FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode)  " & _
                        " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " and party.pcode in (0)   Group By Sale.Invdate "

                    sqlstring3 = "Select distinct party.pcode,party.pname,party.city from sale " & _
                                "inner join party on sale.pcode=party.pcode Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# and party.pcode in (" & P_TPROD1 & ") "
                    ''Transferout
                    sqlstring13 = "Select '1' As Type1,'1' As Type,Format(Transferout.Invdate,'MMM yy') As sMonth,Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt  " & _
                        " FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode) " & _
                        " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " and party.pcode in (" & P_TPROD1 & ")   Group By Transferout.Invdate "
                    sqlstring14 = "Select '1' As Type1,'1' As Type,Format(Transferout.Invdate,'MMM yy') As sMonth,Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt " & _
                        "FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode)  " & _
                        " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " and party.pcode in (0)   Group By Transferout.Invdate "

                    sqlstring15 = "Select distinct party.pcode,party.pname,party.city from Transferout " & _
                                 "inner join party on Transferout.pcode=party.pcode Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# and party.pcode in (" & P_TPROD1 & ") "

                ElseIf zfigure = True Then
                    sqlstring11 = "Select '1' As Type1,'1' As Type,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt " & _
                        "FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode) " & _
                        " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " Group By Sale.Invdate "
                    sqlstring12 = "Select '1' As Type1,'2' As Type,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt  " & _
                        " FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode)  " & _
                        " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " and party.pcode in (0)   Group By Sale.Invdate "

                    sqlstring3 = "Select distinct party.pcode,party.pname as party,party.city from party " & _
                                 " Where party.accounttype=1  "
                    ''Transferout
                    sqlstring13 = "Select '1' As Type1,'1' As Type,Format(Transferout.Invdate,'MMM yy') As sMonth,Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt  " & _
                        " FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode) " & _
                        " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        "  Group By Transferout.Invdate "
                    sqlstring14 = "Select '1' As Type1,'1' As Type,Format(Transferout.Invdate,'MMM yy') As sMonth,Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt " & _
                        "FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode)  " & _
                        " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " and party.pcode in (0)   Group By Transferout.Invdate "

                    sqlstring15 = "Select distinct party.pcode,party.pname as party,party.city from party " & _
                                 " Where party.accounttype=1  "
                End If

                If P_RTYPE = 1 Then
                    ''sale
                    sqlstring10 = sqlstring11 & " UNION " & sqlstring12 & " Order By Type1,sDate,Type"
                ElseIf P_RTYPE = 2 Then
                    sqlstring10 = sqlstring13 & " UNION " & sqlstring14 & " Order By Type1,sDate,Type"
                Else
                    sqlstring10 = "Select distinct Type1,[Type],sMonth,sDate from(" & sqlstring11 & " UNION " & sqlstring12 & " UNION " & _
                        sqlstring13 & " UNION " & sqlstring14 & " Order By Type1,sDate,Type" & ") Order By Type1,sDate,Type"

                End If
                trs = Nothing
                trs = New ADODB.Recordset
                Err.Clear()
                trs.Open(sqlstring10, p, ADODB.CursorTypeEnum.adOpenStatic)
                lx = trs.RecordCount
                lx2 = st4

            ElseIf P_RT = 3 Then
                If zfigure = False Then
                    sqlstring11 = "Select Format(Sale.Invdate,'MMM yy') As sMonth,Format(Sale.Invdate,'MM ') as mth,Format(Sale.Invdate,'yy') as yearr " & _
                        " FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode) " & _
                        " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " and party.pcode in (" & P_TPROD1 & ")    "
                    sqlstring12 = "Select Format(Sale.Invdate,'MMM yy') As sMonth,Format(Sale.Invdate,'MM ') as mth,Format(Sale.Invdate,'yy') as yearr   " & _
                        " FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode)  " & _
                        " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " and party.pcode in (0)    "

                    sqlstring3 = "Select distinct party.pcode,party.pname,party.city from sale " & _
                                "inner join party on sale.pcode=party.pcode Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# and party.pcode in (" & P_TPROD1 & ") "
                    ''Transferout
                    sqlstring13 = "Select Format(Transferout.Invdate,'MMM yy') As sMonth,Format(Transferout.Invdate,'MM ') as mth,Format(Transferout.Invdate,'yy') as yearr " & _
                        " FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode) " & _
                        " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " and party.pcode in (" & P_TPROD1 & ")    "
                    sqlstring14 = "Select Format(Transferout.Invdate,'MMM yy') As sMonth,Format(Transferout.Invdate,'MM ') as mth,Format(Transferout.Invdate,'yy') as yearr" & _
                        " FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode)  " & _
                        " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " and party.pcode in (0)   "

                    sqlstring15 = "Select distinct party.pcode,party.pname,party.city from Transferout " & _
                                "inner join party on Transferout.pcode=party.pcode Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# and party.pcode in (" & P_TPROD1 & ") "

                ElseIf zfigure = True Then

                    sqlstring11 = "Select Format(Sale.Invdate,'MMM yy') As sMonth,Format(Sale.Invdate,'MM ') as mth,Format(Sale.Invdate,'yy') as yearr " & _
                        " FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode) " & _
                        " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  " & _
                        " "
                    sqlstring12 = "Select Format(Sale.Invdate,'MMM yy') As sMonth,Format(Sale.Invdate,'MM ') as mth,Format(Sale.Invdate,'yy') as yearr   " & _
                        " FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode)  " & _
                        " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " and party.pcode in (0)    "

                    sqlstring3 = "Select distinct party.pcode,party.pname as party,party.city from party " & _
                                 " Where party.accounttype=1  "
                    ''Transferout
                    sqlstring13 = "Select Format(Transferout.Invdate,'MMM yy') As sMonth,Format(Transferout.Invdate,'MM ') as mth,Format(Transferout.Invdate,'yy') as yearr  " & _
                        " FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode) " & _
                        " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#    "
                    sqlstring14 = "Select Format(Transferout.Invdate,'MMM yy') As sMonth,Format(Transferout.Invdate,'MM ') as mth,Format(Transferout.Invdate,'yy') as yearr" & _
                        " FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode)  " & _
                        " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " and party.pcode in (0)    "

                    sqlstring15 = "Select distinct party.pcode,party.pname as party,party.city from party " & _
                                 " Where party.accounttype=1  "

                End If

                If P_RTYPE = 1 Then
                    sqlstring10 = "Select distinct sMonth,mth,yearr from(" & sqlstring11 & " UNION " & sqlstring12 & " Order By yearr,mth) Order By yearr,mth"
                ElseIf P_RTYPE = 2 Then
                    sqlstring10 = "Select distinct sMonth,mth,yearr from(" & sqlstring13 & " UNION " & sqlstring14 & " Order By yearr,mth) Order By yearr,mth"
                Else
                    sqlstring10 = "Select distinct sMonth,mth,yearr from(" & sqlstring11 & " UNION " & sqlstring12 & " UNION " & _
                        sqlstring13 & " UNION " & sqlstring14 & " Order By yearr,mth" & ") Order By yearr,mth"

                End If
                trs = Nothing
                trs = New ADODB.Recordset

                Err.Clear()
                trs.Open(sqlstring10, p, ADODB.CursorTypeEnum.adOpenStatic)

                lx = trs.RecordCount
                lx2 = st4
            End If
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                JK_CloseProgressbar()
                p.Close()
                Exit Sub
            End If


            '...... prepare grid.

            With myform
                .MSHFlexGrid1.Clear()
                .MSHFlexGrid1.Rows = 2
                .MSHFlexGrid1.set_Cols(2)

                .MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY NAME")
                .MSHFlexGrid1.set_ColWidth(0, 3000)
                .MSHFlexGrid1.set_ColAlignment(0, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(0, 1)
                .MSHFlexGrid1.set_TextMatrix(0, 1, "CITY")
                .MSHFlexGrid1.set_ColWidth(1, 1500)
                .MSHFlexGrid1.set_ColAlignment(1, 1)
                .MSHFlexGrid1.set_ColAlignmentFixed(1, 1)
                .MSHFlexGrid1.FixedRows = 1
            End With

            While Not trs.EOF = True
                If P_RT = 1 Then

                    jkp = myform.msHFlexGrid1.get_Cols
                    myform.msHFlexGrid1.set_Cols(jkp + 1)
                    myform.MSHFlexGrid1.set_TextMatrix(0, jkp, Format(trs.Fields("sDate").Value, "dd/MM/yy"))
                    myform.MSHFlexGrid1.set_ColWidth(jkp, 1500)
                    myform.MSHFlexGrid1.set_ColAlignment(jkp, 7)
                    myform.MSHFlexGrid1.set_ColAlignmentFixed(jkp, 7)
                ElseIf P_RT = 3 Then
                    jkp = myform.msHFlexGrid1.get_Cols
                    myform.msHFlexGrid1.set_Cols(jkp + 1)
                    myform.MSHFlexGrid1.set_TextMatrix(0, jkp, trs.Fields("sMonth").Value)

                    myform.MSHFlexGrid1.set_ColWidth(jkp, 1500)
                    myform.MSHFlexGrid1.set_ColAlignment(jkp, 7)
                    myform.MSHFlexGrid1.set_ColAlignmentFixed(jkp, 7)
                End If

                jkp = myform.msHFlexGrid1.get_Cols
                myform.msHFlexGrid1.set_Cols(jkp + 1)
                myform.MSHFlexGrid1.set_TextMatrix(0, jkp, "NET AMT")

                myform.MSHFlexGrid1.set_ColWidth(jkp, 1500)
                myform.MSHFlexGrid1.set_ColAlignment(jkp, 7)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(jkp, 7)
                trs.MoveNext()
            End While
            jkp = myform.msHFlexGrid1.get_Cols
            myform.msHFlexGrid1.set_Cols(jkp + 1)
            myform.MSHFlexGrid1.set_TextMatrix(0, jkp, "TOTAL AMT")
            myform.MSHFlexGrid1.set_ColWidth(jkp, 1700)
            myform.MSHFlexGrid1.set_ColAlignment(jkp, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(jkp, 7)

            jkp = myform.msHFlexGrid1.get_Cols
            myform.msHFlexGrid1.set_Cols(jkp + 1)
            myform.MSHFlexGrid1.set_TextMatrix(0, jkp, "NET TOTAL")
            myform.MSHFlexGrid1.set_ColWidth(jkp, 1700)
            myform.MSHFlexGrid1.set_ColAlignment(jkp, 7)
            myform.MSHFlexGrid1.set_ColAlignmentFixed(jkp, 7)

            If P_RT = 3 And CB = 1 Then
                jkp = myform.msHFlexGrid1.get_Cols
                myform.msHFlexGrid1.set_Cols(jkp + 1)
                myform.MSHFlexGrid1.set_TextMatrix(0, jkp, "HQtr")
                myform.MSHFlexGrid1.set_ColWidth(jkp, 1500)
                myform.MSHFlexGrid1.set_ColAlignment(jkp, 1)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(jkp, 1)

                jkp = myform.msHFlexGrid1.get_Cols
                myform.msHFlexGrid1.set_Cols(jkp + 1)
                myform.MSHFlexGrid1.set_TextMatrix(0, jkp, "PHONE")
                myform.MSHFlexGrid1.set_ColWidth(jkp, 1800)
                myform.MSHFlexGrid1.set_ColAlignment(jkp, 1)
                myform.MSHFlexGrid1.set_ColAlignmentFixed(jkp, 1)
            End If


            If P_RT = 1 Then
                If zfigure = False Then

                    sqlstring11 = "Select Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT,PARTY.PCODE,PARTY.PNAME,PARTY.CITY" & _
                               " FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode) " & _
                               " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                               " and party.pcode in (" & P_TPROD1 & ")   Group By Sale.Invdate,PARTY.PCODE,PARTY.PNAME,PARTY.CITY "
                    sqlstring3 = "Select distinct party.pcode,party.pname,party.city from sale " & _
                                "inner join party on sale.pcode=party.pcode Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# and party.pcode in (" & P_TPROD1 & ") "
                    ''Transferout
                    sqlstring13 = "Select Format(Transferout.Invdate,'MMM yy') As sMonth,Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt,SUM(Transferout.GROSS-Transferout.prodwisediscount) AS NAMT,PARTY.PCODE,PARTY.PNAME,PARTY.CITY  " & _
                                                 " FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode) " & _
                                                 " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                                                 " and party.pcode in (" & P_TPROD1 & ")   Group By Transferout.Invdate,PARTY.PCODE,PARTY.PNAME,PARTY.CITY "

                    sqlstring15 = "Select distinct party.pcode,party.pname,party.city from Transferout " & _
                                 "inner join party on Transferout.pcode=party.pcode Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# and party.pcode in (" & P_TPROD1 & ") "


                ElseIf zfigure = True Then

                    sqlstring11 = "Select Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT,PARTY.PCODE,PARTY.PNAME,PARTY.CITY" & _
                        " FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode) " & _
                        " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " Group By Sale.Invdate,PARTY.PCODE,PARTY.PNAME,PARTY.CITY " & _
                        " union  " & _
                        "Select '' As sMonth,'' As sDate,'0.00' As Amt,'0.00' AS NAMT,PARTY.PCODE,PARTY.PNAME,PARTY.CITY" & _
                        " from party where pcode not in (select pcode from sale Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# ) and accounttype=1 "
                    sqlstring3 = "Select distinct party.pcode,party.pname as party,party.city from party " & _
                                 " Where party.accounttype=1  "
                    ''Transferout
                    sqlstring13 = "Select Format(Transferout.Invdate,'MMM yy') As sMonth,Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt,SUM(Transferout.GROSS-Transferout.prodwisediscount) AS NAMT,PARTY.PCODE,PARTY.PNAME,PARTY.CITY  " & _
                        " FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode) " & _
                        " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  " & _
                        " Group By Transferout.Invdate,PARTY.PCODE,PARTY.PNAME,PARTY.CITY " & _
                        " union  " & _
                        "Select '' As sMonth,'' As sDate,'0.00' As Amt,'0.00' AS NAMT,PARTY.PCODE,PARTY.PNAME,PARTY.CITY" & _
                        " from party where pcode not in (select pcode from Transferout Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# ) and accounttype=1 "

                    sqlstring15 = "Select distinct party.pcode,party.pname as party,party.city from party " & _
                                 " Where party.accounttype=1  "
                End If

            ElseIf P_RT = 3 And CB = 0 Then

                If zfigure = False Then

                    sqlstring11 = "Select Format(Sale.Invdate,'MMM yy') As sMonth,Sum(Sale.Gross) As Amt1,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT1,PARTY.PCODE,PARTY.PNAME,PARTY.CITY" & _
                               " FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode) " & _
                               " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                               " and party.pcode in (" & P_TPROD1 & ")   Group By Sale.Invdate,PARTY.PCODE,PARTY.PNAME,PARTY.CITY "
                    sqlstring3 = "Select distinct party.pcode,party.pname,party.city from sale " & _
                                "inner join party on sale.pcode=party.pcode Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# and party.pcode in (" & P_TPROD1 & ") "
                    ''Transferout
                    sqlstring13 = "Select Format(Transferout.Invdate,'MMM yy') As sMonth,Sum(Transferout.Gross) As Amt1,SUM(Transferout.GROSS-Transferout.prodwisediscount) AS NAMT1,PARTY.PCODE,PARTY.PNAME,PARTY.CITY  " & _
                                               " FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode) " & _
                                               " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                                               " and party.pcode in (" & P_TPROD1 & ")   Group By Transferout.Invdate,PARTY.PCODE,PARTY.PNAME,PARTY.CITY "

                    sqlstring15 = "Select distinct party.pcode,party.pname,party.city from Transferout " & _
                                 "inner join party on Transferout.pcode=party.pcode Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# and party.pcode in (" & P_TPROD1 & ") "


                ElseIf zfigure = True Then

                    sqlstring11 = "Select Format(Sale.Invdate,'MMM yy') As sMonth,Sum(Sale.Gross) As Amt1,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT1,PARTY.PCODE,PARTY.PNAME,PARTY.CITY" & _
                        " FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode) " & _
                        " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " Group By Sale.Invdate,PARTY.PCODE,PARTY.PNAME,PARTY.CITY " & _
                        " union  " & _
                        "Select '' As sMonth,'0.00' As Amt1,'0.00' AS NAMT1,PARTY.PCODE,PARTY.PNAME,PARTY.CITY" & _
                        " from party where pcode not in (select pcode from sale Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# ) and accounttype=1 "
                    sqlstring3 = "Select distinct party.pcode,party.pname as party,party.city from party " & _
                                 " Where party.accounttype=1  "
                    ''Transferout
                    sqlstring13 = "Select Format(Transferout.Invdate,'MMM yy') As sMonth,Sum(Transferout.Gross) As Amt1,SUM(Transferout.GROSS-Transferout.prodwisediscount) AS NAMT1,PARTY.PCODE,PARTY.PNAME,PARTY.CITY  " & _
                        " FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode) " & _
                        " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  " & _
                        " Group By Transferout.Invdate,PARTY.PCODE,PARTY.PNAME,PARTY.CITY " & _
                        " union  " & _
                        "Select '' As sMonth,'0.00' As Amt1,'0.00' AS NAMT1,PARTY.PCODE,PARTY.PNAME,PARTY.CITY" & _
                        " from party where pcode not in (select pcode from Transferout Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# ) and accounttype=1 "

                    sqlstring15 = "Select distinct party.pcode,party.pname as party,party.city from party " & _
                                 " Where party.accounttype=1  "
                End If


            ElseIf P_RT = 3 And CB = 1 Then
                If JK_ReSetProgressbar("D W M Party Wise Report", "Preparing...", 0, 0, "", -1) Then p.Close() : Exit Sub

                If zfigure = False Then
                    sqlstring11 = "Select area.areaname as aname,district.districtname as dname,Format(Sale.Invdate,'MMM yy') As sMonth,Sum(Sale.Gross) As Amt1,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT1,PARTY.PCODE,PARTY.PNAME,PARTY.CITY,party.phone1 as phne" & _
                        " FROM ((Sale INNER JOIN party ON Sale.pcode = party.pcode)INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                        " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " and party.pcode in (" & P_TPROD1 & ")   Group By area.areaname,district.districtname,Sale.Invdate,PARTY.PCODE,PARTY.PNAME,PARTY.CITY,party.phone1 "
                    sqlstring13 = "Select area.areaname as aname,district.districtname as dname,Format(Transferout.Invdate,'MMM yy') As sMonth,Sum(Transferout.Gross) As Amt1,SUM(Transferout.GROSS-Transferout.prodwisediscount) AS NAMT1,PARTY.PCODE,PARTY.PNAME,PARTY.CITY,party.phone1 as phne  " & _
                                               " FROM ((Transferout INNER JOIN party ON Transferout.pcode = party.pcode)INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                                               " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                                               " and party.pcode in (" & P_TPROD1 & ")   Group By area.areaname,district.districtname,Transferout.Invdate,PARTY.PCODE,PARTY.PNAME,PARTY.CITY,party.phone1 "

                ElseIf zfigure = True Then
                    sqlstring11 = "Select area.areaname as aname,district.districtname as dname,Format(Sale.Invdate,'MMM yy') As sMonth,Sum(Sale.Gross) As Amt1,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT1,PARTY.PCODE,PARTY.PNAME,PARTY.CITY,party.phone1 as phne" & _
                        " FROM ((Sale INNER JOIN party ON Sale.pcode = party.pcode)INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                        " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                        " Group By area.areaname,district.districtname,Sale.Invdate,PARTY.PCODE,PARTY.PNAME,PARTY.CITY,party.phone1 " & _
                        " union  " & _
                        "Select area.areaname as aname,district.districtname as dname,'' As sMonth,'0.00' As Amt1,'0.00' AS NAMT1,PARTY.PCODE,PARTY.PNAME,PARTY.CITY,party.phone1 as phne" & _
                        " from (party INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano where pcode not in (select pcode from sale Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# ) and accounttype=1 "

                    sqlstring13 = "Select area.areaname as aname,district.districtname as dname,Format(Transferout.Invdate,'MMM yy') As sMonth,Sum(Transferout.Gross) As Amt1,SUM(Transferout.GROSS-Transferout.prodwisediscount) AS NAMT1,PARTY.PCODE,PARTY.PNAME,PARTY.CITY,party.phone1 as phne  " & _
                        " FROM ((Transferout INNER JOIN party ON Transferout.pcode = party.pcode)INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano " & _
                        " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  " & _
                        " Group By area.areaname,district.districtname,Transferout.Invdate,PARTY.PCODE,PARTY.PNAME,PARTY.CITY,party.phone1 " & _
                        " union  " & _
                         "Select area.areaname as aname,district.districtname as dname,'' As sMonth,'0.00' As Amt1,'0.00' AS NAMT1,PARTY.PCODE,PARTY.PNAME,PARTY.CITY,party.phone1 as phne" & _
                        " from (party INNER JOIN district on party.partydistrict=district.districtno) INNER JOIN area on district.areano=area.areano where pcode not in (select pcode from Transferout Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# ) and accounttype=1 "
                End If

            End If
            If P_RT = 1 Then
                If P_RTYPE = 1 Then

                    If zfigure = False Then
                        sqlstring10 = sqlstring11 & " Order By PARTY.PNAME,Sale.Invdate"

                    Else
                        sqlstring10 = sqlstring11 & " Order By PARTY.PNAME,sDate"
                    End If
                ElseIf P_RTYPE = 2 Then
                    If zfigure = False Then
                        sqlstring10 = sqlstring13 & " Order By PARTY.PNAME,Transferout.Invdate"
                    Else
                        sqlstring10 = sqlstring13 & " Order By PARTY.PNAME,sDate"
                    End If
                ElseIf P_RTYPE = 3 Then
                    sqlstring10 = sqlstring11 & " UNION " & sqlstring13 & " Order By PARTY.PNAME,sDate"
                End If
            ElseIf P_RT = 3 And CB = 0 Then
                If P_RTYPE = 1 Then
                    If zfigure = False Then
                        sqlstring10 = "Select sum(Amt1) as Amt,sum(NAMT1) as NAMT,sMonth,pcode,pname,city From(" & sqlstring11 & " Order By PARTY.PNAME,Sale.Invdate) group by sMonth,pcode,pname,city order by pname"
                    Else
                        sqlstring10 = "Select sum(Amt1) as Amt,sum(NAMT1) as NAMT,sMonth,pcode,pname,city From(" & sqlstring11 & " Order By PARTY.PNAME,sMonth) group by sMonth,pcode,pname,city order by pname"
                    End If

                ElseIf P_RTYPE = 2 Then
                    If zfigure = False Then
                        sqlstring10 = "Select sum(Amt1) as Amt,sum(NAMT1) as NAMT,sMonth,pcode,pname,city From(" & sqlstring13 & " Order By PARTY.PNAME,Transferout.Invdate) group by sMonth,pcode,pname,city order by pname"
                    Else
                        sqlstring10 = "Select sum(Amt1) as Amt,sum(NAMT1) as NAMT,sMonth,pcode,pname,city From(" & sqlstring13 & " Order By PARTY.PNAME,sMonth) group by sMonth,pcode,pname,city order by pname"
                    End If


                ElseIf P_RTYPE = 3 Then
                    sqlstring10 = "Select sum(Amt1) as Amt,sum(NAMT1) as NAMT,sMonth,pcode,pname,city From(" & sqlstring11 & " UNION ALL " & sqlstring13 & " Order By PARTY.PNAME) group by sMonth,pcode,pname,city order by pname"

                End If
            ElseIf P_RT = 3 And CB = 1 Then
                If P_RTYPE = 1 Then
                    If zfigure = False Then
                        sqlstring10 = "Select aname,dname,sum(Amt1) as Amt,sum(NAMT1) as NAMT,sMonth,pcode,pname,city,phne From(" & sqlstring11 & " Order By area.areaname,district.districtname,PARTY.PNAME,Sale.Invdate) group by aname,dname,sMonth,pcode,pname,city,phne order by aname,pname,dname"
                    Else
                        sqlstring10 = "Select aname,dname,sum(Amt1) as Amt,sum(NAMT1) as NAMT,sMonth,pcode,pname,city,phne From(" & sqlstring11 & " Order By aname,dname,PARTY.PNAME,sMonth) group by aname,dname,sMonth,pcode,pname,city,phne order by aname,pname,dname"
                    End If
                ElseIf P_RTYPE = 2 Then
                    If zfigure = False Then
                        sqlstring10 = "Select aname,dname,sum(Amt1) as Amt,sum(NAMT1) as NAMT,sMonth,pcode,pname,city,phne From(" & sqlstring13 & " Order By area.areaname,district.districtname,PARTY.PNAME,Transferout.Invdate) group by aname,dname,sMonth,pcode,pname,city,phne order by aname,pname,dname"
                    Else
                        sqlstring10 = "Select aname,dname,sum(Amt1) as Amt,sum(NAMT1) as NAMT,sMonth,pcode,pname,city,phne From(" & sqlstring13 & " Order By aname,dname,PARTY.PNAME,sMonth) group by aname,dname,sMonth,pcode,pname,city,phne order by aname,pname,dname"
                    End If
                ElseIf P_RTYPE = 3 Then
                    sqlstring10 = "Select aname,dname,sum(Amt1) as Amt,sum(NAMT1) as NAMT,sMonth,pcode,pname,city,phne From(" & sqlstring11 & " UNION ALL " & sqlstring13 & " Order By aname,dname,PARTY.PNAME) group by aname,dname,sMonth,pcode,pname,city,phne order by aname,pname,dname"

                End If
            End If
            trs5 = Nothing
            trs5 = New ADODB.Recordset
            Err.Clear()
            trs5.Open(sqlstring10, p, ADODB.CursorTypeEnum.adOpenStatic)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                JK_CloseProgressbar()
                p.Close()
                Exit Sub
            End If

            '.. Display into grid
            m1 = 2

            If P_RT = 3 And CB = 1 Then
                K1 = 2
            Else
                K1 = 1
            End If
            If P_RT = 3 And CB = 1 Then
                ad6 = Val(myform.msHFlexGrid1.get_Cols) - 2
            End If
            l = Val(myform.msHFlexGrid1.get_Cols)
            ReDim arr(l)
            ReDim row(l)
            If trs.RecordCount > 0 Then
                trs.MoveFirst()
            End If
            j2 = 2
            s14 = ""
            recdate = "PMS"
            stemp3 = ""

            pnm = trs5.Fields("pname").Value
            ad7 = 1

            If JK_ReSetProgressbar("D W M Party Wise Report", "Preparing...", 0, 0, "", -1) Then p.Close() : Exit Sub
            While Not trs5.EOF

                If P_RT = 3 And CB = 1 Then
                    s14 = trs5.Fields("aname").Value
                    If s14 <> recdate Then
                        j2 = 2
                        If recdate <> "PMS" Then
                            myform.MSHFlexGrid1.set_TextMatrix(K1, l - 4, Format(ad3, "########0.00"))
                            arr(l - 4) = arr(l - 4) + Val(ad3)
                            row(l - 4) = row(l - 4) + Val(ad3)
                            myform.MSHFlexGrid1.set_TextMatrix(K1, l - 3, Format(ad4, "########0.00"))
                            arr(l - 3) = arr(l - 3) + Val(ad4)
                            row(l - 3) = row(l - 3) + Val(ad4)
                            ad3 = 0
                            ad4 = 0
                            pnm = trs5.Fields("pname").Value
                            recdate = "PMS"
                        End If

                        If ad7 > 1 Then

                            K1 = myform.MSHFlexGrid1.rows
                            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                            myform.MSHFlexGrid1.ROW = K1
                            myform.MSHFlexGrid1.COL = 0
                            myform.MSHFlexGrid1.cellFontBold = True
                            myform.MSHFlexGrid1.set_TextMatrix(K1, 0, "TOTAL : " & Val(ad7))
                            While j2 < ad6
                                myform.MSHFlexGrid1.ROW = K1
                                myform.MSHFlexGrid1.COL = j2
                                myform.MSHFlexGrid1.cellFontBold = True
                                myform.MSHFlexGrid1.set_TextMatrix(K1, j2, Format(row(j2), "########0.00"))
                                j2 = j2 + 1
                            End While
                        End If


                        ad7 = 0
                        j2 = 2
                        While j2 < ad6
                            row(j2) = 0
                            j2 = j2 + 1
                        End While

                        K1 = myform.MSHFlexGrid1.rows
                        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                        myform.MSHFlexGrid1.ROW = K1
                        myform.MSHFlexGrid1.COL = 0
                        myform.MSHFlexGrid1.cellBackcolor = System.Drawing.Color.Yellow
                        myform.MSHFlexGrid1.cellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(K1, 0, trs5.Fields("aname").Value)
                        If recdate = "PMS" Then
                            ad7 = 1
                            K1 = myform.MSHFlexGrid1.rows
                            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                        End If
                    End If
                    recdate = trs5.Fields("aname").Value
                End If


                m1 = 2

                stemp3 = trs5.Fields("pname").Value
                If stemp3 <> pnm Then
                    If P_RT = 3 And CB = 1 Then
                        myform.MSHFlexGrid1.set_TextMatrix(K1, l - 4, Format(ad3, "########0.00"))
                        arr(l - 4) = arr(l - 4) + Val(ad3)
                        row(l - 4) = row(l - 4) + Val(ad3)
                        myform.MSHFlexGrid1.set_TextMatrix(K1, l - 3, Format(ad4, "########0.00"))
                        arr(l - 3) = arr(l - 3) + Val(ad4)
                        row(l - 3) = row(l - 3) + Val(ad4)
                        ad7 = ad7 + 1
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(K1, l - 2, Format(ad3, "########0.00"))
                        arr(l - 2) = arr(l - 2) + Val(ad3)

                        myform.MSHFlexGrid1.set_TextMatrix(K1, l - 1, Format(ad4, "########0.00"))
                        arr(l - 1) = arr(l - 1) + Val(ad4)

                    End If


                    ad3 = 0
                    ad4 = 0
                    K1 = myform.MSHFlexGrid1.rows
                    myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                End If

                If trs.RecordCount > 0 Then
                    trs.MoveFirst()
                End If
                If JK_ReSetProgressbar("D W M Party Wise Report", "Preparing...", 0, 0, "", -1) Then p.Close() : Exit Sub
                While Not trs.EOF
                    If P_RT = 1 Then
                        If IsDate(trs5.Fields("sDate").Value) Then

                            If trs.Fields("sDate").Value = trs5.Fields("sDate").Value Then
                                myform.MSHFlexGrid1.set_TextMatrix(K1, 0, trs5.Fields("pname").Value)
                                myform.MSHFlexGrid1.set_TextMatrix(K1, 1, trs5.Fields("city").Value)
                                myform.MSHFlexGrid1.set_TextMatrix(K1, m1, Format(Val(trs5.Fields("Amt").Value), "########0.00"))
                                ad3 = ad3 + Val(trs5.Fields("Amt").Value)
                                arr(m1) = arr(m1) + Val(trs5.Fields("Amt").Value)
                                myform.MSHFlexGrid1.set_TextMatrix(K1, m1 + 1, Format(Val(trs5.Fields("NAMT").Value), "########0.00"))
                                ad4 = ad4 + Val(trs5.Fields("NAMT").Value)
                                arr(m1 + 1) = arr(m1 + 1) + Val(trs5.Fields("NAMT").Value)
                                Exit While
                            End If
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(K1, 0, trs5.Fields("pname").Value)
                            myform.MSHFlexGrid1.set_TextMatrix(K1, 1, trs5.Fields("city").Value)
                        End If

                    Else
                        If P_RT = 3 Then
                            If trs5.Fields("sMonth").Value <> "" Then
                                If trs.Fields("sMonth").Value = trs5.Fields("sMonth").Value Then
                                    myform.MSHFlexGrid1.set_TextMatrix(K1, 0, trs5.Fields("pname").Value)
                                    myform.MSHFlexGrid1.set_TextMatrix(K1, 1, trs5.Fields("city").Value)
                                    If CB = 1 Then
                                        myform.MSHFlexGrid1.set_TextMatrix(K1, l - 2, trs5.Fields("dname").Value)
                                        myform.MSHFlexGrid1.set_TextMatrix(K1, l - 1, trs5.Fields("phne").Value)
                                        row(m1) = row(m1) + Val(trs5.Fields("Amt").Value)
                                        row(m1 + 1) = row(m1 + 1) + Val(trs5.Fields("NAMT").Value)

                                    End If
                                    myform.MSHFlexGrid1.set_TextMatrix(K1, m1, Format(Val(trs5.Fields("Amt").Value), "########0.00"))
                                    ad3 = ad3 + Val(trs5.Fields("Amt").Value)
                                    arr(m1) = arr(m1) + Val(trs5.Fields("Amt").Value)
                                    myform.MSHFlexGrid1.set_TextMatrix(K1, m1 + 1, Format(Val(trs5.Fields("NAMT").Value), "########0.00"))
                                    ad4 = ad4 + Val(trs5.Fields("NAMT").Value)
                                    arr(m1 + 1) = arr(m1 + 1) + Val(trs5.Fields("NAMT").Value)
                                    Exit While
                                End If
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(K1, 0, trs5.Fields("pname").Value)
                                myform.MSHFlexGrid1.set_TextMatrix(K1, 1, trs5.Fields("city").Value)
                            End If
                        End If
                    End If
                    m1 = m1 + 2
                    trs.MoveNext()
                End While
                pnm = trs5.Fields("pname").Value
                trs5.MoveNext()
            End While
            If P_RT = 3 And CB = 1 Then
                myform.MSHFlexGrid1.set_TextMatrix(K1, l - 4, Format(ad3, "########0.00"))
                arr(l - 4) = arr(l - 4) + Val(ad3)
                row(l - 4) = row(l - 4) + Val(ad3)
                myform.MSHFlexGrid1.set_TextMatrix(K1, l - 3, Format(ad4, "########0.00"))
                arr(l - 3) = arr(l - 3) + Val(ad4)
                row(l - 3) = row(l - 3) + Val(ad4)
                If ad7 > 1 Then
                    K1 = myform.MSHFlexGrid1.rows
                    myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                    myform.MSHFlexGrid1.ROW = K1
                    myform.MSHFlexGrid1.COL = 0
                    myform.MSHFlexGrid1.cellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(K1, 0, "TOTAL:" & Val(ad7))
                    j2 = 2
                    While j2 < ad6
                        myform.MSHFlexGrid1.ROW = K1
                        myform.MSHFlexGrid1.COL = j2
                        myform.MSHFlexGrid1.cellFontBold = True
                        myform.MSHFlexGrid1.set_TextMatrix(K1, j2, Format(row(j2), "########0.00"))
                        j2 = j2 + 1
                    End While
                End If
            Else
                myform.MSHFlexGrid1.set_TextMatrix(K1, l - 2, Format(ad3, "########0.00"))
                arr(l - 2) = arr(l - 2) + Val(ad3)

                myform.MSHFlexGrid1.set_TextMatrix(K1, l - 1, Format(ad4, "########0.00"))
                arr(l - 1) = arr(l - 1) + Val(ad4)
            End If
            ad3 = 0
            ad4 = 0

            K1 = myform.MSHFlexGrid1.rows
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            K1 = myform.MSHFlexGrid1.rows
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1

            j2 = 2
            myform.MSHFlexGrid1.ROW = K1
            myform.MSHFlexGrid1.COL = 0
            myform.MSHFlexGrid1.cellBackcolor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K1, 0, "GRAND TOTAL")

            If P_RT = 3 And CB = 1 Then
                l = ad6
            End If
            While j2 < l
                myform.MSHFlexGrid1.ROW = K1
                myform.MSHFlexGrid1.COL = j2
                myform.MSHFlexGrid1.cellBackcolor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(K1, j2, Format(arr(j2), "########0.00"))
                j2 = j2 + 1
            End While
            K1 = myform.MSHFlexGrid1.rows
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1

        ElseIf P_RT = 2 Then
            myform.MSHFlexGrid1.Clear()
            myform.MSHFlexGrid1.Rows = 2
            myform.MSHFlexGrid1.set_Cols(2)

            myform.MSHFlexGrid1.fixedRows = 1
            '.... selection start
            If JK_ReSetProgressbar("D W M Party Wise Report", "Preparing...", 0, 0, "", -1) Then p.Close() : Exit Sub

            If zfigure = False Then
                sqlstring11 = "Select '1' As Type1,'1' As Type,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt " & _
                    "FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode) " & _
                    " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                    " and party.pcode in (" & P_TPROD1 & ")   Group By Sale.Invdate "
                sqlstring12 = "Select '1' As Type1,'2' As Type,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt  " & _
                    " FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode)  " & _
                    " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                    " and party.pcode in (0)   Group By Sale.Invdate "

                sqlstring3 = "Select distinct party.pcode,party.pname as party,party.city from sale " & _
                             "inner join party on sale.pcode=party.pcode Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# and party.pcode in" & _
                             " (" & P_TPROD1 & ") "
                ''Transferout
                sqlstring13 = "Select '1' As Type1,'1' As Type,Format(Transferout.Invdate,'MMM yy') As sMonth,Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt  " & _
                                     " FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode) " & _
                                     " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                                     " and party.pcode in (" & P_TPROD1 & ")   Group By Transferout.Invdate "
                sqlstring14 = "Select '1' As Type1,'1' As Type,Format(Transferout.Invdate,'MMM yy') As sMonth,Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt" & _
                    " FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode)  " & _
                    " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                    " and party.pcode in (0)   Group By Transferout.Invdate "

                sqlstring15 = "Select distinct party.pcode,party.pname as party,party.city from Transferout " & _
                             "inner join party on Transferout.pcode=party.pcode Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# and party.pcode in" & _
                             " (" & P_TPROD1 & ") "

            ElseIf zfigure = True Then

                sqlstring11 = "Select '1' As Type1,'1' As Type,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt " & _
                    "FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode) " & _
                    " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                    " Group By Sale.Invdate "
                sqlstring12 = "Select '1' As Type1,'2' As Type,Format(Sale.Invdate,'MMM yy') As sMonth,Sale.Invdate As sDate,Sum(Sale.Gross) As Amt  " & _
                    " FROM (Sale INNER JOIN party ON Sale.pcode = party.pcode)  " & _
                    " Where Sale.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                    " and party.pcode in (0)   Group By Sale.Invdate "

                sqlstring3 = "Select distinct party.pcode,party.pname as party,party.city from party " & _
                             " Where party.accounttype=1  "
                ''Transferout
                sqlstring13 = "Select '1' As Type1,'1' As Type,Format(Transferout.Invdate,'MMM yy') As sMonth,Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt  " & _
                                     " FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode) " & _
                                     " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "#  " & _
                                     " Group By Transferout.Invdate "
                sqlstring14 = "Select '1' As Type1,'1' As Type,Format(Transferout.Invdate,'MMM yy') As sMonth,Transferout.Invdate As sDate,Sum(Transferout.Gross) As Amt" & _
                             " FROM (Transferout INNER JOIN party ON Transferout.pcode = party.pcode)  " & _
                             " Where Transferout.Invdate Between #" & p_Dt1 & "# And #" & p_Dt2 & "# " & _
                             " and party.pcode in (0)   Group By Transferout.Invdate "

                sqlstring15 = "Select distinct party.pcode,party.pname as party,party.city from party " & _
                             " Where party.accounttype=1  "
            End If

            If P_RTYPE = 1 Then
                ''sale
                sqlstring10 = sqlstring11 & " UNION " & sqlstring12 & " Order By Type1,sDate,Type"
                sqlstring4 = sqlstring3 & " Order By party.pname "
            ElseIf P_RTYPE = 2 Then
                sqlstring10 = sqlstring13 & " UNION " & sqlstring14 & " Order By Type1,sDate,Type"
                sqlstring4 = sqlstring15 & " Order By party.pname "
            Else
                sqlstring10 = sqlstring11 & " UNION " & sqlstring12 & " UNION " & _
                    sqlstring13 & " UNION " & sqlstring14 & " Order By Type1,sDate,Type"

                sqlstring4 = "Select distinct pcode,party,city from (" & sqlstring3 & " UNION " & sqlstring15 & ") order by party"
            End If

            trs = Nothing
            trs = New ADODB.Recordset
            Err.Clear()
            trs.Open(sqlstring10, p, ADODB.CursorTypeEnum.adOpenStatic)
            lx = trs.RecordCount
            lx2 = st4

            trs1 = Nothing
            trs1 = New ADODB.Recordset
            trs1.Open(sqlstring4, p, ADODB.CursorTypeEnum.adOpenStatic)
            If Err.Number <> 0 Then
                MsgBox(Err.Description)
                JK_CloseProgressbar()
                p.Close()
                Exit Sub
            End If
            '.. Abort operation.
            If pmsProcessStatus(entry, "") Then p.Close() : Exit Sub

            myform.MSHFlexGrid1.set_TextMatrix(0, 0, "PARTY")
            myform.MSHFlexGrid1.set_TextMatrix(0, 1, "CITY")
            myform.MSHFlexGrid1.set_colwidth(0, 2400)
            myform.MSHFlexGrid1.set_colwidth(1, 1100)
            myform.MSHFlexGrid1.set_colalignment(0, 1)
            myform.MSHFlexGrid1.set_colalignment(1, 1)
            myform.MSHFlexGrid1.set_colalignmentFixed(0, 1)
            myform.MSHFlexGrid1.set_colalignmentFixed(1, 1)


            sqlstring = "delete * from temp1"
            p.Execute(sqlstring)
            chk = False
            chk1 = False
            Dim pro As Integer
            Dim proname As Integer
            pro = 0
            proname = 0
            j2 = 2
            While Not trs1.EOF
                proname = proname + 1
                pro = 0


                curday = 0
                prevday = 0
                ad1 = ""
                ad2 = ""
                recdate = ""
                ADATE = ""
                chk = False

                If lx > 0 Then

                    trs.MoveFirst()
                    While Not trs.EOF
                        If JK_ReSetProgressbar("D W M Party Wise Report", "Preparing...", 0, 0, "", -1) Then p.Close() : Exit Sub

                        recdate = Format(trs.Fields("sDate").Value, "dd/MM/yy")

                        curday = Weekday(trs.Fields("sDate").Value, FirstDayOfWeek.Sunday)
                        If recdate <> ADATE Then

                            If P_RT = 2 Then

                                If Val(prevday) = 0 Then
                                    chk = True
                                    chk1 = True
                                    If chk = True And ad1 <> "" And ad2 <> "" Then
                                        pro = pro + 2

                                        If proname = 1 Then
                                            j2 = j2 + 2
                                            ReDim Preserve arr(j2)
                                            myform.MSHFlexGrid1.set_COLS(myform.MSHFlexGrid1.get_COLS + 2)
                                            myform.MSHFlexGrid1.set_TextMatrix(0, pro, ad1 & "-" & ad2)

                                            myform.MSHFlexGrid1.set_TextMatrix(0, pro + 1, "NET AMT")
                                            myform.MSHFlexGrid1.set_colwidth(pro, 2000)
                                            myform.MSHFlexGrid1.set_colwidth(pro + 1, 1500)

                                            myform.MSHFlexGrid1.set_colalignment(pro, 7)
                                            myform.MSHFlexGrid1.set_colalignment(pro + 1, 7)
                                            myform.MSHFlexGrid1.set_colalignmentFixed(pro, 7)
                                            myform.MSHFlexGrid1.set_colalignmentFixed(pro + 1, 7)
                                        End If
                                        sqlstring11 = "Select Party.Pname As Party,Party.City As City,Sum(Sale.Gross) As Amt," & _
                                                      "SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT " & _
                                                      "From Sale INNER JOIN Party On Sale.Pcode = Party.Pcode " & _
                                                      "Where Sale.Invdate Between #" & dl & "# And #" & dm & "# And Val(Party.Pcode) = '0' " & _
                                                      "Group By Party.Pname,Party.City "

                                        sqlstring1 = "Select  Party.Pname As Party,Party.City As City,Sum(Sale.Gross) As Amt," & _
                                                     "SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT " & _
                                                     "From Sale INNER JOIN Party On Sale.Pcode = Party.Pcode " & _
                                                     "Where Sale.Invdate Between #" & dl & "# And #" & dm & "# " & _
                                                     "AND SALE.PCODE IN(" & trs1.Fields("pcode").Value & ") " & _
                                                     "Group By Party.Pname,Party.City "

                                        sqlstring2 = "Select  Party.Pname As Party,Party.City As City,Sum(Transferout.Gross) As Amt," & _
                                                     "SUM(TRANSFEROUT.prodwisediscount) AS DIS,SUM(TRANSFEROUT.GROSS-TRANSFEROUT.prodwisediscount) AS NAMT " & _
                                                     "From Transferout INNER JOIN Party On Transferout.Pcode = Party.Pcode " & _
                                                     "Where Transferout.Invdate Between #" & dl & "# And #" & dm & "# " & _
                                                     "AND  TRANSFEROUT.PCODE IN(" & trs1.Fields("pcode").Value & ") " & _
                                                     "Group By Party.Pname,Party.City "

                                        If P_RTYPE = 1 Then
                                            sqlstring10 = "select party,city,sum(amt) as amtt,sum(namt) as namtt from (" & sqlstring11 & " UNION " & sqlstring1 & " Order By Party) group by party,city"
                                        ElseIf P_RTYPE = 2 Then
                                            sqlstring10 = "select party,city,sum(amt) as amtt,sum(namt) as namtt from (" & sqlstring11 & " UNION " & sqlstring2 & " Order By Party) group by party,city"
                                        ElseIf P_RTYPE = 3 Then
                                            sqlstring10 = "select party,city,sum(amt) as amtt,sum(namt) as namtt from (" & sqlstring11 & " UNION ALL " & sqlstring1 & " UNION ALL " & sqlstring2 & " Order By Party) group by party,city"
                                        End If

                                        trs6 = Nothing
                                        trs6 = New ADODB.Recordset
                                        trs6.Open(sqlstring10, p, ADODB.CursorTypeEnum.adOpenStatic)
                                        chk = False
                                    End If
                                    ad1 = Format(trs.Fields("sDate").Value, "dd/MM/yy")
                                    dl = Format(trs.Fields("sDate").Value, "MM/dd/yy")
                                ElseIf Val(curday) = 2 Then
                                    If P_RT = 2 Then
                                        chk = True
                                        chk1 = True
                                        If chk = True And ad1 <> "" And ad2 <> "" Then
                                            pro = pro + 2
                                            If proname = 1 Then

                                                j2 = j2 + 2
                                                ReDim Preserve arr(j2)
                                                myform.MSHFlexGrid1.set_COLS(myform.MSHFlexGrid1.get_COLS + 2)
                                                myform.MSHFlexGrid1.set_TextMatrix(0, pro, ad1 & "-" & ad2)

                                                myform.MSHFlexGrid1.set_TextMatrix(0, pro + 1, "NET AMT")

                                                myform.MSHFlexGrid1.set_colwidth(pro, 2200)
                                                myform.MSHFlexGrid1.set_colwidth(pro + 1, 1500)

                                                myform.MSHFlexGrid1.set_colalignment(pro, 7)
                                                myform.MSHFlexGrid1.set_colalignment(pro + 1, 7)
                                                myform.MSHFlexGrid1.set_colalignmentFixed(pro, 7)
                                                myform.MSHFlexGrid1.set_colalignmentFixed(pro + 1, 7)
                                            End If
                                            sqlstring11 = "Select Party.Pname As Party,Party.City As City,Sum(Sale.Gross) As Amt," & _
                                           "SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT " & _
                                           "From Sale INNER JOIN Party On Sale.Pcode = Party.Pcode " & _
                                           "Where Sale.Invdate Between #" & dl & "# And #" & dm & "# " & _
                                           "And Val(Party.Pcode) = '0' " & _
                                           "Group By Party.Pname,Party.City"

                                            sqlstring1 = "Select  Party.Pname As Party,Party.City As City,Sum(Sale.Gross) As Amt," & _
                                                         "SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT " & _
                                                         "From Sale INNER JOIN Party On Sale.Pcode = Party.Pcode " & _
                                                         "Where Sale.Invdate Between #" & dl & "# And #" & dm & "# " & _
                                                         "AND SALE.PCODE IN(" & trs1.Fields("pcode").Value & ") " & _
                                                         "Group By Party.Pname,Party.City"

                                            sqlstring2 = "Select  Party.Pname As Party,Party.City As City,Sum(Transferout.Gross) As Amt," & _
                                                         "SUM(TRANSFEROUT.prodwisediscount) AS DIS,SUM(TRANSFEROUT.GROSS-TRANSFEROUT.prodwisediscount) AS NAMT " & _
                                                         "From Transferout INNER JOIN Party On Transferout.Pcode = Party.Pcode " & _
                                                         "Where Transferout.Invdate Between #" & dl & "# And #" & dm & "# " & _
                                                         "AND  TRANSFEROUT.PCODE IN(" & trs1.Fields("pcode").Value & ") " & _
                                                         "Group By Party.Pname,Party.City"

                                            If P_RTYPE = 1 Then
                                                sqlstring10 = "select party,city,sum(amt) as amtt,sum(namt) as namtt from (" & sqlstring11 & " UNION " & sqlstring1 & " Order By Party) group by party,city"
                                            ElseIf P_RTYPE = 2 Then
                                                sqlstring10 = "select party,city,sum(amt) as amtt,sum(namt) as namtt from (" & sqlstring11 & " UNION " & sqlstring2 & " Order By Party) group by party,city"
                                            ElseIf P_RTYPE = 3 Then
                                                sqlstring10 = "select party,city,sum(amt) as amtt,sum(namt) as namtt from (" & sqlstring11 & " UNION ALL " & sqlstring1 & " UNION ALL " & sqlstring2 & " Order By Party) group by party,city"
                                            End If

                                            trs6 = Nothing
                                            trs6 = New ADODB.Recordset
                                            trs6.Open(sqlstring10, p, ADODB.CursorTypeEnum.adOpenStatic)
                                            chk = False
                                        End If
                                        ad1 = Format(trs.Fields("sDate").Value, "dd/MM/yy")
                                        dl = Format(trs.Fields("sDate").Value, "MM/dd/yy")
                                    End If
                                End If


                            End If
                        End If
                        ADATE = Format(trs.Fields("sDate").Value, "dd/MM/yy")
                        prevday = Weekday(trs.Fields("sDate").Value, FirstDayOfWeek.Sunday)
                        ad2 = Format(trs.Fields("sDate").Value, "dd/MM/yy")
                        dm = Format(trs.Fields("sDate").Value, "MM/dd/yy")

                        If trs6.State = 1 Then
                            If Not trs6.EOF Then
                                stemp3 = trs6.Fields("party").Value
                                myform.MSHFlexGrid1.set_TextMatrix(K1, 0, trs6.Fields("party").Value)
                                myform.MSHFlexGrid1.set_TextMatrix(K1, 1, trs6.Fields("city").Value)

                                If chk1 = True Then
                                    myform.MSHFlexGrid1.set_TextMatrix(K1, pro, Format(Val(trs6.Fields("amtt").Value), "########0.00"))
                                    myform.MSHFlexGrid1.set_TextMatrix(K1, pro + 1, Format(Val(trs6.Fields("namtt").Value), "########0.00"))
                                    If stemp3 <> pnm Then
                                        arr(pro) = arr(pro) + Val(trs6.Fields("amtt").Value)
                                        arr(pro + 1) = arr(pro + 1) + Val(trs6.Fields("namtt").Value)
                                        ad3 = ad3 + Val(trs6.Fields("amtt").Value)
                                        ad4 = ad4 + Val(trs6.Fields("namtt").Value)
                                    End If
                                    chk1 = False

                                End If

                            Else
                                If zfigure = True Then
                                    myform.MSHFlexGrid1.set_TextMatrix(K1, 0, trs1.Fields("party").Value)
                                    myform.MSHFlexGrid1.set_TextMatrix(K1, 1, trs1.Fields("city").Value)
                                End If
                            End If
                        End If

                        trs.MoveNext()
                    End While
                    If JK_ReSetProgressbar("D W M Party Wise Report", "Preparing...", 0, 0, "", -1) Then p.Close() : Exit Sub

                    If P_RT = 2 Then
                        pro = pro + 2
                        chk1 = True
                        If proname = 1 Then
                            j2 = j2 + 2
                            ReDim Preserve arr(j2)
                            myform.MSHFlexGrid1.set_COLS(myform.MSHFlexGrid1.get_COLS + 2)
                            myform.MSHFlexGrid1.set_TextMatrix(0, pro, ad1 & "-" & ad2)
                            myform.MSHFlexGrid1.set_TextMatrix(0, pro + 1, "NET AMT")

                            myform.MSHFlexGrid1.set_colwidth(pro, 2200)
                            myform.MSHFlexGrid1.set_colwidth(pro + 1, 1500)

                            myform.MSHFlexGrid1.set_colalignment(pro, 7)
                            myform.MSHFlexGrid1.set_colalignment(pro + 1, 7)
                            myform.MSHFlexGrid1.set_colalignmentFixed(pro, 7)
                            myform.MSHFlexGrid1.set_colalignmentFixed(pro + 1, 7)
                        End If
                        sqlstring11 = "Select Party.Pname As Party,Party.City As City,Sum(Sale.Gross) As Amt," & _
                                       "SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT " & _
                                       "From Sale INNER JOIN Party On Sale.Pcode = Party.Pcode " & _
                                       "Where Sale.Invdate Between #" & dl & "# And #" & dm & "# " & _
                                       "And Val(Party.Pcode) = '0' " & _
                                       "Group By Party.Pname,Party.City"

                        sqlstring1 = "Select  Party.Pname As Party,Party.City As City,Sum(Sale.Gross) As Amt," & _
                                     "SUM(sale.prodwisediscount) AS DIS,SUM(SALE.GROSS-sale.prodwisediscount) AS NAMT " & _
                                     "From Sale INNER JOIN Party On Sale.Pcode = Party.Pcode " & _
                                     "Where Sale.Invdate Between #" & dl & "# And #" & dm & "# " & _
                                     "AND SALE.PCODE IN(" & trs1.Fields("pcode").Value & ") " & _
                                     "Group By Party.Pname,Party.City"

                        sqlstring2 = "Select  Party.Pname As Party,Party.City As City,Sum(Transferout.Gross) As Amt," & _
                                     "SUM(TRANSFEROUT.prodwisediscount) AS DIS,SUM(TRANSFEROUT.GROSS-TRANSFEROUT.prodwisediscount) AS NAMT " & _
                                     "From Transferout INNER JOIN Party On Transferout.Pcode = Party.Pcode " & _
                                     "Where Transferout.Invdate Between #" & dl & "# And #" & dm & "# " & _
                                     "AND  TRANSFEROUT.PCODE IN(" & trs1.Fields("pcode").Value & ") " & _
                                     "Group By Party.Pname,Party.City"

                        If P_RTYPE = 1 Then
                            sqlstring10 = "select party,city,sum(amt) as amtt,sum(namt) as namtt from (" & sqlstring11 & " UNION " & sqlstring1 & " Order By Party) group by party,city"
                        ElseIf P_RTYPE = 2 Then
                            sqlstring10 = "select party,city,sum(amt) as amtt,sum(namt) as namtt from (" & sqlstring11 & " UNION " & sqlstring2 & " Order By Party) group by party,city"
                        ElseIf P_RTYPE = 3 Then
                            sqlstring10 = "select party,city,sum(amt) as amtt,sum(namt) as namtt from (" & sqlstring11 & " UNION ALL " & sqlstring1 & " UNION ALL " & sqlstring2 & " Order By Party) group by party,city"
                        End If

                        trs6 = Nothing
                        trs6 = New ADODB.Recordset
                        trs6.Open(sqlstring10, p, ADODB.CursorTypeEnum.adOpenStatic)
                    End If
                End If

                If trs6.State = 1 Then
                    If Not trs6.EOF Then
                        stemp3 = trs6.Fields("party").Value
                        myform.MSHFlexGrid1.set_TextMatrix(K1, 0, trs6.Fields("party").Value)
                        myform.MSHFlexGrid1.set_TextMatrix(K1, 1, trs6.Fields("city").Value)

                        If chk1 = True Then
                            myform.MSHFlexGrid1.set_TextMatrix(K1, pro, Format(Val(trs6.Fields("amtt").Value), "########0.00"))
                            myform.MSHFlexGrid1.set_TextMatrix(K1, pro + 1, Format(Val(trs6.Fields("namtt").Value), "########0.00"))

                            If stemp3 <> pnm Then
                                arr(pro) = arr(pro) + Val(trs6.Fields("amtt").Value)
                                arr(pro + 1) = arr(pro + 1) + Val(trs6.Fields("namtt").Value)
                                ad3 = ad3 + Val(trs6.Fields("amtt").Value)
                                ad4 = ad4 + Val(trs6.Fields("namtt").Value)
                            End If

                            chk1 = False

                        End If


                    Else
                        If zfigure = True Then
                            myform.MSHFlexGrid1.set_TextMatrix(K1, 0, trs1.Fields("party").Value)
                            myform.MSHFlexGrid1.set_TextMatrix(K1, 1, trs1.Fields("city").Value)
                        End If
                    End If
                End If


                pro = pro + 2
                If proname = 1 Then
                    j2 = j2 + 2
                    ReDim Preserve arr(j2)
                    myform.MSHFlexGrid1.set_COLS(myform.MSHFlexGrid1.get_COLS + 2)
                    myform.MSHFlexGrid1.set_TextMatrix(0, pro, "TOTAL AMT")
                    myform.MSHFlexGrid1.set_TextMatrix(0, pro + 1, "NET TOTAL")

                    myform.MSHFlexGrid1.set_colwidth(pro, 1500)
                    myform.MSHFlexGrid1.set_colwidth(pro + 1, 1500)

                    myform.MSHFlexGrid1.set_colalignment(pro, 7)
                    myform.MSHFlexGrid1.set_colalignment(pro + 1, 7)
                    myform.MSHFlexGrid1.set_colalignmentFixed(pro, 7)
                    myform.MSHFlexGrid1.set_colalignmentFixed(pro + 1, 7)
                End If
                If stemp3 <> pnm Then

                    arr(pro) = arr(pro) + Val(ad3)
                    arr(pro + 1) = arr(pro + 1) + Val(ad4)
                    myform.MSHFlexGrid1.set_TextMatrix(K1, pro, Format(ad3, "########0.00"))
                    myform.MSHFlexGrid1.set_TextMatrix(K1, pro + 1, Format(ad4, "########0.00"))

                End If

                K1 = myform.MSHFlexGrid1.rows
                myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                If trs6.State = 1 Then
                    If Not trs6.EOF Then
                        pnm = trs6.Fields("party").Value
                    End If
                End If
                ad3 = 0
                ad4 = 0
                trs1.MoveNext()
            End While

            K1 = myform.MSHFlexGrid1.rows

            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1

            j2 = 2
            myform.MSHFlexGrid1.ROW = K1
            myform.MSHFlexGrid1.COL = 0
            myform.MSHFlexGrid1.cellBackcolor = System.Drawing.Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(K1, 0, "GRAND TOTAL")

            While j2 < Val(myform.MSHFlexGrid1.get_cols)

                myform.MSHFlexGrid1.ROW = K1
                myform.MSHFlexGrid1.COL = j2
                myform.MSHFlexGrid1.cellBackcolor = System.Drawing.Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(K1, j2, Format(arr(j2), "########0.00"))
                j2 = j2 + 1
            End While
            K1 = myform.MSHFlexGrid1.rows

            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1

        End If
        Call JK_CloseProgressbar()
        WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If

        p.Close()
    End Sub

End Class
