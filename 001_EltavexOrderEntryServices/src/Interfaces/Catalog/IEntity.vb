' Defines a read-only view of one entity's configuration: its address, its sales-support contacts,
' its host connection settings, and Boolean switches for descriptions, pricing, sweeping and
' enablement, for callers that read but never change it.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog

    ''' <summary>
    ''' Read-only settings of one entity; no member here is settable.
    ''' </summary>
    Public Interface IEntity

#Region " Properties "

        ReadOnly Property AddDescPrefix As Boolean

        ''' <summary>
        ''' The address fields are separate strings, and nothing here fixes their format or rules
        ''' out Nothing, so callers should allow empty values.
        ''' </summary>
        ReadOnly Property Address1 As String

        ReadOnly Property Address2 As String

        ReadOnly Property AssignDefault As Boolean

        ReadOnly Property City As String

        ReadOnly Property ConvertTo As String

        ReadOnly Property Country As String

        ReadOnly Property Description As String

        ReadOnly Property EntityID As String

        ReadOnly Property GenerateSystemDescription As Boolean

        ''' <summary>
        ''' The host address, paths, user ID and password are plain strings, and only the
        ''' implementing class decides their content.
        ''' </summary>
        ReadOnly Property HostIP As String

        ReadOnly Property HostOrderStatusPath As String

        ReadOnly Property HostPassword As String

        ReadOnly Property HostPath As String

        ReadOnly Property HostUserID As String

        ReadOnly Property IsEnabled As Boolean

        ReadOnly Property PadAttributeString As Boolean

        ReadOnly Property SalesSupportEMail As String

        ReadOnly Property SalesSupportFax As String

        ReadOnly Property SalesSupportPhone As String

        ReadOnly Property State As String

        ''' <summary>
        ''' The sweep-after-end-processing flag and SweepType are separate properties, and nothing
        ''' here ties one to the other.
        ''' </summary>
        ReadOnly Property SweepAfterEndProcessing As Boolean

        ''' <summary>
        ''' An enum variable can hold a number outside Enums.SweepTypes, so check the value before
        ''' branching on it.
        ''' </summary>
        ReadOnly Property SweepType As Global.EltaVex.QuickQuote.Interfaces.Model.SweepTypes

        ReadOnly Property UseSystemBookcodes As Boolean

        ReadOnly Property UseTwoPassPricing As Boolean

        ReadOnly Property WhsCode As String

        ReadOnly Property Zip As String

#End Region

    End Interface

End Namespace
