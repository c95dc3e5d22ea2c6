Namespace Interfaces.OrderEngine
    Public Interface ITaxRate

        Property Description As String

        ''' <summary>
        ''' Rate is a Double; this interface fixes no scale such as percent or fraction.
        ''' </summary>
        Property Rate As Double

    End Interface
End Namespace
