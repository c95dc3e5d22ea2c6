' Declares, as private WithEvents fields of the form, the controls and components for a part
' lookup bar, a service parts list, a drawing panel, quantity and price boxes, OK and Cancel
' buttons, and Item, View and Help menus. Nothing is created or placed here, so each field stays
' Nothing until other code in the class assigns it. Because of WithEvents, a method of this class
' with a Handles clause naming a field gets that object's events once it is assigned, and it
' follows the field when a new object is assigned to it.
Partial Friend Class FItem
    Inherits Form

#Region "  windows Designer variable declarations  "

    ''' <summary>
    ''' ToolTip is a component rather than a control, so the form's controls collection does not
    ''' hold it; this field is the class's reference to it.
    ''' </summary>
    Private WithEvents ToolTip1 As ToolTip

#Region "Service Parts List"
    Private WithEvents uxServicePartsListView As ListView
#End Region ' "Service Parts List"

#Region "Information Bar"
    Private WithEvents uxPartNumberTextBox As TextBox
    Private WithEvents uxPartTypesButton As Button
    Private WithEvents uxLocationComboBox As ComboBox
    ''' <summary>
    ''' The left and right AttributesPanel fields are separate instances, so a Handles clause must
    ''' name each one whose events it should receive.
    ''' </summary>
    Private WithEvents uxLeftAttributesPanel As AttributesPanel
    Private WithEvents uxPartNumberComboBox As ComboBox
    Private WithEvents uxPartNumberLookupButton As Button
#End Region ' "Information Bar"

#Region "Toolbar"
    Private WithEvents uxMainToolBar As ToolStrip
#End Region ' "Toolbar"

#Region "Drawing Panel Controls"
    Private WithEvents uxDrawingPictureBox As PictureBox
    Private WithEvents uxDrawingPanel As Panel
#End Region ' "Drawing Panel Controls"

#Region "Line Item Panel Controls"
    Private WithEvents uxQuantityTextBox As TextBox
    Private WithEvents uxPriceButton As Button
    Private WithEvents uxDrawingNumberTextBox As TextBox
    Private WithEvents uxLocationTextBox As TextBox

    Private WithEvents uxOkButton As Button
    Private WithEvents uxCancelButton As Button

    Private WithEvents uxRightAttributesPanel As AttributesPanel
#End Region ' "Line Item Panel Controls"

#Region "Description Rich Text Box Controls"

    Private WithEvents uxFilterDescriptionTextBox As ExtendedTextBox

#End Region ' "Description Rich Text Box Controls"

#Region " Labels"

    Private WithEvents uxPartNumberLabel As Label
    Private WithEvents uxUnitOfMeasureLabel As Label
    Private WithEvents uxUoMLabel As Label

    Private WithEvents uxItemDescription2Label As Label
    Private WithEvents uxDescription2Label As Label

    Private WithEvents uxItemDescription1Label As Label
    Private WithEvents uxDescription1Label As Label

    Private WithEvents uxPricingLabel As Label

    Private WithEvents uxExtendedLabel As Label
    Private WithEvents uxUnitLabel As Label
    Private WithEvents uxListLabel As Label
    Private WithEvents uxNetLabel As Label
    Private WithEvents uxQuantityLabel As Label

    ''' <summary>
    ''' These four text boxes sit in the labels region, but they are TextBox fields, so they can
    ''' raise text and focus events like the other boxes.
    ''' </summary>
    Private WithEvents uxBaseNetPriceTextBox As TextBox
    Private WithEvents uxQtyListPriceTextBox As TextBox
    Private WithEvents uxBaseListPriceTextBox As TextBox
    Private WithEvents uxQtyNetPriceTextBox As TextBox

    Private WithEvents uxDrawingNumberLabel As Label
    Private WithEvents uxLocationLabel As Label

#End Region ' "Labels"

#Region " Line Item Menu Controls"

    Private WithEvents uxItemSaveMenuItem As ToolStripMenuItem
    Private WithEvents uxItemSeparator1MenuItem As ToolStripSeparator
    Private WithEvents uxItemCopyDrawingMenuItem As ToolStripMenuItem
    Private WithEvents uxItemExportDxfMenuItem As ToolStripMenuItem
    Private WithEvents uxItemPrintMenuItem As ToolStripMenuItem

    Private WithEvents uxItemSeparator2MenuItem As ToolStripSeparator
    Private WithEvents uxItemPropertiesMenuItem As ToolStripMenuItem
    Private WithEvents uxItemCloseMenuItem As ToolStripMenuItem
#End Region ' "Line Item Menu Controls"

    ''' <summary>
    ''' The Item and View parent menu items are declared outside the regions for their sub-items,
    ''' but ownership on the strip depends on how the items are added, not on where they are
    ''' declared.
    ''' </summary>
    Private WithEvents uxItemMenuItem As ToolStripMenuItem

#Region " View Menu Controls"

    Private WithEvents uxViewCustomBarEditorMenuItem As ToolStripMenuItem
    Private WithEvents uxViewSeparator1MenuItem As ToolStripSeparator
    Private WithEvents uxViewConversionCalculatorMenuItem As ToolStripMenuItem

#End Region ' "View Menu Controls"

    Private WithEvents uxViewMenuItem As ToolStripMenuItem

#Region " Help Menu"

    Private WithEvents uxHelpContentsMenuItem As ToolStripMenuItem
    Private WithEvents uxHelpSearchMenuItem As ToolStripMenuItem
    Private WithEvents uxHelpSeparator1MenuItem As ToolStripSeparator

#End Region ' " Help Menu"
    ''' <summary>
    ''' This field and uxHelpReleaseNotesMenuItem are distinct, so each needs its own Handles
    ''' binding for its clicks.
    ''' </summary>
    Private WithEvents _mnuHelpReleaseNotes_0 As ToolStripMenuItem
    Private WithEvents uxHelpReleaseNotesMenuItem As ToolStripMenuItem
    Private WithEvents uxHelpSeparator2MenuItem As ToolStripSeparator

#End Region ' "windows Designer variable declarations "

End Class
