' Defines a catalog attribute that carries a set formula but never holds a value, a description or
' a place on screen. It refuses values from the attribute string, is never visible or public, and
' clears the non-attribute processing flag; FormulaName exposes the catalog's set formula, and
' Copy rebinds the attribute to a new line item.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Model

Friend Class MullValidationAttribute

    Inherits AttributeBase

    Protected Sub New(newParent As LineItem, oldItem As MullValidationAttribute)
        MyBase.New(newParent, oldItem)
    End Sub

    Public Sub New(parent As LineItem, catalog As ICatalog, data As EltaVex.QuickQuote.Interfaces.Model.IAttribute)
        MyBase.New(parent, catalog, data)
    End Sub

    Public Overrides ReadOnly Property AttributeType As String
        Get
            Return "V"
        End Get
    End Property

    Public Overrides ReadOnly Property AttributeTypeValue As AttributeTypeValues
        Get
            Return AttributeTypeValues.Mull
        End Get
    End Property

    Public Overrides Function GetDescription() As String
        'Mull Attributes do not have a description
        Return String.Empty
    End Function

    Public Overrides ReadOnly Property IsPublic As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Reads m_data with no null check, so an instance needs the constructor that takes catalog
    ''' data.
    ''' </summary>
    Public Overrides ReadOnly Property FormulaName As String
        Get
            Return m_data.SetFormula
        End Get
    End Property

    ''' <summary>
    ''' Returning False reports that the value was not taken.
    ''' </summary>
    Public Overrides Function TrySetValueSpecific(attrValue As AttributeValue) As Boolean
        'Cannot be set via the attribute string
        Return False
    End Function

    Protected Overrides Sub ProcessAttributeSpecific(ByRef runNonAttributeProcessing As Boolean)
        runNonAttributeProcessing = False
    End Sub

    Public Overrides Function CheckIfVisible() As Boolean
        'Never display a Mull attribute
        Return False
    End Function

    Public Overrides Function Copy(newParent As LineItem) As AttributeBase
        Try
            Return New MullValidationAttribute(newParent, Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
