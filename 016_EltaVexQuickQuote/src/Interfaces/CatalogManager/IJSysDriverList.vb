' Disposable reader-shaped list of driver rows: attribute list, mandatory flag, selection mask and
' type, and sub-line and mull fields.
Namespace Interfaces.CatalogManager

    Public Interface IJSysDriverList
        Inherits IDisposable

        ReadOnly Property AttribList() As String
        ReadOnly Property Mandatory() As Boolean
        ReadOnly Property MullGenericItemID As String
        ReadOnly Property MullLocation As String
        ReadOnly Property MullSequenceNumber As Integer
        ReadOnly Property SelMask() As String
        ReadOnly Property SelType() As String
        ReadOnly Property SubLineGenericItemID As String
        ReadOnly Property SubLineResponseString As String


        ''' <summary>
        ''' Besides the per-row fields, returns a List of Model.IRuleHeader for the rule details.
        ''' </summary>
        Function GetRuleDetails() As List(Of Model.IRuleHeader)

        Function Read() As Boolean

    End Interface

End Namespace
