' Types that two report files (ReportEssNet.RG_PendingChallanPartyWise_Main_Fast.vb and
' ReportEssNet.ProductWisePurchaseReport_Fast_Main.vb) declare variables of but never use; the
' forms and the printer class they named are not in the tree, so they stand here with no members.
Public Class FrmSelDate
    Inherits Form
End Class

Public Class SK_FrmPrintEx
    Inherits Form
End Class

Public Class ComboBoxItem
End Class

Public Class Printer
End Class

' Report layout passed as letterformat: the default (0) shows the report form.
Public Enum enmReportFormat
    RepDefault = 0
End Enum

' Report codes written into the display stack record ("<title>|PMS|<code>"); the code the other
' entries give is 5.
Public Enum SubReports
    SUB_ANALYSISPRODUCTSALE = 5
    SUB_ANALYSISSALEPAYMENT = 5
End Enum

Public Enum Enumdate
    Mis = 5
End Enum

Public Enum er
    userlog = 5
End Enum

Public Enum enmReportAction
    RepAcDisplay = 5
End Enum

Public Enum PmsModuleNumber
    PmsMR = 5
End Enum

Public Enum PMS
    Sale_Report = 5
End Enum

Module ReportCodes
    Public Const Version_1 As Integer = 5
    ' Grid alignments two report files use without the enum's name.
    Public Const flexAlignLeftCenter = MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignLeftCenter
    Public Const flexAlignRightCenter = MSHierarchicalFlexGridLib.AlignmentSettings.flexAlignRightCenter
End Module
