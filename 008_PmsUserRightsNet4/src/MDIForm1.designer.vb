<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIForm1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents DiagnosisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DrugGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompositionWithChemicalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContraIndicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SideEffectsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DosageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompositionWiseProductToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompositionToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDailyTransactionPatch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SupplierReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuservicecleardata As System.Windows.Forms.ToolStripMenuItem
End Class
