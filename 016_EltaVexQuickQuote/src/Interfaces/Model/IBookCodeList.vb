' Mutable list of book codes, since it inherits IList, with a position read by CurrentItem and
' TryGetNextItem, several sort orders, and filtering that returns another IBookCodeList.
' GetFilteredList narrows by data manager, operating mode and up to twenty optional criteria; one
' overload also takes predicate filters, and GetFilteredListByFilters takes predicates alone.
Imports System.Collections.Generic
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Namespace Interfaces.Model

    Public Interface IBookCodeList
        Inherits IList(Of IBookCode)

        ReadOnly Property CurrentItem() As IBookCode
        ''' <summary>
        ''' Try pattern: the Boolean result tells success and the item comes back through the ByRef
        ''' argument.
        ''' </summary>
        Function TryGetNextItem(ByRef item As IBookCode) As Boolean

        Sub Sort()
        Sub SortBySize()
        Sub SortBySortOrder()
        ''' <summary>
        ''' Sort overloads: no arguments, a sequence of BookcodeSortAttributes applied as keys, or a
        ''' custom IComparer.
        ''' </summary>
        Sub Sort(ByVal sortAttrs As IEnumerable(Of BookcodeSortAttributes))
        Sub Sort(ByVal comparer As IComparer(Of IBookCode))
        Sub Reset()

        ''' <summary>
        ''' Each size criterion comes as an exact value plus Min and Max bounds, all Double?
        ''' defaulting to Nothing, and checkVisibility is Boolean? for the same reason. Example:
        ''' GetFilteredList(dm, mode, genericName:=g, sizeVal1Min:=24, sizeVal1Max:=36) leaves the
        ''' other seventeen criteria at Nothing.
        ''' </summary>
        Function GetFilteredList(ByVal dataManager As IDataManager, ByVal operatingMode As Global.EltaVex.QuickQuote.Attributer.OperatingModes, Optional ByVal bookCodeId As String = Nothing, Optional ByVal genericName As String = Nothing, Optional ByVal entityId As String = Nothing, Optional ByVal productGroupId As String = Nothing, Optional ByVal priceVersion As String = Nothing, Optional ByVal bookCodeIdPrefix As String = Nothing, Optional ByVal genericNameList As String = Nothing, Optional ByVal sizeVal1 As Double? = Nothing, Optional ByVal sizeVal1Min As Double? = Nothing, Optional ByVal sizeVal1Max As Double? = Nothing, Optional ByVal sizeVal2 As Double? = Nothing, Optional ByVal sizeVal2Min As Double? = Nothing, Optional ByVal sizeVal2Max As Double? = Nothing, Optional ByVal sizeVal3 As Double? = Nothing, Optional ByVal sizeVal3Min As Double? = Nothing, Optional ByVal sizeVal3Max As Double? = Nothing, Optional ByVal matchVal1 As String = Nothing, Optional ByVal matchVal2 As String = Nothing, Optional ByVal matchVal3 As String = Nothing, Optional ByVal checkVisibility As Boolean? = Nothing) As IBookCodeList
        ''' <summary>
        ''' Same optional criteria as the overload above, with an IEnumerable of Predicate(Of
        ''' IBookCode) inserted before them, so positional calls to the two overloads differ from
        ''' the third argument on.
        ''' </summary>
        Function GetFilteredList(ByVal dataManager As IDataManager, ByVal operatingMode As Global.EltaVex.QuickQuote.Attributer.OperatingModes, ByVal filters As IEnumerable(Of Predicate(Of IBookCode)), Optional ByVal bookCodeId As String = Nothing, Optional ByVal genericName As String = Nothing, Optional ByVal entityId As String = Nothing, Optional ByVal productGroupId As String = Nothing, Optional ByVal priceVersion As String = Nothing, Optional ByVal bookCodeIdPrefix As String = Nothing, Optional ByVal genericNameList As String = Nothing, Optional ByVal sizeVal1 As Double? = Nothing, Optional ByVal sizeVal1Min As Double? = Nothing, Optional ByVal sizeVal1Max As Double? = Nothing, Optional ByVal sizeVal2 As Double? = Nothing, Optional ByVal sizeVal2Min As Double? = Nothing, Optional ByVal sizeVal2Max As Double? = Nothing, Optional ByVal sizeVal3 As Double? = Nothing, Optional ByVal sizeVal3Min As Double? = Nothing, Optional ByVal sizeVal3Max As Double? = Nothing, Optional ByVal matchVal1 As String = Nothing, Optional ByVal matchVal2 As String = Nothing, Optional ByVal matchVal3 As String = Nothing, Optional ByVal checkVisibility As Boolean? = Nothing) As IBookCodeList

        ''' <summary>
        ''' Takes only the predicates, with no data manager or operating mode.
        ''' </summary>
        Function GetFilteredListByFilters( ByVal filters As IEnumerable(Of Predicate(Of Interfaces.Model.IBookCode)) ) As Interfaces.Model.IBookCodeList
    End Interface

End Namespace
