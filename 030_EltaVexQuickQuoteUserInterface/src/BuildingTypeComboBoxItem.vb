' Wraps a BuildingTypes value as a list item whose shown text comes from
' EnumerationFunctions.GetBuildText.
Imports EltaVex.QuickQuote.OrderEngine

Class BuildingTypeComboBoxItem

  Public Sub New(ByVal value As BuildingTypes)

    Me.m_value = value

  End Sub

  Public ReadOnly Property Value As BuildingTypes
    Get
      Return m_value
    End Get
  End Property

  Private m_value As BuildingTypes

  Public Overrides Function ToString() As String
    Return EnumerationFunctions.GetBuildText(m_value)
  End Function
End Class
