Imports System.Xml

Namespace Global.Eltavex.OrderEntry.Services.Common

    ''' <summary>
    ''' Namespace helpers for the XML of an export package.
    ''' </summary>
    Public NotInheritable Class XMLUtility

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The element's own namespace gets the prefix "def", so that XPath can name its elements.
        ''' </summary>
        Public Shared Function BuildNSM(ByVal element As XElement) As XmlNamespaceManager
            Dim nsm As New XmlNamespaceManager(New NameTable())
            nsm.AddNamespace("def", element.GetDefaultNamespace().NamespaceName)
            Return nsm
        End Function

    End Class

End Namespace
