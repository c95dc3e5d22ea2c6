' Turns readers from the data manager into the catalog interfaces: a keyed collection of product
' lines, plus three cursor-style lists for service part groups, SKUs and attribute standard
' values. Each class looks up column ordinals once, when it loads, and its field getters then read
' the current row by ordinal. Callers of the cursor lists must get True from Read before reading
' fields. The service part group list streams straight from an open data manager reader. The SKU
' and standard value lists buffer rows in memory, so their Reset can rewind the cursor. Most
' methods use On Error handlers that either Resume the failing statement or pass the method name
' and arguments to ErrorIn.
Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

''' <summary>
''' Product lines are keyed by ProductLineID. String lookups and Contains fall back to a
''' case-insensitive match on Description when no key matches.
''' </summary>
Friend Class ProductLineCollection
  Inherits KeyedCollection(Of String, ProductLine)
  Implements IProductLineCollection


  ''' <summary>
  ''' Reads every row at construction, so the collection is fully built before it is returned. When
  ''' the data manager returns no reader, the collection stays empty. Each ProductLine receives the
  ''' same catalog and data manager.
  ''' </summary>
  Public Sub New(irCatalog As Interfaces.CatalogManager.ICatalog, irDataManager As IDataManager)
    On Error GoTo dataerror
    Dim lr As ProductLine
    Dim lfldDescription As Integer
    Dim lfldProductLineID As Integer

    Using lrsData As IDataReader = irDataManager.GetProductLineCollectionData()
      If (lrsData IsNot Nothing) Then
        ' Ordinals are looked up once before the loop, so each row is read by index instead of by
        ' column name.
        lfldProductLineID = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(lrsData, "ProductLineID")
        lfldDescription = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(lrsData, "Description")
        Do While lrsData.Read()
          lr = New ProductLine(irCatalog, irDataManager, EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(lrsData, lfldProductLineID),
                               EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(lrsData, lfldDescription))
          ' Add takes its key from GetKeyForItem. A repeated ProductLineID makes KeyedCollection
          ' throw, which jumps to dataerror.
          Add(lr)
        Loop
        lrsData.Close()
      End If
    End Using
    ' Keeps the normal path from falling into the handler below.
    Exit Sub
dataerror:
    ' When ErrMustStop returns True, Resume re-runs the statement that failed. Otherwise ErrorIn
    ' gets this method's name and its arguments.
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("ProductLineCollection.New(irCatalog,irDataManager)", New Object() {irCatalog, irDataManager}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' The key is read when an item is added. Changing a line's ProductLineID after it is added would
  ''' leave it stored under its old key.
  ''' </summary>
  Protected Overrides Function GetKeyForItem(item As ProductLine) As String
    Return item.ProductLineID
  End Function

  Private ReadOnly Property IProductLineCollection_Count As Integer Implements IProductLineCollection.Count
    Get
      Return Count
    End Get
  End Property

  ''' <summary>
  ''' An out-of-range index returns Nothing instead of throwing. For example, with Count 3, index 3
  ''' or -1 gives Nothing. The DirectCast reaches the base Collection indexer, so this overload does
  ''' not call itself.
  ''' </summary>
  Public Overloads ReadOnly Property Item(index As Integer) As IProductLine Implements IProductLineCollection.Item
    Get
      If (index < 0 OrElse index >= Count) Then
        Return Nothing
      Else
        Return DirectCast(Me, Collection(Of ProductLine))(index)
      End If
    End Get
  End Property

  ''' <summary>
  ''' Tries an exact key match first, then scans in insertion order comparing Description with
  ''' CompareMethod.Text. The first match wins. For example, "pumps" that is not a ProductLineID
  ''' still finds a line described as "Pumps". Returns Nothing when neither test matches.
  ''' </summary>
  Public Overloads ReadOnly Property Item(key As String) As IProductLine Implements IProductLineCollection.Item
    Get
      Dim mr As ProductLine
      Dim retVal As IProductLine

      If (Contains(key)) Then
        ' MyBase is needed so the call goes to KeyedCollection's key lookup rather than back into
        ' this property.
        retVal = MyBase.Item(key)
      Else
        retVal = Nothing
        For Each mr In Me
          If (StrComp(key, mr.Description, CompareMethod.Text) = 0) Then
            retVal = mr
            Exit For
          End If
        Next
      End If
      Return retVal
    End Get
  End Property

  ''' <summary>
  ''' The base enumerator yields ProductLine. It can be returned as IEnumerator(Of IProductLine)
  ''' because IEnumerator(Of T) is covariant.
  ''' </summary>
  Private Function IProductLineCollection_GetEnumerator() As IEnumerator(Of IProductLine) Implements IEnumerable(Of IProductLine).GetEnumerator
    Return GetEnumerator()
  End Function

  ''' <summary>
  ''' Applies the same two tests as Item(key), so Contains is True exactly when Item(key) would
  ''' return an object.
  ''' </summary>
  Private Function IProductLineCollection_Contains(key As String) As Boolean Implements IProductLineCollection.Contains
    Dim retVal As Boolean

    If (Contains(key)) Then
      retVal = True
    Else
      retVal = False

      For Each mr As ProductLine In Me
        If (StrComp(key, mr.Description, CompareMethod.Text) = 0) Then
          retVal = True
          Exit For
        End If
      Next
    End If
    Return retVal
  End Function
End Class

''' <summary>
''' A forward-only cursor over an open reader from GetServicePartGroups. InitializeObject must run
''' before Read. The field getters are meaningful only after Read returns True. The reader stays
''' open between calls until the end of data or Dispose.
''' </summary>
Friend Class ServicePartGroupList
  Implements IServicePartGroupList, IDisposable

  ''' <summary>
  ''' Column ordinals resolved once in InitializeObject and used by every field getter.
  ''' </summary>
  Private mfldDescription As Integer
  Private mfldGraphicFile As Integer
  Private mfldKeywords As Integer
  Private mfldMapFile As Integer
  ''' <summary>
  ''' Stays open across calls and is owned by this object, which closes it when the rows run out or
  ''' on Dispose.
  ''' </summary>
  Private mrsListData As IDataReader

  ''' <summary>
  ''' Returns False when there is no reader or it is already closed. Closing the reader at the end
  ''' means every later Read also returns False, since this class cannot rewind.
  ''' </summary>
  Private Function IServicePartGroupList_Read() As Boolean Implements IServicePartGroupList.Read
    On Error GoTo dataerror
    If (mrsListData Is Nothing OrElse mrsListData.IsClosed) Then
      IServicePartGroupList_Read = False
    Else
      If (mrsListData.Read) Then
        IServicePartGroupList_Read = True
      Else
        Call mrsListData.Close()
        IServicePartGroupList_Read = False
      End If
    End If
    Exit Function
dataerror:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("ServicePartGroupList.IServicePartGroupList_Read", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' When GetServicePartGroups returns Nothing, the ordinals stay zero and the first Read returns
  ''' False.
  ''' </summary>
  Friend Sub InitializeObject(irDataManager As IDataManager)
    On Error GoTo dataerror
    mrsListData = irDataManager.GetServicePartGroups()
    If (mrsListData IsNot Nothing) Then
      mfldDescription = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "Description")
      mfldGraphicFile = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "GraphicFile")
      mfldKeywords = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "Keywords")
      mfldMapFile = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(mrsListData, "MapFile")
    End If
    Exit Sub
dataerror:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("ServicePartGroupList.InitializeObject(irDataManager)", irDataManager, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Each getter reads the reader's current row, so its value changes after each successful Read.
  ''' </summary>
  Private ReadOnly Property IServicePartGroupList_Description As String Implements IServicePartGroupList.Description
    Get
      Return EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldDescription)
    End Get
  End Property

  Private ReadOnly Property IServicePartGroupList_GraphicFile As String Implements IServicePartGroupList.GraphicFile
    Get
      Return EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldGraphicFile)
    End Get
  End Property

  Private ReadOnly Property IServicePartGroupList_Keywords As String Implements IServicePartGroupList.Keywords
    Get
      Return EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldKeywords)
    End Get
  End Property

  Private ReadOnly Property IServicePartGroupList_MapFile As String Implements IServicePartGroupList.MapFile
    Get
      Return EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(mrsListData, mfldMapFile)
    End Get
  End Property

#Region " IDisposable Support "
  ''' <summary>
  ''' Guards Dispose so a second call does nothing.
  ''' </summary>
  Private disposedValue As Boolean = False

  ''' <summary>
  ''' Close is wrapped in Try so a failure while closing still lets Dispose run and the reference be
  ''' cleared. disposedValue is set even when disposing is False.
  ''' </summary>
  Protected Overridable Sub Dispose(disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        If mrsListData IsNot Nothing Then
          Try
            If (Not mrsListData.IsClosed()) Then mrsListData.Close()
          Catch ex As Exception

            ' Don't care.
          End Try
          Call mrsListData.Dispose()
          mrsListData = Nothing
        End If
      End If
    End If
    Me.disposedValue = True
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region
End Class

''' <summary>
''' Loads all matching SKU rows into memory, then overwrites prices from price lookups, and exposes
''' them through an index-based cursor that Reset can rewind.
''' </summary>
Friend Class SKUList
  Implements ISkuList

  ''' <summary>
  ''' One buffered SKU row. Every value is fixed at construction except the price, which SetPrice
  ''' can replace.
  ''' </summary>
  Private Class SkuData
    Private msDescription1 As String
    Private msDescription2 As String
    Private msItemMidevioDescription As String
    Private msItemMidevioGenericItemNo As String
    Private msItemMidevioGraphic As String
    Private msItemMidevioResponseString As String
    Private msItemNumber As String
    Private msLeadTime As String
    Private mdPrice01 As Double
    Private msStatusCode As String
    Private msUOMCode As String

    Public ReadOnly Property Description1 As String
      Get
        Return msDescription1
      End Get
    End Property

    Public ReadOnly Property Description2 As String
      Get
        Return msDescription2
      End Get
    End Property

    Public ReadOnly Property ItemMidevioDescription As String
      Get
        Return msItemMidevioDescription
      End Get
    End Property

    Public ReadOnly Property ItemMidevioGenericItemNo As String
      Get
        Return msItemMidevioGenericItemNo
      End Get
    End Property

    Public ReadOnly Property ItemMidevioGraphic As String
      Get
        Return msItemMidevioGraphic
      End Get
    End Property

    Public ReadOnly Property ItemMidevioResponseString As String
      Get
        Return msItemMidevioResponseString
      End Get
    End Property

    Public ReadOnly Property ItemNumber As String
      Get
        Return msItemNumber
      End Get
    End Property

    Public ReadOnly Property LeadTime As String
      Get
        Return msLeadTime
      End Get
    End Property

    Public ReadOnly Property Price01 As Double
      Get
        Return mdPrice01
      End Get
    End Property

    Public ReadOnly Property StatusCode As String
      Get
        Return msStatusCode
      End Get
    End Property

    Public ReadOnly Property UOMCode As String
      Get
        Return msUOMCode
      End Get
    End Property

    Public Sub New(isDescription1 As String, isDescription2 As String, isItemMidevioDescription As String, isItemMidevioGenericItemNo As String,
                   isItemMidevioGraphic As String, isItemMidevioResponseString As String, isItemNumber As String, isLeadTime As String,
                   idPrice01 As Double, isStatusCode As String, isUOMCode As String)
      msDescription1 = isDescription1
      msDescription2 = isDescription2
      msItemMidevioDescription = isItemMidevioDescription
      msItemMidevioGenericItemNo = isItemMidevioGenericItemNo
      msItemMidevioGraphic = isItemMidevioGraphic
      msItemMidevioResponseString = isItemMidevioResponseString
      msItemNumber = isItemNumber
      msLeadTime = isLeadTime
      mdPrice01 = idPrice01
      msStatusCode = isStatusCode
      msUOMCode = isUOMCode

    End Sub

    ''' <summary>
    ''' Called from InitializeObject to apply a price found by GetPriceValue over the price read
    ''' from the SKU data.
    ''' </summary>
    Friend Sub SetPrice(price As Double)
      mdPrice01 = price
    End Sub
  End Class

  ''' <summary>
  ''' Created by InitializeObject, even when the data manager returns no reader.
  ''' </summary>
  Private m_listData As List(Of SkuData)
  ''' <summary>
  ''' -1 means positioned before the first item. InitializeObject and Reset both set it there.
  ''' </summary>
  Private m_currentIndex As Integer
  ''' <summary>
  ''' The item the field getters read. It is Nothing before the first Read and after Read has run
  ''' past the end.
  ''' </summary>
  Private m_currentItem As SkuData

  ''' <summary>
  ''' Counts all loaded items, whatever the cursor position.
  ''' </summary>
  Private ReadOnly Property ISkuList_Count As Integer Implements ISkuList.Count
    Get
      Return m_listData.Count
    End Get
  End Property


  ''' <summary>
  ''' Like the other field getters, this dereferences m_currentItem, so call it only after Read has
  ''' returned True.
  ''' </summary>
  Private ReadOnly Property ISkuList_Description1 As String Implements ISkuList.Description1
    Get
      Return m_currentItem.Description1
    End Get
  End Property

  Private ReadOnly Property ISkuList_Description2 As String Implements ISkuList.Description2
    Get
      Return m_currentItem.Description2
    End Get
  End Property

  Private ReadOnly Property ISkuList_ItemMidevioDescription As String Implements ISkuList.ItemMidevioDescription
    Get
      Return m_currentItem.ItemMidevioDescription
    End Get
  End Property

  Private ReadOnly Property ISkuList_ItemMidevioGenericItemNo As String Implements ISkuList.ItemMidevioGenericItemNo
    Get
      Return m_currentItem.ItemMidevioGenericItemNo
    End Get
  End Property

  Private ReadOnly Property ISkuList_ItemMidevioGraphic As String Implements ISkuList.ItemMidevioGraphic
    Get
      Return m_currentItem.ItemMidevioGraphic
    End Get
  End Property

  Private ReadOnly Property ISkuList_ItemMidevioResponseString As String Implements ISkuList.ItemMidevioResponseString
    Get
      Return m_currentItem.ItemMidevioResponseString
    End Get
  End Property

  Private ReadOnly Property ISkuList_ItemNumber As String Implements ISkuList.ItemNumber
    Get
      Return m_currentItem.ItemNumber
    End Get
  End Property

  Private ReadOnly Property ISkuList_LeadTime As String Implements ISkuList.LeadTime
    Get
      Return m_currentItem.LeadTime
    End Get
  End Property

  Private ReadOnly Property ISkuList_Price01 As Double Implements ISkuList.Price01
    Get
      Return m_currentItem.Price01
    End Get
  End Property

  Private ReadOnly Property ISkuList_StatusCode As String Implements ISkuList.StatusCode
    Get
      Return m_currentItem.StatusCode
    End Get
  End Property

  Private ReadOnly Property ISkuList_UOMCode As String Implements ISkuList.UOMCode
    Get
      Return m_currentItem.UOMCode
    End Get
  End Property

  ''' <summary>
  ''' Advances the index and loads the item at it. For example, with 2 items and the index at -1,
  ''' successive Reads give index 0 True, 1 True, 2 False. A further Read moves to 3 and still
  ''' returns False. An empty or unloaded list always returns False.
  ''' </summary>
  Private Function ISkuList_Read() As Boolean Implements ISkuList.Read
    On Error GoTo dataerror
    If (m_listData Is Nothing OrElse m_listData.Count = 0) Then
      m_currentItem = Nothing
      ISkuList_Read = False
    Else
      If (m_currentIndex < 0) Then
        m_currentIndex = 0
      Else
        m_currentIndex = m_currentIndex + 1
      End If
      If (m_currentIndex >= m_listData.Count) Then
        m_currentItem = Nothing
        ISkuList_Read = False
      Else
        m_currentItem = m_listData.Item(m_currentIndex)
        ISkuList_Read = True
      End If
    End If
    Exit Function
dataerror:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("SKUList.ISKUList_Read", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Only the index is reset, and m_currentItem keeps the last item until the next Read. The next
  ''' Read returns the first item again.
  ''' </summary>
  Private Sub ISkuList_Reset() Implements ISkuList.Reset
    On Error GoTo dataerror
    m_currentIndex = -1
    Exit Sub
dataerror:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("SKUList.ISKUList_Reset", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Filters are passed through to GetSKUData. entityID and priceVersion are also used for the
  ''' price lookups after loading.
  ''' </summary>
  Friend Sub InitializeObject(dataManager As IDataManager, entityID As String, whsCode As String, genericItemID As String,
                              description As String, itemNumber As String, productGroupID As String, priceVersion As String)
    Dim accessPrice As Double
    On Error GoTo dataerror
    Dim priceKey As String
    Dim itm As SkuData
    Dim lfldDescription1 As Integer
    Dim lfldDescription2 As Integer
    Dim lfldMidevioDescription As Integer
    Dim lfldMidevioGenericItemNo As Integer
    Dim lfldMidevioGraphic As Integer
    Dim lfldMidevioResStr As Integer
    Dim lfldItemNo As Integer
    Dim lfldLeadTime As Integer
    Dim lfldPrice01 As Integer
    Dim lfldStatusCode As Integer
    Dim lfldUOMCode As Integer

    Using lrsData As IDataReader = dataManager.GetSKUData(entityID, whsCode, genericItemID, description, itemNumber, productGroupID)
      ' The list exists even with no reader, so Count returns 0 and Read returns False.
      m_listData = New List(Of SkuData)
      If (lrsData IsNot Nothing) Then
        lfldDescription1 = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(lrsData, "description1")
        lfldDescription2 = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(lrsData, "description2")
        lfldItemNo = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(lrsData, "item_no")
        ' The price read from the row is only a default. The lookups below may replace it.
        lfldPrice01 = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(lrsData, "price01")
        lfldUOMCode = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(lrsData, "uom_code")
        lfldLeadTime = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(lrsData, "lead_time")
        lfldStatusCode = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(lrsData, "status_code")
        lfldMidevioDescription = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(lrsData, "midevio_description")
        lfldMidevioGenericItemNo = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(lrsData, "midevio_generic_item_no")
        lfldMidevioGraphic = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(lrsData, "midevio_graphic")
        lfldMidevioResStr = EltaVex.QuickQuote.DataReaderFunctions.GetOrdinalFromDataReader(lrsData, "midevio_res_str")
        Do While lrsData.Read()
          m_listData.Add(New SkuData(
                         EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(lrsData, lfldDescription1),
                         EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(lrsData, lfldDescription2),
                         EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(lrsData, lfldMidevioDescription),
                         EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(lrsData, lfldMidevioGenericItemNo),
                         EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(lrsData, lfldMidevioGraphic),
                         EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(lrsData, lfldMidevioResStr),
                         EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(lrsData, lfldItemNo),
                         EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(lrsData, lfldLeadTime),
                         EltaVex.QuickQuote.DataReaderFunctions.GetDoubleFromDataReader(lrsData, lfldPrice01),
                         EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(lrsData, lfldStatusCode),
                         EltaVex.QuickQuote.DataReaderFunctions.GetStringFromDataReader(lrsData, lfldUOMCode)))
        Loop
        ' The reader is fully read and closed here, which is why every row is copied into SkuData
        ' rather than read on demand.
        lrsData.Close()
      End If
    End Using
    ' The price key is "item-" followed by the item number, so item 12345 gives "item-12345".
    ' Select Case True runs the cases in order. The entity-specific lookup comes first, and the
    ' "*" entity is tried only if that returns False. When both return False, the price from the
    ' SKU row stays.
    For Each itm In m_listData
      priceKey = "item-" & itm.ItemNumber
      Select Case True
        Case dataManager.GetPriceValue(priceKey, priceVersion, entityID, accessPrice)
          itm.SetPrice(accessPrice)
        Case dataManager.GetPriceValue(priceKey, priceVersion, "*", accessPrice)
          itm.SetPrice(accessPrice)
      End Select
    Next
    ' Set after loading so that the first Read returns item 0.
    m_currentIndex = -1
    Exit Sub
dataerror:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("SKUList.InitializeObject(dataManager,entityID,whsCode,genericItemID,description,itemNumber,productGroupID,priceVersion)",
            New Object() {dataManager, entityID, whsCode, genericItemID, description, itemNumber, productGroupID, priceVersion}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

End Class

''' <summary>
''' Copies the standard value rows into a DataTable and reads them through a reader created from
''' that table, which is what lets Reset start over. SupportsJAskAttrStd decides which data manager
''' method and which column names are used. Only the JAskAttrStd source supplies mask columns.
''' </summary>
Friend Class StandardValueList
  Implements IStandardValueList, IDisposable

  ''' <summary>
  ''' Lets LoadDataTableAndReader take either data manager method, since both have this signature.
  ''' </summary>
  Private Delegate Function DataManagerGetStandardValueListDelegate(genericItemID As String, attributeName As String) As IDataReader

  ''' <summary>
  ''' Each ordinal starts at -1. The mask ordinals stay -1 for the AskAttributeStandardValue source.
  ''' </summary>
  Private m_attributeNameOrd As Integer
  Private m_genericItemIdOrd As Integer
  Private m_maskListOrd As Integer
  Private m_maskTypeOrd As Integer
  Private m_seqNumberOrd As Integer
  Private m_standardValueOrd As Integer
  ''' <summary>
  ''' A reader over m_dataTable. Reset replaces it, Read closes it at the end of data, and Dispose
  ''' releases it.
  ''' </summary>
  Private m_reader As IDataReader
  Private m_dataTable As DataTable

  ''' <summary>
  ''' All ordinals start at -1, so they stay -1 if the data manager returns no reader and no table
  ''' is built.
  ''' </summary>
  Sub New(dataManager As IDataManager, genericItemID As String, attributeName As String)
    Try
      m_attributeNameOrd = -1
      m_genericItemIdOrd = -1
      m_seqNumberOrd = -1
      m_standardValueOrd = -1

      m_maskTypeOrd = -1
      m_maskListOrd = -1

      ' The source chosen here must match the ordinal method called after it, because the two
      ' sources use different column names.
      If dataManager.SupportsJAskAttrStd Then
        LoadDataTableAndReader(AddressOf dataManager.GetJAskAttrStdData, genericItemID, attributeName)
        InitializeOrdinalsFromJAskAttrStd()
      Else
        LoadDataTableAndReader(AddressOf dataManager.GetAskAttributeStandardValueData, genericItemID, attributeName)
        InitializeOrdinalsFromAskAttributeStandardValues()
      End If
    Catch ex As Exception
      Throw
    End Try
  End Sub

  Private ReadOnly Property IStandardValueList_AttributeName As String Implements IStandardValueList.AttributeName
    Get
      Return DataReaderFunctions.GetStringFromDataReader(m_reader, m_attributeNameOrd)
    End Get
  End Property

  Private ReadOnly Property IStandardValueList_GenericItemID As String Implements IStandardValueList.GenericItemID
    Get
      Return DataReaderFunctions.GetStringFromDataReader(m_reader, m_genericItemIdOrd)
    End Get
  End Property

  Private ReadOnly Property IStandardValueList_MaskList As String Implements IStandardValueList.MaskList
    Get
      ' MaskList and MaskType pass "*" and "m" as a third argument to GetStringFromDataReader,
      ' where the other getters pass none. Their ordinals can be -1.
      Return DataReaderFunctions.GetStringFromDataReader(m_reader, m_maskListOrd, "*")
    End Get
  End Property

  Private ReadOnly Property IStandardValueList_MaskType As String Implements IStandardValueList.MaskType
    Get
      Return DataReaderFunctions.GetStringFromDataReader(m_reader, m_maskTypeOrd, "m")
    End Get
  End Property

  Private ReadOnly Property IStandardValueList_SequenceNumber As Integer Implements IStandardValueList.SequenceNumber
    Get
      Return DataReaderFunctions.GetIntegerFromDataReader(m_reader, m_seqNumberOrd)
    End Get
  End Property

  Private ReadOnly Property IStandardValueList_StandardValue As String Implements IStandardValueList.StandardValue
    Get
      Return DataReaderFunctions.GetStringFromDataReader(m_reader, m_standardValueOrd)
    End Get
  End Property

  ''' <summary>
  ''' Closes the reader at the end of data, so Read keeps returning False until Reset creates a new
  ''' reader.
  ''' </summary>
  Private Function IStandardValueList_Read() As Boolean Implements IStandardValueList.Read
    If (m_reader Is Nothing OrElse m_reader.IsClosed) Then
      Return False
    End If

    If Not m_reader.Read Then
      Call m_reader.Close()
      Return False
    End If

    Return True
  End Function

  ''' <summary>
  ''' Disposes the current reader and creates a new one from the buffered table, positioned before
  ''' the first row. With no table, the reader stays Nothing and Read returns False.
  ''' </summary>
  Private Sub IStandardValueList_Reset() Implements IStandardValueList.Reset
    If m_reader IsNot Nothing Then
      m_reader.Dispose()
      Me.m_reader = Nothing
    End If

    If m_dataTable IsNot Nothing Then
      Me.m_reader = m_dataTable.CreateDataReader()
    End If
  End Sub

  ''' <summary>
  ''' Column names for the JAskAttrStd source, the only one that includes mask_type and mask_list.
  ''' </summary>
  Private Sub InitializeOrdinalsFromJAskAttrStd()
    If (m_reader IsNot Nothing) Then
      m_attributeNameOrd = DataReaderFunctions.GetOrdinalFromDataReader(m_reader, "attrib")
      m_genericItemIdOrd = DataReaderFunctions.GetOrdinalFromDataReader(m_reader, "generic_item_no")
      m_seqNumberOrd = DataReaderFunctions.GetOrdinalFromDataReader(m_reader, "seq_no")
      m_standardValueOrd = DataReaderFunctions.GetOrdinalFromDataReader(m_reader, "attrib_val")

      m_maskTypeOrd = DataReaderFunctions.GetOrdinalFromDataReader(m_reader, "mask_type")
      m_maskListOrd = DataReaderFunctions.GetOrdinalFromDataReader(m_reader, "mask_list")
    End If
  End Sub

  ''' <summary>
  ''' Column names for the AskAttributeStandardValue source.
  ''' </summary>
  Private Sub InitializeOrdinalsFromAskAttributeStandardValues()
    If (m_reader IsNot Nothing) Then
      m_attributeNameOrd = DataReaderFunctions.GetOrdinalFromDataReader(m_reader, "AttributeName")
      m_genericItemIdOrd = DataReaderFunctions.GetOrdinalFromDataReader(m_reader, "GenericItemID")
      m_seqNumberOrd = DataReaderFunctions.GetOrdinalFromDataReader(m_reader, "SeqNo")
      m_standardValueOrd = DataReaderFunctions.GetOrdinalFromDataReader(m_reader, "StandardValue")

      ' This source has no mask columns, so the mask ordinals are set to -1 again.
      m_maskTypeOrd = -1
      m_maskListOrd = -1
    End If
  End Sub

  ''' <summary>
  ''' DataTable.Load reads the whole source reader into memory. The source reader is then closed,
  ''' and the using block disposes it. When the delegate returns Nothing, no table is built and
  ''' m_reader stays Nothing.
  ''' </summary>
  Private Sub LoadDataTableAndReader(del As DataManagerGetStandardValueListDelegate, genericItemID As String, attributeName As String)
    Using lrsData As IDataReader = del(genericItemID, attributeName)
      If (lrsData IsNot Nothing) Then
        m_dataTable = New DataTable()
        m_dataTable.Load(lrsData)
        lrsData.Close()
      End If
    End Using

    If m_dataTable IsNot Nothing Then
      Me.m_reader = m_dataTable.CreateDataReader()
    End If
  End Sub

#Region " IDisposable Support "
  Private disposedValue As Boolean = False


  ''' <summary>
  ''' Closes and releases the table-backed reader, then disposes the buffered table. A failure in
  ''' Close is ignored so the rest of the cleanup still runs.
  ''' </summary>
  Protected Overridable Sub Dispose(disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        If m_reader IsNot Nothing Then
          Try
            If (Not m_reader.IsClosed()) Then m_reader.Close()
          Catch ex As Exception

            ' Don't care.
          End Try
          Call m_reader.Dispose()
          m_reader = Nothing
        End If
        If m_dataTable IsNot Nothing Then
          m_dataTable.Dispose()
          m_dataTable = Nothing
        End If
      End If
    End If
    Me.disposedValue = True
  End Sub


  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region
End Class
