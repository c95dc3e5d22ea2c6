' Models a hidden working attribute that holds a value and its numeric form for use by other code.
' It is never enabled, has no description and is not public, and it asks for no non-attribute
' processing. TrySetValueSpecific accepts every value, marks the parent dirty when the value
' changes, and stores the unscaled numeric value.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model
Friend Class TempAttribute
    Inherits AttributeBase

    Protected Sub New(newParent As LineItem, oldItem As TempAttribute)
        MyBase.New(newParent, oldItem)

        m_convertedValue = oldItem.m_convertedValue
    End Sub

    Public Sub New(parent As LineItem, catalog As Interfaces.CatalogManager.ICatalog, data As Interfaces.Model.IAttribute)
        MyBase.New(parent, catalog, data)
    End Sub

    Public NotOverridable Overrides ReadOnly Property AttributeType As String
        Get
            Return "Z"
        End Get
    End Property

    Public Overrides ReadOnly Property AttributeTypeValue As AttributeTypeValues
        Get
            Return AttributeTypeValues.Temp
        End Get
    End Property

    Public Overrides ReadOnly Property ConvertedValue As Double
        Get
            Return m_convertedValue
        End Get
    End Property

    ''' <summary>
    ''' Numeric form of the current value; unlike SetAttribute, it is never divided by Factor.
    ''' </summary>
    Private m_convertedValue As Double = 0

    Public NotOverridable Overrides Function GetDescription() As String
        Return String.Empty
    End Function

    Public NotOverridable Overrides ReadOnly Property IsPublic As Boolean
        Get
            Return False
        End Get
    End Property

    Public NotOverridable Overrides Function TrySetValueSpecific(attrValue As AttributeValue) As Boolean
        ' The parent is marked dirty when there is no previous value or the value differs,
        ' ignoring case.
        If (m_previousValue Is Nothing OrElse Not String.Equals(m_previousValue.Value, attrValue.Value, StringComparison.OrdinalIgnoreCase)) Then
            m_parent.AddDirtyAttribute(Me)
        End If

        Reset()

        m_currentValue = attrValue.Copy
        m_hasBeenSet = True

        ' The numeric form comes straight from the incoming value and stays until the next set or
        ' a clearing reset.
        m_convertedValue = ConversionFunctions.ConvertValueToDecimalValue(attrValue.Value)

        Return True
    End Function

    Protected NotOverridable Overrides Sub ProcessAttributeSpecific(ByRef runNonAttributeProcessing As Boolean)
        ' Tells the caller to skip non-attribute processing for this attribute.
        runNonAttributeProcessing = False
    End Sub

    Public NotOverridable Overrides Sub Reset(clearValue As Boolean)
        If clearValue Then
            m_convertedValue = 0
        End If
        MyBase.Reset(clearValue)
    End Sub

    Public NotOverridable Overrides Function CheckIfEnabled() As Boolean
        Return False
    End Function

    Public NotOverridable Overrides Function Copy(newParent As LineItem) As AttributeBase

        Try
            Return New TempAttribute(newParent, Me)
        Catch ex As Exception
            Throw
        End Try

    End Function

End Class
