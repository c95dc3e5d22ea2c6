' Keeps DLOInfo entries sorted by DLO position. Asking the indexer for a position with no entry
' throws InvalidDloPositionException instead of KeyNotFoundException.
Namespace DrawingElementInfo
    Public Class DLOInfoCollection
        Inherits SortedList(Of DLO.DLOPositions, DLOInfo)

        Public Default Overloads ReadOnly Property Item(ByVal index As DLO.DLOPositions) As DLOInfo
            Get
                If ContainsKey(index) Then
                    Return (MyBase.Item(index))
                Else
                    Throw New InvalidDloPositionException(index)
                End If
            End Get
        End Property

    End Class
End Namespace
