' Builds a parameterized query for the sub-line rows of one mull bookcode, giving each mull
' location with its unit bookcode.
Namespace DataManagerCommands
    Friend Class GetMullBookCodeSubLineData
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal bookcode As String)
            ' Ordering by mull_location returns the units in location order.
            MyBase.New(connection,
                       "    SELECT bookcode,            mull_location,            unit_bookcode       FROM j_book_sub      WHERE bookcode = @book_code   ORDER BY mull_location ; ")
            AddParameterWithValue("book_code", bookcode)
        End Sub


#End Region

    End Class
End Namespace
