Option Strict Off
Option Explicit On
Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Module asMdlXML
    Public smsUtilityWindowId As Short
    ''' <summary>
    ''' These flags start False and are set by the asVerify routines below.
    ''' </summary>
    Public UseSMS As Boolean
    Public RegistrationNo As String
    Public UseMAIL As Boolean
    Public UseIEMAIL As Boolean
    Public UseEMilan As Boolean

    ''' <summary>
    ''' The request file is written only when SMSMAILSTYLE's FIELDVALUE1 is zero or Null, or when
    ''' that row is absent. Any other value skips the write.
    ''' </summary>
    Public Sub asSMSXMLFile(ByVal MobileNo As String, ByVal SMSText As String, Optional ByRef asMailSubject As String = "", Optional ByRef asMailMatter As String = "", Optional ByRef asMailFooter As String = "", Optional ByRef asAttPath As String = "", Optional ByRef asMessageType As String = "SMS")
        Dim asSQL As String
        asSQL = "SELECT * FROM PARAMETER2 WHERE UCASE(FIELDNAME1)='SMSMAILSTYLE'"
        Dim asMailStyle As Object
        Dim objSMS4 As Object
        Dim objSMS As Object
        Dim prnCnt As Integer
        Dim rs As Recordset
        rs = New Recordset
        rs.Open(asSQL, G_Con, CursorTypeEnum.adOpenStatic)
        Dim asMailVersion As Short
        asMailVersion = rs.RecordCount
        prnCnt = 0
        If asMailVersion > 0 Then prnCnt = IIf(IsDBNull(rs.Fields("FIELDVALUE1").Value), 0, rs.Fields("FIELDVALUE1").Value)
        rs.Close()
        If prnCnt = 0 Then
            If asMailStyle = "4.0" Or Val(asMailStyle) = 4 Then
                objSMS4.asCreateSMSMailXMLFile(My.Application.Info.DirectoryPath, asMessageType, MobileNo, SMSText, asMailSubject, asMailMatter, asMailFooter, asAttPath)
            Else
                objSMS.asCreateSMSMailXMLFile(My.Application.Info.DirectoryPath, asMessageType, MobileNo, SMSText, asMailSubject, asMailMatter, asMailFooter, asAttPath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends every process whose id matches, through WMI. Errors are ignored, so a missing process
    ''' or refused termination does nothing. ProcessId is Short, so only ids up to 32767 can be
    ''' passed.
    ''' </summary>
    Public Sub asTerminateProcess(ByRef ProcessId As Short)
        On Error Resume Next
        Dim objWMI As Object
        Dim objItems As Object
        Dim objItem As Object

        objWMI = GetObject("winmgmts:")
        objItems = objWMI.ExecQuery("Select Name from Win32_Process Where ProcessId = " & ProcessId)

        For Each objItem In objItems
            objItem.Terminate()
        Next
    End Sub

    Public Sub asCallPMSSMSUtility()
        Dim asSQL As String
        asSQL = "select fieldvalue1 from parameter2 where UCASE(fieldname1)='USESMS'"
    End Sub

    ''' <summary>
    ''' Builds one PDF for the comma-separated receipt numbers in P_Mno, using template P_RptName in
    ''' WArea. It returns the file name, or an empty string on any error.
    ''' </summary>
    Function RG_MoneyAttachmentFile(ByRef P_Mno As Object, ByRef P_RptName As Object, Optional ByRef P_Type As Integer = 0, Optional ByRef P_PrtSetup As Integer = 0, Optional ByRef P_Papersize As Integer = 0, Optional ByRef P_Height As Integer = 0, Optional ByRef P_Width As Integer = 0, Optional ByRef P_Orientation As Integer = 0, Optional ByRef P_Top As Integer = 0, Optional ByRef P_Bottom As Integer = 0, Optional ByRef P_Left As Integer = 0, Optional ByRef P_Right As Integer = 0, Optional ByRef NoofCopies As Short = 0, Optional ByRef P_ProdOrder As Short = 0, Optional ByRef ShowCurBal As Short = 0) As Object
        On Error GoTo ErrorHandler
        Dim cnsDt As Date
        Dim CurBal As Double
        Dim P_Con As ADODB.Connection
        Dim CrDPrt As New CRAXDDRT.Application
        Dim Rep As CRAXDDRT.Report
        Dim RptViewer As Object
        Dim DRPrt As Object = RptViewer
        Dim RepF As Object
        Dim conx As CRAXDRT.ConnectionProperties
        Dim MInvStr As String
        Dim MTForm_1 As CRAXDRT.DatabaseTable
        Dim MTForm_2 As CRAXDRT.DatabaseTable
        Dim DTForm_1 As CRAXDRT.DatabaseTable
        Dim DTForm_2 As CRAXDRT.DatabaseTable
        Dim DTForm_3 As CRAXDRT.DatabaseTable
        Dim DTForm_6 As CRAXDRT.DatabaseTable
        Dim Invi As String
        Dim Inv As String
        Dim Ary() As String
        Dim J As Object
        Dim SPath As Object
        Dim CopyCnt As Object
        Dim PCopyCnt As Object
        Dim PCnt As Object
        Dim saleinvstr As Object
        Dim BS As String
        Dim BS1 As String
        Dim TRs3 As String
        Dim strgreaterbal As String
        Dim strgreater As String
        Dim LRs As ADODB.Recordset
        Dim LRs1 As ADODB.Recordset
        Dim LRs2 As ADODB.Recordset
        Dim LRs3 As ADODB.Recordset
        Dim LRs4 As ADODB.Recordset
        Dim LRs5 As ADODB.Recordset

        ' NoofCopies becomes the quoted list used to pick Pcopymaster rows, one row per printed
        ' copy. Example: 3 gives '1','2','3', and 0 or less gives '1'.
        CopyCnt = NoofCopies
        PCopyCnt = ""
        If Val(CopyCnt) > 0 Then
            PCnt = 1
            Do While Val(PCnt) <= Val(CopyCnt)
                If PCopyCnt = "" Then
                    PCopyCnt = "'" & PCnt & "'"
                Else
                    PCopyCnt = PCopyCnt & ",'" & PCnt & "'"
                End If
                PCnt = PCnt + 1
            Loop
        Else
            PCopyCnt = "'1'"
        End If
        P_Con = New ADODB.Connection
        LRs = New ADODB.Recordset
        LRs1 = New ADODB.Recordset
        LRs2 = New ADODB.Recordset
        LRs3 = New ADODB.Recordset
        LRs4 = New ADODB.Recordset
        LRs5 = New ADODB.Recordset
        With P_Con
            .Open(ADOStrCnn)
        End With
        DRPrt.text = "Print Preview"
        Inv = P_Mno
        ' Each number is quoted, with apostrophes doubled, for the IN lists below. Example:
        ' 101,102 gives '101','102'. An empty P_Mno still yields one entry, ''.
        Ary = Split(Inv, ",")
        For J = LBound(Ary) To UBound(Ary)
            If Invi = "" Then
                Invi = "'" & SqlText(Ary(J)) & "'"
            Else
                Invi = Invi & ",'" & SqlText(Ary(J)) & "'"
            End If
        Next
        saleinvstr = Invi
        DRPrt.text = "Print Preview"
        If LRs.State = 1 Then LRs.Close()
        ' temp3 is emptied once before the loop, so when the report reads it, it holds only this
        ' batch's rows, joined by invno.
        LRs.Open("delete from temp3", P_Con, CursorTypeEnum.adOpenStatic)
        For J = LBound(Ary) To UBound(Ary)
            strgreaterbal = ""
            BS = ""
            TRs3 = ""
            strgreater = ""
            BS1 = ""
            ' Type 4 lists the bills this receipt settled. The five strings are reset just above
            ' because the routine only appends to them.
            Call Sk_BillAdjustmentDetail(Ary(J), 4, P_Con, strgreaterbal, BS, TRs3, strgreater, BS1)
            If LRs.State = 1 Then LRs.Close()
            ' The first credit line of the receipt supplies the party and the date used for the
            ' balance.
            LRs.Open("select top 1  mdate,pcode from moneydetail where mno = '" & SqlText(Ary(J)) & "' and acctype='Cr'", P_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
            If LRs.RecordCount > 0 Then
                Dim TempPcode As Integer
                TempPcode = LRs.Fields("pcode").Value
                cnsDt = LRs.Fields("mdate").Value
                ' Adding 1 to the OLE Automation value moves cnsDt forward by exactly one day, so
                ' the balance date passed is the day after the receipt date.
                cnsDt = System.DateTime.FromOADate(cnsDt.ToOADate + 1)
                ' With ShowCurBal at zero the balance prints as 0.00 Dr.
                If Val(ShowCurBal) > 0 Then
                    CurBal = Sk_ModGlobalForDAO.ReturnBalance(TempPcode, cnsDt, 1, 1)
                Else
                    CurBal = 0
                End If
            End If
            ' A negative balance prints as positive with Cr.; anything else prints with Dr.
            ' Example: -1250.5 gives 1250.50 Cr., and 300 gives 300.00 Dr.
            If CurBal < 0 Then
                MInvStr = VB6.Format(CurBal * -1, "######0.00") & " Cr."
            Else
                MInvStr = VB6.Format(CurBal, "#######0.00") & " Dr."
            End If
            If LRs.State = 1 Then LRs.Close()
            ' temp3 is reopened for each row. UpdateBatch with adAffectCurrent writes only the row
            ' just added.
            LRs.Open("select * from temp3", P_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            LRs.AddNew()
            LRs.Fields("InvNo").Value = Ary(J)
            LRs.Fields("AdjBillno").Value = strgreaterbal
            If BS <> "" Then
                LRs.Fields("AdjBillDate").Value = BS
            Else
                ' An empty date list is stored as Null rather than as an empty string.
                LRs.Fields("AdjBillDate").Value = DBNull.Value
            End If
            LRs.Fields("curbal").Value = MInvStr
            LRs.Fields("AdjBillGross").Value = TRs3
            LRs.Fields("AdjAmt").Value = strgreater
            LRs.Fields("AdjBalance").Value = BS1
            LRs.UpdateBatch(AffectEnum.adAffectCurrent)
        Next
        Rep = Nothing

        RepF = WArea & "\" & P_RptName
        ' Tables are bound by position. Positions 1 to 6 receive Money joined with temp3,
        ' Moneydetail, District, Party, Company and Pcopymaster, so reordering the template's
        ' tables breaks this mapping.
        Rep = CrDPrt.OpenReport(RepF, 1)
        MTForm_1 = Rep.Database.Tables.Item(1)
        DTForm_1 = Rep.Database.Tables.Item(2)
        DTForm_2 = Rep.Database.Tables.Item(3)
        DTForm_3 = Rep.Database.Tables.Item(4)
        MTForm_2 = Rep.Database.Tables.Item(5)
        DTForm_6 = Rep.Database.Tables.Item(6)
        ' Only the first table has its connection rewritten to ADOStrCnn through the ADO driver,
        ' after the template's stored properties are cleared.
        conx = MTForm_1.ConnectionProperties
        MTForm_1.DllName = "crdb_ado.dll"
        'Name of the connection DLL to use
        conx.DeleteAll()
        conx.Add("Connectionstring", ADOStrCnn)
        If LRs.State = 1 Then LRs.Close()
        'Now lets set data with the recordset
        LRs.Open("Select [Money].*,temp3.AdjBillno As AdjBillno, temp3.AdjBillDate As AdjBillDate,temp3.AdjBillGross As AdjBillGross,temp3.AdjAmt As AdjAmt, temp3.AdjBalance As AdjBalance,temp3.curbal As CurBal From [Money]" & " LEFT JOIN temp3 on [Money].mno=temp3.invno" & " Where Ltrim(Rtrim(Mno)) in (" & saleinvstr & ") ", P_Con, CursorTypeEnum.adOpenStatic)
        LRs1.Open("Select * From  Moneydetail Where Ltrim(Rtrim(Mno)) IN (" & saleinvstr & ")", P_Con, CursorTypeEnum.adOpenStatic)
        LRs2.Open("Select * From District", P_Con, CursorTypeEnum.adOpenStatic)
        LRs3.Open("Select * From Party", P_Con, CursorTypeEnum.adOpenStatic)
        LRs4.Open("Select * From Company", P_Con, CursorTypeEnum.adOpenStatic)
        LRs5.Open("Select * From Pcopymaster Where Val(Pcopyno) In (" & PCopyCnt & ")", P_Con, CursorTypeEnum.adOpenStatic)
        'For Passing Data to CrystalReport
        MTForm_1.SetDataSource(LRs)
        MTForm_1.Location = P_Con.Properties(7).Value
        DTForm_1.SetDataSource(LRs1)
        DTForm_1.Location = P_Con.Properties(7).Value
        DTForm_2.SetDataSource(LRs2)
        DTForm_2.Location = P_Con.Properties(7).Value
        DTForm_3.SetDataSource(LRs3)
        DTForm_3.Location = P_Con.Properties(7).Value
        MTForm_2.SetDataSource(LRs4)
        MTForm_2.Location = P_Con.Properties(7).Value
        DTForm_6.SetDataSource(LRs5)
        DTForm_6.Location = P_Con.Properties(7).Value
        'Discard the saved data if you encounter databse logon Dialog Problems
        Rep.DiscardSavedData()
        'Assign a object of selected report into a viewer component inorder to communicate
        DRPrt.Sk_CViewer.EnableGroupTree = False
        DRPrt.CRDesignerCtrl1.ReportObject = Rep
        DRPrt.CRDesignerCtrl1.EnableHelp = False
        DRPrt.Sk_CViewer.ReportSource = Rep
        ' The PDF goes to WAreaAppPath and is named from the receipt list without quotes. Example:
        ' '101','102' gives Money-101,102.pdf.
        SPath = WAreaAppPath & "\Money-" & Replace(saleinvstr, "'", "")
        Rep.ExportOptions.DiskFileName = SPath & ".pdf"
        Rep.ExportOptions.DestinationType = CRAXDDRT.CRExportDestinationType.crEDTDiskFile
        Rep.ExportOptions.FormatType = CRAXDDRT.CRExportFormatType.crEFTPortableDocFormat
        Rep.Export(False)
        LRs.Close()
        LRs1.Close()
        LRs2.Close()
        LRs3.Close()
        LRs4.Close()
        LRs5.Close()
        P_Con.Close()
        DRPrt = Nothing
        RptViewer.close()
        ' Only the file name is returned, without the WAreaAppPath folder.
        RG_MoneyAttachmentFile = "Money-" & Replace(saleinvstr, "'", "") & ".pdf"
        Exit Function
ErrorHandler:
        ' Any error on the way returns an empty string instead of a file name.
        RG_MoneyAttachmentFile = ""
    End Function

    ''' <summary>
    ''' Builds one PDF for the comma-separated credit note numbers in P_Invno, using template
    ''' P_RptName, with P_MTable as master and P_Dtable as detail. It returns the file name, or an
    ''' empty string on any error.
    ''' </summary>
    Function RG_CreditAttachmentFile(ByRef P_RptName As Object, ByRef P_Invno As Object, ByRef P_MTable As Object, ByRef P_Dtable As Object, Optional ByRef P_Type As Integer = 0, Optional ByRef P_PrtSetup As Integer = 0, Optional ByRef P_Papersize As Integer = 0, Optional ByRef P_Height As Integer = 0, Optional ByRef P_Width As Integer = 0, Optional ByRef P_Orientation As Integer = 0, Optional ByRef P_Top As Integer = 0, Optional ByRef P_Bottom As Integer = 0, Optional ByRef P_Left As Integer = 0, Optional ByRef P_Right As Integer = 0, Optional ByRef NoofCopies As Short = 0, Optional ByRef P_ProdOrder As Short = 0) As Object
        On Error GoTo ErrorHandler
        Dim I As Object
        Dim Ary() As String
        Dim CInvStr As String
        Dim Inv As String
        Dim MInvStr As Object
        Dim TempPcode As Object
        Dim TaxType As Object
        Dim P_Con As ADODB.Connection
        Dim MTForm_1 As CRAXDRT.DatabaseTable
        Dim MTForm_2 As CRAXDRT.DatabaseTable
        Dim DTForm_1 As CRAXDRT.DatabaseTable
        Dim DTForm_2 As CRAXDRT.DatabaseTable
        Dim DTForm_3 As CRAXDRT.DatabaseTable
        Dim DTForm_4 As CRAXDRT.DatabaseTable
        Dim DTForm_5 As CRAXDRT.DatabaseTable
        Dim DTForm_6 As CRAXDRT.DatabaseTable
        Dim Conx As CRAXDRT.ConnectionProperties
        Dim S As Object
        Dim S2, S3, S4 As Object
        Dim SPath As Object
        Dim J, J1, J2, J3, J4 As String
        Dim CrDPrt As New CRAXDDRT.Application
        Dim Rep As CRAXDDRT.Report
        Dim RptViewer As Object
        Dim DRPrt As Object = RptViewer
        Dim CopyCnt As Object
        Dim PCopyCnt As Object
        Dim PCnt As Object
        Dim LRs As ADODB.Recordset
        Dim LRs1 As ADODB.Recordset
        Dim LRs2 As ADODB.Recordset
        Dim LRs3 As ADODB.Recordset
        Dim LRs4 As ADODB.Recordset
        Dim LRs5 As ADODB.Recordset
        Dim TRs As ADODB.Recordset
        Dim TRs7 As ADODB.Recordset
        Dim TRs4 As ADODB.Recordset
        Dim tcnt As Object
        Dim strtcnt As String
        Dim AllItemAdjust As String
        Dim AllItemAdjust1 As String
        Dim strbillstr As Object
        Dim CreditST As Object
        Dim Creditcnt As Object

        CopyCnt = NoofCopies
        PCopyCnt = ""
        If Val(CopyCnt) > 0 Then
            PCnt = 1
            Do While Val(PCnt) <= Val(CopyCnt)
                If PCopyCnt = "" Then
                    PCopyCnt = "'" & PCnt & "'"
                Else
                    PCopyCnt = PCopyCnt & ",'" & PCnt & "'"
                End If
                PCnt = PCnt + 1
            Loop
        Else
            PCopyCnt = "'1'"
        End If
        P_Con = New ADODB.Connection
        LRs = New ADODB.Recordset
        LRs1 = New ADODB.Recordset
        LRs2 = New ADODB.Recordset
        LRs3 = New ADODB.Recordset
        LRs4 = New ADODB.Recordset
        LRs5 = New ADODB.Recordset
        TRs = New ADODB.Recordset
        TRs7 = New ADODB.Recordset
        TRs4 = New ADODB.Recordset
        With P_Con
            .Open(ADOStrCnn)
        End With
        DRPrt.text = "Print Preview"
        ' Only Invtaxdetail rows of type 5 are shown, the same type passed to SK_InvTaxDetail
        ' below.
        TaxType = "5"
        Inv = P_Invno
        Ary = Split(Inv, ",")
        For I = LBound(Ary) To UBound(Ary)
            If CInvStr = "" Then
                CInvStr = "'" & SqlText(Ary(I)) & "'"
            Else
                CInvStr = CInvStr & ",'" & SqlText(Ary(I)) & "'"
            End If
        Next
        ' P_Invno is ByRef, so the caller's argument is replaced by the quoted list. Every later
        ' query and the file name rely on that quoted form.
        P_Invno = CInvStr
        If LRs.State = 1 Then LRs.Close()
        LRs.Open("delete from temp3", P_Con, CursorTypeEnum.adOpenStatic)
        For I = LBound(Ary) To UBound(Ary)
            ' SK_InvTaxDetail runs for each note before that note's Invtaxdetail rows are read.
            Call SK_InvTaxDetail(Ary(I), P_Con, 5)
            J = ""
            J1 = ""
            J2 = ""
            J3 = ""
            J4 = ""
            ' Type 3 lists the bills this credit note settled.
            Call Sk_BillAdjustmentDetail(Ary(I), 3, P_Con, J, J1, J2, J3, J4)
            If LRs.State = 1 Then LRs.Close()
            'Find Accountname and Amount
            LRs.Open("Select * From Invtaxdetail Where Invno = '" & SqlText(Ary(I)) & "' And Val(Type) = '" & TaxType & "'", P_Con, CursorTypeEnum.adOpenStatic)
            tcnt = LRs.RecordCount
            strtcnt = ""
            AllItemAdjust = ""
            AllItemAdjust1 = ""
            Dim TstrName As Object
            Dim TstrAmt As Object
            Dim TstrTax As Object
            Dim TstrNnt As Object
            Dim TstrTTax As Object
            TstrNnt = 0
            TstrTTax = 0
            Do While Not LRs.EOF
                ' An empty account name shows as BLANK and empty amounts as 0.00, so the three
                ' stacked lists keep one line per tax row.
                If LRs.Fields("Accountname").Value <> "" Then
                    TstrName = LRs.Fields("Accountname").Value
                Else
                    TstrName = "BLANK"
                End If
                If LRs.Fields("TaxOnAmt").Value <> "" Then
                    TstrAmt = VB6.Format(LRs.Fields("TaxOnAmt").Value, "########0.00")
                Else
                    TstrAmt = "0.00"
                End If
                If LRs.Fields("TaxAmt").Value <> "" Then
                    TstrTax = VB6.Format(LRs.Fields("TaxAmt").Value, "########0.00")
                Else
                    TstrTax = "0.00"
                End If
                If strtcnt = "" Then
                    strtcnt = TstrName
                Else
                    strtcnt = strtcnt & vbCr & TstrName
                End If
                If AllItemAdjust = "" Then
                    AllItemAdjust = TstrAmt
                Else
                    AllItemAdjust = AllItemAdjust & vbCr & TstrAmt
                End If
                If AllItemAdjust1 = "" Then
                    AllItemAdjust1 = TstrTax
                Else
                    AllItemAdjust1 = AllItemAdjust1 & vbCr & TstrTax
                End If
                ' Totals add the formatted amounts. Example: rows of 1000.00/50.00 and
                ' 500.00/25.00 give a TotalOnTaxAmt of 1500.00 and a TotalTaxAmt of 75.00. The
                ' stored format keeps up to four decimals.
                TstrNnt = Val(TstrNnt) + Val(TstrAmt)
                TstrTTax = Val(TstrTTax) + Val(TstrTax)
                LRs.MoveNext()
            Loop
            '---------------for view and report purpose add record in temp3 table
            If LRs.State = 1 Then LRs.Close()
            LRs.Open("select * from temp3", P_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            LRs.AddNew()
            LRs.Fields("InvNo").Value = Ary(I)
            LRs.Fields("AccName").Value = strtcnt
            LRs.Fields("AccOnAmt").Value = AllItemAdjust
            LRs.Fields("AccTax").Value = AllItemAdjust1
            LRs.Fields("TotalOnTaxAmt").Value = VB6.Format(Val(TstrNnt), "########0.00##")
            LRs.Fields("TotalTaxAmt").Value = VB6.Format(Val(TstrTTax), "########0.00##")
            LRs.Fields("pcode").Value = TempPcode
            LRs.Fields("curbal").Value = MInvStr
            LRs.Fields("AdjBillno").Value = J
            If J1 <> "" Then
                LRs.Fields("AdjBillDate").Value = J1
            Else
                LRs.Fields("AdjBillDate").Value = DBNull.Value
            End If
            LRs.Fields("AdjBillGross").Value = J2
            LRs.Fields("AdjAmt").Value = J3
            LRs.Fields("AdjBalance").Value = J4
            LRs.UpdateBatch(AffectEnum.adAffectCurrent)
        Next
        Rep = Nothing
        S = WArea & "\" & P_RptName
        Rep = CrDPrt.OpenReport(S, 1)
        ' Tables are bound by position. Positions 1 to 8 receive the master join, detail join,
        ' Party, Product, Stock, Company, Pcopymaster and Sizedata, so the template's table order
        ' must match this list.
        MTForm_1 = Rep.Database.Tables.Item(1)
        DTForm_1 = Rep.Database.Tables.Item(2)
        DTForm_2 = Rep.Database.Tables.Item(3)
        DTForm_3 = Rep.Database.Tables.Item(4)
        MTForm_2 = Rep.Database.Tables.Item(5)
        DTForm_4 = Rep.Database.Tables.Item(6)
        DTForm_5 = Rep.Database.Tables.Item(7)
        DTForm_6 = Rep.Database.Tables.Item(8)
        Conx = MTForm_1.ConnectionProperties
        MTForm_1.DllName = "crdb_ado.dll"
        Conx.DeleteAll()
        Conx.Add("Connectionstring", ADOStrCnn)
        strbillstr = "Credit"
        ' Each Sizedata row of these credits takes RecPos from the detail row at the same
        ' position, with both sides sorted by Pno1 and Batchno. Example: the third Sizedata row
        ' receives the AutoInc of the third detail row. Sizedata rows beyond the number of detail
        ' rows keep their RecPos. The detail query is reopened for every Sizedata row.
        LRs1.Open("Select * From Sizedata Where recordof = '" & strbillstr & "' And Rno in (" & P_Invno & ") Order By Pno1,Batchno,Autono", P_Con, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockPessimistic)
        Creditcnt = 0
        Do While Not LRs1.EOF
            LRs2.Open("Select * From " & P_Dtable & " Where Creditno in (" & P_Invno & ") Order By Pno1,Batchno,AutoInc", P_Con, CursorTypeEnum.adOpenStatic)
            CreditST = 0
            Do While Not LRs2.EOF
                If Val(CreditST) = Val(Creditcnt) Then
                    LRs1.Fields("RecPos").Value = LRs2.Fields("AutoInc").Value
                    Exit Do
                End If
                CreditST = CreditST + 1
                LRs2.MoveNext()
            Loop
            LRs2.Close()
            Creditcnt = Creditcnt + 1
            LRs1.UpdateBatch(AffectEnum.adAffectCurrent)
            LRs1.UpdateBatch(AffectEnum.adAffectCurrent)
            LRs1.MoveNext()
        Loop
        LRs1.Close()
        ' All joins are LEFT, so a credit note still appears when its party, staff chain,
        ' district, area or state is missing. Those names then come back as Null.
        S3 = "SELECT " & P_MTable & ".*,TEMP3.Accname As Accname ,temp3.AccOnAmt As AccOnAmt, temp3.AccTax As AccTax,temp3.TotalOnTaxAmt As TotalOnTaxAmt,temp3.TotalTaxAmt As TotalTaxAmt, district.districtname As districtname, area.areaname As areaname, state.statename As statename, msr.msrname As msrname, asm.asmname As asmname, rsm.rsmname As rsmname, dsm.dsmname As dsmname," & "temp3.AdjBillno As AdjBillno, temp3.AdjBillDate As AdjBillDate,temp3.AdjBillGross As AdjBillGross,temp3.AdjAmt As AdjAmt, temp3.AdjBalance As AdjBalance " & " FROM (((((" & P_MTable & " LEFT JOIN party ON " & P_MTable & ".pcode = party.pcode) LEFT JOIN (msr LEFT JOIN (asm LEFT JOIN (rsm LEFT JOIN dsm ON rsm.dsmno = dsm.dsmno) ON asm.rsmno = rsm.rsmno) ON msr.asmno = asm.asmno) ON party.msrno = msr.msrno) LEFT JOIN district ON party.partydistrict = district.districtno) LEFT JOIN area ON district.areano = area.areano) LEFT JOIN state ON area.stateno = state.stateno) LEFT JOIN temp3 on temp3.invno=" & P_MTable & ".Creditno Where " & P_MTable & ".Creditno in (" & P_Invno & ")"
        S4 = "SELECT " & P_Dtable & ".*, taxplan.percent AS Taxpercent, taxplan.printname AS TaxPrintname, party.pname AS Taxaccountname, party_1.pname AS Postingaccountname FROM ((" & P_Dtable & " LEFT JOIN taxplan ON " & P_Dtable & ".taxtype = taxplan.taxname) LEFT JOIN party ON taxplan.account = party.pcode) LEFT JOIN party AS party_1 ON taxplan.taxplanaccount = party_1.pcode Where " & P_Dtable & ".Creditno in (" & P_Invno & ") And IIF(taxplan.orderby<>NULL,taxplan.orderby,1) = (1)"
        ' Correlated count of the current product's detail lines in the selected credits, used to
        ' limit both updates below.
        S2 = "Select Count(" & P_Dtable & ".Pno1) From " & P_Dtable & " Where " & P_Dtable & ".Pno1 = Product.Pno1 And " & P_Dtable & ".Creditno in (" & P_Invno & ")"
        ' This clear must run before the concatenating update on the next line; otherwise
        ' component names left by an earlier run would still sit in compdetail. Both statements
        ' touch only products that have lines in the selected credits.
        LRs1.Open("UPDATE product INNER JOIN (prodcompdetail INNER JOIN [comp] ON prodcompdetail.compno = [comp].compno) ON product.pno1 = prodcompdetail.pno SET product.compdetail = null Where iif((" & S2 & ")<>null,(" & S2 & "),0) > (0) ", P_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        LRs1.Open("UPDATE product INNER JOIN (prodcompdetail INNER JOIN [comp] ON prodcompdetail.compno = [comp].compno) ON product.pno1 = prodcompdetail.pno SET product.compdetail = iif(product.compdetail<>null,product.compdetail + ' + ' + [comp].compname,[comp].compname) Where iif((" & S2 & ")<>null,(" & S2 & "),0) > (0)", P_Con, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        If LRs.State = 1 Then LRs.Close()
        LRs.Open(S3, P_Con, CursorTypeEnum.adOpenStatic)
        LRs1.Open(S4, P_Con, CursorTypeEnum.adOpenStatic)
        LRs2.Open("Select * From Party", P_Con, CursorTypeEnum.adOpenStatic)
        LRs3.Open("Select * From Product", P_Con, CursorTypeEnum.adOpenStatic)
        LRs4.Open("Select * From Stock", P_Con, CursorTypeEnum.adOpenStatic)
        LRs5.Open("Select * From Company", P_Con, CursorTypeEnum.adOpenStatic)
        TRs7.Open("Select * From Pcopymaster Where Val(Pcopyno) In (" & PCopyCnt & ")", P_Con, CursorTypeEnum.adOpenStatic)
        ' This Sizedata set covers every credit row and is not limited to the selected notes.
        TRs4.Open("Select * From Sizedata Where recordof = '" & strbillstr & "'", P_Con, CursorTypeEnum.adOpenStatic)
        'For Passing Data to CrystalReport
        MTForm_1.SetDataSource(LRs)
        MTForm_1.Location = P_Con.Properties(7).Value
        DTForm_1.SetDataSource(LRs1)
        DTForm_1.Location = P_Con.Properties(7).Value
        DTForm_2.SetDataSource(LRs2)
        DTForm_2.Location = P_Con.Properties(7).Value
        DTForm_3.SetDataSource(LRs3)
        DTForm_3.Location = P_Con.Properties(7).Value
        MTForm_2.SetDataSource(LRs4)
        MTForm_2.Location = P_Con.Properties(7).Value
        DTForm_4.SetDataSource(LRs5)
        DTForm_4.Location = P_Con.Properties(7).Value
        DTForm_5.SetDataSource(TRs7)
        DTForm_5.Location = P_Con.Properties(7).Value
        DTForm_6.SetDataSource(TRs4)
        DTForm_6.Location = P_Con.Properties(7).Value
        'Discard the saved data if you encounter databse logon Dialog Problems
        Rep.DiscardSavedData()
        ' The paper size is applied first. Only the value 256 then takes a custom height and width
        ' from P_Height and P_Width.
        Rep.PaperSize = P_Papersize
        If P_Papersize = "256" Then
            Call Rep.SetUserPaperSize(Sk_ConvInchtoPixel(P_Height), Sk_ConvInchtoPixel(P_Width))
        End If
        ' Orientation 1 is portrait and 2 is landscape; any other value keeps the template's
        ' setting.
        If P_Orientation = 1 Then
            Rep.PaperOrientation = CRAXDDRT.CRPaperOrientation.crPortrait
        End If
        If P_Orientation = 2 Then
            Rep.PaperOrientation = CRAXDDRT.CRPaperOrientation.crLandscape
        End If
        ' A margin of 0 or less keeps the template's value.
        If P_Top > 0 Then
            Rep.TopMargin = Sk_ConvInchtoPixel(P_Top)
        End If
        If P_Bottom > 0 Then
            Rep.BottomMargin = Sk_ConvInchtoPixel(P_Bottom)
        End If
        If P_Left > 0 Then
            Rep.LeftMargin = Sk_ConvInchtoPixel(P_Left)
        End If
        If P_Right > 0 Then
            Rep.RightMargin = Sk_ConvInchtoPixel(P_Right)
        End If
        DRPrt.Sk_CViewer.EnableGroupTree = False
        DRPrt.CRDesignerCtrl1.ReportObject = Rep
        DRPrt.CRDesignerCtrl1.EnableHelp = False
        DRPrt.Sk_CViewer.ReportSource = Rep
        ' The PDF is named Credit- plus the note list without quotes, e.g. Credit-55,56.pdf in
        ' WAreaAppPath.
        SPath = WAreaAppPath & "\Credit-" & Replace(P_Invno, "'", "")
        Rep.ExportOptions.DiskFileName = SPath & ".pdf"
        Rep.ExportOptions.DestinationType = CRAXDDRT.CRExportDestinationType.crEDTDiskFile
        Rep.ExportOptions.FormatType = CRAXDDRT.CRExportFormatType.crEFTPortableDocFormat
        Rep.Export(False)
        LRs.Close()
        LRs1.Close()
        LRs2.Close()
        LRs3.Close()
        LRs4.Close()
        LRs5.Close()
        TRs7.Close()
        TRs4.Close()
        P_Con.Close()
        DRPrt = Nothing
        RptViewer.close()
        RG_CreditAttachmentFile = "Credit-" & Replace(P_Invno, "'", "") & ".pdf"
        Exit Function
ErrorHandler:
        RG_CreditAttachmentFile = ""
    End Function

    Public Sub asGetRegistrationNo()

    End Sub

    ''' <summary>
    ''' UseSMS becomes True only when RegistrationNo is set and the USESMS row's fieldvalue1 equals
    ''' 1. A missing row, Null or any other value gives False. If the query fails, tCnt stays 0 and
    ''' the flag ends up False.
    ''' </summary>
    Public Sub asVerifyUseSMS()
        Dim strsql As String
        On Error Resume Next
        If RegistrationNo = "" Then
            UseSMS = False
            Exit Sub
        End If

        Dim tRs As ADODB.Recordset
        tRs = New ADODB.Recordset
        strsql = ""
        strsql = "select * from parameter2 where fieldname1='USESMS'"
        tRs.Open((strsql), G_Con, CursorTypeEnum.adOpenStatic)
        Dim tCnt As Short
        tCnt = tRs.RecordCount
        If tCnt > 0 Then
            If Not IsDBNull(tRs.Fields("fieldvalue1").Value) Then
                If tRs.Fields("fieldvalue1").Value = 1 Then
                    UseSMS = True
                Else
                    UseSMS = False
                End If
            Else
                UseSMS = False
            End If
        Else
            UseSMS = False
        End If
        tRs.Close()
    End Sub

    ''' <summary>
    ''' Same rules as asVerifyUseSMS, applied to the USEMAIL row and UseMAIL.
    ''' </summary>
    Public Sub asVerifyUseMAIL()
        Dim strsql As String
        On Error Resume Next
        If RegistrationNo = "" Then
            UseMAIL = False
            Exit Sub
        End If

        Dim tRs As ADODB.Recordset
        tRs = New ADODB.Recordset
        strsql = ""
        strsql = "select * from parameter2 where ucase(fieldname1)='USEMAIL'"
        tRs.Open((strsql), G_Con, CursorTypeEnum.adOpenStatic)
        Dim tCnt As Short
        tCnt = tRs.RecordCount
        If tCnt > 0 Then
            If Not IsDBNull(tRs.Fields("fieldvalue1").Value) Then
                If tRs.Fields("fieldvalue1").Value = 1 Then
                    UseMAIL = True
                Else
                    UseMAIL = False
                End If
            Else
                UseMAIL = False
            End If
        Else
            UseMAIL = False
        End If
        tRs.Close()
    End Sub

    ''' <summary>
    ''' Same rules as asVerifyUseSMS, applied to the USEIEMAIL row and UseIEMAIL.
    ''' </summary>
    Public Sub asVerifyUseIE_MAIL()
        Dim strsql As String
        On Error Resume Next
        If RegistrationNo = "" Then
            UseIEMAIL = False
            Exit Sub
        End If

        Dim tRs As ADODB.Recordset
        tRs = New ADODB.Recordset
        strsql = ""
        strsql = "select * from parameter2 where ucase(fieldname1)='USEIEMAIL'"
        tRs.Open((strsql), G_Con, CursorTypeEnum.adOpenStatic)
        Dim tCnt As Short
        tCnt = tRs.RecordCount
        If tCnt > 0 Then
            If Not IsDBNull(tRs.Fields("fieldvalue1").Value) Then
                If tRs.Fields("fieldvalue1").Value = 1 Then
                    UseIEMAIL = True
                Else
                    UseIEMAIL = False
                End If
            Else
                UseIEMAIL = False
            End If
        Else
            UseIEMAIL = False
        End If
        tRs.Close()
    End Sub

    Public Function Sk_BillAdjustmentDetail(ByRef P_BillNo As Object, ByRef P_Type As Integer, ByRef P_Con As ADODB.Connection, ByRef P_AdjNo As Object, ByRef P_AdjDate As Object, ByRef P_AdjGross As Object, ByRef P_AdjAmt As Object, ByRef P_AdjBalance As Object, Optional ByRef P_AdjInvno As Object = Nothing, Optional ByRef P_AdjInvdate As Object = Nothing) As Object
        ' Errors are ignored throughout. A failing query or field read leaves the affected outputs
        ' unchanged instead of stopping the caller.
        On Error Resume Next
        Dim Adjfldset As Object
        Dim tempstr1, tempstr3, tempstr4 As Object
        Dim tempstr5, tempstr6 As Object
        Dim tempstr7, tempstr8, tempstr9 As Object
        Dim tempstra1, tempstra2 As Object
        Dim rs As ADODB.Recordset
        Dim adjstr1 As Object
        Dim adjstr3 As Object
        ' P_Type picks whose settlements are listed: 1 Sale, 2 Transferout, 3 Credit, 4
        ' Moneydetail, 5 Journaldetail, 6 Purchase, 7 Transferin, 8 Debit, 9 Voucherdetail. Each
        ' branch unions the adjustvalue links in both directions, with the document as fromno and
        ' as tono. Every part selects the same column list so the UNION lines up, and UNION drops
        ' rows that match in every column.
        If P_Type = 1 Then
            ' The text prefix on Invno (CDT-, MRT-, JRN- and so on) marks which table the adjusted
            ' document came from, because numbers from different tables share one column.
            tempstr1 = "SELECT 'CDT-' + Credit.Creditno As Invno,Credit.Creditdate As Invdate,Credit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Sale.Gross As Gross FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.fromno) INNER JOIN credit ON adjustvalue.tono = credit.creditno Where adjustvalue.type = (1) And Sale.Invno = '" & SqlText(P_BillNo) & "'"
            tempstr3 = "SELECT 'CDT-' + Credit.Creditno As Invno,Credit.Creditdate As Invdate,Credit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Sale.Gross As Gross FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.Tono) INNER JOIN credit ON adjustvalue.Fromno = credit.creditno Where adjustvalue.type = (3) And adjustvalue.Totype = 'Distribution' And Sale.Invno = '" & SqlText(P_BillNo) & "'"
            tempstr4 = "SELECT 'MRT-' + Moneydetail.Mno As Invno,Moneydetail.mdate As Invdate,Moneydetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Sale.Gross As Gross FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.fromno) INNER JOIN Moneydetail ON adjustvalue.tono = Moneydetail.mno Where adjustvalue.type = (11) And Sale.Invno = '" & SqlText(P_BillNo) & "' And Moneydetail.Cramount > (0)"
            tempstr5 = "SELECT 'MRT-' + Moneydetail.Mno As Invno,Moneydetail.mdate As Invdate,Moneydetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Sale.Gross As Gross FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.Tono) INNER JOIN moneydetail ON adjustvalue.Fromno = Moneydetail.mno Where adjustvalue.type = (15) And adjustvalue.Totype = 'Distribution' And Sale.Invno = '" & SqlText(P_BillNo) & "' And Moneydetail.Cramount > (0)"
            tempstr6 = "SELECT 'JRN-' + Journaldetail.Mno As Invno,Journaldetail.mdate As Invdate,Journaldetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Sale.Gross As Gross FROM (sale INNER JOIN adjustvalue ON sale.invno = adjustvalue.Tono) INNER JOIN Journaldetail ON adjustvalue.Fromno = Journaldetail.mno Where adjustvalue.type = (20) And adjustvalue.Totype = 'Distribution' And Sale.Invno = '" & SqlText(P_BillNo) & "' And Journaldetail.Cramount > (0)"
            Adjfldset = "" & tempstr1 & " UNION " & tempstr3 & " UNION " & tempstr4 & " UNION " & tempstr5 & " UNION " & tempstr6 & ""
        ElseIf P_Type = 2 Then
            tempstr1 = "SELECT 'CDT-' + Credit.Creditno As Invno,Credit.Creditdate As Invdate,Credit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Transferout.Gross As Gross FROM (Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.fromno) INNER JOIN credit ON adjustvalue.tono = credit.creditno Where adjustvalue.type = (31) And Transferout.Invno = '" & SqlText(P_BillNo) & "'"
            tempstr3 = "SELECT 'CDT-' + Credit.Creditno As Invno,Credit.Creditdate As Invdate,Credit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Transferout.Gross As Gross FROM (Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.Tono) INNER JOIN credit ON adjustvalue.Fromno = credit.creditno Where adjustvalue.type = (3) And adjustvalue.Totype = 'TransferOut' And Transferout.Invno = '" & SqlText(P_BillNo) & "'"
            tempstr4 = "SELECT 'MRT-' + Moneydetail.Mno As Invno,Moneydetail.mdate As Invdate,Moneydetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Transferout.Gross As Gross FROM (Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.fromno) INNER JOIN Moneydetail ON adjustvalue.tono = Moneydetail.mno Where adjustvalue.type = (32) And Transferout.Invno = '" & SqlText(P_BillNo) & "' And Moneydetail.Cramount > (0)"
            tempstr5 = "SELECT 'MRT-' + Moneydetail.Mno As Invno,Moneydetail.mdate As Invdate,Moneydetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Transferout.Gross As Gross FROM (Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.Tono) INNER JOIN Moneydetail ON adjustvalue.Fromno = Moneydetail.mno Where adjustvalue.type = (15) And adjustvalue.Totype = 'TransferOut' And Transferout.Invno = '" & SqlText(P_BillNo) & "' And Moneydetail.Cramount > (0)"
            tempstr6 = "SELECT 'JRN-' + Journaldetail.Mno As Invno,Journaldetail.mdate As Invdate,Journaldetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Transferout.Gross As Gross FROM (Transferout INNER JOIN adjustvalue ON Transferout.invno = adjustvalue.Tono) INNER JOIN Journaldetail ON adjustvalue.Fromno = Journaldetail.mno Where adjustvalue.type = (20) And adjustvalue.Totype = 'TransferOut' And Transferout.Invno = '" & SqlText(P_BillNo) & "' And Journaldetail.Cramount > (0)"
            Adjfldset = "" & tempstr1 & " UNION " & tempstr3 & " UNION " & tempstr4 & " UNION " & tempstr5 & " UNION " & tempstr6 & ""
        ElseIf P_Type = 3 Then
            tempstr1 = "SELECT 'SALE-' + Sale.Invno As Invno,Sale.Invdate As Invdate,Sale.Gross As BillAmt,adjustvalue.amount As PaidAmt,Credit.Gross As Gross FROM (Credit INNER JOIN adjustvalue ON adjustvalue.tono = credit.creditno) INNER JOIN Sale ON Sale.invno = adjustvalue.fromno Where adjustvalue.type = (1) And Credit.Creditno = '" & SqlText(P_BillNo) & "'"
            tempstr3 = "SELECT 'SALE-' + Sale.Invno As Invno,Sale.Invdate As Invdate,Sale.Gross As BillAmt,adjustvalue.amount As PaidAmt,Credit.Gross As Gross FROM (Credit INNER JOIN adjustvalue ON adjustvalue.Fromno = credit.creditno) INNER JOIN Sale ON Sale.invno = adjustvalue.Tono Where adjustvalue.type = (3) And adjustvalue.Totype = 'Distribution' And Credit.Creditno = '" & SqlText(P_BillNo) & "'"
            tempstr4 = "SELECT 'TOUT-' + Transferout.Invno As Invno,Transferout.Invdate As Invdate,Transferout.Gross As BillAmt,adjustvalue.amount As PaidAmt,Credit.Gross As Gross FROM (Credit INNER JOIN adjustvalue ON adjustvalue.tono = credit.creditno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.fromno Where adjustvalue.type = (31) And Credit.Creditno = '" & SqlText(P_BillNo) & "'"
            tempstr5 = "SELECT 'TOUT-' + Transferout.Invno As Invno,Transferout.Invdate As Invdate,Transferout.Gross As BillAmt,adjustvalue.amount As PaidAmt,Credit.Gross As Gross FROM (Credit INNER JOIN adjustvalue ON adjustvalue.Fromno = credit.creditno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.Tono Where adjustvalue.type = (3) And adjustvalue.Totype = 'TransferOut' And Credit.Creditno = '" & SqlText(P_BillNo) & "'"
            tempstr6 = "SELECT 'JRN-' + Journaldetail.Mno As Invno,Journaldetail.mdate As Invdate,Journaldetail.dramount As BillAmt,adjustvalue.amount As PaidAmt,Credit.Gross As Gross FROM (Credit INNER JOIN adjustvalue ON adjustvalue.tono = credit.creditno) INNER JOIN Journaldetail ON Journaldetail.Mno = adjustvalue.fromno Where adjustvalue.type In (20,21) And adjustvalue.Totype = 'CreditNote' And Credit.Creditno = '" & SqlText(P_BillNo) & "' And Journaldetail.dramount > (0)"
            tempstr7 = "SELECT 'O-DIST-' + Openingbalance.no1 As Invno,Openingbalance.date As Invdate,Openingbalance.dramount As BillAmt,adjustvalue.amount As PaidAmt,Moneydetail.Cramount As Gross FROM (moneydetail INNER JOIN adjustvalue ON adjustvalue.Fromno = moneydetail.mno) INNER JOIN Openingbalance ON Openingbalance.no1 = adjustvalue.Tono Where Openingbalance.dramount > (0) And Openingbalance.Type = 'Distribution' And adjustvalue.type = (3) And adjustvalue.Totype = 'Opening' And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & SqlText(P_BillNo) & "'"
            Adjfldset = "" & tempstr1 & " UNION " & tempstr3 & " UNION " & tempstr4 & " UNION " & tempstr5 & " UNION " & tempstr6 & " UNION " & tempstr7 & " "
        ElseIf P_Type = 4 Then
            tempstr1 = "SELECT 'SALE-' + Sale.Invno As Invno,Sale.Invdate As Invdate,Sale.Gross As BillAmt,adjustvalue.amount As PaidAmt,Moneydetail.Cramount As Gross FROM (moneydetail INNER JOIN adjustvalue ON adjustvalue.tono = moneydetail.mno) INNER JOIN Sale ON Sale.invno = adjustvalue.fromno Where adjustvalue.type = (11) And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr3 = "SELECT 'SALE-' + Sale.Invno As Invno,Sale.Invdate As Invdate,Sale.Gross As BillAmt,adjustvalue.amount As PaidAmt,Moneydetail.Cramount As Gross FROM (moneydetail INNER JOIN adjustvalue ON adjustvalue.fromno = moneydetail.mno) INNER JOIN Sale ON Sale.invno = adjustvalue.Tono Where adjustvalue.type = (15) And adjustvalue.Totype = 'Distribution' And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr4 = "SELECT 'TOUT-' + Transferout.Invno As Invno,Transferout.Invdate As Invdate,Transferout.Gross As BillAmt,adjustvalue.amount As PaidAmt,Moneydetail.Cramount As Gross FROM (moneydetail INNER JOIN adjustvalue ON adjustvalue.tono = moneydetail.mno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.fromno Where adjustvalue.type = (32) And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr5 = "SELECT 'TOUT-' + Transferout.Invno As Invno,Transferout.Invdate As Invdate,Transferout.Gross As BillAmt,adjustvalue.amount As PaidAmt,Moneydetail.Cramount As Gross FROM (moneydetail INNER JOIN adjustvalue ON adjustvalue.fromno = moneydetail.mno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.Tono Where adjustvalue.type = (15) And adjustvalue.Totype = 'TransferOut' And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr6 = "SELECT 'O-DIST-' + Openingbalance.no1 As Invno,Openingbalance.date As Invdate,Openingbalance.dramount As BillAmt,adjustvalue.amount As PaidAmt,Moneydetail.Cramount As Gross FROM (moneydetail INNER JOIN adjustvalue ON adjustvalue.Fromno = moneydetail.mno) INNER JOIN Openingbalance ON Openingbalance.no1 = adjustvalue.Tono Where Openingbalance.dramount > (0) And Openingbalance.Type = 'Distribution' And adjustvalue.type = (15) And adjustvalue.Totype = 'Opening' And Moneydetail.Cramount > (0) And Moneydetail.mno = '" & SqlText(P_BillNo) & "'"
            Adjfldset = "" & tempstr1 & " UNION " & tempstr3 & " UNION " & tempstr4 & " UNION " & tempstr5 & " UNION " & tempstr6 & ""
        ElseIf P_Type = 5 Then
            tempstr1 = "SELECT 'SALE-' + Sale.Invno As Invno,Sale.Invdate As Invdate,Sale.Gross As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.cramount As Gross FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Sale ON Sale.invno = adjustvalue.Tono Where Journaldetail.Cramount > (0) And adjustvalue.type = (20) And adjustvalue.Totype = 'Distribution' And Journaldetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr3 = "SELECT 'TOUT-' + Transferout.Invno As Invno,Transferout.Invdate As Invdate,Transferout.Gross As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.cramount As Gross FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Transferout ON Transferout.invno = adjustvalue.Tono Where Journaldetail.Cramount > (0) And adjustvalue.type = (20) And adjustvalue.Totype = 'TransferOut' And Journaldetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr4 = "SELECT 'CDT-' + Credit.Creditno As Invno,Credit.Creditdate As Invdate,Credit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.cramount As Gross FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Credit ON Credit.Creditno = adjustvalue.Tono Where Journaldetail.Cramount > (0) And ((adjustvalue.type) In (20,21)) And adjustvalue.Totype = 'CreditNote' And Journaldetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr5 = "SELECT 'O-DIST-' + Openingbalance.no1 As Invno,Openingbalance.date As Invdate,Openingbalance.dramount As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.cramount As Gross FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN openingbalance ON openingbalance.no1 = adjustvalue.Tono Where Journaldetail.Cramount > (0) And (((adjustvalue.type) In (20,21)) AND ((adjustvalue.totype) In ('opening','openingCR'))) And Journaldetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr6 = "SELECT 'JRN-' + Journaldetail_1.Mno As Invno,Journaldetail_1.mdate As Invdate,Journaldetail_1.dramount As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.cramount As Gross FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Journaldetail As Journaldetail_1 ON Journaldetail_1.mno = adjustvalue.Tono Where Journaldetail.Cramount > (0) And Journaldetail_1.dramount > (0) And ((adjustvalue.type) In (20,21)) And adjustvalue.Totype = 'Journal' And Journaldetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr7 = "SELECT 'PUR-' + Purchase.Sno As Invno,Purchase.Sdate As Invdate,Purchase.Gross As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.dramount As Gross FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.fromno = Journaldetail.mno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.Tono Where adjustvalue.type = (21) And adjustvalue.Totype = 'Purchase' And Journaldetail.dramount > (0) And Journaldetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr8 = "SELECT 'TIN-' + Transferin.Sno As Invno,Transferin.Sdate As Invdate,Transferin.Gross As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.dramount As Gross FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.fromno = Journaldetail.mno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.Tono Where adjustvalue.type = (21) And adjustvalue.Totype = 'TransferIn' And Journaldetail.dramount > (0) And Journaldetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr9 = "SELECT 'CDT-' + Credit.Creditno As Invno,Credit.Creditdate As Invdate,Credit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.dramount As Gross FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Credit ON Credit.Creditno = adjustvalue.Tono Where Journaldetail.dramount > (0) And ((adjustvalue.type) In (20,21)) And adjustvalue.Totype = 'CreditNote' And Journaldetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstra1 = "SELECT 'O-DIST-' + Openingbalance.no1 As Invno,Openingbalance.date As Invdate,Openingbalance.dramount As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.dramount As Gross FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN openingbalance ON openingbalance.no1 = adjustvalue.Tono Where Journaldetail.dramount > (0) And (((adjustvalue.type) In (20,21)) AND ((adjustvalue.totype) In ('opening','openingCR'))) And Journaldetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstra2 = "SELECT 'JRN-' + Journaldetail_1.Mno As Invno,Journaldetail_1.mdate As Invdate,Journaldetail_1.dramount As BillAmt,adjustvalue.amount As PaidAmt,Journaldetail.dramount As Gross FROM (Journaldetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Journaldetail.mno) INNER JOIN Journaldetail As Journaldetail_1 ON Journaldetail_1.mno = adjustvalue.Tono Where Journaldetail.dramount > (0) And Journaldetail_1.cramount > (0) And ((adjustvalue.type) In (20,21)) And adjustvalue.Totype = 'Journal' And Journaldetail.mno = '" & SqlText(P_BillNo) & "'"
            Adjfldset = "" & tempstr1 & " UNION " & tempstr3 & " UNION " & tempstr4 & " UNION " & tempstr5 & " UNION " & tempstr6 & " UNION " & tempstr7 & " UNION " & tempstr8 & " UNION " & tempstr9 & " UNION " & tempstra1 & " UNION " & tempstra2 & ""
        ElseIf P_Type = 6 Then
            tempstr1 = "SELECT 'DBT-' + Debit.Creditno As Invno,Debit.Creditdate As Invdate,Debit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Purchase.Gross As Gross FROM (Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.fromno) INNER JOIN Debit ON adjustvalue.tono = Debit.creditno Where adjustvalue.type = (6) And Purchase.Sno = '" & SqlText(P_BillNo) & "'"
            tempstr3 = "SELECT 'CDT-' + Debit.Creditno As Invno,Debit.Creditdate As Invdate,Debit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Purchase.Gross As Gross FROM (Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.Tono) INNER JOIN Debit ON adjustvalue.Fromno = Debit.creditno Where adjustvalue.type = (11) And adjustvalue.Totype = 'Purchase' And Purchase.Sno = '" & SqlText(P_BillNo) & "'"
            tempstr4 = "SELECT 'VHR-' + Voucherdetail.Mno As Invno,Voucherdetail.mdate As Invdate,Voucherdetail.dramount As BillAmt,adjustvalue.amount As PaidAmt,Purchase.Gross As Gross FROM (Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.fromno) INNER JOIN Voucherdetail ON adjustvalue.tono = Voucherdetail.mno Where adjustvalue.type = (7) And Purchase.Sno = '" & SqlText(P_BillNo) & "' And Voucherdetail.dramount > (0)"
            tempstr5 = "SELECT 'VHR-' + Voucherdetail.Mno As Invno,Voucherdetail.mdate As Invdate,Voucherdetail.dramount As BillAmt,adjustvalue.amount As PaidAmt,Purchase.Gross As Gross FROM (Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.Tono) INNER JOIN Voucherdetail ON adjustvalue.Fromno = Voucherdetail.mno Where adjustvalue.type = (4) And adjustvalue.Totype = 'Purchase' And Purchase.Sno = '" & SqlText(P_BillNo) & "' And Voucherdetail.dramount > (0)"
            tempstr6 = "SELECT 'JRN-' + Journaldetail.Mno As Invno,Journaldetail.mdate As Invdate,Journaldetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Purchase.Gross As Gross FROM (Purchase INNER JOIN adjustvalue ON Purchase.Sno = adjustvalue.Tono) INNER JOIN Journaldetail ON adjustvalue.Fromno = Journaldetail.mno Where adjustvalue.type = (21) And adjustvalue.Totype = 'Purchase' And Purchase.Sno = '" & SqlText(P_BillNo) & "' And Journaldetail.dramount > (0)"
            Adjfldset = "" & tempstr1 & " UNION " & tempstr3 & " UNION " & tempstr4 & " UNION " & tempstr5 & " UNION " & tempstr6 & ""
        ElseIf P_Type = 7 Then
            tempstr1 = "SELECT 'DBT-' + Debit.Creditno As Invno,Debit.Creditdate As Invdate,Debit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Transferin.Gross As Gross FROM (Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.fromno) INNER JOIN Debit ON adjustvalue.tono = Debit.creditno Where adjustvalue.type = (8) And Transferin.Sno = '" & SqlText(P_BillNo) & "'"
            tempstr3 = "SELECT 'CDT-' + Debit.Creditno As Invno,Debit.Creditdate As Invdate,Debit.Gross As BillAmt,adjustvalue.amount As PaidAmt,Transferin.Gross As Gross FROM (Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.Tono) INNER JOIN Debit ON adjustvalue.Fromno = Debit.creditno Where adjustvalue.type = (11) And adjustvalue.Totype = 'TransferIn' And Transferin.Sno = '" & SqlText(P_BillNo) & "'"
            tempstr4 = "SELECT 'VHR-' + Voucherdetail.Mno As Invno,Voucherdetail.mdate As Invdate,Voucherdetail.dramount As BillAmt,adjustvalue.amount As PaidAmt,Transferin.Gross As Gross FROM (Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.fromno) INNER JOIN Voucherdetail ON adjustvalue.tono = Voucherdetail.mno Where adjustvalue.type = (9) And Transferin.Sno = '" & SqlText(P_BillNo) & "' And Voucherdetail.dramount > (0)"
            tempstr5 = "SELECT 'VHR-' + Voucherdetail.Mno As Invno,Voucherdetail.mdate As Invdate,Voucherdetail.dramount As BillAmt,adjustvalue.amount As PaidAmt,Transferin.Gross As Gross FROM (Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.Tono) INNER JOIN Voucherdetail ON adjustvalue.Fromno = Voucherdetail.mno Where adjustvalue.type = (4) And adjustvalue.Totype = 'TransferIn' And Transferin.Sno = '" & SqlText(P_BillNo) & "' And Voucherdetail.dramount > (0)"
            tempstr6 = "SELECT 'JRN-' + Journaldetail.Mno As Invno,Journaldetail.mdate As Invdate,Journaldetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Transferin.Gross As Gross FROM (Transferin INNER JOIN adjustvalue ON Transferin.Sno = adjustvalue.Tono) INNER JOIN Journaldetail ON adjustvalue.Fromno = Journaldetail.mno Where adjustvalue.type = (21) And adjustvalue.Totype = 'TransferIn' And Transferin.Sno = '" & SqlText(P_BillNo) & "' And Journaldetail.dramount > (0)"
            Adjfldset = "" & tempstr1 & " UNION " & tempstr3 & " UNION " & tempstr4 & " UNION " & tempstr5 & " UNION " & tempstr6 & ""
        ElseIf P_Type = 8 Then
            'purchase
            tempstr1 = "SELECT 'PUR-' + Purchase.Sno As Sno,Purchase.Sdate As Sdate,Purchase.Invno As Invno,Purchase.Invdate As Invdate,Purchase.Gross As BillAmt,adjustvalue.amount As PaidAmt,Debit.Gross As Gross FROM (Debit INNER JOIN adjustvalue ON adjustvalue.tono = Debit.creditno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.fromno Where adjustvalue.type = (6) And Debit.Creditno = '" & SqlText(P_BillNo) & "'"
            tempstr3 = "SELECT 'PUR-' + Purchase.Sno As Sno,Purchase.Sdate As Sdate,Purchase.Invno As Invno,Purchase.Invdate As Invdate,Purchase.Gross As BillAmt,adjustvalue.amount As PaidAmt,Debit.Gross As Gross FROM (Debit INNER JOIN adjustvalue ON adjustvalue.Fromno = Debit.creditno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.Tono Where adjustvalue.type = (11) And adjustvalue.Totype = 'Purchase' And Debit.Creditno = '" & SqlText(P_BillNo) & "'"
            tempstr4 = "SELECT 'TIN-' + Transferin.Sno As Sno,Transferin.Sdate As Sdate,Transferin.Invno As Invno,Transferin.Invdate As Invdate,Transferin.Gross As BillAmt,adjustvalue.amount As PaidAmt,Debit.Gross As Gross FROM (Debit INNER JOIN adjustvalue ON adjustvalue.tono = Debit.creditno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.fromno Where adjustvalue.type = (8) And Debit.Creditno = '" & SqlText(P_BillNo) & "'"
            tempstr5 = "SELECT 'TIN-' + Transferin.Sno As Sno,Transferin.Sdate As Sdate,Transferin.Invno As Invno,Transferin.Invdate As Invdate,Transferin.Gross As BillAmt,adjustvalue.amount As PaidAmt,Debit.Gross As Gross FROM (Debit INNER JOIN adjustvalue ON adjustvalue.Fromno = Debit.creditno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.Tono Where adjustvalue.type = (11) And adjustvalue.Totype = 'TransferIn' And Debit.Creditno = '" & SqlText(P_BillNo) & "'"
            tempstr6 = "SELECT 'JRN-' + Journaldetail.Mno As Sno,Journaldetail.mdate As Sdate,'JRN-' + Journaldetail.Mno As Invno,Journaldetail.mdate As Invdate,Journaldetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Debit.Gross As Gross FROM (Debit INNER JOIN adjustvalue ON adjustvalue.tono = Debit.creditno) INNER JOIN Journaldetail ON Journaldetail.Mno = adjustvalue.fromno Where adjustvalue.type In (20,21) And adjustvalue.Totype = 'DebitNote' And Debit.Creditno = '" & SqlText(P_BillNo) & "' And Journaldetail.cramount > (0)"
            Adjfldset = "" & tempstr1 & " UNION " & tempstr3 & " UNION " & tempstr4 & " UNION " & tempstr5 & " UNION " & tempstr6 & ""
        ElseIf P_Type = 9 Then
            'purchase
            tempstr1 = "SELECT 'PUR-' + Purchase.Sno As Sno,Purchase.Sdate As Sdate,Purchase.Invno As Invno,Purchase.Invdate As Invdate,Purchase.Gross As BillAmt,adjustvalue.amount As PaidAmt,Voucherdetail.dramount As Gross FROM (Voucherdetail INNER JOIN adjustvalue ON adjustvalue.tono = Voucherdetail.mno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.fromno Where adjustvalue.type = (7) And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr3 = "SELECT 'PUR-' + Purchase.Sno As Sno,Purchase.Sdate As Sdate,Purchase.Invno As Invno,Purchase.Invdate As Invdate,Purchase.Gross As BillAmt,adjustvalue.amount As PaidAmt,Voucherdetail.dramount As Gross FROM (Voucherdetail INNER JOIN adjustvalue ON adjustvalue.fromno = Voucherdetail.mno) INNER JOIN Purchase ON Purchase.Sno = adjustvalue.Tono Where adjustvalue.type = (4) And adjustvalue.Totype = 'Purchase' And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr4 = "SELECT 'TIN-' + Transferin.Sno As Sno,Transferin.Sdate As Sdate,Transferin.Invno As Invno,Transferin.Invdate As Invdate,Transferin.Gross As BillAmt,adjustvalue.amount As PaidAmt,Voucherdetail.dramount As Gross FROM (Voucherdetail INNER JOIN adjustvalue ON adjustvalue.tono = Voucherdetail.mno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.fromno Where adjustvalue.type = (9) And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr5 = "SELECT 'TIN-' + Transferin.Sno As Sno,Transferin.Sdate As Sdate,Transferin.Invno As Invno,Transferin.Invdate As Invdate,Transferin.Gross As BillAmt,adjustvalue.amount As PaidAmt,Voucherdetail.dramount As Gross FROM (Voucherdetail INNER JOIN adjustvalue ON adjustvalue.fromno = Voucherdetail.mno) INNER JOIN Transferin ON Transferin.Sno = adjustvalue.Tono Where adjustvalue.type = (4) And adjustvalue.Totype = 'TransferIn' And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr6 = "SELECT 'O-DIST-' + Openingbalance.no1 As Sno,Openingbalance.date As Sdate,'O-DIST-' + Openingbalance.no1 As Invno,Openingbalance.date As Invdate,Openingbalance.dramount As BillAmt,adjustvalue.amount As PaidAmt,Voucherdetail.dramount As Gross FROM (Voucherdetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Voucherdetail.mno) INNER JOIN Openingbalance ON Openingbalance.no1 = adjustvalue.Tono Where Openingbalance.dramount > (0) And Openingbalance.Type = 'Credit' And adjustvalue.type = (4) And adjustvalue.Totype = 'Opening' And Voucherdetail.dramount > (0) And Voucherdetail.mno = '" & SqlText(P_BillNo) & "'"
            tempstr7 = "SELECT 'JRN-' + Journaldetail.Mno As Sno,Journaldetail.mdate As Sdate,'JRN-' + Journaldetail.Mno As Invno,Journaldetail.mdate As Invdate,Journaldetail.cramount As BillAmt,adjustvalue.amount As PaidAmt,Voucherdetail.dramount As Gross FROM (Voucherdetail INNER JOIN adjustvalue ON adjustvalue.Fromno = Voucherdetail.mno) INNER JOIN Journaldetail ON Journaldetail.Mno = adjustvalue.Tono Where adjustvalue.type = (4) And adjustvalue.Totype = 'Journal' And Voucherdetail.mno = '" & SqlText(P_BillNo) & "' And Journaldetail.dramount > (0)"
            Adjfldset = "" & tempstr1 & " UNION " & tempstr3 & " UNION " & tempstr4 & " UNION " & tempstr5 & " UNION " & tempstr6 & " UNION " & tempstr7 & ""
        End If
        rs = New ADODB.Recordset
        If P_Type < 8 Then
            rs.Open("" & Adjfldset & " Order By Invdate,Invno", P_Con, CursorTypeEnum.adOpenStatic)
        Else
            rs.Open("" & Adjfldset & " Order By Sdate,Sno", P_Con, CursorTypeEnum.adOpenStatic)
        End If
        adjstr1 = rs.RecordCount
        ' Types 8 and 9 select Sno and Sdate as extra columns and sort by them; all other types
        ' sort by the adjusted document's Invdate and Invno. A type outside 1 to 9 leaves the
        ' query empty. The open then fails and, because errors are ignored, the output strings
        ' stay exactly as they were passed in.
        Dim tempstr As Object
        Dim tempdate As Object
        Dim tempbill As Object
        Dim temppaid As Object
        Dim TempGross As Object
        Dim TempBillAmt As Object
        Dim tempsno As Object
        Dim tempsdate As Object
        If adjstr1 > 0 Then
            Do While rs.EOF = False
                If rs.Fields("Invno").Value <> "" Then tempstr = rs.Fields("Invno").Value Else tempstr = ""
                If rs.Fields("Invdate").Value <> "" Then
                    ' Dates are stored as day/month/two-digit-year text, not as date values.
                    tempdate = VB6.Format(rs.Fields("Invdate").Value, "dd/mm/yy")
                Else
                    tempdate = ""
                End If
                If rs.Fields("BillAmt").Value <> "" Then
                    tempbill = VB6.Format(rs.Fields("BillAmt").Value, "########0.00")
                Else
                    tempbill = "0.00"
                End If
                If rs.Fields("PaidAmt").Value <> "" Then
                    temppaid = VB6.Format(rs.Fields("PaidAmt").Value, "########0.00")
                Else
                    temppaid = "0.00"
                End If
                ' For receipts (type 4) the gross is each row's own bill amount rather than the
                ' receipt amount. It is still reduced by the running paid total below.
                If P_Type = 4 Then
                    If rs.Fields("billamt").Value <> "" Then
                        TempGross = VB6.Format(rs.Fields("billamt").Value, "########0.00")
                    Else
                        TempGross = "0.00"
                    End If
                Else
                    If rs.Fields("Gross").Value <> "" Then
                        TempGross = VB6.Format(rs.Fields("Gross").Value, "########0.00")
                    Else
                        TempGross = "0.00"
                    End If
                End If
                ' TempBillAmt is a running total of paid amounts over all rows, so each balance is
                ' the gross minus everything paid so far. Example: gross 1000.00 with payments of
                ' 300.00 and then 200.00 gives balances of 700.00 and 500.00.
                TempBillAmt = Val(TempBillAmt) + Val(temppaid)
                adjstr3 = Val(TempGross) - Val(TempBillAmt)
                adjstr3 = VB6.Format(Val(adjstr3), "########0.00")
                ' Each output is a list joined by carriage returns, with one entry per adjusted
                ' document in the same order for all five lists, so the report prints them as
                ' aligned stacked lines. Values are only ever appended, so callers must pass empty
                ' strings to start a fresh list.
                If P_AdjNo = "" Then
                    P_AdjNo = tempstr
                Else
                    P_AdjNo = P_AdjNo & Chr(13) & tempstr
                End If
                If P_AdjDate = "" Then
                    P_AdjDate = tempdate
                Else
                    P_AdjDate = P_AdjDate & Chr(13) & tempdate
                End If
                If P_AdjGross = "" Then
                    P_AdjGross = tempbill
                Else
                    P_AdjGross = P_AdjGross & Chr(13) & tempbill
                End If
                If P_AdjAmt = "" Then
                    P_AdjAmt = temppaid
                Else
                    P_AdjAmt = P_AdjAmt & Chr(13) & temppaid
                End If
                If P_AdjBalance = "" Then
                    P_AdjBalance = adjstr3
                Else
                    P_AdjBalance = P_AdjBalance & Chr(13) & adjstr3
                End If
                ' Only the type 8 and 9 queries contain Sno and Sdate, so these fields are read
                ' for those types alone.
                If P_Type >= 8 Then
                    If rs.Fields("Sno").Value <> "" Then
                        tempsno = rs.Fields("Sno").Value
                    Else
                        tempsno = ""
                    End If
                    If rs.Fields("Sdate").Value <> "" Then
                        tempsdate = VB6.Format(rs.Fields("Sdate").Value, "dd/mm/yy")
                    Else
                        tempsdate = ""
                    End If
                    If P_AdjInvno = "" Then
                        P_AdjInvno = tempsno
                    Else
                        P_AdjInvno = P_AdjInvno & Chr(13) & tempsno
                    End If
                    If P_AdjInvdate = "" Then
                        P_AdjInvdate = tempsdate
                    Else
                        P_AdjInvdate = P_AdjInvdate & Chr(13) & tempsdate
                    End If
                End If
                rs.MoveNext()
            Loop
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a '...' SQL literal. Nothing becomes an
    ''' empty string. Example: A'1 becomes A''1.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        Return Replace(Convert.ToString(value), "'", "''")
    End Function

End Module
