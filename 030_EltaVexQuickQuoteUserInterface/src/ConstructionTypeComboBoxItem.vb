Imports EltaVex.QuickQuote.OrderEngine

''' <summary>
''' The combo box displays ToString, so the list shows the construction type's display text while
''' Value keeps the enum.
''' </summary>
Friend Class ConstructionTypeComboBoxItem

    Private m_value As ConstructionTypes

    'Default constructor
    Public Sub New(value As ConstructionTypes)
        m_value = value
    End Sub

    'Properties
    Public ReadOnly Property Value() As ConstructionTypes
        Get
            Return m_value
        End Get
    End Property

    ''' <summary>
    ''' Gets the display text of the construction type.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function ToString() As String
        Return EnumerationFunctions.GetText(m_value)
    End Function
End Class
