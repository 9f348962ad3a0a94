Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pmsdisplayMfgNew
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' The class is Friend, so Public here reaches no further than Friend: only code in this
	''' assembly sees these members. Fields declared without WithEvents, like this one, cannot be
	''' named in a Handles clause.
	''' </summary>
	Public ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' The dialogs are not WithEvents, so their outcome comes back through the DialogResult that
	''' ShowDialog returns. On Cancel the file name, font, color and printer choices are left as
	''' they were before the dialog opened.
	''' </summary>
	Public CommonDialog1Open As System.Windows.Forms.OpenFileDialog
	Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
	Public CommonDialog1Font As System.Windows.Forms.FontDialog
	Public CommonDialog1Color As System.Windows.Forms.ColorDialog
	''' <summary>
	''' ShowDialog on a PrintDialog throws ArgumentException unless Document or PrinterSettings is
	''' set first.
	''' </summary>
	Public CommonDialog1Print As System.Windows.Forms.PrintDialog
    Friend WithEvents ToolStripSeparator39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripDDButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator44 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator45 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator46 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaleReportToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurchaseReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OtherReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FinalStatementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompanyWiseBillWiseReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurchaseAndSaleReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonthlyExpenseReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DateWiseBillWiseExpenseReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncomeAndExpenseReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MonthlySummaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductionLedgerEntryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProtocolMfgProcedureDetailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Short holds -32768 to 32767. Under Option Strict Off an Integer column index is narrowed to
    ''' Short without a cast, so an index of 32768 or more throws OverflowException. The -1 that
    ''' DataGridView uses for the row header column still fits.
    ''' </summary>
    Public intDragColumn As Short
	Private NewWinFlag As Short
	''' <summary>
	''' This is declared As Object and not initialized here, so it starts as Nothing. Under Option
	''' Strict Off a test such as If IsMaskDateBlank Then treats Nothing as False.
	''' </summary>
	Private IsMaskDateBlank As Object
End Class
