' A configured line item with its attributes, prices, descriptions, flags, drawing sizes and mull
' placement, linked up to its Parent and Mainline and down to SubLineItems of the same type. Find
' takes a LinkId and returns a node of this type. Many identity and state members, such as
' ItemNumber, IsMainline, IsAccessory and ErrorOccured, are read-only here, so callers holding
' this interface cannot set them. ILineitemProcessor.PriceItem takes and returns this type.
Imports Eltavex.OrderEntry.Services.Interfaces.Collection

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
    Public Interface IAttributerStrategy
        Property AdditionalComponents() As List(Of IAdditionalComponentStrategy)
        ReadOnly Property Attributes() As List(Of IAttributeStrategy)
        Property AttributeString() As String
        Property BookCode() As String
        Property CatalogId() As Guid
        ''' <summary>
        ''' ChargeCustomerNumber is read-only while CustomerNumber is settable; IDiscountProcessor's
        ''' calls take parameters named like these two, PricingGroup and CatalogId.
        ''' </summary>
        ReadOnly Property ChargeCustomerNumber() As String

        Property CustomerNumber() As String
        Property DrawingNumber() As String
        Property Entity() As String
        ReadOnly Property ErrorOccured() As Boolean
        ReadOnly Property ErrorOccuredMessage() As String
        Property FullDescription() As String
        Property GenericDescription() As String
        Property GenericPrintDescription() As String
        Property LongDescriptionAddendum() As String
        Property Generic() As String
        Property InputFlags() As String
        ReadOnly Property IsAccessory() As Boolean
        Property IsDrawingNumberRequired() As Boolean
        ReadOnly Property IsJSysDrv() As Boolean
        ReadOnly Property IsMainline() As Boolean
        ReadOnly Property IsMullSubline() As Boolean
        Property IsMull() As Boolean
        ReadOnly Property ItemNumber() As String
        ''' <summary>
        ''' LineNumber is a String here, whereas IDetailMull and ICustomExportLineItemStrategy
        ''' declare line numbers as integers.
        ''' </summary>
        Property LineNumber() As String
        Property LinkId() As Guid
        ''' <summary>
        ''' Prices here are Double, unlike the Decimal amounts on IPrice, so copying between them
        ''' needs a conversion that can round.
        ''' </summary>
        Property ListUnitPrice() As Double
        Property ListExtPrice() As Double
        Property Location() As String
        ReadOnly Property Mainline() As IAttributerStrategy
        Property MullPattern() As String
        Property NetUnitPrice() As Double
        Property NetExtPrice() As Double
        Property OutputFlags() As String
        ReadOnly Property Parent() As IAttributerStrategy
        Property PriceIsValid() As Boolean
        Property PriceVersion() As String
        Property PricingGroup() As String
        Property ProcessFlags() As String
        ''' <summary>
        ''' Quantity is a Single, so a fractional value fits, while ICustomExportLineItemStrategy
        ''' declares Quantity as Integer.
        ''' </summary>
        Property Quantity() As Single
        Property ResponseString() As String
        Property ShortDescription() As String
        ''' <summary>
        ''' Each sub-line is itself an IAttributerStrategy, so the type lets line items nest to any
        ''' depth.
        ''' </summary>
        ReadOnly Property SubLineItems() As List(Of IAttributerStrategy)
        ReadOnly Property HasAttributeDetails() As Boolean

        Property PrintSizeDescription1() As String
        Property PrintSizeDescription2() As String

        Property Details() As List(Of String)

        ''' <summary>
        ''' These six Double members share names and types with the trailing members of
        ''' IDrawingData.
        ''' </summary>
        Property X() As Double
        Property Y() As Double
        Property Width() As Double
        Property Height() As Double

        Property MullWidth() As Double
        Property MullHeight() As Double

        Property GenericGroup() As String
        Property ProductGroupShortDescription() As String


        ReadOnly Property Xml() As XElement
        Function Find(ByVal linkId As Guid) As IAttributerStrategy
        Function IsDrawingRequired() As Boolean

        ''' <summary>
        ''' Operator, precedence and value-set-by arrive as Integers rather than the Attributer
        ''' enums IAttributeStrategy uses, and the result is a Boolean.
        ''' </summary>
        Function SetAttribute(ByVal name As String, ByVal value As String, ByVal operatorType As Integer, ByVal precedence As Integer, ByVal valueSetBy As Integer, ByVal sourceDescription As String) As Boolean
    End Interface
End Namespace
