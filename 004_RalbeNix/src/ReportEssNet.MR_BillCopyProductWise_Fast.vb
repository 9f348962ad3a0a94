Imports ADODB
Imports System.Collections.Specialized
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic

Partial Public Class ReportEssNet

    Public Function MR_BillCopyProductWise_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0) As Object

        Return MR_BillCopyProductWise(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat, True)

    End Function
    ''' <summary>
    ''' Runs the product-wise bill copy report. Because of On Error Resume Next, a failing statement
    ''' is skipped and the steps after it still run. An early exit returns Nothing.
    ''' </summary>
    Public Function MR_BillCopyProductWise(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0, Optional pmsUseFastMode As Boolean = False) As Object

        On Error Resume Next
        Dim I As Object
        Dim J As Object

        Dim oPmsEr As New clsPmsErrorLog

        Dim cn As New ADODB.Connection

        cn.Open(constring)
        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.cols = 0
        myform.lebel3.text = ""
        myform.Text = ""
        Dim rs As ADODB.Recordset
        Dim dt1 As String, dt2 As String
        cdt1 = cddt1
        cdt2 = cddt2

        Dim strsql, reptit, CHKACTIVE, partycond, chklst, chklstprd, Lcond, lcond1, qrystr, PartyName, PartyPan, PartyTin, Partygst, PartyAdd1 As String
        Dim i1, t As Integer
        Dim dot1 As DateTime
        Dim rsCompany As ADODB.Recordset
        Dim rssubt As Recordset
        Dim dt75 As New Date

        If UseReportDateUniv = False Then

            rsCompany = New Recordset
            strsql = "SELECT yearfrom, yearto,prefix From company"
            rsCompany.Open(strsql, cn, CursorTypeEnum.adOpenStatic)
            ' An unset Date equals midnight of its default day. If either bound is unset, the
            ' company's financial year is used instead.
            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM")) Then
                cdt1 = rsCompany.Fields("yearfrom").Value
                cdt1.AddDays(-1)
                cdt2 = rsCompany.Fields("yearto").Value
                cdt1.AddDays(+1)
                dot1 = rsCompany.Fields("yearfrom").Value
                cdt1.AddDays(-1)
            Else
                cdt1 = cddt1
                cdt2 = cddt2
            End If

            rsCompany.Close()
            ' A dialog result of 5 ends the function before anything is recorded or run.
            If Sk_CallDateDialog(constring, 0) = 5 Then
                cn.Close()
                Exit Function
            End If
        Else

            If Not IsDate(cdt1) Or cdt1 = CDate("12:00:00 AM") Or (Not IsDate(cdt2) Or cdt2 = CDate("12:00:00 AM")) Then
                If Sk_CallDateDialog(constring, 0) = 5 Then
                    cn.Close()
                    Exit Function
                End If
            End If

        End If


        ' The SQL date strings use month first, so 31 March 2024 becomes "03/31/2024".
        dt1 = VB.Format(cdt1, "MM/dd/yyyy")
        dt2 = VB.Format(cdt2, "MM/dd/yyyy")

        cddt1 = cdt1
        cddt2 = cdt2

        reptit = "Select Company/Group OR HQtr/Salesman Wise Report"
        Sk_LoadCusparty("|SL|Company / Group Wise, HQtr / SalesMan Wise", 1, "", "3000", "1", 2, cn, 0, "", "", "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, "", "", "", 0, Nothing, "", 0, 0, 0, 0, 0, 0, 0, False, reptit, "", "", False)
        ' A rejected selection form, or a grid holding only its header row, ends the function
        ' without a report.
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If


        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then


            cn.Close()
            Exit Function

        End If

        '------------------------------------ On Company,Group OR HQTR,Salesman Wise Selection--------------

        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            retval11 = MR_BillCopyHqtrSalesmanProductWise(myform, constring, dt1, dt2, LoginOperator)
            cn.Close()
            Return retval11
        End If


        '------------------------Product Selection----------------------------------
        Dim Concond, stmconcond, Stkconcond As String
        Dim Prodcond, Grdpcond As String


        ' These strings set up the party (accounttype 1), product and group checklists. They are
        ' passed in that order, so each list's names do not match its role, e.g. PartyName holds
        ' the group captions.
        chklst = "SELECT pname,pcode from party where accounttype=1 order by pname"
        Lcond = "1,1"
        lcond1 = "3000,1000"
        qrystr = "PARTY,CODE"
        chklstprd = "SELECT pname,pno1 from product order by pname"
        stmconcond = "1,1"
        Stkconcond = "3000,1000"
        Concond = "PRODUCT,CODE"
        Grdpcond = "SELECT groupname,gno from [group] order by groupname"
        Prodcond = "1,1"
        partycond = "3000,1000"
        PartyName = "GROUP,CODE"

        reptit = "Select Invoice Type / Party / Product / Group Wise Report"
        Sk_LoadCusparty("|SL|Pending,All", 1, "", "3000", "1", 2, cn, 0, "", "", chklst, 0, qrystr, lcond1, Lcond, 1, cn, chklstprd, 0, Concond, Stkconcond, stmconcond, 1, cn, Grdpcond, 0, PartyName, partycond, Prodcond, 1, cn, "", 0, 0, 0, 0, 0, 0, 0, False, reptit, "", "", False)
        If SK_FrmCusparty.cbCheckReject.Checked = True Then
            cn.Close()
            Exit Function
        End If

        If SK_FrmCusparty.MSHFlexGrid1.Rows = 1 Then

            cn.Close()
            Exit Function
        End If


        ' 0 means no choice, 1 means Pending and 2 means All. If both are checked, All wins
        ' because it is tested last.
        t = 0
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(1, 1) = 1 Then
            t = 1
        End If
        If SK_FrmCusparty.MSHFlexGrid1.get_TextMatrix(2, 1) = 1 Then
            t = 2
        End If


        Dim totpvar As Integer
        Dim stm, grp, prd As String
        totpvar = 0
        grp = ""

        ' The checked codes are joined with commas, e.g. "4,17". When nothing is checked, every
        ' row is used, so an empty selection means no filter.
        For I = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 1) = 1 Then
                If grp = "" Then
                    grp = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                Else
                    grp = grp & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                End If
                totpvar = totpvar + 1

            End If
        Next
        If totpvar = 0 Then
            For I = 1 To SK_FrmCusparty.MSHFlexGrid2.Rows - 1
                If grp = "" Then
                    grp = SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                Else
                    grp = grp & "," & SK_FrmCusparty.MSHFlexGrid2.get_TextMatrix(I, 3)
                End If

            Next
        End If

        totpvar = 0
        stm = ""
        For J = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(J, 1) = 1 Then
                If stm = "" Then
                    stm = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(J, 3)
                Else
                    stm = stm & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(J, 3)
                End If
                totpvar = totpvar + 1
            End If

        Next
        If totpvar = 0 Then
            For J = 1 To SK_FrmCusparty.MSHFlexGrid3.Rows - 1
                If stm = "" Then
                    stm = SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(J, 3)
                Else
                    stm = stm & "," & SK_FrmCusparty.MSHFlexGrid3.get_TextMatrix(J, 3)
                End If

            Next
        End If

        totpvar = 0
        prd = ""
        ' Product codes come from column 2 and are quoted for an SQL IN list, e.g. 'P1','P7'.
        For J = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
            If SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(J, 1) = 1 Then
                If prd = "" Then
                    prd = "'" & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(J, 2) & "'"
                Else
                    prd = prd & ",'" & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(J, 2) & "'"
                End If
                totpvar = totpvar + 1
            End If

        Next
        If totpvar = 0 Then
            For J = 1 To SK_FrmCusparty.MSHFlexGrid4.Rows - 1
                If prd = "" Then
                    prd = "'" & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(J, 2) & "'"
                Else
                    prd = prd & ",'" & SK_FrmCusparty.MSHFlexGrid4.get_TextMatrix(J, 2) & "'"
                End If

            Next
        End If

        ' The selection form is closed only after all of its grids have been read.
        SK_FrmCusparty.Close()

        ' This pushes a stack entry. DispRecord must have a row for DispStack + 1 and columns 0 to
        ' 10. Because DispStack is ByVal, the new depth reaches the caller only through the
        ' result.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Pending Order Product Wise|PMS|" & CStr(5)
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = dt1
        DispRecord(DispStack, 4) = dt2
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)
        DispRecord(DispStack, 7) = CStr(t)
        DispRecord(DispStack, 8) = grp
        DispRecord(DispStack, 9) = stm
        DispRecord(DispStack, 10) = prd

        MR_BillCopyPrdWise(myform, constring, dt1, dt2, cdt1, cdt2, t, grp, stm, prd, LoginOperator, pmsUseFastMode)

        ' Key "1" returns the new stack depth and key "2" returns the record array.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)

        cn.Close()
        Return retval11

    End Function

End Class
