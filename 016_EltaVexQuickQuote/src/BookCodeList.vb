' Adds sorting and filtering to a ReadableList of IBookCode items and exposes the inherited
' iteration members through explicit IBookCodeList implementations. Every sort passes a comparer
' to the base Sort and then calls the inherited Reset. The nested comparer walks an ordered list
' of sort attributes and returns the first non-zero result, so later attributes only break ties.
' Filtering turns each optional argument into a predicate, appends any caller filters, and hands
' the whole set to ListFunctions.FilterList, returning a new BookCodeList. Two nested filter
' classes handle the checks that need a code's generic record.
Partial Public Class BookCodeList
    Inherits ReadableList(Of Interfaces.Model.IBookCode)
    Implements Interfaces.Model.IBookCodeList

    ''' <summary>
    ''' Private, so this member is reachable only through IBookCodeList; it forwards to the
    ''' inherited CurrentItem.
    ''' </summary>
    Private ReadOnly Property CurrentBookCode As Interfaces.Model.IBookCode Implements Interfaces.Model.IBookCodeList.CurrentItem
        Get
            Return CurrentItem
        End Get
    End Property

    ''' <summary>
    ''' Same forwarding for the interface's TryGetNextItem; item is filled by the inherited method.
    ''' </summary>
    Private Function TryGetNextBookCode(ByRef item As Interfaces.Model.IBookCode) As Boolean Implements Interfaces.Model.IBookCodeList.TryGetNextItem
        Return TryGetNextItem(item)
    End Function

#Region "SORTING" '#Region "SORTING" -----------------------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Display order: MidevioBookCodeSort first, with BookCode breaking ties. Strings compare with
    ''' String.CompareTo, which follows the current culture, so the order can change with the
    ''' culture setting.
    ''' </summary>
    Public Sub SortBySortOrder() Implements Interfaces.Model.IBookCodeList.SortBySortOrder
        Sort({
            Interfaces.Model.BookcodeSortAttributes.MidevioBookCodeSort,
            Interfaces.Model.BookcodeSortAttributes.Bookcode
        })
    End Sub

    ''' <summary>
    ''' Key order is the three sizes compared numerically, then book code and price version compared
    ''' as culture-aware text. Example: sizes (24, 36, 0) sort before (24, 48, 0), because the tie
    ''' on SizeValue1 hands the decision to SizeValue2.
    ''' </summary>
    Public Sub SortBySize() Implements Interfaces.Model.IBookCodeList.SortBySize
        Sort({
            Interfaces.Model.BookcodeSortAttributes.SizeValue1,
            Interfaces.Model.BookcodeSortAttributes.SizeValue2,
            Interfaces.Model.BookcodeSortAttributes.SizeValue3,
            Interfaces.Model.BookcodeSortAttributes.Bookcode,
            Interfaces.Model.BookcodeSortAttributes.PriceVersion
            })
    End Sub

    ''' <summary>
    ''' The parameterless sort is defined as the size order.
    ''' </summary>
    Public Overloads Sub Sort() Implements Interfaces.Model.IBookCodeList.Sort
        SortBySize()
    End Sub

    Public Overloads Sub Sort( _
    ByVal sortAttrs As IEnumerable(Of Interfaces.Model.BookcodeSortAttributes)
    ) Implements Interfaces.Model.IBookCodeList.Sort
        ' Every Sort overload here follows the base sort with the same inherited Reset that the
        ' interface's Reset reaches through ResetIterator.
        MyBase.Sort(New IBookCodeComparer(sortAttrs))
        Reset()
    End Sub

    ''' <summary>
    ''' Lets callers supply any ordering; the list is reset afterwards, just as for attribute sorts.
    ''' </summary>
    Public Overloads Sub Sort(ByVal comparer As IComparer(Of Interfaces.Model.IBookCode)) Implements Interfaces.Model.IBookCodeList.Sort
        MyBase.Sort(comparer)
        Reset()
    End Sub

    Private Sub ResetIterator() Implements Interfaces.Model.IBookCodeList.Reset
        Reset()
    End Sub

#Region "SORTER NESTED CLASS"
    Private Class IBookCodeComparer
        Implements IComparer(Of Interfaces.Model.IBookCode)
        ''' <summary>
        ''' Attributes are read in enumeration order on each comparison, so their position sets
        ''' their priority.
        ''' </summary>
        Private m_sortAttrs As IEnumerable(Of Interfaces.Model.BookcodeSortAttributes) = Nothing
        Public Sub New(ByVal sortAttrs As IEnumerable(Of Interfaces.Model.BookcodeSortAttributes))
            m_sortAttrs = sortAttrs
        End Sub

        ''' <summary>
        ''' Compares on one attribute only. Equal values, and any attribute not listed in the
        ''' Select, give 0 so that Compare moves on to the next attribute.
        ''' </summary>
        Private Function CompareTo(
        sortAttr As Interfaces.Model.BookcodeSortAttributes,
        ByVal x As Interfaces.Model.IBookCode,
        ByVal y As Interfaces.Model.IBookCode) As Integer

            Dim sizeAttr1 As Double
            Dim sizeAttr2 As Double
            Dim result As Integer

            Select Case sortAttr
                Case Interfaces.Model.BookcodeSortAttributes.SizeValue1,
                 Interfaces.Model.BookcodeSortAttributes.SizeValue2,
                   Interfaces.Model.BookcodeSortAttributes.SizeValue3
                    sizeAttr1 = GetSizeAttr(x, sortAttr)
                    sizeAttr2 = GetSizeAttr(y, sortAttr)
                    ' Plain numeric comparison, so a NaN size is neither less nor greater than
                    ' anything and ties at this step.
                    If sizeAttr1 < sizeAttr2 Then Return -1
                    If sizeAttr1 > sizeAttr2 Then Return 1
                Case Interfaces.Model.BookcodeSortAttributes.MidevioBookCodeSort
                    ' CompareTo here is culture-aware, so the current culture's rules order case
                    ' and accents rather than code points.
                    result = x.MidevioBookCodeSort.CompareTo(y.MidevioBookCodeSort)
                    If result <> 0 Then Return result
                Case Interfaces.Model.BookcodeSortAttributes.Bookcode
                    result = x.BookCode.CompareTo(y.BookCode)
                    If result <> 0 Then Return result
                Case Interfaces.Model.BookcodeSortAttributes.PriceVersion
                    result = x.PriceVersion.CompareTo(y.PriceVersion)
                    If result <> 0 Then Return result
            End Select

            Return 0

        End Function

        Public Function Compare(ByVal x As Interfaces.Model.IBookCode, ByVal y As Interfaces.Model.IBookCode) As Integer Implements System.Collections.Generic.IComparer(Of Interfaces.Model.IBookCode).Compare
            ' Nothing items sort before any real code, and two Nothing items compare equal.
            If x Is Nothing AndAlso y Is Nothing Then Return 0
            If x Is Nothing Then Return -1
            If y Is Nothing Then Return 1
            Dim result As Integer
            ' With no attribute list, every pair compares equal.
            If m_sortAttrs IsNot Nothing Then
                For Each sortAttr In m_sortAttrs
                    result = CompareTo(sortAttr, x, y)
                    If result <> 0 Then Return result
                Next
            End If
            Return 0
        End Function

        Private Function GetSizeAttr(
        bc As Interfaces.Model.IBookCode,
        sortAttr As Interfaces.Model.BookcodeSortAttributes
        ) As Double

            If bc Is Nothing Then
                Return Double.MinValue
            End If

            Select Case sortAttr
                Case Interfaces.Model.BookcodeSortAttributes.SizeValue1 : Return bc.SizeValue1
                Case Interfaces.Model.BookcodeSortAttributes.SizeValue2 : Return bc.SizeValue2
                Case Interfaces.Model.BookcodeSortAttributes.SizeValue3 : Return bc.SizeValue3
                ' CompareTo calls this method only for the three size attributes.
                Case Else : Return 0
            End Select

        End Function
    End Class
#End Region 'SORTER NESTED CLASS

#End Region '#Region "SORTING" -----------------------------------------------------------------------------------------------------------------

#Region "FILTERING" '#Region "FILTERING" ----------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Convenience overload: forwards every argument unchanged and passes Nothing for the extra
    ''' filters.
    ''' </summary>
    Public Function GetFilteredList( _
        ByVal dataManager As Interfaces.ProductCatalogs.IDataManager, _
        ByVal operatingMode As Attributer.OperatingModes, _
        Optional ByVal bookCodeId As String = Nothing, _
        Optional ByVal genericName As String = Nothing, _
        Optional ByVal entityId As String = Nothing, _
        Optional ByVal productGroupId As String = Nothing, _
        Optional ByVal priceVersion As String = Nothing, _
        Optional ByVal bookCodeIdPrefix As String = Nothing, _
        Optional ByVal genericNameList As String = Nothing, _
    Optional sizeVal1 As System.Nullable(Of Double) = Nothing, _
    Optional ByVal sizeVal1Min As System.Nullable(Of Double) = Nothing, _
    Optional ByVal sizeVal1Max As System.Nullable(Of Double) = Nothing, _
    Optional sizeVal2 As System.Nullable(Of Double) = Nothing, _
    Optional ByVal sizeVal2Min As System.Nullable(Of Double) = Nothing, _
    Optional ByVal sizeVal2Max As System.Nullable(Of Double) = Nothing, _
    Optional sizeVal3 As System.Nullable(Of Double) = Nothing, _
    Optional ByVal sizeVal3Min As System.Nullable(Of Double) = Nothing, _
    Optional ByVal sizeVal3Max As System.Nullable(Of Double) = Nothing, _
    Optional ByVal matchVal1 As String = Nothing, _
    Optional ByVal matchVal2 As String = Nothing, _
    Optional ByVal matchVal3 As String = Nothing, _
    Optional ByVal checkVisibility As System.Nullable(Of Boolean) = Nothing _
    ) As Interfaces.Model.IBookCodeList Implements Interfaces.Model.IBookCodeList.GetFilteredList

        Return GetFilteredList( _
        dataManager, operatingMode, Nothing, _
        bookCodeId, genericName, entityId, _
        productGroupId, priceVersion, bookCodeIdPrefix, _
        genericNameList, _
    sizeVal1, sizeVal1Min, sizeVal1Max, _
    sizeVal2, sizeVal2Min, sizeVal2Max, _
    sizeVal3, sizeVal3Min, sizeVal3Max, _
    matchVal1, matchVal2, matchVal3, _
    checkVisibility _
        )

    End Function

    ''' <summary>
    ''' Keeps the codes that pass every criterion given (Nothing skips a criterion) and every one
    ''' of the filters. Text compares ignore case; sizes compare exactly or within Min and Max.
    ''' </summary>
    Public Function GetFilteredList( _
        ByVal dataManager As Interfaces.ProductCatalogs.IDataManager, _
        ByVal operatingMode As Attributer.OperatingModes, _
        ByVal filters As IEnumerable(Of Predicate(Of Interfaces.Model.IBookCode)), _
        Optional ByVal bookCodeId As String = Nothing, _
        Optional ByVal genericName As String = Nothing, _
        Optional ByVal entityId As String = Nothing, _
        Optional ByVal productGroupId As String = Nothing, _
        Optional ByVal priceVersion As String = Nothing, _
        Optional ByVal bookCodeIdPrefix As String = Nothing, _
        Optional ByVal genericNameList As String = Nothing, _
    Optional sizeVal1 As System.Nullable(Of Double) = Nothing, _
    Optional ByVal sizeVal1Min As System.Nullable(Of Double) = Nothing, _
    Optional ByVal sizeVal1Max As System.Nullable(Of Double) = Nothing, _
    Optional sizeVal2 As System.Nullable(Of Double) = Nothing, _
    Optional ByVal sizeVal2Min As System.Nullable(Of Double) = Nothing, _
    Optional ByVal sizeVal2Max As System.Nullable(Of Double) = Nothing, _
    Optional sizeVal3 As System.Nullable(Of Double) = Nothing, _
    Optional ByVal sizeVal3Min As System.Nullable(Of Double) = Nothing, _
    Optional ByVal sizeVal3Max As System.Nullable(Of Double) = Nothing, _
    Optional ByVal matchVal1 As String = Nothing, _
    Optional ByVal matchVal2 As String = Nothing, _
    Optional ByVal matchVal3 As String = Nothing, _
    Optional ByVal checkVisibility As System.Nullable(Of Boolean) = Nothing _
    ) As Interfaces.Model.IBookCodeList Implements Interfaces.Model.IBookCodeList.GetFilteredList

        ' Each optional argument adds at most one predicate, and arguments left as Nothing add
        ' none; the size check is the one exception.
        Dim criteria As New List(Of Predicate(Of Interfaces.Model.IBookCode))
        ' Ordinal ignore-case equality: two Nothing values count as equal, and Nothing never
        ' equals a string.
        Dim textIs = Function(value As String, wanted As String) String.Equals(value, wanted, StringComparison.OrdinalIgnoreCase)
        ' Each bound is optional and inclusive. Example: value 36 with min 24 and max 48 passes;
        ' adding an exact value of 30 makes it fail; with all three bounds Nothing it passes.
        Dim sizeIn = Function(value As Double, exact As Double?, min As Double?, max As Double?) (Not exact.HasValue OrElse value = exact.Value) AndAlso (Not min.HasValue OrElse value >= min.Value) AndAlso (Not max.HasValue OrElse value <= max.Value)

        If bookCodeId IsNot Nothing Then criteria.Add(Function(bc) textIs(bc.BookCode, bookCodeId))
        If genericName IsNot Nothing Then criteria.Add(Function(bc) textIs(bc.GenericName, genericName))
        ' The filter object is created once here and its IsValidBookCode method becomes the
        ' predicate, so one instance serves every code tested.
        If entityId IsNot Nothing Then criteria.Add(AddressOf New EntityIdFilter(dataManager, entityId).IsValidBookCode)
        If productGroupId IsNot Nothing Then criteria.Add(AddressOf New ProductGroupIdFilter(dataManager, productGroupId).IsValidBookCode)
        ' Codes with no price version pass whatever version is requested, so version-less codes
        ' are never removed by this criterion.
        If priceVersion IsNot Nothing Then criteria.Add(Function(bc) String.IsNullOrEmpty(bc.PriceVersion) OrElse textIs(bc.PriceVersion, priceVersion))
        ' A code with a Nothing book code fails this prefix test instead of throwing.
        If bookCodeIdPrefix IsNot Nothing Then criteria.Add(Function(bc) bc.BookCode IsNot Nothing AndAlso bc.BookCode.StartsWith(bookCodeIdPrefix, StringComparison.OrdinalIgnoreCase))
        ' The list is split on commas and each entry trimmed, once for every code tested. Example:
        ' "Alpha, beta" keeps a code named "BETA"; an empty entry between two commas matches only
        ' a code whose generic name is an empty string.
        If genericNameList IsNot Nothing Then criteria.Add(Function(bc) genericNameList.Split(","c).Any(Function(name) textIs(name.Trim(), bc.GenericName)))
        ' Added unconditionally; with every size argument Nothing it accepts all codes.
        criteria.Add(Function(bc) sizeIn(bc.SizeValue1, sizeVal1, sizeVal1Min, sizeVal1Max) AndAlso sizeIn(bc.SizeValue2, sizeVal2, sizeVal2Min, sizeVal2Max) AndAlso sizeIn(bc.SizeValue3, sizeVal3, sizeVal3Min, sizeVal3Max))
        If matchVal1 IsNot Nothing Then criteria.Add(Function(bc) textIs(bc.MatchValue1, matchVal1))
        If matchVal2 IsNot Nothing Then criteria.Add(Function(bc) textIs(bc.MatchValue2, matchVal2))
        If matchVal3 IsNot Nothing Then criteria.Add(Function(bc) textIs(bc.MatchValue3, matchVal3))
        ' Only a True value filters by visibility; False and Nothing both keep hidden codes.
        If checkVisibility.GetValueOrDefault() Then criteria.Add(Function(bc) bc.MidevioVisible)
        ' Caller filters are placed after the built-in criteria in the list handed on.
        If filters IsNot Nothing Then criteria.AddRange(filters)

        Return GetFilteredListByFilters(criteria)
    End Function

    Public Function GetFilteredListByFilters( _
    ByVal filters As IEnumerable(Of Predicate(Of Interfaces.Model.IBookCode)) _
    ) As Interfaces.Model.IBookCodeList Implements Interfaces.Model.IBookCodeList.GetFilteredListByFilters
        ' A new list is returned in every case; when this list is empty, FilterList is not called
        ' at all.
        Dim result As New BookCodeList
        If Me.Count > 0 Then
            result.AddRange(ListFunctions.FilterList(Of Interfaces.Model.IBookCode)(Me, filters))
        End If
        Return result
    End Function

#Region "FILTER INNER CLASSES" '#Region "FILTER INNER CLASSES" -------------------------------------------------------------------------

    Private Class ProductGroupIdFilter

        Private m_dataManager As Interfaces.ProductCatalogs.IDataManager = Nothing
        Private m_productGroupId As String = String.Empty

        Public Sub New(dataManager As Interfaces.ProductCatalogs.IDataManager, ByVal productGroupId As String)
            m_dataManager = dataManager
            m_productGroupId = productGroupId
        End Sub

        ''' <summary>
        ''' Reading bc.Generic may trigger that code's lazy lookup. Codes whose generic cannot be
        ''' found are excluded, and the group id is compared ordinally, ignoring case.
        ''' </summary>
        Public Function IsValidBookCode(ByVal bc As Interfaces.Model.IBookCode) As Boolean
            Dim generic = bc.Generic
            If generic Is Nothing Then
                Return False
            Else
                Return String.Equals(generic.ProductGroupId, m_productGroupId, StringComparison.OrdinalIgnoreCase)
            End If
        End Function

    End Class

    ''' <summary>
    ''' Judges entities from the generic's ValidEntities text, not from the book code's own
    ''' ValidEntities value.
    ''' </summary>
    Private Class EntityIdFilter

        Dim m_dataManager As Interfaces.ProductCatalogs.IDataManager = Nothing
        Dim m_entityId As String = String.Empty
        Private m_allEntities As Boolean = False

        Public Sub New(dataManager As Interfaces.ProductCatalogs.IDataManager, ByVal entityId As String)
            m_dataManager = dataManager
            m_entityId = entityId
            ' Only a lone asterisk, compared exactly, switches on the all-entities mode; " * "
            ' with surrounding spaces does not.
            m_allEntities = String.Equals(m_entityId, "*", StringComparison.Ordinal)
        End Sub

        Public Function IsValidBookCode(ByVal bc As Interfaces.Model.IBookCode) As Boolean
            Dim generic = bc.Generic
            If generic Is Nothing Then
                Return False
            End If
            If m_allEntities Then
                ' In all-entities mode a generic passes unless its list is empty or exactly "!*";
                ' any other non-empty text passes.
                If String.IsNullOrEmpty(generic.ValidEntities) Then
                    Return False
                End If
                If String.Equals(generic.ValidEntities, "!*", StringComparison.Ordinal) Then
                    Return False
                End If
                Return True
            Else
                ' For a specific entity, ComparisonFunctions.IsEntityValid decides, given the
                ' generic's list and the requested id.
                Return ComparisonFunctions.IsEntityValid(generic.ValidEntities, m_entityId)
            End If
        End Function

    End Class


#End Region '#Region "FILTER INNER CLASSES" -------------------------------------------------------------------------------------------

#End Region '#Region "FILTERING" ----------------------------------------------------------------------------------------------------

End Class
