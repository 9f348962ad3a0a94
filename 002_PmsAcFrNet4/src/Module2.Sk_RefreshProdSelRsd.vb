Option Strict Off
Option Explicit On
Partial Module Module2
    ''' <summary>
    ''' Keeps G_PRODUCTSTR and G_PRSDCOUNT in step with the Product table. P_Type 0 rebuilds the
    ''' whole list when needed, 1 adds the row for P_Pno, 2 removes it and 3 replaces it. When
    ''' G_PRODSELECTIONTABLE is True, the first ProdSelection row holds the same string and count
    ''' and is rewritten after each change.
    ''' </summary>
    Public Function Sk_RefreshProdSelRsd(Optional ByRef P_Pno As Integer = 0, Optional ByRef P_Type As Integer = 0)
        ' Errors do not stop the routine. A failing step is skipped and the next one runs, so the
        ' globals and the table row can be left partly updated.
        On Error Resume Next
        Dim Lp_Recordset As New ADODB.Recordset
        If P_Type = 0 Then
            Dim P_Str As Object
            Dim P_Dbl As Object
            Dim L_Rec As Object
            If G_PRODSELECTIONTABLE = True Then
                ' A static cursor is opened so that RecordCount gives the real number of saved
                ' rows.
                Lp_Recordset.Open("Select * From ProdSelection", G_Con, 3, -1)
                L_Rec = Lp_Recordset.RecordCount
                If L_Rec > 0 Then
                    If Lp_Recordset.Fields("ProductStr").Value <> "" Then
                        P_Str = Lp_Recordset.Fields("ProductStr").Value
                        P_Dbl = Lp_Recordset.Fields("ProdCount").Value
                    End If
                End If
                Lp_Recordset.Close()
            End If

            Lp_Recordset.Open("Select Count(Pno1) As Nprd From Product", G_Con, 2, -1)
            If Lp_Recordset.Fields("Nprd").Value <> "" Then
                G_PRSDCOUNT = Lp_Recordset.Fields("Nprd").Value
            Else
                G_PRSDCOUNT = 0
            End If
            Lp_Recordset.Close()

            Dim PT_Com As Object

            ' When the table is not used, L_Rec is never set and compares equal to 0, so the list
            ' is rebuilt on every call of type 0.
            If L_Rec = 0 Then
                PT_Com = "Select Count(ProdCompdetail.Compno) From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno Where ProdCompdetail.Pno = Product.Pno1"
                ' Pno1 must stay the first column, because the add, delete and modify paths find a
                ' row by comparing the text before its first tab with P_Pno. PACKING joins both
                ' packs with the leading space of Str trimmed off, so pack1 10 and pack2 15 give
                ' "10 X 15". The LEFT JOIN keeps products whose company has no party row.
                Lp_Recordset.Open("SELECT product.Pno1,product.pname,product.Pno,Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.groupname,Product.Purchasetax As Ptax,Product.Saletax As Stax,Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & PT_Com & ")<>null,(" & PT_Com & "),0) As COMPOSITION FROM product LEFT JOIN party ON product.company = party.pcode Order By product.pname", G_Con, 2, 1)
                ' Rows end with a carriage return and fields are separated by tabs, as the later
                ' Split calls on Chr(13) and Chr(9) expect. Null fields become empty text.
                G_PRODUCTSTR = Lp_Recordset.GetString(, -1, "", "", "")
                Lp_Recordset.Close()
                If G_PRODSELECTIONTABLE = True Then
                    Lp_Recordset.Open("Select * From ProdSelection", G_Con, 3, 2)
                    ' No saved row exists yet, so a new one is added instead of updating.
                    Lp_Recordset.AddNew()
                    Lp_Recordset.Fields("ProdCount").Value = G_PRSDCOUNT
                    Lp_Recordset.Fields("ProductStr").Value = G_PRODUCTSTR
                    Lp_Recordset.Update()
                    Lp_Recordset.Close()
                End If
            ElseIf (L_Rec > 0 And Val(P_Dbl) <> Val(G_PRSDCOUNT)) Or (L_Rec > 0 And LTrim(RTrim(P_Str)) = "") Then

                PT_Com = "Select Count(ProdCompdetail.Compno) From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno Where ProdCompdetail.Pno = Product.Pno1"

                Lp_Recordset.Open("SELECT product.Pno1,product.pname,product.Pno,Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.groupname,Product.Purchasetax As Ptax,Product.Saletax As Stax,Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & PT_Com & ")<>null,(" & PT_Com & "),0) As COMPOSITION FROM product LEFT JOIN party ON product.company = party.pcode Order By product.pname", G_Con, 2, 1)
                G_PRODUCTSTR = Lp_Recordset.GetString(, -1, "", "", "")
                Lp_Recordset.Close()
                If G_PRODSELECTIONTABLE = True Then
                    ' Only the first ProdSelection row is overwritten, and other rows are never
                    ' read.
                    Lp_Recordset.Open("Select * From ProdSelection", G_Con, 3, 2)
                    Lp_Recordset.Fields("ProdCount").Value = G_PRSDCOUNT
                    Lp_Recordset.Fields("ProductStr").Value = G_PRODUCTSTR
                    Lp_Recordset.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                    Lp_Recordset.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                    Lp_Recordset.Close()
                End If
            End If
        ElseIf P_Type = 1 Then
            Dim PT_Com As Object

            PT_Com = "Select Count(ProdCompdetail.Compno) From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno Where ProdCompdetail.Pno = Product.Pno1"

            ' The Where on Pno1 returns only the row for P_Pno, in the same column layout as the
            ' full list.
            Lp_Recordset.Open("SELECT product.Pno1,product.pname,product.Pno,Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.groupname,Product.Purchasetax As Ptax,Product.Saletax As Stax,Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & PT_Com & ")<>null,(" & PT_Com & "),0) As COMPOSITION FROM product LEFT JOIN party ON product.company = party.pcode Where Product.Pno1 = (" & Val(P_Pno) & ") Order By product.pname", G_Con, 2, 1)
            Dim P_Abc As Object
            P_Abc = Lp_Recordset.GetString(, -1, "", "", "")
            Lp_Recordset.Close()
            If G_PRODSELECTIONTABLE = True Then
                Dim L_Rec As Object
                Lp_Recordset.Open("Select * From ProdSelection", G_Con, 3, 2)
                L_Rec = Lp_Recordset.RecordCount
                If L_Rec > 0 Then
                    If Lp_Recordset.Fields("ProdCount").Value <> "" Then G_PRSDCOUNT = Lp_Recordset.Fields("ProdCount").Value
                    If Lp_Recordset.Fields("ProductStr").Value <> "" Then G_PRODUCTSTR = Lp_Recordset.Fields("ProductStr").Value
                    ' P_Abc keeps its trailing carriage return, so prepending it puts the new
                    ' product at the top as a complete row. After this the list is no longer in
                    ' name order.
                    G_PRODUCTSTR = P_Abc & G_PRODUCTSTR
                    G_PRSDCOUNT = G_PRSDCOUNT + 1
                    Lp_Recordset.Fields("ProdCount").Value = G_PRSDCOUNT
                    Lp_Recordset.Fields("ProductStr").Value = G_PRODUCTSTR
                    Lp_Recordset.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                    Lp_Recordset.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                Else
                    G_PRODUCTSTR = P_Abc & G_PRODUCTSTR
                    G_PRSDCOUNT = G_PRSDCOUNT + 1
                End If
                Lp_Recordset.Close()
            Else
                G_PRODUCTSTR = P_Abc & G_PRODUCTSTR
                G_PRSDCOUNT = G_PRSDCOUNT + 1
            End If
        ElseIf P_Type = 2 Then ''Deleting Entry
            Dim P_Abc As Object
            Dim B_Abc As Object
            Dim W_Abc As Object
            Dim Gc_Ptemp1 As Object
            Dim Gc_Ptemp2 As Object
            Dim Z_Abc As Object
            Dim Y_Abc As Object
            Dim K_Abc As Object
            P_Abc = ""
            If G_PRODSELECTIONTABLE = True Then
                Dim L_Rec As Object
                Lp_Recordset.Open("Select * From ProdSelection", G_Con, 3, 2)
                L_Rec = Lp_Recordset.RecordCount
                If L_Rec > 0 Then
                    If Lp_Recordset.Fields("ProdCount").Value <> "" Then G_PRSDCOUNT = Lp_Recordset.Fields("ProdCount").Value
                    If Lp_Recordset.Fields("ProductStr").Value <> "" Then G_PRODUCTSTR = Lp_Recordset.Fields("ProductStr").Value
                    ' The string ends with a carriage return, so Split yields an empty last
                    ' element and the last real row sits at UBound - 1.
                    Z_Abc = Split(G_PRODUCTSTR, System.Convert.ToChar(13))
                    For K_Abc = LBound(Z_Abc) To UBound(Z_Abc)
                        B_Abc = Z_Abc(K_Abc)
                        W_Abc = Split(B_Abc, System.Convert.ToChar(9))
                        If Val(W_Abc(0)) = Val(P_Pno) Then
                            ' The matched row is overwritten with the last real row and that slot
                            ' is emptied, so removal does not keep name order. Example, with |
                            ' standing for Chr(13): "A|B|C|" splits to A, B, C and an empty
                            ' element, and removing A gives C, B and two empty elements.
                            Gc_Ptemp1 = UBound(Z_Abc)
                            Gc_Ptemp2 = Z_Abc(Gc_Ptemp1 - 1)
                            Z_Abc(K_Abc) = Gc_Ptemp2
                            Z_Abc(Gc_Ptemp1 - 1) = ""
                            Exit For
                        End If
                    Next K_Abc
                    G_PRODUCTSTR = Join(Z_Abc, System.Convert.ToChar(13))
                    ' Joining leaves two carriage returns at the end of the string. Dropping one
                    ' puts back a single trailing row delimiter, so in the example "C|B||" becomes
                    ' "C|B|". Trim only removes spaces, so the carriage returns count in the
                    ' length. This holds only when P_Pno is in the list.
                    Y_Abc = Len(Trim(G_PRODUCTSTR))
                    G_PRODUCTSTR = Left(G_PRODUCTSTR, Y_Abc - 1)
                    G_PRSDCOUNT = G_PRSDCOUNT - 1
                    Lp_Recordset.Fields("ProdCount").Value = G_PRSDCOUNT
                    Lp_Recordset.Fields("ProductStr").Value = G_PRODUCTSTR
                    Lp_Recordset.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                    Lp_Recordset.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                Else
                    Z_Abc = Split(G_PRODUCTSTR, System.Convert.ToChar(13))
                    For K_Abc = LBound(Z_Abc) To UBound(Z_Abc)
                        B_Abc = Z_Abc(K_Abc)
                        W_Abc = Split(B_Abc, System.Convert.ToChar(9))
                        If Val(W_Abc(0)) = Val(P_Pno) Then
                            Gc_Ptemp1 = UBound(Z_Abc)
                            Gc_Ptemp2 = Z_Abc(Gc_Ptemp1 - 1)
                            Z_Abc(K_Abc) = Gc_Ptemp2
                            Z_Abc(Gc_Ptemp1 - 1) = ""
                            Exit For
                        End If
                    Next K_Abc
                    G_PRODUCTSTR = Join(Z_Abc, System.Convert.ToChar(13))
                    Y_Abc = Len(Trim(G_PRODUCTSTR))
                    G_PRODUCTSTR = Left(G_PRODUCTSTR, Y_Abc - 1)
                    G_PRSDCOUNT = G_PRSDCOUNT - 1
                End If
                Lp_Recordset.Close()
            Else
                Z_Abc = Split(G_PRODUCTSTR, System.Convert.ToChar(13))
                For K_Abc = LBound(Z_Abc) To UBound(Z_Abc)
                    B_Abc = Z_Abc(K_Abc)
                    W_Abc = Split(B_Abc, System.Convert.ToChar(9))
                    If Val(W_Abc(0)) = Val(P_Pno) Then
                        Gc_Ptemp1 = UBound(Z_Abc)
                        Gc_Ptemp2 = Z_Abc(Gc_Ptemp1 - 1)
                        Z_Abc(K_Abc) = Gc_Ptemp2
                        Z_Abc(Gc_Ptemp1 - 1) = ""
                        Exit For
                    End If
                Next K_Abc
                G_PRODUCTSTR = Join(Z_Abc, System.Convert.ToChar(13))
                Y_Abc = Len(Trim(G_PRODUCTSTR))
                G_PRODUCTSTR = Left(G_PRODUCTSTR, Y_Abc - 1)
                G_PRSDCOUNT = G_PRSDCOUNT - 1
            End If
        ElseIf P_Type = 3 Then ''Modify Entry
            Dim PT_Com As Object

            PT_Com = "Select Count(ProdCompdetail.Compno) From ProdCompdetail INNER JOIN [Comp] On ProdCompdetail.Compno = [Comp].Compno Where ProdCompdetail.Pno = Product.Pno1"

            Lp_Recordset.Open("SELECT product.Pno1,product.pname,product.Pno,Ltrim(Rtrim(Str(Product.pack1))) + ' X ' + Ltrim(Rtrim(Str(Product.Pack2))) AS PACKING,party.pname,product.groupname,Product.Purchasetax As Ptax,Product.Saletax As Stax,Product.Pack1,Product.Pack2,Product.Purchaserate,Product.Salerate,Product.Mrp,iif((" & PT_Com & ")<>null,(" & PT_Com & "),0) As COMPOSITION FROM product LEFT JOIN party ON product.company = party.pcode Where Product.Pno1 = (" & Val(P_Pno) & ") Order By product.pname", G_Con, 2, 1)
            Dim P_Abc As Object
            Dim B_Abc As Object
            Dim W_Abc As Object
            Dim Z_Abc As Object
            Dim Y_Abc As Object
            Dim K_Abc As Object
            P_Abc = Lp_Recordset.GetString(, -1, "", "", "")
            Lp_Recordset.Close()
            ' The row's trailing carriage return is cut so the row can replace one array element,
            ' and Join supplies the delimiter again. For example, "12<tab>...|" becomes
            ' "12<tab>...".
            Y_Abc = Len(Trim(P_Abc))
            P_Abc = Left(P_Abc, Y_Abc - 1)
            If G_PRODSELECTIONTABLE = True Then
                Dim L_Rec As Object
                Lp_Recordset.Open("Select * From ProdSelection", G_Con, 3, 2)
                L_Rec = Lp_Recordset.RecordCount
                If L_Rec > 0 Then
                    If Lp_Recordset.Fields("ProdCount").Value <> "" Then G_PRSDCOUNT = Lp_Recordset.Fields("ProdCount").Value
                    If Lp_Recordset.Fields("ProductStr").Value <> "" Then G_PRODUCTSTR = Lp_Recordset.Fields("ProductStr").Value
                    Z_Abc = Split(G_PRODUCTSTR, System.Convert.ToChar(13))
                    For K_Abc = LBound(Z_Abc) To UBound(Z_Abc)
                        B_Abc = Z_Abc(K_Abc)
                        W_Abc = Split(B_Abc, System.Convert.ToChar(9))
                        ' Only the first row whose Pno1 matches is replaced. If none matches, the
                        ' list is unchanged.
                        If Val(W_Abc(0)) = Val(P_Pno) Then
                            Z_Abc(K_Abc) = P_Abc
                            Exit For
                        End If
                    Next K_Abc
                    G_PRODUCTSTR = Join(Z_Abc, System.Convert.ToChar(13))
                    ' The count is written back unchanged, since a modify neither adds nor removes
                    ' a row.
                    Lp_Recordset.Fields("ProdCount").Value = G_PRSDCOUNT
                    Lp_Recordset.Fields("ProductStr").Value = G_PRODUCTSTR
                    Lp_Recordset.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                    Lp_Recordset.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                Else
                    Z_Abc = Split(G_PRODUCTSTR, System.Convert.ToChar(13))
                    For K_Abc = LBound(Z_Abc) To UBound(Z_Abc)
                        B_Abc = Z_Abc(K_Abc)
                        W_Abc = Split(B_Abc, System.Convert.ToChar(9))
                        If Val(W_Abc(0)) = Val(P_Pno) Then
                            Z_Abc(K_Abc) = P_Abc
                            Exit For
                        End If
                    Next K_Abc
                    G_PRODUCTSTR = Join(Z_Abc, System.Convert.ToChar(13))
                End If
                Lp_Recordset.Close()
            Else
                Z_Abc = Split(G_PRODUCTSTR, System.Convert.ToChar(13))
                For K_Abc = LBound(Z_Abc) To UBound(Z_Abc)
                    B_Abc = Z_Abc(K_Abc)
                    W_Abc = Split(B_Abc, System.Convert.ToChar(9))
                    If Val(W_Abc(0)) = Val(P_Pno) Then
                        Z_Abc(K_Abc) = P_Abc
                        Exit For
                    End If
                Next K_Abc
                G_PRODUCTSTR = Join(Z_Abc, System.Convert.ToChar(13))
            End If
        End If
    End Function

End Module
