Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model

''' <summary>
''' Finds the book code of a line item's generic for given sizes, as the book code formulas ask:
''' the line item gives the generic, price version and, when asked, the values of the generic's
''' match attributes.
''' </summary>
Public Class BookCodeLookup
    Implements IDisposable

    Private m_dataManager As DataManagerBase
    Private m_lineitem As ILineItem
    Private ReadOnly m_checkVisibility As Boolean
    Private ReadOnly m_useMatchValues As Boolean
    Private ReadOnly m_requiresMatchValue As Boolean

    Public Sub New(ByVal dataManager As DataManagerBase, ByVal lineitem As ILineItem, ByVal checkVisibility As Boolean, ByVal useMatchValues As Boolean, ByVal requiresMatchValue As Boolean)
        m_dataManager = dataManager
        m_lineitem = lineitem
        m_checkVisibility = checkVisibility
        m_useMatchValues = useMatchValues
        m_requiresMatchValue = requiresMatchValue
    End Sub

    ''' <summary>
    ''' A negative size leaves that size open. When a match value is required and the line item
    ''' has none for a match attribute, no book code is found. Returns the book code, or "".
    ''' </summary>
    Public Function FindBookCodeWithSizes(ByVal size1 As Double, ByVal size2 As Double, ByVal size3 As Double) As String
        Dim matchValues(2) As String
        If m_useMatchValues Then
            Dim bookAttributes As IBookCodeAttributes = m_dataManager.GetBookCodeAttributes(m_lineitem.GenericItemID)
            If bookAttributes IsNot Nothing Then
                Dim names() As String = {bookAttributes.MatchAttribute1, bookAttributes.MatchAttribute2, bookAttributes.MatchAttribute3}
                For i As Integer = 0 To 2
                    If String.IsNullOrEmpty(names(i)) Then Continue For
                    Dim attr As Interfaces.Attributer.IAttribute = Nothing
                    If m_lineitem.MIDEVIOAttributes.TryGetValue(names(i), attr) Then matchValues(i) = attr.ResponseStringValue
                    If m_requiresMatchValue AndAlso String.IsNullOrEmpty(matchValues(i)) Then Return String.Empty
                Next
            End If
        End If

        Dim found As IBookCode = m_dataManager.FindBookCode(m_lineitem.Settings.OperatingMode, m_lineitem.GenericItemID, Nothing, m_lineitem.PriceVersion,
                                                            OpenIfNegative(size1), Nothing, Nothing, OpenIfNegative(size2), Nothing, Nothing, OpenIfNegative(size3), Nothing, Nothing,
                                                            matchValues(0), matchValues(1), matchValues(2), m_checkVisibility)
        Return If(found Is Nothing, String.Empty, found.BookCode)
    End Function

    Private Shared Function OpenIfNegative(ByVal size As Double) As Double?
        Return If(size < 0, CType(Nothing, Double?), size)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_dataManager = Nothing
        m_lineitem = Nothing
    End Sub

End Class
