Partial Public Class MDIForm1
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Fields declared WithEvents are what Handles clauses bind to. Assigning a new item to one of
  ''' them moves its handlers to the new item, and an item created without going through the field
  ''' gets no handlers.
  ''' </summary>
  Public WithEvents mnupmstaxstructure As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents GodownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  ''' <summary>
  ''' This is a separate item from GodownToolStripMenuItem above. Any Handles clause names the field
  ''' exactly, so renaming either field means updating its handlers too.
  ''' </summary>
  Public WithEvents GodownToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripSeparator47 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents GodownStructureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents BrandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents Level1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents Level2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents Level3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents Level4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents CompositionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents mnuaccountaccgroup1 As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnupartyent As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents mnuaccmaster As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents mnuaccountaccgroup As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuutlmasterledger As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripSeparator49 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents TerritoryHierarchyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents mnuutlPartySelectionBrowser As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents TaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents SaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents PurchaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnucredis1 As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnucredissupplier As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnucredis As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ComboDiscountToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripSeparator57 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents mnucrescheme As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripSeparator58 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents PartyProductRatePlanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents mnucrebillseries As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuaccountacc As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuconversion As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuconmaster As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuprodgtype As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuutlletterent As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuUtlSendLetter As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripMenuItem22 As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents PropertyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents PropertyMasterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents PropertyBillingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents discountwiseratechange As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuacct As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuaccmoneyent As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnusalebillwisecoll As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuutlmreceiptissue As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents mnuvocmainent As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuaccjouent As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuaccmultivoucher As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
  Public WithEvents MNUEMI As System.Windows.Forms.ToolStripMenuItem
  ''' <summary>
  ''' The type here is unqualified, unlike the other fields. It resolves only while
  ''' System.Windows.Forms is imported for this file or project.
  ''' </summary>
  Public WithEvents BankingToolStripMenuItem As ToolStripMenuItem
End Class
