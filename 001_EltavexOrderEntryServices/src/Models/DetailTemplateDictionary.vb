' Wraps a Guid-keyed map of detail template lists behind Interfaces.IDetailTemplateDictionary.
Imports System.Runtime.CompilerServices

Namespace Global.Eltavex.OrderEntry.Services.Models
Public Class DetailTemplateDictionary
    Implements Interfaces.IDetailTemplateDictionary
    ''' <summary>
    ''' Starts empty, so reading DetailTemplates before any set gives an empty map, not Nothing.
    ''' </summary>
    Private m_dictionary As New Dictionary(Of Guid, List(Of Interfaces.IDetailTemplate))
    Public Property DetailTemplates As Dictionary(Of Guid, List(Of Interfaces.IDetailTemplate)) Implements Interfaces.IDetailTemplateDictionary.DetailTemplates
        Get
            Return m_dictionary
        End Get
        Set(value As Dictionary(Of Guid, List(Of Interfaces.IDetailTemplate)))
            ' Stores the given reference itself, so the caller's later changes show here.
            m_dictionary = value
        End Set
    End Property

End Class
End Namespace
