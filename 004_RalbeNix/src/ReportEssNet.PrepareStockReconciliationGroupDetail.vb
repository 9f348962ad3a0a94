Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic


Partial Public Class ReportEssNet

    ''' <summary>
    ''' Lays out the 95 columns (0 to 94) of the stock reconciliation group detail grid. myform is
    ''' late bound, so the form passed in must expose a hierarchical FlexGrid named MSHFlexGrid1,
    ''' and the grid should already have at least 95 columns. The function returns nothing, so its
    ''' result carries no meaning.
    ''' </summary>
    Function PrepareStockReconciliationGroupDetail(ByVal myform As Object)
        ' With this in force, any assignment that fails is skipped and the next one runs. A
        ' missing MSHFlexGrid1 or a column index the grid lacks therefore gives a partly formatted
        ' grid and no error to the caller.
        On Error Resume Next
        Dim k As New clsPmsErrorLog

        ' Widths are in twips, where 1440 twips make one inch, so 900 here is 0.625 inch. All
        ' widths added together come to 139,200 twips, about 96.7 inches, far wider than a screen.
        ' Keep this list in step with the column order of the data bound to the grid.
        myform.MSHFlexGrid1.ColWidth(0) = 900
        ' Column 1 is the widest at 3000 twips, about 2.1 inches, twice a standard 1500 column,
        ' because it is the only wide text column.
        myform.MSHFlexGrid1.ColWidth(1) = 3000
        myform.MSHFlexGrid1.ColWidth(2) = 1200
        myform.MSHFlexGrid1.ColWidth(3) = 1200
        ' Among the narrow columns 2 to 13, only columns 4 and 11 get the standard 1500 width, and
        ' column 13 gets 1300.
        myform.MSHFlexGrid1.ColWidth(4) = 1500
        myform.MSHFlexGrid1.ColWidth(5) = 1200
        myform.MSHFlexGrid1.ColWidth(6) = 1200
        myform.MSHFlexGrid1.ColWidth(7) = 1200
        myform.MSHFlexGrid1.ColWidth(8) = 1200
        myform.MSHFlexGrid1.ColWidth(9) = 1200
        myform.MSHFlexGrid1.ColWidth(10) = 1200
        myform.MSHFlexGrid1.ColWidth(11) = 1500
        myform.MSHFlexGrid1.ColWidth(12) = 1200
        myform.MSHFlexGrid1.ColWidth(13) = 1300
        myform.MSHFlexGrid1.ColWidth(14) = 1500
        myform.MSHFlexGrid1.ColWidth(15) = 1500
        myform.MSHFlexGrid1.ColWidth(16) = 1500
        myform.MSHFlexGrid1.ColWidth(17) = 1500
        myform.MSHFlexGrid1.ColWidth(18) = 1500
        myform.MSHFlexGrid1.ColWidth(19) = 1500
        myform.MSHFlexGrid1.ColWidth(20) = 1500
        ' Column 21 is the only 1200 column between 14 and 86. The 65 columns from 22 to 86 all
        ' take 1500.
        myform.MSHFlexGrid1.ColWidth(21) = 1200
        myform.MSHFlexGrid1.ColWidth(22) = 1500
        myform.MSHFlexGrid1.ColWidth(23) = 1500
        myform.MSHFlexGrid1.ColWidth(24) = 1500
        myform.MSHFlexGrid1.ColWidth(25) = 1500
        myform.MSHFlexGrid1.ColWidth(26) = 1500
        myform.MSHFlexGrid1.ColWidth(27) = 1500
        myform.MSHFlexGrid1.ColWidth(28) = 1500
        myform.MSHFlexGrid1.ColWidth(29) = 1500
        myform.MSHFlexGrid1.ColWidth(30) = 1500
        myform.MSHFlexGrid1.ColWidth(31) = 1500
        myform.MSHFlexGrid1.ColWidth(32) = 1500
        myform.MSHFlexGrid1.ColWidth(33) = 1500
        myform.MSHFlexGrid1.ColWidth(34) = 1500
        myform.MSHFlexGrid1.ColWidth(35) = 1500
        myform.MSHFlexGrid1.ColWidth(36) = 1500
        myform.MSHFlexGrid1.ColWidth(37) = 1500
        myform.MSHFlexGrid1.ColWidth(38) = 1500
        myform.MSHFlexGrid1.ColWidth(39) = 1500
        myform.MSHFlexGrid1.ColWidth(40) = 1500
        myform.MSHFlexGrid1.ColWidth(41) = 1500
        myform.MSHFlexGrid1.ColWidth(42) = 1500
        myform.MSHFlexGrid1.ColWidth(43) = 1500
        myform.MSHFlexGrid1.ColWidth(44) = 1500
        myform.MSHFlexGrid1.ColWidth(45) = 1500
        myform.MSHFlexGrid1.ColWidth(46) = 1500
        myform.MSHFlexGrid1.ColWidth(47) = 1500
        myform.MSHFlexGrid1.ColWidth(48) = 1500
        myform.MSHFlexGrid1.ColWidth(49) = 1500
        myform.MSHFlexGrid1.ColWidth(50) = 1500
        myform.MSHFlexGrid1.ColWidth(51) = 1500
        myform.MSHFlexGrid1.ColWidth(52) = 1500
        myform.MSHFlexGrid1.ColWidth(53) = 1500
        myform.MSHFlexGrid1.ColWidth(54) = 1500
        myform.MSHFlexGrid1.ColWidth(55) = 1500
        myform.MSHFlexGrid1.ColWidth(56) = 1500
        myform.MSHFlexGrid1.ColWidth(57) = 1500
        myform.MSHFlexGrid1.ColWidth(58) = 1500
        myform.MSHFlexGrid1.ColWidth(59) = 1500
        myform.MSHFlexGrid1.ColWidth(60) = 1500
        myform.MSHFlexGrid1.ColWidth(61) = 1500
        myform.MSHFlexGrid1.ColWidth(62) = 1500
        myform.MSHFlexGrid1.ColWidth(63) = 1500
        myform.MSHFlexGrid1.ColWidth(64) = 1500
        myform.MSHFlexGrid1.ColWidth(65) = 1500
        myform.MSHFlexGrid1.ColWidth(66) = 1500
        myform.MSHFlexGrid1.ColWidth(67) = 1500
        myform.MSHFlexGrid1.ColWidth(68) = 1500
        myform.MSHFlexGrid1.ColWidth(69) = 1500
        myform.MSHFlexGrid1.ColWidth(70) = 1500
        myform.MSHFlexGrid1.ColWidth(71) = 1500
        myform.MSHFlexGrid1.ColWidth(72) = 1500
        myform.MSHFlexGrid1.ColWidth(73) = 1500
        myform.MSHFlexGrid1.ColWidth(74) = 1500
        myform.MSHFlexGrid1.ColWidth(75) = 1500
        myform.MSHFlexGrid1.ColWidth(76) = 1500
        myform.MSHFlexGrid1.ColWidth(77) = 1500
        myform.MSHFlexGrid1.ColWidth(78) = 1500
        myform.MSHFlexGrid1.ColWidth(79) = 1500
        myform.MSHFlexGrid1.ColWidth(80) = 1500
        myform.MSHFlexGrid1.ColWidth(81) = 1500
        myform.MSHFlexGrid1.ColWidth(82) = 1500
        myform.MSHFlexGrid1.ColWidth(83) = 1500
        myform.MSHFlexGrid1.ColWidth(84) = 1500
        myform.MSHFlexGrid1.ColWidth(85) = 1500
        myform.MSHFlexGrid1.ColWidth(86) = 1500
        ' Columns 87 to 90 drop back to 1200 before the last group widens again.
        myform.MSHFlexGrid1.ColWidth(87) = 1200
        myform.MSHFlexGrid1.ColWidth(88) = 1200
        myform.MSHFlexGrid1.ColWidth(89) = 1200
        myform.MSHFlexGrid1.ColWidth(90) = 1200
        myform.MSHFlexGrid1.ColWidth(91) = 1500
        myform.MSHFlexGrid1.ColWidth(92) = 1500
        myform.MSHFlexGrid1.ColWidth(93) = 1500
        ' The last column is the widest numeric column at 1700 twips.
        myform.MSHFlexGrid1.ColWidth(94) = 1700

        ' An alignment of 1 is left-centre and 7 is right-centre. ColAlignment sets the body cells
        ' and ColAlignmentFixed sets the fixed header cells. Each column sets both so that a
        ' header lines up with its values. Changing only one of the pair leaves the header and its
        ' values aligned differently.
        myform.MSHFlexGrid1.ColAlignment(0) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(0) = 1

        ' Columns 0 to 2 are the only left-aligned columns.
        myform.MSHFlexGrid1.ColAlignment(1) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(1) = 1

        myform.MSHFlexGrid1.ColAlignment(2) = 1
        myform.MSHFlexGrid1.ColAlignmentFixed(2) = 1

        ' From column 3 on, every column is right-aligned so that the digits of quantities and
        ' amounts line up in their place values. Any column added after 94 needs its own width and
        ' both alignment lines, or it keeps the grid's defaults.
        myform.MSHFlexGrid1.ColAlignment(3) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(3) = 7

        myform.MSHFlexGrid1.ColAlignment(4) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(4) = 7

        myform.MSHFlexGrid1.ColAlignment(5) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(5) = 7

        myform.MSHFlexGrid1.ColAlignment(6) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(6) = 7

        myform.MSHFlexGrid1.ColAlignment(7) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(7) = 7

        myform.MSHFlexGrid1.ColAlignment(8) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(8) = 7

        myform.MSHFlexGrid1.ColAlignment(9) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(9) = 7

        myform.MSHFlexGrid1.ColAlignment(10) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(10) = 7

        myform.MSHFlexGrid1.ColAlignment(11) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(11) = 7

        myform.MSHFlexGrid1.ColAlignment(12) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(12) = 7

        myform.MSHFlexGrid1.ColAlignment(13) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(13) = 7

        myform.MSHFlexGrid1.ColAlignment(14) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(14) = 7

        myform.MSHFlexGrid1.ColAlignment(15) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(15) = 7

        myform.MSHFlexGrid1.ColAlignment(16) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(16) = 7

        myform.MSHFlexGrid1.ColAlignment(17) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(17) = 7

        myform.MSHFlexGrid1.ColAlignment(18) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(18) = 7

        myform.MSHFlexGrid1.ColAlignment(19) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(19) = 7

        myform.MSHFlexGrid1.ColAlignment(20) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(20) = 7

        myform.MSHFlexGrid1.ColAlignment(21) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(21) = 7

        myform.MSHFlexGrid1.ColAlignment(22) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(22) = 7

        myform.MSHFlexGrid1.ColAlignment(23) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(23) = 7

        myform.MSHFlexGrid1.ColAlignment(24) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(24) = 7

        myform.MSHFlexGrid1.ColAlignment(25) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(25) = 7

        myform.MSHFlexGrid1.ColAlignment(26) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(26) = 7

        myform.MSHFlexGrid1.ColAlignment(27) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(27) = 7

        myform.MSHFlexGrid1.ColAlignment(28) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(28) = 7

        myform.MSHFlexGrid1.ColAlignment(29) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(29) = 7

        myform.MSHFlexGrid1.ColAlignment(30) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(30) = 7

        myform.MSHFlexGrid1.ColAlignment(31) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(31) = 7

        myform.MSHFlexGrid1.ColAlignment(32) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(32) = 7

        myform.MSHFlexGrid1.ColAlignment(33) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(33) = 7

        myform.MSHFlexGrid1.ColAlignment(34) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(34) = 7

        myform.MSHFlexGrid1.ColAlignment(35) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(35) = 7

        myform.MSHFlexGrid1.ColAlignment(36) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(36) = 7

        myform.MSHFlexGrid1.ColAlignment(37) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(37) = 7

        myform.MSHFlexGrid1.ColAlignment(38) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(38) = 7

        myform.MSHFlexGrid1.ColAlignment(39) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(39) = 7

        myform.MSHFlexGrid1.ColAlignment(40) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(40) = 7

        myform.MSHFlexGrid1.ColAlignment(41) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(41) = 7

        myform.MSHFlexGrid1.ColAlignment(42) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(42) = 7

        myform.MSHFlexGrid1.ColAlignment(43) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(43) = 7

        myform.MSHFlexGrid1.ColAlignment(44) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(44) = 7

        myform.MSHFlexGrid1.ColAlignment(45) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(45) = 7

        myform.MSHFlexGrid1.ColAlignment(46) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(46) = 7

        myform.MSHFlexGrid1.ColAlignment(47) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(47) = 7

        myform.MSHFlexGrid1.ColAlignment(48) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(48) = 7

        myform.MSHFlexGrid1.ColAlignment(49) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(49) = 7

        myform.MSHFlexGrid1.ColAlignment(50) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(50) = 7

        myform.MSHFlexGrid1.ColAlignment(51) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(51) = 7

        myform.MSHFlexGrid1.ColAlignment(52) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(52) = 7

        myform.MSHFlexGrid1.ColAlignment(53) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(53) = 7

        myform.MSHFlexGrid1.ColAlignment(54) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(54) = 7

        myform.MSHFlexGrid1.ColAlignment(55) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(55) = 7

        myform.MSHFlexGrid1.ColAlignment(56) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(56) = 7

        myform.MSHFlexGrid1.ColAlignment(57) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(57) = 7

        myform.MSHFlexGrid1.ColAlignment(58) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(58) = 7

        myform.MSHFlexGrid1.ColAlignment(59) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(59) = 7

        myform.MSHFlexGrid1.ColAlignment(60) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(60) = 7

        myform.MSHFlexGrid1.ColAlignment(61) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(61) = 7

        myform.MSHFlexGrid1.ColAlignment(62) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(62) = 7

        myform.MSHFlexGrid1.ColAlignment(63) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(63) = 7

        myform.MSHFlexGrid1.ColAlignment(64) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(64) = 7

        myform.MSHFlexGrid1.ColAlignment(65) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(65) = 7

        myform.MSHFlexGrid1.ColAlignment(66) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(66) = 7

        myform.MSHFlexGrid1.ColAlignment(67) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(67) = 7

        myform.MSHFlexGrid1.ColAlignment(68) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(68) = 7

        myform.MSHFlexGrid1.ColAlignment(69) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(69) = 7

        myform.MSHFlexGrid1.ColAlignment(70) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(70) = 7

        myform.MSHFlexGrid1.ColAlignment(71) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(71) = 7

        myform.MSHFlexGrid1.ColAlignment(72) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(72) = 7

        myform.MSHFlexGrid1.ColAlignment(73) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(73) = 7

        myform.MSHFlexGrid1.ColAlignment(74) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(74) = 7

        myform.MSHFlexGrid1.ColAlignment(75) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(75) = 7

        myform.MSHFlexGrid1.ColAlignment(76) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(76) = 7

        myform.MSHFlexGrid1.ColAlignment(77) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(77) = 7

        myform.MSHFlexGrid1.ColAlignment(78) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(78) = 7

        myform.MSHFlexGrid1.ColAlignment(79) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(79) = 7

        myform.MSHFlexGrid1.ColAlignment(80) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(80) = 7

        myform.MSHFlexGrid1.ColAlignment(81) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(81) = 7

        myform.MSHFlexGrid1.ColAlignment(82) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(82) = 7

        myform.MSHFlexGrid1.ColAlignment(83) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(83) = 7

        myform.MSHFlexGrid1.ColAlignment(84) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(84) = 7

        myform.MSHFlexGrid1.ColAlignment(85) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(85) = 7

        myform.MSHFlexGrid1.ColAlignment(86) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(86) = 7

        myform.MSHFlexGrid1.ColAlignment(87) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(87) = 7

        myform.MSHFlexGrid1.ColAlignment(88) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(88) = 7

        myform.MSHFlexGrid1.ColAlignment(89) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(89) = 7

        myform.MSHFlexGrid1.ColAlignment(90) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(90) = 7

        myform.MSHFlexGrid1.ColAlignment(91) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(91) = 7

        myform.MSHFlexGrid1.ColAlignment(92) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(92) = 7

        myform.MSHFlexGrid1.ColAlignment(93) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(93) = 7

        ' Column 94 is the last one set. If the grid has more columns, the extra ones keep their
        ' default width and alignment.
        myform.MSHFlexGrid1.ColAlignment(94) = 7
        myform.MSHFlexGrid1.ColAlignmentFixed(94) = 7

    End Function


End Class
