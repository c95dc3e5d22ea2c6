''' <summary>
''' Holds one catalogue row for a book code and exposes it through read-only IBookCode properties.
''' The row includes identifiers, two visibility flags, sixteen lites values, radius, square and
''' size values, match values and mask text, all fixed at construction. Two values are built on
''' first use and cached. IsValidForLineItem parses the mask text into a list and tests line items
''' against it. Generic fetches the generic record by name from the data manager given to the
''' constructor, so that manager must answer GetGenericByName by the time Generic is first read.
''' </summary>
Public Class BookCode
    Implements Interfaces.Model.IBookCode

#Region "Member Variables"

    ''' <summary>
    ''' Used in this class only by the Generic property, to look up the generic record by
    ''' m_genericName.
    ''' </summary>
    Private m_dataManager As Interfaces.ProductCatalogs.IDataManager = Nothing

    ''' <summary>
    ''' Cache for Generic: it stays Nothing until the first read, and also stays Nothing after a
    ''' lookup that found nothing, so such a code repeats the lookup on every later read.
    ''' </summary>
    Private m_generic As Interfaces.Model.IGeneric = Nothing

    ''' <summary>
    ''' BookCodeList filters compare this ignoring case, while its sorts use culture-aware
    ''' CompareTo, so the two can treat the same pair of codes differently.
    ''' </summary>
    Private m_bookCode As String = String.Empty
    ''' <summary>
    ''' First key of BookCodeList.SortBySortOrder, ranked ahead of the book code itself.
    ''' </summary>
    Private m_midevioBookCodeSort As String = String.Empty
    ''' <summary>
    ''' When BookCodeList.GetFilteredList runs with checkVisibility True, only codes with this flag
    ''' set are kept.
    ''' </summary>
    Private m_midevioVisible As Boolean = False
    Private m_titanVisible As Boolean = False
    Private m_exclusionId As String = String.Empty
    ''' <summary>
    ''' Serves both the lazy Generic lookup and the genericName and genericNameList filters in
    ''' BookCodeList.
    ''' </summary>
    Private m_genericName As String = String.Empty
    ''' <summary>
    ''' The sixteen lites values that follow come in high and wide groups, each with A to D pairs;
    ''' no member here combines, checks or orders them.
    ''' </summary>
    Private m_litesHighA1 As Int32 = 0
    Private m_litesHighA2 As Int32 = 0
    Private m_litesHighB1 As Int32 = 0
    Private m_litesHighB2 As Int32 = 0
    Private m_litesHighC1 As Int32 = 0
    Private m_litesHighC2 As Int32 = 0
    Private m_litesHighD1 As Int32 = 0
    Private m_litesHighD2 As Int32 = 0
    Private m_litesWideA1 As Int32 = 0
    Private m_litesWideA2 As Int32 = 0
    Private m_litesWideB1 As Int32 = 0
    Private m_litesWideB2 As Int32 = 0
    Private m_litesWideC1 As Int32 = 0
    Private m_litesWideC2 As Int32 = 0
    Private m_litesWideD1 As Int32 = 0
    Private m_litesWideD2 As Int32 = 0
    ''' <summary>
    ''' Raw mask text, parsed into m_masks on the first IsValidForLineItem call that needs it;
    ''' GetMaskList receives m_maskType first and this text second.
    ''' </summary>
    Private m_maskList As String = String.Empty
    Private m_maskType As String = String.Empty
    ''' <summary>
    ''' BookCodeList.GetFilteredList compares the three match values ignoring case against matchVal1
    ''' to matchVal3.
    ''' </summary>
    Private m_matchValue1 As String = String.Empty
    Private m_matchValue2 As String = String.Empty
    Private m_matchValue3 As String = String.Empty
    ''' <summary>
    ''' Last key of SortBySize, after the three sizes and the book code; when filtering, an empty
    ''' value here lets the code pass any requested price version.
    ''' </summary>
    Private m_priceVersion As String = String.Empty
    Private m_radius1 As Int32 = 0
    Private m_radius2 As Int32 = 0
    Private m_responseString As String = String.Empty
    ''' <summary>
    ''' The three sizes are the leading keys of SortBySize and can be filtered by an exact value or
    ''' an inclusive Min–Max range.
    ''' </summary>
    Private m_sizeValue1 As Double = 0
    Private m_sizeValue2 As Double = 0
    Private m_sizeValue3 As Double = 0
    Private m_square1 As Int32 = 0
    Private m_square2 As Int32 = 0
    Private m_text5 As String = String.Empty
    Private m_validEntities As String = String.Empty

    ''' <summary>
    ''' Cache of parsed masks: Nothing until IsValidForLineItem first runs with non-empty mask text.
    ''' </summary>
    Private m_masks As List(Of MaskTesting.MaskBase) = Nothing

#End Region

    ''' <summary>
    ''' Stores every argument as given, with no checks. BookCodeList sorting calls CompareTo on
    ''' BookCode, MidevioBookCodeSort and PriceVersion, so these should not be Nothing for codes
    ''' that will be sorted.
    ''' </summary>
    Public Sub New(
    ByVal dataManager As Interfaces.ProductCatalogs.IDataManager,
    ByVal bookCode As String,
    ByVal midevioBookCodeSort As String,
    ByVal midevioVisible As Boolean,
    ByVal titanVisible As Boolean,
    ByVal exclusionId As String,
    ByVal genericName As String,
    ByVal litesHighA1 As Int32,
    ByVal litesHighA2 As Int32,
    ByVal litesHighB1 As Int32,
    ByVal litesHighB2 As Int32,
    ByVal litesHighC1 As Int32,
    ByVal litesHighC2 As Int32,
    ByVal litesHighD1 As Int32,
    ByVal litesHighD2 As Int32,
    ByVal litesWideA1 As Int32,
    ByVal litesWideA2 As Int32,
    ByVal litesWideB1 As Int32,
    ByVal litesWideB2 As Int32,
    ByVal litesWideC1 As Int32,
    ByVal litesWideC2 As Int32,
    ByVal litesWideD1 As Int32,
    ByVal litesWideD2 As Int32,
    ByVal maskList As String,
    ByVal maskType As String,
    ByVal matchValue1 As String,
    ByVal matchValue2 As String,
    ByVal matchValue3 As String,
    ByVal priceVersion As String,
    ByVal radius1 As Int32,
    ByVal radius2 As Int32,
    ByVal responseString As String,
    ByVal sizeValue1 As Double,
    ByVal sizeValue2 As Double,
    ByVal sizeValue3 As Double,
    ByVal square1 As Int32,
    ByVal square2 As Int32,
    ByVal text5 As String,
    ByVal validEntities As String)

        ' Plain field copies; the two caches, m_generic and m_masks, are left Nothing here and
        ' filled on demand later.
        m_dataManager = dataManager
        m_bookCode = bookCode
        m_midevioBookCodeSort = midevioBookCodeSort
        m_midevioVisible = midevioVisible
        m_titanVisible = titanVisible
        m_exclusionId = exclusionId
        m_genericName = genericName
        m_litesHighA1 = litesHighA1
        m_litesHighA2 = litesHighA2
        m_litesHighB1 = litesHighB1
        m_litesHighB2 = litesHighB2
        m_litesHighC1 = litesHighC1
        m_litesHighC2 = litesHighC2
        m_litesHighD1 = litesHighD1
        m_litesHighD2 = litesHighD2
        m_litesWideA1 = litesWideA1
        m_litesWideA2 = litesWideA2
        m_litesWideB1 = litesWideB1
        m_litesWideB2 = litesWideB2
        m_litesWideC1 = litesWideC1
        m_litesWideC2 = litesWideC2
        m_litesWideD1 = litesWideD1
        m_litesWideD2 = litesWideD2
        m_maskList = maskList
        m_maskType = maskType
        m_matchValue1 = matchValue1
        m_matchValue2 = matchValue2
        m_matchValue3 = matchValue3
        m_priceVersion = priceVersion
        m_radius1 = radius1
        m_radius2 = radius2
        m_responseString = responseString
        m_sizeValue1 = sizeValue1
        m_sizeValue2 = sizeValue2
        m_sizeValue3 = sizeValue3
        m_square1 = square1
        m_square2 = square2
        m_text5 = text5
        m_validEntities = validEntities

    End Sub

    Public ReadOnly Property BookCode As String Implements Interfaces.Model.IBookCode.BookCode
        Get
            Return m_bookCode
        End Get
    End Property

    Public ReadOnly Property MidevioBookCodeSort As String Implements Interfaces.Model.IBookCode.MidevioBookCodeSort
        Get
            Return m_midevioBookCodeSort
        End Get
    End Property

    Public ReadOnly Property MidevioVisible As Boolean Implements Interfaces.Model.IBookCode.MidevioVisible
        Get
            Return m_midevioVisible
        End Get
    End Property

    Public ReadOnly Property ExclusionId As String Implements Interfaces.Model.IBookCode.ExclusionId
        Get
            Return m_exclusionId
        End Get
    End Property

    Public ReadOnly Property GenericName As String Implements Interfaces.Model.IBookCode.GenericName
        Get
            Return m_genericName
        End Get
    End Property

    Public ReadOnly Property LitesHighA1 As Integer Implements Interfaces.Model.IBookCode.LitesHighA1
        Get
            Return m_litesHighA1
        End Get
    End Property

    Public ReadOnly Property LitesHighA2 As Integer Implements Interfaces.Model.IBookCode.LitesHighA2
        Get
            Return m_litesHighA2
        End Get
    End Property

    Public ReadOnly Property LitesHighB1 As Integer Implements Interfaces.Model.IBookCode.LitesHighB1
        Get
            Return m_litesHighB1
        End Get
    End Property

    Public ReadOnly Property LitesHighB2 As Integer Implements Interfaces.Model.IBookCode.LitesHighB2
        Get
            Return m_litesHighB2
        End Get
    End Property

    Public ReadOnly Property LitesHighC1 As Integer Implements Interfaces.Model.IBookCode.LitesHighC1
        Get
            Return m_litesHighC1
        End Get
    End Property

    Public ReadOnly Property LitesHighC2 As Integer Implements Interfaces.Model.IBookCode.LitesHighC2
        Get
            Return m_litesHighC2
        End Get
    End Property

    Public ReadOnly Property LitesHighD1 As Integer Implements Interfaces.Model.IBookCode.LitesHighD1
        Get
            Return m_litesHighD1
        End Get
    End Property

    Public ReadOnly Property LitesHighD2 As Integer Implements Interfaces.Model.IBookCode.LitesHighD2
        Get
            Return m_litesHighD2
        End Get
    End Property

    Public ReadOnly Property LitesWideA1 As Integer Implements Interfaces.Model.IBookCode.LitesWideA1
        Get
            Return m_litesWideA1
        End Get
    End Property

    Public ReadOnly Property LitesWideA2 As Integer Implements Interfaces.Model.IBookCode.LitesWideA2
        Get
            Return m_litesWideA2
        End Get
    End Property

    Public ReadOnly Property LitesWideB1 As Integer Implements Interfaces.Model.IBookCode.LitesWideB1
        Get
            Return m_litesWideB1
        End Get
    End Property

    Public ReadOnly Property LitesWideB2 As Integer Implements Interfaces.Model.IBookCode.LitesWideB2
        Get
            Return m_litesWideB2
        End Get
    End Property

    Public ReadOnly Property LitesWideC1 As Integer Implements Interfaces.Model.IBookCode.LitesWideC1
        Get
            Return m_litesWideC1
        End Get
    End Property

    Public ReadOnly Property LitesWideC2 As Integer Implements Interfaces.Model.IBookCode.LitesWideC2
        Get
            Return m_litesWideC2
        End Get
    End Property

    Public ReadOnly Property LitesWideD1 As Integer Implements Interfaces.Model.IBookCode.LitesWideD1
        Get
            Return m_litesWideD1
        End Get
    End Property

    Public ReadOnly Property LitesWideD2 As Integer Implements Interfaces.Model.IBookCode.LitesWideD2
        Get
            Return m_litesWideD2
        End Get
    End Property

    Public ReadOnly Property MaskList As String Implements Interfaces.Model.IBookCode.MaskList
        Get
            Return m_maskList
        End Get
    End Property

    Public ReadOnly Property MaskType As String Implements Interfaces.Model.IBookCode.MaskType
        Get
            Return m_maskType
        End Get
    End Property

    Public ReadOnly Property MatchValue1 As String Implements Interfaces.Model.IBookCode.MatchValue1
        Get
            Return m_matchValue1
        End Get
    End Property

    Public ReadOnly Property MatchValue2 As String Implements Interfaces.Model.IBookCode.MatchValue2
        Get
            Return m_matchValue2
        End Get
    End Property

    Public ReadOnly Property MatchValue3 As String Implements Interfaces.Model.IBookCode.MatchValue3
        Get
            Return m_matchValue3
        End Get
    End Property

    Public ReadOnly Property PriceVersion As String Implements Interfaces.Model.IBookCode.PriceVersion
        Get
            Return m_priceVersion
        End Get
    End Property

    Public ReadOnly Property Radius1 As Integer Implements Interfaces.Model.IBookCode.Radius1
        Get
            Return m_radius1
        End Get
    End Property

    Public ReadOnly Property Radius2 As Integer Implements Interfaces.Model.IBookCode.Radius2
        Get
            Return m_radius2
        End Get
    End Property

    Public ReadOnly Property ResponseString As String Implements Interfaces.Model.IBookCode.ResponseString
        Get
            Return m_responseString
        End Get
    End Property

    Public ReadOnly Property SizeValue1 As Double Implements Interfaces.Model.IBookCode.SizeValue1
        Get
            Return m_sizeValue1
        End Get
    End Property

    Public ReadOnly Property SizeValue2 As Double Implements Interfaces.Model.IBookCode.SizeValue2
        Get
            Return m_sizeValue2
        End Get
    End Property

    Public ReadOnly Property SizeValue3 As Double Implements Interfaces.Model.IBookCode.SizeValue3
        Get
            Return m_sizeValue3
        End Get
    End Property

    Public ReadOnly Property Square1 As Integer Implements Interfaces.Model.IBookCode.Square1
        Get
            Return m_square1
        End Get
    End Property

    Public ReadOnly Property Square2 As Integer Implements Interfaces.Model.IBookCode.Square2
        Get
            Return m_square2
        End Get
    End Property

    Public ReadOnly Property Text5 As String Implements Interfaces.Model.IBookCode.Text5
        Get
            Return m_text5
        End Get
    End Property

    Public ReadOnly Property TitanVisible As Boolean Implements Interfaces.Model.IBookCode.TitanVisible
        Get
            Return m_titanVisible
        End Get
    End Property

    Public ReadOnly Property ValidEntities As String Implements Interfaces.Model.IBookCode.ValidEntities
        Get
            Return m_validEntities
        End Get
    End Property

    Public Function IsValidForLineItem(ByVal lineitem As Interfaces.Attributer.ILineItem) As Boolean Implements Interfaces.Model.IBookCode.IsValidForLineItem
        ' A missing line item passes without any mask parsing, so a code can be tested before a
        ' line item exists.
        If lineitem Is Nothing Then Return True
        ' Parsing happens at most once per instance while GetMaskList returns a list; if it
        ' returns Nothing, the next call parses again.
        If m_masks Is Nothing AndAlso Not String.IsNullOrEmpty(m_maskList) Then
            m_masks = MaskTestFunctions.GetMaskList(m_maskType, m_maskList)
        End If
        ' When no masks were parsed, the mask text alone decides, as for a price driver: a code
        ' with no mask text is valid for every line item, text that parses to no masks for none.
        If m_masks Is Nothing OrElse m_masks.Count = 0 Then
            ' Whitespace counts as no text. Example: mask text of three spaces is still handed to
            ' the parser, and if that yields no masks the code is valid, because
            ' IsNullOrWhiteSpace treats the text as empty.
            Return String.IsNullOrWhiteSpace(m_maskList)
        End If
        ' With at least one mask present, MaskTestFunctions.MaskMatches alone decides, given the
        ' line item and the cached list.
        Return MaskTestFunctions.MaskMatches(lineitem, m_masks)
    End Function

    Public ReadOnly Property Generic As Interfaces.Model.IGeneric Implements Interfaces.Model.IBookCode.Generic
        Get
            ' Loaded on the first read only. When the generic exists, each code makes a single
            ' data-manager call for its whole lifetime. The product-group and entity filters in
            ' BookCodeList read Generic on every code they test.
            If m_generic Is Nothing Then
                m_generic = m_dataManager.GetGenericByName(m_genericName)
            End If
            Return m_generic
        End Get
    End Property

End Class
