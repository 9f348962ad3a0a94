Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class ReportEssNet
	
    ''' <summary>
    ''' Fills myform.MSHFlexGrid1 with one row per product and, for each label in P_GMonth, a
    ''' quantity column and an amount column, followed by two total columns. P_RTYPE picks the
    ''' transaction table pair (1 to 13). P_Qtype picks which of billed (Q), free (F) and
    ''' replacement (R) quantities are added together. P_GQty and P_GAmt are indexed like P_GMonth
    ''' and are only ever added to here. They must start at zero and have at least the same bounds,
    ''' or the total row will be wrong. P_I and P_TMonth are overwritten, so whatever the caller
    ''' passes in for them is ignored.
    ''' </summary>
    Sub SK_MonthlyReport(ByVal myform As Object, ByVal constring As String, ByVal cddt1 As Date, ByVal cddt2 As Date, ByVal P_TMonth As String, ByVal P_RTYPE As Integer, ByRef P_GMonth As Object, ByRef P_GQty As Object, ByRef P_GAmt As Object, ByVal P_I As Integer, ByVal P_S1 As String, ByVal P_Qtype As String, ByVal P_Sl As String, ByVal LoginOperator As String)
        ' Most failing statements are skipped and execution carries on with the next one; a failed
        ' connection open or query (a bad connection string, an unknown P_RTYPE's empty SQL, a
        ' missing field) closes what is open and is passed to the caller instead of logging a
        ' partial grid.
        On Error Resume Next
        Dim Rsfmonthsort2 As String
        Dim operatorname As String
        Dim i As Integer
        Dim RecCount As Integer
        Dim cperiod As String
        Dim cmessage As String
        Dim msstep As String
        Dim c As Integer
        Dim procid As Long
        Dim recid As Long
        Dim Explength As Integer
        Dim Counter1 As Integer
        Dim Counter2 As Integer
        Dim myamt As Double
        Dim myfree As Double
        Dim myrepl As Double
        Dim myqty As Double
        Dim dTot As Double
        Dim free As Double
        Dim mqty As Double
        Dim mrepl As Double
        Dim tot As Double

        Dim error_Renamed As New clsPmsErrorLog
        Dim CN1 As ADODB.Connection
        CN1 = New ADODB.Connection
        CN1.Open(constring)
        If Err.Number <> 0 Then
            Dim openErr As Exception = Err.GetException()
            On Error GoTo 0
            Throw openErr
        End If
        Dim RsProd As New ADODB.Recordset
        Dim rstrec As New ADODB.Recordset

        ' Rebuilds the font from its own name and size with only the Bold style.
        myform.Label3.Font = New Font(myform.Label3.Font.name.ToString, CSng(myform.Label3.Font.size), FontStyle.Bold)
        myform.Text = "|| Monthly Sale/Purchase Report [CRITICAL] ||"
        myform.Label3.Text = "Monthly Sale/Purchase Report (" & P_Qtype & ")"
        With myform
            .Show()

            ' Layout: column 0 is the product name. Month k, counted from 0, uses column 1+2k for
            ' quantity and 2+2k for amount. The two total columns follow. Example: three months
            ' use columns 1 to 6, and the totals sit in 7 and 8. Alignment 7 is right-centre and 1
            ' is left-centre.
            .MSHFlexGrid1.rows = 1
            .MSHFlexGrid1.set_cols(1)
            .MSHFlexGrid1.set_TextMatrix(0, 0, "PRODUCT NAME")
            .MSHFlexGrid1.set_ColWidth(0, 3000)
            .MSHFlexGrid1.set_ColAlignment(0, 1)
            .MSHFlexGrid1.set_ColAlignmentfixed(0, 1)
            c = 0
            ' The column count is read on each pass so that every new pair starts directly after
            ' the previous one.
            For P_I = LBound(P_GMonth) To UBound(P_GMonth)
                c = .MSHFlexGrid1.get_cols
                .MSHFlexGrid1.set_cols(c + 2)
                .MSHFlexGrid1.set_ColWidth(c, 1600)
                .MSHFlexGrid1.set_ColAlignment(c, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(c, 7)
                .MSHFlexGrid1.set_TextMatrix(0, c, P_GMonth(P_I) & " (" & P_Qtype & ")")
                .MSHFlexGrid1.set_ColWidth(c + 1, 1600)
                .MSHFlexGrid1.set_ColAlignment(c + 1, 7)
                .MSHFlexGrid1.set_ColAlignmentFixed(c + 1, 7)
                .MSHFlexGrid1.set_TextMatrix(0, c + 1, "AMT")
            Next
            c = .MSHFlexGrid1.get_cols
            .MSHFlexGrid1.set_cols(c + 2)
            .MSHFlexGrid1.set_ColWidth(c, 1600)
            .MSHFlexGrid1.set_ColAlignment(c, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(c, 7)
            .MSHFlexGrid1.set_TextMatrix(0, c, "TOTAL(" & P_Qtype & ")")
            .MSHFlexGrid1.set_ColWidth(c + 1, 1600)
            .MSHFlexGrid1.set_ColAlignment(c + 1, 7)
            .MSHFlexGrid1.set_ColAlignmentFixed(c + 1, 7)
            .MSHFlexGrid1.set_TextMatrix(0, c + 1, "TOTAL(AMT)")
        End With


        Dim recids As Integer
        Dim myrecid As Integer
        Dim p As Integer

        Dim amt As Double
        Dim qmonth As String

        ' Builds the IN list from the month labels, for example two labels become 'a','b'. The
        ' labels must match the text that Format(date,'MMM yy') produces in the database, or
        ' nothing is selected.
        P_TMonth = QuotedMonthList(P_GMonth)

        ' Chooses the product list. F and F+R list only products with a free quantity above 0 in
        ' the chosen months. R uses its own per-type filter. Every other P_Qtype lists all
        ' products that have any detail row in those months.
        If LTrim(RTrim(P_Qtype)) = "F" Or LTrim(RTrim(P_Qtype)) = "F+R" Then

            ' P_RTYPE mapping: 1 Sale, 2 Purchase, 3 Credit, 4 TransferIn, 5 Transferout, 6
            ' ReplaceIn, 7 ReplaceOut, 8 Debit, 9 Shortage, 10 Surplus, 11 Breakage, 12 Hold, 13
            ' Release. Any other value leaves Rsfmonthsort2 empty.
            If P_RTYPE = 1 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Sale INNER JOIN (Saledetail INNER JOIN Product On Saledetail.Pno1 = Product.Pno1) On Sale.Invno = Saledetail.Invno Where Format(Sale.Invdate,'MMM yy') In (" & P_TMonth & ") And Val(Saledetail.freequantity) > '0' Order By Product.Pname"
            If P_RTYPE = 2 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Purchase INNER JOIN (Purchasedetail INNER JOIN Product On Purchasedetail.Pno1 = Product.Pno1) On Purchase.Sno = Purchasedetail.Sno Where Format(Purchase.Sdate,'MMM YY') In (" & P_TMonth & ") And Val(Purchasedetail.qtyfree) > '0' Order By Product.Pname"
            If P_RTYPE = 3 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Credit INNER JOIN (Creditdetail INNER JOIN Product On Creditdetail.Pno1 = Product.Pno1) On Credit.Creditno = Creditdetail.Creditno Where Format(Credit.Creditdate,'MMM yy') In (" & P_TMonth & ") And Val(Creditdetail.quantityfree) > '0' Order By Product.Pname"
            If P_RTYPE = 4 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From TransferIn INNER JOIN (TransferIndetail INNER JOIN Product On TransferIndetail.Pno1 = Product.Pno1) On TransferIn.Sno = TransferIndetail.Sno Where Format(TransferIn.Sdate,'MMM YY') In (" & P_TMonth & ") And Val(Transferindetail.qtyfree) > '0' Order By Product.Pname"
            If P_RTYPE = 5 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Transferout INNER JOIN (Transferoutdetail INNER JOIN Product On Transferoutdetail.Pno1 = Product.Pno1) On Transferout.Invno = Transferoutdetail.Invno Where Format(Transferout.Invdate,'MMM yy') In (" & P_TMonth & ") And Val(Transferoutdetail.freequantity) > '0' Order By Product.Pname"
            If P_RTYPE = 6 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From ReplaceIn INNER JOIN (ReplaceIndetail INNER JOIN Product On ReplaceIndetail.Pno1 = Product.Pno1) On ReplaceIn.Creditno = ReplaceIndetail.Creditno Where Format(ReplaceIn.Creditdate,'MMM YY') In (" & P_TMonth & ") And Val(Replaceindetail.quantityfree) > '0' Order By Product.Pname"
            If P_RTYPE = 7 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From ReplaceOut INNER JOIN (ReplaceOutdetail INNER JOIN Product On ReplaceOutdetail.Pno1 = Product.Pno1) On ReplaceOut.Invno = ReplaceOutdetail.Invno Where Format(ReplaceOut.Invdate,'MMM yy') In (" & P_TMonth & ") And Val(Replaceoutdetail.freequantity) > '0' Order By Product.Pname"
            If P_RTYPE = 8 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Debit INNER JOIN (Debitdetail INNER JOIN Product On Debitdetail.Pno1 = Product.Pno1) On Debit.Creditno = Debitdetail.Creditno Where Format(Debit.Creditdate,'MMM YY') In (" & P_TMonth & ") And Val(Debitdetail.quantityfree) > '0' Order By Product.Pname"
            If P_RTYPE = 9 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Shortage INNER JOIN (Shortagedetail INNER JOIN Product On Shortagedetail.Pno1 = Product.Pno1) On Shortage.Invno = Shortagedetail.Invno Where Format(Shortage.Invdate,'MMM yy') In (" & P_TMonth & ") And Val(Shortagedetail.freequantity) > '0' Order By Product.Pname"
            If P_RTYPE = 10 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Surplus INNER JOIN (Surplusdetail INNER JOIN Product On Surplusdetail.Pno1 = Product.Pno1) On Surplus.Invno = Surplusdetail.Invno Where Format(Surplus.Invdate,'MMM YY') In (" & P_TMonth & ") And Val(Surplusdetail.freequantity) > '0' Order By Product.Pname"
            If P_RTYPE = 11 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Breakage INNER JOIN (Breakagedetail INNER JOIN Product On Breakagedetail.Pno1 = Product.Pno1) On Breakage.Invno = Breakagedetail.Invno Where Format(Breakage.Invdate,'MMM yy') In (" & P_TMonth & ") And Val(Breakagedetail.freequantity) > '0' Order By Product.Pname"
            If P_RTYPE = 12 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Hold INNER JOIN (Holddetail INNER JOIN Product On Holddetail.Pno1 = Product.Pno1) On Hold.Invno = Holddetail.Invno Where Format(Hold.Invdate,'MMM YY') In (" & P_TMonth & ") And Val(Holddetail.freequantity) > '0' Order By Product.Pname"
            If P_RTYPE = 13 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Release INNER JOIN (Releasedetail INNER JOIN Product On Releasedetail.Pno1 = Product.Pno1) On Release.Invno = Releasedetail.Invno Where Format(Release.Invdate,'MMM yy') In (" & P_TMonth & ") And Val(Releasedetail.freequantity) > '0' Order By Product.Pname"

        ElseIf LTrim(RTrim(P_Qtype)) = "R" Then

            If P_RTYPE = 1 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Sale INNER JOIN (Saledetail INNER JOIN Product On Saledetail.Pno1 = Product.Pno1) On Sale.Invno = Saledetail.Invno Where Format(Sale.Invdate,'MMM YY') In (" & P_TMonth & ") And Val(Saledetail.repqty) > '0' Order By Product.Pname"
            If P_RTYPE = 2 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Purchase INNER JOIN (Purchasedetail INNER JOIN Product On Purchasedetail.Pno1 = Product.Pno1) On Purchase.Sno = Purchasedetail.Sno Where Format(Purchase.Sdate,'MMM yy') In (" & P_TMonth & ") And Val(Purchasedetail.qtyrepl) > '0' Order By Product.Pname"
            If P_RTYPE = 3 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Credit INNER JOIN (Creditdetail INNER JOIN Product On Creditdetail.Pno1 = Product.Pno1) On Credit.Creditno = Creditdetail.Creditno Where Format(Credit.Creditdate,'MMM YY') In (" & P_TMonth & ") And Val(Creditdetail.pno1) = '0' Order By Product.Pname"
            If P_RTYPE = 4 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From TransferIn INNER JOIN (TransferIndetail INNER JOIN Product On TransferIndetail.Pno1 = Product.Pno1) On TransferIn.Sno = TransferIndetail.Sno Where Format(TransferIn.Sdate,'MMM yy') In (" & P_TMonth & ") And Val(Transferindetail.qtyrepl) > '0' Order By Product.Pname"
            If P_RTYPE = 5 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Transferout INNER JOIN (Transferoutdetail INNER JOIN Product On Transferoutdetail.Pno1 = Product.Pno1) On Transferout.Invno = Transferoutdetail.Invno Where Format(Transferout.Invdate,'MMM YY') In (" & P_TMonth & ") And Val(Transferoutdetail.repqty) > '0' Order By Product.Pname"
            If P_RTYPE = 6 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From ReplaceIn INNER JOIN (ReplaceIndetail INNER JOIN Product On ReplaceIndetail.Pno1 = Product.Pno1) On ReplaceIn.Creditno = ReplaceIndetail.Creditno Where Format(ReplaceIn.Creditdate,'MMM yy') In (" & P_TMonth & ") And Val(Replaceindetail.Pno1) = '0' Order By Product.Pname"
            If P_RTYPE = 7 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From ReplaceOut INNER JOIN (ReplaceOutdetail INNER JOIN Product On ReplaceOutdetail.Pno1 = Product.Pno1) On ReplaceOut.Invno = ReplaceOutdetail.Invno Where Format(ReplaceOut.Invdate,'MMM YY') In (" & P_TMonth & ") And Val(Replaceoutdetail.repqty) > '0' Order By Product.Pname"
            If P_RTYPE = 8 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Debit INNER JOIN (Debitdetail INNER JOIN Product On Debitdetail.Pno1 = Product.Pno1) On Debit.Creditno = Debitdetail.Creditno Where Format(Debit.Creditdate,'MMM yy') In (" & P_TMonth & ") And Val(Debitdetail.Pno1) = '0' Order By Product.Pname"
            If P_RTYPE = 9 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Shortage INNER JOIN (Shortagedetail INNER JOIN Product On Shortagedetail.Pno1 = Product.Pno1) On Shortage.Invno = Shortagedetail.Invno Where Format(Shortage.Invdate,'MMM YY') In (" & P_TMonth & ") And Val(Shortagedetail.repqty) > '0' Order By Product.Pname"
            If P_RTYPE = 10 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Surplus INNER JOIN (Surplusdetail INNER JOIN Product On Surplusdetail.Pno1 = Product.Pno1) On Surplus.Invno = Surplusdetail.Invno Where Format(Surplus.Invdate,'MMM yy') In (" & P_TMonth & ") And Val(Surplusdetail.repqty) > '0' Order By Product.Pname"
            If P_RTYPE = 11 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Breakage INNER JOIN (Breakagedetail INNER JOIN Product On Breakagedetail.Pno1 = Product.Pno1) On Breakage.Invno = Breakagedetail.Invno Where Format(Breakage.Invdate,'MMM YY') In (" & P_TMonth & ") And Val(Breakagedetail.repqty) > '0' Order By Product.Pname"
            If P_RTYPE = 12 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Hold INNER JOIN (Holddetail INNER JOIN Product On Holddetail.Pno1 = Product.Pno1) On Hold.Invno = Holddetail.Invno Where Format(Hold.Invdate,'MMM yy') In (" & P_TMonth & ") And Val(Holddetail.repqty) > '0' Order By Product.Pname"
            If P_RTYPE = 13 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Release INNER JOIN (Releasedetail INNER JOIN Product On Releasedetail.Pno1 = Product.Pno1) On Release.Invno = Releasedetail.Invno Where Format(Release.Invdate,'MMM YY') In (" & P_TMonth & ") And Val(Releasedetail.repqty) > '0' Order By Product.Pname"

        Else

            If P_RTYPE = 1 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Sale INNER JOIN (Saledetail INNER JOIN Product On Saledetail.Pno1 = Product.Pno1) On Sale.Invno = Saledetail.Invno Where Format(Sale.Invdate,'MMM yy') In (" & P_TMonth & ") Order By Product.Pname"
            If P_RTYPE = 2 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Purchase INNER JOIN (Purchasedetail INNER JOIN Product On Purchasedetail.Pno1 = Product.Pno1) On Purchase.Sno = Purchasedetail.Sno Where Format(Purchase.Sdate,'MMM yy') In (" & P_TMonth & ") Order By Product.Pname"
            If P_RTYPE = 3 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Credit INNER JOIN (Creditdetail INNER JOIN Product On Creditdetail.Pno1 = Product.Pno1) On Credit.Creditno = Creditdetail.Creditno Where Format(Credit.Creditdate,'MMM yy') In (" & P_TMonth & ") Order By Product.Pname"
            If P_RTYPE = 4 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From TransferIn INNER JOIN (TransferIndetail INNER JOIN Product On TransferIndetail.Pno1 = Product.Pno1) On TransferIn.Sno = TransferIndetail.Sno Where Format(TransferIn.Sdate,'MMM yy') In (" & P_TMonth & ") Order By Product.Pname"
            If P_RTYPE = 5 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Transferout INNER JOIN (Transferoutdetail INNER JOIN Product On Transferoutdetail.Pno1 = Product.Pno1) On Transferout.Invno = Transferoutdetail.Invno Where Format(Transferout.Invdate,'MMM yy') In (" & P_TMonth & ") Order By Product.Pname"
            If P_RTYPE = 6 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From ReplaceIn INNER JOIN (ReplaceIndetail INNER JOIN Product On ReplaceIndetail.Pno1 = Product.Pno1) On ReplaceIn.Creditno = ReplaceIndetail.Creditno Where Format(ReplaceIn.Creditdate,'MMM yy') In (" & P_TMonth & ") Order By Product.Pname"
            If P_RTYPE = 7 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From ReplaceOut INNER JOIN (ReplaceOutdetail INNER JOIN Product On ReplaceOutdetail.Pno1 = Product.Pno1) On ReplaceOut.Invno = ReplaceOutdetail.Invno Where Format(ReplaceOut.Invdate,'MMM yy') In (" & P_TMonth & ") Order By Product.Pname"
            If P_RTYPE = 8 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Debit INNER JOIN (Debitdetail INNER JOIN Product On Debitdetail.Pno1 = Product.Pno1) On Debit.Creditno = Debitdetail.Creditno Where Format(Debit.Creditdate,'MMM yy') In (" & P_TMonth & ") Order By Product.Pname"
            If P_RTYPE = 9 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Shortage INNER JOIN (Shortagedetail INNER JOIN Product On Shortagedetail.Pno1 = Product.Pno1) On Shortage.Invno = Shortagedetail.Invno Where Format(Shortage.Invdate,'MMM yy') In (" & P_TMonth & ") Order By Product.Pname"
            If P_RTYPE = 10 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Surplus INNER JOIN (Surplusdetail INNER JOIN Product On Surplusdetail.Pno1 = Product.Pno1) On Surplus.Invno = Surplusdetail.Invno Where Format(Surplus.Invdate,'MMM yy') In (" & P_TMonth & ") Order By Product.Pname"
            If P_RTYPE = 11 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Breakage INNER JOIN (Breakagedetail INNER JOIN Product On Breakagedetail.Pno1 = Product.Pno1) On Breakage.Invno = Breakagedetail.Invno Where Format(Breakage.Invdate,'MMM yy') In (" & P_TMonth & ") Order By Product.Pname"
            If P_RTYPE = 12 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Hold INNER JOIN (Holddetail INNER JOIN Product On Holddetail.Pno1 = Product.Pno1) On Hold.Invno = Holddetail.Invno Where Format(Hold.Invdate,'MMM YY') In (" & P_TMonth & ") Order By Product.Pname"
            If P_RTYPE = 13 Then Rsfmonthsort2 = "Select Distinct Product.Pname As Product , Product.Pno1 As Pno1 From Release INNER JOIN (Releasedetail INNER JOIN Product On Releasedetail.Pno1 = Product.Pno1) On Release.Invno = Releasedetail.Invno Where Format(Release.Invdate,'MMM yy') In (" & P_TMonth & ") Order By Product.Pname"
        End If


        RsProd = Nothing
        RsProd = New ADODB.Recordset
        ' A static cursor is needed because RecordCount and AbsolutePosition are read below. A
        ' forward-only cursor reports -1 for them.
        Err.Clear()
        RsProd.Open(Rsfmonthsort2, CN1, ADODB.CursorTypeEnum.adOpenStatic)
        If Err.Number <> 0 Then
            Dim listErr As Exception = Err.GetException()
            On Error GoTo 0
            CN1.Close()
            Throw listErr
        End If
        recids = RsProd.RecordCount
        ' An empty product list skips the loop, so only the header and a trailing blank row
        ' remain.
        If recids > 0 Then

            Do While Not RsProd.EOF
                ' AbsolutePosition is 1-based. The first product opens the progress display, and
                ' later products poll it. When pmsProcessStatus returns True the sub exits at
                ' once, leaving the rows filled so far with no total row.
                myrecid = RsProd.AbsolutePosition
                procid = myrecid
                cperiod = "Monthly Sale Purchase Report From : " & Format(cddt1, "dd/MM/yy") & " To " & Format(cddt2, "dd/MM/yy")
                If Val(procid) = 1 Then

                    p = SK_ModGlobal.pmsSetProcess("Please Wait !!! Preparing Report.....", cperiod)

                Else
                    If SK_ModGlobal.pmsProcessStatus(p, "") = True Then
                        If RsProd.State = 1 Then RsProd.Close()
                        If CN1.State = 1 Then CN1.Close()
                        Exit Sub
                    End If
                End If
                msstep = "Gathering Information....."
                recid = RsProd.Fields("Pno1").Value

                ' The new row's index equals the old row count, because row 0 is the header.
                RecCount = myform.MSHFlexGrid1.rows
                myform.MSHFlexGrid1.rows = RecCount + 1
                myform.MSHFlexGrid1.set_TextMatrix(RecCount, 0, RsProd.Fields("Product").Value)
                ' Starts at 1 and moves by 2 per month, matching the header layout built above.
                Counter2 = 1

                tot = 0
                dTot = 0

                ' The same P_I indexes P_GMonth, P_GQty and P_GAmt, so the three arrays must share
                ' bounds.
                For P_I = LBound(P_GMonth) To UBound(P_GMonth)
                    myqty = 0
                    myfree = 0
                    myrepl = 0
                    myamt = 0
                    free = 0
                    mrepl = 0
                    mqty = 0
                    amt = 0
                    ' Doubles apostrophes so the label stays inside its quoted SQL literal. The &
                    ' "" turns a Nothing element into an empty string.
                    qmonth = Replace(P_GMonth(P_I) & "", "'", "''")
                    If P_RTYPE = 1 Then
                        ' One aggregate query runs per product per month, so N products over M
                        ' months means N×M queries.
                        cmessage = "Select Sum(Saledetail.Quantity) As Qty ,Sum(Saledetail.freequantity) As Free ,Sum(Saledetail.repqty) As Rpl,Sum(Saledetail.Quantity * Saledetail.rate) As QAmt,Sum(Saledetail.freequantity * Saledetail.rate) As FAmt,Sum(Saledetail.repqty * Saledetail.rate) As RAmt From Saledetail INNER JOIN Sale On Saledetail.Invno = Sale.Invno Where Val(Saledetail.Pno1) = '" & recid & "' And Format(Sale.Invdate,'MMM yy') = '" & qmonth & "'"
                    End If
                    If P_RTYPE = 2 Then
                        cmessage = "Select Sum(Purchasedetail.qtybilled) As Qty ,Sum(Purchasedetail.qtyfree) As Free ,Sum(Purchasedetail.qtyrepl) As Rpl,Sum(Purchasedetail.qtybilled * Purchasedetail.purchaserate) As QAmt,Sum(Purchasedetail.qtyfree * Purchasedetail.purchaserate) As FAmt,Sum(Purchasedetail.qtyrepl * Purchasedetail.purchaserate) As RAmt From Purchase INNER JOIN Purchasedetail On Purchase.Sno = Purchasedetail.Sno Where Format(Purchase.Sdate,'MMM yy') = '" & qmonth & "' And Val(Purchasedetail.Pno1) = '" & recid & "'"
                    End If
                    If P_RTYPE = 3 Then
                        ' Credit, ReplaceIn, ReplaceOut and Debit use rate1 and return no
                        ' replacement columns.
                        cmessage = "Select Sum(Creditdetail.quantity) As Qty ,Sum(Creditdetail.quantityfree) As Free ,Sum(Creditdetail.quantity * Creditdetail.rate1) As QAmt,Sum(Creditdetail.quantityfree * Creditdetail.rate1) As FAmt From Credit INNER JOIN Creditdetail On Credit.Creditno = Creditdetail.Creditno Where Format(Credit.Creditdate,'MMM yy') = '" & qmonth & "' And Val(Creditdetail.Pno1) = '" & recid & "'"
                    End If
                    If P_RTYPE = 4 Then
                        cmessage = "Select Sum(TransferIndetail.qtybilled) As Qty ,Sum(TransferIndetail.qtyfree) As Free ,Sum(TransferIndetail.qtyrepl) As Rpl,Sum(TransferIndetail.qtybilled * TransferIndetail.purchaserate) As QAmt,Sum(TransferIndetail.qtyfree * TransferIndetail.purchaserate) As FAmt,Sum(TransferIndetail.qtyrepl * TransferIndetail.purchaserate) As RAmt From TransferIn INNER JOIN TransferIndetail On TransferIn.Sno = TransferIndetail.Sno Where Format(TransferIn.Sdate,'MMM yy') = '" & qmonth & "' And Val(TransferIndetail.Pno1) = '" & recid & "'"
                    End If
                    If P_RTYPE = 5 Then
                        cmessage = "Select Sum(Transferoutdetail.Quantity) As Qty ,Sum(Transferoutdetail.freequantity) As Free ,Sum(Transferoutdetail.repqty) As Rpl,Sum(Transferoutdetail.Quantity * Transferoutdetail.rate) As QAmt,Sum(Transferoutdetail.freequantity * Transferoutdetail.rate) As FAmt,Sum(Transferoutdetail.repqty * Transferoutdetail.rate) As RAmt From Transferout INNER JOIN Transferoutdetail On Transferout.Invno = Transferoutdetail.Invno Where Format(Transferout.Invdate,'MMM yy') = '" & qmonth & "' And Val(Transferoutdetail.Pno1) = '" & recid & "'"
                    End If
                    If P_RTYPE = 6 Then
                        cmessage = "Select Sum(ReplaceIndetail.quantity) As Qty ,Sum(ReplaceIndetail.quantityfree) As Free ,Sum(ReplaceIndetail.quantity * ReplaceIndetail.rate1) As QAmt,Sum(ReplaceIndetail.quantityfree * ReplaceIndetail.rate1) As FAmt From ReplaceIn INNER JOIN ReplaceIndetail On ReplaceIn.Creditno = ReplaceIndetail.Creditno Where Format(ReplaceIn.Creditdate,'MMM yy') = '" & qmonth & "' And Val(ReplaceIndetail.Pno1) = '" & recid & "'"
                    End If
                    If P_RTYPE = 7 Then
                        cmessage = "Select Sum(ReplaceOutdetail.quantity) As Qty ,Sum(ReplaceOutdetail.quantityfree) As Free ,Sum(ReplaceOutdetail.quantity * ReplaceOutdetail.rate1) As QAmt,Sum(ReplaceOutdetail.quantityfree * ReplaceOutdetail.rate1) As FAmt From ReplaceOut INNER JOIN ReplaceOutdetail On ReplaceOut.Invno = ReplaceOutdetail.Invno Where Format(ReplaceOut.Invdate,'MMM yy') = '" & qmonth & "' And Val(ReplaceOutdetail.Pno1) = '" & recid & "'"
                    End If
                    If P_RTYPE = 8 Then
                        cmessage = "Select Sum(Debitdetail.quantity) As Qty ,Sum(Debitdetail.quantityfree) As Free ,Sum(Debitdetail.quantity * Debitdetail.rate1) As QAmt,Sum(Debitdetail.quantityfree * Debitdetail.rate1) As FAmt From Debit INNER JOIN Debitdetail On Debit.Creditno = Debitdetail.Creditno Where Format(Debit.Creditdate,'MMM yy') = '" & qmonth & "' And Val(Debitdetail.Pno1) = '" & recid & "'"
                    End If
                    If P_RTYPE = 9 Then
                        cmessage = "Select Sum(Shortagedetail.Quantity) As Qty ,Sum(Shortagedetail.freequantity) As Free ,Sum(Shortagedetail.repqty) As Rpl,Sum(Shortagedetail.Quantity * Shortagedetail.rate) As QAmt,Sum(Shortagedetail.freequantity * Shortagedetail.rate) As FAmt,Sum(Shortagedetail.repqty * Shortagedetail.rate) As RAmt From Shortagedetail INNER JOIN Shortage On Shortagedetail.Invno = Shortage.Invno Where Val(Shortagedetail.Pno1) = '" & recid & "' And Format(Shortage.Invdate,'MMM yy') = '" & qmonth & "'"
                    End If
                    If P_RTYPE = 10 Then
                        cmessage = "Select Sum(Surplusdetail.Quantity) As Qty ,Sum(Surplusdetail.freequantity) As Free ,Sum(Surplusdetail.repqty) As Rpl,Sum(Surplusdetail.Quantity * Surplusdetail.rate) As QAmt,Sum(Surplusdetail.freequantity * Surplusdetail.rate) As FAmt,Sum(Surplusdetail.repqty * Surplusdetail.rate) As RAmt From Surplusdetail INNER JOIN Surplus On Surplusdetail.Invno = Surplus.Invno Where Val(Surplusdetail.Pno1) = '" & recid & "' And Format(Surplus.Invdate,'MMM yy') = '" & qmonth & "'"
                    End If
                    If P_RTYPE = 11 Then
                        cmessage = "Select Sum(Breakagedetail.Quantity) As Qty ,Sum(Breakagedetail.freequantity) As Free ,Sum(Breakagedetail.repqty) As Rpl,Sum(Breakagedetail.Quantity * Breakagedetail.rate) As QAmt,Sum(Breakagedetail.freequantity * Breakagedetail.rate) As FAmt,Sum(Breakagedetail.repqty * Breakagedetail.rate) As RAmt From Breakagedetail INNER JOIN Breakage On Breakagedetail.Invno = Breakage.Invno Where Val(Breakagedetail.Pno1) = '" & recid & "' And Format(Breakage.Invdate,'MMM yy') = '" & qmonth & "'"
                    End If
                    If P_RTYPE = 12 Then
                        cmessage = "Select Sum(Holddetail.Quantity) As Qty ,Sum(Holddetail.freequantity) As Free ,Sum(Holddetail.repqty) As Rpl,Sum(Holddetail.Quantity * Holddetail.rate) As QAmt,Sum(Holddetail.freequantity * Holddetail.rate) As FAmt,Sum(Holddetail.repqty * Holddetail.rate) As RAmt From Holddetail INNER JOIN Hold On Holddetail.Invno = Hold.Invno Where Val(Holddetail.Pno1) = '" & recid & "' And Format(Hold.Invdate,'MMM yy') = '" & qmonth & "'"
                    End If
                    If P_RTYPE = 13 Then
                        cmessage = "Select Sum(Releasedetail.Quantity) As Qty ,Sum(Releasedetail.freequantity) As Free ,Sum(Releasedetail.repqty) As Rpl,Sum(Releasedetail.Quantity * Releasedetail.rate) As QAmt,Sum(Releasedetail.freequantity * Releasedetail.rate) As FAmt,Sum(Releasedetail.repqty * Releasedetail.rate) As RAmt From Releasedetail INNER JOIN Release On Releasedetail.Invno = Release.Invno Where Val(Releasedetail.Pno1) = '" & recid & "' And Format(Release.Invdate,'MMM yy') = '" & qmonth & "'"
                    End If
                    rstrec = Nothing
                    rstrec = New ADODB.Recordset
                    ' An aggregate without GROUP BY returns exactly one row even when nothing
                    ' matches. In that case every Sum is Null, which is why each field is checked
                    ' with IsDBNull and otherwise left at 0.
                    Err.Clear()
                    rstrec.Open(cmessage, CN1, ADODB.CursorTypeEnum.adOpenStatic)
                    If Err.Number <> 0 Then
                        Dim queryErr As Exception = Err.GetException()
                        On Error GoTo 0
                        RsProd.Close()
                        CN1.Close()
                        If p <> 0 Then SK_ModGlobal.pmsCloseProcess(p)
                        Throw queryErr
                    End If
                    i = rstrec.RecordCount
                    If Not IsDBNull(rstrec.Fields("Qty").Value) Then
                        myqty = rstrec.Fields("Qty").Value
                    End If
                    If Not IsDBNull(rstrec.Fields("Free").Value) Then
                        myfree = rstrec.Fields("Free").Value
                    End If
                    If Not IsDBNull(rstrec.Fields("QAmt").Value) Then
                        myamt = rstrec.Fields("QAmt").Value
                    End If
                    If Not IsDBNull(rstrec.Fields("FAmt").Value) Then
                        free = rstrec.Fields("FAmt").Value
                    End If

                    ' Only these types select Rpl and RAmt. Types 3, 6, 7 and 8 have no such
                    ' columns, and reading them there would fail. For every type not listed, the
                    ' replacement quantity and amount stay 0.
                    If P_RTYPE = 1 Or P_RTYPE = 2 Or P_RTYPE = 4 Or P_RTYPE = 5 Or (P_RTYPE >= 9 And P_RTYPE <= 13) Then
                        If Not IsDBNull(rstrec.Fields("Rpl").Value) Then
                            myrepl = rstrec.Fields("Rpl").Value
                        End If
                        If Not IsDBNull(rstrec.Fields("RAmt").Value) Then
                            mrepl = rstrec.Fields("RAmt").Value
                        End If
                    End If

                    ' Combines the three sums according to P_Qtype. Example for Q+F: billed 10 and
                    ' free 2 at rate 5 give quantity 12 and amount 60. Any P_Qtype not listed
                    ' leaves both at 0, so every cell shows 0.
                    Select Case LTrim(RTrim(P_Qtype))
                        Case "Q"
                            mqty = Val(myqty)
                            amt = Val(myamt)


                        Case "F"
                            mqty = Val(myfree)
                            amt = Val(free)


                        Case "R"
                            mqty = Val(myrepl)
                            amt = Val(mrepl)


                        Case "Q+F"
                            mqty = Val(myqty) + Val(myfree)
                            amt = Val(myamt) + Val(free)


                        Case "Q+R"
                            mqty = Val(myqty) + Val(myrepl)
                            amt = Val(myamt) + Val(mrepl)


                        Case "F+R"
                            mqty = Val(myfree) + Val(myrepl)
                            amt = Val(free) + Val(mrepl)


                        Case "Q+F+R"
                            mqty = Val(myqty) + Val(myfree) + Val(myrepl)
                            amt = Val(myamt) + Val(free) + Val(mrepl)

                    End Select
                    ' Closes the per-month recordset before the next month reopens the variable.
                    If Not IsNothing(rstrec) Then

                        If rstrec.State = 1 Then rstrec.Close()
                        rstrec = Nothing

                    End If
                    With myform.MSHFlexGrid1
                        ' The quantity goes in as a number. The amount is formatted with two
                        ' decimals and no thousands separator, for example 1234.5 becomes 1234.50.
                        .set_TextMatrix(RecCount, Counter2, Val(mqty))
                        tot = Val(tot) + Val(mqty)
                        ' Adds this product's month figure to the running per-month totals that
                        ' the total row reads later.
                        P_GQty(P_I) = Val(P_GQty(P_I)) + Val(mqty)
                        .set_TextMatrix(RecCount, Counter2 + 1, Format(Val(amt), "########0.00"))
                        dTot = Val(dTot) + Val(amt)
                        P_GAmt(P_I) = Val(P_GAmt(P_I)) + Val(amt)

                    End With
                    Counter2 = Counter2 + 2
                Next P_I
                With myform.MSHFlexGrid1
                    ' After the loop Counter2 equals 1+2M, which is the first total column.
                    .set_TextMatrix(RecCount, Counter2, tot)
                    .set_TextMatrix(RecCount, Counter2 + 1, Format(Val(dTot), "########0.00"))
                End With

                ' Counts the product rows written. It starts at 0 and controls whether the total
                ' row is added.
                Counter1 = Counter1 + 1
                RsProd.MoveNext()
            Loop
        End If
        If Not IsNothing(RsProd) Then
            If RsProd.State = 1 Then RsProd.Close()
            RsProd = Nothing
        End If

        ' The total row is written only when two or more products were listed. The first append
        ' leaves a blank spacer row, and the second adds the total row at index RecCount.
        If Counter1 > 1 Then
            RecCount = myform.MSHFlexGrid1.rows
            myform.MSHFlexGrid1.rows = RecCount + 1
            RecCount = myform.MSHFlexGrid1.rows
            myform.MSHFlexGrid1.rows = RecCount + 1
            ' cellbackcolor colours the current cell only, so row and col must be set before each
            ' coloured cell.
            myform.MSHFlexGrid1.row = RecCount
            myform.MSHFlexGrid1.col = 0
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(RecCount, 0, "TOTAL : ")
            Counter2 = 1
            tot = 0
            dTot = 0

            For P_I = LBound(P_GMonth) To UBound(P_GMonth)
                myform.MSHFlexGrid1.row = RecCount
                myform.MSHFlexGrid1.col = Counter2
                myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
                ' Shows the accumulated P_GQty and P_GAmt values. Anything the caller left in
                ' those arrays is included.
                myform.MSHFlexGrid1.set_TextMatrix(RecCount, Counter2, P_GQty(P_I))
                tot = Val(tot) + Val(P_GQty(P_I))
                myform.MSHFlexGrid1.row = RecCount
                myform.MSHFlexGrid1.col = Counter2 + 1
                myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
                myform.MSHFlexGrid1.set_TextMatrix(RecCount, Counter2 + 1, Format(Val(P_GAmt(P_I)), "########0.00"))
                dTot = Val(dTot) + Val(P_GAmt(P_I))
                Counter2 = Counter2 + 2
            Next

            myform.MSHFlexGrid1.row = RecCount
            myform.MSHFlexGrid1.col = Counter2
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(RecCount, Counter2, tot)
            myform.MSHFlexGrid1.row = RecCount
            myform.MSHFlexGrid1.col = Counter2 + 1
            myform.MSHFlexGrid1.cellbackcolor = Color.Yellow
            myform.MSHFlexGrid1.set_TextMatrix(RecCount, Counter2 + 1, Format(Val(dTot), "########0.00"))


        End If

        ' Adds a trailing blank row. FixedRows = 1 keeps the header row fixed while scrolling.
        myform.MSHFlexGrid1.rows = myform.MSHFlexGrid1.rows + 1
        myform.MSHFlexGrid1.FixedRows = 1
        ' Mid keeps at most 200 characters of the label text for the log.
        Call WriteUserlog(myform.Text, Mid(CStr(myform.Label3.Text), 1, 200), constring, LoginOperator)

        SK_ModGlobal.pmsCloseProcess(p)
        CN1.Close()
        RsProd = Nothing
        rstrec = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Returns the month labels as a comma-separated list of quoted, apostrophe-doubled SQL
    ''' literals, ready for an IN clause.
    ''' </summary>
    Private Function QuotedMonthList(ByVal months As Object) As String
        Dim list As String = ""
        Dim idx As Integer
        For idx = LBound(months) To UBound(months)
            If list <> "" Then list = list & ","
            ' A comma is written before every item except the first. A label containing an
            ' apostrophe, such as O'x, becomes 'O''x'.
            list = list & "'" & Replace(months(idx) & "", "'", "''") & "'"
        Next
        Return list
    End Function

End Class
