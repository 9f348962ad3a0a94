Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop.Access.Dao
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Partial Module Sk_ModGlobalForDAO
    ''' <summary>
    ''' True means the window may close: no later invoice exists, or the operator accepts the gap.
    ''' Always False when UseMultiWindow is False.
    ''' </summary>
    Public Function asCheckInvoiceIfItIsMissing(ByRef InvType As String, ByRef invno As String, ByRef BillSeries As String) As Boolean
        'Based on Invoice Series
        On Error Resume Next
        asCheckInvoiceIfItIsMissing = False
        Dim Temp, TotalTemp As String
        Dim InvNosIn3Tables As System.Int32
        Dim s As String
        Dim str As String
        Dim rs As New ADODB.Recordset
        'Legendary Condition
        If UseMultiWindow = False Then Exit Function
        If BillSeries = "" Then
            InvNosIn3Tables = Val(invno)
        Else
            ' Strips the series prefix before taking the number, so series "AB" and invno "AB125"
            ' gives Mid(invno, 3), which is 125.
            InvNosIn3Tables = Val(Mid(invno, Len(BillSeries) + 1, Len(invno)))
        End If
        If UCase(InvType) = "SALE" Then
            ' Null series names compare as empty, so an empty BillSeries matches rows stored
            ' without a series.
            s = "select invno from tempinvoice where iif(seriesname is null,'',seriesname)='" & Replace(BillSeries, "'", "''") & "' and csno>" & InvNosIn3Tables & ""
        ElseIf UCase(InvType) = "TOUT" Then
            s = "select invno from tempinvoicetout where iif(seriesname is null,'',seriesname)='" & Replace(BillSeries, "'", "''") & "' and csno>" & InvNosIn3Tables
        End If

        'GenerateForExe 
        rs.Open(s, G_Con, 3, -1)
        Dim R As Short
        R = rs.RecordCount

        If R > 0 Then
            str = "If you Reject current INVOICE then the INVOICE NO can be MISSED!" & Chr(13) & "INVOICE greater than the " & invno & " found either GENERATED or in OPEN MODE!" & Chr(13) & Chr(13) & "Do you want to let the INVOICE NO: " & invno & " as Missing and Close the Window ?"
            ' DefaultButton2 makes No the default, so pressing Enter keeps the invoice open.
            If MsgBox(str, MsgBoxStyle.YesNo Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, "Missing Invoice") = MsgBoxResult.Yes Then
                asCheckInvoiceIfItIsMissing = True
            End If
        Else
            asCheckInvoiceIfItIsMissing = True
        End If
        rs.Close()


    End Function
    ''' <summary>
    ''' Acts only on the Insert key. Any other key leaves the reservations untouched.
    ''' </summary>
    Public Sub JK_RemoveNewJumpingSno(ByRef KeyCode As Short, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection, Optional ByRef sno As String = "")
        Dim xRs As ADODB.Recordset
        Dim AllowMaxDigit As String
        Dim N1 As String
        On Error Resume Next

        N1 = ComputerName
        If KeyCode <> System.Windows.Forms.Keys.Insert Then GoTo ExitProc

        xRs = Nothing
        ' With sno, only that number for this table is released. With only Tbl, all of this
        ' table's reservations go. With neither, every reservation held by this computer goes.
        ' Each delete filters on CL, so other workstations' rows stay.
        If LTrim(RTrim(sno)) <> "" Then
            xRs = New ADODB.Recordset
            With xRs
                .Open("delete * from xxx where ltrim(rtrim([No])) ='" & Replace(sno, "'", "''") & "'" & " and ltrim(rtrim([Name])) ='" & Replace(Tbl, "'", "''") & "'" & " and ltrim(rtrim(CL)) ='" & Replace(LTrim(RTrim(N1)), "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
            End With
        Else
            If LTrim(RTrim(Tbl)) <> "" Then
                xRs = New ADODB.Recordset
                With xRs
                    .Open("delete * from xxx where ltrim(rtrim([Name])) ='" & Replace(Tbl, "'", "''") & "'" & " and ltrim(rtrim(CL)) ='" & Replace(LTrim(RTrim(N1)), "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                End With
            Else
                xRs = New ADODB.Recordset
                With xRs
                    .Open("delete * from xxx where ltrim(rtrim(CL)) ='" & Replace(LTrim(RTrim(N1)), "'", "''") & "'", P_Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockUnspecified)
                End With
            End If
        End If
ExitProc:
        Exit Sub
ErrPart:
        MsgBox(Err.Description, MsgBoxStyle.Information)
    End Sub
    ''' <summary>
    ''' Returns the first serial P_Prf &amp; n that is neither stored in Tbl nor reserved in XXX.
    ''' </summary>
    Public Function JK_MissingStrSnoOnly(ByRef P_Date As Object, ByRef Dfd As String, ByRef P_Prf As String, ByRef Fd As String, ByRef Tbl As String, ByRef P_Cnn As ADODB.Connection) As String
        'This Function Return String which is the missing Sno in Specified Table
        On Error Resume Next
        Dim xRsc As New ADODB.Recordset
        Dim IsLoadingThroughAuto As Boolean
        Dim L As Object
        Dim XStr As Object
        Dim XStr1 As Object
        Dim Msno As Object
        Dim Mno As Object
        Dim P_Sfx As Object
        Dim Pfx As Object
        Dim myP_Prf As Object
        Dim MyTbl As Object
        Dim YesisUsedInXXX As Object

        Dim R As Short
        Dim AllowMaxDigit As String
        If IsLoadingThroughAuto = True Then
            'If you set no missing at client level then no need to go forward
            XStr = "SELECT * FROM PARAMETER2 WHERE UCASE(FIELDNAME1)='NOMISSINGINVONCLIENT'"
            xRsc.Open(XStr, P_Cnn, 3, -1)
            R = 0
            R = xRsc.RecordCount
            If R > 0 Then
                If xRsc.Fields("FIELDVALUE1").Value > 0 Then
                    JK_MissingStrSnoOnly = ""
                    xRsc.Close()
                    Exit Function
                End If
            End If
            xRsc.Close()
            xRsc = Nothing
            xRsc = New ADODB.Recordset
        End If


        'Get Auto Sno which is between the records already exists.
        While True
            ' Pfx is the 1-based position where the number starts, so prefix "INV" gives Mid(Fd,
            ' 4).
            Msno = Replace(LTrim(RTrim(P_Prf)), "'", "''") & "%"
            Pfx = Len(Trim(P_Prf))
            Pfx = Pfx + 1
            myP_Prf = LTrim(RTrim(Tbl)) & "%"
            MyTbl = Len(Trim(Tbl))
            MyTbl = Pfx + MyTbl
            ' The union all branch yields 1 when no serial numbered 1 exists under the prefix, so
            ' a gap at the start wins through min. gapstart1 gives the upper bound of the scan.
            xRsc.Open("SELECT min(gapstart) AS missingno,max(gapstart1) AS missingno1 FROM ( " & _
                  "Select min(Val(Mid(" & Fd & "," & Pfx & ")) + 1) as gapstart, max(Val(Mid(" & Fd & "," & Pfx & ")) + 1) as gapstart1 From " & Tbl & " " & _
                  "Where Format(" & Dfd & ",'dd/MM/yyyy') = '" & Replace(P_Date & "", "'", "''") & "' And " & Fd & " Like '" & Msno & "'  " & _
                  "AND Not Val(Mid(" & Fd & "," & Pfx & ")) + 1 IN ( " & _
                  "Select top 40 Val(Mid(" & Fd & "," & Pfx & ")) " & _
                  "From " & Tbl & " " & _
                  "WHERE Format(" & Dfd & ",'dd/MM/yyyy') = '" & Replace(P_Date & "", "'", "''") & "' And " & Fd & " Like '" & Msno & "' ) union all select 1 as gapstart,1 as gapstart1 from " & Tbl & " WHERE not EXISTS ( select Val(Mid(" & Fd & "," & Pfx & ")) from " & Tbl & " Where " & Fd & " Like '" & Msno & "' AND Val(Mid(" & Fd & "," & Pfx & "))=1))  AS gaps", P_Cnn, 3, -1)
            ' With no candidate on P_Date, the date moves to the latest one holding this prefix
            ' and the query is retried. With no dated row at all, scanning starts from 1.
            If IsDBNull(xRsc.Fields(0).Value) = False Then
                L = xRsc.Fields(0).Value
                XStr1 = xRsc.Fields(1).Value
                GoTo NoMissingFoundOrStartFromThisNo
            Else
                xRsc.Close()
                xRsc = Nothing
                xRsc = New ADODB.Recordset
                'This is added on 23-sep-2006
                xRsc.Open("select max( " & Dfd & " ) as invdt  from " & Tbl & " Where " & Fd & " Like '" & Msno & "'", P_Cnn, 3, -1)
                If xRsc.EOF = True Then
                    Exit Function
                Else
                    If IsDBNull(xRsc.Fields(0).Value) = False Then
                        ' Reformatted to dd/MM/yyyy because the query compares
                        ' Format(Dfd,'dd/MM/yyyy') as text.
                        P_Date = VB6.Format(xRsc.Fields(0).Value, "dd/MM/yyyy")
                        xRsc.Close()
                        xRsc = Nothing
                        xRsc = New ADODB.Recordset
                    Else
                        Exit While
                    End If
                End If
            End If
        End While
        xRsc.Close()
        L = 1
        XStr1 = 1
NoMissingFoundOrStartFromThisNo:
        'Return the missing
        xRsc.Close()
        ' Scans L up to XStr1 inclusive, and whenever L reaches XStr1 the bound is raised by one,
        ' so the scan runs past the last known number until a free serial turns up. With L=5 and
        ' XStr1=5, a taken 5 gives L=6 and XStr1=6, and the loop goes on.
        While Val(L) <> Val(XStr1) + 1
            P_Sfx = L
            Pfx = P_Prf & P_Sfx
            MyTbl = Tbl & Pfx
            YesisUsedInXXX = 0
            myP_Prf = 0
            xRsc.Open("Select * From " & Tbl & " Where " & Fd & " = '" & Replace(Pfx, "'", "''") & "'", P_Cnn, 3, -1)
            YesisUsedInXXX = xRsc.RecordCount
            xRsc.Close()
            ' A serial also counts as taken when reserved in XXX, keyed by table name plus full
            ' serial, so Tbl "Sales" and serial "INV7" is looked up as "SalesINV7".
            xRsc.Open("Select * From XXX Where Sno = '" & Replace(MyTbl, "'", "''") & "'", P_Cnn, 3, -1)
            myP_Prf = xRsc.RecordCount
            xRsc.Close()


            If YesisUsedInXXX = 0 And myP_Prf = 0 Then
                JK_MissingStrSnoOnly = Pfx
                Exit Function
            End If
            L = L + 1
            If Val(L) >= Val(XStr1) Then XStr1 = XStr1 + 1
        End While

    End Function
    ''' <summary>
    ''' Returns KeyCode, or 0 when the operator's rights forbid that key.
    ''' </summary>
    Public Function Sk_RightsKeyValidate_DAO(ByRef P_Frm As Object, ByRef KeyCode As Object, _
                                     ByRef R_Db As Database, Optional ByRef P_LastModify As Boolean = False) As Object
        'This function is use to Disable wrong KeyCode on the Screen, Tag Property of buttons are set in each form from where this function is called
        On Error Resume Next
        Dim Ctl As System.Windows.Forms.Control
        Dim M1stR As String
        Dim RsRight As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim RetValue As Object
        Dim aT1_FrmOprRights As Object
        'MODIFY WOULD COME WITH TAG ENTRY

        For Each Ctl In P_Frm.Controls
            If TypeOf Ctl Is System.Windows.Forms.Button Then
                If Ctl.Text = "&Accept" Or Ctl.Text = "&Modify" Or Ctl.Text = "&Delete" Or Ctl.Text = "Accept" Or Ctl.Text = "Modify" Or Ctl.Text = "Delete" Then
                    M1stR = Ctl.Tag
                End If
            End If
        Next
        RetValue = KeyCode
        RsRight = R_Db.OpenRecordset("Select * From Operator Where Ltrim(Rtrim(UserName)) = '" & Replace(LTrim(RTrim(LoginOperator)), "'", "''") & "'")
        ' Without ViewRecords, Modify mode blocks browsing keys and F2.
        If RsRight.Fields("ViewRecords").Value = False Then
            If InStr(M1stR, "Modify") > 0 Then
                If KeyCode = System.Windows.Forms.Keys.PageUp Then RetValue = 0
                If KeyCode = System.Windows.Forms.Keys.PageDown Then RetValue = 0
                If KeyCode = System.Windows.Forms.Keys.F2 Then RetValue = 0
                If KeyCode = System.Windows.Forms.Keys.Up Then RetValue = 0
                If KeyCode = System.Windows.Forms.Keys.Down Then RetValue = 0
            End If
        End If
        ' Lastmodify blocks F2 in any mode and reports it through P_LastModify.
        If RsRight.Fields("Lastmodify").Value = True Then
            If KeyCode = System.Windows.Forms.Keys.F2 Then RetValue = 0
            P_LastModify = True
        End If
        ' Entry mode blocks Insert.
        If InStr(M1stR, "Entry") > 0 Then
            If KeyCode = System.Windows.Forms.Keys.Insert Then RetValue = 0
        End If
        RsRight.Close()
        Sk_RightsKeyValidate_DAO = RetValue
    End Function
End Module
