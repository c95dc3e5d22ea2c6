' Holds one catalog part's values and exposes them through the IPart interface. The constructor
' copies its fourteen arguments into private fields, and each property getter returns one of those
' fields unchanged. No member validates, converts, trims or defaults anything, so whatever a
' caller passes, including Nothing or an empty string, is what every later reader sees.
' Construction is the only step, and no state is shared between instances.
Namespace Global.Eltavex.OrderEntry.Services.Models
    ''' <summary>
    ''' Read-only catalog part. Every value is fixed by the constructor and no member changes it
    ''' afterwards, so altering any field needs a new Part.
    ''' </summary>
    Public Class Part
        Implements Interfaces.Catalog.IPart

        ''' <summary>
        ''' The fields are private but not declared ReadOnly, so the class stays read-only only as
        ''' long as no member besides the constructor assigns them; adding a setter or a mutating
        ''' method would break that rule.
        ''' </summary>
        Private m_description As String
        Private m_description1 As String
        Private m_description2 As String
        Private m_entity As String
        Private m_generic As String
        Private m_graphic As String
        Private m_itemNumber As String
        Private m_leadTime As String
        ''' <summary>
        ''' This is the only non-String field; the other thirteen values keep whatever text form the
        ''' caller supplied.
        ''' </summary>
        Private m_price01 As Double
        Private m_productGroupId As String
        Private m_responseString As String
        Private m_status As String
        Private m_uomCode As String
        Private m_whsCode As String

        ''' <summary>
        ''' Fourteen positional arguments, thirteen of them String. The compiler cannot catch two
        ''' swapped strings, so callers must keep this exact order.
        ''' </summary>
        Public Sub New(description As String,
                       description1 As String,
                       description2 As String,
                       entity As String,
                       generic As String,
                       graphic As String,
                       itemNumber As String,
                       leadTime As String,
                       price01 As Double,
                       productGroupId As String,
                       responseString As String,
                       status As String,
                       uomCode As String,
                       whsCode As String)

            ' There is no null check on any argument, so a Nothing description is stored and later
            ' returned as Nothing. Because .NET strings are immutable, sharing the caller's string
            ' references cannot let the caller change this part afterwards.
            m_description = description
            m_description1 = description1
            m_description2 = description2
            m_entity = entity
            m_generic = generic
            m_graphic = graphic
            m_itemNumber = itemNumber
            m_leadTime = leadTime
            ' Stored as Double, unlike the Decimal prices of additional components, so sums can
            ' carry binary rounding: 0.1 + 0.2 gives 0.30000000000000004.
            m_price01 = price01
            m_productGroupId = productGroupId
            m_responseString = responseString
            m_status = status
            m_uomCode = uomCode
            m_whsCode = whsCode
        End Sub

        ''' <summary>
        ''' Description, Description1 and Description2 are three independent values; none is built
        ''' from or falls back to another.
        ''' </summary>
        Public ReadOnly Property Description As String Implements Interfaces.Catalog.IPart.Description
            Get
                Return m_description
            End Get
        End Property

        Public ReadOnly Property Description1 As String Implements Interfaces.Catalog.IPart.Description1
            Get
                Return m_description1
            End Get
        End Property

        Public ReadOnly Property Description2 As String Implements Interfaces.Catalog.IPart.Description2
            Get
                Return m_description2
            End Get
        End Property

        Public ReadOnly Property Entity As String Implements Interfaces.Catalog.IPart.Entity
            Get
                Return m_entity
            End Get
        End Property

        Public ReadOnly Property Generic As String Implements Interfaces.Catalog.IPart.Generic
            Get
                Return m_generic
            End Get
        End Property

        Public ReadOnly Property Graphic As String Implements Interfaces.Catalog.IPart.Graphic
            Get
                Return m_graphic
            End Get
        End Property

        Public ReadOnly Property ItemNumber As String Implements Interfaces.Catalog.IPart.ItemNumber
            Get
                ' The item number is kept as a String, so leading zeros and non-digit characters
                ' survive as given, and any comparison on it is a string comparison.
                Return m_itemNumber
            End Get
        End Property

        ''' <summary>
        ''' Lead time is also a String here; nothing parses it, so any arithmetic or sorting by it
        ''' needs the caller to convert it first.
        ''' </summary>
        Public ReadOnly Property LeadTime As String Implements Interfaces.Catalog.IPart.LeadTime
            Get
                Return m_leadTime
            End Get
        End Property

        ''' <summary>
        ''' The Double is returned exactly as stored, with no rounding to currency places, so any
        ''' rounding or formatting has to happen in the caller.
        ''' </summary>
        Public ReadOnly Property Price01 As Double Implements Interfaces.Catalog.IPart.Price01
            Get
                Return m_price01
            End Get
        End Property

        Public ReadOnly Property ProductGroupId As String Implements Interfaces.Catalog.IPart.ProductGroupId
            Get
                Return m_productGroupId
            End Get
        End Property

        ''' <summary>
        ''' Kept exactly as passed; nothing here parses or checks it.
        ''' </summary>
        Public ReadOnly Property ResponseString As String Implements Interfaces.Catalog.IPart.ResponseString
            Get
                Return m_responseString
            End Get
        End Property

        ''' <summary>
        ''' Exposed as StatusCode, though the field and constructor argument are named status.
        ''' </summary>
        Public ReadOnly Property StatusCode As String Implements Interfaces.Catalog.IPart.StatusCode
            Get
                Return m_status
            End Get
        End Property

        Public ReadOnly Property UOMCode As String Implements Interfaces.Catalog.IPart.UOMCode
            Get
                Return m_uomCode
            End Get
        End Property

        ''' <summary>
        ''' Like every other getter in this class, this one returns the constructor's value with no
        ''' fallback if that value was Nothing.
        ''' </summary>
        Public ReadOnly Property WHSCode As String Implements Interfaces.Catalog.IPart.WHSCode
            Get
                Return m_whsCode
            End Get
        End Property

    End Class
End Namespace
