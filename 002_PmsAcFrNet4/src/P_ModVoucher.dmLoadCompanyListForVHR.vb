Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports ADODB
Imports System.Windows.Forms
Imports Microsoft.Vbe.Interop.Forms
Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.Office.Interop
Imports CrystalDecisions
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared
Partial Module P_ModVoucher
    Public Sub dmLoadCompanyListForVHR(ByRef frm As Object)
        On Error Resume Next
        frm.Label42.Text = ""
        frm.Label43.Text = ""

        Dim Myrs As New ADODB.Recordset

        Dim tmpflag As Integer
        Dim tmpstr As String
        Dim tmparr() As String

        Dim fString As String
        Dim fOption As String
        Dim fColwidth As String
        Dim fColAlign As String
        Dim FontString As String
        Dim IQy As Object
        Dim eQy As String
        Dim scCmd As Short

        ' The saved setting is split on "|PMS|". Part 0 is the select list, 1 the captions, 2 the
        ' widths, 3 the alignments, 4 the sort option and 5 the font, which is optional.
        tmpstr = "select fieldvalue3 from parameter2 where fieldname1='PartyColumnSettingVOUCHER'"

        ' Cursor type 3 is static, so RecordCount holds a real count.
        Myrs.Open(tmpstr, G_Con, 3)
        ' The choice is upper-cased, so "dr" and "cr" match as well.
        Dim tmpchoice As Object = UCase(frm.Combo3.Text)
        If Myrs.RecordCount > 0 Then
            tmpstr = Myrs.Fields("FieldValue3").Value
            tmparr = Split(tmpstr, "|PMS|")
            fString = tmparr(1)
            fColwidth = tmparr(2)
            fColAlign = tmparr(3)
            fOption = tmparr(4)

            ' Settings saved without a sixth part fall back to the default font.
            If UBound(tmparr) <= 4 Then
                FontString = "MS Sans Serif;10,0,0,0,1"
            Else
                FontString = tmparr(5)
            End If

            ' Only the first sort field is kept, so "party.pname,party.city" sorts by party.pname
            ' alone.
            scCmd = InStr(fOption, ",")
            If scCmd > 0 Then
                fOption = Left(fOption, scCmd - 1)

            End If
            If fOption = "" Then
                fOption = " party.pname"
            End If
            ' This list stays in use when the choice is neither DR nor CR. eQy is then left empty.
            IQy = "Select " & tmparr(0) & " From District Right Outer Join (Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) on Party.Partydistrict = District.Districtno " & _
                    " where accounttype = 2 and status ='Continue'" & _
                    " Order By " & fOption
            ' For DR, the extended list leaves out groups 16 and 17 and their direct subgroups.
            ' The main list is limited to account types 30, 2, 10, 11 and 20.
            If tmpchoice = "DR" Then
                eQy = "Select " & tmparr(0) & " From District Right Outer Join (Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) on Party.Partydistrict = District.Districtno " & _
                        " where Accounttype not in (select groupaccount.groupaccno  from groupaccount where ((groupaccno = 16 or groupunder = 16 ) or (groupaccno = 17 or groupunder = 17))) Order By Party.Pname"
                IQy = "Select " & tmparr(0) & " From ((Party left outer join district on party.Partydistrict = district.districtno) Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) where " & _
                        " party.accounttype in (30,2,10,11,20) " & _
                        " Order By Party.Pname"

            ElseIf tmpchoice = "CR" Then
                ' For CR, both lists take groups 11, 16 and 17 and their direct subgroups.
                eQy = "Select " & tmparr(0) & " From District Right Outer Join (Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) on Party.Partydistrict = District.Districtno " & _
                  " where Accounttype in (select groupaccount.groupaccno from groupaccount where ((groupaccno = 11 or groupunder = 11) or (groupaccno = 16 or groupunder = 16) or (groupaccno = 17 or groupunder = 17))) Order By Party.Pname"

                IQy = "Select " & tmparr(0) & " From (Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) where groupaccno " & _
                " in (11,16,17) or groupunder in (11,16,17) Order By Party.Pname"

            End If

        Else
            ' With no saved setting, the built-in captions, widths and alignments are used, and
            ' queries are built only for DR and CR.
            fString = "P.CODE,PARTY NAME,CITY,DL NO,ADDRESS1,ADDRESS2,STATE,PINCODE,LST NO,CST NO,REF BY,PHONE1,PHONE2,PHONE3,FAX NO,EMAIL,GROUP UNDER,CONTACT PERSON"
            fColwidth = "1000,3000,1500,3000,2000,2000,2000,2000,1500,1500,1500,2000,2000,2000,2000,2000,2000,2000,3000"
            fColAlign = "1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1,1"

            If tmpchoice = "DR" Then
                eQy = "Select Party.Pcode As Pcode,Party.Pname As Party,Party.city As City," & _
                "District.Districtname As Dist,Party.dlno As dlno,Party.Address1 As Ad1 , " & _
                "Party.Address2 As Ad2 ,Party.state As State ,Party.Pincode As Pin,Party.bstno as Bstno," & _
                "Party.cstno As Cstno,Party.prefby As prefby, Party.Phone1 As Ph1,Party.Phone2 As Ph2 , " & _
                "Party.Phone3 As Ph3,Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , " & _
                "Party.contactperson As Cperson From District Right Outer Join (Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) " & _
                "on Party.Partydistrict = District.Districtno  where Accounttype not in (select groupaccount.groupaccno  from groupaccount where " & _
                "((groupaccno = 16 or groupunder = 16 ) or (groupaccno = 17 or groupunder = 17))) Order By Party.Pname"

                IQy = "Select Party.Pcode As Pcode,Party.Pname As Party,Party.city As City," & _
                "Party.dlno As dlno,Party.Address1 As Ad1 , " & _
                "Party.Address2 As Ad2 ,Party.state As State ,Party.Pincode As Pin,Party.bstno as Bstno," & _
                "Party.cstno As Cstno,Party.prefby As prefby, Party.Phone1 As Ph1,Party.Phone2 As Ph2 , " & _
                "Party.Phone3 As Ph3,Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , " & _
                "Party.contactperson As Cperson From (Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) where " & _
                " party.accounttype in (30,2,10,11,20)  Order By Party.Pname"

            ElseIf tmpchoice = "CR" Then
                eQy = "Select Party.Pcode As Pcode,Party.Pname As Party,Party.city As City," & _
                "District.Districtname As Dist,Party.dlno As dlno,Party.Address1 As Ad1 , " & _
                "Party.Address2 As Ad2 ,Party.state As State ,Party.Pincode As Pin,Party.bstno as Bstno," & _
                "Party.cstno As Cstno,Party.prefby As prefby, Party.Phone1 As Ph1,Party.Phone2 As Ph2 , " & _
                "Party.Phone3 As Ph3,Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , " & _
                "Party.contactperson As Cperson From District Right Outer Join (Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) on " & _
                "Party.Partydistrict = District.Districtno  where Accounttype in (select groupaccount.groupaccno from groupaccount where " & _
                 "((groupaccno = 11 or groupunder = 11) or (groupaccno = 16 or groupunder = 16) or (groupaccno = 17 or groupunder = 17))) Order By Party.Pname"


                IQy = "Select Party.Pcode As Pcode,Party.Pname As Party,Party.city As City," & _
                "Party.dlno As dlno,Party.Address1 As Ad1 , " & _
                "Party.Address2 As Ad2 ,Party.state As State ,Party.Pincode As Pin,Party.bstno as Bstno," & _
                "Party.cstno As Cstno,Party.prefby As prefby, Party.Phone1 As Ph1,Party.Phone2 As Ph2 , " & _
                "Party.Phone3 As Ph3,Party.faxno As fax,Party.email As Email,groupaccount.groupname As Acc , " & _
                "Party.contactperson As Cperson From (Party Left Outer Join groupaccount on Party.accounttype = groupaccount.groupaccno) where groupaccno " & _
                " in (11,16,17) or groupunder in (11,16,17) Order By Party.Pname"

            End If
            FontString = "MS Sans Serif;10,0,0,0,1"
        End If
        Myrs.Close()


        Dim tmpid As Object
        tmpid = Module2.Sk_MultiColSelectionWindow(frm.Text3, IQy, G_Con, frm.txtPcode, fString, fColwidth, fColAlign, 1, 0, , "COMPANY SELECTION WINDOW", 1, 0, eQy, 1, , "^d,^e,{f9},{f3},{f12},^w,%c")

        ' This runs after the selection window so it sees the values that window put into Text3
        ' and txtPcode.
        Call SK_Strvalidate(frm.Text3, frm.txtPcode, "pcode", "pname", "party", G_Con, "")

    End Sub

    ''' <summary>
    ''' Scans column 0 of the grid for rows labelled DR (AType 1) or CR (AType 2). For each match,
    ''' it looks up the party code from column 1 and copies its party type, GST number, state and
    ''' state code onto the form. A later matching row overwrites an earlier one.
    ''' </summary>
    Function rKCheckAccount(ByRef frm As Form7JK, ByRef target As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, ByRef AType As Object) As Object
        On Error Resume Next
        Dim tmpname As Object
        Dim i As Object
        Dim tmpid As Object
        Dim tmptype As Object
        Dim j As Object
        Dim tmpacctype As Object
        Dim tmpacname As Object
        Dim itfound As Object

        Dim tmpGstNo As String
        ' Seek needs the index set first.
        Mytable3.Index = "party2"

        If AType = 1 Then
            tmptype = "DR"
        ElseIf AType = 2 Then
            tmptype = "CR"
        End If

        tmpacctype = 0
        tmpacname = 0

        For j = 0 To target.Rows - 1
            ' Column 0 is trimmed and upper-cased, so " dr " still matches.
            tmpname = VB.UCase(VB.LTrim(VB.RTrim(target.get_TextMatrix(j, 0))))
            If tmptype = tmpname Then
                tmpacctype = 1
                tmpid = VB.LTrim(VB.RTrim(target.get_TextMatrix(j, 1)))
                Mytable3.Seek("=", tmpid)
                ' When the party code is not found, the labels keep their previous values.
                If Mytable3.NoMatch = False Then
                    tmpGstNo = Mytable3.Fields("bstno").Value
                    frm.txtpartytype.Text = Mytable3.Fields("partytype").Value
                    frm.LblGstinNo.Text = tmpGstNo
                    frm.LblstateName.Text = Mytable3.Fields("state").Value
                    frm.lblstateCode.Text = Mytable3.Fields("statecode").Value

                End If
            End If
        Next


    End Function

    ''' <summary>
    ''' One-time conversion guarded by a 'VRCM' marker row in parameter2. On the first run it
    ''' inserts the marker and prefixes every existing voucherrevchargedetail number with the VRCM
    ''' series. Later runs find the marker and change nothing.
    ''' </summary>
    Public Sub rKChkExistingVCHRCM()
        On Error Resume Next
        Dim ImpRs As DAO.Recordset
        Dim tmpSerName As String = "VRCM"
        Dim tmpString As String = ""
        Dim TmpstrCount As Short
        Dim TmpWFoundCount As Short
        Dim imprs2 As DAO.Recordset
        TmpstrCount = 0
        TmpWFoundCount = 0
        IMPRs = Db.OpenRecordset("Select * from parameter2 where ucase(fieldname1)='VRCM'", RecordsetTypeEnum.dbOpenDynaset)

        TmpstrCount = IMPRs.RecordCount
        Dim Tmpcount As Short
        Tmpcount = 0
        If TmpstrCount = 0 Then
            ' The marker is written only after every row converts without an error, so a run
            ' that stops partway is retried on the next run.
            Tmpcount = 1
        End If
        IMPRs.Close()
        If Tmpcount = 1 Then
            Dim tmpAllDone As Boolean

            tmpString = "select * from voucherrevchargedetail"


            Err.Clear()
            imprs2 = Db.OpenRecordset(tmpString, RecordsetTypeEnum.dbOpenDynaset)
            TmpWFoundCount = imprs2.RecordCount
            tmpAllDone = (Err.Number = 0)
            If TmpWFoundCount > 0 Then
                Do While Not imprs2.EOF
                    Err.Clear()
                    imprs2.Edit()
                    Dim tmpstring1 As String
                    tmpstring1 = imprs2.Fields("Uidno").Value
                    If Left(tmpstring1, Len(tmpSerName)) <> tmpSerName Then tmpstring1 = tmpSerName & tmpstring1
                    imprs2.Fields("Uidno").Value = tmpstring1
                    ' Uid and Uidno always receive the same prefixed value.
                    imprs2.Fields("Uid").Value = tmpstring1
                    imprs2.Fields("SeriesName").Value = tmpSerName

                    ' CSNO keeps only the numeric part after the series prefix. For example, Uidno
                    ' "125" becomes "VRCM125", Mid from position 5 gives "125", and CSNO is 125.
                    imprs2.Fields("CSNO").Value = Val(Mid(LTrim(RTrim(tmpstring1)), Len(Trim(tmpSerName)) + 1))
                    If Err.Number = 0 Then imprs2.Update()
                    If Err.Number <> 0 Then
                        tmpAllDone = False
                        imprs2.CancelUpdate()
                    End If
                    imprs2.MoveNext()
                    If imprs2.EOF Then Exit Do

                Loop
            End If
            If tmpAllDone Then Db.Execute("INSERT INTO PARAMETER2 (FIELDNAME1,FiledValue2)VALUES('VRCM',1)")
            imprs2.Close()


        End If

    End Sub


    Public Sub dmChangeFrmCaption(ByRef frm As Object, ByRef frmCaption As String, ByRef NosCaption As String, ByRef Nos As Object, ByRef Party As String)
        On Error Resume Next
        Dim tmPname As String
        tmPname = Party
        Dim tmpNosCaption As Object
        Dim imprs As DAO.Recordset
        Dim tmppL As Short
        ' The name length is applied only when the PartyNameLength row has FieldValue1 = 1.
        imprs = Db.OpenRecordset("select FiledValue2 from parameter2 where FieldName1='PartyNameLength' and FieldValue1=1", RecordsetTypeEnum.dbOpenDynaset)
        If imprs.RecordCount > 0 Then
            imprs.MoveFirst()
            tmppL = imprs.Fields("FiledValue2").Value
        End If
        imprs.Close()
        ' A zero or missing length leaves the full name in place. With a length of 10,
        ' "ABCDEFGHIJKL" becomes "ABCDEFGHIJ...".
        If Val(tmppL) > 0 Then
            If Len(Party) > tmppL Then
                tmPname = Mid(Party, 1, tmppL) & "..."
            Else
                tmPname = Party
            End If
        End If
        ' For example, "Voucher", "No", 15 and a name give "Voucher No:15   :: name".
        ' tmpNosCaption adds nothing because it is never assigned.
        frm.Text = frmCaption & " " & NosCaption & ":" & Nos & "  " & tmpNosCaption & " :: " & tmPname

    End Sub
    ''' <summary>
    ''' Copies the menu Tag onto Accept, Modify, Delete and Print buttons, onto OK when P_OkLock is
    ''' 1, and onto visible grids when P_GridLock is 1. A word in the Tag then disables the control:
    ''' "Entry" for Accept and Print, "Modify" for Modify, "Delete" for Delete.
    ''' </summary>
    Public Function Sk_GetMenuRight(ByRef P_Menu As System.Windows.Forms.ToolStripMenuItem, ByRef P_Frm As Object, Optional ByRef P_OkLock As Integer = 0, Optional ByRef P_GridLock As Integer = 0) As Object
        On Error Resume Next

        Dim tmpname As Object
        Dim i As Object
        Dim tmpctlModify As String
        Dim C As System.Windows.Forms.Control
        Dim tmpModify As Object
        For Each C In P_Frm.Controls
            ' A frame's buttons (the voucher's Accept / Modify in Frame4) are reached through it.
            If TypeOf C Is Panel Or TypeOf C Is GroupBox Then Sk_GetMenuRight(P_Menu, (C), P_OkLock, P_GridLock)
            '*******************************************************************************************
            'UPTO STAGE OK LOCK
            '*******************************************************************************************
            If TypeOf C Is System.Windows.Forms.Button Then
                tmpname = VB.LTrim(VB.RTrim(VB.UCase(C.Text)))
                ' Text is upper-cased and compared both with and without the & mnemonic.
                If tmpname = "&ACCEPT" Or tmpname = "ACCEPT" Or tmpname = "&MODIFY" Or tmpname = "MODIFY" Or tmpname = "&DELETE" Or tmpname = "DELETE" Or (tmpname = "&OK" And P_OkLock = 1) Or (tmpname = "OK" And P_OkLock = 1) Or InStr(tmpname, "PRINT") > 0 Then
                    C.Tag = P_Menu.Tag
                End If

                ' Buttons not matched above keep whatever Tag they already had, and that Tag still
                ' governs them below.
                tmpModify = C.Tag

                ' A button whose text contains Print is caught here and follows "Entry", never
                ' "Modify". The Tag checks are case-sensitive.
                If C.Text = "&Accept" Or C.Text = "Accept" Or InStr(C.Text, "Print") > 0 Or InStr(C.Text, "PRINT") > 0 Or InStr(VB.UCase(C.Text), "Q PRINT") > 0 Then
                    If InStr(tmpModify, "Entry") > 0 Then
                        C.Enabled = False
                    Else
                        C.Enabled = True
                    End If
                ElseIf C.Text = "&Modify" Or C.Text = "Modify" Or InStr(C.Text, "Print") > 0 Or InStr(C.Text, "PRINT") > 0 Then
                    If InStr(tmpModify, "Modify") > 0 Then
                        C.Enabled = False

                    Else
                        C.Enabled = True
                    End If
                ElseIf (C.Text = "&Delete" Or C.Text = "Delete") Then
                    If InStr(tmpModify, "Delete") > 0 Then
                        C.Enabled = False
                    Else
                        C.Enabled = True
                    End If
                End If
            ElseIf TypeOf C Is AxMSHierarchicalFlexGridLib.AxMSHFlexGrid Then
                ' A hidden grid, or any grid when P_GridLock is not 1, is left untouched.
                If P_GridLock = 1 And C.Visible = True Then
                    C.Tag = P_Menu.Tag
                    tmpModify = C.Tag
                    If InStr(tmpModify, "Entry") > 0 Or InStr(tmpModify, "Modify") > 0 Then
                        C.Enabled = False
                    Else
                        C.Enabled = True
                    End If
                End If
            End If
        Next

    End Function
    ''' <summary>
    ''' Returns True when the invoice is open in another window on this computer, or on any other
    ''' computer. Returns False when UseMultiWindow is off.
    ''' </summary>
    Public Function asCheckUsedInvoice(ByRef invno As String, ByRef windid As String) As Boolean
        On Error Resume Next

        Dim impRs As ADODB.Recordset
        Dim TmpConsiderQry As String
        Dim tmpdesc As String
        Dim TmpFoundCount As Short
        Dim TmpCmd As ADODB.Command

        impRs = New ADODB.Recordset


        If UseMultiWindow = True Then
            TmpConsiderQry = "select * from xxx where sno=? and windowid<>? and cl=?"
            TmpCmd = New ADODB.Command
            TmpCmd.ActiveConnection = G_Con
            TmpCmd.CommandText = TmpConsiderQry
            ' Parameters are bound by position and must follow the order of the ? markers.
            TmpCmd.Parameters.Append(TmpCmd.CreateParameter("sno", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, invno & ""))
            TmpCmd.Parameters.Append(TmpCmd.CreateParameter("windowid", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, windid & ""))
            TmpCmd.Parameters.Append(TmpCmd.CreateParameter("cl", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, ComputerName & ""))

            Err.Clear()
            impRs.Open(TmpCmd, , 3)
            TmpFoundCount = impRs.RecordCount
            If TmpFoundCount > 0 Or Err.Number <> 0 Then
                asCheckUsedInvoice = True
                impRs.Close()
                Exit Function
            Else
                impRs.Close()
            End If

            TmpConsiderQry = "select * from xxx where sno=? and cl<>?"
            TmpCmd = New ADODB.Command
            TmpCmd.ActiveConnection = G_Con
            TmpCmd.CommandText = TmpConsiderQry
            TmpCmd.Parameters.Append(TmpCmd.CreateParameter("sno", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, invno & ""))
            TmpCmd.Parameters.Append(TmpCmd.CreateParameter("cl", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, ComputerName & ""))
            Err.Clear()
            impRs.Open(TmpCmd, , 3)
            ' If a query fails under Resume Next, the count stays zero, so the error number is
            ' checked as well and an error reports the invoice as in use.
            TmpFoundCount = 0
            TmpFoundCount = impRs.RecordCount
            If TmpFoundCount > 0 Or Err.Number <> 0 Then
                asCheckUsedInvoice = True
                impRs.Close()
                Exit Function
            Else
                impRs.Close()
            End If


        End If
        asCheckUsedInvoice = False

    End Function
End Module
