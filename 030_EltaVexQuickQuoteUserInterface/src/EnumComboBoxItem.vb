''' <summary>
''' Wraps a structure value for a combo box; Value returns it, and ToString shows
''' EnumerationFunctions.GetText's text for it.
''' </summary>
Friend Class EnumComboBoxItem(Of T As Structure)
    Private m_value As T

    Public Sub New(value As T)
        m_value = value
    End Sub

    Public ReadOnly Property Value As T
        Get
            Return m_value
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return EnumerationFunctions.GetText(m_value)
    End Function
End Class
