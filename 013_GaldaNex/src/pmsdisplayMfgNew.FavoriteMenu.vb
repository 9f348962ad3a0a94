Partial Class pmsdisplayMfgNew
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents MenuSaveMakeDefaultSetting As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuOverwriteSetting As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ColReportSavedBox As System.Windows.Forms.ToolStripComboBox
    Public WithEvents SettingMakeDefault As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents DelSetting As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Walks the whole drop-down tree below mnu and hooks every menu item at every depth.
    ''' Separators and other non-menu items are skipped, and an exception on one item does not stop
    ''' the rest of the loop.
    ''' </summary>
    Private Sub AddHandlerForMouseClick(ByVal mnu As ToolStripMenuItem)
        For Each obj As Object In mnu.DropDownItems
            Try
                If TypeOf obj Is ToolStripMenuItem Then
                    Dim mnuChild As ToolStripMenuItem = obj

                    ' Each handler is removed before it is added, so calling this again on the
                    ' same menu leaves one subscription per item instead of stacking duplicates.
                    RemoveHandler mnuChild.MouseDown, AddressOf SendToFavoritemnu_Click
                    AddHandler mnuChild.MouseDown, AddressOf SendToFavoritemnu_Click

                    RemoveHandler mnuChild.Click, AddressOf SendToFavoritemnuClick
                    AddHandler mnuChild.Click, AddressOf SendToFavoritemnuClick

                    AddHandlerForMouseClick(obj)
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub
    ''' <summary>
    ''' A right click on a leaf item adds a temporary "Add To Favorite" child item and opens it. A
    ''' left click runs the same filtered caption lookup as the Click handler.
    ''' </summary>
    Private Sub SendToFavoritemnu_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim mnu As System.Windows.Forms.ToolStripMenuItem = CType(sender, System.Windows.Forms.ToolStripMenuItem)
            ' SendToFavorite reads this field later, so it must be set before the temporary item
            ' can be clicked.
            Mymenujk = mnu

            Dim newMnu As New System.Windows.Forms.ToolStripMenuItem()
            newMnu.Text = "Add To Favorite"
            newMnu.BackColor = Color.Azure
            RemoveHandler newMnu.Click, AddressOf SendToFavorite
            RemoveHandler mnu.DropDownClosed, AddressOf fav_DropDownClosed
            AddHandler newMnu.Click, AddressOf SendToFavorite
            ' Removing before adding keeps repeated right clicks on the same item from attaching
            ' fav_DropDownClosed more than once.
            AddHandler mnu.DropDownClosed, AddressOf fav_DropDownClosed

            ' Only items without children get the temporary entry. Once it is added the item has a
            ' child, so a second right click while it is open adds nothing.
            If mnu.HasDropDownItems = False Then
                mnu.DropDownItems.Add(CType(newMnu, System.Windows.Forms.ToolStripItem))
                mnu.ShowDropDown()
            End If
        ElseIf e.Button = System.Windows.Forms.MouseButtons.Left Then
            With CType(sender, System.Windows.Forms.ToolStripMenuItem)
                If .HasDropDownItems = False Then
                    Dim TopParentmnu As String = ""
                    TopParentmnu = JK_GetMenuTopParent(CType(sender, System.Windows.Forms.ToolStripMenuItem))
                    ' Items under these top-level menu names, and the exit item, are excluded. The
                    ' names are compared exactly as written, so a renamed top-level menu falls out
                    ' of this filter.
                    If Not (TopParentmnu = "mnureport" Or _
                                    TopParentmnu = "mnuservice" Or _
                                    TopParentmnu = "mnuutl" Or _
                        TopParentmnu = "mnuHelp" Or _
                        TopParentmnu = "mnuWindow" _
                        ) AndAlso .Name <> "mnupurexit" Then
                        Dim C As String = .Text
                        C = JK_GetFullMenuCaption(CType(sender, System.Windows.Forms.ToolStripMenuItem), C)
                    End If
                End If
            End With
        End If
    End Sub
    Private Sub SendToFavoritemnuClick(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, System.Windows.Forms.ToolStripMenuItem)
            If .HasDropDownItems = False Then
                Dim TopParentmnu As String = ""
                TopParentmnu = JK_GetMenuTopParent(CType(sender, System.Windows.Forms.ToolStripMenuItem))
                If Not (TopParentmnu = "mnureport" Or _
                                TopParentmnu = "mnuservice" Or _
                                TopParentmnu = "mnuutl" Or _
                    TopParentmnu = "mnuHelp" Or _
                    TopParentmnu = "mnuWindow") AndAlso .Name <> "mnupurexit" Then
                    Dim C As String = .Text
                    C = JK_GetFullMenuCaption(CType(sender, System.Windows.Forms.ToolStripMenuItem), C)
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Builds the caption upward through the owners, using ByRef. For example, "Stock Register"
    ''' under "Reports" under "Inventory" gives "Inventory &gt; Reports &gt; Stock Register".
    ''' </summary>
    Function JK_GetFullMenuCaption(ByVal mnu As ToolStripMenuItem, ByRef mnucaption As String)
        Try
            ' Stops at an item with no owning menu item. If an owner is not a ToolStripMenuItem,
            ' the cast throws, and the caption built so far is returned.
            Dim CMenu As ToolStripMenuItem = mnu.OwnerItem
            If CMenu Is Nothing Then Return mnucaption
            mnucaption = CMenu.Text & " > " & mnucaption
            ' The return value is discarded. The result comes back through the ByRef parameter.
            JK_GetFullMenuCaption(CMenu, mnucaption)
        Catch Ex As Exception
        End Try
        Return mnucaption
    End Function
    ''' <summary>
    ''' Returns the Name of the topmost owning menu item, or the item's own Name if it has no owner.
    ''' </summary>
    Function JK_GetMenuTopParent(ByVal mnu As ToolStripMenuItem, Optional ByRef mnuName As String = "")
        Try
            mnuName = mnu.Name
            Dim CMenu As ToolStripMenuItem = mnu.OwnerItem
            If CMenu Is Nothing Then Return mnuName
            mnuName = CMenu.Name
            JK_GetMenuTopParent(CMenu, mnuName)
        Catch Ex As Exception
        End Try
        Return mnuName
    End Function
    ''' <summary>
    ''' Depends on a right click having set Mymenujk first.
    ''' </summary>
    Private Sub SendToFavorite(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
        Dim C As String = Mymenujk.Text
        C = JK_GetFullMenuCaption(Mymenujk, C)

    End Sub
    Private Sub fav_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs)
        Try
            With CType(sender, System.Windows.Forms.ToolStripMenuItem)
                If .HasDropDownItems Then
                    Dim ii As Integer = 0
                    For ii = 0 To .DropDownItems.Count - 1
                        ' Matches by text, so this must stay identical to the caption set in
                        ' SendToFavoritemnu_Click. Any item with this text is removed.
                        If .DropDownItems(ii).Text = "Add To Favorite" Then
                            Dim itm As New System.Windows.Forms.ToolStripMenuItem
                            itm = CType(.DropDownItems(ii), System.Windows.Forms.ToolStripMenuItem)
                            .DropDownItems.Remove(itm)
                            .ShowDropDown()
                        End If
                    Next
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    Public WithEvents GSTInputOutputReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents GSTIOOnSaleBasicToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents HSNSummaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents HSNSummaryToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents HSNBillCopyDateWiseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents HSNBillCopyDateWiseToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TaxStructureListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents HSNWiseTaxListWithTaxPlanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ReverseChargeReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents AdvanceReceiptReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents AdvancePaymentReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents InterIntraStateIOReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnureversecharge As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents DailyProductReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents SaleWithoutOrderAndQuotationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents StockRegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents DayWiseStockReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#End Region
End Class
