Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports DAO = Microsoft.Office.Interop.Access.Dao
Partial Module Sk_ModGlobalForDAO
	
	''' <summary>
	''' Returns the first number between the previous days' highest and invDate's highest that is
	''' neither in TRANSFEROUT nor reserved in XXX. Otherwise it returns no number, and the caller
	''' then uses the next free number.
	''' </summary>
	Public Function asMissingInvoiceForTOUTOnly(ByRef InvType As String, ByRef BillSeries As String, ByRef invDate As Date) As String
		
		On Error Resume Next

		Dim RsXXX As DAO.Recordset
		Dim strTableName As String
		Dim rsTOUT As DAO.Recordset
		
		Dim myCount As Integer
		
		Dim mmyStr As String

		Dim rsRecordCount As Short
		Dim myMaxNo As Integer
		Dim myMinNo As Integer

		Dim MCount As Integer

		Dim myRStemp As DAO.Recordset
        Dim myRecCount As Object
        Dim strSQL As String


        Dim mNoMissingInvNoAllowFlag As Object


        If mNoMissingInvNoAllowFlag = True Then
            strSQL = "SELECT * FROM PARAMETER2 WHERE UCASE(FIELDNAME1)='NOMISSINGINVONCLIENT'"

            myRStemp = Db.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            rsRecordCount = 0

            rsRecordCount = myRStemp.RecordCount

            If rsRecordCount > 0 Then
                If myRStemp.Fields("FIELDVALUE1").Value > 0 Then
                    asMissingInvoiceForTOUTOnly = ""
                    myRStemp.Close()
                    Exit Function
                End If
            End If
            myRStemp.Close()
        End If


        If Trim(BillSeries) <> "" Then
            ' The two halves give the highest number from days before invDate and the highest on
            ' invDate, so the gap scan runs between them. Union drops a duplicate row when both
            ' maxima are equal.
            strSQL = " Select max(csno)  as csnono,'TOUT' AS ITYPE  From TRANSFEROUT Where invdate< #" & VB6.Format(invDate, "MM/dd/yyyy") & "# And seriesname ='" & Replace(BillSeries, "'", "''") & "' " & "Union " & " Select max(csno) as csnono,'TOUT' AS ITYPE    From TRANSFEROUT Where invdate= #" & VB6.Format(invDate, "MM/dd/yyyy") & "#  And seriesname ='" & Replace(BillSeries, "'", "''") & "'"
        Else
            strSQL = " Select max(csno)  as csnono,'TOUT' AS ITYPE   From TRANSFEROUT Where invdate< #" & VB6.Format(invDate, "MM/dd/yyyy") & "# " & "Union " & " Select max(csno) as csnono,'TOUT' AS ITYPE   From TRANSFEROUT Where invdate= #" & VB6.Format(invDate, "MM/dd/yyyy") & "#"
        End If
	
		rsTOUT = Db.OpenRecordset(strSQL)
		myCount = rsTOUT.RecordCount

		If myCount > 0 Then
			If rsTOUT.Fields("itype").Value <> "" Then
				rsTOUT.MoveFirst()
				myMinNo = CInt(rsTOUT.Fields("csnono").Value)
				If Val(CStr(myMinNo)) = 0 Then
					rsTOUT.Close()
					asMissingInvoiceForTOUTOnly = ""
					Exit Function
				Else
					rsTOUT.MoveLast(0)
					myMaxNo = CInt(rsTOUT.Fields("csnono").Value)
				End If
			Else
				rsTOUT.Close()
				Exit Function
			End If
		Else
			rsTOUT.Close()
			GoTo EarlyExit
		End If

        Dim OldCount As Object
        OldCount = Val(CStr(myMaxNo)) - Val(CStr(myMinNo)) + 1

        Dim oldRecCnt As Object
        oldRecCnt = rsTOUT.RecordCount
        rsTOUT.Close()

        ' At most two rows come back, so this only exits when the span is that small. For example,
        ' 5 and 6 give a span of 2 with two rows, which leaves no number in between to scan.
        If Val(oldRecCnt) = Val(OldCount) Then
            Exit Function
        End If

		While myMinNo <> (myMaxNo + 1)
				
			' A series with no earlier document gives 0 here; starting at 1 keeps a number like
			' "TO0" from being offered.
			If Val(CStr(myMinNo)) = 0 Then
				myMinNo = 1
			End If

            ' Candidate is series plus number, e.g. series "TO" and 7 give "TO7". The lock key is
            ' then "transferoutTO7".
            mmyStr = Trim(UCase(BillSeries & Trim(CStr(myMinNo))))
			
			strTableName = "transferout" & mmyStr
			
			strSQL = "select invno from transferout where invno='" & Replace(mmyStr, "'", "''") & "'"
			
			RsXXX = Db.OpenRecordset(strSQL)
			myRecCount = RsXXX.RecordCount
			RsXXX.Close()
			
			
			' The counter moves on before the lock check, but mmyStr still holds the candidate
			' that is checked and returned.
			myMinNo = myMinNo + 1
			MCount = MCount + 1

			If myRecCount = 0 Then
				' COUNT(*) always yields one row, so TOT = 0 is the test that no workstation has
				' reserved this number.
				strSQL = "Select COUNT(*) AS TOT From XXX Where ucase(Sno) = '" & Replace(strTableName, "'", "''") & "'"

				myRStemp = Db.OpenRecordset(strSQL)
				myRecCount = myRStemp.RecordCount

				If myRecCount > 0 Then
					If myRStemp.Fields("TOT").Value = 0 Then
						myRStemp.Close()
                        asMissingInvoiceForTOUTOnly = mmyStr
                        Exit Function
                    End If
                End If
                myRStemp.Close()
			End If
		End While
		
        EarlyExit: 
        asMissingInvoiceForTOUTOnly = ""
		
	End Function
	
	
	''' <summary>
	''' Reserves a transfer-out number for the series and returns it. It first looks for a gap, then
	''' falls back to the next number. The number is locked in XXX and recorded in tempinvoicetout.
	''' </summary>
	Public Function asInvoiceNoForTout(ByRef BillSeries As String, ByRef P_Db As DAO.Database, ByRef P_Date As String, ByRef OldInvNo As String, Optional ByRef asNoOfRecord As Short = 0, Optional ByRef asWindowID As String = "") As Object
		
		On Error Resume Next

        BillSeries = LTrim(RTrim(BillSeries))

		Dim rsTOUT As DAO.Recordset
		Dim strColumnName As String

		Dim myCount As Integer
		
		Dim rsQuery As String

		Dim RsXXX As DAO.Recordset
		Dim strQuery As String

		Dim SnoQuery As String
		Dim rsSno As DAO.Recordset
		
		Dim myReturnStr As Object

		Dim rsCount As Integer

		Dim mySArr() As String
		Dim dt As Date
		Dim dtMaxCount As Date
		Dim mCount As Short
		Dim DateField As String

		Dim MyCstr As Object
		
		Dim mTempStrSno As String

		Dim asReturnStr As String
		Dim mLoginOperator As Object

        Dim mNumbr As Object
        Dim mgetNumbr As String
        Dim asCheckingNum As Object

        ' The lock row records which computer reserved the number.
        mLoginOperator = ComputerName
        ' Jet's * wildcard makes the invmaxno lookup match any series that starts with BillSeries.
        strQuery = LTrim(RTrim(BillSeries)) & "*"
        asCheckingNum = Len(Trim(BillSeries))
        asCheckingNum = asCheckingNum + 1

        mTempStrSno = "transferout"

        mTempStrSno = mTempStrSno & MyCstr

        strColumnName = "invdate"
        myCount = 0

        ' P_Date must have three "/"-separated parts. With fewer parts this line errors, and On
        ' Error Resume Next goes on with dt unset.
        mySArr = Split(P_Date, "/")
        dt = mySArr(0) & "/" & mySArr(1) & "/" & mySArr(2)

        mCount = asNoOfRecord

        If LTrim(RTrim(strColumnName)) <> "" Then
            If IsDate(P_Date) Then
                If BillSeries <> "" Then
                    SnoQuery = "select maxinvdate from invmaxno where itype='TOUT' AND SERIESN='" & Replace(BillSeries, "'", "''") & "'"
                Else
                    SnoQuery = "select maxinvdate from invmaxno where itype='TOUT'"
                End If
                rsSno = P_Db.OpenRecordset(SnoQuery)

                If rsSno.Fields("maxinvdate").Value <> "" Then
                    dtMaxCount = rsSno.Fields("maxinvdate").Value
                End If
                rsSno.Close()

                If IsDate(dtMaxCount) Then
                    ' The later of the passed date and the last recorded invoice date is used, so
                    ' the gap search never looks at a date before the last one in invmaxno.
                    If dtMaxCount > dt Then
                        dt = dtMaxCount
                    End If
                End If

                Dim TerminalOld As String
                If LTrim(RTrim(MyCstr)) = "" Then
                    TerminalOld = "TOUT"
                    MyCstr = asMissingInvoiceForTOUTOnly(TerminalOld, BillSeries, dt)
                End If
            End If
        End If

        '' If validation is note matched then try to search missing invoice no from invoice tables
        If LTrim(RTrim(MyCstr)) = "" Then
            If BillSeries = "" Then
                SnoQuery = "Select SNO as sv FROM INVMAXNO where itype='TOUT'"
                rsSno = P_Db.OpenRecordset(SnoQuery)
            Else
                SnoQuery = "Select sno as sv From invmaxno Where ITYPE='TOUT' AND seriesn = '" & Replace(BillSeries, "'", "''") & "'"
                rsSno = P_Db.OpenRecordset(SnoQuery)
            End If
            If rsSno.Fields(0).Value <> "" Then
                rsCount = rsSno.Fields(0).Value
            Else
                rsCount = 0
            End If
            ' The next number is the stored last number plus one. With sno 41 and series "TO" the
            ' result is "TO42".
            rsCount = rsCount + 1

            rsSno.Close()
            ' mNumbr = 1 records that invmaxno was already read. After that, retries at R1 step
            ' rsCount forward instead of reading it again.
            mNumbr = 1

            MyCstr = BillSeries & rsCount
        End If

        mTempStrSno = "transferout" & MyCstr

        ' Numbers already held as temporary invoices or already issued are skipped. "TO42" has "TO" removed, leaving
        ' 42, and becomes "TO43".
        While True
            rsQuery = "select csno from tempinvoicetout where invno ='" & Replace(CStr(MyCstr), "'", "''") & "' union select csno from transferout where invno ='" & Replace(CStr(MyCstr), "'", "''") & "'"
            rsTOUT = Db.OpenRecordset(rsQuery)
            myCount = rsTOUT.RecordCount
            rsTOUT.Close()

            If myCount > 0 Then
                mgetNumbr = Val(Replace(MyCstr, BillSeries, "")) + 1
                MyCstr = BillSeries & mgetNumbr
            Else
                Exit While
            End If
        End While

        mTempStrSno = "transferout" & MyCstr

        ' XXX is the lock table, keyed by "transferout" plus the invoice number. A row here
        ' reserves the number for this workstation.
        RsXXX = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(mTempStrSno, "'", "''") & "'")
        myReturnStr = RsXXX.RecordCount

        '' Check Id invoice is already exist then back and search for next invoice
        If myReturnStr = 0 Then
            RsXXX.AddNew()
            RsXXX.Fields("Sno").Value = mTempStrSno
            RsXXX.Fields("No").Value = CStr(MyCstr)

            RsXXX.Fields("Name").Value = "transferout"
            RsXXX.Fields("CL").Value = mLoginOperator

            DateField = ""
            DateField = RsXXX.Fields("Date").Name

            If LTrim(RTrim(DateField)) <> "" Then
                ' The date is stored as dd/MM/yyyy text, not as a date value.
                RsXXX.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                RsXXX.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If

            RsXXX.Fields("loggedinuser").Value = LoginOperator
            RsXXX.Fields("windowid").Value = asWindowID

            'checking if already exist then do another invoice allocation and return to next invoice


            If SK_StrSnoExistDAO(mTempStrSno, "Sno", "XXX", P_Db) = False Then

                ' Error 3022 is the DAO duplicate-key error, raised when another workstation won
                ' the race. The handler then moves on to a later number.
                On Error GoTo DuplicateError
                RsXXX.Update()
EXITINUPDATEEve: 

                asReturnStr = LTrim(RTrim(CStr(MyCstr)))

				' When asNoOfRecord is 0, the caller's earlier temporary invoice OldInvNo is
				' released before the new number is recorded.
				If asNoOfRecord = 0 Then P_Db.Execute("Delete * from tempInvoicetout where itype='TOUT' AND invno='" & Replace(Trim(OldInvNo), "'", "''") & "'")
                asPrepairTempInvoice("TOUT", CStr(MyCstr), BillSeries, P_Date, "ADD")
                RsXXX.Close()
                asInvoiceNoForTout = asReturnStr
                Exit Function
			Else
				RsXXX.CancelUpdate()
				RsXXX.Close()
            End If
        Else
            RsXXX.Close()
        End If

R1:
        'Please Change the window id here while error message is finded

        If Val(mNumbr) = 0 Then

            SnoQuery = "Select sno as sv from invmaxno Where itype='TOUT' AND SERIESN = '" & Replace(BillSeries, "'", "''") & "'"
            rsSno = P_Db.OpenRecordset(SnoQuery)

            If rsSno.Fields(0).Value <> "" Then
                rsCount = rsSno.Fields(0).Value
            Else
                rsCount = 0
            End If

            rsCount = rsCount + 1
            rsSno.Close()

            mNumbr = 1
        Else
            ' mCount only acts as a flag here. The loop runs until a free lock key turns up, with
            ' no upper limit.
            mCount = 5

            rsCount = rsCount + 1
            While mCount <> 0
                MyCstr = BillSeries & rsCount
                mTempStrSno = "transferout"

                mTempStrSno = mTempStrSno & CStr(MyCstr)
                If SK_StrSnoExistDAO(mTempStrSno, "Sno", "XXX", P_Db) = False Then
                    mCount = 0
                Else
                    rsCount = rsCount + 1
                End If
            End While
        End If
        MyCstr = BillSeries & rsCount
        mTempStrSno = "transferout"
        mTempStrSno = mTempStrSno & CStr(MyCstr)

        RsXXX = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(mTempStrSno, "'", "''") & "'")
        myReturnStr = RsXXX.RecordCount

        '' Check Id invoice is already exist then back and search for next invoice
        If myReturnStr = 0 Then
            RsXXX.AddNew()
            RsXXX.Fields("Sno").Value = mTempStrSno
            RsXXX.Fields("No").Value = CStr(MyCstr)

            RsXXX.Fields("Name").Value = "transferout"
            RsXXX.Fields("CL").Value = mLoginOperator

            DateField = ""
            DateField = RsXXX.Fields("Date").Name

            If LTrim(RTrim(DateField)) <> "" Then
                RsXXX.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                RsXXX.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If

			RsXXX.Fields("loggedinuser").Value = LoginOperator
            RsXXX.Fields("windowid").Value = asWindowID

            'checking if already exist then do another invoice allooocation and return to next invoice


            If SK_StrSnoExistDAO(mTempStrSno, "Sno", "XXX", P_Db) = False Then

                On Error GoTo DuplicateError
                RsXXX.Update()
EXITINUPDATEEve1: 

                asReturnStr = LTrim(RTrim(CStr(MyCstr)))

                If asNoOfRecord = 0 Then P_Db.Execute("Delete * from tempInvoicetout where itype='TOUT' AND invno='" & Replace(Trim(OldInvNo), "'", "''") & "'")
                asPrepairTempInvoice("TOUT", BillSeries & rsCount, BillSeries, P_Date, "ADD")
                RsXXX.Close()
                asInvoiceNoForTout = asReturnStr
                Exit Function
            Else
                RsXXX.CancelUpdate()
                RsXXX.Close()
                GoTo R1
            End If

        Else
            RsXXX.Close()
            GoTo R1
        End If


        Exit Function
        ' END OF PROGRAMME
DuplicateError: 

        ' Only duplicate-key failures are retried. Any other error is raised to the caller unless
        ' the number has already been reserved; after that it carries on with the next statement.
        If Err.Number <> "3022" Then
            If asReturnStr = "" Then Err.Raise(Err.Number, Err.Source, Err.Description)
            Resume Next
        End If
        On Error GoTo -1
        RsXXX.CancelUpdate()

        RsXXX.Close()

        If Val(mNumbr) = 0 Then

            SnoQuery = "Select SNO as sv From invmaxno Where itype='TOUT' AND seriesn = '" & Replace(BillSeries, "'", "''") & "'"
            rsSno = P_Db.OpenRecordset(SnoQuery)

            If rsSno.Fields("sv").Value <> "" Then
                rsCount = rsSno.Fields("sv").Value
            Else
                rsCount = 0
            End If

            rsCount = rsCount + 1
            rsSno.Close()

            mNumbr = 1
        Else
            mCount = 5
            While mCount <> 0
                MyCstr = BillSeries & rsCount
                mTempStrSno = "transferout"

                mTempStrSno = mTempStrSno & CStr(MyCstr)
                If SK_StrSnoExistDAO(mTempStrSno, "Sno", "XXX", P_Db) = False Then
                    mCount = 0
                Else
                    rsCount = rsCount + 1
                End If
            End While

        End If
        MyCstr = BillSeries & rsCount
        mTempStrSno = "transferout"
        mTempStrSno = mTempStrSno & CStr(MyCstr)

        RsXXX = P_Db.OpenRecordset("Select * from XXX Where Sno = '" & Replace(mTempStrSno, "'", "''") & "'")
        myReturnStr = RsXXX.RecordCount

        '' Check Id invoice is already exist then back and search for next invoice
        If myReturnStr = 0 Then
            RsXXX.AddNew()
            RsXXX.Fields("Sno").Value = mTempStrSno
            RsXXX.Fields("No").Value = CStr(MyCstr)

            RsXXX.Fields("Name").Value = "transferout"
            RsXXX.Fields("CL").Value = mLoginOperator

            DateField = ""
            DateField = RsXXX.Fields("Date").Name


            If LTrim(RTrim(DateField)) <> "" Then
                RsXXX.Fields("Date").Value = VB6.Format(Today, "dd/MM/yyyy")
                RsXXX.Fields("Time").Value = VB6.Format(TimeOfDay, "hh:mm:ss AM/PM")
            End If

            RsXXX.Fields("loggedinuser").Value = LoginOperator
            RsXXX.Fields("windowid").Value = asWindowID

            'checking if already exist then do another invoice allooocation and return to next invoice

            If SK_StrSnoExistDAO(mTempStrSno, "Sno", "XXX", P_Db) = False Then
                On Error GoTo DuplicateError
                RsXXX.Update()
EXITINUPDATE0005: 

                asReturnStr = LTrim(RTrim(CStr(MyCstr)))

                If asNoOfRecord = 0 Then P_Db.Execute("Delete * from tempInvoicetout where itype='TOUT' AND invno='" & Replace(Trim(OldInvNo), "'", "''") & "'")
                asPrepairTempInvoice("TOUT", BillSeries & rsCount, BillSeries, P_Date, "ADD")

                RsXXX.Close()
                asInvoiceNoForTout = asReturnStr
                Exit Function

            Else
                RsXXX.CancelUpdate()
                RsXXX.Close()
                GoTo R1
            End If
        Else
            RsXXX.Close()
            GoTo R1
        End If

        Select Case Err.Number
            Case 3159
                Resume
        End Select
        Resume Next
    End Function
End Module
