' Quote holds one quote's data as settable properties behind IQuote. The constructor fills the
' identity and audit fields and starts empty settings, error and notification collections; every
' other property keeps its default until a caller assigns it. Clone starts from a shallow
' MemberwiseClone and then replaces the details, discounts, pricing, service order, taxes and
' notifications with copies made by each member's own Clone. ICloneable.Clone is routed to that
' same method, so both interfaces return the same kind of copy.
Imports System.ComponentModel
Imports Eltavex.OrderEntry.Common.Extensions
Imports Eltavex.OrderEntry.Services.Enums
Imports Eltavex.OrderEntry.Services.Flags
Imports Eltavex.OrderEntry.Services.Interfaces
Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Models


    ''' <summary>
    ''' A concrete implementation of the IQuote Interface
    ''' </summary>
    Public Class Quote
        Implements IQuote
        Implements ICloneable


#Region "Constructor"
        ''' <summary>
        ''' Creates a new instance of the Quote class
        ''' </summary>
        Public Sub New(ByVal quoteID As Guid, ByVal quoteNumber As String, ByVal createdBy As String, ByVal modifiedBy As String, ByVal dateCreated As DateTime, ByVal dateModified As DateTime, ByVal customerNumber As String, ByVal type As Global.EltaVex.QuickQuote.DefaultNewQuoteTypes)

            ' Only these eight values come from arguments; properties such as Details, Discounts,
            ' Pricing, ServiceOrder and Taxes stay Nothing here, and Clone expects them to have
            ' been assigned before it is called.
            Me.QuoteID = quoteID
            Me.QuoteNumber = quoteNumber
            Me.CreatedBy = createdBy
            Me.ModifiedBy = modifiedBy
            Me.DateCreated = dateCreated
            Me.DateModified = dateModified
            Me.CustomerNumber = customerNumber
            Me.Type = type

            ' Settings are keyed by Guid and start empty, so lookups on a new quote find nothing
            ' rather than failing on Nothing.
            QuoteSettings = New Dictionary(Of Guid, IQuoteSettings)

            ' This assignment goes through the Errors setter into m_errors, so the list the getter
            ' returns is this one.
            Errors = New List(Of IError)
            Notifications = New List(Of Interfaces.Container.INotification)


        End Sub
#End Region

#Region "Business Logic"

        Private m_dateModified As DateTime = Nothing
        ''' <summary>
        ''' Backing field for Errors; it may be Nothing, because the getter creates a list on first
        ''' read.
        ''' </summary>
        Private m_errors As List(Of IError) = Nothing


        ''' <summary>
        ''' Clones this object 
        ''' </summary>
        Friend Function Clone() As IQuote Implements IQuote.Clone

            ' MemberwiseClone copies every field as is, so value fields are duplicated while all
            ' reference members are still shared with the original until they are replaced below.
            Dim q As Quote = Me.MemberwiseClone()

            ' Nothing for a Guid is Guid.Empty, so the copy carries no identifier of the original
            ' quote.
            q.QuoteID = Nothing
            ' The copy gets whatever Details.Clone returns instead of the shared dictionary, so
            ' changing the copy's details does not go through the original's reference.
            q.Details = Me.Details.Clone

            q.Discounts = Me.Discounts.Clone

            q.Pricing = Me.Pricing.Clone
            q.ServiceOrder = Me.ServiceOrder.Clone

            ' A new list stops additions or removals on the copy from reaching the original's
            ' list; the For Each converts each element to Tax, so an ITax of another class raises
            ' InvalidCastException.
            q.Taxes = New List(Of Interfaces.Container.ITax)
            For Each cTax As Tax In Me.Taxes
                q.Taxes.Add(cTax.Clone)
            Next

            ' Rebuilt the same way as Taxes: a fresh list holding each notification's own clone.
            q.Notifications = New List(Of Interfaces.Container.INotification)
            For Each cNotification In Me.Notifications
                q.Notifications.Add(cNotification.Clone)
            Next


            ' Members not replaced above, such as Errors, QuoteSettings, AdditionalCharges,
            ' CustomCharges, DetailHeaders, ShipTo and SoldTo, are still the same objects the
            ' original holds.
            Return q

        End Function

#End Region

#Region " Interface Implementation "
        Public Property AppVersion As String Implements IQuote.AppVersion
        Public Property AccureTaxes As Boolean Implements IQuote.AccureTaxes

        Public Property Active As Boolean Implements IQuote.Active


        Public Property AddInstallationMaterials As Boolean Implements IQuote.AddInstallationMaterials

        Public Property AdditionalCharges As List(Of IAdditionalCharge) Implements IQuote.AdditionalCharges
        Public Property ChargeCustomerNumber As String Implements IQuote.ChargeCustomerNumber
        Public Property Comments As String Implements IQuote.Comments
        Public Property ContractNumber As String Implements IQuote.ContractNumber
        Public Property ConstructionType As Global.EltaVex.QuickQuote.OrderEngine.ConstructionTypes Implements IQuote.ConstructionType
        Public Property ProjectId As String Implements IQuote.ProjectId
        Public Property ProjectGuid As String Implements IQuote.ProjectGuid
        Public Property NumberOfFloors As Integer Implements IQuote.NumberOfFloors
        Public Property CreatedBy As String Implements IQuote.CreatedBy
        Public Property CustomCharges As Dictionary(Of Guid, List(Of ICustomCharge)) Implements IQuote.CustomCharges
        Public Property CustomerNumber As String Implements IQuote.CustomerNumber
        Public Property CustomerPO As String Implements IQuote.CustomerPO
        Public Property DateCreated As Date Implements IQuote.DateCreated
        Public Property DateModified As Date Implements IQuote.DateModified
        Public Property Details As IDetailDictionary Implements IQuote.Details
        Public Property DetailHeaders As List(Of IDetailHeader) Implements IQuote.DetailHeaders
        Public Property Discounts As IDiscountDictionary Implements IQuote.Discounts
        Public Property Elevation As String Implements IQuote.Elevation
        Public Property EndCustomerNumber As String Implements IQuote.EndCustomerNumber

        ''' <summary>
        ''' The getter never returns Nothing: after the setter stores Nothing, the next read creates
        ''' and keeps a new empty list.
        ''' </summary>
        Public Property Errors As List(Of IError) Implements IQuote.Errors
            Get
                If m_errors Is Nothing Then m_errors = New List(Of IError)
                Return m_errors
            End Get
            Set(ByVal value As List(Of IError))
                m_errors = value
            End Set
        End Property

        Public Property InstallationMaterialsAvailable As Boolean Implements IQuote.InstallationMaterialsAvailable
        Public Property ImportedQuoteNumber As String Implements IQuote.ImportedQuoteNumber
        Public Property JobNumber As String Implements IQuote.JobNumber
        Public Property LotNumber As String Implements IQuote.LotNumber
        Public Property Model As String Implements IQuote.Model
        Public Property ModifiedBy As String Implements IQuote.ModifiedBy
        Public Property Notifications As List(Of Interfaces.Container.INotification) Implements IQuote.Notifications
        Public Property OrderCode As String Implements IQuote.OrderCode
        Public Property OriginalQuoteNumber As String Implements IQuote.OriginalQuoteNumber
        Public Property OriginalVersion As Integer Implements IQuote.OriginalVersion
        Public Property Phase As String Implements IQuote.Phase
        Public Property Pricing As Interfaces.Container.IPrice Implements IQuote.Pricing
        Public Property Project As String Implements IQuote.Project
        Public Property QuoteExportErrors As QuoteErrors Implements IQuote.QuoteExportErrors
        Public Property QuoteHeaderExportErrors As QuoteHeaderErrors Implements IQuote.QuoteHeaderExportErrors
        ''' <summary>
        ''' Clone resets this to Guid.Empty, so a fresh copy can be told apart from a stored quote
        ''' by an empty identifier.
        ''' </summary>
        Public Property QuoteID As Guid Implements IQuote.QuoteID
        Public Property QuoteNumber As String Implements IQuote.QuoteNumber
        Public Property QuoteSettings As Dictionary(Of Guid, IQuoteSettings) Implements IQuote.QuoteSettings
        Public Property Reference As String Implements IQuote.Reference
        Public Property RequestedDate As Date Implements IQuote.RequestedDate
        Public Property Salesman As String Implements IQuote.Salesman
        Public Property ServiceOrder As Interfaces.Container.IServiceOrder Implements IQuote.ServiceOrder
        Public Property ShippingMethod As Global.EltaVex.QuickQuote.OrderEngine.EServiceOrderShippingMethod Implements IQuote.ShippingMethod
        Public Property ShipTo As IConsumer Implements IQuote.ShipTo
        Public Property ShipToId As Guid Implements IQuote.ShipToId
        Public Property SiteID As String Implements IQuote.SiteID
        Public Property SoldTo As IConsumer Implements IQuote.SoldTo
        Public Property SoldToId As Guid Implements IQuote.SoldToId
        Public Property State As Integer Implements IQuote.State
        Public Property StoreNumber As String Implements IQuote.StoreNumber
        Public Property Taxes As List(Of Interfaces.Container.ITax) Implements IQuote.Taxes
        Public Property TitanOrderNumber As String Implements IQuote.TitanOrderNumber
        Public Property SDACode As String Implements IQuote.SDACode
        Public Property Type As Global.EltaVex.QuickQuote.DefaultNewQuoteTypes Implements IQuote.Type
        Public Property UseEndCustomerDiscount As Boolean Implements IQuote.UseEndCustomerDiscount
        Public Property UseDefaultPO As Boolean Implements IQuote.UseDefaultPO
        Public Property Version As Integer Implements IQuote.Version
        ''' <summary>
        ''' Through IQuote this property is reached as THDOrderNumber, so code using the interface
        ''' never sees the class-side name.
        ''' </summary>
        Public Property MELRILIXOrderNumber As String Implements IQuote.THDOrderNumber

#End Region

#Region " Clone "
        ''' <summary>
        ''' Clone on this class is Friend, so callers outside the assembly reach the copy through
        ''' IQuote or through this ICloneable method, which returns the same result typed as Object.
        ''' </summary>
        Private Function Clone1() As Object Implements ICloneable.Clone

            Return Me.Clone

        End Function
#End Region


    End Class

End Namespace
