' A fully settable record of one configured attribute: its number, name, value and setting, how
' and with what precedence the value was set, its descriptions, print line and group placement,
' converted value and factor, and the Visible, Valid, Hidden, Skipped and Excluded flags.
Imports Eltavex.OrderEntry.Services.Interfaces.Collection

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IAttribute
        Property AttrNo() As Int32
        Property Op() As Int32
        Property Attr() As String
        ''' <summary>
        ''' ValueSetBy and Precedence are plain Int32 here, while IAttributeStrategy gives its
        ''' members of the same names enum types from the Attributer namespace.
        ''' </summary>
        Property ValueSetBy() As Int32
        Property AttribVal() As String
        Property SettingVal() As String
        Property Precedence() As Int32
        Property SourceDescription() As String
        Property Type() As String
        Property Description() As String
        Property BackDescription() As String
        Property FrontDescription() As String
        Property LongDescription() As String
        Property MIDEVIOPrintLineNo() As Int32
        Property MIDEVIOPrintLineSeq() As Int32
        Property ConvertedValue() As Double
        Property Factor() As Int32
        Property Assigned() As Boolean
        Property MIDEVIOGroup() As String
        Property MIDEVIOGroupSequence() As String
        Property MIDEVIOGroupNumber() As String
        Property Visible() As Boolean
        Property Valid() As Boolean
        Property Hidden() As Boolean
        Property Skipped() As Boolean
        Property Excluded() As Boolean
    End Interface
End Namespace
