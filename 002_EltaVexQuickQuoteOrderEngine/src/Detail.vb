' Represents one line item of a quote: it holds pricing, description, drawing and dimension data,
' and exposes it through the IDetail and ILineItem interfaces. LoadFromRecordSet fills the fields
' from a database row and normalises a few of them. Save writes the row, the line's discount, its
' components and its notes back through g_rDBDriver. Several members resolve data lazily through
' the parent quote and the catalog, namely ProductLine, Discounts, Components, DetailNotes and
' MullParent, so m_parentQuote and the catalog (set through SetCatalogID) must be in place before
' those members are read. Copy produces a new unsaved line with its own item key, while Clone
' produces a shallow twin that keeps the same item key, which is the identity used by Equals,
' GetHashCode and CompareTo.
Imports System.IO
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.CustomExport
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.Core
Imports EltaVex.QuickQuote.HuntERR31

Partial Public Class Detail
    Implements ILineItem,
               IDetail,
               IComparable(Of IDetail),
               IEquatable(Of IDetail),
               ICloneable
    ' Detail Items
    Private m_midevioDbVersion As Single
    ''' <summary>
    ''' Built lazily by the Discounts getter and rebuilt whenever it is Nothing or lacks an entry
    ''' for the current catalog; LoadFromRecordSet resets it to Nothing so the next read reloads
    ''' discounts for the freshly loaded item.
    ''' </summary>
    Private m_discounts As IDiscountRepository
    Private m_attrString As String
    Private m_baseListPrice As Double
    Private m_baseNetPrice As Double
    Private m_bookCode As String
    Private m_comments As String
    Private m_customPriceExpirationDate As DateTime
    Private m_customListPrice As Double
    ''' <summary>
    ''' Set to True by both constructors, CreateNewSerialNumber and _Reload, cleared by
    ''' LoadFromRecordSet, and otherwise only changed through the Dirty property; Save does not
    ''' touch it.
    ''' </summary>
    Private m_dirty As Boolean
    Private m_drawingNumber As String
    Private m_drawingRequired As Boolean
    Private m_entityId As String
    Private m_genericCode As String
    Private m_generic As String
    ''' <summary>
    ''' Zero marks a line that has no database row yet: Save inserts such a line and stores the
    ''' returned ID here, and Copy forces zero on its result so the copy is inserted as a new row.
    ''' </summary>
    Private m_itemID As Integer
    Private m_itemNumber As String
    Private m_itemType As String
    ''' <summary>
    ''' Backs both LineNumber and BLQuoteLine, so writing either property changes the other.
    ''' </summary>
    Private m_lineNumber As Integer
    Private m_longDescription As String
    Private m_mullLocation As String
    ''' <summary>
    ''' Item ID of the line this subline is mulled to; MullParent finds the parent by this ID, and
    ''' SetMullParent stores -1 when it is given Nothing.
    ''' </summary>
    Private m_mullParentID As Integer
    Private m_mullPattern As String
    Private m_qtyListPrice As Double
    Private m_qtyNetPrice As Double
    Private m_quantity As Integer
    Private m_resString As String
    Private m_shortDescription As String
    ''' <summary>
    ''' Shared by Symbol, BLLocation and the ILineItem Location member, so all three always read and
    ''' write the same value.
    ''' </summary>
    Private m_symbol As String
    Private m_stockNumber As String
    ''' <summary>
    ''' Declared without a type, so it is an Object; LoadFromRecordSet stores the raw column value
    ''' here, or Nothing for a database null.
    ''' </summary>
    Private m_pictureDXF
    Private m_pictureWMF
    Private m_customColour As Integer
    Private m_quoteID As Integer
    Private m_isMull As Boolean
    Private m_isAccessory As Boolean
    Private m_customerNetPrice As Double
    ''' <summary>
    ''' LoadFromRecordSet always leaves this as an array, empty when there are no print rows, and
    ''' Copy and _Reload read its Length, so they expect it to be set.
    ''' </summary>
    Private m_printDetails() As String
    Private m_roughOpening As String
    Private m_printSizeLabel As String
    Private m_printSizeDescription1 As String
    Private m_printSizeDescription2 As String
    ''' <summary>
    ''' Non-zero marks the line as a mull subline: IsMullSubline, MullParent, ProductLine, BLSubLine
    ''' and GetFullLineNumber all branch on whether this is zero.
    ''' </summary>
    Private m_mullLineNumber As Integer
    Private m_parentLineNumber As Integer

    Private m_blQuoteNumber As String
    Private m_blQuoteRef As String
    Private m_blDrawName As String
    Private m_blDrawFlag As Boolean
    Private m_blROFlag As Boolean
    Private m_blGlazing As String
    Private m_blLiteType As String
    Private m_blSmrType As String
    Private m_blLiteSpec As String
    Private m_blSmrSpec As String
    Private m_blMullPosition As String
    Private m_blDimensionA As String
    Private m_blDimensionB As String
    Private m_blDimensionC As String
    Private m_blDimensionD As String
    Private m_blDimensionE As String
    Private m_blDimensionF As String
    ''' <summary>
    ''' Untyped Object; LoadFromRecordSet stores the column text as read, while the BLDimensionV
    ''' setter stores the converted value.
    ''' </summary>
    Private m_blDimensionV
    Private m_blModifyDim As Boolean

    ' Lites height and width arrays
    Private m_blTotalLites As String
    Private m_blLitesWideA As String
    Private m_blLitesWideB As String
    Private m_blLitesWideC As String
    Private m_blLitesWideD As String
    Private m_blLitesWideE As String
    Private m_blLitesWideF As String
    Private m_blLitesHighA As String
    Private m_blLitesHighB As String
    Private m_blLitesHighC As String
    Private m_blLitesHighD As String
    Private m_blLitesHighE As String
    Private m_blLitesHighF As String
    Private m_blSmrWideA As String
    Private m_blSmrWideB As String
    Private m_blSmrWideC As String
    Private m_blSmrWideD As String
    Private m_blSmrHighA As String
    Private m_blSmrHighB As String
    Private m_blSmrHighC As String
    Private m_blSmrHighD As String

    ' Handing codes
    Private m_blHanding1 As String
    Private m_blHanding2 As String
    Private m_blHanding3 As String
    Private m_blHanding4 As String
    Private m_blHanding5 As String
    Private m_blHanding6 As String
    Private m_blHanding7 As String
    Private m_blHanding8 As String

    ' New Prowindow Stuff
    Private m_blExtTrim As String
    Private m_blMetaFile As String
    Private m_pictureX As Double
    Private m_pictureY As Double

    'OTHER PROWINDOW STUFF
    Private m_cleanDrawing As Boolean
    ''' <summary>
    ''' Holds Nothing, the raw column string, or the two-dimensional array that LoadFromRecordSet
    ''' builds from pipe-separated text.
    ''' </summary>
    Private m_blRadiusLitesInfo
    Private m_unitOfMeasure As String
    ''' <summary>
    ''' Holds Nothing, a plain string, or an Object array split from pipe-separated text by
    ''' LoadFromRecordSet.
    ''' </summary>
    Private m_blRailArray

    ' New Quote Stuff
    Private m_quoteNumber As String
    ''' <summary>
    ''' ID of the Catalog.
    ''' </summary>
    ''' <remarks>
    ''' This value must be set through either the LoadFromRecordSet() or SetCatalogID()
    ''' methods. This value is not settable because it also controls the associated 
    ''' Catalog's reference (Me.Catalog).
    ''' </remarks>
    Private m_catalogId As Guid
    ''' <summary>
    ''' Filled from the parent quote's settings for this line's catalog during LoadFromRecordSet,
    ''' not from the detail row itself.
    ''' </summary>
    Private m_priceVersion As String
    Private m_custPricingGrp As String
    ''' <summary>
    ''' Stays Nothing until Components is read or ClearComponents runs; SaveComponents skips the
    ''' database entirely while it is Nothing, so untouched component rows are left as stored.
    ''' </summary>
    Private m_components As ILineItemComponentCollection
    Private m_drawingXml As String
    Private m_leadTime As Integer
    Private m_statusCode As String
    Private m_priceIsValid As Boolean

    Private m_serialNumber As String
    Private m_usesCustomPricing As Boolean
    Private m_modifiedDate As DateTime

    ''' <summary>
    ''' Cache for the ProductLine getter; once resolved it is returned as is until the ProductLine
    ''' setter changes it.
    ''' </summary>
    Private m_productLine As IProductLine
    ''' <summary>
    ''' Both services are taken from QQContainer in the constructors; SetCatalogID needs the catalog
    ''' manager, and QuoteNumber, Copy and LoadFromRecordSet need the order engine.
    ''' </summary>
    Private m_catalogManager As ICatalogManager
    Private m_orderEngine As IOrderEngine
    Private m_usesTax1 As Boolean
    Private m_usesTax2 As Boolean
    Private m_perfectFitData As String
    Private m_catalog As Interfaces.CatalogManager.ICatalog
    ''' <summary>
    ''' Set by the constructor that takes a quote, by the QuoteNumber setter and by SetQuote;
    ''' Discounts, Save, Copy, Reload and MullParent read members of it directly, so it must be set
    ''' before they run.
    ''' </summary>
    Private m_parentQuote As Quote
    Private m_usePricDiscOnly As Boolean
    ''' <summary>
    ''' Created on first read of DetailNotes, and only under the conditions that getter checks; Save
    ''' writes notes only when this has been created.
    ''' </summary>
    Private m_notes As DetailNotes
    ''' <summary>
    ''' A new GUID in "N" format (32 hex digits, no hyphens) made in each constructor; Equals,
    ''' GetHashCode and CompareTo treat it as the line's identity.
    ''' </summary>
    Private m_itemKey As String

    Public Property AttributeString() As String Implements IDetail.AttributeString
        Get
            Return m_attrString
        End Get
        Set(value As String)
            ' Only a real change stamps the modified date; assigning the same text leaves it
            ' alone. VB string comparison treats Nothing and an empty string as equal, so
            ' replacing Nothing with an empty string does not stamp it either.
            If m_attrString <> value Then
                m_modifiedDate = Now
            End If
            m_attrString = value
        End Set
    End Property

    ''' <summary>
    ''' Besides this setter, only the AttributeString setter and LoadFromRecordSet change the stored
    ''' date.
    ''' </summary>
    Public Property ModifiedDate() As DateTime Implements IDetail.ModifiedDate
        Get
            Return m_modifiedDate
        End Get
        Set(value As DateTime)
            m_modifiedDate = value
        End Set
    End Property

    Public Property BaseListPrice() As Double Implements IDetail.BaseListPrice
        Get
            Return m_baseListPrice
        End Get
        Set(value As Double)
            m_baseListPrice = value
        End Set
    End Property

    Public Property BaseNetPrice() As Double Implements IDetail.BaseNetPrice
        Get
            Return m_baseNetPrice
        End Get
        Set(value As Double)
            m_baseNetPrice = value
        End Set
    End Property

    Public Property BLDimensionA() As String Implements IDetail.BLDimensionA
        Get
            Return m_blDimensionA
        End Get
        Set(value As String)
            ' The stored text is whatever ConversionFunctions.ConvertValueToDecimal returns for
            ' the input, while LoadFromRecordSet and _Reload write the field directly and bypass
            ' that conversion; the same holds for dimensions B to F.
            m_blDimensionA = ConversionFunctions.ConvertValueToDecimal(value)
        End Set
    End Property
    Public Property BLDimensionB() As String Implements IDetail.BLDimensionB
        Get
            Return m_blDimensionB
        End Get
        Set(value As String)
            m_blDimensionB = ConversionFunctions.ConvertValueToDecimal(value)
        End Set
    End Property
    Public Property BLDimensionC() As String Implements IDetail.BLDimensionC
        Get
            Return m_blDimensionC
        End Get
        Set(value As String)
            m_blDimensionC = ConversionFunctions.ConvertValueToDecimal(value)
        End Set
    End Property
    Public Property BLDimensionD() As String Implements IDetail.BLDimensionD
        Get
            Return m_blDimensionD
        End Get
        Set(value As String)
            m_blDimensionD = ConversionFunctions.ConvertValueToDecimal(value)
        End Set
    End Property
    Public Property BLDimensionE() As String Implements IDetail.BLDimensionE
        Get
            Return m_blDimensionE
        End Get
        Set(value As String)
            m_blDimensionE = ConversionFunctions.ConvertValueToDecimal(value)
        End Set
    End Property
    Public Property BLDimensionF() As String Implements IDetail.BLDimensionF
        Get
            Return m_blDimensionF
        End Get
        Set(value As String)
            m_blDimensionF = ConversionFunctions.ConvertValueToDecimal(value)
        End Set
    End Property

    Public Property BLDimensionV Implements IDetail.BLDimensionV
        Get
            Return m_blDimensionV
        End Get
        Set(value)
            ' The untyped value is turned into a string with CStr before conversion, because the
            ' converter takes text.
            m_blDimensionV = ConversionFunctions.ConvertValueToDecimal(CStr(value))
        End Set
    End Property

    Public Property BLDrawFlag() As Boolean Implements IDetail.BLDrawFlag
        Get
            Return m_blDrawFlag
        End Get
        Set(value As Boolean)
            m_blDrawFlag = value
        End Set
    End Property

    Public Property BLDrawName() As String Implements IDetail.BLDrawName
        Get
            Return m_blDrawName
        End Get
        Set(value As String)
            m_blDrawName = value
        End Set
    End Property

    Public Property BLExtTrim() As String Implements IDetail.BLExtTrim
        Get
            Return m_blExtTrim
        End Get
        Set(value As String)
            m_blExtTrim = value
        End Set
    End Property
    Public Property BLGlazing() As String Implements IDetail.BLGlazing
        Get
            Return m_blGlazing
        End Get
        Set(value As String)
            m_blGlazing = value
        End Set
    End Property

    Public Property BLHanding1() As String Implements IDetail.BLHanding1
        Get
            Return m_blHanding1
        End Get
        Set(value As String)
            m_blHanding1 = value
        End Set
    End Property
    Public Property BLHanding2() As String Implements IDetail.BLHanding2
        Get
            Return m_blHanding2
        End Get
        Set(value As String)
            m_blHanding2 = value
        End Set
    End Property
    Public Property BLHanding3() As String Implements IDetail.BLHanding3
        Get
            Return m_blHanding3
        End Get
        Set(value As String)
            m_blHanding3 = value
        End Set
    End Property
    Public Property BLHanding4() As String Implements IDetail.BLHanding4
        Get
            Return m_blHanding4
        End Get
        Set(value As String)
            m_blHanding4 = value
        End Set
    End Property
    Public Property BLHanding5() As String Implements IDetail.BLHanding5
        Get
            Return m_blHanding5
        End Get
        Set(value As String)
            m_blHanding5 = value
        End Set
    End Property
    Public Property BLHanding6() As String Implements IDetail.BLHanding6
        Get
            Return m_blHanding6
        End Get
        Set(value As String)
            m_blHanding6 = value
        End Set
    End Property
    Public Property BLHanding7() As String Implements IDetail.BLHanding7
        Get
            Return m_blHanding7
        End Get
        Set(value As String)
            m_blHanding7 = value
        End Set
    End Property
    Public Property BLHanding8() As String Implements IDetail.BLHanding8
        Get
            Return m_blHanding8
        End Get
        Set(value As String)
            m_blHanding8 = value
        End Set
    End Property

    Public Property BLLitesHighA() As String Implements IDetail.BLLitesHighA
        Get
            ' Len treats Nothing as length zero, so an unset value and an empty string both read
            ' back as "0". The same rule applies to every lites and smr width and height getter
            ' and to BLTotalLites, and it means _Reload, which copies through these getters,
            ' stores "0" where the source held nothing.
            If Len(m_blLitesHighA) = 0 Then
                Return "0"
            Else
                Return m_blLitesHighA
            End If
        End Get
        Set(value As String)
            m_blLitesHighA = value
        End Set
    End Property
    Public Property BLLitesHighB() As String Implements IDetail.BLLitesHighB
        Get
            If Len(m_blLitesHighB) = 0 Then
                Return "0"
            Else
                Return m_blLitesHighB
            End If
        End Get
        Set(value As String)
            m_blLitesHighB = value
        End Set
    End Property
    Public Property BLLitesHighC() As String Implements IDetail.BLLitesHighC
        Get
            If Len(m_blLitesHighC) = 0 Then
                Return "0"
            Else
                Return m_blLitesHighC
            End If
        End Get
        Set(value As String)
            m_blLitesHighC = value
        End Set
    End Property
    Public Property BLLitesHighD() As String Implements IDetail.BLLitesHighD
        Get
            If Len(m_blLitesHighD) = 0 Then
                Return "0"
            Else
                Return m_blLitesHighD
            End If
        End Get
        Set(value As String)
            m_blLitesHighD = value
        End Set
    End Property
    Public Property BLLitesHighE() As String Implements IDetail.BLLitesHighE
        Get
            If Len(m_blLitesHighE) = 0 Then
                Return "0"
            Else
                Return m_blLitesHighE
            End If
        End Get
        Set(value As String)
            m_blLitesHighE = value
        End Set
    End Property

    Public Property BLLitesHighF() As String Implements IDetail.BLLitesHighF
        Get
            If Len(m_blLitesHighF) = 0 Then
                Return "0"
            Else
                Return m_blLitesHighF
            End If
        End Get
        Set(value As String)
            m_blLitesHighF = value
        End Set
    End Property

    Public Property BLSmrHighA() As String Implements IDetail.BLSmrHighA
        Get
            If Len(m_blSmrHighA) = 0 Then
                Return "0"
            Else
                Return m_blSmrHighA
            End If
        End Get
        Set(value As String)
            m_blSmrHighA = value
        End Set
    End Property
    Public Property BLSmrHighB() As String Implements IDetail.BLSmrHighB
        Get
            If Len(m_blSmrHighB) = 0 Then
                Return "0"
            Else
                Return m_blSmrHighB
            End If
        End Get
        Set(value As String)
            m_blSmrHighB = value
        End Set
    End Property
    Public Property BLSmrHighC() As String Implements IDetail.BLSmrHighC
        Get
            If Len(m_blSmrHighC) = 0 Then
                Return "0"
            Else
                Return m_blSmrHighC
            End If
        End Get
        Set(value As String)
            m_blSmrHighC = value
        End Set
    End Property
    Public Property BLSmrHighD() As String Implements IDetail.BLSmrHighD
        Get
            If Len(m_blSmrHighD) = 0 Then
                Return "0"
            Else
                Return m_blSmrHighD
            End If
        End Get
        Set(value As String)
            m_blSmrHighD = value
        End Set
    End Property

    Public Property BLLiteSpec() As String Implements IDetail.BLLiteSpec
        Get
            Return m_blLiteSpec
        End Get
        Set(value As String)
            m_blLiteSpec = value
        End Set
    End Property
    Public Property BLSmrSpec() As String Implements IDetail.BLSmrSpec
        Get
            Return m_blSmrSpec
        End Get
        Set(value As String)
            m_blSmrSpec = value
        End Set
    End Property

    Public Property BLLitesWideA() As String Implements IDetail.BLLitesWideA
        Get
            If Len(m_blLitesWideA) = 0 Then
                Return "0"
            Else
                Return m_blLitesWideA
            End If
        End Get
        Set(value As String)
            m_blLitesWideA = value
        End Set
    End Property
    Public Property BLLitesWideB() As String Implements IDetail.BLLitesWideB
        Get
            If Len(m_blLitesWideB) = 0 Then
                Return "0"
            Else
                Return m_blLitesWideB
            End If
        End Get
        Set(value As String)
            m_blLitesWideB = value
        End Set
    End Property
    Public Property BLLitesWideC() As String Implements IDetail.BLLitesWideC
        Get
            If Len(m_blLitesWideC) = 0 Then
                Return "0"
            Else
                Return m_blLitesWideC
            End If
        End Get
        Set(value As String)
            m_blLitesWideC = value
        End Set
    End Property
    Public Property BLLitesWideD() As String Implements IDetail.BLLitesWideD
        Get
            If Len(m_blLitesWideD) = 0 Then
                Return "0"
            Else
                Return m_blLitesWideD
            End If
        End Get
        Set(value As String)
            m_blLitesWideD = value
        End Set
    End Property
    Public Property BLLitesWideE() As String Implements IDetail.BLLitesWideE
        Get
            If Len(m_blLitesWideE) = 0 Then
                Return "0"
            Else
                Return m_blLitesWideE
            End If
        End Get
        Set(value As String)
            m_blLitesWideE = value
        End Set
    End Property

    Public Property BLLitesWideF() As String Implements IDetail.BLLitesWideF
        Get
            If Len(m_blLitesWideF) = 0 Then
                Return "0"
            Else
                Return m_blLitesWideF
            End If
        End Get
        Set(value As String)
            m_blLitesWideF = value
        End Set
    End Property

    Public Property BLSmrWideA() As String Implements IDetail.BLSmrWideA
        Get
            If Len(m_blSmrWideA) = 0 Then
                Return "0"
            Else
                Return m_blSmrWideA
            End If
        End Get
        Set(value As String)
            m_blSmrWideA = value
        End Set
    End Property
    Public Property BLSmrWideB() As String Implements IDetail.BLSmrWideB
        Get
            If Len(m_blSmrWideB) = 0 Then
                Return "0"
            Else
                Return m_blSmrWideB
            End If
        End Get
        Set(value As String)
            m_blSmrWideB = value
        End Set
    End Property
    Public Property BLSmrWideC() As String Implements IDetail.BLSmrWideC
        Get
            If Len(m_blSmrWideC) = 0 Then
                Return "0"
            Else
                Return m_blSmrWideC
            End If
        End Get
        Set(value As String)
            m_blSmrWideC = value
        End Set
    End Property
    Public Property BLSmrWideD() As String Implements IDetail.BLSmrWideD
        Get
            If Len(m_blSmrWideD) = 0 Then
                Return "0"
            Else
                Return m_blSmrWideD
            End If
        End Get
        Set(value As String)
            m_blSmrWideD = value
        End Set
    End Property
    Public Property BLLiteType() As String Implements IDetail.BLLiteType
        Get
            Return m_blLiteType
        End Get
        Set(value As String)
            m_blLiteType = value
        End Set
    End Property
    Public Property BLSmrType() As String Implements IDetail.BLSmrType
        Get
            Return m_blSmrType
        End Get
        Set(value As String)
            m_blSmrType = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes m_symbol, the same field as Symbol, so the two properties cannot hold
    ''' different values.
    ''' </summary>
    Public Property BLLocation() As String Implements IDetail.BLLocation
        Get
            Return m_symbol
        End Get
        Set(value As String)
            m_symbol = value
        End Set
    End Property
    Public Property BLMetaFile() As String Implements IDetail.BLMetaFile
        Get
            Return m_blMetaFile
        End Get
        Set(value As String)
            m_blMetaFile = value
        End Set
    End Property
    Public Property BLModifyDim() As Boolean Implements IDetail.BLModifyDim
        Get
            Return m_blModifyDim
        End Get
        Set(value As Boolean)
            m_blModifyDim = value
        End Set
    End Property

    Public Property BLMullPosition() As String Implements IDetail.BLMullPosition
        Get
            Return m_blMullPosition
        End Get
        Set(value As String)
            m_blMullPosition = value
        End Set
    End Property

    Public Property BLQuoteLine() As String Implements IDetail.BLQuoteLine
        Get
            Return m_lineNumber
        End Get
        Set(value As String)
            ' CInt raises an error for text that is not numeric, such as an empty string, so
            ' callers must pass a number.
            m_lineNumber = CInt(value)
        End Set
    End Property
    Public Property BLQuoteNumber() As String Implements IDetail.BLQuoteNumber
        Get
            Return m_blQuoteNumber
        End Get
        Set(value As String)
            m_blQuoteNumber = value
        End Set
    End Property

    Public Property BLQuoteRef() As String Implements IDetail.BLQuoteRef
        Get
            Return m_blQuoteRef
        End Get
        Set(value As String)
            m_blQuoteRef = value
        End Set
    End Property
    Public Property BLRadiusLitesInfo() As Object Implements IDetail.BLRadiusLitesInfo
        Get
            Return m_blRadiusLitesInfo
        End Get
        Set(value As Object)
            ' Nothing, an empty string, or an Integer or Short value all clear the field; a zero
            ' Integer, for example, stores Nothing. Other types, including Long or Double numbers
            ' and arrays, are stored unchanged.
            If value Is Nothing OrElse (VarType(value) = VariantType.String AndAlso String.IsNullOrEmpty(value)) Then
                m_blRadiusLitesInfo = Nothing
                Exit Property
            ElseIf VarType(value) = VariantType.Integer Or VarType(value) = VariantType.Short Then
                m_blRadiusLitesInfo = Nothing
                Exit Property
            End If
            m_blRadiusLitesInfo = value
        End Set
    End Property
    Public Property BLRailArray() As Object Implements IDetail.BLRailArray
        Get
            Return m_blRailArray
        End Get
        Set(value As Object)
            ' Empty input clears the field; any other value must be an array of a reference type,
            ' since DirectCast to Object() raises InvalidCastException for anything else, such as
            ' a plain string.
            If value Is Nothing OrElse (VarType(value) = VariantType.String AndAlso String.IsNullOrEmpty(value)) Then
                m_blRailArray = Nothing
            Else
                m_blRailArray = DirectCast(value, Object())
            End If
        End Set
    End Property
    Public Property BLROFlag() As Boolean Implements IDetail.BLROFlag
        Get
            Return m_blROFlag
        End Get
        Set(value As Boolean)
            m_blROFlag = value
        End Set
    End Property

    ''' <summary>
    ''' This maps back to a side mull.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property BLSubLine() As String Implements IDetail.BLSubLine
        Get
            ' Zero means the line is not a subline and reads as an empty string; otherwise the
            ' number is returned as text, so 3 reads as "3".
            If m_mullLineNumber = 0 Then
                Return String.Empty
            End If
            Return m_mullLineNumber
        End Get
        Set(value As String)
            ' Text that does not parse, such as "" or "abc", leaves the mull line number at 0,
            ' which turns the line back into a non-subline.
            If Not Integer.TryParse(value, m_mullLineNumber) Then
                m_mullLineNumber = 0
            End If
        End Set
    End Property

    Public Property BLTotalLites() As String Implements IDetail.BLTotalLites
        Get
            If Len(m_blTotalLites) = 0 Then
                Return "0"
            Else
                Return m_blTotalLites
            End If
        End Get
        Set(value As String)
            m_blTotalLites = value
        End Set
    End Property

    Public Property BookCode() As String Implements IDetail.BookCode
        Get
            Return m_bookCode
        End Get
        Set(value As String)
            m_bookCode = value
        End Set
    End Property

    ''' <summary>
    ''' The Catalog associated with this line item.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' This value is controlled by the CatalogID property and cannot be set independently.
    ''' Setting the value of CatalogID will also set the value of this property.
    ''' </remarks>
    Public ReadOnly Property Catalog As Interfaces.CatalogManager.ICatalog Implements IDetail.Catalog
        Get
            Return m_catalog
        End Get
    End Property

    ''' <summary>
    ''' The ID of this item's associated Catalog.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CatalogID As Guid Implements IDetail.CatalogID
        Get
            Return m_catalogId
        End Get
    End Property

    ''' <summary>
    ''' Sets the CatalogID value.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks>
    ''' This method is also responsible for setting the value of Catalog because
    ''' Catalog value is dependent on CatalogID.
    ''' </remarks>
    Public Sub SetCatalogID(value As Guid)
        ' Catalog and CatalogID must change together, so every path that sets the catalog ID,
        ' including Copy, _Reload and LoadFromRecordSet, goes through this method.
        m_catalogId = value
        m_catalog = m_catalogManager.Catalogs(value)
    End Sub

    Public Property CleanDrawing() As Boolean Implements IDetail.CleanDrawing
        Get
            Return m_cleanDrawing
        End Get
        Set(value As Boolean)
            m_cleanDrawing = value
        End Set
    End Property

    Public Property Comments() As String Implements IDetail.Comments
        Get
            Return m_comments
        End Get
        Set(value As String)
            m_comments = value
        End Set
    End Property

    Public ReadOnly Property Components() As ILineItemComponentCollection Implements IDetail.Components
        Get
            On Error GoTo ErrLabel
            ' The first read loads the components from the database by item ID; after
            ' ClearComponents the empty collection is returned instead, and no load happens.
            If m_components Is Nothing Then LoadComponents()
            Return m_components
ErrLabel:
            ' Shared error pattern: when ErrMustStop returns True, Resume runs the failing
            ' statement again; otherwise ErrorIn is called with this member's name.
            If ErrMustStop() Then Resume
            ErrorIn("Detail.Components", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Private interface setter: IDetail callers can write the colour, but it cannot be read back
    ''' through IDetail; LoadFromRecordSet also fills the field from the CustomColour column.
    ''' </summary>
    Private WriteOnly Property _CustomColour() As Integer Implements IDetail.CustomColour
        Set(value As Integer)
            m_customColour = value
        End Set
    End Property

    Public Property ProductLine() As IProductLine Implements IDetail.ProductLine
        Get
            ' Resolution runs only while nothing is cached and a parent quote is set; with no
            ' parent quote the getter returns Nothing without trying, and an unresolved lookup is
            ' retried on every read.
            If m_productLine Is Nothing AndAlso m_parentQuote IsNot Nothing Then
                ' A subline takes its parent's product line, which may itself be resolved the same
                ' way one level up.
                If m_mullLineNumber <> 0 Then
                    If Me.MullParent IsNot Nothing Then
                        m_productLine = MullParent.ProductLine
                    End If
                ElseIf Not IsNonEltaVexItem Then
                    ' Other lines resolve through the catalog's generic lookup, but only when they
                    ' are not flagged as non-EltaVex items and have a generic code or generic name
                    ' to look up.
                    If (Not String.IsNullOrEmpty(m_genericCode)) OrElse (Not String.IsNullOrEmpty(m_generic)) Then

                        If m_catalog IsNot Nothing Then

                            ' The code field is read directly rather than through GenericCode;
                            ' LoadFromRecordSet has already filled it from the response string
                            ' when the row had none. If the code is not found, the generic name is
                            ' tried next.
                            Dim tgeneric As IGeneric = m_catalog.FindGeneric(m_genericCode)
                            If (tgeneric Is Nothing) Then tgeneric = m_catalog.FindGeneric(m_generic)

                            If (tgeneric Is Nothing = False) Then
                                m_productLine = tgeneric.ProductLine
                            End If
                        End If
                    End If
                End If
            End If
            Return m_productLine
        End Get
        Set(value As IProductLine)
            m_productLine = value
        End Set
    End Property

    Public Property CustomerNetPrice() As Double Implements IDetail.CustomerNetPrice
        Get
            Return m_customerNetPrice
        End Get
        Set(value As Double)
            m_customerNetPrice = value
        End Set
    End Property

    Public Property CustomListPrice() As Double Implements IDetail.CustomListPrice
        Get
            Return m_customListPrice
        End Get
        Set(value As Double)
            m_customListPrice = value
        End Set
    End Property

    Public Property CustomPriceExpirationDate() As DateTime Implements IDetail.CustomPriceExpirationDate
        Get
            Return m_customPriceExpirationDate
        End Get
        Set(value As DateTime)
            m_customPriceExpirationDate = value
        End Set
    End Property
    Public Property PrintDetails() As String() Implements IDetail.PrintDetails
        Get
            Return m_printDetails
        End Get
        Set(value As String())
            m_printDetails = value
        End Set
    End Property

    Public Property Dirty() As Boolean Implements IDetail.Dirty
        Get
            Return m_dirty
        End Get
        Set(value As Boolean)
            m_dirty = value
        End Set
    End Property

    ''' <summary>
    ''' IDetail implementation.
    ''' </summary>
    ''' <value>The object implementing the IDiscountRepository interface.</value>
    Public Property Discounts() As IDiscountRepository Implements IDetail.Discounts
        Get
            On Error GoTo ErrLabel

            ' A repository is kept only while it already has an entry for the current catalog, so
            ' changing the catalog through SetCatalogID makes the next read rebuild it and drop
            ' any discounts set earlier.
            If m_discounts Is Nothing OrElse
                m_discounts.ContainsCatalog(m_catalogId) = False Then
                ' If no catalog is loaded, or the quote branch finds no product line, this empty
                ' repository is returned; because it holds no entry for the catalog, the next read
                ' rebuilds it again.
                m_discounts = New DiscountRepository

                If m_catalog Is Nothing = False Then
                    ' When the parent quote's IsQuote is False, one "Std" discount loaded from the
                    ' line's stored discounts becomes the manufacturer discount, and the customer
                    ' discounts come from the catalog settings.
                    If m_parentQuote.IsQuote = False Then
                        Dim tdiscount As New Core.Discount("Std", m_catalogId)
                        DiscountFunctions.TryLoadDiscounts(CDBDriver.DiscountTableTypes.LineItemDiscounts, m_itemID, m_catalogId, tdiscount.ProductLineID, tdiscount.ProductDescription, tdiscount)

                        m_discounts.CopyManufacturerDiscounts(m_catalogId, tdiscount)
                        m_discounts.CopyCustomerDiscounts(m_catalogId, m_catalog.CatalogSettings.Discounts.GetCustomerDiscounts(m_catalogId))
                    ElseIf ProductLine IsNot Nothing Then
                        Dim tProdLineDiscount As New Core.Discount(m_productLine.ProductLineID, m_catalogId)
                        DiscountFunctions.TryLoadDiscounts(CDBDriver.DiscountTableTypes.LineItemDiscounts, m_itemID, m_catalogId, m_productLine.ProductLineID, m_productLine.Description, tProdLineDiscount)

                        ' CopyCustomerDiscounts takes a dictionary, so the single product-line
                        ' discount is wrapped in a one-entry dictionary keyed by product line ID.
                        Dim prodDict As New Dictionary(Of String, IDiscount)
                        prodDict.Add(m_productLine.ProductLineID, tProdLineDiscount)

                        m_discounts.CopyCustomerDiscounts(m_catalogId, prodDict)
                        m_discounts.CopyManufacturerDiscounts(m_catalogId, m_catalog.CatalogSettings.Discounts.GetManufacturerDiscount(m_catalogId))
                    End If
                End If

            End If

            Return m_discounts
ErrLabel:
            If ErrMustStop() Then Resume
            ErrorIn("Detail.Discounts", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get

        Set(value As IDiscountRepository)
            m_discounts = value
        End Set
    End Property

    Public Property DrawingNumber() As String Implements IDetail.DrawingNumber
        Get
            Return m_drawingNumber
        End Get
        Set(value As String)
            m_drawingNumber = value
        End Set
    End Property

    Public Property DrawingRequired() As Boolean Implements IDetail.DrawingRequired
        Get
            Return m_drawingRequired
        End Get
        Set(value As Boolean)
            m_drawingRequired = value
        End Set
    End Property
    Public Property DrawingXml() As String Implements IDetail.DrawingXml
        Get
            Return m_drawingXml
        End Get
        Set(value As String)
            m_drawingXml = value
        End Set
    End Property

    Public Property Entity() As String Implements IDetail.Entity
        Get
            Return m_entityId
        End Get
        Set(value As String)
            m_entityId = value
        End Set
    End Property

    Public Property EPCDBVersion() As Single Implements IDetail.EPCDBVersion
        Get
            Return m_midevioDbVersion
        End Get
        Set(value As Single)
            m_midevioDbVersion = value
        End Set
    End Property

    Public ReadOnly Property ItemKey As String Implements IDetail.ItemKey
        Get
            Return m_itemKey
        End Get
    End Property

    Public Property GenericCode() As String Implements IDetail.GenericCode
        Get
            ' Whitespace-only or unset codes fall back to the "generic" entry of the response
            ' string, so reading this property does not change the stored field.
            If String.IsNullOrEmpty(Trim(m_genericCode)) Then
                Return ResponseStringFunctions.GetResponseStringValue(m_resString, "generic")
            Else
                Return m_genericCode
            End If
        End Get
        Set(value As String)
            m_genericCode = value
        End Set
    End Property
    Public Property Generic() As String Implements IDetail.Generic
        Get
            Return m_generic
        End Get
        Set(value As String)
            m_generic = value
        End Set
    End Property

    Public Property IsAccessory() As Boolean Implements IDetail.IsAccessory
        Get
            Return m_isAccessory
        End Get
        Set(value As Boolean)
            m_isAccessory = value
        End Set
    End Property

    Public Property IsMull() As Boolean Implements IDetail.IsMull
        Get
            Return m_isMull
        End Get
        Set(value As Boolean)
            m_isMull = value
        End Set
    End Property

    ' Flag to detect items of other manufacturers.
    Public ReadOnly Property IsNonEltaVexItem() As Boolean Implements ILineItem.IsNonEltaVexItem,
                                                                      IDetail.IsNonEltaVexItem
        Get
            ' Only an item type of "Z", in either case, marks the line as non-EltaVex; an unset
            ' type reads as False.
            Return String.Equals(m_itemType, "Z", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    Public Property ItemID() As Integer Implements IDetail.ItemID
        Get
            Return m_itemID
        End Get
        Set(value As Integer)
            m_itemID = value
        End Set
    End Property

    Public Property ItemNumber() As String Implements IDetail.ItemNumber
        Get
            Return m_itemNumber
        End Get
        Set(value As String)
            m_itemNumber = value
        End Set
    End Property

    Public Property ItemType() As String Implements IDetail.ItemType
        Get
            Return m_itemType
        End Get
        Set(value As String)
            m_itemType = value
        End Set
    End Property

    Public Property LeadTime() As Integer Implements IDetail.LeadTime
        Get
            Return m_leadTime
        End Get
        Set(value As Integer)
            m_leadTime = value
        End Set
    End Property

    Public Property LineNumber() As Integer Implements IDetail.LineNumber
        Get
            Return m_lineNumber
        End Get
        Set(value As Integer)
            m_lineNumber = value
        End Set
    End Property
    Public Property LongDescription() As String Implements IDetail.LongDescription
        Get
            Return m_longDescription
        End Get
        Set(value As String)
            m_longDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Identifies detail lines that are Mull Side Pieces.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>This value will be the value of the line number that this detail is mulled to.</remarks>
    Public Property MullLineNumber() As Integer Implements IDetail.MullLineNumber
        Get
            Return m_mullLineNumber
        End Get
        Set(value As Integer)
            m_mullLineNumber = value
        End Set
    End Property
    Public Property MullLocation() As String Implements IDetail.MullLocation
        Get
            Return m_mullLocation
        End Get
        Set(value As String)
            m_mullLocation = value
        End Set
    End Property

    ''' <summary>
    ''' Not part of IDetail; IDetail callers reach this value through GetMullParentId and change it
    ''' through SetMullParent.
    ''' </summary>
    Public Property MullParentID() As Integer

        Get
            Return m_mullParentID
        End Get
        Set(value As Integer)
            m_mullParentID = value
        End Set
    End Property

    Public ReadOnly Property MullParentItemKey As String Implements IDetail.MullParentItemKey
        Get
            ' Returns an empty string both for a line that is not a subline and for a subline
            ' whose parent cannot be found in the quote.
            Dim parentDetail As Detail = Me.MullParent

            If parentDetail IsNot Nothing Then
                Return parentDetail.ItemKey
            End If

            Return String.Empty
        End Get
    End Property

    Public Property MullPattern() As String Implements IDetail.MullPattern
        Get
            Return m_mullPattern
        End Get
        Set(value As String)
            m_mullPattern = value
        End Set
    End Property

    Public Property ParentLineNumber() As Integer Implements IDetail.ParentLineNumber
        Get
            Return m_parentLineNumber
        End Get
        Set(value As Integer)
            m_parentLineNumber = value
        End Set
    End Property

    Public ReadOnly Property ParentQuote() As Interfaces.OrderEngine.IQuote Implements IDetail.ParentQuote
        Get
            Return m_parentQuote
        End Get
    End Property

    Public Property PerfectFitData() As String Implements IDetail.PerfectFitData
        Get
            Return m_perfectFitData
        End Get
        Set(value As String)
            m_perfectFitData = value
        End Set
    End Property

    Public Property PictureDXF() As Object Implements IDetail.PictureDXF
        Get
            Return m_pictureDXF
        End Get
        Set(value As Object)
            m_pictureDXF = value
        End Set
    End Property

    Public Property PictureWMF() As Object Implements IDetail.PictureWMF
        Get
            Return m_pictureWMF
        End Get
        Set(value As Object)
            m_pictureWMF = value
        End Set
    End Property

    'Prowin stuff.
    Public Property PictureX() As Double Implements IDetail.PictureX
        Get
            Return m_pictureX
        End Get
        Set(value As Double)
            m_pictureX = value
        End Set
    End Property

    Public Property PictureY() As Double Implements IDetail.PictureY
        Get
            Return m_pictureY
        End Get
        Set(value As Double)
            m_pictureY = value
        End Set
    End Property

    Public Property PriceValid() As Boolean Implements IDetail.PriceValid
        Get
            Return m_priceIsValid
        End Get
        Set(value As Boolean)
            m_priceIsValid = value
        End Set
    End Property

    Public Property PriceVersion() As String Implements IDetail.PriceVersion
        Get
            Return m_priceVersion
        End Get
        Set(value As String)
            m_priceVersion = value
        End Set
    End Property

    Public Property CustPricingGrp() As String Implements IDetail.CustPricingGrp
        Get
            Return m_custPricingGrp
        End Get
        Set(value As String)
            m_custPricingGrp = value
        End Set
    End Property

    Public Property PrintSizeDescription1() As String Implements IDetail.PrintSizeDescription1
        Get
            Return m_printSizeDescription1
        End Get
        Set(value As String)
            m_printSizeDescription1 = value
        End Set
    End Property

    Public Property PrintSizeDescription2() As String Implements IDetail.PrintSizeDescription2
        Get
            Return m_printSizeDescription2
        End Get
        Set(value As String)
            m_printSizeDescription2 = value
        End Set
    End Property

    Public Property PrintSizeLabel() As String Implements IDetail.PrintSizeLabel
        Get
            Return m_printSizeLabel
        End Get
        Set(value As String)
            m_printSizeLabel = value
        End Set
    End Property

    Public Property QtyListPrice() As Double Implements IDetail.QtyListPrice
        Get
            Return m_qtyListPrice
        End Get
        Set(value As Double)
            m_qtyListPrice = value
        End Set
    End Property

    Public Property QtyNetPrice() As Double Implements IDetail.QtyNetPrice
        Get
            Return m_qtyNetPrice
        End Get
        Set(value As Double)
            m_qtyNetPrice = value
        End Set
    End Property

    Public Property Quantity() As Integer Implements IDetail.Quantity
        Get
            Return m_quantity
        End Get
        Set(value As Integer)
            m_quantity = value
        End Set
    End Property

    ''' <summary>
    ''' IDetail exposes the quote ID as read-only through this private member, while the public
    ''' QuoteID below is writable by code that holds the concrete Detail.
    ''' </summary>
    Private ReadOnly Property _QuoteId As Integer Implements IDetail.QuoteId
        Get
            Return m_quoteID
        End Get
    End Property

    'The following properties are used for the implementation of the OrderEngine.
    'It is unlikely that these properties would be used any place else.
    Public Property QuoteID() As Integer
        Get
            Return m_quoteID
        End Get
        Set(value As Integer)
            m_quoteID = value
        End Set
    End Property

    Private ReadOnly Property _QuoteNumber() As String Implements IDetail.QuoteNumber
        Get
            Return m_quoteNumber
        End Get
    End Property

    Public Property QuoteNumber() As String
        Get
            Return m_quoteNumber
        End Get
        Set(value As String)
            ' Setting the number also rebinds the parent quote: the order engine's item-template
            ' quote is used when its number matches, and otherwise the quote with that number is
            ' looked up. The result is cast to the concrete Quote type.
            m_quoteNumber = value
            If m_orderEngine.Quotes.ItemTemplates.QuoteNumber = value Then
                m_parentQuote = DirectCast(m_orderEngine.Quotes.ItemTemplates, Quote)
            Else
                m_parentQuote = DirectCast(m_orderEngine.Quotes.Item(value), Quote)
            End If

        End Set
    End Property

    Public Property ResponseString() As String Implements IDetail.ResponseString
        Get
            Return m_resString
        End Get
        Set(value As String)
            m_resString = value
        End Set
    End Property

    Public Property RoughOpening() As String Implements IDetail.RoughOpening
        Get
            Return m_roughOpening
        End Get
        Set(value As String)
            m_roughOpening = value
        End Set
    End Property

    Public Property SerialNumber() As String Implements IDetail.SerialNumber
        Get
            Return m_serialNumber
        End Get
        Set(value As String)
            m_serialNumber = value
        End Set
    End Property

    Public Property ShortDescription() As String Implements IDetail.ShortDescription
        Get
            Return m_shortDescription
        End Get
        Set(value As String)
            m_shortDescription = value
        End Set
    End Property

    Public Property StatusCode As String Implements IDetail.StatusCode
        Get
            Return m_statusCode
        End Get
        Set(value As String)
            m_statusCode = value
        End Set
    End Property

    Public Property StockNumber() As String Implements IDetail.StockNumber
        Get
            Return m_stockNumber
        End Get
        Set(value As String)
            m_stockNumber = value
        End Set
    End Property

    Public Property Symbol() As String Implements IDetail.Symbol
        Get
            Return m_symbol
        End Get
        Set(value As String)
            m_symbol = value
        End Set
    End Property

    Public Property UnitOfMeasure() As String Implements IDetail.UnitOfMeasure
        Get
            Return m_unitOfMeasure
        End Get
        Set(value As String)
            m_unitOfMeasure = value
        End Set
    End Property

    ''' <summary>
    ''' Line Item uses custom pricing.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' True indicates the line item's pricing is based on Custom Pricing and is not affected by the Book.
    ''' </remarks>
    Public Property UsesCustomPricing() As Boolean Implements IDetail.UsesCustomPricing
        Get
            Return m_usesCustomPricing
        End Get
        Set(value As Boolean)
            m_usesCustomPricing = value
        End Set
    End Property

    ''' <summary>
    ''' Line item uses tax1
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>When true, sales tax 1 on the line items will be calculated</remarks>
    Public Property UsesTax1() As Boolean Implements IDetail.UsesTax1
        Get
            Return m_usesTax1
        End Get

        Set(value As Boolean)
            m_usesTax1 = value
        End Set
    End Property

    ''' <summary>
    ''' Line item uses tax2
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>When set to true, sales tax 2 on the line items will be calculated</remarks>
    Public Property UsesTax2() As Boolean Implements IDetail.UsesTax2
        Get
            Return m_usesTax2
        End Get

        Set(value As Boolean)
            m_usesTax2 = value
        End Set
    End Property

    ''' <summary>
    ''' The private ILineItem members from here on are read-only views over the same fields that the
    ''' IDetail properties use, so both interfaces always report the same values.
    ''' </summary>
    Private ReadOnly Property AttributeString1() As String Implements ILineItem.AttributeString
        Get
            Return m_attrString
        End Get
    End Property

    Private ReadOnly Property BaseListPrice1() As Double Implements ILineItem.BaseListPrice
        Get
            Return m_baseListPrice
        End Get
    End Property

    Private ReadOnly Property BaseNetPrice1() As Double Implements ILineItem.BaseNetPrice
        Get
            Return m_baseNetPrice
        End Get
    End Property

    Private ReadOnly Property BookCode1() As String Implements ILineItem.BookCode
        Get
            Return m_bookCode
        End Get
    End Property

    Private ReadOnly Property Comments1() As String Implements ILineItem.Comments
        Get
            Return m_comments
        End Get
    End Property

    Private ReadOnly Property CustomerNetPrice1() As Double Implements ILineItem.CustomerNetPrice
        Get
            Return m_customerNetPrice
        End Get
    End Property

    Private ReadOnly Property GenericDescription() As String Implements ILineItem.GenericDescription
        Get
            On Error GoTo ErrLabel

            ' Looks the description up by the stored generic code on every read; any error in the
            ' lookup goes to the handler below.
            If m_catalog IsNot Nothing Then
                Return m_catalog.FindGeneric(m_genericCode).Description
            Else
                Return String.Empty
            End If
ErrLabel:
            If ErrMustStop() Then Resume
            ErrorIn("Detail.ICELineItem_GenericDescription", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    Private ReadOnly Property IsMull1() As Boolean Implements ILineItem.IsMull
        Get
            Return m_isMull
        End Get
    End Property

    Private ReadOnly Property LineNumber1() As Integer Implements ILineItem.LineNumber
        Get
            Return m_lineNumber
        End Get
    End Property

    Private ReadOnly Property Location() As String Implements ILineItem.Location
        Get
            Return m_symbol
        End Get
    End Property

    Private ReadOnly Property MullLocation1() As String Implements ILineItem.MullLocation
        Get
            Return m_mullLocation
        End Get
    End Property

    Private ReadOnly Property MullLineNumber1() As Integer Implements ILineItem.MullLineNumber
        Get
            Return m_mullLineNumber
        End Get
    End Property


    Private ReadOnly Property ProductGroupDescription As String Implements ILineItem.ProductGroupDescription
        Get
            On Error GoTo ErrLabel

            If m_catalog IsNot Nothing Then
                ' The product group is found by the item type code, with Nothing as the second
                ' lookup argument.
                Return m_catalog.FindProductGroup(m_itemType, Nothing).Description
            Else
                Return String.Empty
            End If

ErrLabel:
            If ErrMustStop() Then Resume
            ErrorIn("Detail.ICELineItem_ProductGroupDescription", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    Private ReadOnly Property QtyListPrice1() As Double Implements ILineItem.QtyListPrice
        Get
            Return m_qtyListPrice
        End Get
    End Property

    Private ReadOnly Property QtyNetPrice1() As Double Implements ILineItem.QtyNetPrice
        Get
            Return m_qtyNetPrice
        End Get
    End Property

    Private ReadOnly Property Quantity1() As Integer Implements ILineItem.Quantity
        Get
            Return m_quantity
        End Get
    End Property

    Private ReadOnly Property ResponseString1() As String Implements ILineItem.ResponseString
        Get
            Return m_resString
        End Get
    End Property

    Private ReadOnly Property ShortDescription1() As String Implements ILineItem.ShortDescription
        Get
            Return m_shortDescription
        End Get
    End Property

    Private ReadOnly Property LongDescription1() As String Implements ILineItem.LongDescription
        Get
            Return m_longDescription
        End Get
    End Property

    Public Property UsePricDiscOnly() As Boolean Implements IDetail.UsePricDiscOnly
        Get
            Return m_usePricDiscOnly
        End Get
        Set(value As Boolean)
            m_usePricDiscOnly = value
        End Set
    End Property

    Private Sub ClearComponents() Implements IDetail.ClearComponents
        On Error GoTo ErrLabel

        ' Replaces the collection instead of clearing it, so Components will not reload from the
        ' database; the next Save deletes the stored rows and inserts none.
        m_components = New LineItemComponentCollection

        Exit Sub
ErrLabel:
        If ErrMustStop() Then Resume
        ErrorIn("Detail.ClearComponents", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Function IDetail_Copy() As IDetail Implements IDetail.Copy
        On Error GoTo ErrLabel

        ' The parameterless overloads pass False for both flags, so the copy gets no
        ' PerfectFitData and loses its symbol when the parent quote is a replacement order.
        Return Copy(False, False)

ErrLabel:
        If ErrMustStop() Then Resume
        ErrorIn("Detail.IDetail_Copy", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Function IDetail_Copy(copyXmlMeasurementData As Boolean, copyDoorCode As Boolean) As IDetail Implements IDetail.Copy
        On Error GoTo ErrLabel

        Return Copy(copyXmlMeasurementData, copyDoorCode)

ErrLabel:
        If ErrMustStop() Then Resume
        ErrorIn("Detail.IDetail_Copy(copyXmlMeasurementData,copyDoorCode)", New Object() {copyXmlMeasurementData, copyDoorCode}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function Copy() As Detail
        On Error GoTo ErrLabel

        Return Copy(False, False)
ErrLabel:
        If ErrMustStop() Then Resume
        ErrorIn("Detail.Copy", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function Copy(copyXmlMeasurementData As Boolean, copyDoorCode As Boolean) As Detail
        On Error GoTo ErrLabel

        ' The constructor gives the copy its own item key and serial number; neither is
        ' overwritten below, so the copy never equals the original under Equals.
        Dim tcopy As New Detail(m_parentQuote)

        ' Zero makes the next Save insert the copy as a new row instead of updating the original's
        ' row.
        tcopy.ItemID = 0
        tcopy.SetCatalogID(m_catalogId)
        tcopy.PriceVersion = m_priceVersion
        tcopy.QuoteID = m_quoteID
        ' The QuoteNumber setter looks the quote up in the order engine, so it is only called when
        ' that number is present; otherwise the copy keeps the quote number it was constructed
        ' with.
        If (m_orderEngine.Quotes.Contains(m_quoteNumber)) Then
            tcopy.QuoteNumber = m_quoteNumber
        End If

        tcopy.LineNumber = m_lineNumber
        tcopy.MullLineNumber = m_mullLineNumber
        tcopy.ParentLineNumber = m_parentLineNumber
        ' The setter compares against the copy's empty value, so copying a non-empty attribute
        ' string sets the copy's modified date to the current time.
        tcopy.AttributeString = m_attrString
        tcopy.BaseListPrice = m_baseListPrice
        tcopy.BaseNetPrice = m_baseNetPrice
        tcopy.BLDimensionA = m_blDimensionA
        tcopy.BLDimensionB = m_blDimensionB
        tcopy.BLDimensionC = m_blDimensionC
        tcopy.BLDimensionD = m_blDimensionD
        tcopy.BLDimensionE = m_blDimensionE
        tcopy.BLDimensionF = m_blDimensionF
        tcopy.BLDimensionV = m_blDimensionV
        tcopy.BLDrawFlag = m_blDrawFlag
        tcopy.BLDrawName = m_blDrawName
        tcopy.BLExtTrim = m_blExtTrim
        tcopy.BLGlazing = m_blGlazing
        tcopy.BLHanding1 = m_blHanding1
        tcopy.BLHanding2 = m_blHanding2
        tcopy.BLHanding3 = m_blHanding3
        tcopy.BLHanding4 = m_blHanding4
        tcopy.BLHanding5 = m_blHanding5
        tcopy.BLHanding6 = m_blHanding6
        tcopy.BLLitesHighA = m_blLitesHighA
        tcopy.BLLitesHighB = m_blLitesHighB
        tcopy.BLLitesHighC = m_blLitesHighC
        tcopy.BLLitesHighD = m_blLitesHighD
        tcopy.BLLiteSpec = m_blLiteSpec
        tcopy.BLLitesWideA = m_blLitesWideA
        tcopy.BLLitesWideB = m_blLitesWideB
        tcopy.BLLitesWideC = m_blLitesWideC
        tcopy.BLLitesWideD = m_blLitesWideD
        tcopy.BLLiteType = m_blLiteType
        ' This value is overwritten by the Symbol assignment further down, which applies the
        ' door-code rule.
        tcopy.BLLocation = m_symbol
        tcopy.BLMetaFile = m_blMetaFile
        tcopy.BLModifyDim = m_blModifyDim
        tcopy.BLMullPosition = m_blMullPosition
        tcopy.BLQuoteNumber = m_blQuoteNumber
        tcopy.BLQuoteRef = m_blQuoteRef
        tcopy.BLROFlag = m_blROFlag
        ' Sends the integer through the string property and back; the value is the same as the one
        ' set from MullLineNumber above.
        tcopy.BLSubLine = m_mullLineNumber
        tcopy.BLTotalLites = m_blTotalLites
        tcopy.BookCode = m_bookCode
        tcopy.CleanDrawing = m_cleanDrawing
        tcopy.Comments = m_comments

        ' The copy gets its own array of the same length, so changing one line's print details
        ' does not change the other's; the strings themselves are shared.
        Dim tprintDetails(m_printDetails.Length - 1) As String
        tcopy.PrintDetails = tprintDetails
        Array.Copy(m_printDetails, tcopy.PrintDetails, m_printDetails.Length)

        ' Replaces the True set by the constructor with the source's flag.
        tcopy.Dirty = m_dirty
        tcopy.DrawingNumber = m_drawingNumber
        tcopy.DrawingRequired = m_drawingRequired
        tcopy.Entity = m_entityId
        tcopy.Generic = m_generic
        ' The raw field is passed, so the copy does not take the response-string fallback that the
        ' GenericCode getter would apply.
        tcopy.GenericCode = m_genericCode
        tcopy.ItemNumber = m_itemNumber
        tcopy.ItemType = m_itemType
        tcopy.LongDescription = m_longDescription
        tcopy.MullLocation = m_mullLocation
        tcopy.MullParentID = m_mullParentID
        tcopy.MullPattern = m_mullPattern
        tcopy.PictureDXF = m_pictureDXF
        tcopy.PictureWMF = m_pictureWMF
        tcopy.PictureX = m_pictureX
        tcopy.PictureY = m_pictureY
        tcopy.PrintSizeDescription1 = m_printSizeDescription1
        tcopy.PrintSizeDescription2 = m_printSizeDescription2
        tcopy.PrintSizeLabel = m_printSizeLabel
        ' The same product line object is shared by the source and the copy.
        tcopy.ProductLine = m_productLine
        tcopy.QtyListPrice = m_qtyListPrice
        tcopy.QtyNetPrice = m_qtyNetPrice
        tcopy.Quantity = m_quantity
        tcopy.ResponseString = m_resString
        tcopy.RoughOpening = m_roughOpening
        tcopy.ShortDescription = m_shortDescription

        'REQ CODE 0002 - When copying an item to a replacement quote we need to remove the Door Code (symbol)
        'We want to make sure the replacement remains open until the last moment because we can override the doors
        'This method is used for more than just the replacement process. If copyDoorCode is true then set the value 
        'of copy.symbol to m_symbol. If it is false we will check if the parent QN is a replacement, if it is then set
        'copy.Symbol value to empty. If the parent quote is not a replacement order and copyDoorCode = False then set the
        'value of copy.Symbol to m_symbol.
        If Not copyDoorCode AndAlso m_parentQuote.IsReplacementOrder Then
            tcopy.Symbol = String.Empty
        Else
            tcopy.Symbol = m_symbol
        End If

        ' The setter keeps the array reference, so the rail array and the radius-lite data are
        ' shared with the source rather than duplicated.
        tcopy.BLRailArray = m_blRailArray
        tcopy.BLRadiusLitesInfo = m_blRadiusLitesInfo
        tcopy.IsMull = m_isMull
        tcopy.IsAccessory = m_isAccessory
        tcopy.CustomerNetPrice = m_customerNetPrice
        tcopy.EPCDBVersion = m_midevioDbVersion
        tcopy.StockNumber = m_stockNumber
        tcopy.DrawingXml = m_drawingXml
        tcopy.LeadTime = m_leadTime
        tcopy.StatusCode = m_statusCode
        tcopy.PriceValid = m_priceIsValid
        ' PerfectFitData is carried over only when copyXmlMeasurementData is True; otherwise the
        ' copy starts with an empty string.
        If copyXmlMeasurementData = False Then
            tcopy.PerfectFitData = String.Empty
        Else
            tcopy.PerfectFitData = m_perfectFitData
        End If

        ' Base and quantity prices were already copied above and are assigned again for standard
        ' pricing; under custom pricing the custom list price and its expiration date are also
        ' copied.
        tcopy.UsesCustomPricing = m_usesCustomPricing
        If tcopy.UsesCustomPricing = False Then
            tcopy.BaseListPrice = m_baseListPrice
            tcopy.BaseNetPrice = m_baseNetPrice
            tcopy.QtyListPrice = m_qtyListPrice
            tcopy.QtyNetPrice = m_qtyNetPrice
        Else
            tcopy.CustomListPrice = m_customListPrice
            tcopy.CustomPriceExpirationDate = m_customPriceExpirationDate
        End If

        ' Tax flags are copied because the constructor sets both to True. The discounts that
        ' follow are read through the Discounts property, which may first rebuild them from the
        ' database before CopyRepository duplicates them.
        tcopy.UsesTax1 = m_usesTax1
        tcopy.UsesTax2 = m_usesTax2

        ' Duplicate the discounts.
        tcopy.Discounts = Discounts.CopyRepository


        ' DetailNotes returns an object only when the parent quote is Nothing or a replacement
        ' order, so notes are copied only in that case, and the Notes value is assigned from the
        ' source.
        If tcopy.DetailNotes IsNot Nothing AndAlso Me.DetailNotes IsNot Nothing Then
            tcopy.DetailNotes.Notes = Me.DetailNotes.Notes
        End If

        Return tcopy

ErrLabel:
        If ErrMustStop() Then Resume
        ErrorIn("Detail.Copy(copyXmlMeasurementData, copyDoorCode)", New Object() {copyXmlMeasurementData, copyDoorCode}, EA_DEFAULT, Nothing, "LineNumber,MullLineNumber", New Object() {m_lineNumber, m_mullLineNumber}, Nothing)
    End Function

    Private Sub CreateNewSerialNumber() Implements IDetail.CreateNewSerialNumber
        ' Standard .NET date format: month, day, four-digit year, 12-hour hour, minutes, seconds
        ' and hundredths of a second, with no separators; marking the line dirty flags the new
        ' number for saving.
        m_serialNumber = Now.ToString("MMddyyyyhhmmssff")
        m_dirty = True
    End Sub

    ' Function Name:     Reload
    ' Description:       This function reads a Detail from the
    '                    database based on the item Id associated
    '                    with the Detail.
    ' Parameters:        NONE
    ' Returns:           a boolean value (true/false)
    Public Function Reload() As Boolean Implements IDetail.Reload
        Dim success As Boolean
        Dim tdetail As Detail
        Dim printDR As IDataReader

        On Error GoTo ErrLabel

        success = True

        ' A mull parent reloads each of its sublines first; a subline that fails sets the result
        ' to False, but the remaining sublines are still reloaded.
        If IsMull Then
            For Each tdetail In m_parentQuote.Details.GetMullSubLinesByMullParent(Me)
                If tdetail.Reload = False Then success = False
            Next
        End If

        ' The line's own row is fetched by item ID and passed to LoadFromRecordSet without a quote
        ' number, so the current quote number is kept; a missing row returns False and leaves the
        ' fields as they were.
        printDR = g_rDBDriver.GetDetailByItemID(m_itemID)

            If printDR IsNot Nothing AndAlso printDR.Read Then
                LoadFromRecordSet(printDR)
            Else
                success = False
            End If
            If printDR IsNot Nothing Then printDR.Dispose()

        Return success

ErrLabel:
        If ErrMustStop() Then Resume
        ErrorIn("Detail.Reload", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Function _Reload(source As IDetail) As Boolean Implements IDetail.Reload
        On Error GoTo ErrLabel

        ' Returns False without changing anything when no source is given.
        If source Is Nothing Then Return False

        Dim lcopy As Detail
        ' The source must be a concrete Detail, because MullParentID is read through this variable
        ' and is not part of IDetail; any other implementation fails here and goes to the error
        ' handler.
        lcopy = source

        ' Item ID, item key, serial number, components and notes are not copied, so this line
        ' keeps its own identity and database row while taking over the source's content.
        Me.SetCatalogID(source.CatalogID)
        m_priceVersion = source.PriceVersion
        m_quoteID = source.QuoteId
        ' The quote number field is set directly, so the parent quote reference is not looked up
        ' again here.
        m_quoteNumber = source.QuoteNumber
        m_lineNumber = source.LineNumber
        m_mullLineNumber = source.MullLineNumber
        m_parentLineNumber = source.ParentLineNumber
        m_attrString = source.AttributeString
        m_baseListPrice = source.BaseListPrice
        m_baseNetPrice = source.BaseNetPrice
        m_blDimensionA = source.BLDimensionA
        m_blDimensionB = source.BLDimensionB
        m_blDimensionC = source.BLDimensionC
        m_blDimensionD = source.BLDimensionD
        m_blDimensionE = source.BLDimensionE
        m_blDimensionF = source.BLDimensionF
        m_blDimensionV = source.BLDimensionV
        m_blDrawFlag = source.BLDrawFlag
        m_blDrawName = source.BLDrawName
        m_blExtTrim = source.BLExtTrim
        m_blGlazing = source.BLGlazing
        m_blHanding1 = source.BLHanding1
        m_blHanding2 = source.BLHanding2
        m_blHanding3 = source.BLHanding3
        m_blHanding4 = source.BLHanding4
        m_blHanding5 = source.BLHanding5
        m_blHanding6 = source.BLHanding6
        m_blLitesHighA = source.BLLitesHighA
        m_blLitesHighB = source.BLLitesHighB
        m_blLitesHighC = source.BLLitesHighC
        m_blLitesHighD = source.BLLitesHighD
        m_blLiteSpec = source.BLLiteSpec
        m_blLitesWideA = source.BLLitesWideA
        m_blLitesWideB = source.BLLitesWideB
        m_blLitesWideC = source.BLLitesWideC
        m_blLitesWideD = source.BLLitesWideD
        m_blLiteType = source.BLLiteType
        m_symbol = source.BLLocation
        m_blMetaFile = source.BLMetaFile
        m_blModifyDim = source.BLModifyDim
        m_blMullPosition = source.BLMullPosition
        m_blQuoteNumber = source.BLQuoteNumber
        m_blQuoteRef = source.BLQuoteRef
        m_blROFlag = source.BLROFlag

        ' BLSubLine is text, so an empty value (no subline) becomes 0 and "3" becomes 3; this
        ' result replaces the MullLineNumber value copied above.
        If IsNumeric(source.BLSubLine) Then
            m_mullLineNumber = CInt(source.BLSubLine)
        Else
            m_mullLineNumber = 0
        End If

        m_blTotalLites = source.BLTotalLites
        m_bookCode = source.BookCode
        m_cleanDrawing = source.CleanDrawing
        m_comments = source.Comments

        ' A source with no print details gives ReDim an upper bound of -1, which produces an empty
        ' array rather than Nothing.
        ReDim m_printDetails(source.PrintDetails.Length - 1)
        For i = 0 To source.PrintDetails.Length - 1
            m_printDetails(i) = source.PrintDetails(i)
        Next

        m_drawingNumber = source.DrawingNumber
        m_drawingRequired = source.DrawingRequired
        m_entityId = source.Entity
        m_generic = source.Generic
        m_genericCode = source.GenericCode
        m_itemNumber = source.ItemNumber
        m_itemType = source.ItemType
        m_longDescription = source.LongDescription
        m_mullLocation = source.MullLocation
        MullParentID = lcopy.MullParentID
        m_mullPattern = source.MullPattern
        m_pictureDXF = source.PictureDXF
        m_pictureWMF = source.PictureWMF
        m_pictureX = source.PictureX
        m_pictureY = source.PictureY
        m_printSizeDescription1 = source.PrintSizeDescription1
        m_printSizeDescription2 = source.PrintSizeDescription2
        m_printSizeLabel = source.PrintSizeLabel
        m_qtyListPrice = source.QtyListPrice
        m_qtyNetPrice = source.QtyNetPrice
        m_quantity = source.Quantity
        m_resString = source.ResponseString
        m_roughOpening = source.RoughOpening
        m_shortDescription = source.ShortDescription
        m_symbol = source.Symbol
        m_blRailArray = source.BLRailArray
        m_blRadiusLitesInfo = source.BLRadiusLitesInfo
        m_isMull = source.IsMull
        m_isAccessory = source.IsAccessory
        m_customerNetPrice = source.CustomerNetPrice
        m_midevioDbVersion = source.EPCDBVersion
        m_stockNumber = source.StockNumber
        m_drawingXml = source.DrawingXml
        m_leadTime = source.LeadTime
        m_statusCode = source.StatusCode
        m_priceIsValid = source.PriceValid
        m_perfectFitData = source.PerfectFitData
        m_usesCustomPricing = source.UsesCustomPricing
        ' Under standard pricing, base and quantity prices are copied again; under custom pricing
        ' only the custom list price is taken.
        If Not m_usesCustomPricing Then
            m_baseListPrice = source.BaseListPrice
            m_baseNetPrice = source.BaseNetPrice
            m_qtyListPrice = source.QtyListPrice
            m_qtyNetPrice = source.QtyNetPrice
        Else
            m_customListPrice = source.CustomListPrice
        End If

        m_usesTax1 = source.UsesTax1
        m_usesTax2 = source.UsesTax2

        ' The source's discounts are read through its Discounts property, which may rebuild them
        ' first, and must be a concrete DiscountRepository; this line gets a new repository built
        ' from them.
        Discounts = New DiscountRepository(DirectCast(source.Discounts, DiscountRepository))
        ' Marks the line as differing from its stored row, since the content was replaced without
        ' saving.
        m_dirty = True

        Return True

ErrLabel:
        If ErrMustStop() Then Resume
        ErrorIn("Detail.IDetail_Reload(copy)", source, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Sub Save() Implements IDetail.Save
        On Error GoTo ErrLabel

        ' The detail row is written first so that m_itemID is valid for the discount, component
        ' and notes rows that use it; after an insert, later saves update the same row.
        If m_itemID = 0 Then
            m_itemID = g_rDBDriver.InsertDetail(Me)
        Else
            g_rDBDriver.UpdateDetail(Me)
        End If

        ' Insert the Discounts.
        If (Discounts IsNot Nothing) Then
            Dim tdiscount As Core.Discount = Nothing

            ' The discount saved mirrors how the Discounts getter built it: the manufacturer
            ' discount when IsQuote is False, or the customer discount for this line's product
            ' line on a quote. A quote with no product line passes Nothing on to TrySaveDiscounts.
            If (m_parentQuote.IsQuote = False) Then
                tdiscount = DirectCast(m_discounts.GetManufacturerDiscount(CatalogID), Core.Discount)
            ElseIf (ProductLine IsNot Nothing) Then
                tdiscount = DirectCast(m_discounts.GetCustomerDiscounts(m_catalogId)(m_productLine.ProductLineID), Core.Discount)
            End If

            DiscountFunctions.TrySaveDiscounts(CDBDriver.DiscountTableTypes.LineItemDiscounts, m_itemID, tdiscount)
        End If

        ' Components are written only if they were loaded or cleared in memory; see
        ' SaveComponents.
        SaveComponents()

        ' Notes are saved only when DetailNotes created them earlier.
        If (m_notes IsNot Nothing) Then
            m_notes.Save()
        End If

        Exit Sub

ErrLabel:
        If ErrMustStop() Then Resume
        ErrorIn("Detail.IDetail_Save", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Friend Sub LoadFromRecordSet(rdr As IDataReader, Optional quoteItemId As Integer = 0, Optional quoteNumber As String = "")
        Dim iCount As Integer
        Dim tEntity As IEntity
        Dim rti As Integer
        Dim cti As Integer
        Dim pIndex As Integer
        Dim pArray() As String
        Dim vArray(,)
        Dim tstr As String
        Dim tquote As Interfaces.OrderEngine.IQuote
        Dim tqs As IQuoteSettings

        On Error GoTo ErrLabel

        iCount = 0
        ' The fields are about to match the stored row, so the line starts clean.
        m_dirty = False

        'Quote Items
        If quoteItemId <= 0 Then
            ' The default quoteItemId of 0 means the ID is read from the row's QuoteItemID column;
            ' a positive argument takes precedence.
            m_quoteID = GetIntegerFromDataReader(rdr, "QuoteItemID")
        Else
            m_quoteID = quoteItemId
        End If

        ' An empty argument keeps the quote number the line already holds, which Reload relies on.
        If Not String.IsNullOrEmpty(quoteNumber) Then
            m_quoteNumber = quoteNumber
        End If


        ' With no quote number, or the "TEMPLATE" number in any case, no quote is looked up, so
        ' price version and pricing group keep their current values.
        If (String.IsNullOrEmpty(m_quoteNumber) OrElse String.Equals(m_quoteNumber, "TEMPLATE", StringComparison.OrdinalIgnoreCase)) Then
            tquote = Nothing
        Else
            tquote = m_orderEngine.Quotes(m_quoteNumber)
        End If

        'Quote Settings
        m_isAccessory = GetBooleanFromDataReader(rdr, "IsAccessory")
        ' Missing values in numeric columns fall back to 0 through the reader helper's default
        ' argument.
        m_isMull = GetBooleanFromDataReader(rdr, "IsMull")
        m_baseListPrice = GetValueFromDataReader(Of Double)(rdr, "BaseListPrice", 0)
        m_baseNetPrice = GetValueFromDataReader(Of Double)(rdr, "BaseNetPrice", 0)
        m_customerNetPrice = GetValueFromDataReader(Of Double)(rdr, "CustomerNetPrice", 0)
        m_qtyListPrice = GetValueFromDataReader(Of Double)(rdr, "QtyListPrice", 0)
        m_qtyNetPrice = GetValueFromDataReader(Of Double)(rdr, "QtyNetPrice", 0)
        m_customListPrice = GetValueFromDataReader(Of Double)(rdr, "CustomListPrice", 0)
        m_drawingRequired = GetBooleanFromDataReader(rdr, "DrawingRequired")
        m_midevioDbVersion = GetValueFromDataReader(Of Single)(rdr, "EPCDBVersion", 0)
        m_customColour = GetIntegerFromDataReader(rdr, "CustomColour")

        ' Set through the property rather than the field; the ID is needed below to fetch the
        ' print details.
        ItemID = GetIntegerFromDataReader(rdr, "ItemID")

        m_lineNumber = GetIntegerFromDataReader(rdr, "LineNumber")
        m_mullLineNumber = GetIntegerFromDataReader(rdr, "MullLineNumber")

        MullParentID = GetIntegerFromDataReader(rdr, "MullParentID")
        m_parentLineNumber = GetIntegerFromDataReader(rdr, "ParentLineNumber")
        m_quantity = GetValueFromDataReader(Of Integer)(rdr, "Quantity", 0)

        m_attrString = GetStringFromDataReader(rdr, "AttrString")
        m_bookCode = GetStringFromDataReader(rdr, "BookCode")
        m_comments = GetStringFromDataReader(rdr, "Comments")
        m_drawingNumber = GetStringFromDataReader(rdr, "DrawingNumber")
        m_entityId = GetStringFromDataReader(rdr, "Entity")
        m_genericCode = GetStringFromDataReader(rdr, "GenericCode")
        m_generic = GetStringFromDataReader(rdr, "Generic")
        m_itemNumber = GetStringFromDataReader(rdr, "ItemNumber")
        m_itemType = GetStringFromDataReader(rdr, "ItemType")
        m_longDescription = GetStringFromDataReader(rdr, "LongDescription")
        m_mullPattern = GetStringFromDataReader(rdr, "MullPattern")
        m_mullLocation = GetStringFromDataReader(rdr, "MullLocation")
        m_resString = GetStringFromDataReader(rdr, "ResString")
        m_roughOpening = GetStringFromDataReader(rdr, "RoughOpening")
        m_shortDescription = GetStringFromDataReader(rdr, "ShortDescription")
        m_stockNumber = GetStringFromDataReader(rdr, "StockNumber")
        m_symbol = GetStringFromDataReader(rdr, "Symbol")
        m_usesTax1 = GetBooleanFromDataReader(rdr, "UsesTax1")
        m_usesTax2 = GetBooleanFromDataReader(rdr, "UsesTax2")

        ' The catalog must be set before the drawing-folder lookup and the entity conversion
        ' further down, which both read m_catalog; a row without a catalog ID passes Guid.Empty.
        SetCatalogID(GetValueFromDataReader(Of Guid)(rdr, "CatalogID", Guid.Empty))

        'If we did not get a GenericCode get the generic description since this is later used to get the Generic Code
        If String.IsNullOrEmpty(m_genericCode) Then
            ' Try to get it from the respString.
            m_genericCode = ResponseStringFunctions.GetResponseStringValue(m_resString, "generic")
        End If

        ' If quote is not null then loaded the quote settings.
        If (tquote IsNot Nothing) AndAlso (tquote.QuoteSettings.Contains(m_catalogId)) Then
            ' Price version and pricing group come from the quote's settings for this catalog, so
            ' lines of different catalogs on the same quote can differ.
            tqs = tquote.QuoteSettings.Item(m_catalogId)
            m_priceVersion = tqs.PriceVersion
            m_custPricingGrp = tqs.CustPricingGrp
        End If

        ' The counter is reset here because it indexes the print-detail array filled below.
        iCount = 0
        Dim tdt As New DataTable

            Dim printDr As IDataReader = g_rDBDriver.GetPrintDetails(m_itemID)
                If printDr IsNot Nothing Then
                    'COST PLUS DATAREADER REWRITE
                    'Until we create a new method that calls a simple SELECT count(1) statement to get Print Detail counts,
                    'convert this print DataReader into a DataTable so we can check how many rows there are without looping
                    'thru the entire DataReader.  This allows us to redim our PrintDetails Array to the fixed number of 
                    'rows in the reader.  We then just populate the array as we loop thru the Reader, avoiding any performance hit
                    'that would occur if we had to constantly redim the array.
                    tdt.Load(printDr)
                End If
                If printDr IsNot Nothing Then printDr.Dispose()

            ' A reader with no columns or rows leaves an empty array rather than Nothing, which
            ' Copy and _Reload rely on.
            If tdt.Columns.Count = 0 OrElse tdt.Rows.Count = 0 Then
                m_printDetails = New String() {}
            Else
                ' The array is sized exactly to the row count, so three rows give indices 0 to 2,
                ' and iCount fills them in reader order.
                ReDim m_printDetails(tdt.Rows.Count - 1)
                Using rdrPnt As IDataReader = tdt.CreateDataReader()
                    Do While rdrPnt.Read
                        m_printDetails(iCount) = GetStringFromDataReader(rdrPnt, "detail")
                        iCount = iCount + 1
                    Loop
                End Using
            End If
            ' The table is released once its rows have been copied into the array.
            If (tdt IsNot Nothing) Then tdt.Dispose()

        'ProWindow stuff.
        'BL DIMENSIONS
        m_blDimensionA = GetStringFromDataReader(rdr, "BLDimensionA")
        ' Dimensions are stored as read, without the ConvertValueToDecimal step that the property
        ' setters apply.
        m_blDimensionB = GetStringFromDataReader(rdr, "BLDimensionB")
        m_blDimensionC = GetStringFromDataReader(rdr, "BLDimensionC")
        m_blDimensionD = GetStringFromDataReader(rdr, "BLDimensionD")
        m_blDimensionE = GetStringFromDataReader(rdr, "BLDimensionE")
        m_blDimensionF = GetStringFromDataReader(rdr, "BLDimensionF")
        ' DimensionV is stored as plain text here, although its field is untyped.
        m_blDimensionV = GetStringFromDataReader(rdr, "BLDimensionV")
        m_blDrawFlag = GetBooleanFromDataReader(rdr, "BLDrawFlag")
        m_blDrawName = GetStringFromDataReader(rdr, "BLDrawName")
        m_blExtTrim = GetStringFromDataReader(rdr, "BLExtTrim")
        m_blGlazing = GetStringFromDataReader(rdr, "BLGlazing")
        m_blHanding1 = GetStringFromDataReader(rdr, "BLHanding1")
        m_blHanding2 = GetStringFromDataReader(rdr, "BLHanding2")
        m_blHanding3 = GetStringFromDataReader(rdr, "BLHanding3")
        m_blHanding4 = GetStringFromDataReader(rdr, "BLHanding4")
        m_blHanding5 = GetStringFromDataReader(rdr, "BLHanding5")
        m_blHanding6 = GetStringFromDataReader(rdr, "BLHanding6")
        m_blHanding7 = GetStringFromDataReader(rdr, "BLHanding7")
        m_blHanding8 = GetStringFromDataReader(rdr, "BLHanding8")
        m_blLitesHighA = GetStringFromDataReader(rdr, "BLLitesHighA")
        m_blLitesHighB = GetStringFromDataReader(rdr, "BLLitesHighB")
        m_blLitesHighC = GetStringFromDataReader(rdr, "BLLitesHighC")
        m_blLitesHighD = GetStringFromDataReader(rdr, "BLLitesHighD")
        m_blLiteSpec = GetStringFromDataReader(rdr, "BLLiteSpec")
        m_blLitesWideA = GetStringFromDataReader(rdr, "BLLitesWideA")
        m_blLitesWideB = GetStringFromDataReader(rdr, "BLLitesWideB")
        m_blLitesWideC = GetStringFromDataReader(rdr, "BLLitesWideC")
        m_blLitesWideD = GetStringFromDataReader(rdr, "BLLitesWideD")
        m_blLiteType = GetStringFromDataReader(rdr, "BLLiteType")
        m_blSmrHighA = GetStringFromDataReader(rdr, "BLSmrHighA")
        m_blSmrHighB = GetStringFromDataReader(rdr, "BLSmrHighB")
        m_blSmrHighC = GetStringFromDataReader(rdr, "BLSmrHighC")
        m_blSmrHighD = GetStringFromDataReader(rdr, "BLSmrHighD")
        m_blSmrSpec = GetStringFromDataReader(rdr, "BLSmrSpec")
        m_blSmrWideA = GetStringFromDataReader(rdr, "BLSmrWideA")
        m_blSmrWideB = GetStringFromDataReader(rdr, "BLSmrWideB")
        m_blSmrWideC = GetStringFromDataReader(rdr, "BLSmrWideC")
        m_blSmrWideD = GetStringFromDataReader(rdr, "BLSmrWideD")
        m_blSmrType = GetStringFromDataReader(rdr, "BLSmrType")
        m_blMetaFile = GetStringFromDataReader(rdr, "BLMetaFile")
        m_blModifyDim = GetBooleanFromDataReader(rdr, "BLModifyDim")

        m_blQuoteNumber = GetStringFromDataReader(rdr, "BLQuoteNumber")
        m_blQuoteRef = GetStringFromDataReader(rdr, "BLQuoteRef")
        m_blROFlag = GetBooleanFromDataReader(rdr, "BLROFlag")
        m_blTotalLites = GetStringFromDataReader(rdr, "BLTotalLites")
        m_pictureX = GetDoubleFromDataReader(rdr, "PictureX")
        ' Both coordinates are read before the mull position is built from them, so 12.5 and 3
        ' give "12.5,3"; String.Format uses the current culture to write the numbers.
        m_pictureY = GetDoubleFromDataReader(rdr, "PictureY")
        ' The mull position is built from the picture coordinates, so it follows them.
        m_blMullPosition = String.Format("{0},{1}", m_pictureX, m_pictureY)
        m_drawingXml = GetStringFromDataReader(rdr, "DrawingXml")
        m_leadTime = GetIntegerFromDataReader(rdr, "LeadTime")
        m_statusCode = GetStringFromDataReader(rdr, "StatusCode")
        m_priceIsValid = GetBooleanFromDataReader(rdr, "PriceValid")
        m_perfectFitData = GetStringFromDataReader(rdr, "PerfectFitData")

        'Note: This is to get the old Serial Number to convert all old items.
        Dim tsn As String = GetStringFromDataReader(rdr, "SerialNumber")
        ' An empty column keeps the serial number the line already has; with the parameterless
        ' constructor that is Nothing, and with the quote constructor it is the generated one.
        If (Not String.IsNullOrEmpty(tsn)) Then
            m_serialNumber = tsn
        End If

        m_usesCustomPricing = GetBooleanFromDataReader(rdr, "UsesCustomPricing")
        ' A null expiration date gets the same fixed default the quote constructor uses, and a
        ' null modified date becomes DateTime.MinValue.
        m_customPriceExpirationDate = GetDateFromDataReader(rdr, "CustomPriceExpirationDate", #1/1/2100#)
        m_modifiedDate = GetDateFromDataReader(rdr, "ModifiedDate", DateTime.MinValue)

        ' Drawing names of "N/A" or "MULL" in any case are left alone, as is a path that already
        ' exists.
        If (Not String.Equals("N/A", m_blDrawName, StringComparison.OrdinalIgnoreCase)) AndAlso
            (Not String.Equals("MULL", m_blDrawName, StringComparison.OrdinalIgnoreCase)) Then
            If (File.Exists(m_blDrawName) = False) Then
                Dim tdrawFolder As String

                ' A missing path is retried under the catalog's drawings folder using only its
                ' file name; if that file also does not exist, or no folder is configured, the
                ' name becomes "N/A".
                If m_catalog Is Nothing Then
                    tdrawFolder = String.Empty
                Else
                    tdrawFolder = m_catalog.CatalogSettings.DrawingsFolder
                End If

                If String.IsNullOrEmpty(tdrawFolder) = False Then
                    Dim tfile As String

                    tfile = IO.Path.GetFileName(m_blDrawName)
                    tfile = IO.Path.Combine(tdrawFolder, tfile)

                    If File.Exists(tfile) = True Then
                        m_blDrawName = tfile
                    Else
                        m_blDrawName = "N/A"
                    End If
                Else
                    m_blDrawName = "N/A"
                End If
            End If
        End If

        ' Pipe-separated text becomes a grid of strings, and text without a pipe is stored as it
        ' is.
        tstr = DirectCast(rdr.Item("BLRadiusLites"), String)
        If String.IsNullOrEmpty(tstr) = True Then
            m_blRadiusLitesInfo = Nothing
        ElseIf InStr(tstr, "|") > 0 Then
            pArray = Split(tstr, "|")
            ' More than seven parts with "True" or "False" at index 7 means rows of eight values;
            ' otherwise rows of seven. With 16 parts (upper bound 15) and a boolean at index 7,
            ' Fix(15 / 8) gives rti 1, so vArray(7, 1) holds two rows of eight, filled by parts 0
            ' to 15.
            If UBound(pArray) > 6 Then
                'For the older versions
                If (pArray(7) = "True" OrElse pArray(7) = "False") Then
                    rti = CInt(Fix((UBound(pArray) / 8)))
                    ReDim vArray(7, rti)
                Else
                    ' With 14 parts (upper bound 13) and no boolean at index 7, Fix(13 / 7) gives
                    ' rti 1, so vArray(6, 1) holds two rows of seven.
                    rti = CShort(Fix((UBound(pArray) / 7)))
                    ReDim vArray(6, rti)
                End If
            Else
                ' Seven or fewer parts make a single row of seven values, so the text is expected
                ' to carry at least seven parts.
                rti = 0
                ReDim vArray(6, rti)
            End If

            pIndex = 0

            ' The first dimension is the value within a row and the second is the row number,
            ' filled from the parts in order.
            For z = 0 To rti
                For cti = 0 To UBound(vArray, 1)
                    vArray(cti, z) = pArray(pIndex)
                    pIndex = pIndex + 1
                Next cti
            Next z

            m_blRadiusLitesInfo = vArray
        Else
            m_blRadiusLitesInfo = tstr
        End If

        'BL ARRAY STUFF TO POPULATE THE BLRAILARRAY
        tstr = CStr(rdr.Item("BLRailArray"))
        If String.IsNullOrEmpty(tstr) Then
            m_blRailArray = Nothing
        ElseIf InStr(tstr, "|") > 0 Then
            Dim railParts() As String
            Dim pcnt As Integer

            ' For example, "a|b|c" becomes a three-element Object array; text without a pipe is
            ' stored as a plain string.
            railParts = tstr.Split("|"c)

            pcnt = railParts.Length - 1
            Dim railValues(pcnt) As Object
            ' Copying a String array into an Object array makes the result match the Object()
            ' shape the BLRailArray setter produces.
            Array.Copy(railParts, railValues, pcnt + 1)
            m_blRailArray = railValues
        Else
            m_blRailArray = tstr
        End If

        ' New Xdoc fields.
        m_printSizeLabel = GetStringFromDataReader(rdr, "PrintSizeLabel")
        m_printSizeDescription1 = GetStringFromDataReader(rdr, "PrintSizeDescription1")
        m_printSizeDescription2 = GetStringFromDataReader(rdr, "PrintSizeDescription2")

        ' A database null becomes Nothing; otherwise the reader's value is kept as it is.
        If rdr.IsDBNull(rdr.GetOrdinal("PictureWMF")) Then
            m_pictureWMF = Nothing
        Else
            m_pictureWMF = rdr.Item("PictureWMF")
        End If

        If rdr.IsDBNull(rdr.GetOrdinal("PictureDXF")) Then
            m_pictureDXF = Nothing
        Else
            m_pictureDXF = rdr.Item("PictureDXF")
        End If

        ' Cleared so the Discounts getter rebuilds from the database for the item and catalog just
        ' loaded.
        m_discounts = Nothing

        ' Some conversions.
        If String.IsNullOrEmpty(m_entityId) Then Exit Sub
        ' Entity conversion needs both an entity ID and a catalog; the early exits are safe
        ' because conversion is the last step.
        If m_catalog Is Nothing Then Exit Sub

        ' A disabled entity with a ConvertTo target is replaced by that target once; the target
        ' itself is not checked again.
        If (m_catalog.Entities.ContainsKey(m_entityId) = True) Then
            tEntity = m_catalog.Entities.Item(m_entityId)
            If (tEntity.IsEnabled = False) Then
                If String.IsNullOrEmpty(tEntity.ConvertTo) = False Then
                    m_entityId = tEntity.ConvertTo
                End If
            End If
        End If


        Exit Sub

ErrLabel:
        If ErrMustStop() Then Resume
        ErrorIn("Detail.LoadFromRecordSet(rdr,quoteItemId,quoteNumber)", New Object() {rdr, quoteItemId, quoteNumber}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Function BlobLoad(data As Object) As Byte
        Dim buff() As Byte
        Dim byteStream As FileStream
        Dim nextByte As Byte


        On Error GoTo ErrLabel

        nextByte = 0

        ' The argument must be a file path string; OpenOrCreate creates an empty file when none
        ' exists instead of failing.
        byteStream = New FileStream(DirectCast(data, String), FileMode.OpenOrCreate, FileAccess.Read)
            ReDim buff(CInt(byteStream.Length))

            byteStream.Read(buff, 0, Convert.ToInt32(byteStream.Length))
            nextByte = buff(buff.Length)

            'Close stream so file is closed.
            byteStream.Close()
            If byteStream IsNot Nothing Then byteStream.Dispose()

        Return nextByte

ErrLabel:
        If ErrMustStop() Then Resume
        ErrorIn("Detail.BlobLoad(data)", data, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub LoadComponents()
        On Error GoTo ErrLabel

        ' The collection is created before the query, so even when no reader comes back Components
        ' holds an empty collection and does not query again.
        m_components = New LineItemComponentCollection

        Dim tldr As IDataReader = g_rDBDriver.GetDetailComponents(m_itemID)
            If tldr IsNot Nothing Then
                ' Column ordinals are looked up once, outside the loop; a null price is read as 0.
                Dim descIndex As Integer = GetOrdinalFromDataReader(tldr, "Description")
                Dim priceIndex As Integer = GetOrdinalFromDataReader(tldr, "Price")

                Do While tldr.Read()
                    m_components.Add(GetStringFromDataReader(tldr, descIndex), GetValueFromDataReader(Of Double)(tldr, priceIndex, 0))
                Loop
            End If
            If tldr IsNot Nothing Then tldr.Dispose()

        Exit Sub

ErrLabel:
        If ErrMustStop() Then Resume
        ErrorIn("Detail.LoadComponents", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub SaveComponents()
        On Error GoTo ErrLabel

        ' Without loaded or cleared components nothing is written, so stored rows are kept.
        If m_components Is Nothing Then Exit Sub

        ' All stored component rows for the item are deleted and the current collection is
        ' reinserted, so the database ends up matching memory exactly; m_itemID must already be
        ' valid, as Save ensures.
        g_rDBDriver.DeleteDetailComponents(m_itemID)

        For Each component As LineItemComponent In m_components
            g_rDBDriver.InsertDetailComponent(m_itemID, component)
        Next

        Exit Sub

ErrLabel:
        If ErrMustStop() Then Resume
        ErrorIn("Detail.SaveComponents", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' This constructor sets no parent quote, no serial number and no expiration date, so the
    ''' expiration date stays at DateTime.MinValue until something assigns it.
    ''' </summary>
    Friend Sub New()
        m_dirty = True
        m_itemID = 0
        m_quantity = 1
        m_custPricingGrp = String.Empty
        m_catalogManager = QQContainer.CatalogManager
        m_orderEngine = QQContainer.OrderEngine
        m_usesTax1 = True
        m_usesTax2 = True
        m_itemKey = Guid.NewGuid().ToString("N")
    End Sub

    Friend Sub New(ByVal parentQuote As Quote)
        m_dirty = True
        m_itemID = 0
        m_quantity = 1
        m_custPricingGrp = String.Empty
        m_catalogManager = QQContainer.CatalogManager
        m_orderEngine = QQContainer.OrderEngine
        m_usesTax1 = True
        m_usesTax2 = True
        m_itemKey = Guid.NewGuid().ToString("N")

        ' Unlike the parameterless constructor, this one attaches the parent quote, sets a fixed
        ' default expiration date and generates a serial number.
        m_parentQuote = parentQuote
        m_customPriceExpirationDate = #1/1/2100#
        CreateNewSerialNumber()
    End Sub

    Friend Sub SetQuote(q As Quote)
        ' Only the reference changes; the stored quote number and quote ID are left as they are.
        m_parentQuote = q
    End Sub

    Public ReadOnly Property IsMullSubline As Boolean Implements IDetail.IsMullSubline
        Get
            Return Not (m_mullLineNumber = 0)
        End Get
    End Property

    Private ReadOnly Property PriceValid1 As Boolean Implements ILineItem.PriceValid
        Get
            Return m_priceIsValid
        End Get
    End Property

    Public Function GetFullLineNumber() As String Implements ILineItem.GetFullLineNumber
        Dim parent As Detail

        parent = Me.MullParent
        If parent Is Nothing Then
            Return m_lineNumber.ToString
        ElseIf parent.IsMullSubline Then
            Return String.Format("{0}.{1}.{2}", parent.MullParent.LineNumber, parent.MullLineNumber, Me.MullLineNumber)
        Else
            Return String.Format("{0}.{1}", parent.LineNumber, Me.MullLineNumber)
        End If
    End Function

    Private ReadOnly Property ItemNumber1 As String Implements ILineItem.ItemNumber
        Get
            Return m_itemNumber
        End Get
    End Property

    Public ReadOnly Property MullParent As Detail
        Get
            On Error GoTo ErrLabel

            ' The parent is looked up by item ID in the parent quote on every read, so a changed
            ' MullParentID takes effect immediately; lines that are not sublines return Nothing.
            If Me.IsMullSubline Then
                Return m_parentQuote.Details.FindByItemId(m_mullParentID)
            Else
                Return Nothing
            End If

ErrLabel:
            If ErrMustStop() Then Resume
            ErrorIn("Detail.MullParent", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        End Get
    End Property

    Private ReadOnly Property MullParent1() As IDetail Implements IDetail.MullParent
        Get
            On Error GoTo ErrLabel

            Return MullParent

ErrLabel:
            If ErrMustStop() Then Resume
            ErrorIn("Detail.IDetail_MullParent", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    Private Function IDetail_GetItemId() As Integer Implements IDetail.GetItemId
        Return m_itemID
    End Function

    Private Function IDetail_GetMullParentId() As Integer Implements IDetail.GetMullParentId
        Return m_mullParentID
    End Function

    Private ReadOnly Property DetailNotes1() As IDetailNotes Implements IDetail.DetailNotes
        Get
            On Error GoTo ErrLabel

            Return Me.DetailNotes

ErrLabel:
            If ErrMustStop() Then Resume
            ErrorIn("Detail.IDetail_DetailNotes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    Public ReadOnly Property DetailNotes() As DetailNotes
        Get
            On Error GoTo ErrLabel

            ' Notes are created only when there is no parent quote or the quote is a replacement
            ' order; otherwise this returns Nothing on every read.
            If m_notes Is Nothing Then
                If (m_parentQuote Is Nothing OrElse m_parentQuote.IsReplacementOrder) Then
                    m_notes = New DetailNotes(Me)
                End If
            End If

            Return m_notes

ErrLabel:
            If ErrMustStop() Then Resume
            ErrorIn("Detail.DetailNotes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property
    Private Sub SetMullParent(parent As IDetail) Implements IDetail.SetMullParent
        On Error GoTo ErrLabel

        ' Nothing unlinks the line and stores -1; otherwise the parent's current item ID is
        ' stored, which is 0 for a parent that has never been saved, so a parent should be saved
        ' before it is linked.
        If parent Is Nothing Then
            m_mullParentID = -1
        Else
            m_mullParentID = parent.GetItemId
        End If

        Exit Sub

ErrLabel:
        If ErrMustStop() Then Resume
        ErrorIn("Detail.IDetail_SetMullParent(parent)", parent, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Compare this detail to another for sorting and order. 
    ''' </summary>
    ''' <param name="detailToCompare"></param>
    ''' <returns>  
    ''' Less than zero this instance precedes detailToCompare in the sort order. 
    ''' Zero this instance occurs in the same position in the sort order as detailToCompare. 
    ''' Greater than zero This instance follows detailToCompare in the sort order.
    ''' </returns>
    ''' <remarks></remarks>
    Public Function CompareTo(detailToCompare As IDetail) As Integer Implements IComparable(Of IDetail).CompareTo
        ' First check if we are passed anything. 
        If detailToCompare Is Nothing Then
            ' A Nothing argument returns -1, which places this line first.
            Return (-1)
        End If

        ' if this == d, return "same" 
        If Me.Equals(detailToCompare) Then
            Return (0)
        End If

        If Me.ParentLineNumber = 0 AndAlso detailToCompare.ParentLineNumber = 0 Then
            Return (LineNumber.CompareTo(detailToCompare.LineNumber))
            ' This detail has no parent but compare item does
        ElseIf Me.ParentLineNumber = 0 AndAlso detailToCompare.ParentLineNumber <> 0 Then
            ' Is this line number not part of the sub line ?
            If Me.LineNumber <> detailToCompare.ParentLineNumber Then
                Return (Me.LineNumber.CompareTo(detailToCompare.ParentLineNumber))
            Else
                Return (1)
            End If
            ' Compare item has no parent but this detail does
        ElseIf Me.ParentLineNumber <> 0 AndAlso detailToCompare.ParentLineNumber = 0 Then
            If Me.ParentLineNumber <> detailToCompare.LineNumber Then
                Return (Me.ParentLineNumber.CompareTo(detailToCompare.LineNumber))
            Else
                Return (1)
            End If
        ElseIf Me.MullParent IsNot Nothing AndAlso detailToCompare.MullParent Is Nothing Then
            Return (1)
        ElseIf Me.MullParent Is Nothing AndAlso detailToCompare.MullParent IsNot Nothing Then
            Return (-1)
            ' Otherwise if both are sub lines then lets see which sub line .
        ElseIf Me.MullParent.ItemKey <> detailToCompare.MullParent.ItemKey Then
            Return (Me.CompareTo(detailToCompare.MullParent))
        Else
            Return (Me.MullLineNumber.CompareTo(detailToCompare.MullLineNumber))
        End If
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim p As IDetail
        ' Anything that is not an IDetail, including Nothing, is never equal.
        p = TryCast(obj, IDetail)

        If p IsNot Nothing Then
            Return Equals(p)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Compare items to determine equality.
    ''' WARNING: we do not return true if we are comparing to nothing.
    ''' </summary>
    ''' <param name="x"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function Equals(x As IDetail) As Boolean Implements IEquatable(Of IDetail).Equals
        Dim result As Boolean
        result = ReferenceEquals(Me, x)
        If Not result Then
            ' Two distinct objects are equal when their item keys match exactly; clones share the
            ' key and compare equal, while copies get new keys and do not.
            result = String.Equals(ItemKey, x.ItemKey)
        End If
        Return result
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Hashes the same item key that Equals compares, so equal lines always hash alike.
        Return m_itemKey.GetHashCode
    End Function

    Public Overloads Function Clone() As Detail
        Dim o As Detail
        ' The shallow clone shares the item ID, item key, arrays, components, product line and
        ' notes with the original; only the discount repository is duplicated below, after the
        ' Discounts getter has built it if needed.
        o = DirectCast(MemberwiseClone(), Detail)
        o.m_discounts = Me.Discounts.CopyRepository

        Return o
    End Function


    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        ' ICloneable callers receive the same shallow clone as the typed Clone method.
        Return Clone()
    End Function

End Class
