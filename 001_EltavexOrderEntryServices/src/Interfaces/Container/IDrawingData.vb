' Inputs for drawing one item: a block of BL-prefixed values followed by the drawing number and
' six Double size members. Dimensions and lite counts are lettered A to F and handings numbered 1
' to 8, all held as strings, so any arithmetic on them needs a parse first. The trailing Double
' members share names and types with those on IAttributerStrategy.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IDrawingData
        Property BLDimensionA() As String
        Property BLDimensionB() As String
        Property BLDimensionC() As String
        Property BLDimensionD() As String
        Property BLDimensionE() As String
        Property BLDimensionF() As String
        ''' <summary>
        ''' Unlike the lettered dimensions this one is Object, as are BLRadiusLitesInfo and
        ''' BLRailArray, so it has no shape the compiler checks and readers must cast whatever was
        ''' stored.
        ''' </summary>
        Property BLDimensionV() As Object
        Property BLDrawFlag() As Boolean
        Property BLDrawName() As String
        Property BLExtTrim() As String
        Property BLGlazing() As String
        Property BLHanding1() As String
        Property BLHanding2() As String
        Property BLHanding3() As String
        Property BLHanding4() As String
        Property BLHanding5() As String
        Property BLHanding6() As String
        Property BLHanding7() As String
        Property BLHanding8() As String
        Property BLLitesHighA() As String
        Property BLLitesHighB() As String
        Property BLLitesHighC() As String
        Property BLLitesHighD() As String
        Property BLLitesHighE() As String
        Property BLLitesHighF() As String
        Property BLLiteSpec() As String
        Property BLLitesWideA() As String
        Property BLLitesWideB() As String
        Property BLLitesWideC() As String
        Property BLLitesWideD() As String
        Property BLLitesWideE() As String
        Property BLLitesWideF() As String
        Property BLLiteType() As String
        Property BLMetaFile() As String
        Property BLModifyDim() As Boolean
        Property BLMullPosition() As String
        Property BLQuoteNumber() As String
        Property BLQuoteRef() As String
        Property BLRadiusLitesInfo() As Object
        Property BLRailArray() As Object
        Property BLROFlag() As Boolean
        Property BLTotalLites() As String
        ''' <summary>
        ''' DrawingNumber also sits on IAttributerStrategy, next to its IsDrawingNumberRequired
        ''' flag.
        ''' </summary>
        Property DrawingNumber() As String
        Property X() As Double
        Property Y() As Double
        Property Width() As Double
        Property Height() As Double
        Property MullWidth() As Double
        Property MullHeight() As Double
        Function Clone() As IDrawingData
    End Interface
End Namespace
