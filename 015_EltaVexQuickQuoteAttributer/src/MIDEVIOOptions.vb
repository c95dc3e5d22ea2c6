' Holds an attribute's pick-list options in a dictionary keyed by set code, ignoring case. The
' options are filled either from the catalog's pick option lists for a pick code or from the line
' option list of the parent line item and attribute. Each source list is wrapped in a PickCodeInfo
' and stored in m_pickCodes, and its options are merged into the dictionary; for a repeated set
' code the first option is kept. ProcessOptions then applies header exclusion, masks and the
' attribute's exclusion formula. After that it rebuilds the enabled options, sorted by
' SequenceNumber, as two parallel lists: one of concrete options and one of interface options.
Imports EltaVex.QuickQuote.Data.MidevioConsts
Imports EltaVex.Attributer
Imports System.Configuration
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.ComparisonClasses
Imports EltaVex.QuickQuote.Data
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Model

Partial Friend Class MIDEVIOOptions
    Inherits Dictionary(Of String, MIDEVIOOption)
    Implements IOptionCollection

    Private ReadOnly m_catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog = Nothing
    Private ReadOnly m_attributer As MidevioEngine = DirectCast(MyQuickQuoteContainerProperty.QQContainer.Attributer, MidevioEngine)
    Private ReadOnly m_parentAttribute As AttributeBase = Nothing
    ''' <summary>
    ''' Maps each pick code to its wrapped option list. Options are merged from here in the order
    ''' the codes were added, and ProcessOptions and Copy both walk this map.
    ''' </summary>
    Private ReadOnly m_pickCodes As New Dictionary(Of String, PickCodeInfo)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' These two lists always hold the same options in the same order: one for internal use and one
    ''' for the IOptionCollection interface.
    ''' </summary>
    Private ReadOnly m_enabledOptions As New List(Of MIDEVIOOption)
    Private ReadOnly m_enabledIOptions As New List(Of IOption)
    Private Shared ReadOnly m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Where the options came from: the pick formula's JAttrPick rows or the JAttrLine records.
    ''' </summary>
    Public Enum PickListDataSourceType
        NotSet
        JAttrPick
        JAttrLine
    End Enum

    Private m_dataSourceType As PickListDataSourceType = PickListDataSourceType.[NotSet]
    Public ReadOnly Property DataSourceType() As PickListDataSourceType
        Get
            Return Me.m_dataSourceType
        End Get
    End Property

    ''' <summary>
    ''' Falls back to matching an option's Setting, so a key that is not a set code can still return
    ''' True. A Nothing key makes the base lookup throw; the exception is logged and rethrown.
    ''' </summary>
    Public Overloads Function ContainsKey(ByVal key As String) As Boolean Implements IOptionCollection.ContainsKey
        Try
            If (MyBase.ContainsKey(key) = True) Then
                Return True
            End If

            Return (Me.FindOptionBySetting(key) Is Nothing = False)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("An unexpected error occurred determining if the key '{0}' exists.", key), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the base dictionary indexer, this property never throws for a missing key. A Nothing
    ''' or empty key, or a key that matches neither a set code nor a Setting, returns Nothing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal key As String) As MIDEVIOOption
        Get
            Dim opt As MIDEVIOOption = Nothing
            If (String.IsNullOrEmpty(key) = False) Then
                If (MyBase.ContainsKey(key) = True) Then
                    opt = MyBase.Item(key)

                Else
                    opt = Me.FindOptionBySetting(key)

                End If
            End If

            Return opt
        End Get
    End Property

    Private Function GetEnumerator() As IEnumerator(Of IOption) Implements IEnumerable(Of IOption).GetEnumerator
        Return MyBase.Values.GetEnumerator()
    End Function

    Public Sub New(ByVal catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog, ByVal attr As AttributeBase)
        MyBase.New(StringComparer.OrdinalIgnoreCase)
        Me.m_catalog = catalog
        Me.m_parentAttribute = attr
    End Sub

    ''' <summary>
    ''' The data source is recorded only after the refresh finishes, so if the refresh throws,
    ''' DataSourceType keeps its earlier value.
    ''' </summary>
    Public Sub CreateOptionsFromPickFormula(ByVal pickListID As String)
        Me.RefreshDataFromPickCode(pickListID)
        Me.m_dataSourceType = PickListDataSourceType.JAttrPick
    End Sub

    Public Sub CreateOptionsFromLineRecords()
        Me.Clear()

        ' Clear has already emptied the options and pick codes, so if the catalog returns no line
        ' option list, the collection stays empty and DataSourceType is not changed.
        Dim lineOptions As IPickOptionList = Me.m_catalog.GetLineOptionList(Me.m_parentAttribute.ParentLineItem.GenericItemID, Me.m_parentAttribute.AttributeID)
        If (lineOptions Is Nothing) Then
            Return
        Else
            Dim pickCodeInfo As New PickCodeInfo(lineOptions, Me.m_parentAttribute)
            Me.m_pickCodes.Add(lineOptions.PickCode, pickCodeInfo)
            For Each item As MIDEVIOOption In pickCodeInfo.PickOptions.Values
                ' If a set code appears twice, the first option stays and the later one is only
                ' logged.
                If (MyBase.ContainsKey(item.SetCode) = False) Then
                    MyBase.Add(item.SetCode, item)
                Else
                    m_logger.Info("Duplicate set code encountered across pick code lists.  Generic={0}, Attribute={1}, Pick Code={2}, Set Code={3}", m_parentAttribute.ParentLineItem.GenericItemID, m_parentAttribute.Name, pickCodeInfo.PickCode, item.SetCode)
                End If
            Next
        End If

        Me.m_dataSourceType = PickListDataSourceType.JAttrLine
    End Sub

    ''' <summary>
    ''' The new collection gets copies of each pick code bound to newParent, and its dictionary is
    ''' rebuilt from those copies. The enabled lists are taken from each copied option's current
    ''' IsEnabled flag without evaluating it again, so the fallback to "N" used by
    ''' CreateEnabledOptionsList is not applied here.
    ''' </summary>
    Public Function Copy(ByVal newParent As AttributeBase) As MIDEVIOOptions
        Dim retval As New MIDEVIOOptions(newParent.ProductCatalog, newParent)
        retval.m_dataSourceType = Me.m_dataSourceType

        Dim pickCode As PickCodeInfo
        For Each oldPickCode As PickCodeInfo In Me.m_pickCodes.Values
            pickCode = oldPickCode.Copy(newParent)
            retval.m_pickCodes.Add(pickCode.PickCode, pickCode)
        Next

        For Each list As PickCodeInfo In retval.m_pickCodes.Values
            For Each opt As MIDEVIOOption In list.PickOptions.Values
                ' A repeated set code keeps the first option met and, unlike the create methods,
                ' is skipped without logging.
                If (retval.FindOptionBySetCode(opt.SetCode) Is Nothing) Then
                    retval.Add(opt.SetCode, opt)
                    If (opt.IsEnabled) Then
                        retval.m_enabledOptions.Add(opt)
                    End If
                End If
            Next
        Next

        ' The sort runs before the interface list is filled, so both lists end up in sequence
        ' order.
        retval.m_enabledOptions.Sort(New MidevioOptionComparer)
        For Each opt As MIDEVIOOption In retval.m_enabledOptions
            retval.m_enabledIOptions.Add(opt)
        Next

        Return retval
    End Function

#Region "Saved Option List Support"
    ''' <summary>
    ''' Immutable record of a saved option's set code, setting source, DotP name, operator and
    ''' precedence; each value is fixed by the constructor.
    ''' </summary>
    Private NotInheritable Class SavedOptionData

        Public Sub New(ByVal setcode As String, ByVal setby As MIDEVIOValueSetBy, ByVal dotpname As String, ByVal oper As OperatorTypes, ByVal precedence As PrecedenceTypes)
            Me.m_dotpname = dotpname
            Me.m_setcode = setcode
            Me.m_setby = setby
            Me.m_operator = oper
            Me.m_precedence = precedence
        End Sub


        Private ReadOnly m_dotpname As String
        Public ReadOnly Property DotPName() As String
            Get
                Return Me.m_dotpname
            End Get
        End Property

        Private ReadOnly m_setby As MIDEVIOValueSetBy
        Public ReadOnly Property SetBy() As MIDEVIOValueSetBy
            Get
                Return Me.m_setby
            End Get
        End Property

        Private ReadOnly m_setcode As String
        Public ReadOnly Property SetCode() As String
            Get
                Return Me.m_setcode
            End Get
        End Property

        Private ReadOnly m_operator As OperatorTypes
        Public ReadOnly Property [Operand]() As OperatorTypes
            Get
                Return Me.m_operator
            End Get
        End Property

        Private ReadOnly m_precedence As PrecedenceTypes
        Public ReadOnly Property Precedence() As PrecedenceTypes
            Get
                Return Me.m_precedence
            End Get
        End Property
    End Class
#End Region

    Friend Function FindOptionBySetCode(ByVal setCode As String) As MIDEVIOOption
        If (MyBase.ContainsKey(setCode)) Then
            Return MyBase.Item(setCode)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Linear, case-insensitive scan that returns the first option in the dictionary's enumeration
    ''' order whose Setting matches, or Nothing if none does.
    ''' </summary>
    Friend Function FindOptionBySetting(ByVal setting As String) As MIDEVIOOption
        For Each opt As MIDEVIOOption In Values
            If (String.Equals(opt.Setting, setting, StringComparison.OrdinalIgnoreCase)) Then
                Return opt
            End If
        Next

        Return Nothing
    End Function

    Friend Class MidevioOptionComparer
        Implements IComparer(Of MIDEVIOOption)

        ''' <summary>
        ''' Nothing sorts before any option; otherwise options are ordered by ascending
        ''' SequenceNumber. For example, sequences 3, 1, 2 become 1, 2, 3. List.Sort is not stable,
        ''' so options with equal numbers may swap places.
        ''' </summary>
        Public Function Compare(ByVal x As MIDEVIOOption, ByVal y As MIDEVIOOption) As Integer Implements IComparer(Of MIDEVIOOption).Compare
            If (x Is Nothing AndAlso y Is Nothing) Then
                Return 0
            End If
            If (x Is Nothing) Then
                Return -1
            End If
            If (y Is Nothing) Then
                Return 1
            End If

            Return x.SequenceNumber.CompareTo(y.SequenceNumber)
        End Function
    End Class


    Private Function IFindOptionBySetting(setting As String) As IOption Implements IOptionCollection.FindOptionBySetting
        Try
            Return FindOptionBySetting(setting)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("An unexpected error occurred while finding the option with setting '{0}'.", setting), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Starts by clearing the dictionary and m_pickCodes so that a refresh replaces the data
    ''' instead of merging into it.
    ''' </summary>
    Private Sub RefreshDataFromPickCode(ByVal pickCode As String)
        Me.Clear()

        Dim pickCodeInfo As PickCodeInfo
        For Each pickOptionList As IPickOptionList In Me.m_catalog.GetPickOptionList(pickCode)
            ' A pick code seen earlier in the catalog result is skipped, so the first list for
            ' each code wins.
            If (Me.m_pickCodes.ContainsKey(pickOptionList.PickCode)) Then
                Continue For
            Else
                pickCodeInfo = New PickCodeInfo(pickOptionList, Me.m_parentAttribute)
                Me.m_pickCodes.Add(pickOptionList.PickCode, pickCodeInfo)
            End If
        Next

        ' Example: list A with set codes X and Y, then list B with Y and Z, gives X and Y from A
        ' and Z from B; B's Y is logged and dropped.
        For Each list As PickCodeInfo In Me.m_pickCodes.Values
            For Each opt As MIDEVIOOption In list.PickOptions.Values
                If (MyBase.ContainsKey(opt.SetCode) = False) Then
                    MyBase.Add(opt.SetCode, opt)
                Else
                    m_logger.Info("Duplicate set code encountered across pick option lists.  Generic={0}, Attribute={1}, Pick Code={2}, Set Code={3}", m_parentAttribute.ParentLineItem.GenericItemID, m_parentAttribute.Name, list.PickCode, opt.SetCode)
                End If
            Next
        Next
    End Sub


    Private ReadOnly Property ICount As Integer Implements IOptionCollection.Count
        Get
            Return Count
        End Get
    End Property

    Private ReadOnly Property IItem(key As String) As IOption Implements IOptionCollection.Item
        Get
            Return Item(key)
        End Get
    End Property

    ''' <summary>
    ''' Also clears the pick code map, so the create methods can add codes again without
    ''' duplicate-key errors. The enabled lists are left as they were until ProcessOptions rebuilds
    ''' them.
    ''' </summary>
    Public Overloads Sub Clear()
        MyBase.Clear()
        Me.m_pickCodes.Clear()
    End Sub

    Public Sub ProcessOptions()
        ' The enabled lists are cleared first so that repeated calls do not pile up entries.
        Me.m_enabledOptions.Clear()
        Me.m_enabledIOptions.Clear()

        Dim li As LineItem = Me.m_parentAttribute.ParentLineItem
        Dim optionList As New List(Of IOption)
        ' Only options from enabled pick codes that are not masked out are passed to the exclusion
        ' formula.
        For Each pickCode As PickCodeInfo In Me.m_pickCodes.Values
            pickCode.ProcessHeaderExclusion(Me.m_parentAttribute)
            If (pickCode.IsEnabled = True) Then
                For Each opt As MIDEVIOOption In pickCode.PickOptions.Values
                    opt.SetIsDisabledByMask()
                    If (opt.IsDisabledByMask = False) Then
                        optionList.Add(opt)
                    End If
                Next
            End If
        Next

        If (String.IsNullOrEmpty(Me.m_parentAttribute.ExclusionFormula) = False) Then
            li.RunExclFormula(Me.m_parentAttribute.ExclusionFormula, optionList)
        End If

        ' SetIsEnabled is then evaluated for every option in the dictionary, including options
        ' from disabled pick codes and masked options.
        Me.CreateEnabledOptionsList(True)
    End Sub

    Private Sub CreateEnabledOptionsList(ByVal evaluateIsEnabled As Boolean)
        For Each opt As MIDEVIOOption In MyBase.Values
            If (evaluateIsEnabled = True) Then
                opt.SetIsEnabled()
            End If

            If (opt.IsEnabled) Then
                Me.m_enabledOptions.Add(opt)
            End If
        Next

        If Me.m_enabledOptions.Count > 0 Then
            Me.m_enabledOptions.Sort(New MidevioOptionComparer)
        ElseIf (Me.m_parentAttribute.AttributeTypeValue = AttributeTypeValues.jTEXT AndAlso Me.m_parentAttribute.PermitPickListDefault = True) Then
            Dim fallbackOption As MIDEVIOOption = Nothing
            If (Me.TryGetValue("N", fallbackOption)) Then
                fallbackOption.ForceEnabled()
                Me.m_enabledOptions.Add(fallbackOption)
            End If
        End If

        ' The interface list is filled after sorting or fallback, so it matches the order of the
        ' concrete list.
        For Each opt As MIDEVIOOption In Me.m_enabledOptions
            Me.m_enabledIOptions.Add(opt)
        Next
    End Sub

    Public ReadOnly Property EnabledOptions As List(Of MIDEVIOOption)
        Get
            Return Me.m_enabledOptions
        End Get
    End Property

    ''' <summary>
    ''' Returns the internal list itself, so any change a caller makes to it also changes this
    ''' collection's enabled options.
    ''' </summary>
    Private ReadOnly Property IEnabledOptions As List(Of IOption) Implements IOptionCollection.EnabledOptions
        Get
            Return Me.m_enabledIOptions
        End Get
    End Property

    ''' <summary>
    ''' Looks up by set code only, with no fallback to Setting, so it can return False for a key
    ''' that ContainsKey accepts.
    ''' </summary>
    Private Function ITryGetValue(key As String, ByRef value As IOption) As Boolean Implements IOptionCollection.TryGetValue
        Dim opt As MIDEVIOOption = Nothing
        If Not MyBase.TryGetValue(key, opt) Then
            value = Nothing
            Return False
        End If
        value = opt
        Return True
    End Function
End Class
