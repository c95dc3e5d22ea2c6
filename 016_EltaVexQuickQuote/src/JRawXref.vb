''' <summary>
''' <para>Represents one <c>RawXref</c> model, where an Item Number is associated with an Attribute String which
''' represents the rules for configuring a custom item.</para>
''' </summary>
''' <remarks>
''' <see cref="EltaVex.QuickQuote.Interfaces.Model.IJRawXRef"/>
''' </remarks>
Public Class JRawXref
    Implements EltaVex.QuickQuote.Interfaces.Model.IJRawXRef

    Private m_itemNumber As String
    Private m_attributeString As String
    Private m_genericName As String

    ''' <summary>
    ''' Stores the three values exactly as given, with no trimming or null check, so a Nothing or
    ''' empty item number or attribute string comes back unchanged from the properties.
    ''' </summary>
    Sub New(itemNo As String, attributeString As String, genericName As String)

        m_itemNumber = itemNo
        m_attributeString = attributeString
        m_genericName = genericName

    End Sub

    Public ReadOnly Property ItemNumber As String Implements Interfaces.Model.IJRawXRef.ItemNumber
        Get
            Return m_itemNumber
        End Get
    End Property

    Public ReadOnly Property AttributeString As String Implements Interfaces.Model.IJRawXRef.AttributeString
        Get
            Return m_attributeString
        End Get
    End Property

    Public ReadOnly Property GenericName As String Implements Interfaces.Model.IJRawXRef.GenericName
        Get
            Return m_genericName
        End Get
    End Property

End Class
