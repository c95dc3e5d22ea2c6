' Read-only book code record for a generic: three numeric size values and three match values, a
' response string, Lites, Square and Radius counts, sort, visibility, price version and exclusion
' data, and a check against a line item.
Imports EltaVex.QuickQuote.Interfaces.Model

Namespace Interfaces.Model

    Public Interface IBookCode
        ReadOnly Property GenericName() As String

        'Size values
        ReadOnly Property SizeValue1() As Double
        ''' <summary>
        ''' Size values 1 to 3 parallel the SizeValue1 to SizeValue3 sort keys in
        ''' BookcodeSortAttributes and the sizeVal filters of IBookCodeList.GetFilteredList.
        ''' </summary>
        ReadOnly Property SizeValue2() As Double
        ReadOnly Property SizeValue3() As Double

        ReadOnly Property ResponseString() As String
        'Match key values
        ReadOnly Property MatchValue1() As String
        ReadOnly Property MatchValue2() As String
        ReadOnly Property MatchValue3() As String


        ''' <summary>
        ''' Sixteen Lites counts follow one pattern: Wide and High, groups A to D, positions 1 and
        ''' 2.
        ''' </summary>
        ReadOnly Property LitesWideA1() As Integer
        ReadOnly Property LitesWideA2() As Integer
        ReadOnly Property LitesWideB1() As Integer
        ReadOnly Property LitesWideB2() As Integer
        ReadOnly Property LitesWideC1() As Integer
        ReadOnly Property LitesWideC2() As Integer
        ReadOnly Property LitesWideD1() As Integer
        ReadOnly Property LitesWideD2() As Integer
        ReadOnly Property LitesHighA1() As Integer
        ReadOnly Property LitesHighA2() As Integer
        ReadOnly Property LitesHighB1() As Integer
        ReadOnly Property LitesHighB2() As Integer
        ReadOnly Property LitesHighC1() As Integer
        ReadOnly Property LitesHighC2() As Integer
        ReadOnly Property LitesHighD1() As Integer
        ReadOnly Property LitesHighD2() As Integer
        ReadOnly Property Square1() As Integer
        ReadOnly Property Square2() As Integer
        ReadOnly Property Radius1() As Integer
        ReadOnly Property Radius2() As Integer

        ReadOnly Property Text5() As String

        ReadOnly Property MidevioBookCodeSort() As String
        ReadOnly Property MidevioVisible() As Boolean

        ReadOnly Property PriceVersion() As String
        ReadOnly Property ExclusionId() As String


        ReadOnly Property MaskType() As String
        ReadOnly Property MaskList() As String
        ReadOnly Property ValidEntities() As String

        ReadOnly Property Generic() As IGeneric

        ReadOnly Property TitanVisible() As Boolean
        Function IsValidForLineItem(ByVal lineitem As Attributer.ILineItem) As Boolean
        ReadOnly Property BookCode As String
    End Interface
End Namespace
