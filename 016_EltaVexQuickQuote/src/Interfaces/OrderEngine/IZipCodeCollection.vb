' Declares the editable zip code list, indexed and removed by position or by zip string, with
' Reload and Flush.
Namespace Interfaces.OrderEngine
    Public Interface IZipCodeCollection
        Inherits IEnumerable(Of IZipCode)

        ReadOnly Property Count As Integer

        Default ReadOnly Property Item(index As Integer) As IZipCode

        Default ReadOnly Property Item(zipCode As String) As IZipCode

        Function Contains(zipCode As String) As Boolean

        Sub Reload()

        Sub Flush()

        ''' <summary>
        ''' Only zip is required; state and city default to Nothing.
        ''' </summary>
        Function Add(zip As String, Optional state As String = Nothing, Optional city As String = Nothing) As IZipCode

        Sub Remove(index As Integer)

        Sub Remove(zipCode As String)

    End Interface
End Namespace
