' Types the report files declare variables of but never use (ReportEssNet.124, .140, .373); the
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
