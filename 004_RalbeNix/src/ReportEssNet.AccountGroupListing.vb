Option Strict Off
Option Explicit On

Imports AxMSHierarchicalFlexGridLib
Imports EssCommonLib
Imports MSHierarchicalFlexGridLib
Imports VB = Microsoft.VisualBasic
Imports Pms.ConsolidatedPowerhouse.Clases
Imports ERS.Ess
Imports Ers.Ess.Core.DTOs

Imports System.Data.SqlClient


Partial Public Class ReportEssNet


#Region "Reporting | Balance Sheet  | Profit and Loss Report "

    Function AccountGroupListing(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "") As Object
        ' Any runtime error, such as a failed connection or an out-of-range stack slot, is skipped
        ' and execution continues, so a value is still returned.
        On Error Resume Next

        Dim errlog As New clsPmsErrorLog()

        Dim ADOcon5 As ADODB.Connection : ADOcon5 = New ADODB.Connection()
        ADOcon5.Open(constring)


        myform.mshflexgrid1.rows = 0
        myform.mshflexgrid1.set_cols(0)


        myform.Label3.Text = ""
        myform.Text = ""
        ' The stack is advanced before writing, so this report's parameters occupy the new top
        ' slot.
        DispStack = DispStack + 1
        DispRecord(DispStack, 0) = "Listing Account Group|PMS|" & 5
        DispRecord(DispStack, 1) = myform
        DispRecord(DispStack, 2) = constring
        DispRecord(DispStack, 3) = CStr(cddt1)
        DispRecord(DispStack, 4) = CStr(cddt2)
        DispRecord(DispStack, 5) = CStr(cdt1)
        DispRecord(DispStack, 6) = CStr(cdt2)

        Call AccountGroupListingSub(myform, constring, cddt1, cddt2, cdt1, cdt2, LoginOperator, "", "", 0)

        ' Cleared first because ListDictionary.Add throws on a duplicate key.
        retval11.Clear()
        retval11.Add("1", DispStack)
        retval11.Add("2", DispRecord)
        ADOcon5.Close()

        AccountGroupListing = retval11


    End Function


#End Region

End Class
