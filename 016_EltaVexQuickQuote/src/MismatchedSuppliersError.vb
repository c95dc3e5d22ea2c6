' Carries the details of one supplier mismatch: a catalog, a message, and a dictionary of strings
' keyed by quote number. Callers read it through IMismatchedSuppliersError. The constructor is the
' only place the fields are set. The dictionary is kept by reference, so later changes made by the
' caller show through QuoteNumbersAndSuppliers.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

Public Class MismatchedSuppliersError
    Implements IMismatchedSuppliersError

    Private m_catalog As ICatalog = Nothing
    Private m_message As String = String.Empty
    Private m_quoteNumbersAndSuppliers As Dictionary(Of String, String) = Nothing

    Public Sub New(ByVal catalog As ICatalog, ByVal message As String, ByVal quoteNumbersAndSuppliers As Dictionary(Of String, String))
        m_catalog = catalog
        m_message = message
        m_quoteNumbersAndSuppliers = quoteNumbersAndSuppliers
    End Sub

    Public ReadOnly Property Catalog As ICatalog Implements IMismatchedSuppliersError.Catalog
        Get
            Return m_catalog
        End Get
    End Property

    Public ReadOnly Property Message As String Implements IMismatchedSuppliersError.Message
        Get
            Return m_message
        End Get
    End Property

    Public ReadOnly Property QuoteNumbersAndSuppliers As Dictionary(Of String, String) Implements IMismatchedSuppliersError.QuoteNumbersAndSuppliers
        Get
            Return m_quoteNumbersAndSuppliers
        End Get
    End Property
End Class
