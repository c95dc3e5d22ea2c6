Imports System.Web.Script.Serialization

''' <summary>
''' JSON text to and from the classes that the web services exchange.
''' </summary>
Public Module JsonHelper

    Public Function JsonSerializer(Of T)(value As T) As String
        Return New JavaScriptSerializer().Serialize(value)
    End Function

    Public Function JsonDeserialize(Of T)(json As String) As T
        Return New JavaScriptSerializer().Deserialize(Of T)(json)
    End Function

End Module
