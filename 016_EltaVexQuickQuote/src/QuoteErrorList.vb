' Collects validation messages for a single quote. General messages go into a list that callers
' fill directly through ErrorMessages, while per-detail messages are grouped by detail through
' AddDetailError. Both collections are handed out by reference, so changes made through them show
' up for every holder of this object.
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Friend Class QuoteErrorList
    Implements IQuoteErrors

    Private m_quote As IQuote = Nothing
    Private m_errorMessages As New List(Of String)
    Private m_detailErrors As New Dictionary(Of EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, List(Of String))

    Public Sub New(ByVal quote As IQuote)

        m_quote = quote
    End Sub

    Public ReadOnly Property ErrorMessages() As System.Collections.Generic.List(Of String) Implements IQuoteErrors.ErrorMessages
        Get
            Return m_errorMessages
        End Get
    End Property

    Public ReadOnly Property DetailErrors() As System.Collections.Generic.Dictionary(Of EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, System.Collections.Generic.List(Of String)) Implements IQuoteErrors.DetailErrors
        Get
            Return m_detailErrors
        End Get
    End Property

    Public ReadOnly Property Quote() As IQuote Implements IQuoteErrors.Quote
        Get
            Return m_quote
        End Get
    End Property

    Public Sub AddDetailError(ByVal detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, ByVal errorMessage As String)
        Dim errorList As List(Of String) = Nothing

        ' A detail's list is created the first time it gets an error, so details with no errors
        ' have no key. A repeated message for the same detail is stored once: adding "X" twice
        ' leaves one entry.
        If Not m_detailErrors.TryGetValue(detail, errorList) Then
            errorList = New List(Of String)
            m_detailErrors.Add(detail, errorList)
        End If

        If Not errorList.Contains(errorMessage) Then errorList.Add(errorMessage)
    End Sub

End Class
