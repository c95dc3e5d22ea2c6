''' <summary>
''' Helpers that search string lists and turn one-based VB Collections into arrays.
''' FindValueInCollection returns the first index whose item equals the value under the given
''' comparison, or -1 for a null list, an empty list or no match. DoubleArrayFromCollection returns
''' Count+1 slots: slot 0 stays 0, item n goes to slot n, and a non-numeric item becomes 0, so
''' ("2","x") gives {0,2,0}. StringArrayFromCollection shifts items to zero-based slots and returns
''' an empty array for an empty collection.
''' </summary>
Public Module CollectionFunctions

    Public Function FindValueInCollection(collection As List(Of String), value As String, comparisonType As StringComparison) As Integer

        Dim i As Integer = -1

        If collection IsNot Nothing AndAlso collection.Count > 0 Then

            For index As Integer = 0 To collection.Count - 1

                Dim item As String = collection(index)

                If String.Equals(value, item, comparisonType) Then

                    i = index
                    Exit For

                End If

            Next

        End If

        Return i

    End Function

    Public Function DoubleArrayFromCollection(irCollection As Collection) As Double()

        Dim drReturn(irCollection.Count) As Double

        Dim lsValue As String

        For liIndex As Integer = 1 To irCollection.Count
            lsValue = irCollection(liIndex)
            If Not IsNumeric(lsValue) Then
                drReturn(liIndex) = 0
            Else
                drReturn(liIndex) = irCollection(liIndex)
            End If
        Next liIndex

        Return drReturn

    End Function

    Public Function StringArrayFromCollection(irCollection As Collection) As String()

        Dim srReturn() As String

        If irCollection.Count = 0 Then
            ReDim srReturn(-1)
        Else
            ReDim srReturn(irCollection.Count - 1)
            For liIndex As Integer = 1 To irCollection.Count
                srReturn(liIndex - 1) = irCollection(liIndex)
            Next liIndex
        End If

        Return srReturn

    End Function

End Module
