Imports System.Math
Imports System.Drawing.Printing

Imports System.Data.SqlClient
Imports System.Data.SqlTypes


Partial Public Class ReportEssNet

#Region "SK methods"


    Public Sub Sk_RackStockProductList(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal cdt1 As Date, ByVal cdt2 As Date, ByVal P_RT As Integer, ByVal P_TRack As String, _
    ByVal CHECK As Integer, ByVal P_TMonth As String, ByVal P_BL As Integer, ByVal H_PROD As Integer, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next
        Dim obja As New clsPmsErrorLog
        Dim cn As New ADODB.Connection
        cn.Open(constring)
        Dim rs As New ADODB.Recordset
        Dim AlreadyExist As Boolean
        Dim id, x, pcount, cnt, t, myr As Integer
        Dim StrSelect As String
        Dim StrMsg As String
        Dim Linestr As String
        Dim Ssql As String
        Dim D1 As String
        Dim D2 As String
        Dim Rckw As String
        Dim PrdNm As String
        Dim CRecQty As Double
        Dim B As String
        Dim C As String
        Dim D As String
        Dim B1 As String
        Dim D1nd As String
        Dim Irow As Long
        Dim IrowOri As Long
        Dim pname As String
        Dim StartV, MxRow, Cntr As Integer
        Dim oprgnn As String
        Dim ITotal As Integer
        Dim STotal As String = "0"
        Dim totrec, irs, totpage, idx, icol, nrow, mrow As Integer
        Dim STemp, filenm As String
        Dim corr, Sbn, ChkSv As Boolean
        Dim Btotal As Double
        Dim S1, D3, F1 As String
        Dim Pkg As String
        Dim ActualDt, RArr() As String
        Dim RptDate As String
        Dim CurrDate As String
        Dim F As Int16
        Dim KK As Int64
        Dim RtnDt As String
        Dim Act_Dt As String
        Dim Qty As Double
        Dim Bch As String
        Dim expry As String
        Dim CRackWis, TRackWis As String
        Dim RckWis As String
        Dim MedName As String
        Dim enddate As String
        Dim v_vat, v_pkg As Long
        Dim dpercent, dpercent1, dtots, dTotreturn As Double
        Dim Pcnt, Prow, I, K, JJ, Pag, TRcd, pp, ROWJ, Rcd, CountRow, X_Len, v_Len, RW1, RW2, v_pno1, Sno As Integer
        Dim prg As String
        Dim Shead, Phead, chk As Boolean
        Dim Decme As Integer = 0
        Dim rcds As ADODB.Recordset
        Dim SortType As Boolean
        Dim myhead, oldhead As String
        Dim t1, t2 As Date
        Dim ColW As String

        StrSelect = ""
        StrMsg = ""
        Linestr = ""
        Ssql = ""
        D1 = ""
        D2 = ""
        Rckw = ""
        PrdNm = ""
        CRecQty = 0
        B = ""
        D = ""
        B1 = ""
        D1nd = ""
        Irow = 0
        IrowOri = 0
        pname = ""
        StartV = 0
        MxRow = 0
        Cntr = 0
        oprgnn = ""
        ITotal = 0
        Btotal = 0.0
        S1 = ""
        D3 = ""
        F1 = ""
        Pkg = ""
        ActualDt = ""
        RptDate = ""
        CurrDate = ""
        F = 1
        KK = 0
        RtnDt = ""
        Act_Dt = ""
        Qty = 0
        Bch = ""
        expry = ""
        CRackWis = ""
        TRackWis = ""
        RckWis = ""
        MedName = ""
        enddate = ""
        dpercent = 0
        dpercent1 = 0
        dtots = 0
        dTotreturn = 0
        Pcnt = 0
        Prow = 0
        I = 0
        K = 0
        JJ = 0
        Pag = 0
        TRcd = 0
        pp = 0
        ROWJ = 0
        Rcd = 0
        CountRow = 0
        X_Len = 0
        v_Len = 0
        RW1 = 0
        RW2 = 0
        v_pno1 = 0
        Sno = 0
        prg = ""
        Phead = False
        Shead = False
        chk = True
        If letterformat = 0 Then
            myform.show()

        Else
            myform.hide()

        End If


        myform.Label3.font = New Font(myform.Label3.Font.name.ToString, myform.Label3.Font.size, Drawing.FontStyle.Bold)
        myform.Label3.Text = "Stock Report, Rack Wise Product"

        myform.Text = "||Rack Wise Product Stock Report||"


        With myform.MSHFlexGrid1
            .Clear()
            .Rows = 2
            .set_Cols(5)
            .set_TextMatrix(0, 0, "RACK / PRODUCT NAME")
            .set_ColWidth(0, 3500)
            .set_ColAlignment(0, 1)
            .set_ColAlignmentFixed(0, 1)

            .set_TextMatrix(0, 1, "PACKING")
            .set_ColWidth(1, 1000)
            .set_ColAlignment(1, 1)
            .set_ColAlignmentFixed(1, 1)

            .set_TextMatrix(0, 2, "BATCH NO")
            .set_ColWidth(2, 2000)
            .set_ColAlignment(2, 1)
            .set_ColAlignmentFixed(2, 1)

            .set_TextMatrix(0, 3, "EXP DATE")
            .set_ColWidth(3, 1100)
            .set_ColAlignment(3, 1)
            .set_ColAlignmentFixed(3, 1)


            .set_TextMatrix(0, 4, "CURR QTY")
            .set_ColWidth(4, 1200)
            .set_ColAlignment(4, 7)
            .set_ColAlignmentFixed(4, 7)

        End With
       
            '-----------------------------Rack Stock------------------------------
            x = 1

            If P_RT = 1 Then
            If CHECK = 0 Then
                If P_BL = 0 Then
                    If P_TRack <> "" Then

                        StrSelect = "Select ltrim(rtrim(Product.Rack)) As Rack ,Product.Pname As Product,Ltrim(rtrim(Str(Product.Pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) As Packing,'' As Batchno ,'' As Expdate,Sum(Stock.Quantity) As Qty From Product " & _
                        "INNER JOIN Stock On Product.Pno1 = Stock.Pno1 " & _
                        "Where ltrim(rtrim(Product.Rack)) In (" & P_TRack & ") " & _
                        "And Val(Stock.Quantity) > '0' And Format(Val(Stock.Quantity),'########0.00') <> '0.00' " & _
                        "Group By Product.Rack,Product.Pname,Product.Pack1,Product.Pack2 " & _
                        "Order By Product.Rack,Product.Pname"

                        myform.MSHFlexGrid1.set_ColWidth(2, 1)
                        myform.MSHFlexGrid1.set_ColWidth(3, 1)
                    End If
                Else
                    If P_TRack <> "" Then
                        StrSelect = "Select ltrim(rtrim(Product.Rack)) As Rack ,Product.Pname As Product,Ltrim(rtrim(Str(Product.Pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) As Packing,'' As Batchno ,'' As Expdate,Sum(Stock.Quantity) As Qty " & _
                        "From Product INNER JOIN Stock On Product.Pno1 = Stock.Pno1 " & _
                        "Where ltrim(rtrim(Product.Rack)) In (" & P_TRack & ") " & _
                        "And Val(Stock.Quantity) > '0' And Format(Val(Stock.Quantity),'########0.00') <> '0.00' " & _
                        "Or ltrim(rtrim(Product.Rack)) is Null " & _
                        "And Val(Stock.Quantity) > '0' And Format(Val(Stock.Quantity),'########0.00') <> '0.00' " & _
                        "Group By Product.Rack,Product.Pname,Product.Pack1,Product.Pack2 " & _
                        "Order By Product.Rack,Product.Pname"

                        myform.MSHFlexGrid1.set_ColWidth(2, 1)
                        myform.MSHFlexGrid1.set_ColWidth(3, 1)

                    End If
                End If

            Else
                If P_BL = 0 Then
                    StrSelect = "Select ltrim(rtrim(Product.Rack)) As Rack ,Product.Pname As Product,Ltrim(rtrim(Str(Product.Pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) As Packing,Stock.Batchno As Batchno ,Stock.Expdate As Expdate,Sum(Stock.Quantity) As Qty " & _
                    "From Product INNER JOIN Stock On Product.Pno1 = Stock.Pno1 " & _
                    "Where ltrim(Rtrim(Product.Rack)) In (" & P_TRack & ") " & _
                    "And Val(Stock.Quantity) > '0' And Format(Val(Stock.Quantity),'########0.00') <> '0.00' " & _
                    "Group By Product.Rack,Product.Pname,Product.Pack1,Product.Pack2,Stock.Batchno,Stock.Expdate " & _
                    "Order By Product.Rack,Product.Pname,Stock.Expdate"

                Else
                    StrSelect = "Select ltrim(rtrim(Product.Rack)) As Rack ,Product.Pname As Product,Ltrim(rtrim(Str(Product.Pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) As Packing,Stock.Batchno As Batchno ,Stock.Expdate As Expdate,Sum(Stock.Quantity) As Qty " & _
                    "From Product INNER JOIN Stock On Product.Pno1 = Stock.Pno1 " & _
                    "Where ltrim(Rtrim(Product.Rack)) In (" & P_TRack & ") " & _
                    "And Val(Stock.Quantity) > '0' And Format(Val(Stock.Quantity),'########0.00') <> '0.00' " & _
                    "Or ltrim(rtrim(Product.Rack)) is Null " & _
                    "And Val(Stock.Quantity) > '0' And Format(Val(Stock.Quantity),'########0.00') <> '0.00' " & _
                    "Group By Product.Rack,Product.Pname,Product.Pack1,Product.Pack2,Stock.Batchno,Stock.Expdate " & _
                    "Order By Product.Rack,Product.Pname,Stock.Expdate"
                End If
            End If
                'Month Wise--------------------------------------------------------------------------------------------
            ElseIf P_RT = 2 Then
            If P_BL = 0 Then
                StrSelect = "Select ltrim(rtrim(Product.Rack)) As Rack ,Product.Pname As Product,Ltrim(rtrim(Str(Product.Pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) As Packing,Stock.Batchno As Batchno,Stock.Expdate As Expdate,Sum(Stock.Quantity) As Qty " & _
                "From Product INNER JOIN Stock On Product.Pno1 = Stock.Pno1 " & _
                "Where ltrim(Rtrim(Product.Rack)) In (" & P_TRack & ") " & _
                "And Format(Stock.Expdate,'MMM YY') In (" & P_TMonth & ") " & _
                 "And Val(Stock.Quantity) > '0' And Format(Val(Stock.Quantity),'########0.00') <> '0.00' " & _
                "Group By Product.Rack,Product.Pname,Product.Pack1,Product.Pack2,Stock.Batchno,Stock.Expdate " & _
                "Order By Product.Rack,Stock.Expdate,Product.Pname,Stock.Batchno"

            Else
                StrSelect = "Select ltrim(rtrim(Product.Rack)) As Rack ,Product.Pname As Product,Ltrim(rtrim(Str(Product.Pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) As Packing,Stock.Batchno " & _
                "As Batchno,Stock.Expdate As Expdate,Sum(Stock.Quantity) As Qty From Product INNER JOIN Stock " & _
                "On Product.Pno1 = Stock.Pno1 Where ltrim(Rtrim(Product.Rack)) In (" & P_TRack & ") And Format(Stock.Expdate,'MMM YY') In (" & P_TMonth & ") " & _
                "And Val(Stock.Quantity) > '0' And Format(Val(Stock.Quantity),'########0.00') <> '0.00' " & _
                "Or ltrim(rtrim(Product.Rack)) is Null And Format(Stock.Expdate,'MMM YY') In (" & P_TMonth & ") And Val(Stock.Quantity) > '0' And Format(Val(Stock.Quantity),'########0.00') <> '0.00' " & _
                 "Group By Product.Rack,Product.Pname,Product.Pack1,Product.Pack2,Stock.Batchno,Stock.Expdate " & _
                "Order By Product.Rack,Stock.Expdate,Product.Pname,Stock.Batchno"
            End If
            ElseIf P_RT = 3 Then
                If H_PROD = 0 Then
                    If P_BL = 0 Then
                                StrSelect = "Select ltrim(rtrim(Product.Rack)) As Rack ,Product.Pname As Product,Ltrim(rtrim(Str(Product.Pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) As Packing,'' As Batchno," & _
                                "'' As Expdate ,Sum(Stock.Quantity) As Qty From Product LEFT JOIN Stock " & _
                                "On Product.Pno1 = Stock.Pno1 Where ltrim(rtrim(Product.Rack)) In (" & P_TRack & ") Group By Product.Rack,Product.Pname,Product.Pack1,Product.Pack2 " & _
                                "Order By Product.Rack,Product.Pname"
                        myform.MSHFlexGrid1.set_ColWidth(2, 1)
                        myform.MSHFlexGrid1.set_ColWidth(3, 1)
                    Else
                        StrSelect = "Select ltrim(rtrim(Product.Rack)) As Rack ,Product.Pname As Product,Ltrim(rtrim(Str(Product.Pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) As Packing,'' As Batchno," & _
                            "'' As Expdate ,Sum(Stock.Quantity) As Qty From Product LEFT JOIN Stock " & _
                            "On Product.Pno1 = Stock.Pno1 Where ltrim(rtrim(Product.Rack)) In (" & P_TRack & ") Or ltrim(rtrim(Product.Rack)) is Null Group By Product.Rack," & _
                            "Product.Pname,Product.Pack1,Product.Pack2 Order By Product.Rack,Product.Pname"

                        myform.MSHFlexGrid1.set_ColWidth(2, 1)
                        myform.MSHFlexGrid1.set_ColWidth(3, 1)
                    End If
                Else
                    If H_PROD = 1 Then
                        If P_BL = 0 Then
                            StrSelect = "Select ltrim(rtrim(Product.Rack)) As Rack ,Product.Pname As Product,Ltrim(rtrim(Str(Product.Pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) As Packing,'' As Batchno," & _
                                "'' As Expdate ,Sum(Stock.Quantity) As Qty From Product INNER JOIN Stock " & _
                                "On Product.Pno1 = Stock.Pno1 Where ltrim(Rtrim(Product.Rack)) In (" & P_TRack & ") And Val(Stock.Quantity) > '0' And Format(Val(Stock.Quantity),'########0.00') <> '0.00' " & _
                                "Group By Product.Rack,Product.Pname,Product.Pack1,Product.Pack2 Order By Product.Rack,Product.Pname"

                            myform.MSHFlexGrid1.set_ColWidth(2, 1)
                            myform.MSHFlexGrid1.set_ColWidth(3, 1)
                        Else
                            StrSelect = "Select ltrim(rtrim(Product.Rack)) As Rack ,Product.Pname As Product,Ltrim(rtrim(Str(Product.Pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) As Packing,'' As Batchno," & _
                                 "'' As Expdate ,Sum(Stock.Quantity) As Qty From Product INNER JOIN Stock " & _
                                 "On Product.Pno1 = Stock.Pno1 Where ltrim(Rtrim(Product.Rack)) In (" & P_TRack & ") And Val(Stock.Quantity) > '0' And Format(Val(Stock.Quantity),'########0.00') <> '0.00' " & _
                                 "Or ltrim(rtrim(Product.Rack)) is Null And Val(Stock.Quantity) > '0' And Format(Val(Stock.Quantity),'########0.00') <> '0.00' Group By Product.Rack,Product.Pname,Product.Pack1,Product.Pack2 " & _
                                 "Order By Product.Rack,Product.Pname"

                            myform.MSHFlexGrid1.set_ColWidth(2, 1)
                            myform.MSHFlexGrid1.set_ColWidth(3, 1)
                        End If
                    End If
                End If
            End If
        rs = Nothing
        rs = New ADODB.Recordset
        rs.Open(StrSelect, cn, ADODB.CursorTypeEnum.adOpenStatic)

        totrec = rs.RecordCount

        MxRow = totrec + 3
        Irow = 1
        If Val(pcount) > 0 Then
            rs.Close()
            Exit Sub
        End If
        If totrec > 0 Then
            Do While rs.EOF = False
                id = rs.AbsolutePosition
                Irow = id

                oprgnn = " Stock Report Rack Wise"
                If Val(Irow) = 1 Then
                    x = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", oprgnn)
                Else
                    If SK_ModGlobal.pmsProcessStatus(x, "") Then
                        rs.Close()
                        cn.Close()
                        Exit Sub
                    End If
                End If
                StrMsg = "Gathering Information....."

                If rs.Fields("Rack").Value.ToString <> "" Then
                    C = rs.Fields("Rack").Value
                Else
                    C = ""
                End If
                If LTrim(RTrim(C)) = "" Then
                    C = "BLANK"
                End If

                If C <> B Then
                    If Cntr > 0 Then
                        ITotal = myform.MSHFlexGrid1.Rows
                        myform.MSHFlexGrid1.Rows = ITotal + 1


                        '----------- Insert Blank After Row ----------------
                    End If
                    ITotal = myform.MSHFlexGrid1.Rows
                    myform.MSHFlexGrid1.Rows = ITotal + 1
                    Cntr = 0

                    myform.MSHFlexGrid1.set_TextMatrix(ITotal, 0, C)
                    myform.MSHFlexGrid1.Row = ITotal
                    myform.MSHFlexGrid1.Col = 0
                    myform.MSHFlexGrid1.CellBackColor = Color.Yellow
                    Pname = ""
                    PrdNm = ""
                End If
                If rs.Fields("Rack").Value.ToString <> "" Then
                    B = rs.Fields("Rack").Value
                Else
                    B = ""
                End If
                If LTrim(RTrim(B)) = "" Then
                    B = "BLANK"
                End If
                'Rack Wise Stock----------------------------------------
                ITotal = myform.MSHFlexGrid1.Rows
                myform.MSHFlexGrid1.Rows = ITotal + 1
                Pname = rs.Fields("Product").Value
                If Pname <> PrdNm Then
                    myform.MSHFlexGrid1.set_TextMatrix(ITotal, 0, rs.Fields("Product").Value)
                End If
                PrdNm = rs.Fields("Product").Value

                If rs.Fields("Qty").Value.ToString <> "" Then
                    CRecQty = Format(rs.Fields("Qty").Value, "########0.00")
                Else
                    CRecQty = 0.0
                End If

                If rs.Fields("Packing").Value.ToString <> "" Then
                    myform.MSHFlexGrid1.set_TextMatrix(ITotal, 1, rs.Fields("Packing").Value)
                End If

                If rs.Fields("Batchno").Value.ToString <> "" Then
                    myform.MSHFlexGrid1.set_TextMatrix(ITotal, 2, rs.Fields("Batchno").Value)
                End If
                If rs.Fields("Expdate").Value.ToString <> "" Then
                    myform.MSHFlexGrid1.set_TextMatrix(ITotal, 3, Format(rs.Fields("Expdate").Value, "dd/MM/yy"))
                End If

                myform.MSHFlexGrid1.set_TextMatrix(ITotal, 4, Val(CRecQty))

                Cntr = Cntr + 1
                StrMsg = C & "-" & PrdNm

                If Val(pcount) > 0 Then
                    rs.Close()
                    Exit Sub
                End If
                rs.MoveNext()
            Loop
            If Val(pcount) > 0 Then
                rs.Close()
                Exit Sub
            End If

        End If
        If Not IsNothing(rs) Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing

        End If
        ITotal = myform.MSHFlexGrid1.Rows
        myform.MSHFlexGrid1.Rows = Val(ITotal) + 1
        myform.MSHFlexGrid1.FixedRows = 1
        myform.MSHFlexGrid1.Row = 1
        myform.MSHFlexGrid1.Col = 1
        SK_ModGlobal.pmsCloseProcess(x)
        SK_ModGlobal.WriteUserlog(myform.Text, CStr(Mid(myform.Label3.Text, 1, 200)), constring, LoginOperator)
        myform = Nothing
        cn.Close()
        rs = Nothing
        GC.Collect()

    End Sub

#End Region
End Class
