Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility
Imports Microsoft
Imports System.Collections.Generic
Imports System.IO

Partial Public Class ReportEssNet


    ''' <summary>
    ''' Each name is placed at lcolPos, and lcolPos advances only when the move reports success. A
    ''' header that is absent leaves no gap, and the next found column takes its slot. The call
    ''' order is the left-to-right order of the finished grid.
    ''' </summary>
    Private Sub ApplySaleReportBillAllColumnLayout(ByVal myform As Object, ByVal stype As Integer)
        Dim lcolPos As Integer = 0

        If MoveSaleReportGridColumnToAny(myform, lcolPos, "INV NO") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "INV DATE") Then
            lcolPos += 1
        End If

        ' stype 1 places the same leading party columns as the other branch. It differs in the
        ' trailing block, which adds contact, installation and transport details.
        If stype = 1 Then
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "ACT AMT") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "PARTY") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "ADDRESS") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "ADDRESS2") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "SeriesName") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "CITY") Then
                lcolPos += 1
            End If
        Else
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "ACT AMT") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "PARTY") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "ADDRESS") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "ADDRESS2") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "SeriesName") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "CITY") Then
                lcolPos += 1
            End If
        End If

        If MoveSaleReportGridColumnToAny(myform, lcolPos, "AMT") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "DISC") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "TAX") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "CASH DISC") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "FREIGHT/ADJ") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "ROUNDED OFF") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "GROSS") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "CASH BILL") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "CREDIT BILL") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "CARD BILL") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "PAID BY MR") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "REMARKS") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "SALES EXE") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "ADJ IN CDT") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "CDT AMT") Then
            lcolPos += 1
        End If
        If MoveSaleReportGridColumnToAny(myform, lcolPos, "NET AMT") Then
            lcolPos += 1
        End If

        If stype = 1 Then
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "TYPE") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "ADRESS2") Then
                lcolPos += 1
            End If
            ' Either header spelling is accepted, and whichever is found takes this one slot.
            If MoveSaleReportGridColumnToAny(myform, lcolPos, New String() {"HEAD QTR", "HQtr"}) Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "MOBILE NO1") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "MOBILE NO2") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "MOBILE NO3") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "CONTACT PERSON") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "INST DATE") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "PRODUCT INST") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "TRANSPORTATION") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, New String() {"NATURE OF", "NATURE OF PRODUCT"}) Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "PROPWRITER") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "SALE ADDRESS1") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "SALE ADDRESS2") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "PHONE") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "INV TIME") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "MOBILE") Then
                lcolPos += 1
            End If
        Else
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "TYPE") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "INV TIME") Then
                lcolPos += 1
            End If
            If MoveSaleReportGridColumnToAny(myform, lcolPos, "MOBILE") Then
                lcolPos += 1
            End If
        End If

        ' Removal runs after all moves. Placed columns occupy the positions before lcolPos, and
        ' these internal columns were never moved, so deleting them shifts only the columns after
        ' the placed block.
        RemoveSaleReportGridColumn(myform, "INVNO")
        RemoveSaleReportGridColumn(myform, "INVDATE")
        RemoveSaleReportGridColumn(myform, "No1")
        RemoveSaleReportGridColumn(myform, "type1")
        RemoveSaleReportGridColumn(myform, "H_Name")
        RemoveSaleReportGridColumn(myform, "Ward")
    End Sub
    ''' <summary>
    ''' The cache key is the trimmed tax name, and the dictionary compares keys with case
    ''' sensitivity. Names that differ only in case are queried and stored separately.
    ''' </summary>
    Private Function GetSaleReportTaxPlanRecordset(ByVal taxPlanCache As Dictionary(Of String, Recordset), ByVal con As Connection, ByVal taxName As String) As Recordset
        Dim taxKey As String
        Dim taxTempRs As Recordset
        Dim sTaxPlan As String
        Dim taxPlanStream As ADODB.Stream

        taxKey = Trim(taxName)
        If taxPlanCache.ContainsKey(taxKey) = False Then
            ' Doubling the single quotes keeps a tax name containing an apostrophe inside the SQL
            ' string literal.
            sTaxPlan = "select distinct taxplan.*, taxplanstructure.GSTTYPE from (taxplanstructure  LEFT JOIN taxplan ON  taxplanstructure.AccountNo=taxplan.account) where taxname ='" & Replace(taxKey, "'", "''") & "' order by percent,orderby"
            taxTempRs = New Recordset
            taxTempRs.Open(sTaxPlan, con, CursorTypeEnum.adOpenStatic)

            ' Saving to a stream and reopening from it gives a recordset with no active
            ' connection. The cached copy can outlive this query's connection.
            taxPlanStream = New ADODB.Stream
            taxTempRs.Save(taxPlanStream)
            taxTempRs.Close()
            taxPlanStream.Position = 0
            Dim taxNewREcordset As Recordset = New Recordset
            taxNewREcordset.Open(taxPlanStream)
            taxPlanStream.Close()
            taxPlanCache.Add(taxKey, taxNewREcordset)
        End If
        ' Callers each get a Clone with its own cursor over the shared cached rows, so moving
        ' through one does not disturb the others or the cached original.
        Return taxPlanCache(taxKey).Clone
    End Function
    Private Function SaleReportBillAll_IsFullFinancialYear(ByVal Con As Connection, ByVal fromDate As Date, ByVal toDate As Date) As Boolean
        ' Any failure, such as no company row or a null year field, leaves the result False rather
        ' than raising.
        On Error Resume Next
        SaleReportBillAll_IsFullFinancialYear = False
        Dim RecPType As New ADODB.Recordset
        RecPType.Open("SELECT yearfrom, yearto From company", Con, CursorTypeEnum.adOpenStatic)
        ' Only the first company row is compared. DateValue drops time parts, so a time on either
        ' bound does not break the match.
        If RecPType.RecordCount > 0 Then
            Dim yearFrom As Date = RecPType.Fields("yearfrom").Value
            Dim yearTo As Date = RecPType.Fields("yearto").Value
            If DateValue(fromDate) = DateValue(yearFrom) And DateValue(toDate) = DateValue(yearTo) Then
                SaleReportBillAll_IsFullFinancialYear = True
            End If
        End If
        RecPType.Close()
    End Function
    ''' <summary>
    ''' When skipDateFilter is set, "1=1" lets the caller append this condition with AND
    ''' unconditionally. Otherwise the text is fieldExpression between # p_Dt1# and # p_Dt2#. Both
    ''' date strings are inserted unchanged, so the caller must pass them already formatted for the
    ''' query.
    ''' </summary>
    Private Function SaleReportBillAll_GetDateCondition(ByVal fieldExpression As String, ByVal p_Dt1 As String, ByVal p_Dt2 As String, ByVal skipDateFilter As Boolean) As String
        If skipDateFilter Then
            SaleReportBillAll_GetDateCondition = "1=1"
        Else
            SaleReportBillAll_GetDateCondition = fieldExpression & " between # " & p_Dt1 & "# and # " & p_Dt2 & "#"
        End If
    End Function


    Public Function SaleReportBillAll_Main_Fast(ByVal myform As Object, ByVal constring As String, ByVal UseReportDateUniv As Object, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal DispStack As Object, ByVal DispRecord(,) As Object, ByVal LoginOperator As String, Optional ByVal RptMenuPath As String = "", Optional ByVal RptLegend As String = "", Optional ByVal letterformat As Integer = 0)
        On Error Resume Next

        ' Redrawing is off while the report fills and back on once it ends. With On Error Resume
        ' Next, an error inside the main report call still falls through to the next line, so the
        ' grid is never left frozen.
        myform.MSHFlexGrid1.Redraw = False
        SaleReportBillAll_Main_Fast = SaleReportBillAll_Main(myform, constring, UseReportDateUniv, cddt1, cddt2, DispStack, DispRecord, LoginOperator, RptMenuPath, RptLegend, letterformat)
        myform.MSHFlexGrid1.Redraw = True

    End Function


End Class
