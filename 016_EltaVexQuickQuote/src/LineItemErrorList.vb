''' <summary>
''' Holds the distinct error messages reported for one line, identified by a catalog ID and a line
''' number. AddMessage adds a message only when the list does not already contain that exact string.
''' Messages returns the list itself, not a copy.
''' </summary>
Public Class LineItemErrorList
    Private m_catalogID As System.Guid
    Private m_lineNumber As String = String.Empty
    Private m_lineErrors As List(Of String)

    Public ReadOnly Property CatalogID As Guid
        Get
            Return m_catalogID
        End Get
    End Property

    Public ReadOnly Property LineNumber As String
        Get
            Return m_lineNumber
        End Get
    End Property

    Public ReadOnly Property Messages As List(Of String)
        Get
            Return m_lineErrors
        End Get
    End Property

    Public Sub New(ByVal catalogID As Guid, ByVal lineNumber As String)
        m_catalogID = catalogID
        m_lineNumber = lineNumber
        m_lineErrors = New List(Of String)
    End Sub

    Public Sub AddMessage(ByVal lineError As String)
        If Not m_lineErrors.Contains(lineError) Then
            m_lineErrors.Add(lineError)
        End If
    End Sub
End Class
