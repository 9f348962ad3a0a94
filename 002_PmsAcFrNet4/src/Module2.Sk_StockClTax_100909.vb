Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Partial Module Module2

    ''' <summary>
    ''' Totals stock tax over the layers in rsD2 for the closing quantity and returns it as a
    ''' two-decimal string. Each layer's base can include the running total of the layers before it,
    ''' so row order matters.
    ''' </summary>
    Public Function Sk_StockClTax_100909(ByRef rsD2 As ADODB.Recordset, ByRef P_CLQ As Object, ByRef P_CLF As Object, ByRef P_TXRATE As Object, ByRef P_TXMRP As Object) As Object
        Dim Percent, Tax, TaxMrp, TaxFree, PerA, Amt, TaxAMT, amt1
        On Error Resume Next
        ' Starts at the first layer wherever the cursor was left.
        rsD2.MoveFirst()
        While rsD2.EOF = False
            Dim LessPerON As Object
            P_CLQ = Val(P_CLQ)
            TaxFree = Val(P_CLF)
            Percent = 0
            Amt = 0
            Tax = 0
            If rsD2.Fields("Percent").Value <> "" Then
                PerA = rsD2.Fields("Percent").Value
            Else
                PerA = 0
            End If
            If rsD2.Fields("LessPerOnAmt").Value <> "" Then
                LessPerON = Format$(rsD2.Fields("LessPerOnAmt").Value, "########0.00")
            Else
                LessPerON = 0
            End If
            ' P_CLQ is ByRef, so the free quantity added here stays in it for later layers and for
            ' the caller.
            If rsD2.Fields("TaxonFree").Value = True Then P_CLQ = Val(P_CLQ) + Val(TaxFree)
            ' This combination restarts the running total at zero before this layer's base is
            ' built.
            If rsD2.Fields("CalculateOn").Value = "2" And rsD2.Fields("TaxSur").Value = "1" Then TaxAMT = 0
            If rsD2.Fields("TaxonRate").Value = "1" Then Tax = Val(P_CLQ) * Val(P_TXRATE) 'PurTaxForTaxMRp
            If rsD2.Fields("TaxonRate").Value = "2" Then Tax = Val(P_CLQ) * Val(P_TXMRP) 'for purchase tax (mrp+tax)
            ' Takes out tax already inside MRP, e.g. qty 10, MRP 112, Percent 12 gives
            ' 10*112/112*100 = 1000.
            If rsD2.Fields("TaxonRate").Value = "3" Then Tax = (Val(P_CLQ) * Val(P_TXMRP) / (100 + Val(PerA))) * 100 'for purchase tax (mrp+tax)
            If Val(LessPerON) > 0 Then
                ' LessPerOnAmt is a percent taken off the base, e.g. base 1000 at 5 gives 50 off
                ' and a base of 950.
                amt1 = Val(Tax) * Val(LessPerON) / 100
                amt1 = Format(Val(amt1), "########0.00")
            Else
                amt1 = 0
            End If
            Tax = Val(Tax) - Val(amt1)
            If rsD2.Fields("afterbefore").Value = 1 And rsD2.Fields("TaxonRate").Value = "1" Then Tax = Val(Tax) - Val(TaxMrp)
            ' Adds the earlier layers' total to this layer's base, so tax is charged on tax.
            Tax = Val(Tax) + Val(TaxAMT)
            ' TaxSur 2 taxes only the total of the earlier layers, as a surcharge.
            If rsD2.Fields("TaxSur").Value = 2 Then Tax = TaxAMT
            Amt = Val(Tax) * Val(PerA) / 100
            ' Each layer is rounded to two decimals before it is added, so the total is a sum of
            ' rounded amounts.
            Amt = Format(Val(Amt), "########0.00")
            TaxAMT = Val(TaxAMT) + Val(Amt)
            rsD2.moveNext()
        End While
        Sk_StockClTax_100909 = Format(Val(TaxAMT), "########0.00")
    End Function
    Public Sub asMakeTempInvoice(Optional ByRef InvType As String = "SALE")
        Dim mlsSql As String
        Dim adsT As Microsoft.Office.Interop.Access.Dao.Recordset

        Dim lsInvType As String
        ' Clears earlier rows of this type first so a rebuild does not duplicate invoices.
        mlsSql = "delete * from tempinvoice where itype='" & Replace(InvType, "'", "''") & "'"
        Db.Execute(mlsSql)

        If InvType = "SALE" Then
            ' Jet reads # date literals in month/day order, hence MM/dd/yyyy.
            mlsSql = "select '" & Replace(InvType, "'", "''") & "' as invtype, invno, seriesname, csno,invdate  from sale where invdate=#" & VB6.Format(Now(), "MM/dd/yyyy") & "#"
        Else
            Exit Sub
        End If

        adsT = Db.OpenRecordset(mlsSql, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)

        Do Until adsT.EOF
            ' A null series is stored as an empty string.
            If IsDBNull(adsT.Fields("seriesname").Value) Then
                lsInvType = ""


            Else
                lsInvType = adsT.Fields("seriesname").Value

            End If
            mlsSql = "" & "Insert into tempinvoice(itype, invno, seriesname, csno, invdate)values('" & Replace(adsT.Fields("invtype").Value & "", "'", "''") & "','" & Replace(adsT.Fields("invno").Value & "", "'", "''") & "','" & Replace(lsInvType, "'", "''") & "'," & adsT.Fields("csno").Value & ",#" & VB6.Format(adsT.Fields("invdate").Value, "MM/dd/yyyy") & "#)"
            Db.Execute(mlsSql)
            adsT.MoveNext()
        Loop
        adsT.Close()
    End Sub
    ''' <summary>
    ''' Takes a removed invoice line's quantity back off the pack conversion, then clears the pack's
    ''' converted flag once none of its lines still hold converted stock.
    ''' </summary>
    Public Sub asManipulatePacking(ByRef PackNo As Integer, ByRef Qty As Double, ByRef invno As String, ByRef InvType As String, ByRef asProductCode As Integer, ByRef asBatchNO As String)
        On Error Resume Next
        Dim alsQ As String
        Dim lacNotDel As Boolean
        lacNotDel = False
        Dim rs434 As Microsoft.Office.Interop.Access.Dao.Recordset
        If PackNo > 0 Then
            alsQ = "Update packdetail set ConvQty=ConvQty-" & Qty & ", Conv_Inv='',ConV_InvType='' WHERE invno='" & PackNo & "' and Conv_InvType='" & Replace(InvType, "'", "''") & "' and pno1=" & asProductCode & " and batchno='" & Replace(asBatchNO, "'", "''") & "'"
            Db.Execute(alsQ)
        End If
        ' count(*) always returns one row; only tot tells whether converted lines remain.
        alsQ = "select count(*) as tot from packdetail where convqty>0 and Conv_InvType='" & Replace(InvType, "'", "''") & "' and invno='" & PackNo & "'"
        rs434 = Db.OpenRecordset(alsQ, Microsoft.Office.Interop.Access.Dao.RecordsetTypeEnum.dbOpenDynaset)

        If rs434.RecordCount > 0 Then
            If rs434.Fields("tot").Value = 0 Then
                ' SALE uses the convert/con_inv fields and other types use the Tout fields. Only a
                ' pack linked to this invoice is reset.
                If InvType = "SALE" Then
                    alsQ = "Update pack set convert=false, con_inv='' WHERE invno='" & PackNo & "' and con_inv='" & Replace(invno, "'", "''") & "'"
                Else
                    alsQ = "Update pack set Convert_Tout=false, Con_InvTout='' WHERE invno='" & PackNo & "' and Con_InvTout='" & Replace(invno, "'", "''") & "'"
                End If
                Db.Execute(alsQ)
            End If

        End If
        rs434.Close()
    End Sub
    Private Sub asBrowsProduct(ByRef asInvType As String)
        Dim alsSql As String
        Dim X, Y
        Dim aliFld() As String
        Dim alsFldLen As String, alsFld As String, alsHd As String
        Dim adsConnRset As New ADODB.Recordset
        Dim alsSQlField As String
        Dim alsProdFields As String

        Y = UCase(asInvType) & "PARTYSETTING"

        ' Saved layout for this invoice type, keyed by its uppercased name plus PARTYSETTING.
        alsSql = "select fieldvalue3 from parameter2 where fieldname1='" & Replace(Y, "'", "''") & "'"
        adsConnRset.Open(alsSql, G_Con, ADODB.CursorTypeEnum.adOpenStatic)
        alsHd = "NO,PRODUCT NAME,PNO,PACKING,COMPANY,GROUP,P.TAX,S.TAX,CASES"
        alsFldLen = "1000,3000,1000,1000,3000,1500,1500,1500,1000"
        alsFld = "1,1,1,3,1,1,1,1"


        alsProdFields = "LTrim(RTrim(Str(a.Pack1))) +' X ' + LTrim(RTrim(Str(a.Pack2))) AS PACKING"
        alsSql = "SELECT a.Pno1,a.pname,a.Pno," & alsProdFields & ",b.pname as companyname,a.groupname,a.purchasetax as Ptax, a.saletax as Stax,a.noofcase FROM product as a left join party as b on a.company =b.pcode order by a.pname"

        If adsConnRset.RecordCount > 0 Then
            alsSQlField = adsConnRset.Fields("FieldValue3").Value

            ' Swaps the fldN placeholders for product columns. "fld1," does not match inside
            ' "fld10," because the comma must follow directly.
            alsSQlField = Replace(alsSQlField, "fld0,", "a.pno1")
            alsSQlField = Replace(alsSQlField, "fld1,", "a.pname")
            alsSQlField = Replace(alsSQlField, "fld2,", "a.pno")
            alsSQlField = Replace(alsSQlField, "fld3,", alsProdFields)
            alsSQlField = Replace(alsSQlField, "fld4,", "b.pname as companyname")
            alsSQlField = Replace(alsSQlField, "fld5,", "a.groupname")
            alsSQlField = Replace(alsSQlField, "fld6,", "a.purchasetax as ptax")
            alsSQlField = Replace(alsSQlField, "fld7,", "a.saletax as STax")
            alsSQlField = Replace(alsSQlField, "fld8,", "a.noofcase")
            alsSQlField = Replace(alsSQlField, "fld9,", "a.mfg")
            alsSQlField = Replace(alsSQlField, "fld10,", "u.unitname")
            alsSQlField = Replace(alsSQlField, "fld11,", "a.dpack")
            alsSQlField = Replace(alsSQlField, "fld12,", "a.rack")
            alsSQlField = Replace(alsSQlField, "fld13,", "a.tintax")
            alsSQlField = Replace(alsSQlField, "fld14,", "a.touttax")
            alsSQlField = Replace(alsSQlField, "fld15,", "a.kot")


            ' Parts split by |PMS|: 1 headers, 2 and 3 numeric lists, 4 sort columns.
            aliFld = Split(alsSQlField, "|PMS|")

            Dim arRcNoteFld() As String = Split(aliFld(2), ",")
            Dim arRcNoteWid() As String = Split(aliFld(3), ",")
            alsFldLen = ""
            alsFld = ""
            For X = LBound(arRcNoteFld) To UBound(arRcNoteFld)
                If alsFldLen = "" Then
                    ' Saved values are scaled by 100, e.g. 10 becomes 1000.
                    alsFldLen = (Val(arRcNoteFld(X)) * 100)
                Else
                    alsFldLen = alsFldLen & "," & (Val(arRcNoteFld(X)) * 100)
                End If
            Next
            For X = LBound(arRcNoteWid) To UBound(arRcNoteWid)
                If alsFld = "" Then
                    alsFld = (Val(arRcNoteWid(X)) * 100)
                Else
                    alsFld = alsFld & "," & (Val(arRcNoteWid(X)) * 100)
                End If
            Next

            alsHd = aliFld(1)
            alsSql = aliFld(4)
            ' Only the first sort column is used, and pname is the fallback.
            X = InStr(alsSql, ",", (CompareMethod.Binary))
            If X > 0 Then
                alsSql = Microsoft.VisualBasic.Left(alsSql, X - 1)
            End If
            If alsSql = "" Then
                alsSql = " a.pname"
            End If
            alsSql = "SELECT " & alsSQlField & " FROM product as a left join party as b on a.company =b.pcode  left join [unit] as u on a.[unit]=u.unitno order by " & alsSql
        Else
            alsHd = "NO,PRODUCT NAME,PNO,PACKING,COMPANY,GROUP,P.TAX,S.TAX,CASES"
            alsFldLen = "1000,3000,1000,1000,3000,1500,1500,1500,1000"
            alsFld = "1,1,1,3,1,1,1,1"
        End If

        adsConnRset.Close()
        Dim frmsearch
        X = PartyShowPcodePNameFindWCity(frmsearch.TextParty)
        Y = 0

    End Sub

    Public Sub asExportToExcelInformation(ByRef asGrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, Optional ByRef Title1 As String = "", Optional ByRef Title2 As String = "")

    End Sub
    ''' <summary>
    ''' Returns False only when the batch starts with the transfer-in character and the user answers
    ''' No. An empty batch is accepted.
    ''' </summary>
    Public Function asCheckAppBatchChar(ByRef asProductName As String, ByRef asBatchNO As String) As Boolean
        Dim alsFC As String, MSG As String
        Dim Ans
        If Trim(asBatchNO) = "" Then
            asCheckAppBatchChar = True
            Exit Function
        End If
        alsFC = Mid(LTrim(RTrim(asBatchNO)), 1, 1)

        ' Reads the current record of Mytable328, so it must be open and positioned.
        If alsFC = CStr(Mytable328.Fields("appbatchchar").Value) Then
            MSG = "Sorry!" & vbCr & "Batch No: " & asBatchNO & " for Product: " & asProductName & " has been purchased from TransferIn." & vbCr & "Do you want to continue with current Batch No?"
            ' No is the default button, so pressing Enter declines the batch.
            Ans = MsgBox(MSG, vbQuestion + vbYesNo + vbDefaultButton2, "Batch")
            If Ans = vbNo Then
                asCheckAppBatchChar = False
                Exit Function
            End If
        End If
        asCheckAppBatchChar = True
    End Function

End Module
