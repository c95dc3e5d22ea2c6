' One attribute as IAttributerStrategy.Attributes lists it: number and name as strings, value and
' setting, descriptions, print line and group placement, converted value and factor, source
' description, and the Assigned, Visible, Valid, Hidden, Skipped and Excluded flags.
Imports Eltavex.OrderEntry.Services.Interfaces.Collection

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
    Public Interface IAttributeStrategy
        Property Number() As String
        Property Name() As String
        Property Type() As String
        Property Description() As String
        Property BackDescription() As String
        Property FrontDescription() As String
        Property LongDescription() As String
        Property MIDEVIOPrintLineNo() As Int32
        Property MIDEVIOPrintLineSeq() As Int32
        Property Value() As String
        Property ConvertedValue() As Double
        Property Factor() As Int32
        Property Setting() As String
        Property Assigned() As Boolean
        Property MIDEVIOGroup() As String
        Property MIDEVIOGroupSequence() As String
        Property MIDEVIOGroupNumber() As String
        Property Visible() As Boolean
        Property Valid() As Boolean
        ''' <summary>
        ''' ValueSetBy, Precedence and Operand use Attributer enums, while IAttribute stores the
        ''' first two as Int32 and IAttributerStrategy.SetAttribute takes integers for parameters of
        ''' those names, so values moving between them change type.
        ''' </summary>
        Property ValueSetBy() As Global.EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy
        Property Precedence() As Global.EltaVex.QuickQuote.Attributer.PrecedenceTypes
        Property Operand() As Global.EltaVex.QuickQuote.Attributer.OperatorTypes
        Property SourceDescription() As String
        Property Hidden() As Boolean
        Property Skipped() As Boolean
        Property Excluded() As Boolean
    End Interface
End Namespace
