' Declares attributer settings: three read-only flags named for choices about default values, the
' operating mode, and PromoCodes, which is the only writable member.
Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.Attributer
    Public Interface IAttributerSettings
        ReadOnly Property CanAssignDefaultValue() As Boolean
        ReadOnly Property CanDefaultToFirstValue() As Boolean
        ReadOnly Property CanDefaultToOnlyValue() As Boolean
        ReadOnly Property OperatingMode() As EltaVex.QuickQuote.Attributer.OperatingModes

        Property PromoCodes() As String

    End Interface
End Namespace
