Namespace DataManagerCommands
    ''' <summary>
    ''' Reads the liteswidea1, liteshigha1, liteswideb1 and liteshighb1 columns of j_book for one
    ''' bookcode; an unmatched bookcode yields no rows.
    ''' </summary>
    Friend Class GetCWLitesByBookcode
        Inherits DataManagerCommandBase


#Region " Constructors "


        ''' <summary> Creates a command that will return a CWLite by bookcode. </summary>
        ''' <param name="connection">The payer to load the CWLite from. </param>
        ''' <param name="bookcode"></param>
        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal bookcode As String)
            MyBase.New(connection,
                       "    SELECT liteswidea1,            liteshigha1,            liteswideb1,            liteshighb1       FROM j_book      WHERE bookcode = @book_code ")
            AddParameterWithValue("book_code", bookcode)
        End Sub


#End Region


    End Class
End Namespace
