Namespace Interfaces.OrderEngine
    Public Interface ITaxRate

        Property Description As String

        ''' <summary>
        ''' Rate is a Double; this interface fixes no scale such as percent or fraction.
        ''' </summary>
        Property Rate As Double

        ''' <summary>
        ''' The tax's 1-based place in the list it was added to.
        ''' </summary>
        ReadOnly Property Index As Integer

    End Interface
End Namespace
