' Defines a read-only contract for a print and drawing cross-reference record. Callers read its
' values in three ways: through typed properties, through GetProperty by name, or as string arrays
' from GetDetails and GetHandings. Nothing here sets a value, so any state lives in the
' implementing class.
Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.ProductCatalogs
    Public Interface IPrintDrawXRef

        ''' <summary>
        ''' One overload takes no argument and the other reads from an IAttributerStrategy.
        ''' </summary>
        Function GetDetails() As String()
        Function GetDetails(ByVal attributer As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy) As String()
        Function GetHandings() As String()
        ''' <summary>
        ''' The property is looked up by a string name, so a misspelled name is not caught at
        ''' compile time.
        ''' </summary>
        Function GetProperty(ByVal PropertyName As String) As String

        ReadOnly Property PrintSizeDescription1 As String
        ReadOnly Property PrintSizeDescription2 As String
        ReadOnly Property CustomBarPattern As Boolean
        ''' <summary>
        ''' Dimensions are exposed as String rather than as numbers, so any arithmetic needs the
        ''' caller to parse them first.
        ''' </summary>
        ReadOnly Property DimensionA As String
        ReadOnly Property DimensionB As String
        ReadOnly Property DimensionC As String
        ReadOnly Property DimensionD As String
        ReadOnly Property DimensionE As String
        ReadOnly Property DimensionF As String
        ''' <summary>
        ''' Unlike the other dimensions this one is typed Object, so callers must test or convert
        ''' its runtime type before use.
        ''' </summary>
        ReadOnly Property DimensionV As Object
        ReadOnly Property DrawFlag As Boolean
        ReadOnly Property DrawingName As String
        ReadOnly Property ExtTrim As String
        ReadOnly Property ExtractRailPanel As Object
        ReadOnly Property Glazing As String
        ReadOnly Property LiteSpec As String
        ReadOnly Property LiteType As String
        ''' <summary>
        ''' Lites values come in H and W pairs lettered A through F, six of each, all as String.
        ''' </summary>
        ReadOnly Property LitesHA As String
        ReadOnly Property LitesHB As String
        ReadOnly Property LitesHC As String
        ReadOnly Property LitesHD As String
        ReadOnly Property LitesHE As String
        ReadOnly Property LitesHF As String
        ReadOnly Property LitesWA As String
        ReadOnly Property LitesWB As String
        ReadOnly Property LitesWC As String
        ReadOnly Property LitesWD As String
        ReadOnly Property LitesWE As String
        ReadOnly Property LitesWF As String
        ReadOnly Property ModifyDim As Boolean
        ReadOnly Property MullPosition As String
        ReadOnly Property PrintSizeLabel As String
        ReadOnly Property ROFlag As Boolean
        ''' <summary>
        ''' Typed Object like DimensionV and ExtractRailPanel, so the caller is responsible for
        ''' converting it.
        ''' </summary>
        ReadOnly Property RadiusLitePattern As Object
        ''' <summary>
        ''' Smr values come in H and W pairs lettered only A through D, four of each, fewer than the
        ''' six Lites pairs.
        ''' </summary>
        ReadOnly Property SmrHA As String
        ReadOnly Property SmrHB As String
        ReadOnly Property SmrHC As String
        ReadOnly Property SmrHD As String
        ReadOnly Property SmrSpec As String
        ReadOnly Property SmrType As String
        ReadOnly Property SmrWA As String
        ReadOnly Property SmrWB As String
        ReadOnly Property SmrWC As String
        ReadOnly Property SmrWD As String
        ''' <summary>
        ''' TotalLights is a String, so a count must be parsed before it can be compared.
        ''' </summary>
        ReadOnly Property TotalLights As String
        ReadOnly Property MullScreenMeasurementDescription As String
    End Interface
End Namespace
