Option Strict Off
Option Explicit On


Imports System.Drawing
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility


Partial Public Class ReportEssNet
    Sub MR_PackWithoutOrderQuotation_g15062019(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        ' Any failing statement is skipped and the report carries on, so a field that cannot be
        ' written leaves its cell empty instead of stopping the report.
        On Error Resume Next

        'letterformat=0 flex grid ,1=print format on one letter
        ' Patch_16_o_2022
        'PATCH_8_o_2021
        'PATCH_7_o_2021
        'PATCH_6_o_2021
        'PATCH_5_o_2021
        'PATCH_4_o_2021
        'PATCH_3_o_2021
        'PATCH_9_D.o.5.1.2020
        'PATCH_8_o_2020
        'PATCH_7_o_2020
        'PATCH_6_o_2020
        'PATCH_5_o_2020
        'PATCH_1_O_2020
        'PATCH_7_07_2019
        ''PATCH_4_d.19.4.19
        ''PATCH_3_d.11.4.19
        'PATCH_14_08_2018
        'PATCH_27_07_2018
        'Patch_12_07_2018
        'Patch_09_d_2018
        'Patch_8_h
        'PATCH_24_05_2018
        'PATCH_3_29_12_2017
        ''PATCH_25_08_2017
        'PATCH_2_sa_25_08_2017
        ''PATCH_25_09_2016_1
        'PATCH_19_09_2016
        'PATCH_18_06_2016
        'PATCH_10_02_2016
        'PATCH_15_12_2015
        'PATCH_26_11_2015
        'PATCH_24_11_2015
        'PATCH_3_D_19_11_2015
        'Patch_13_11_2015
        'PATCH_12_11_2015
        '18-7-15

        Dim i As Integer
        Dim c As Object
        Dim A As Object
        Dim qrdate As Object
        Dim party As Object
        Dim ot As Object
        Dim qty As Object
        Dim thisInv As String
        Dim prev_L_inv As String
        Dim prev_L_Tcs As Object
        'cell change
        Dim cell_change As Object
        Dim PCnt As Integer
        Dim query As String
        Dim PTitle As String
        Dim rcnt As Integer
        Dim sgross As Object
        Dim TCnt As Object
        Dim TGrandCntQty As Object
        Dim icnt As Integer
        Dim TGrandQty As Object
        Dim TGrandRate As Object
        Dim custm_val, current_val As String
        Dim InvOPtionStr As String

        Dim Cn As New ADODB.Connection
        Cn.Open(constring)

        Dim TNo As Integer
        Dim M As Object
        Dim P As Object
        Dim T As Object

        Dim rsCnt As Long
        Dim count As Long
        Dim rptcaption As String
        Dim lastcnt As Object

        Dim RSPRINT As New ADODB.Recordset
        Dim RSPRINT1 As New ADODB.Recordset


        myform.text = "Pack Without Sale Order And Quotation "
        ' set font size and style of information label on form

        myform.label3.Font = New System.Drawing.Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)

        myform.label3.text = " Pack Without Sale Order And Quotation From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy") 'daynamic information for transaction

        With myform
            If letterformat = 0 Then
                myform.Show()
            Else
                myform.Hide()
            End If

            'Draw Table in Form
            .MSHFlexGrid1.set_Cols(7)
            ' The header row plus one row gives i = 1 as the first data row. Columns 3 to 5 are
            ' hard-coded below for totals, so reordering the headings needs those indexes changed
            ' too.
            .MSHFlexGrid1.Rows = 2
            .MSHFlexGrid1.FixedRows = 1

            TNo = 0

            'heading
            .MSHFlexGrid1.set_TextMatrix(0, TNo, "QR NO")
            TNo = TNo + 1
            .MSHFlexGrid1.set_TextMatrix(0, TNo, "QR DATE")
            TNo = TNo + 1
            .MSHFlexGrid1.set_TextMatrix(0, TNo, "PARTY NAME")
            TNo = TNo + 1
            .MSHFlexGrid1.set_TextMatrix(0, TNo, "PRODUCT")
            TNo = TNo + 1

            .MSHFlexGrid1.set_TextMatrix(0, TNo, "QR QTY")
            TNo = TNo + 1

            .MSHFlexGrid1.set_TextMatrix(0, TNo, "GROSS")
            TNo = TNo + 1
            .MSHFlexGrid1.set_TextMatrix(0, TNo, "REMARKS")
            TNo = TNo + 1
            TNo = 0
            '================27/2/09
            .MSHFlexGrid1.set_ColAlignmentFixed(TNo, 1)
            .MSHFlexGrid1.set_ColWidth(TNo, 1000)
            .MSHFlexGrid1.set_ColAlignment(TNo, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(TNo, 1)
            TNo = TNo + 1

            .MSHFlexGrid1.set_ColWidth(TNo, 1300)
            .MSHFlexGrid1.set_ColAlignment(TNo, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(TNo, 1)
            TNo = TNo + 1
            .MSHFlexGrid1.set_ColWidth(TNo, 2500)
            .MSHFlexGrid1.set_ColAlignment(TNo, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(TNo, 1)
            '=======================
            TNo = TNo + 1
            .MSHFlexGrid1.set_ColWidth(TNo, 2500)
            .MSHFlexGrid1.set_ColAlignment(TNo, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(TNo, 1)
            TNo = TNo + 1

            '================
            .MSHFlexGrid1.set_ColWidth(TNo, 1200)
            ' A value of 7 right-aligns the numeric columns, while 1 left-aligns text.
            .MSHFlexGrid1.set_ColAlignment(TNo, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(TNo, 7)
            TNo = TNo + 1
            .MSHFlexGrid1.set_ColWidth(TNo, 1300)
            .MSHFlexGrid1.set_ColAlignment(TNo, 7)
            .MSHFlexGrid1.set_ColAlignmentfixed(TNo, 7)
            TNo = TNo + 1
            .MSHFlexGrid1.set_ColWidth(TNo, 2500)
            .MSHFlexGrid1.set_ColAlignment(TNo, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(TNo, 1)
            TNo = TNo + 1

            'patch_14_08_2018
            InvOPtionStr = " Select Pack.invno,Pack.AutoInc,Pack.invdate,Party.pname as party,Product.pname as Product,Pack.gross,Pack.remarks," & _
            "Sum(Packdetail.quantity+Packdetail.freequantity) as qty "

            ' Left joins keep entries that have no detail lines; those come back with an empty
            ' product and quantity.
            InvOPtionStr = InvOPtionStr & " from ((Pack left join Packdetail on Pack.invno=Packdetail.invno)left join party on Pack.pcode=party.pcode)left join product on Packdetail.pno1=Product.pno1 "


            ' Only entries with neither Orderno nor lrno filled are listed. p_Dt1 and p_Dt2 go
            ' straight inside # delimiters, so they must render as dates the provider parses; cdt1
            ' and cdt2 are used only for captions. Ordering by date, AutoInc and product keeps
            ' each entry's rows together, which the grouping loop depends on.
            InvOPtionStr = InvOPtionStr & " where ((Pack.Orderno='' or Pack.Orderno is NULL) and (Pack.lrno='' or Pack.lrno is NULL)) and  " & _
            "Pack.invdate between #" & p_Dt1 & "# and #" & p_Dt2 & "# " & _
            "group by Pack.invno,Pack.AutoInc,Pack.invdate,Party.pname ,Product.pname ,Pack.gross,Pack.remarks" & _
            " Order by Pack.invdate,Pack.AutoInc,Product.pname"


            If InvOPtionStr <> "" Then
                RSPRINT = Nothing
                RSPRINT = New ADODB.Recordset
                ' A static cursor is needed so RecordCount and AbsolutePosition hold real values;
                ' the empty check and the progress start both depend on them.
                RSPRINT.Open(InvOPtionStr, Cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            End If


            If RSPRINT.RecordCount <= 0 Then
                MsgBox("NO Record Found!!, Exiting", MsgBoxStyle.OkOnly)
                RSPRINT.Close()
                Cn.Close()
                Exit Sub
            End If

            'patch_15_12_2015
            i = 1

            'Loop for all records from recordset to flex grid

            c = 0

            If RSPRINT.RecordCount > 0 Then
                RSPRINT.MoveFirst()

                rsCnt = RSPRINT.RecordCount


                Do While RSPRINT.EOF <> True


                    If letterformat = 0 Then

                        ' AbsolutePosition starts at 1, so the first record opens the progress
                        ' window and later records update it.
                        rcnt = RSPRINT.AbsolutePosition

                        count = rcnt
                        PTitle = "Pack Without Order And Quotation From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
                        If (Val(count) = 1) Then
                            PCnt = pmsSetProcess("Please Wait !!! Preparing Report.....", PTitle)
                        Else
                            ' A True result ends the report early, and the grid keeps the rows
                            ' already written.
                            If pmsProcessStatus(PCnt, PTitle) Then
                                RSPRINT.Close()
                                Cn.Close()
                                Exit Sub
                            End If
                        End If

                    End If

                    ' P always ends at 5, the GROSS column, which is used after the loop.
                    P = 5
                    T = ""
                    ' After the loop, T holds the last record's remarks.
                    T = LTrim(RTrim(RSPRINT.Fields("remarks").Value))

                    TNo = 0

                    ' The key joins number and date, so the same number on another date starts a
                    ' new block.
                    thisInv = RSPRINT.Fields("invno").Value & "" & RSPRINT.Fields("invdate").Value

                    If thisInv <> prev_L_inv Then
                        ' Entries with a single product row get no TOTAL row.
                        If c > 1 Then


                            ' Previous total line print 
                            lastcnt = CInt(i) - 1
                            .MSHFlexGrid1.row = CInt(i)
                            .MSHFlexGrid1.col = 3
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 3, "TOTAL:" & Val(c))

                            .MSHFlexGrid1.row = CInt(i)
                            .MSHFlexGrid1.col = 4
                            .MSHFlexGrid1.CellFontBold = True
                            .MSHFlexGrid1.set_TextMatrix(i, 4, Format(Val(sgross), "########0.00"))

                            'patch_15_12_2015
                            i = .MSHFlexGrid1.rows
                            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1

                        Else
                            'patch_15_12_2015
                            If i > 1 Then
                                lastcnt = CInt(i) - 1
                            Else
                                lastcnt = i
                            End If

                        End If


                        .MSHFlexGrid1.set_TextMatrix(i, TNo, RSPRINT.Fields("invno").Value)
                        TNo = TNo + 1
                        .MSHFlexGrid1.set_TextMatrix(i, TNo, Format(RSPRINT.Fields("invdate").Value, "dd/MM/yy"))
                        TNo = TNo + 1

                        .MSHFlexGrid1.set_TextMatrix(i, TNo, RSPRINT.Fields("party").Value)
                        TNo = TNo + 1
                        c = 0
                        '=====
                        sgross = 0
                    Else
                        ' Follow-on product rows of the same entry leave the number, date and
                        ' party columns blank.
                        TNo = TNo + 3
                    End If

                    prev_L_inv = RSPRINT.Fields("invno").Value & "" & RSPRINT.Fields("invdate").Value

                    .MSHFlexGrid1.set_TextMatrix(i, TNo, RSPRINT.Fields("PRODUCT").Value)
                    TNo = TNo + 1

                    .MSHFlexGrid1.set_TextMatrix(i, TNo, Format(Val(RSPRINT.Fields("qty").Value), "########0.00"))
                    TNo = TNo + 1
                    TGrandCntQty = TGrandCntQty + Val(RSPRINT.Fields("qty").Value)
                    ' sgross sums quantities, not gross, and is shown under QR QTY on the TOTAL
                    ' row.
                    sgross = sgross + Val(RSPRINT.Fields("qty").Value)

                    cell_change = RSPRINT.Fields("invno").Value & "" & RSPRINT.Fields("invdate").Value

                    ' Gross is repeated on every product row, so it is flushed once per entry
                    ' change. It is written to the previous entry's last product row (lastcnt) and
                    ' added to TGrandRate only then. Example: A has qty 3 and 4 with gross 500,
                    ' and B has qty 2 with gross 200. When B arrives, 500.00 goes to A's second
                    ' row, and B's 200.00 is written after the loop.
                    If cell_change <> prev_L_Tcs Then

                        P = TNo
                        .MSHFlexGrid1.set_TextMatrix(lastcnt, TNo, Format(Val(TCnt), "########0.00"))
                        TNo = TNo + 1
                        .MSHFlexGrid1.set_TextMatrix(i, TNo, LTrim(RTrim(RSPRINT.Fields("remarks").Value)))

                        TGrandRate = TGrandRate + Val(TCnt)

                    Else
                        TNo = TNo + 1
                    End If


                    prev_L_Tcs = RSPRINT.Fields("invno").Value & "" & RSPRINT.Fields("invdate").Value

                    c = c + 1

                    TGrandQty = TGrandQty + 1

                    ' This holds the current entry's gross until the next change or the code after
                    ' the loop writes it.
                    TCnt = Val(RSPRINT.Fields("gross").Value)

                    ' Growing the grid by one each time keeps i on the empty last row.
                    i = .MSHFlexGrid1.rows
                    .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                    RSPRINT.MoveNext()

                Loop

                '======================================================================================================================================
                '                patch_15_12_2015
                .MSHFlexGrid1.set_TextMatrix(i - 1, P, Format(Val(TCnt), "########0.00"))

                .MSHFlexGrid1.set_TextMatrix(i - 1, P + 1, T)

                ' No later change flushes the last entry's gross, so it is written above to row
                ' i-1 and added here.
                TGrandRate = TGrandRate + Val(TCnt)

                ' This writes the subtotal of the last entry, using the same rule as inside the
                ' loop.
                If c > 1 Then
                    .MSHFlexGrid1.row = CInt(i)
                    .MSHFlexGrid1.col = 3
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(i, 3, "TOTAL:" & Val(c))

                    .MSHFlexGrid1.row = CInt(i)
                    .MSHFlexGrid1.col = 4
                    .MSHFlexGrid1.CellFontBold = True
                    .MSHFlexGrid1.set_TextMatrix(i, 4, Format(Val(sgross), "########0.00"))

                    'patch_15_12_2015
                    i = .MSHFlexGrid1.rows
                    .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
                End If
            End If
            '===============================================================================
            '=========================
            i = .MSHFlexGrid1.rows
            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1
            ' Taking i from Rows again leaves the previous empty row blank as a separator above
            ' the grand total.
            .MSHFlexGrid1.row = CInt(i)
            .MSHFlexGrid1.col = 3
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            ' TGrandQty counts product rows, not entries; in the example above it is 3, with qty
            ' 9.00 and gross 700.00.
            .MSHFlexGrid1.set_TextMatrix(i, 3, "GRAND TOTAL:" & Val(TGrandQty))

            .MSHFlexGrid1.row = CInt(i)
            .MSHFlexGrid1.col = 4
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(i, 4, Format(Val(TGrandCntQty), "########0.00"))

            .MSHFlexGrid1.row = CInt(i)
            .MSHFlexGrid1.col = 5
            .MSHFlexGrid1.cellBackColor = Color.Yellow
            .MSHFlexGrid1.CellFontBold = True
            .MSHFlexGrid1.set_TextMatrix(i, 5, Format(Val(TGrandRate), "########0.00"))

            'patch_15_12_2015
            i = .MSHFlexGrid1.rows
            .MSHFlexGrid1.rows = .MSHFlexGrid1.rows + 1

            '=========================================================================
            '=================================================================
            If Not IsNothing(RSPRINT) Then
                If (RSPRINT.State = ADODB.ObjectStateEnum.adStateOpen) Then RSPRINT.Close()
                RSPRINT = Nothing
            End If


            '==================
            Call pmsCloseProcess(PCnt)

        End With

        Cn.Close()
        RSPRINT = Nothing
        GC.Collect()

    End Sub
End Class
