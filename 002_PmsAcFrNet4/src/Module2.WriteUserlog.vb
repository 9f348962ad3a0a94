Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports IWshRuntimeLibrary
Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.Vbe.Interop
Imports Microsoft.Office.Interop

Partial Module Module2

    Public Function WriteUserlog(ByRef StrRectype As Object, ByRef StrRecno As Object, Optional ByRef InvType As String = "", Optional ByRef gross As Object = "", Optional ByRef ProdWiseTax As Object = "", Optional ByRef ProdWiseDiscount As Object = "", Optional ByRef Freight As Object = "") As Object
        Dim rsuserlog As Object
        ' Any failure, such as connecting, opening or updating, is skipped. The call then returns
        ' with no log row and no error raised.
        On Error Resume Next
        Dim ObjConn As ADODB.Connection
        Dim MachineN As String
        MachineN = ComputerName
        ObjConn = New ADODB.Connection
        ObjConn.Open(ADOStrcnn)
        Dim VValueText As String

        rsuserlog = New ADODB.Recordset
        ' 3 and 2 are the ADO static cursor and pessimistic lock. Fields(0) to Fields(5) below
        ' depend on this select-list order.
        rsuserlog.Open("Select Username , Udate , Utime , Rtype , Recno, Cname,ValueText  From Userlog", ObjConn, 3, 2)

        rsuserlog.AddNew()
        rsuserlog.Fields(0).Value = LoginOperator
        ' Date and time are stored as formatted text, dd/MM/yyyy and 12-hour with AM/PM, not as
        ' date values.
        rsuserlog.Fields(1).Value = VB6.Format(Today, "dd/MM/yyyy")
        rsuserlog.Fields(2).Value = VB6.Format(TimeOfDay, "hh:mm:ss AMPM")
        rsuserlog.Fields(3).Value = StrRectype
        rsuserlog.Fields(4).Value = StrRecno
        rsuserlog.Fields(5).Value = MachineN
        VValueText = ""
        ' ValueText joins five parts with ":" and trims each amount. For example, InvType "SI",
        ' gross " 1200 ", tax "216", discount "0" and no freight give "SI:1200:216:0:". Omitted
        ' amounts stay empty, so a row always holds four colons.
        VValueText = InvType + ":" + LTrim(RTrim(gross)) + ":" + LTrim(RTrim(ProdWiseTax)) + ":" + LTrim(RTrim(ProdWiseDiscount)) + ":" + LTrim(RTrim(Freight))
        rsuserlog.Fields("ValueText").Value = VValueText
        rsuserlog.Update()

        rsuserlog.Close()
        ObjConn.Close()

    End Function

    'To show Favourit menu as per requirement from operator
    Public Sub asShowFavouritMenu(ByRef asFrm As Object, ByRef asParentFormName As String, ByRef asMethodName As String, ByRef asSourceName As String)
        ' These caption tests are case-sensitive, unlike the UCase tests below.
        If asParentFormName = "Sale Entry" Or asParentFormName = "Money Receipt" Or asParentFormName = "Order In" Then
            asFrm.mnu4Scheme.Visible = False
            asFrm.mnu4Purchase.Visible = False
            asFrm.mnu4NetRate.Visible = False
            asFrm.pmsexptoprint.Visible = False
            asFrm.pmsmfg.Visible = False
            If asParentFormName = "Sale Entry" Then
                asFrm.mnuSaleCursorMovement.Visible = True
                asFrm.mnuAutoShowDPackConverter.Visible = True
                asFrm.mnuShowUnadjustedCreditNote.Visible = True
            Else
                asFrm.mnuAutoShowDPackConverter.Visible = False
                asFrm.mnuSaleCursorMovement.Visible = False
                asFrm.mnuShowUnadjustedCreditNote.Visible = False
            End If

        Else
            ' On other screens mnuShowUnadjustedCreditNote and the mnu4 and pms items keep
            ' whatever state they already had.
            asFrm.mnuSaleCursorMovement.Visible = False
            asFrm.mnuAutoShowDPackConverter.Visible = False
        End If

        If UCase(asParentFormName) = "TRANSFEROUT ENTRY" Then
            asFrm.mnuTOUTAutoShowDPackConverter.Visible = True
        Else
            asFrm.mnuTOUTAutoShowDPackConverter.Visible = False
        End If
        If UCase(asParentFormName) = "PACKING SLIP" Then
            asFrm.mnuPACKAutoShowDPackConverter.Visible = True
        Else
            asFrm.mnuPACKAutoShowDPackConverter.Visible = False
        End If

        If UCase(asParentFormName) = "SALE ENTRY" Or UCase(asParentFormName) = "TRANSFEROUT ENTRY" Or UCase(asParentFormName) = "PACKING SLIP" Then
            asFrm.mnuAllowOnlyPartyInPartyBox.Visible = True
        Else
            asFrm.mnuAllowOnlyPartyInPartyBox.Visible = False
        End If

        If UCase(asParentFormName) = "SALE ENTRY" Then
            asFrm.mnuStopCursorOnCashDiscount.Visible = True
            asFrm.mnuStopCursorOnExtraAdjustment.Visible = True
            asFrm.mnuStopCursorOnOtherAdj.Visible = True
        Else
            asFrm.mnuStopCursorOnCashDiscount.Visible = False
            asFrm.mnuStopCursorOnExtraAdjustment.Visible = False
            asFrm.mnuStopCursorOnOtherAdj.Visible = False
        End If

        asFrm.mnuDoNotShowExtraFields.Visible = True

        asEnableDisableFavouriteMenu(asParentFormName, asMethodName, asSourceName, asFrm.mnuSetFavourit)
        ' The labels hold the caption, method and source the favourite entry is built from.
        asFrm.lblFormName.text = asParentFormName
        asFrm.lblMethodName.text = asMethodName
        asFrm.lblSourceName.text = asSourceName
    End Sub

    'to write setting in text file to use further for favourit menu
    Public Sub asWriteFavouriteMenu(ByRef asModuleCaption As String, ByRef asMethodName As String, ByRef asSource As String)
        Dim asCounter As Short
        Dim asStrArray() As String
        Dim asLine As String
        Dim asTSReadSetting As TextStream
        Dim asFileSystemObj As New IWshRuntimeLibrary.FileSystemObject
        Dim asDestFileName As String
        Dim asTSWriteSetting As TextStream
        Dim asAllLine As String = ""

        asAllLine = asModuleCaption & "|" & asMethodName & "|" & asSource
        asDestFileName = My.Application.Info.DirectoryPath & "\OPERATION"
        If asFileSystemObj.FolderExists(asDestFileName) = False Then
            asFileSystemObj.CreateFolder(asDestFileName)
        End If

        asDestFileName = My.Application.Info.DirectoryPath & "\OPERATION\PMSFAVOURITEMENU.TXT"
        If asFileSystemObj.FileExists(asDestFileName) = False Then
        Else
            asTSReadSetting = asFileSystemObj.OpenTextFile(asDestFileName, IOMode.ForReading, False, IWshRuntimeLibrary.Tristate.TristateFalse)
            ' The new entry is always first. The counter starts at 1 and rises before each check,
            ' so at most 9 older lines are kept, giving a list of 10 at most.
            asCounter = 1
            Do While asTSReadSetting.AtEndOfStream <> True
                asLine = asTSReadSetting.ReadLine()
                asStrArray = Split(asLine, "|")
                ' Entries for the same screen caption are dropped regardless of case, so each
                ' screen appears once. A blank line still splits to one empty element.
                If UCase(asStrArray(0)) <> UCase(asModuleCaption) Then
                    asCounter = asCounter + 1
                    If asCounter <= 10 Then
                        If asAllLine = "" Then
                            asAllLine = asLine
                        Else
                            asAllLine = asAllLine & vbCrLf & asLine
                        End If
                    End If
                End If
            Loop
            asTSReadSetting.Close()
            ' The file is deleted and then rewritten in full with the merged list.
            asFileSystemObj.DeleteFile(asDestFileName, True)
        End If

        ' TristateFalse writes the file as ASCII. True creates it when it was absent.
        asTSWriteSetting = asFileSystemObj.OpenTextFile(asDestFileName, IOMode.ForWriting, True, IWshRuntimeLibrary.Tristate.TristateFalse)
        asTSWriteSetting.Write(asAllLine)
        asTSWriteSetting.Close()
        asFileSystemObj = Nothing
    End Sub

    'to remove setting from text file used for favourit menu
    Public Sub asRemoveFavouriteMenu(ByRef asModuleCaption As String, ByRef asMethodName As String, ByRef asSource As String)
        Dim asLine As String
        Dim asTSReadSetting As TextStream
        Dim asFileSystemObj As New IWshRuntimeLibrary.FileSystemObject
        Dim asNewAllLine, asDestFileName As String
        Dim asTSWriteSetting As TextStream
        Dim asAllLine As String = ""

        asAllLine = asModuleCaption & "|" & asMethodName & "|" & asSource
        asNewAllLine = ""
        asDestFileName = My.Application.Info.DirectoryPath & "\OPERATION"
        If asFileSystemObj.FolderExists(asDestFileName) = False Then Exit Sub
        asDestFileName = My.Application.Info.DirectoryPath & "\OPERATION\PMSFAVOURITEMENU.TXT"
        If asFileSystemObj.FileExists(asDestFileName) = False Then Exit Sub

        asTSReadSetting = asFileSystemObj.OpenTextFile(asDestFileName, IOMode.ForReading, False, IWshRuntimeLibrary.Tristate.TristateFalse)
        Do While asTSReadSetting.AtEndOfStream <> True
            asLine = asTSReadSetting.ReadLine()
            ' Only a line matching all three parts exactly, ignoring case, is removed.
            If UCase(asLine) <> UCase(asAllLine) Then
                If asNewAllLine = "" Then
                    asNewAllLine = asLine
                Else
                    asNewAllLine = asNewAllLine & vbCrLf & asLine
                End If
            End If
        Loop
        asTSReadSetting.Close()
        asFileSystemObj.DeleteFile(asDestFileName, True)
        ' When no line remains, the file stays deleted rather than left empty.
        If asNewAllLine <> "" Then
            asTSWriteSetting = asFileSystemObj.OpenTextFile(asDestFileName, IOMode.ForWriting, True, IWshRuntimeLibrary.Tristate.TristateFalse)
            asTSWriteSetting.Write(asNewAllLine)
            asTSWriteSetting.Close()
        End If
        asFileSystemObj = Nothing

    End Sub

End Module
