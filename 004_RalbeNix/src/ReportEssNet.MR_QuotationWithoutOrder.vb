Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports System.Drawing
Imports ADODB
Imports System.Data.OleDb 'to use OleDb commands
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.Interaction
Imports Microsoft.VisualBasic.Conversion
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Strings


Partial Public Class ReportEssNet
    Public Sub MR_QuotationWithoutOrder(ByVal myform As Object, ByVal constring As String,
        ByVal p_Dt1 As Object, ByVal p_Dt2 As Object, ByVal cdt1 As Date, ByVal cdt2 As Date,
        ByVal P_TPROD7 As String,
                 ByVal P_TPROD8 As String, ByVal P_TPROD9 As String,
                 ByVal chkval As Boolean,
                 ByVal P_TPROD1 As String, ByVal trans As Integer, ByVal G_DWN1 As String,
                 ByVal G_DWN2 As String, ByVal wtordqtn As Integer, ByVal LoginOperator As String,
              Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "",
                   Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim godowncnt As Object
        Dim flxtrnrem As Object
        Dim rchtrNo As Object
        Dim nooforderminus As Object
        Dim savinvno As Object
        Dim strtlcases As Object
        Dim selcat As Object
        Dim flxrow As Object
        Dim isamount As Object
        Dim amt As Object
        Dim cntrecinvno As Object
        Dim strrcases As Object
        Dim blncamt As Object
        Dim mbcnt As Object
        Dim accInfo As New clsPmsErrorLog
        Dim CN As New ADODB.Connection
        CN.Open(constring)
        Dim lngNewprocesspg As Integer
        Dim flxcol As Integer
        Dim strsql As String
        Dim saveinvdate As String
        Dim rsrep1 As ADODB.Recordset = New ADODB.Recordset
        Dim rsrep2 As ADODB.Recordset = New ADODB.Recordset
        Dim Rst_GetGoDwn As Recordset = New ADODB.Recordset
        Rst_GetGoDwn = Nothing
        Rst_GetGoDwn = New ADODB.Recordset
        Rst_GetGoDwn.Open("select GodownName,GodownNo from Godown ORDER BY GodownName", CN, 3, -1)
        If Rst_GetGoDwn.RecordCount > 0 Then
            godowncnt = 0
            godowncnt = Rst_GetGoDwn.RecordCount
        Else
            godowncnt = 0
        End If
        If Rst_GetGoDwn.State = 1 Then Rst_GetGoDwn.Close()
        myform.text = "Quotation Without Sale Order "
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, FontStyle.Bold)
        myform.Label3.text = " Quotation Without Sale Order Report From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy")
        If letterformat = 0 Then
            myform.Show()
        Else
            myform.Hide()
        End If
        If Val(godowncnt) > 0 Then
            myform.MSHFlexGrid1.set_Cols(12)
        Else
            myform.MSHFlexGrid1.set_Cols(11)
        End If
        myform.MSHFlexGrid1.Rows = 2
        myform.MSHFlexGrid1.FixedRows = 1
        flxcol = 0
        myform.MSHFlexGrid1.set_TextMatrix(0, flxcol, "QR NO")
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, flxcol, "QR DATE")
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, flxcol, "SRO NO")
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, flxcol, "SRO DATE")
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, flxcol, "MRO NO")
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, flxcol, "MRO DATE")
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, flxcol, "PARTY NAME")
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, flxcol, "PRODUCT")
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, flxcol, "QR QTY")
        flxcol = flxcol + 1
        flxtrnrem = flxcol
        myform.MSHFlexGrid1.set_TextMatrix(0, flxcol, "GROSS")
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_TextMatrix(0, flxcol, "REMARKS")
        flxcol = flxcol + 1
        If Val(godowncnt) > 0 Then
            rchtrNo = flxcol
            myform.MSHFlexGrid1.set_TextMatrix(0, flxcol, "GODOWN")
            flxcol = flxcol + 1
        End If
        flxcol = 0
        myform.MSHFlexGrid1.set_ColAlignmentFixed(flxcol, 1)
        myform.MSHFlexGrid1.set_ColWidth(flxcol, 1000)
        myform.MSHFlexGrid1.set_ColAlignment(flxcol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(flxcol, 1)
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_ColWidth(flxcol, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(flxcol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(flxcol, 1)
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_ColWidth(flxcol, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(flxcol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(flxcol, 1)
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_ColWidth(flxcol, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(flxcol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(flxcol, 1)
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_ColWidth(flxcol, 1200)
        myform.MSHFlexGrid1.set_ColAlignment(flxcol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(flxcol, 1)
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_ColWidth(flxcol, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(flxcol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(flxcol, 1)
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_ColWidth(flxcol, 2500)
        myform.MSHFlexGrid1.set_ColAlignment(flxcol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(flxcol, 1)
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_ColWidth(flxcol, 1800)
        myform.MSHFlexGrid1.set_ColAlignment(flxcol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(flxcol, 1)
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_ColWidth(flxcol, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(flxcol, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(flxcol, 7)
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_ColWidth(flxcol, 1300)
        myform.MSHFlexGrid1.set_ColAlignment(flxcol, 7)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(flxcol, 7)
        flxcol = flxcol + 1
        myform.MSHFlexGrid1.set_ColWidth(flxcol, 2000)
        myform.MSHFlexGrid1.set_ColAlignment(flxcol, 1)
        myform.MSHFlexGrid1.set_ColAlignmentfixed(flxcol, 1)
        flxcol = flxcol + 1
        If Val(godowncnt) > 0 Then
            myform.MSHFlexGrid1.set_ColWidth(flxcol, 2000)
            myform.MSHFlexGrid1.set_ColAlignment(flxcol, 1)
            myform.MSHFlexGrid1.set_ColAlignmentfixed(flxcol, 1)
            flxcol = flxcol + 1
        End If
        If Val(godowncnt) > 0 Then
            If wtordqtn = 1 Then
                strsql = CStr(" Select Quotation.invno,Quotation.csno," & _
                "Quotation.invdate,Quotation.Orderno,Quotation.Orderdate,Quotation.challanno," & _
                "Quotation.challandate,Product.noofcase,Party.pname as party,Product.pname as Product," & _
                "Quotation.gross,Quotation.remarks,godown.godownname," & _
                "Sum(Quotationdetail.quantity+Quotationdetail.freequantity) as qty " & _
                " from (((Quotation left join Quotationdetail" & _
                " on Quotation.invno=Quotationdetail.invno)left join party" & _
                " on Quotation.pcode=party.pcode)left join product" & _
                " on Quotationdetail.pno1=Product.pno1)left join godown on Quotationdetail.godownname=godown.godownname " & _
                " where ((Quotation.Orderno='' or Quotation.Orderno is NULL) AND (Quotation.Orderno='' or Quotation.Orderno is NULL)) and Quotationdetail.PNO1 IN(" & _
                P_TPROD7 & ")  and godown.godownname in (" & G_DWN2 & ") and PARTY.PCODE in(" & _
                P_TPROD1 & ") and  Quotation.invdate between #" _
                & p_Dt1 & "# and #" _
                & p_Dt2 & "# group by" & _
                " Quotation.invno,Quotation.csno,Quotation.invdate,Quotation.Orderno,Quotation.Orderdate,Quotation.challanno," & _
                "Quotation.challandate,Product.noofcase,Party.pname ,Product.pname ,Quotation.gross,Quotation.remarks,godown.godownname Order by" & _
                " Quotation.invdate,Quotation.csno,Product.pname")
            Else
                If wtordqtn = 2 Then
                    strsql = CStr(" Select Quotation.invno,Quotation.csno," & _
                "Quotation.invdate,Quotation.Orderno,Quotation.Orderdate,Quotation.challanno," & _
                "Quotation.challandate,Product.noofcase,Party.pname as party,Product.pname as Product," & _
                "Quotation.gross,Quotation.remarks,godown.godownname," & _
                "Sum(Quotationdetail.quantity+Quotationdetail.freequantity) as qty " & _
                " from (((Quotation left join Quotationdetail" & _
                " on Quotation.invno=Quotationdetail.invno)left join party" & _
                " on Quotation.pcode=party.pcode)left join product" & _
                " on Quotationdetail.pno1=Product.pno1)left join godown on Quotationdetail.godownname=godown.godownname " & _
                " where (Quotation.Orderno='' or Quotation.Orderno is NULL) and Quotationdetail.PNO1 IN(" & _
               P_TPROD7 & ")  and godown.godownname in (" & G_DWN2 & ") and PARTY.PCODE in(" & _
               P_TPROD1 & ") and  Quotation.invdate between #" _
               & p_Dt1 & "# and #" _
               & p_Dt2 & "# group by" & _
               " Quotation.invno,Quotation.csno,Quotation.invdate,Quotation.Orderno,Quotation.Orderdate,Quotation.challanno," & _
               "Quotation.challandate,Product.noofcase,Party.pname ,Product.pname ,Quotation.gross,Quotation.remarks,godown.godownname Order by" & _
               " Quotation.invdate,Quotation.csno,Product.pname")
                Else
                    If wtordqtn = 3 Then
                        strsql = CStr(" Select Quotation.invno,Quotation.csno," & _
                "Quotation.invdate,Quotation.Orderno,Quotation.Orderdate,Quotation.challanno," & _
                "Quotation.challandate,Product.noofcase,Party.pname as party,Product.pname as Product," & _
                "Quotation.gross,Quotation.remarks,godown.godownname," & _
                "Sum(Quotationdetail.quantity+Quotationdetail.freequantity) as qty " & _
                " from (((Quotation left join Quotationdetail" & _
                " on Quotation.invno=Quotationdetail.invno)left join party" & _
                " on Quotation.pcode=party.pcode)left join product" & _
                " on Quotationdetail.pno1=Product.pno1)left join godown on Quotationdetail.godownname=godown.godownname " & _
                " where (Quotation.challanno='' or Quotation.challanno is NULL) and Quotationdetail.PNO1 IN(" & _
               P_TPROD7 & ")  and godown.godownname in (" & G_DWN2 & ") and PARTY.PCODE in(" & _
               P_TPROD1 & ") and  Quotation.invdate between #" _
               & p_Dt1 & "# and #" _
               & p_Dt2 & "# group by" & _
               " Quotation.invno,Quotation.csno,Quotation.invdate,Quotation.Orderno,Quotation.Orderdate,Quotation.challanno," & _
               "Quotation.challandate,Product.noofcase,Party.pname ,Product.pname ,Quotation.gross,Quotation.remarks,godown.godownname Order by" & _
               " Quotation.invdate,Quotation.csno,Product.pname")
                    End If
                End If
            End If
        Else
            If wtordqtn = 1 Then
                strsql = CStr(" Select Quotation.invno,Quotation.csno," & _
                "Quotation.invdate,Quotation.Orderno,Quotation.Orderdate,Quotation.challanno," & _
                "Quotation.challandate,Product.noofcase,Party.pname as party,Product.pname as Product," & _
                "Quotation.gross,Quotation.remarks," & _
                "Sum(Quotationdetail.quantity+Quotationdetail.freequantity) as qty " & _
                " from ((Quotation left join Quotationdetail" & _
                " on Quotation.invno=Quotationdetail.invno)left join party" & _
                " on Quotation.pcode=party.pcode)left join product" & _
                " on Quotationdetail.pno1=Product.pno1 " & _
                " where ((Quotation.Orderno='' or Quotation.Orderno is NULL) and Quotationdetail.PNO1 IN(" & _
                P_TPROD7 & ") and PARTY.PCODE in(" & _
                P_TPROD1 & ") AND (Quotation.Orderno='' or Quotation.Orderno is NULL)) and  Quotation.invdate between #" _
                & p_Dt1 & "# and #" _
                & p_Dt2 & "# group by" & _
                " Quotation.invno,Quotation.csno,Quotation.invdate,Quotation.Orderno,Quotation.Orderdate,Quotation.challanno," & _
                "Quotation.challandate,Product.noofcase,Party.pname ,Product.pname ,Quotation.gross,Quotation.remarks Order by" & _
                " Quotation.invdate,Quotation.csno,Product.pname")
            Else
                If wtordqtn = 2 Then
                    strsql = CStr(" Select Quotation.invno,Quotation.csno," & _
                "Quotation.invdate,Quotation.Orderno,Quotation.Orderdate,Quotation.challanno," & _
                "Quotation.challandate,Product.noofcase,Party.pname as party,Product.pname as Product," & _
                "Quotation.gross,Quotation.remarks," & _
                "Sum(Quotationdetail.quantity+Quotationdetail.freequantity) as qty " & _
                " from ((Quotation left join Quotationdetail" & _
                " on Quotation.invno=Quotationdetail.invno)left join party" & _
                " on Quotation.pcode=party.pcode)left join product" & _
                " on Quotationdetail.pno1=Product.pno1 " & _
                " where (Quotation.Orderno='' or Quotation.Orderno is NULL) and Quotationdetail.PNO1 IN(" & _
                P_TPROD7 & ") and PARTY.PCODE in(" & _
                P_TPROD1 & ") and  Quotation.invdate between #" _
                & p_Dt1 & "# and #" _
                & p_Dt2 & "# group by" & _
                " Quotation.invno,Quotation.csno,Quotation.invdate,Quotation.Orderno,Quotation.Orderdate,Quotation.challanno," & _
                "Quotation.challandate,Product.noofcase,Party.pname ,Product.pname ,Quotation.gross,Quotation.remarks Order by" & _
                " Quotation.invdate,Quotation.csno,Product.pname")
                Else
                    If wtordqtn = 3 Then
                        strsql = CStr(" Select Quotation.invno,Quotation.csno," & _
                "Quotation.invdate,Quotation.Orderno,Quotation.Orderdate,Quotation.challanno," & _
                "Quotation.challandate,Product.noofcase,Party.pname as party,Product.pname as Product," & _
                "Quotation.gross,Quotation.remarks," & _
                "Sum(Quotationdetail.quantity+Quotationdetail.freequantity) as qty " & _
                " from ((Quotation left join Quotationdetail" & _
                " on Quotation.invno=Quotationdetail.invno)left join party" & _
                " on Quotation.pcode=party.pcode)left join product" & _
                " on Quotationdetail.pno1=Product.pno1 " & _
                " where (Quotation.challanno='' or Quotation.challanno is NULL) and Quotationdetail.PNO1 IN(" & _
                P_TPROD7 & ") and PARTY.PCODE in(" & _
                P_TPROD1 & ") and  Quotation.invdate between #" _
                & p_Dt1 & "# and #" _
                & p_Dt2 & "# group by" & _
                " Quotation.invno,Quotation.csno,Quotation.invdate,Quotation.Orderno,Quotation.Orderdate,Quotation.challanno," & _
                "Quotation.challandate,Product.noofcase,Party.pname ,Product.pname ,Quotation.gross,Quotation.remarks Order by" & _
                " Quotation.invdate,Quotation.csno,Product.pname")
                    End If
                End If
            End If
        End If
        If strsql <> "" Then
            rsrep1 = Nothing
            rsrep1 = New ADODB.Recordset
            rsrep1.Open(strsql, CN, 3, -1)
        End If
        If rsrep1.RecordCount <= 0 Then
            MsgBox("NO Record Found!!, Exiting")
            CN.Close()
        Else
            Dim i As Integer
            i = 1
            nooforderminus = 0
            If rsrep1.RecordCount > 0 Then
                rsrep1.MoveFirst()
                If rsrep1.RecordCount > 1 Then
                    savinvno = rsrep1.Fields("invno").Value
                    myform.MSHFlexGrid1.set_TextMatrix(i, flxtrnrem + 1, LTrim(RTrim(rsrep1.Fields("remarks").Value)))
                End If
                Dim K As Long
                K = rsrep1.RecordCount
                While Not rsrep1.EOF
                    If letterformat = 0 Then
                        Dim mtitle As String
                        Dim flxloadrst As Integer
                        Dim intProcessBarPosition As Long
                        flxloadrst = rsrep1.AbsolutePosition
                        intProcessBarPosition = flxloadrst
                        mtitle = ("Quotation Without Sale Order From : " & Format(cdt1, "dd/MM/yy") & " To " & Format(cdt2, "dd/MM/yy"))
                        If Val(intProcessBarPosition) = 1 Then
                            lngNewprocesspg = pmsSetProcess("Please Wait !!! Preparing Report.....", mtitle)
                        Else
                            If pmsProcessStatus(lngNewprocesspg, mtitle) = True Then
                                If rsrep1.State = 1 Then rsrep1.Close()
                                CN.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                    strtlcases = ""
                    strtlcases = LTrim(RTrim(rsrep1.Fields("remarks").Value))
                    selcat = ""
                    selcat = LTrim(RTrim(rsrep1.Fields("godownname").Value))
                    flxcol = 0
                    Dim curinvdate As String
                    curinvdate = rsrep1.Fields("invno").Value & "" & rsrep1.Fields("invdate").Value
                    If curinvdate <> saveinvdate Then
                        If nooforderminus > 1 Then
                            flxrow = i - 1
                            myform.MSHFlexGrid1.row = i
                            myform.MSHFlexGrid1.col = 6
                            myform.MSHFlexGrid1.CellFontBold = True
                            myform.MSHFlexGrid1.set_TextMatrix(i, 6, "TOTAL:" & CStr(Val(nooforderminus)))
                            myform.MSHFlexGrid1.row = i
                            myform.MSHFlexGrid1.col = 8
                            myform.MSHFlexGrid1.CellFontBold = True
                            If (chkval = True) Then
                                myform.MSHFlexGrid1.set_TextMatrix(i, 8, Format(Val(isamount), "########0.000"))
                            Else
                                myform.MSHFlexGrid1.set_TextMatrix(i, 8, Val(isamount))
                            End If
                            i = myform.MSHFlexGrid1.rows
                            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                        Else
                            If i > 1 Then
                                flxrow = i - 1
                            Else
                                flxrow = i
                            End If
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(i, flxcol, rsrep1.Fields("invno").Value)
                        flxcol = flxcol + 1
                        myform.MSHFlexGrid1.set_TextMatrix(i, flxcol, Format(rsrep1.Fields("invdate").Value, "dd/MM/yy"))
                        flxcol = flxcol + 1
                        If Not IsDBNull(rsrep1.Fields("orderno").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(i, flxcol, rsrep1.Fields("orderno").Value)
                            flxcol = flxcol + 1
                        Else
                            flxcol = flxcol + 1
                        End If
                        If Not IsDBNull(rsrep1.Fields("orderdate").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(i, flxcol, Format(rsrep1.Fields("orderdate").Value, "dd/MM/yy"))
                            flxcol = flxcol + 1
                        Else
                            flxcol = flxcol + 1
                        End If
                        If Not IsDBNull(rsrep1.Fields("challanno").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(i, flxcol, rsrep1.Fields("challanno").Value)
                            flxcol = flxcol + 1
                        Else
                            flxcol = flxcol + 1
                        End If
                        If Not IsDBNull(rsrep1.Fields("challandate").Value) Then
                            myform.MSHFlexGrid1.set_TextMatrix(i, flxcol, Format(rsrep1.Fields("challandate").Value, "dd/MM/yy"))
                            flxcol = flxcol + 1
                        Else
                            flxcol = flxcol + 1
                        End If
                        myform.MSHFlexGrid1.set_TextMatrix(i, flxcol, rsrep1.Fields("party").Value)
                        flxcol = flxcol + 1
                        nooforderminus = 0
                        isamount = 0

                    Else
                        flxcol = flxcol + 7
                    End If

                    saveinvdate = rsrep1.Fields("invno").Value & "" & rsrep1.Fields("invdate").Value
                    myform.MSHFlexGrid1.set_TextMatrix(i, flxcol, rsrep1.Fields("PRODUCT").Value)
                    flxcol = flxcol + 1
                    If Val(godowncnt) > 0 Then
                        myform.MSHFlexGrid1.set_TextMatrix(i, rchtrNo, LTrim(RTrim(rsrep1.Fields("godownname").Value)))
                    End If
                    If chkval = True Then
                        If Val(rsrep1.Fields("noofcase").Value) > 0 Then
                            myform.MSHFlexGrid1.set_TextMatrix(i, flxcol, Format(Val(rsrep1.Fields("qty").Value) / Val(rsrep1.Fields("noofcase").Value), "########0.000"))
                            amt = amt + Val(rsrep1.Fields("qty").Value) / Val(rsrep1.Fields("noofcase").Value)
                            isamount = isamount + Val(rsrep1.Fields("qty").Value) / Val(rsrep1.Fields("noofcase").Value)
                            flxcol = flxcol + 1
                        Else
                            myform.MSHFlexGrid1.set_TextMatrix(i, flxcol, "0.000")
                            flxcol = flxcol + 1
                        End If
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(i, flxcol, Val(rsrep1.Fields("qty").Value))
                        amt = amt + Val(rsrep1.Fields("qty").Value)
                        isamount = isamount + Val(rsrep1.Fields("qty").Value)
                        flxcol = flxcol + 1
                    End If
                    cntrecinvno = rsrep1.Fields("invno").Value
                    If cntrecinvno <> savinvno Then
                        myform.MSHFlexGrid1.set_TextMatrix(flxrow, flxtrnrem, Format(Val(strrcases), "########0.00"))
                        flxcol = flxtrnrem + 1
                        myform.MSHFlexGrid1.set_TextMatrix(i, flxcol, LTrim(RTrim(rsrep1.Fields("remarks").Value)))
                        blncamt = blncamt + Val(strrcases)
                    Else
                        flxcol = flxcol + 1
                    End If
                    savinvno = rsrep1.Fields("invno").Value
                    nooforderminus = nooforderminus + 1
                    mbcnt = mbcnt + 1
                    strrcases = Val(rsrep1.Fields("gross").Value)
                    i = myform.MSHFlexGrid1.rows
                    myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1

                    rsrep1.MoveNext()
                End While
                myform.MSHFlexGrid1.set_TextMatrix(i - 1, flxtrnrem, Format(Val(strrcases), "########0.00"))
                myform.MSHFlexGrid1.set_TextMatrix(i - 1, flxtrnrem + 1, strtlcases)
                If Val(godowncnt) > 0 Then
                    myform.MSHFlexGrid1.set_TextMatrix(i - 1, flxtrnrem + 2, selcat)
                End If
                blncamt = blncamt + Val(strrcases)
                If nooforderminus > 1 Then
                    myform.MSHFlexGrid1.row = i
                    myform.MSHFlexGrid1.col = 6
                    myform.MSHFlexGrid1.CellFontBold = True
                    myform.MSHFlexGrid1.set_TextMatrix(i, 6, "TOTAL:" & CStr(Val(nooforderminus)))
                    myform.MSHFlexGrid1.row = i
                    myform.MSHFlexGrid1.col = 8
                    myform.MSHFlexGrid1.CellFontBold = True
                    If (chkval = True) Then
                        myform.MSHFlexGrid1.set_TextMatrix(i, 8, Format(Val(isamount), "########0.000"))
                    Else
                        myform.MSHFlexGrid1.set_TextMatrix(i, 8, Val(isamount))
                    End If
                    i = myform.MSHFlexGrid1.rows
                    myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
                End If
            End If
            i = myform.MSHFlexGrid1.rows
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 6
            myform.MSHFlexGrid1.cellBackColor = Color.Yellow
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, 6, "GRAND TOTAL" & ":" & Val(mbcnt))
            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = 8
            myform.MSHFlexGrid1.cellBackColor = Color.Yellow
            myform.MSHFlexGrid1.CellFontBold = True
            If chkval = True Then
                myform.MSHFlexGrid1.set_TextMatrix(i, 8, Format(Val(amt), "########0.000"))
            Else
                myform.MSHFlexGrid1.set_TextMatrix(i, 8, Val(amt))
            End If
            myform.MSHFlexGrid1.row = i
            myform.MSHFlexGrid1.col = flxtrnrem
            myform.MSHFlexGrid1.cellBackColor = Color.Yellow
            myform.MSHFlexGrid1.CellFontBold = True
            myform.MSHFlexGrid1.set_TextMatrix(i, flxtrnrem, Format(Val(blncamt), "########0.00"))
            i = myform.MSHFlexGrid1.rows
            myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
            If Not IsNothing(rsrep1) Then
                If rsrep1.State = 1 Then rsrep1.Close()
                rsrep1 = Nothing
            End If
            Call pmsCloseProcess(lngNewprocesspg)
            Call WriteUserlog(myform.Text, Mid(myform.Label3.Text, 1, 200), constring, LoginOperator)
            myform = Nothing
            CN.Close()
            rsrep1 = Nothing
            GC.Collect()
        End If

    End Sub

End Class
