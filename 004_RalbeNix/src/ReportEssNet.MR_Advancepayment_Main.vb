Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class ReportEssNet

    Public Function MR_Advancepayment_Main(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord As Object(,), ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional ByVal arptname As Integer = 0) As Object
        On Error Resume Next

        Dim k As clsPmsErrorLog
        k = New clsPmsErrorLog
        Dim ts As Date
        Dim st As String
        Dim conn As New ADODB.Connection

        conn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)
        myform.label3.text = ""
        myform.text = ""
        Dim rsrep As New ADODB.Recordset()
        Dim strsql As String

        Dim fdt1 As String
        Dim tdt1 As String
        Dim Dt1 As Date
        Dim Dt2 As Date
        cdt1 = cddt1
        cdt2 = cddt2
        Dim fdt As String
        Dim tdt As String
        Dim Billstatus As Integer
        Dim salesstatus As Integer
        Dim detailstatus As Integer
        Dim reptput As Integer
        Dim Hotelheader As String
        Dim prient As Short
        Dim i As Integer


        If UseReportDateUniv = False Then
            'Calling datemodule
            strsql = "SELECT yearfrom, yearto,prefix From company"
            rsrep.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenStatic)
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then


                cdt1 = rsrep.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsrep.Fields("yearto").Value
                cdt1.AddDays(1)


                Dt1 = rsrep.Fields("yearfrom").Value
                cdt1.AddDays(-1)

            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rsrep.Close()

            If Sk_CallDateDialog(constring, 0) = 5 Then Exit Function
        Else
            If Not IsDate(cdt1) Or cdt1 = "12:00:00 AM" Or Not IsDate(cdt2) Or cdt2 = "12:00:00 AM" Then
                If Sk_CallDateDialog(constring, 0) = 5 Then Exit Function
            End If
        End If

        fdt1 = Format(cdt1, "MM/dd/yyyy")
        tdt1 = Format(cdt2, "MM/dd/yyyy")
        cddt1 = cdt1
        cddt2 = cdt2
        Dim i1 As Integer
        Dim workstr As String
        Dim workstr1 As String
        Dim wherecls As String
        Dim cnt As Integer
        Dim tmpstr As String
        Dim tbflag As Integer
        Dim chkall As Boolean

        If arptname = 0 Then

                Dim vhead As String
                Dim catagory As String
                Dim vtype As String
                Dim tophead As String
                Dim retstr As String

                vhead = "Adjusted,Un Adjusted,|SL|ALL "
                catagory = "SELECT TYPE"
                vtype = "1"
                tophead = "3500"
                retstr = "Select Invoice Type Report"
                Sk_LoadCusparty(vhead, 1, catagory, tophead, vtype, 2, conn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, retstr, "", "", False)

            If SK_FrmCusparty.cbCheckReject.Checked = True Then
                Exit Function
            End If
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                Exit Function
            End If
            If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
                reptput = 1

            Else
                If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then

                    reptput = 2
                Else
                    reptput = 0
                End If

            End If
        Else
            reptput = arptname
        End If

        workstr = ""
        tbflag = 0

        SK_FrmCusparty.Close()
        conn.Close()

        'Updating DispRecord table.Menu + Report serial no + Source + operator
        DispStack += 1
        DispRecord(DispStack, 0) = "Advance Payment Receipt Report" & "|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = fdt1
        DispRecord(DispStack, 4) = tdt1
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(Billstatus)
        DispRecord(DispStack, 8) = CStr(detailstatus)
        DispRecord(DispStack, 9) = CStr(salesstatus)
        DispRecord(DispStack, 10) = CStr(reptput)
        DispRecord(DispStack, 11) = workstr
        Call MR_AdvancepaymentReceipt(myform, constring, fdt1, tdt1, cdt1, cdt2, Billstatus, detailstatus, salesstatus, reptput, workstr, LoginOperator, RptMenuPath, RptLegend, letterformat)

        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Return retval11



    End Function


End Class
