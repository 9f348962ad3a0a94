Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.Compatibility


Partial Public Class ReportEssNet
    
    ''' <summary>
    ''' Builds the HSN bill-copy report for a chosen period and invoice type, then pushes its
    ''' parameters onto the display stack so it can be shown again. Returns retval11, holding the
    ''' new stack depth under "1" and the record array under "2".
    ''' </summary>
    Function RG_HSNBillCopyDateWise_Main(ByVal myform As Object, ByVal constring As Object, ByVal UseReportDateUniv As Object, ByVal cddt1 As Object, ByVal cddt2 As Object, ByVal DispStack As Object, ByVal DispRecord As Object, ByVal LoginOperator As Object)
        On Error Resume Next
        Dim Icase As Integer
        Dim TX9 As String
        Dim db As ADODB.Connection
        Dim rs As ADODB.Recordset
        Dim fromdate As String
        Dim todate As String
        Dim itemno, p, cy As Integer
        Dim transtype As Integer

        Dim clsErrLogRef As New clsPmsErrorLog
        db = New ADODB.Connection
        db.Open(constring)

        ' The grid and captions are cleared before any dialog, so a cancelled run leaves the form
        ' empty.
        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.Label3.Text = ""
        myform.Text = ""

        cdt1 = cddt1
        cdt2 = cddt2

        ' When False, the date dialog always opens. When True, it opens only if either date is
        ' missing.
        If UseReportDateUniv = False Then
            Dim rs1 As New ADODB.Recordset
            Dim financialyear As String
            Dim DteRS As String
            Dim finyrdtfrom As String
            Dim finyrdtto As String
            Dim sSQL As String

            sSQL = "SELECT yearfrom, yearto,prefix From company"
            rs1.Open(sSQL, db, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            ' A date that is not a date, or that equals "12:00:00 AM", is treated as unset and
            ' falls back to the company's yearfrom and yearto.
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs1.Fields("yearto").Value
                cdt1.AddDays(1)
                financialyear = rs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rs1.Close()

            Icase = Sk_CallDateDialog(constring, 0)

            ' A dialog result of 5 ends the function with no report and no new display record.
            If Icase = 5 Then
                db.Close()
                Exit Function
            End If

        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                Icase = Sk_CallDateDialog(constring, 0)
                If Icase = 5 Then
                    db.Close()
                    Exit Function
                End If
            End If
        End If

        fromdate = Format(cdt1, "MM/dd/yyyy")
        todate = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        TX9 = "|SL|SALE, TRANSFEROUT"

        Sk_LoadCusparty(TX9, 1, "SELECT TYPE", "4000", "1", 1, db, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Invoice Type Selection", "", "", False)

        ' A checked reject box means the selection was abandoned.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            SK_FrmCusparty.Close()
            db.Close()
            Exit Function
        End If

        ' A single row is only the header, so there is nothing to choose.
        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then SK_FrmCusparty.Close() : db.Close() : Exit Function

        ' Both rows ticked gives 3, only row 1 gives 1, and only row 2 gives 2. If neither is
        ' ticked, transtype stays 0.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            transtype = 3
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            transtype = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            transtype = 2
        End If

        ' The grid must be read before the form is closed.
        SK_FrmCusparty.Close()
        ' The report call receives only the connection string, not this connection.
        db.Close()

        ' DispStack and DispRecord are passed ByVal, so the caller sees the new depth and record
        ' only through retval11.
        DispStack = DispStack + 1
        ' Slot 0 holds the title, then "|PMS|5". Slots 1 to 7 hold everything needed to rebuild
        ' the report.
        DispRecord(DispStack, 0) = "HSN BILL COPY" & "|PMS|" & CStr(5)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = fromdate
        DispRecord(DispStack, 4) = todate
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(transtype)

        Call RG_HSNBillCopyDateWise(myform, CStr(constring), fromdate, todate, cdt1, cdt2, transtype, LoginOperator)

        ' retval11 must already exist. It is shared, so each call overwrites the previous result.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        Return retval11
    End Function

    ''' <summary>
    ''' Purchase counterpart of the HSN bill copy. It uses purchase and transfer-in types and adds
    ''' two year fields.
    ''' </summary>
    Function RG_PurchaseHSNSummary_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Boolean, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String)
        On Error Resume Next
        Dim Icase As Integer
        Dim TX9 As String
        Dim db As ADODB.Connection
        Dim rs As ADODB.Recordset
        Dim fromdate As String
        Dim todate As String
        Dim itemno, p, cy As Integer
        Dim transtype As Integer

        Dim clsErrLogRef As New clsPmsErrorLog
        db = New ADODB.Connection
        db.Open(constring)

        myform.mshflexgrid1.Rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""

        cdt1 = cddt1
        cdt2 = cddt2

        If UseReportDateUniv = False Then
            Dim rs1 As New ADODB.Recordset
            Dim financialyear As Date
            Dim DteRS As String
            Dim finyrdtfrom As String
            Dim finyrdtto As String
            Dim sSQL As String

            sSQL = "SELECT yearfrom, yearto,prefix From company"
            rs1 = Nothing
            rs1 = New ADODB.Recordset
            rs1.Open(sSQL, db, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockUnspecified)

            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                cdt1 = rs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rs1.Fields("yearto").Value
                cdt1.AddDays(1)
                financialyear = rs1.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rs1.Close()

            Icase = Sk_CallDateDialog(constring, 0)

            If Icase = 5 Then
                db.Close()
                Exit Function
            End If

        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                Icase = Sk_CallDateDialog(constring, 0)
                If Icase = 5 Then
                    db.Close()
                    Exit Function
                End If
            End If
        End If


        fromdate = Format(cdt1, "MM/dd/yyyy")
        todate = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2

        TX9 = "|SL|PURCHASE,TRANSFERIN"

        Sk_LoadCusparty(TX9, 1, "SELECT TYPE", "4000", "1", 1, db, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, "Select Invoice Type Report", "", "", False)

        Dim YFROM As Integer
        Dim YTo As Integer
        Dim FYFROM As Integer
        Dim FYtO As Integer
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            db.Close()
            Exit Function
        End If


        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then db.Close() : Exit Function

        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 And SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            transtype = 3
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            transtype = 1
        ElseIf SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            transtype = 2
        End If

        ' YFROM and YTo are always 0 here. They still fill slots 8 and 9 and are passed to the
        ' report.
        YFROM = 0
        YTo = 0

        SK_FrmCusparty.Close()
        db.Close()


        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Purchase HSN Summary Report" & "|PMS|" & CStr(5)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = fromdate
        DispRecord(DispStack, 4) = todate
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(transtype)
        DispRecord(DispStack, 8) = CStr(YFROM)
        DispRecord(DispStack, 9) = CStr(YTo)

        Call RG_PurchaseHSNSummary(myform, constring, fromdate, todate, cdt1, cdt2, transtype, CStr(YFROM), CStr(YTo), LoginOperator)

        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        Return retval11
    End Function
End Class
