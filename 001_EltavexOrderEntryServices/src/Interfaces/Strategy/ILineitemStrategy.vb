Imports Eltavex.OrderEntry.Services.Enums
Imports Eltavex.OrderEntry.Services.Models
Imports Eltavex.OrderEntry.Services.Models.CatalogStrategies

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
''' <summary>
''' This Interface describes a QuoteLineitem
''' </summary>
Public Interface ILineitemStrategy

    ''' <summary>
    ''' Gets or Sets if this Lineitem was Custom Priced or not
    ''' </summary>
    ReadOnly Property CustomPrice As Boolean


    ''' <summary>
    ''' Date is a value type, so this is never Nothing, even when CustomPrice is False.
    ''' </summary>
    ReadOnly Property CustomPriceExpirationDate As Date

    ''' <summary>
    ''' Gets the Discounts associated with this Lineitem.
    ''' </summary>
    ReadOnly Property Discounts As List(Of IDiscountStrategy)


    ''' <summary>
    ''' The whole list can be set, alongside AddError and both ClearErrors overloads.
    ''' </summary>
    Property Errors As List(Of IErrorStrategy)

    Property LeadTime As Integer

    Property LineNumber As Integer

    ReadOnly Property NonEltavexItem As Boolean

    Property CatalogId As Guid

    ReadOnly Property UsesTax1 As Boolean

    ReadOnly Property UsesTax2 As Boolean

    ''' <summary>
    ''' A place to hold the Url of the Item Image. This is needed to get around a bug in XSLT 1.0 not supporting Functions.
    ''' </summary>
    Property ImageURL As String

    ''' <summary>
    ''' A place to hold the Factor, this is the Mutliplier on the Item in a Group.
    ''' </summary>
    Property Factor As Double

    Property Comments As String

    Property IsActive As Boolean

    ''' <summary>
    ''' This has the same type that IOneAttributerStrategy.Attributer takes and returns.
    ''' </summary>
    Property Attributer As IAttributerStrategy

    ''' <summary>
    ''' Removes <see cref="Services.Interfaces.Strategy.IErrorStrategy">Errors</see> from the Errors List.
    ''' </summary>
    Sub ClearErrors()

    ''' <summary>
    ''' Removes <see cref="Services.Interfaces.Strategy.IErrorStrategy">Errors</see> that contains the key.
    ''' </summary>
    Sub ClearErrors(ByVal key As String)

    ''' <summary>
    ''' Adds one entry to Errors. Each entry holds a code and a description, as IErrorStrategy
    ''' defines.
    ''' </summary>
    Sub AddError(ByVal code As String, ByVal description As String)

    ''' <summary>
    ''' Removes <see cref="Services.Interfaces.Strategy.IDiscountStrategy">Discounts</see> from the Discounts List.
    ''' </summary>
    Sub ClearDiscounts()

End Interface
End Namespace
