''' <summary>
''' Product Group Abbreviations which can span to most enterprise datafiles
''' </summary>
Public NotInheritable Class ProductGroups
  ''' <summary>The Accessory ProductGroup</summary>
  Public Const Accessory As String = "A"

  ''' <summary>The default generic PG</summary>
  Public Const DefaultGeneric As String = "F"

  ''' <summary>The non-eltavex product group</summary>
  Public Const NonEltaVex As String = "Z"

  ''' <summary>The placeholder product group</summary>
  Public Const Placeholder As String = "PH"

  ''' <summary>
  ''' The private constructor keeps the class from being instantiated, so its constants and shared
  ''' checks are used only through the type name.
  ''' </summary>
  Private Sub New()
  End Sub

  ''' <summary>
  ''' Compares the detail's ItemType with "PH" using an ordinal, case-insensitive test, so "ph" also
  ''' matches. A Nothing detail throws.
  ''' </summary>
  Public Shared Function IsPlaceholder(ByVal detail As Interfaces.OrderEngine.IDetail) As Boolean
    Return String.Equals(detail.ItemType, ProductGroups.Placeholder, StringComparison.OrdinalIgnoreCase)
  End Function

  ''' <summary>
  ''' For line items, the group comes from the item's Generic.ProductGroupID instead of an ItemType,
  ''' so Generic must not be Nothing.
  ''' </summary>
  Public Shared Function IsPlaceholder(ByVal lineitem As Interfaces.Attributer.ILineItem) As Boolean
    Return String.Equals(lineitem.Generic.ProductGroupID, ProductGroups.Placeholder, StringComparison.OrdinalIgnoreCase)
  End Function

  ''' <summary>
  ''' Uses the same case-insensitive test against the default generic group "F" on ItemType.
  ''' </summary>
  Public Shared Function IsDefaultGeneric(ByVal detail As Interfaces.OrderEngine.IDetail) As Boolean
    Return String.Equals(detail.ItemType, ProductGroups.DefaultGeneric, StringComparison.OrdinalIgnoreCase)
  End Function

  Public Shared Function IsDefaultGeneric(ByVal lineitem As Interfaces.Attributer.ILineItem) As Boolean
    Return String.Equals(lineitem.Generic.ProductGroupID, ProductGroups.DefaultGeneric, StringComparison.OrdinalIgnoreCase)
  End Function

  ''' <summary>
  ''' Checks the generic's own ProductGroupID directly, with no detail or line item around it.
  ''' </summary>
  Public Shared Function IsDefaultGeneric(ByVal generic As Interfaces.CatalogManager.IGeneric) As Boolean
    Return String.Equals(generic.ProductGroupID, ProductGroups.DefaultGeneric, StringComparison.OrdinalIgnoreCase)
  End Function

End Class
