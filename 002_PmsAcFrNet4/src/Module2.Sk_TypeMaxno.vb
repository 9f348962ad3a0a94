Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop.Access.Dao
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports Microsoft.VisualBasic.Compatibility
Imports AxMSHierarchicalFlexGridLib

Partial Module Module2


    ''' <summary>
    ''' Groups the values of P_Fld for this type by their first P_SeriesSize characters and takes
    ''' the highest number after that prefix, adding an Invmaxno row for each series that has none.
    ''' With size 2, "AB123" gives series "AB" and number 123.
    ''' </summary>
    Function Sk_TypeMaxno(ByRef P_Type As String, ByRef P_Tbl As Object, ByRef P_Fld As Object, ByRef P_SeriesSize As Object, ByRef P_Cnn As ADODB.Connection)

        On Error GoTo L0
        Dim SnoSz, SnoSn As Object
        Dim P_SeriesName As String
        Dim V_TotSz, v_type, V_SeriesName As Object

        v_type = Val(P_SeriesSize)
        V_TotSz = Val(v_type) + 1
        Dim mTempRs As DAO.Recordset
        Dim mCondt As String

        ' Val(Mid(..., size + 1)) reads only the numeric tail, so a non-numeric tail counts as 0.
        mCondt = "Select Distinct Left(" & P_Fld & "," & v_type & ") As Sz,Max(Val(Mid(" & P_Fld & "," & V_TotSz & "))) as sv  From " & P_Tbl & " Where Type = '" & Replace(P_Type, "'", "''") & "' Group By Left(" & P_Fld & "," & v_type & ")"
        mTempRs = Db.OpenRecordset(mCondt)
        SnoSz = mTempRs.RecordCount
        If SnoSz > 0 Then
            Do While Not mTempRs.EOF
                If mTempRs.Fields(0).Value <> "" Then
                    P_SeriesName = CStr(mTempRs.Fields(0).Value)
                Else
                    P_SeriesName = ""
                End If
                If mTempRs.Fields(1).Value <> "" Then
                    SnoSn = mTempRs.Fields(1).Value
                Else
                    SnoSn = ""
                End If
                V_SeriesName = P_SeriesName & SnoSn

                Dim oRs As DAO.Recordset
                oRs = Db.OpenRecordset("Select * From Invmaxno Where Itype = '" & Replace(P_Type, "'", "''") & "' And SeriesN = '" & Replace(P_SeriesName, "'", "''") & "'")
                SnoSn = oRs.RecordCount
                ' Existing Invmaxno rows are left as they are. Only missing series are created.
                If SnoSn = 0 Then
                    SK_SaveInvMaxNo(P_Type, P_SeriesName, V_SeriesName, P_Cnn)

                End If
                oRs.Close()
                mTempRs.MoveNext()

            Loop
        End If
        mTempRs.Close()
        Exit Function
L0:

        MsgBox(CStr(Err.Number) & ", " & Err.Description)
        ' Errors are shown and skipped, so one bad series does not stop the rest of the loop.
        Resume Next

    End Function
    ''' <summary>
    ''' Moves the SALE counter for this series forward to the number in invno. With invno "A105" and
    ''' series "A" the number is 105. A lower stored sno is raised to it. An equal sno is reset from
    ''' the highest CSNO and invdate in SALE.
    ''' </summary>
    Function Sk_TypeMaxnoForSale(ByRef invno, ByRef BillSeries, ByRef invDate)
        On Error Resume Next

        BillSeries = Trim(BillSeries)
        Dim invpno As Integer
        Dim strQry As String
        Dim mRs, invRs As DAO.Recordset

        invpno = Val(Replace(invno, BillSeries, ""))

        ' A null SeriesN matches an empty series name.
        strQry = "select * from invmaxno where itype='SALE' AND iif(SERIESN is null,'',seriesn)='" & Replace(Trim(BillSeries), "'", "''") & "'"
        invRs = Db.OpenRecordset(strQry)
        If invRs.RecordCount > 0 Then
            If invRs.EOF = False Then
                If invRs.Fields("sno").Value < invpno Then
                    strQry = "Update invmaxno set sno=" & invpno & ",maxinvdate=#" & VB6.Format(CDate(invDate), "MM/dd/yyyy") & "#" & " where itype='SALE' AND iif(SERIESN is null,'',seriesn)='" & Replace(BillSeries, "'", "''") & "' "
                    Db.Execute(strQry)
                ElseIf invRs.Fields("sno").Value = invpno Then
                    strQry = "select 'SALE' AS ITYPE, MAX(CSNO) as INVNO, MAX(invdate) as idate FROM SALE where seriesname='" & Replace(BillSeries, "'", "''") & "'"
                    mRs = Db.OpenRecordset(strQry)
                    If mRs.RecordCount > 0 Then
                        strQry = "Update invmaxno set sno=" & mRs.Fields("invno").Value & ",maxinvdate=#" & VB6.Format(mRs.Fields("idate").Value, "MM/dd/yyyy") & "# where iif(SERIESN is null,'',seriesn)='" & Replace(BillSeries, "'", "''") & "' and itype='SALE'"
                        Db.Execute(strQry)
                    End If
                    mRs.Close()
                End If
            End If
        End If
        invRs.Close()
    End Function
    ''' <summary>
    ''' Applies the quantity in grid columns 4 and 5 to the order lines whose Pno1 is in column 23.
    ''' P_Type 0 adds to ReleaseQty and any other value takes it back. A line with quantity 10 and 7
    ''' released takes 3 of a grid amount of 5, and the other 2 goes to the next matching line.
    ''' </summary>
    Function Sk_SaveOrderReleseDetail_Grid(ByRef P_OrderNo As Object, ByRef P_ListGrid As Object, Optional ByRef P_Type As Integer = 0)

        Dim V_ReleaseQty, V_Qty, V_Fld As Object
        Dim IsrsOpen, Vpqty, V_PQty, V_RemQty, VStrqty, V_VRemQty As Object
        Dim oRs As New ADODB.Recordset
        Dim I
        Dim ICnt As Object

        For I = 0 To P_ListGrid.Rows - 1
            V_Fld = P_ListGrid.TextMatrix(I, 23)
            V_PQty = P_ListGrid.TextMatrix(I, 4)
            VStrqty = P_ListGrid.TextMatrix(I, 5)
            V_VRemQty = Val(V_PQty) + Val(VStrqty)

            Vpqty = 0
            V_Qty = 0
            V_ReleaseQty = 0
            V_RemQty = 0

            oRs.Open("Select * From OrderIndetail Where sno In (" & Sk_InList(P_OrderNo) & ") And Pno1 = (" & Val(V_Fld) & ")", G_Con, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)

            IsrsOpen = oRs.RecordCount

            If IsrsOpen > 0 Then
                Do While Not oRs.EOF
                    If P_Type = 0 Then
                        V_Qty = oRs.Fields("quantity").Value
                        V_ReleaseQty = oRs.Fields("ReleaseQty").Value
                        V_RemQty = Val(V_Qty) - Val(V_ReleaseQty)

                        ' A line's release is capped at its quantity, and whatever is left over
                        ' goes to the next record.
                        If Val(V_VRemQty) - Val(Vpqty) <= Val(V_RemQty) Then
                            V_ReleaseQty = Val(V_ReleaseQty) + Val(V_VRemQty) - Val(Vpqty)
                            oRs.Fields("ReleaseQty").Value = Val(V_ReleaseQty)
                            Vpqty = Val(V_VRemQty)
                        Else
                            V_ReleaseQty = Val(V_ReleaseQty) + Val(V_RemQty)
                            oRs.Fields("ReleaseQty").Value = Val(V_ReleaseQty)
                            Vpqty = Val(Vpqty) + Val(V_RemQty)
                        End If
                    Else
                        V_ReleaseQty = oRs.Fields("ReleaseQty").Value
                        ' Taking back never drops ReleaseQty below zero.
                        If Val(V_VRemQty) - Val(Vpqty) <= Val(V_ReleaseQty) Then
                            V_ReleaseQty = Val(V_ReleaseQty) - (Val(V_VRemQty) - Val(Vpqty))
                            oRs.Fields("ReleaseQty").Value = Val(V_ReleaseQty)
                            Vpqty = Val(V_VRemQty)
                        Else
                            Vpqty = Val(Vpqty) + Val(V_ReleaseQty)
                            V_ReleaseQty = 0
                            oRs.Fields("ReleaseQty").Value = Val(V_ReleaseQty)
                        End If
                    End If
                    oRs.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)

                    oRs.UpdateBatch(ADODB.AffectEnum.adAffectCurrent)
                    ' Stops once the whole grid amount has been placed. Lines that come later stay
                    ' untouched.
                    If Val(Vpqty) = Val(V_VRemQty) Then
                        Exit Do
                    End If
                    oRs.MoveNext()
                Loop
            End If
            oRs.Close()
        Next
        Return ICnt

    End Function

    ''' <summary>
    ''' Rebuilds a comma list for an IN clause. Quoted items are unescaped and then escaped again,
    ''' numbers are normalised and anything else gets quoted. "12, 'A''B', X" becomes
    ''' "12,'A''B','X'". Quoted items cannot contain commas, because splitting happens first.
    ''' </summary>
    Private Function Sk_InList(ByVal P_List As Object) As String
        Dim V_Items() As String = Split(CStr(P_List), ",")
        Dim V_Item As String
        For J As Integer = 0 To UBound(V_Items)
            V_Item = Trim(V_Items(J))
            If Len(V_Item) >= 2 AndAlso V_Item.StartsWith("'") AndAlso V_Item.EndsWith("'") Then
                V_Item = Replace(Mid(V_Item, 2, Len(V_Item) - 2), "''", "'")
                V_Items(J) = "'" & Replace(V_Item, "'", "''") & "'"
            ElseIf IsNumeric(V_Item) Then
                V_Items(J) = LTrim(Str(Val(V_Item)))
            Else
                V_Items(J) = "'" & Replace(V_Item, "'", "''") & "'"
            End If
        Next
        Return Join(V_Items, ",")
    End Function

    ''' <summary>
    ''' Each grid row supplies, in columns 0 to 6, the return invoice, batch, product, converted
    ''' quantity, product position, target invoice and target type.
    ''' </summary>
    Function P_ConvertGridToPack(ByRef P_ConvertGrid As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid)
        On Error Resume Next

        Dim P_ReturnInvNo As Object
        Dim Srno, P_BatchNo, P_ProductName, P_ConvQty, P_ConvInvNo As Object
        Dim P_ConvInvType, P_ConvProductPos As Object
        Dim strqry, strqry2 As String
        Dim MaxRow As Object

        MaxRow = 0
        Srno = 0

        MaxRow = P_ConvertGrid.Rows - 1
        For Srno = 0 To MaxRow

            P_ReturnInvNo = P_ConvertGrid.TextMatrix(Srno, 0)
            P_BatchNo = P_ConvertGrid.TextMatrix(Srno, 1)
            P_ProductName = P_ConvertGrid.TextMatrix(Srno, 2)
            P_ConvQty = Val(P_ConvertGrid.TextMatrix(Srno, 3))
            P_ConvProductPos = P_ConvertGrid.TextMatrix(Srno, 4)
            P_ConvInvNo = P_ConvertGrid.TextMatrix(Srno, 5)
            P_ConvInvType = P_ConvertGrid.TextMatrix(Srno, 6)


            ' Column 4 is matched against both Pno1 and ProductPos.
            strqry = "Update packdetail set convqty = " & LTrim(Str(P_ConvQty)) & " , Conv_Inv='" & Replace(LTrim(RTrim(P_ConvInvNo)), "'", "''") & "', Conv_InvType ='" & Replace(P_ConvInvType, "'", "''") & "' where invno = '" & Replace(LTrim(RTrim(P_ReturnInvNo)), "'", "''") & "' And Pno1 = " & LTrim(Str(Val(P_ConvProductPos))) & " And batchno = '" & Replace(LTrim(RTrim(P_BatchNo)), "'", "''") & "' And ProductPos = " & LTrim(Str(Val(P_ConvProductPos))) & ""
            ' The type is compared after trimming and uppercasing, so "sale " counts as SALE.
            If LTrim(RTrim(UCase(P_ConvInvType))) = "SALE" Then

                strqry2 = "Update Pack set convert=true , con_inv = '" & Replace(LTrim(RTrim(P_ConvInvNo)), "'", "''") & "', Con_InvType='SALE' where invno = '" & Replace(LTrim(RTrim(P_ReturnInvNo)), "'", "''") & "'"
            ElseIf LTrim(RTrim(UCase(P_ConvInvType))) = "TOUT" Then
                strqry2 = "Update Pack set convert_Tout=true , con_invTout = '" & Replace(LTrim(RTrim(P_ConvInvNo)), "'", "''") & "', Con_InvType='TOUT' where invno = '" & Replace(LTrim(RTrim(P_ReturnInvNo)), "'", "''") & "'"
            End If
            Db.Execute(strqry)
            Db.Execute(strqry2)
        Next

    End Function
    ''' <summary>
    ''' Returns P_No when the table does not have it yet. Otherwise it keeps the first P_Size - 1
    ''' characters and appends one more than the highest number from position P_Size across the
    ''' whole table. With P_Size 3, a taken "AB17" and a maximum of 42, the result is "AB43".
    ''' </summary>
    Public Function Sk_CheckAndReturn(ByRef P_No As Object, ByRef P_NoFld As Object, ByRef P_Tbable As Object, Optional ByRef P_Size As Integer = 0)
        On Error Resume Next
        Dim oRs As New ADODB.Connection
        Dim TmpRs As New ADODB.Recordset
        Dim ICnt, P_MaxNo, P_Len, P_Left
        oRs.Open(ADOStrcnn)
        TmpRs.Open("Select * From " & P_Tbable & " Where " & P_NoFld & " = " & "'" & Replace(P_No, "'", "''") & "'", oRs, ADODB.CursorTypeEnum.adOpenStatic)

        ICnt = TmpRs.RecordCount
        If ICnt > 0 Then
            TmpRs.Close()
            If P_Size > 0 Then
                P_Len = Val(P_Size) - 1
                P_Left = Left(P_No, P_Len)
                P_Size = P_Size
            Else
                P_Left = ""
                ' With no size the whole field is read as the number and no prefix is kept.
                P_Size = 1
            End If
            TmpRs.Open("Select Max(Val(Mid(" & P_NoFld & "," & P_Size & "))) from " & P_Tbable & "", oRs, ADODB.CursorTypeEnum.adOpenStatic)
            If TmpRs.Fields(0).Value <> "" Then
                P_MaxNo = TmpRs.Fields(0).Value
            End If
            If Val(P_MaxNo) = 0 Then
                P_MaxNo = 1
            Else
                P_MaxNo = P_MaxNo + 1
            End If
            Sk_CheckAndReturn = P_Left & P_MaxNo
        Else
            Sk_CheckAndReturn = P_No
        End If
        TmpRs.Close()
        oRs.Close()
    End Function
End Module
