Imports System.Data.SqlClient
Imports RalbeNix.PmsRptDAL.DAL.V1
Imports ADODB

Partial Public Class ReportEssNet

    ''' <summary>
    ''' Fills only the heading row 0 of myform.MSHFlexGrid1, plus the column widths and alignment,
    ''' through late binding. No data rows are written, and no value is returned.
    ''' </summary>
    Public Function PrepareStockReconciliationAllDetail(myform)
        ' Any failing statement is skipped silently. A heading written past Cols is simply
        ' dropped, so a miscounted column total shows up as missing headings, not as an error.
        On Error Resume Next
        Dim i, k
        Dim oError As New clsPmsErrorLog
        ' jj is the next free column. After the last heading it holds the heading count, which
        ' bounds the formatting loop below.
        Dim jj As Integer = 0
        ' Must equal the number of headings below. There are 104 headings, at columns 0 to 103, so
        ' jj ends at exactly 104. Adding a heading without raising this loses it under Resume
        ' Next.
        myform.MSHFlexGrid1.Cols = 104
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "NO"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "NAME"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PACKING"
        jj = jj + 1
        ' Columns 0 to 2 identify the product. Every column from 3 onward is a number, and the
        ' loop below formats it that way.
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "OP QTY"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "OP AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "P CHA QTY"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "P CHA AMT"
        jj = jj + 1
        ' Each movement gets a run of QTY, FREE, FREE AMT and AMT, with RPL added for some.
        ' Inserting or removing one shifts the index of every later column.
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PUR QTY"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PUR FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PUR FREE AMT"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PUR RPL"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PUR AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ST IN QTY"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ST IN  FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ST IN FREE AMT"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ST IN RPL"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ST IN AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "RPL IN QTY"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "RPL IN FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "RPL IN FREE AMT"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "RPL IN AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "RLE QTY"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "RLE FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "RLE FREE AMT"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "RLE AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "CREDIT QTY"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "CREDIT FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "CREDIT FREE AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "CREDIT AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "S SRet QTY"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "S SRet FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "S SRet FREE AMT"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "S SRet AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "TOUT SRet QTY"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "TOUT SRet FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "TOUT SRet FREE AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "TOUT SRet AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SURPLUS QTY"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SURPLUS FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SURPLUS FREE AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SURPLUS AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ConOUT QTY"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ConOUT FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ConOUT FREE AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ConOUT AMT"
        jj = jj + 1
        ' TOTAL IN QTY and AMT sit at columns 45 and 46, between the incoming and outgoing
        ' movement groups.
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "TOTAL IN QTY"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "TOTAL IN AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PACK QTY"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PACK FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PACK FREE AMT"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PACK RPL"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PACK AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SALE QTY"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SALE FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SALE FREE AMT"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SALE RPL"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SALE AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ST OUT QTY"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ST OUT FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ST OUT FREE AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ST OUT RPL"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ST OUT AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "RPL OUT QTY"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "RPL OUT FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "RPL OUT FREE AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "RPL OUT AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SAMP QTY"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SAMP FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SAMP FREE AMT"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SAMP RPL"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SAMP AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PUR RET QTY"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PUR RET FREE"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PUR RET FREE AMT"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "PUR RET AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "Tin RET Qty"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "Tin RET FREE"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "Tin RET FREE AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "Tin RET AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "DEBIT QTY"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "DEBIT FREE"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "DEBIT FREE AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "DEBIT AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SHORT QTY"
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SHORT FREE"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SHORT FREE AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "SHORT AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "EXP/BREA QTY"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "EXP/BREA FREE"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "EXP/BREA FREE AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "EXP/BREA AMT"
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "HOLD Qty" ' Only Cur Month
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "HOLD FREE" ' Only Cur Month
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "HOLD FREE AMT" ' Only Cur Month
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "HOLD RPL" ' Only Cur Month
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "HOLD AMT" ' Only Cur Month
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ConIn.QTY" ' All
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ConIn.FREE" ' All
        jj = jj + 1

        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ConIn.FREE AMT" ' All
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "ConIn.AMT" ' All
        jj = jj + 1

        ' Total QTY and AMT, then CL QTY and AMT, are the last four columns, 100 to 103.
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "Total QTY" ' All
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "Total AMT" ' All
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "CL QTY" ' All
        jj = jj + 1
        myform.MSHFlexGrid1.TextMatrix(0, jj) = "CL AMT" ' All
        jj = jj + 1
        ' Widths are in twips. Alignment 1 is left-centre, used for the text columns NO and NAME.
        myform.MSHFlexGrid1.ColWidth(0) = 1000
        myform.MSHFlexGrid1.ColAlignment(0) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(0) = 1
        myform.MSHFlexGrid1.ColWidth(1) = 3000
        myform.MSHFlexGrid1.ColAlignment(1) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(1) = 1
        ' Column 2 is left-aligned for its data cells only. Its heading keeps the grid's default
        ' fixed alignment.
        myform.MSHFlexGrid1.ColWidth(2) = 1000
        myform.MSHFlexGrid1.ColAlignment(2) = 1

        ' k runs from 3 to 103, so it tracks the heading count through jj. Every numeric column
        ' gets the same 1500 width.
        For k = 3 To jj - 1
            myform.MSHFlexGrid1.ColWidth(k) = 1500
            ' Alignment 7 is right-centre, which lines up quantities and amounts. It is applied to
            ' both the data cells and the heading cell.
            myform.MSHFlexGrid1.ColAlignment(k) = 7
            myform.MSHFlexGrid1.ColAlignmentfixed(k) = 7
        Next
    End Function
End Class
