''' <summary>
''' Root drawing object
''' </summary>
''' <remarks>
''' This is a COM visible class, but has a protected constructor. Therefore it can not be directly instantiated through COM.
''' </remarks>
<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual), _
Runtime.InteropServices.GuidAttribute("0DA9E09F-0EEC-4C14-8D82-4916D38875D6")> Public MustInherit Class Drawing

#Region "Attributes"

    ''' <summary>
    ''' Gets the height of this drawing.
    ''' </summary>
    ''' <value>The height.</value>
    ''' <returns>The height.</returns>
    Public MustOverride ReadOnly Property Height() As Double

    ''' <summary>
    ''' Gets the width of this drawing.
    ''' </summary>
    ''' <value>The width.</value>
    ''' <returns>The width.</returns>
    Public MustOverride ReadOnly Property Width() As Double

#End Region

    ''' <summary>
    ''' Draws this drawing element.
    ''' </summary>
    Public MustOverride Sub Draw(surface As IDraw)

End Class
