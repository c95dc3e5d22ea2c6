''' <summary>
''' Drawing.
''' </summary>
''' <remarks>
''' Stores drawing information.
''' </remarks>
''' <history>
''' </history>
Public MustInherit Class Drawing

    ''' <summary>
    ''' Draw Drawing.
    ''' </summary>
    ''' <param name="surface">The IDraw surface to draw onto.</param>
    ''' <remarks>
    ''' Draw the Drawing including drawing elements and DLOs and calls its 
    ''' children to draw themselves.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public MustOverride Sub Draw(ByVal surface As IDraw)

    ''' <summary>
    ''' Gets Height of the Drawing.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public MustOverride ReadOnly Property Height() As Double

    ''' <summary>
    ''' Gets Width of the Drawing.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public MustOverride ReadOnly Property Width() As Double
End Class
