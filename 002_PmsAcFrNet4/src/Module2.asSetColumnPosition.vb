Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Partial Module Module2

    Public Sub asSetColumnPosition(ByRef asGridObject As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef asCallingFor As String, ByRef asCurrentColumn As String)
        Dim vSpliteCurColumn() As String
        Dim sPostionColumnIndex As String
        Dim iCount As Short
        Dim SQL As String
        Dim rsPostionColumn As ADODB.Recordset
        Dim iIndex As Short
        Dim iRecordCount As Short
        Dim asColumnIndex As String
        Dim iPosition As Short
        vSpliteCurColumn = Split(asCurrentColumn, ",")

        For iIndex = 0 To asGridObject.Cols - 1
            If asColumnIndex = "" Then
                ' Headers are joined with ":", so a header that itself contains ":" splits into
                ' two entries and shifts every later index.
                asColumnIndex = asGridObject.get_TextMatrix(0, iIndex)
            Else
                asColumnIndex = asColumnIndex & ":" & asGridObject.get_TextMatrix(0, iIndex)
            End If
        Next iIndex

        ' The loop stops before the last element, so only entries followed by a comma are stored.
        ' For example, "A,B," stores two entries.
        For iCount = 0 To UBound(vSpliteCurColumn) - 1
            iPosition = asSearchValueInArray(asColumnIndex, vSpliteCurColumn(iCount))
            If sPostionColumnIndex = "" Then
                ' Each stored entry is "listIndex>gridColumn", joined by commas. For example,
                ' "0>2,1>-1" means the first name is in column 2 and the second was not found.
                sPostionColumnIndex = CStr(iCount) & ">" & Trim(CStr(iPosition))
            Else
                sPostionColumnIndex = sPostionColumnIndex & "," & CStr(iCount) & ">" & Trim(CStr(iPosition))
            End If
        Next iCount

        SQL = "select * from parameter2 where FieldName1='PartyColumnPosition' and ltrim(rtrim(FiledUsedName))='" & Replace(asCallingFor, "'", "''") & "'"
        rsPostionColumn = New ADODB.Recordset
        rsPostionColumn.Open(SQL, G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        iRecordCount = 0
        iRecordCount = rsPostionColumn.RecordCount
        rsPostionColumn.Close()
        If iRecordCount = 0 Then
            ' The position string holds only digits, "-", ">" and ",", so it is written without
            ' quote escaping.
            SQL = "Insert into parameter2(FieldName1,FiledValue2,FiledUsedName)values('PartyColumnPosition','" & sPostionColumnIndex & "','" & Replace(asCallingFor, "'", "''") & "')"
        Else
            SQL = "Update parameter2 set FiledValue2='" & sPostionColumnIndex & "'" & "  where FieldName1='PartyColumnPosition' and ltrim(rtrim(FiledUsedName))='" & Replace(asCallingFor, "'", "''") & "'"
        End If
        G_Con.Execute(SQL)
    End Sub

    Private Function asSearchValueInArray(ByRef NewColumnIndex As String, ByRef TextToSearch As String) As Short
        Dim iCount As Short
        Dim iMyIndex As Short
        iMyIndex = -1
        Dim NewColumnIndex1() As String
        NewColumnIndex1 = VB.Split(NewColumnIndex, ":")
        ' Every header is compared, and a name that is absent returns -1.
        For iCount = 0 To UBound(NewColumnIndex1)
            If NewColumnIndex1(iCount) = TextToSearch Then
                iMyIndex = iCount
                Exit For
            End If
        Next iCount

        asSearchValueInArray = iMyIndex
    End Function

    Private Sub asSetColumnPositionFromSetting(ByRef asGridObject As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid,
                                               ByRef asCallingFor As String,
                                               ByRef asCurrentColumn As String)

        Dim iCurrentCol As Integer
        Dim iPreviousCol As Integer
        Dim bIsColumnSwaped As Boolean
        Dim iIndex As Integer
        Dim iCurrentColumnIndex As Short
        Dim iSettingIndex As Short

        Dim SQL As String
        Dim rs As ADODB.Recordset
        Dim vColumnPosition() As String
        Dim vGridColumnPositions() As String
        Dim asDefaultSetting As String
        Dim asNewSetting As String
        rs = New ADODB.Recordset

        ' This matches FiledUsedName exactly, while saving trims it first. A stored name with
        ' surrounding spaces is updated on save but not found here.
        SQL = "select iif(FiledValue2 is null,'',FiledValue2) as asSetting" _
            & " from parameter2 " _
            & "where FieldName1='PartyColumnPosition' and FiledUsedName='" & Replace(asCallingFor, "'", "''") & "'"

        rs.Open(SQL, G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.RecordCount > 0 Then
            asDefaultSetting = rs.Fields("asSetting").Value
            If asDefaultSetting <> "" Then
                vColumnPosition = Split(asDefaultSetting, ",")
                iIndex = 0
                asNewSetting = ""
                iCurrentColumnIndex = 0

                ' The last pair is skipped, as on save. The upper bound is read once, so
                ' re-splitting below does not change the number of passes.
                For iSettingIndex = 0 To UBound(vColumnPosition) - 1
                    vGridColumnPositions = Split(vColumnPosition(iSettingIndex), ">")
                    iPreviousCol = 0
                    ' Non-numeric text gives 0, and negative positions are clamped to 0.
                    iPreviousCol = Val(vGridColumnPositions(0))
                    If iPreviousCol <= 0 Then
                        iPreviousCol = 0
                    End If
                    iCurrentCol = 0
                    iCurrentCol = Val(vGridColumnPositions(1))
                    If iCurrentCol <= 0 Then
                        iCurrentCol = 0
                    End If

                    bIsColumnSwaped = False
                    ' The raw values are compared, so "0>-1" counts as a move. The clamped target
                    ' is 0, however, so no column is moved.
                    If (Val(vGridColumnPositions(1)) <> Val(vGridColumnPositions(0))) Then
                        bIsColumnSwaped = True
                        iCurrentColumnIndex += 1
                        If iCurrentCol > 0 Then
                            If iPreviousCol < iCurrentCol Then
                                ' Moving right places the column one before the target. For
                                ' example, "2>5" places column 2 at 4.
                                asGridObject.set_ColPosition(iPreviousCol, iCurrentCol - 1)
                            Else
                                asGridObject.set_ColPosition(iPreviousCol, iCurrentCol)
                            End If
                        End If
                    End If

                    If iCurrentColumnIndex > 0 Then
                        If bIsColumnSwaped Then
                            If iPreviousCol < iCurrentCol Then
                                ' The Replace always starts from the original setting text and
                                ' needs a leading comma, so the first pair is never rewritten.
                                asNewSetting = Replace(asDefaultSetting, "," & CStr(iCurrentColumnIndex) & ">",
                                                    "," & CStr(iCurrentCol - 1) & ">")
                            Else
                                asNewSetting = Replace(asDefaultSetting, "," & CStr(iCurrentColumnIndex - 1) & ">",
                                                    "," & CStr(iCurrentCol + 1) & ">")
                            End If
                            vColumnPosition = Split(asNewSetting, ",")
                        End If
                    End If
                Next iSettingIndex
            End If
        End If
        rs.Close()
    End Sub
    Public Function asSmallPendingPacking(ByRef pcode As Integer, ByRef invDate As Date) As String
        Dim asSQL As String
        Dim SmallRsTemp As ADODB.Recordset
        Dim asReturnVal As String

        SmallRsTemp = New ADODB.Recordset

        ' Access str() pads positive numbers with a space. This counts detail rows, not distinct
        ' packing slips.
        asSQL = "select 'Pending Packing: '+str(count(Pack.Invno)) as retVal " _
            & " FROM (Pack INNER JOIN Packdetail ON Pack.Invno = Packdetail.Invno) " _
            & " INNER JOIN product ON Packdetail.pno1 = product.pno1 " _
            & " Where Pack.Pcode = (" & Val(pcode) _
            & ") And Pack.[invdate] <= #" & VB6.Format(invDate, "mm/dd/yyyy") _
            & "#  And (Packdetail.quantity+Packdetail.FreeQuantity+Packdetail.repqty) > Packdetail.ConvQty " _
            & "And Entrytype = true "

        SmallRsTemp.Open(asSQL, G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        asReturnVal = "Pending Packing: 0"
        If SmallRsTemp.RecordCount > 0 Then
            asReturnVal = SmallRsTemp.Fields("retVal").Value
        End If
        SmallRsTemp.Close()
        asSmallPendingPacking = asReturnVal
    End Function
    Public Function asSmallPendingOrders(ByRef pcode As Integer, ByRef invDate As Date) As String
        Dim asSQL As String
        Dim SmallRsTemp As ADODB.Recordset
        Dim asReturnVal As String


        SmallRsTemp = New ADODB.Recordset
        ' This counts order detail lines whose quantity is still above the released quantity.
        asSQL = "SELECT 'Pending Order: '+str(count(OrderIn.sno)) as retVal " _
                & " FROM (OrderIn INNER JOIN OrderIndetail ON OrderIn.sno = OrderIndetail.sno) " _
                & " INNER JOIN product ON OrderIndetail.pno1 = product.pno1 " _
                & " Where OrderIn.Pcode = (" & pcode _
                & ") And OrderIn.[date] <= #" & VB6.Format(invDate, "mm/dd/yyyy") _
                & "#  And OrderIndetail.quantity > OrderIndetail.ReleaseQty"

        asReturnVal = "Pending Order: 0"
        SmallRsTemp.Open(asSQL, G_Con, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If SmallRsTemp.RecordCount > 0 Then
            asReturnVal = SmallRsTemp.Fields("retVal").Value
        End If
        SmallRsTemp.Close()
        asSmallPendingOrders = asReturnVal
    End Function

    Public Function Sk_FileExists(ByRef P_Filename As Object) As Boolean
        ' Errors are not passed to the caller.
        On Error Resume Next
        Dim FS As Object, f As Object, f1, fc, Finl As Object
        Dim x As Boolean

        FS = CreateObject("Scripting.FilesystemObject")


        ' WArea must name the working folder. Only files directly in it are checked.
        f = FS.GetFolder(WArea & "\")
        fc = f.Files
        x = False

        For Each f1 In fc
            Finl = f1.Name

            ' The name comparison ignores case.
            If UCase(Finl) = UCase(P_Filename) Then
                x = True
                Exit For
            End If
        Next

        Sk_FileExists = x

    End Function
End Module
