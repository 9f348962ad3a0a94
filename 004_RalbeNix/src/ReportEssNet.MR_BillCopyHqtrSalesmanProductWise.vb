Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class ReportEssNet

    Function MR_BillCopyHqtrSalesmanProductWise(ByVal myform As Object, ByVal constring As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal LoginOperator As String) As Object
        ' With On Error Resume Next, a failing step such as Cn.Open or a grid read does not stop
        ' the function; execution continues at the next statement.
        On Error Resume Next
        Dim objErrorLog As clsPmsErrorLog = New clsPmsErrorLog
        Dim Cn As New ADODB.Connection
        Cn.Open(constring)
        Dim query1 As String
        Dim format1 As String
        Dim format2 As String
        Dim header As String
        Dim query2 As String
        Dim format3 As String
        Dim format4 As String
        Dim header1 As String
        Dim query3 As String
        Dim format5 As String
        Dim format6 As String
        Dim header2 As String
        Dim titleString As String

        query1 = "SELECT pname,pcode from party where accounttype=30 order by pname"
        format1 = "1,1"
        format2 = "3000,1000"
        header = "PARTY,CODE"
        query2 = "SELECT pname,pno1 from product order by pname"
        format3 = "1,1"
        format4 = "3000,1000"
        header1 = "PRODUCT,CODE"
        query3 = "SELECT district.districtname,district.districtno from district order by districtname "
        format5 = "1,1"
        format6 = "3000,1000"
        header2 = "DISTRICT,CODE"
        titleString = "Select Invoice Type Party / Product / District Wise"

        Call Sk_LoadCusparty("|SL|Pending,All", 1, "", "3000", "1", 2, Cn, 0, "", "", query1, 0, header, format2, format1, 1, Cn, query2, 0, header1, format4, format3, 1, Cn, query3, 0, header2, format6, format5, 1, Cn, "", 0, 0, 0, 0, 0, 0, 0, False, titleString, "", "", False)

        ' If the dialog is rejected, or the first grid has only its header row, the function
        ' returns Nothing and pushes nothing onto DispStack.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            Cn.Close()
            Exit Function
        Else
            If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then
                Cn.Close()
                Exit Function
            Else
            End If
        End If
        Dim hqtrflag As Integer
        Dim productbuffer, partybuffer, districtbuffer As String
        Dim vi As Object, vj As Integer

        hqtrflag = 0

        ' hqtrflag is 0 when neither row is ticked, 1 for row 1 and 2 for row 2. Row 2 is tested
        ' second, so it wins when both rows are ticked.
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            hqtrflag = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            hqtrflag = 2
        End If
        vj = 0
        partybuffer = ""
        ' Column 1 holds the tick (1) and column 3 the code. Ticked codes are joined with commas
        ' and no spaces, e.g. "A,B,C".
        For vi = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(vi, 1) = 1 Then

                If partybuffer = "" Then
                    partybuffer = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(vi, 3)
                Else
                    partybuffer = partybuffer & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(vi, 3)
                End If
                vj = vj + 1
            End If
        Next vi
        ' When no party is ticked, every row is taken, so an empty selection means all parties. If
        ' the grid has only its header row, partybuffer stays "".
        If vj = 0 Then
            For vi = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1

                If partybuffer = "" Then
                    partybuffer = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(vi, 3)
                Else
                    partybuffer = partybuffer & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(vi, 3)
                End If
            Next vi
        End If
        vj = 0
        productbuffer = ""
        For vi = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1

            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(vi, 1) = 1 Then

                If productbuffer = "" Then
                    productbuffer = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(vi, 3)
                Else
                    productbuffer = productbuffer & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(vi, 3)
                End If
                vj = vj + 1
            End If
        Next vi
        If vj = 0 Then
            For vi = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1

                If productbuffer = "" Then
                    productbuffer = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(vi, 3)
                Else
                    productbuffer = productbuffer & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(vi, 3)
                End If
            Next vi
        End If

        vj = 0
        districtbuffer = ""
        For vi = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1

            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(vi, 1) = 1 Then

                If districtbuffer = "" Then
                    districtbuffer = SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(vi, 3)
                Else
                    districtbuffer = districtbuffer & "," & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(vi, 3)
                End If
                vj = vj + 1
            End If
        Next vi
        If vj = 0 Then
            For vi = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1

                If districtbuffer = "" Then
                    districtbuffer = SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(vi, 3)
                Else
                    districtbuffer = districtbuffer & "," & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(vi, 3)
                End If
            Next vi
        End If

        ' The form is closed only after all four grids have been read, because the buffers come
        ' from its grids.
        SK_FrmCusparty.Close()

        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Pending Order Product Wise|PMS|" & 5

        ' Slots 1 to 10 hold the same arguments passed to MR_BillCopyHqtrSalesmanPrdWise below, in
        ' the same order.
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = p_Dt1
        DispRecord(DispStack, 4) = p_Dt2
        DispRecord(DispStack, 5) = cdt1
        DispRecord(DispStack, 6) = cdt2

        DispRecord(DispStack, 7) = hqtrflag
        DispRecord(DispStack, 8) = partybuffer
        DispRecord(DispStack, 9) = productbuffer
        DispRecord(DispStack, 10) = districtbuffer

        MR_BillCopyHqtrSalesmanPrdWise(myform, constring, p_Dt1, p_Dt2, cdt1, cdt2, hqtrflag, partybuffer, productbuffer, districtbuffer, LoginOperator)
        ' The shared retval11 is cleared and refilled on every call: key "1" holds the stack depth
        ' and key "2" holds the DispRecord array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        Cn.Close()
        Return retval11
    End Function

End Class
