''' <summary>
''' Defines the two operations every window shape supplies: Resize, which refits the drawing to
''' dimensions A through F plus DimV, and DrawCasement, which also takes a trim value.
''' </summary>
Friend MustInherit Class clsBase_Window

    Public MustOverride Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                                   ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                   ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    ''' <summary>
    ''' The subclasses in this document leave this empty and do their geometry work in Resize.
    ''' </summary>
    Public MustOverride Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double,
                                         ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                         ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

End Class
