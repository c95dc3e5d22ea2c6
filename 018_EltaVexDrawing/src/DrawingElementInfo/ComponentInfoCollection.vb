' A case-insensitive map from names to ComponentInfo whose indexer returns Nothing for a missing
' key instead of throwing, so "Left" and "LEFT" find one entry.
Namespace DrawingElementInfo
    Public Class ComponentInfoCollection
        Inherits Dictionary(Of String, ComponentInfo)

        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub

        Public Default Overloads ReadOnly Property Item(ByVal key As String) As ComponentInfo
            Get
                If ContainsKey(key) = False Then Return Nothing
                Return (MyBase.Item(key))
            End Get
        End Property
    End Class
End Namespace
