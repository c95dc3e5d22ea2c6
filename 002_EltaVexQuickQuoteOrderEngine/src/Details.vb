#Region "Namespace Imports"

Option Explicit On
Option Infer Off

Imports System.Collections.ObjectModel
Imports EltaVex.CustomExtensions
Imports EltaVex.QuickQuote.CatalogManager
Imports EltaVex.QuickQuote.Core
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports NLog
#End Region

Public Class Details
  Inherits KeyedCollection(Of String, Detail)
  Implements IDetailCollection, ICloneable

#Region "Private Members"
  Private m_parentQuote As Quote = Nothing
  Private m_catalogManager As Interfaces.CatalogManager.ICatalogManager = QQContainer.CatalogManager
  Private m_logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region "Constructor"
  Friend Sub New()
    MyBase.New()
  End Sub
#End Region

#Region "Friend Methods"
  Friend Sub New(ByVal parentQuote As Quote)
    Me.New(parentQuote, True)
  End Sub

  Friend Sub New(ByVal parentQuote As Quote, ByVal loadQuotes As Boolean)
    Const THIS_METHOD As String = "Quote.New(parentQuote, loadQuotes)"

    On Error GoTo PROC_ERR

    m_parentQuote = parentQuote

    If loadQuotes Then
      Load()
    End If

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, New Object() {parentQuote, loadQuotes})
    GoTo PROC_EXIT
  End Sub

  ''' <summary>
  ''' SetQuote resets the Quote on each of the Details in the collection.
  ''' used when a Quote object becomes corrupted and has to be replaced.
  ''' </summary>
  ''' <param name="q">The Quote object to use.</param>
  ''' <remarks>Used by Quote.FlushImpl to reset the Quote object using new Detail objects.</remarks>
  Friend Sub SetQuote(ByVal q As Quote)
    m_parentQuote = q

    For Each detail As [Detail] In Me
      detail.SetQuote(q)
    Next
  End Sub
#End Region

#Region "IEnumerable<IDetail> Implementation"
  Private Function ienumerableIdetailGetEnumerator() As System.Collections.Generic.IEnumerator(Of IDetail) Implements System.Collections.Generic.IEnumerable(Of IDetail).GetEnumerator
    ' Callers enumerate a snapshot, so later changes to the collection do not affect an
    ' enumeration already in progress.
    Dim col As List(Of IDetail) = New List(Of IDetail)

    For Each det As [Detail] In Me
      col.Add(det)
    Next

    ienumerableIdetailGetEnumerator = col.GetEnumerator
  End Function
#End Region

#Region "IDetailsCollection Implementation"
  Public Overloads Function Contains(ByVal key As String) As Boolean
    ' KeyedCollection throws on a null key. This guard returns False for null or empty instead.
    Return Not String.IsNullOrEmpty(key) AndAlso MyBase.Contains(key)
  End Function

  Private Function iDetailsContains(key As String) As Boolean Implements IDetailCollection.Contains
    Return Contains(key)
  End Function

  Default Public Overloads ReadOnly Property Item(index As Integer) As [Detail]
    Get
      Return MyBase.Item(index)
    End Get
  End Property

  Default Public Overloads ReadOnly Property Item(key As String) As [Detail]
    Get
      Return MyBase.Item(key)
    End Get
  End Property


  Private ReadOnly Property iDetailOfIndex(index As Integer) As IDetail Implements IDetailCollection.Item
    Get
      Return Me(index)
    End Get
  End Property

  Private ReadOnly Property iDetailOfKey(key As String) As IDetail Implements IDetailCollection.Item
    Get
      Return Me(key)
    End Get
  End Property

  Private ReadOnly Property iDetailCollectionCount As Integer Implements IDetailCollection.Count
    Get
      Return MyBase.Count
    End Get
  End Property

#End Region

#Region "Shared Public Methods"

  ''' <summary>
  ''' Loads the details from the database into a datatable. Then creates the Detail from the table loads it into the details collection.
  ''' checks to verify some of the details
  ''' </summary>
  Public Sub Load()
    Const THIS_METHOD As String = "Details.Load"

    On Error GoTo PROC_ERR

    Me.Clear()

    'THIS IS IMPORTANT: YOU MUST ALSO SET MULLLINENUMBER prior to Load or Reload!!

    Dim corruptedRecordsFound As Boolean

    Using dtDetails As New DataTable()
      ' A parent quote is required here. With the parameterless constructor m_parentQuote is
      ' Nothing, and the failure goes to ErrorIn.
      Using rDetailGrids As IDataReader = g_rDBDriver.GetDetailsByQuoteID(m_parentQuote.ItemID)
        If rDetailGrids IsNot Nothing Then
          dtDetails.Load(rDetailGrids)
        End If
      End Using

      ' The table has no columns when the reader was Nothing, so no rows are read.
      If dtDetails.Columns.Count <> 0 Then
        Using recDetails As IDataReader = dtDetails.CreateDataReader
          While recDetails.Read()
            Dim detailObject As New [Detail](m_parentQuote)
            detailObject.LoadFromRecordSet(recDetails, m_parentQuote.ItemID, m_parentQuote.QuoteNumber)
            ' MyBase.Add is used on purpose. The class's own Add would reset ItemID to 0 and
            ' save the line again, so every loaded record would lose the ID it came with.
            MyBase.Add(detailObject)
          End While
        End Using
      End If
    End Using

    'This section checks to see whether we have a better value to set.  
    If Me.Count > 0 Then
      corruptedRecordsFound = False
      Dim corruptedRecordKey As New System.Collections.Specialized.StringCollection

      'Key == ID/RecordSet step 1.
      'If any record has an item with no detail type or 
      ' no "generic" and is not a Mull item then we 
      ' have to mark it for deletion 
      For Each mylineitem As Interfaces.OrderEngine.IDetail In Me

        '                      corrupted record         or  corrupted record            
        If String.IsNullOrEmpty(mylineitem.ItemType) OrElse (String.IsNullOrEmpty(mylineitem.Generic) AndAlso (Not mylineitem.IsMull)) Then
          corruptedRecordsFound = True

          corruptedRecordKey.Add(mylineitem.ItemKey)
        End If
      Next

      'to avoid a collection modification error 
      'we need to loop through a collection 
      'of the items after the loop is finished
      For Each corruptrecordskey As String In corruptedRecordKey
        ' Remove(key) goes through RemoveItemAndSubLines. A corrupt or orphaned line is
        ' therefore deleted from the database with its sub-lines, not just dropped from memory,
        ' and the quote price is updated each time.
        Remove(corruptrecordskey)
      Next

      ' The key list is reused by the orphan pass below, so it must be empty before that pass
      ' starts.
      corruptedRecordKey.Clear()

      If corruptedRecordsFound = True Then
        Flush()

        ReOrderLineNumbers()
      End If

      'This code looks at every record in the collection 
      'and ensures that it has a parent; if it does not,
      'it is deleted,
      'fixes the orphaned records
      corruptedRecordsFound = False
      ' A sub-line is kept only if some line has both its ParentLineNumber as LineNumber and its
      ' MullParentID as ItemID, and that line is a Mull. Otherwise the sub-line is queued for
      ' removal.
      For Each goodLineItem As [Detail] In Me
        If goodLineItem.MullLineNumber <> 0 Then
          Dim mullMainlineDetail As [Detail] = GetMullParent(goodLineItem.ParentLineNumber, goodLineItem.MullParentID)

          'No match was found for this LineItems Parent.
          If (mullMainlineDetail Is Nothing) Then
            corruptedRecordsFound = True
            corruptedRecordKey.Add(goodLineItem.ItemKey)
          Else
            If mullMainlineDetail.IsMull = False Then
              corruptedRecordsFound = True
              corruptedRecordKey.Add(goodLineItem.ItemKey)
            End If
          End If
        End If
      Next

      For Each corruptrecordskey As String In corruptedRecordKey
        Remove(corruptrecordskey)
      Next

      If corruptedRecordsFound = True Then
        Flush()

        ReOrderLineNumbers()
      End If
    End If

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD)
    GoTo PROC_EXIT
  End Sub

  ''' <summary>
  ''' Reloads each of the linked Detail Objects individually.
  ''' </summary>
  ''' <remarks>For best performance, set MullLineNumber prior to Load or Reload</remarks>
  Public Sub Reload() Implements IDetailCollection.Reload
    For Each detail As [Detail] In Me
      ' Only main lines are reloaded here, and sub-lines are skipped.
      If detail.MullLineNumber = 0 Then
        detail.Reload()
      End If
    Next
  End Sub

  ''' <summary>
  ''' Saves the changed details to the database.
  ''' </summary>
  Public Sub Flush() Implements IDetailCollection.Flush
    Const THIS_METHOD As String = "Details.Flush"

    On Error GoTo PROC_ERR

    For Each detail As IDetail In Me
      If detail.Dirty Then
        detail.Save()
      End If
    Next

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD)
    GoTo PROC_EXIT
  End Sub

  ''' <summary>
  ''' Handles the adding of detail items to the collection
  ''' </summary>
  ''' <param name="detailImpl">the 'Detail' object to add to the collection</param>
  Public Overloads Sub Add(ByVal detailImpl As [Detail])
    ' This is checked before the save, so a duplicate is never written to the database before
    ' the base Add would reject it.
    If Contains(detailImpl) Then
      Throw New ApplicationException("The item already exists in the detail collection.")
    End If

    If m_parentQuote IsNot Nothing Then
      ' Any ItemID the caller set is discarded before the save, so a copied detail never keeps
      ' its source's ID.
      detailImpl.QuoteID = m_parentQuote.ItemID
      detailImpl.QuoteNumber = m_parentQuote.QuoteNumber
      detailImpl.ItemID = 0
      '12/20/2007 Revised the Save to use Batch, so 
      'that the database indexes do not get reorganized 
      'when inserting a record that will have children 
      detailImpl.Save()
    End If

    ' When there is no parent quote, as in Clone, nothing is saved and the ItemID is kept.
    MyBase.Add(detailImpl)
  End Sub

  Public Overloads Sub Add(ByVal detail As IDetail) Implements IDetailCollection.Add
    Add(DirectCast(detail, [Detail]))
  End Sub

  ''' <summary>
  ''' This method handles creation of a new detail and sets it's properties
  ''' </summary>
  ''' <param name="parentKey">the 'Key' of the main line item as a string</param>
  ''' <param name="parentLineNumber">The 'Line Number' of the parent for this detail item as an integer</param>
  ''' <param name="lineNumber">The line number of this line item as an integer</param>
  ''' <param name="mullLineNumber">The Mull Line Number of this item as an integer</param>
  ''' <param name="catalogId">the GUID of the catalog that this detail item references</param>
  ''' <param name="entityId">the QuickEntry of the catalog that this item refrences</param>
  ''' <param name="productLine">the Product Line that this detail item references</param>
  ''' <param name="discounts">the discount object to apply to this detail item</param>
  ''' <param name="itemType">the item type of this detail item as a string</param>
  ''' <param name="genericDescription">the generic text for this detail item as a string</param>
  ''' <param name="genericItemId">The 'GenericCode' for this item as a string</param>
  ''' <returns>returns an interface of the created line item</returns>
  ''' <remarks>Did a critical review on 5/26/2011, shouldn't need anything else</remarks>
  Public Function NewDetail(ByVal parentKey As String, ByVal parentLineNumber As Integer, _
                             ByVal lineNumber As Integer, ByVal mullLineNumber As Integer, _
                             ByVal catalogId As Guid, ByVal entityId As String, _
                             ByVal productLine As Interfaces.CatalogManager.IProductLine, _
                             ByVal discounts As Interfaces.IDiscount, _
                             ByVal itemType As String, ByVal genericDescription As String, ByVal genericItemId As String) _
                             As Interfaces.OrderEngine.IDetail Implements IDetailCollection.NewDetail

    Try
      Dim detailItem As [Detail]
      Dim parentsDetail As [Detail] = Nothing
      Dim pPID As Integer = 0

      'Determine the parent of this line item.
      If (m_parentQuote.Details.Contains(parentKey)) Then
        parentsDetail = m_parentQuote.Details.Item(parentKey)
        pPID = parentsDetail.ItemID
      Else
        'ignoring this for now, if it is zero, then the quote does not have children
      End If

      detailItem = New [Detail](m_parentQuote)
      detailItem.QuoteID = m_parentQuote.ItemID
      detailItem.QuoteNumber = m_parentQuote.QuoteNumber
      detailItem.MullParentID = pPID
      detailItem.ParentLineNumber = parentLineNumber
      detailItem.LineNumber = lineNumber
      detailItem.MullLineNumber = mullLineNumber
      detailItem.Entity = entityId
      detailItem.SetCatalogID(catalogId)
      detailItem.ItemType = itemType
      detailItem.Generic = genericDescription
      detailItem.GenericCode = genericItemId
      'Default the quantity to 1
      detailItem.Quantity = 1

      Dim quoteSettings As Interfaces.OrderEngine.IQuoteSettingsCollection = m_parentQuote.QuoteSettings

      ' PriceVersion and CustPricingGrp are copied only when the quote has settings for this
      ' catalog. Otherwise they keep the Detail defaults.
      If quoteSettings.Contains(catalogId) Then
        Dim pSett As IQuoteSettings = quoteSettings.Item(catalogId)
        detailItem.PriceVersion = pSett.PriceVersion
        detailItem.CustPricingGrp = pSett.CustPricingGrp

        'Need to set the following to Nothing or o/wise it prevents the Setting Variables from destroyed.
        pSett = Nothing
      End If

      'Need to set the following to Nothing to prevent the variable from being destroyed.
      quoteSettings = Nothing

      'PL may be passed from AddDetailsToLaborCollection(); 
      If Not detailItem.IsNonEltaVexItem AndAlso
         Not String.Equals(m_parentQuote.Status, "X", StringComparison.OrdinalIgnoreCase) Then
        ' Product line precedence: the passed value, then the Mull parent, then a line with the
        ' same LineNumber, then the generic code, then the generic description. If none of these
        ' is available the method throws.
        If productLine IsNot Nothing Then
          'Just set the property PL to the one passed as a parameter.
          detailItem.ProductLine = productLine
        ElseIf mullLineNumber <> 0 Then
          'Need to get the PL from the Mull Parent.
          If parentsDetail IsNot Nothing Then
            detailItem.ProductLine = parentsDetail.ProductLine
          Else
            'Loop thru the details collection looking for a LineItemNumber that matches, as this will be the Parent Line Item Number.
            For Each dtl As [Detail] In Me.m_parentQuote.Details
              ' The first line with this line number wins. If none matches, ProductLine stays
              ' unset without an error.
              If dtl.LineNumber = lineNumber Then
                detailItem.ProductLine = dtl.ProductLine
                Exit For
              End If
            Next
          End If
        ElseIf Not String.IsNullOrEmpty(genericItemId) Then
          Dim generic As Interfaces.CatalogManager.IGeneric = m_catalogManager.Catalogs(catalogId).FindGeneric(genericItemId)
          ' An unknown generic code leaves ProductLine unset rather than throwing.
          If generic IsNot Nothing Then
            detailItem.ProductLine = generic.ProductLine
          End If
        ElseIf Not String.IsNullOrEmpty(genericDescription) Then
          detailItem.ProductLine = m_catalogManager.Catalogs(catalogId).FindGeneric(genericDescription).ProductLine
        Else
          'PL is mandatory when not a Flexible item.
          '(PL is not accessed for Flexible Items)
          Throw New ProductLineNotFoundException()
        End If
      End If

      ' --- Skip setting Discounts on Exported Items ---
      If Not String.Equals(m_parentQuote.Status, "X", StringComparison.OrdinalIgnoreCase) Then
        ' With no discounts passed, the detail gets a repository built from the quote's discount
        ' repository.
        If discounts Is Nothing Then
          detailItem.Discounts = New DiscountRepository(m_parentQuote.QuoteDiscountRepository)
        Else
          ' --- Discounts was passed. Set in the Detail. ---
          If Not String.IsNullOrEmpty(detailItem.GenericCode) Then
            detailItem.Discounts = New DiscountRepository()

            If Not String.Equals(discounts.ProductLineID, "Standard Discounts", StringComparison.OrdinalIgnoreCase) Then
              Dim dPL As New Dictionary(Of String, Interfaces.IDiscount)
              Dim d As Core.Discount = New Core.Discount
              d.CopyObject(discounts)
              'Set all Mull items to zero markup to prevent recalculation of Discount amount.
              If detailItem.IsMullSubline Then
                ' Markup is cleared on the new Discount d, never on the discounts object passed
                ' in.
                d.ClearMarkupAmount()
              End If
              ' This relies on ProductLine having been resolved above.
              dPL.Add(detailItem.ProductLine.ProductLineID, d)

              detailItem.Discounts.AddCustomerDiscounts(catalogId, dPL)
              detailItem.Discounts.AddManufacturerDiscount(catalogId, m_parentQuote.Discounts(catalogId).GetManufacturerDiscount(catalogId))
            Else
              detailItem.Discounts.AddManufacturerDiscount(detailItem.CatalogID, discounts)
            End If
          ElseIf productLine IsNot Nothing AndAlso discounts IsNot Nothing Then
            Dim dPL As New Dictionary(Of String, Interfaces.IDiscount)
            Dim d As Core.Discount = New Core.Discount
            d.CopyObject(discounts)

            ' --- Set all Mull items to zero markup to prevent recalculation of Discount amount. ---
            If detailItem.IsMullSubline Then
              d.ClearMarkupAmount()
            End If

            dPL.Add(productLine.ProductLineID, d)
            detailItem.Discounts.CopyCustomerDiscounts(detailItem.CatalogID, dPL)
          End If
        End If
      End If

      ' The detail is not added to this collection here. The caller must Add it, and Add saves
      ' it.
      detailItem.Dirty = True

      Return detailItem

    Catch exJw As JWException
      ' JWException is rethrown without logging. All other exceptions are logged first.
      Throw

    Catch ex As Exception
      m_logger.ErrorException("An unexpected exception occurred.", ex)
      Throw
    End Try
  End Function

  ''' <summary>
  ''' Accepts a detail object and deletes it from the database and it's sub lines if any exist.
  ''' </summary>
  ''' <param name="item">an instance of a detail object</param>
  Private Sub RemoveItemAndSubLines(ByVal item As [Detail])
    Const THIS_METHOD As String = "Details.RemoveItem(item)"
    On Error GoTo PROC_ERR

    If item.IsMull Then
      'Dec/04/2007 - The removal of the main Mull Children is being done inside of the 'Legacy' portion of the Detail Object
      'it is ok to remove the Mull Children here from the collection of Details, but it's own database-related processing should not happen here.
      Dim c As List(Of [Detail]) = GetMullSubLinesByMullParent(item)
      If c IsNot Nothing Then
        For Each subLine As [Detail] In c
          RemoveItemAndSubLines(subLine)
        Next
      End If
    End If

    ' The database delete comes before the collection removal. UpdatePrice runs once for every
    ' removed line, including each sub-line.
    g_rDBDriver.DeleteDetail(item.ItemID)
    MyBase.Remove(item)
    m_parentQuote.UpdatePrice()

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, item)
    GoTo PROC_EXIT

  End Sub

  ''' <param name="detail">the detail object to delete from the database</param>
  Public Overloads Sub Remove(ByVal detail As IDetail) Implements IDetailCollection.Remove
    Const THIS_METHOD As String = "Details.Remove(detail)"
    On Error GoTo PROC_ERR

    RemoveItemAndSubLines(DirectCast(detail, [Detail]))

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, detail)
    GoTo PROC_EXIT
  End Sub

  ''' <param name="index">the index of the detail to remove</param>
  Public Overloads Sub Remove(ByVal index As Integer) Implements IDetailCollection.Remove
    Const THIS_METHOD As String = "Details.Remove(index)"
    On Error GoTo PROC_ERR

    RemoveItemAndSubLines(Me.Item(index))

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, index)
    GoTo PROC_EXIT
  End Sub

  ''' <param name="key">the Unique key of the detail to be removed</param>
  Public Overloads Sub Remove(ByVal key As String) Implements IDetailCollection.Remove
    Const THIS_METHOD As String = "Details.Remove(key)"
    On Error GoTo PROC_ERR

    RemoveItemAndSubLines(Me.Item(key))

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, key)
    GoTo PROC_EXIT
  End Sub

  Public Function LastLineNumber() As Integer Implements IDetailCollection.LastLineNumber
    Const THIS_METHOD As String = "Details.LastLineNumber"
    On Error GoTo PROC_ERR

    ' Returns 0 for an empty collection, so the first line gets number 1.
    Dim retVal As Integer = 0

    For Each detail As [Detail] In Me
      If detail.LineNumber > retVal Then
        retVal = detail.LineNumber
      End If
    Next

    Return retVal

PROC_EXIT:
    Exit Function

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD)
    GoTo PROC_EXIT
  End Function

  Public Function GetLastMullLineNumber(ByVal mullParentKey As String) As Integer Implements IDetailCollection.GetLastMullLineNumber
    Const THIS_METHOD As String = "Details.GetLastMullLineNumber(mullParentKey)"
    On Error GoTo PROC_ERR

    Dim retval As Integer = 0

    ' Returns 0 for an empty or unknown key. Only direct children, matched by the parent's
    ' ItemID, are counted.
    If Not String.IsNullOrEmpty(mullParentKey) AndAlso Me.Contains(mullParentKey) Then
      Dim parentItemID As Integer = Me.Item(mullParentKey).ItemID
      For Each detail As [Detail] In Me
        If detail.MullParentID = parentItemID Then
          If detail.MullLineNumber > retval Then
            retval = detail.MullLineNumber
          End If
        End If
      Next
    End If

    Return retval

PROC_EXIT:
    Exit Function

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, mullParentKey)
    GoTo PROC_EXIT
  End Function

  Public Function GetMullSubLineKeys(ByVal parentLineNumber As Integer) As String() Implements IDetailCollection.GetMullSubLineKeys
    Const THIS_METHOD As String = "Details.GetMullSubLines(parentLineNumber)"
    On Error GoTo PROC_ERR

    Dim retval As New List(Of String)

    ' Main lines have ParentLineNumber 0, so a value of 0 or less returns an empty array instead
    ' of every main line.
    If parentLineNumber > 0 Then
      For Each detail As IDetail In Me
        ' Matching is by line number, not ItemID, so renumbered sub-lines of nested Mulls are
        ' included.
        If detail.ParentLineNumber = parentLineNumber Then
          retval.Add(detail.ItemKey)
        End If
      Next
    End If

    Return retval.ToArray

PROC_EXIT:
    Exit Function

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, parentLineNumber)
    GoTo PROC_EXIT
  End Function

  Public Function GetMullSubLinesByMullParent(ByVal mullParent As [Detail]) As List(Of [Detail])
    Const THIS_METHOD As String = "Details.GetMullSubLinesByMullParent(mullParent)"
    On Error GoTo PROC_ERR

    If mullParent Is Nothing Then
      Return Nothing
    End If

    Dim retVal As New List(Of [Detail])

    For Each detail As [Detail] In Me
      ' Matching is by ItemID. A parent whose ItemID is still 0 would match every line with
      ' MullParentID 0.
      If detail.MullParentID = mullParent.ItemID Then
        retVal.Add(detail)
      End If
    Next

    Return retVal

PROC_EXIT:
    Exit Function

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, mullParent)
    GoTo PROC_EXIT
  End Function

  Private Function GetMullSubLinesByMullParent(ByVal mullParent As IDetail) As List(Of IDetail) Implements IDetailCollection.GetMullSubLinesByMullParent
    Const THIS_METHOD As String = "Details.IDetailCollection_GetMullSubLinesByMullParent(mullParent)"

    On Error GoTo PROC_ERR

    Dim d As Detail = DirectCast(mullParent, [Detail])
    Dim mullSubs As List(Of [Detail]) = GetMullSubLinesByMullParent(d)

    Dim iMullSubLines As New List(Of IDetail)
    If mullSubs IsNot Nothing Then
      For Each iDet As IDetail In mullSubs
        iMullSubLines.Add(iDet)
      Next
    End If

    GetMullSubLinesByMullParent = iMullSubLines

PROC_EXIT:
    Exit Function

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, mullParent)
    GoTo PROC_EXIT
  End Function

  Public Sub ReOrderLineNumbers() Implements IDetailCollection.ReOrderLineNumbers
    Try
      Dim nextLine As Integer = 0
      For Each detail As [Detail] In Me
        ' -- Only update detail lines, never Mull sub-lines.
        If detail.ParentLineNumber = 0 Then
          nextLine += 1

          ' -- Update Dirty flag if the detail's LineNumber is changing.
          ' -- Otherwise we will not save the detail with it's new LineNumber.
          detail.Dirty = (detail.LineNumber <> nextLine) Or detail.Dirty

          detail.LineNumber = nextLine
          If detail.IsMull Then
            ReOrderSubLines(detail)
          End If
        End If
      Next
      ' Lines whose number changed are now dirty and are saved here.
      Flush()
    Catch ex As Exception
      m_logger.ErrorException("An unexpected error occurred.", ex)
      Throw
    End Try
  End Sub

  Private Sub ReOrderCollection()
    Const THIS_METHOD As String = "Details.ReOrderCollection"

    On Error GoTo PROC_ERR

    If Me.Count > 0 Then
      Dim newlist As New List(Of [Detail])

      newlist.AddRange(Me.Items)
      ' List.Sort is not stable, so lines the comparer ranks as equal may change places.
      newlist.Sort(New DetailComparer())

      MyBase.Clear()

      For Each detail As [Detail] In newlist
        ' MyBase.Add keeps the existing ItemIDs and skips the save that the class's own Add
        ' performs.
        MyBase.Add(detail)
      Next

    End If

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD)
    GoTo PROC_EXIT

  End Sub

  Public Sub MoveLineItem(ByVal presentPosition As Integer, ByVal changePos As Integer) Implements IDetailCollection.MoveLineItem
    Const THIS_METHOD As String = "Details.MoveLineItem(presentPosition,changePos)"
    On Error GoTo PROC_ERR

    Dim newPosition As Integer = presentPosition + changePos

    'Moving up
    If changePos = -1 Then
      For Each detail As IDetail In Me
        If detail.ParentLineNumber = 0 Then
          If detail.LineNumber = presentPosition Then
            detail.LineNumber -= 1
            detail.Dirty = True
          ElseIf detail.LineNumber = newPosition Then
            detail.LineNumber += 1
            detail.Dirty = True
          End If
        Else
          If detail.ParentLineNumber = presentPosition Then
            detail.LineNumber -= 1
            detail.ParentLineNumber -= 1
            detail.Dirty = True
          ElseIf detail.ParentLineNumber = newPosition Then
            detail.LineNumber += 1
            detail.ParentLineNumber += 1
            detail.Dirty = True
          End If
        End If
      Next
    ElseIf changePos = 1 Then
      For Each detail As IDetail In Me
        If detail.ParentLineNumber = 0 Then
          If detail.LineNumber = presentPosition Then
            detail.LineNumber += 1
            detail.Dirty = True
          ElseIf detail.LineNumber = newPosition Then
            detail.LineNumber -= 1
            detail.Dirty = True
          End If
        Else
          If detail.ParentLineNumber = presentPosition Then
            detail.LineNumber += 1
            detail.ParentLineNumber += 1
            detail.Dirty = True
          ElseIf detail.ParentLineNumber = newPosition Then
            detail.LineNumber -= 1
            detail.ParentLineNumber -= 1
            detail.Dirty = True
          End If
        End If
      Next
    Else
      'this else would mean we are NOT moving lineitems by 1, something we do not support at this time
    End If

    'reorder the collection to the new positions
    ReOrderCollection()

PROC_EXIT:
    Exit Sub

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, New Object() {presentPosition, changePos})
    GoTo PROC_EXIT
  End Sub

  Private Sub ReOrderSubLines(mullParent As IDetail) Implements IDetailCollection.ReOrderSubLines

    Try
      Dim d As [Detail] = TryCast(mullParent, [Detail])
      ReOrderSubLines(d)
    Catch ex As Exception
      If mullParent Is Nothing Then
        m_logger.ErrorException("mullParent=Nothing", ex)
      Else
        m_logger.ErrorException($"mullParent.ItemId={mullParent.GetItemId()}, mullParent.LineNumber={mullParent.LineNumber}", ex)
      End If

      ' --- Still have to throw execption to caller. ---
      Throw
    End Try

  End Sub

  Public Sub ReOrderSubLines(ByVal mullParent As [Detail])

    ' This method does not Flush. ReOrderLineNumbers flushes after it returns, but any other
    ' caller must save the dirty sub-lines itself.
    If mullParent Is Nothing Then Exit Sub

    'Get a list of the Mull Subline items.
    Dim subLines As List(Of [Detail]) = GetMullSubLinesByMullParent(mullParent)

    'Get a list of the 'old' MullLineNumbers.
    Dim oldMullLineNumbers As New List(Of Integer)
    For Each existingMullLineItem As [Detail] In subLines
      oldMullLineNumbers.Add(existingMullLineItem.MullLineNumber)
    Next
    oldMullLineNumbers.Sort()

    ' --- Reorder the Mull Line numbers. ---
    For Each ptrMullLineItemDetail As [Detail] In subLines
      Dim mullSeq As Integer

      ' The new sub-line number is the rank of the old number among its siblings. Old numbers 2,
      ' 5, 7 become 1, 2, 3. IndexOf returns the first match, so duplicates share a number: old
      ' 3, 3, 8 become 1, 1, 3.
      mullSeq = oldMullLineNumbers.IndexOf(ptrMullLineItemDetail.MullLineNumber) + 1

      ' Sub-lines take their parent's LineNumber as well as its ParentLineNumber. Lookups by
      ' line number, such as the product line fallback in NewDetail and GetMullSubLineKeys,
      ' depend on this.
      ptrMullLineItemDetail.LineNumber = mullParent.LineNumber
      ptrMullLineItemDetail.ParentLineNumber = mullParent.LineNumber
      ptrMullLineItemDetail.MullLineNumber = mullSeq
      ptrMullLineItemDetail.Dirty = True

      ' -- If Mullsubline is also a Mull (MullInMull), then we must renumber its Mull children. --
      If ptrMullLineItemDetail.IsMull Then
        ReOrderSubLines(ptrMullLineItemDetail)
      End If
    Next
  End Sub

  Private Function Copy(key As String, Optional mullMainlineDetail As IDetail = Nothing) As IDetail Implements IDetailCollection.Copy
    Const THIS_METHOD As String = "Details.IDetail_Copy(key,mullMainlineDetail)"

    On Error GoTo PROC_ERR

    Return Copy(key, DirectCast(mullMainlineDetail, [Detail]))

PROC_EXIT:
    Exit Function

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, New Object() {key, mullMainlineDetail})
    GoTo PROC_EXIT
  End Function

  Public Function Copy(ByVal key As String, ByVal mullMainlineDetail As [Detail]) As [Detail]
    Const THIS_METHOD As String = "Details.Clone(key,mullMainlineDetail)"
    On Error GoTo PROC_ERR
    Dim ld As [Detail] = Me.Item(key)
    Dim cln As [Detail] = ld.Copy

    '' Line Number Update -------------------------------------
    If cln.MullLineNumber = 0 Then
      cln.LineNumber = LastLineNumber() + 1
      cln.MullLineNumber = 0
      cln.MullParentID = 0
    Else
      ' Without a target parent the copied sub-line stays under its original parent, numbered
      ' after the last sibling. With a target it moves under that parent.
      If mullMainlineDetail Is Nothing Then
        cln.MullLineNumber = GetLastMullLineNumber(ld.MullParentItemKey) + 1
        cln.MullParentID = ld.MullParentID
      Else
        cln.LineNumber = mullMainlineDetail.LineNumber
        cln.MullLineNumber = GetLastMullLineNumber(mullMainlineDetail.ItemKey) + 1
        cln.ParentLineNumber = mullMainlineDetail.LineNumber
        cln.MullParentID = mullMainlineDetail.ItemID
      End If
    End If

    ' Point all cloned details graphic files back to the catalog folder, if we reference a graphic in the catalog folder.
    If (InStr(1, ld.BLLiteType, "uneven", 1) <> 0) OrElse (InStr(1, ld.BLLiteType, "special", 1) <> 0) Then
      ' Get the graphics path for the item
      Dim drawingsPath As String = m_catalogManager.Catalogs(ld.CatalogID).CatalogSettings.DrawingsFolder
      Dim fileName As String = System.IO.Path.GetFileName(ld.BLDrawName)
      Dim folderName As String = System.IO.Path.GetDirectoryName(ld.BLDrawName)

      ' Only drawings outside the catalog's drawings folder get a per-copy file name. Drawings
      ' inside that folder stay shared.
      If Not IsPathSamePath(folderName, drawingsPath) Then
        ' Modify the file names to use the MLxSLx format
        cln.BLDrawName = System.IO.Path.Combine(folderName, Me.ModifyCloneFileName(cln.LineNumber, cln.MullLineNumber, fileName))
      End If
    End If

    'add the new item to the collection
    Me.Add(cln)
    'it is ok to do those two things at once as they are somewhat linked so we save a bit of time
    m_parentQuote.UpdatePrice()
    m_parentQuote.Dirty = True

    Copy = cln
PROC_EXIT:
    Exit Function

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, New Object() {key, mullMainlineDetail})
    GoTo PROC_EXIT
  End Function

  ''' <summary>
  ''' The parameters are strings but Copy passes integers, so the numbers are converted to their
  ''' decimal text.
  ''' </summary>
  Private Function ModifyCloneFileName(ByVal isLine As String, ByVal isSubLine As String,
                                       ByVal isFileName As String) As String
    Const THIS_METHOD As String = "Details.ModifyCloneFileName(isLine,isSubLine,isFileName)"

    On Error GoTo PROC_ERR

    Dim tmp As Integer
    Dim fileNameBase As String
    Dim fileNameEnd As String
    Dim fileDefine As String

    ' Only the exact, case-sensitive name "MULL" is returned unchanged.
    If isFileName = "MULL" Then
      ModifyCloneFileName = "MULL"
    Else
      tmp = InStr(1, isFileName, "-")

      fileNameBase = Mid$(isFileName, 1, tmp)

      ' "tmp" anywhere in the name, in any case, selects the .tmp extension. Every other name
      ' gets .dxf, whatever its original extension.
      If InStr(1, isFileName, "tmp", CompareMethod.Text) <> 0 Then
        fileNameEnd = ".tmp"
      Else
        fileNameEnd = ".dxf"
      End If

      'If there are no sub
      If isSubLine = "0" Then
        isSubLine = String.Empty
      End If

      fileDefine = $"{fileNameBase}{isLine}s{isSubLine}{fileNameEnd}"
      ModifyCloneFileName = fileDefine
    End If

PROC_EXIT:
    Exit Function

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, New Object() {isLine, isSubLine, isFileName})
    GoTo PROC_EXIT
  End Function

  Private Function GetMullParent(ByVal parentLineNumber As Integer, ByVal parentItemID As Integer) As [Detail]
    Const THIS_METHOD As String = "Details.SetMullParent(parentLineNumber,parentItemID)"

    On Error GoTo PROC_ERR

    Dim retVal As [Detail] = Nothing

    For Each detail As [Detail] In Me
      ' Both the line number and the ItemID must match, and the first such line is returned.
      If (detail.LineNumber = parentLineNumber) AndAlso (detail.ItemID = parentItemID) Then
        retVal = detail
        Exit For
      End If
    Next

    GetMullParent = retVal
PROC_EXIT:
    Exit Function

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, New Object() {parentLineNumber, parentItemID})
    GoTo PROC_EXIT
  End Function

  Protected Overrides Function GetKeyForItem(ByVal item As [Detail]) As String
    ' The key must stay unique. If ItemKey changes while the item is in the collection, lookup
    ' by key no longer finds it.
    Return item.ItemKey
  End Function

  Public Function FindByItemId(ByVal itemId As Integer) As [Detail]
    For Each modDet As [Detail] In Me
      ' Returns the first match, or Nothing when no line has this ItemID.
      If modDet.ItemID = itemId Then
        Return modDet
      End If
    Next
    Return Nothing
  End Function

  Private Function IDetailCollectionFindByItemId(itemId As Integer) As Interfaces.OrderEngine.IDetail Implements IDetailCollection.FindByItemId
    Const THIS_METHOD As String = "Details.IDetailCollection_FindByItemId(itemId)"
    On Error GoTo PROC_ERR

    Return FindByItemId(itemId)

PROC_EXIT:
    Exit Function

PROC_ERR:
    If ErrMustStop() Then Resume
    ErrorIn(THIS_METHOD, itemId)
    GoTo PROC_EXIT
  End Function

  Private Function IindexOf(item As Interfaces.OrderEngine.IDetail) As Integer Implements IDetailCollection.IndexOf
    ' Throws InvalidCastException for IDetail implementations other than Detail.
    Dim det As [Detail] = DirectCast(item, [Detail])
    IindexOf = MyBase.IndexOf(det)
  End Function
#End Region

#Region "Sub Class for Sorting"
  Private NotInheritable Class DetailComparer
    Implements IComparer(Of [Detail])

    Public Function Compare(x As [Detail], y As [Detail]) As Integer Implements IComparer(Of [Detail]).Compare
      If x.ParentLineNumber = 0 AndAlso y.ParentLineNumber = 0 Then
        '           Compare(Y,Y) is handled here, we do not care what the MullLineNumber is, as it should be '0'
        Return x.LineNumber.CompareTo(y.LineNumber)

      ElseIf x.ParentLineNumber = 0 AndAlso y.ParentLineNumber <> 0 Then
        ' Compare(X,Y) where X is a parent and Y is a child.
        If x.LineNumber <> y.ParentLineNumber Then
          Return x.LineNumber.CompareTo(y.ParentLineNumber)
        Else
          Return -1
        End If

      ElseIf x.ParentLineNumber <> 0 AndAlso y.ParentLineNumber = 0 Then
        ' Compare(X,Y) where X is a child and Y is a parent.
        If x.ParentLineNumber <> y.LineNumber Then
          Return x.ParentLineNumber.CompareTo(y.LineNumber)
        Else
          Return 1
        End If

      Else 'Have to be Mull Items
        If x.ParentLineNumber <> y.ParentLineNumber Then
          Return x.ParentLineNumber.CompareTo(y.ParentLineNumber)
        ElseIf x.LineNumber <> y.LineNumber Then
          Return x.LineNumber.CompareTo(y.LineNumber)
        Else
          Return x.MullLineNumber.CompareTo(y.MullLineNumber)
        End If
      End If


    End Function
  End Class
#End Region

#Region "Implements ICloneable.Clone"
  Public Function Clone() As Details
    ' The clone has no parent quote, so Add neither saves nor resets ItemIDs.
    Dim clonedDetails As New Details
    For Each d As [Detail] In Me
      clonedDetails.Add(d.Clone)
    Next
    Return clonedDetails
  End Function
  Private Function ICloneableClone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function
#End Region

End Class
