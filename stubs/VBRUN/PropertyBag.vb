' Stand-in for the VB6 run-time PropertyBag (VBRUN). It keeps named values and hands them out as a
' byte array (Contents) that a later PropertyBag reads back; the byte layout is this stand-in's own.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Namespace VBRUN

    Public Class PropertyBag
        Private m_values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Property Contents As Object
            Get
                Using stream As New MemoryStream()
                    Dim formatter As New BinaryFormatter()
                    formatter.Serialize(stream, m_values)
                    Return stream.ToArray()
                End Using
            End Get
            Set(value As Object)
                Using stream As New MemoryStream(DirectCast(value, Byte()))
                    Dim formatter As New BinaryFormatter()
                    m_values = New Dictionary(Of String, Object)(DirectCast(formatter.Deserialize(stream), Dictionary(Of String, Object)), StringComparer.OrdinalIgnoreCase)
                End Using
            End Set
        End Property

        Public Function ReadProperty(name As String, Optional defaultValue As Object = Nothing) As Object
            Dim value As Object = Nothing
            Return If(m_values.TryGetValue(name, value), value, defaultValue)
        End Function

        ' As in VB6, a value equal to its default is not stored: reading it back gives the default.
        Public Sub WriteProperty(name As String, value As Object, Optional defaultValue As Object = Nothing)
            If defaultValue IsNot Nothing AndAlso Object.Equals(value, defaultValue) Then
                m_values.Remove(name)
            Else
                m_values(name) = value
            End If
        End Sub
    End Class

End Namespace
