' Keeps the product incidents of one quote in memory, keyed by each incident's ID as a string, and
' in step with the database rows. The constructor that takes a quote stores it as the parent and
' loads its rows through Reload. Add saves a new incident before adding it, Remove and Clear
' delete rows before changing the list, and Flush saves only dirty items. Each routine sends
' errors to ErrorIn, but when ErrMustStop returns true, Resume retries the statement that failed.
Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Friend Class ProductIncidentCollection
    Inherits KeyedCollection(Of String, IProductIncident)
    Implements IProductIncidentCollection, ICloneable

    ''' <summary>
    ''' Leaves mParent unset; Clone builds its copy through this constructor.
    ''' </summary>
    Friend Sub New()

    End Sub

    Friend Sub New(ByVal parent As Quote)
        On Error GoTo ErrorHandler

        ' The parent must be set before Reload, which queries by mParent.ItemID.
        mParent = parent

        Reload()

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ProdIncidentCollection.New(quoteId)", parent, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    Private mParent As Quote


    'load the collection with all incidents currently in the database for this quote
    Friend Sub Reload()
        On Error GoTo ErrorHandler

        ' Only the in-memory list is emptied here; the Shadows Clear below would also delete the
        ' stored rows.
        MyBase.Clear()

        Dim incident As ProductIncident

        Using reader As IDataReader = g_rDBDriver.GetProdIncidentsByQuoteID(mParent.ItemID)

            ' A Nothing reader loads no rows and leaves the collection empty.
            If reader IsNot Nothing Then
                While reader.Read
                    incident = New ProductIncident(mParent)
                    incident.LoadFromRecordSet(reader)
                    ' The key comes from GetKeyForItem, so two rows with the same ID would make
                    ' Add raise an error and jump to the handler.
                    Me.Add(incident)
                End While
                reader.Close()
            End If

        End Using

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ProdIncidentCollection.Reload", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Shadows hides the base Clear only for calls made through this class or the interface. Each
    ''' row is deleted before the list is emptied.
    ''' </summary>
    Public Shadows Sub Clear() Implements IProductIncidentCollection.Clear
        On Error GoTo ErrorHandler
        For Each incident As IProductIncident In Me
            g_rDBDriver.DeleteProdIncident(incident.ProductIncidentID)
        Next
        MyBase.Clear()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ProdIncidentCollection.Clear", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Function IProductIncidentCollection_Contains(ProductIncidentID As String) As Boolean Implements IProductIncidentCollection.Contains
        ' Uses the base key lookup, so the argument must match the string form of the ID.
        Return Me.Contains(ProductIncidentID)
    End Function

    Public Sub Flush() Implements IProductIncidentCollection.Flush
        On Error GoTo ErrorHandler
        For Each incident As IProductIncident In Me
            ' Only dirty items are saved, so unchanged incidents cause no database writes.
            If incident.Dirty Then incident.Save()
        Next

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ProdIncidentCollection.IProductIncidentCollection_Flush", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Function IProductIncidentCollection_Add(igCatalogID As Guid, Optional isEntity As String = Nothing, Optional iiLineNumber As Integer = 0, Optional isOrderNumber As String = Nothing, Optional isFailureCode As String = Nothing, Optional isIncidentMethodID As String = Nothing, Optional iiIncidentQuantity As Integer = 0, Optional isPartID As String = Nothing, Optional isLocation As String = Nothing, Optional isProductGroup As String = Nothing, Optional idtInstallationDate As Date = #12/30/1899#, Optional isComments As String = Nothing) As IProductIncident Implements IProductIncidentCollection.Add
        On Error GoTo ErrorHandler

        Dim incident As IProductIncident

        incident = New ProductIncident(mParent)

        incident.CatalogID = igCatalogID
        incident.OrderNumber = isOrderNumber
        incident.LineNumber = iiLineNumber
        incident.Entity = isEntity
        incident.IncidentMethodID = isIncidentMethodID
        ' A quantity of zero or less keeps whatever default ProductIncident sets.
        If iiIncidentQuantity > 0 Then incident.IncidentQuantity = iiIncidentQuantity
        incident.PartID = isPartID
        incident.FailureCode = isFailureCode
        incident.Location = isLocation
        incident.ProductGroup = isProductGroup
        ' The 12/30/1899 default is passed through unchanged when no date is given.
        incident.InstallationDate = idtInstallationDate
        incident.Comments = isComments

        ' Dirty is forced on so Save writes the new incident whatever the setters did.
        incident.Dirty = True
        ' Save runs before Add because the collection key is taken from ProductIncidentID.
        incident.Save()

        Add(incident)

        IProductIncidentCollection_Add = incident

        Exit Function

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ProdIncidentCollection.IProductIncidentCollection_Add(igCatalogID,isEntity,isOrderNumber,iiLineNumber,isIncidentMethodID,iiIncidentQuantity,isPartID,isFailureCode,isLocation,isProductGroup,idtInstallationDate,isComments)", New Object() {igCatalogID, isEntity, isOrderNumber, iiLineNumber,
                                                                                                                                                                                     isIncidentMethodID, iiIncidentQuantity, isPartID, isFailureCode, isLocation, isProductGroup, idtInstallationDate, isComments}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Function IProductIncidentCollection_Remove(iiProdIncidentID As Integer) As Boolean Implements IProductIncidentCollection.Remove
        On Error GoTo ErrorHandler

        IProductIncidentCollection_Remove = False

        ' The integer ID is turned into the string key, so 42 is looked up as "42". An absent ID
        ' returns False without touching the database.
        If Me.Contains(CStr(iiProdIncidentID)) Then
            ' The row is deleted first, so a failed delete leaves the item still in the list.
            g_rDBDriver.DeleteProdIncident(iiProdIncidentID)
            Remove(CStr(iiProdIncidentID))

            IProductIncidentCollection_Remove = True
        End If

        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ProdIncidentCollection.IProductIncidentCollection_Remove(iiProdIncidentID)", iiProdIncidentID, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Protected Overrides Function GetKeyForItem(item As IProductIncident) As String
        Return CStr(item.ProductIncidentID)
    End Function

    ''' <summary>
    ''' Returns Nothing for an unknown key instead of letting the base indexer throw.
    ''' </summary>
    Private ReadOnly Property IProductIncidentCollection_Item(ProductIncidentID As String) As IProductIncident Implements IProductIncidentCollection.Item
        Get
            If Me.Contains(ProductIncidentID) Then
                Return MyBase.Item(ProductIncidentID)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private ReadOnly Property IProductIncidentCollection_Item(index As Integer) As IProductIncident Implements IProductIncidentCollection.Item
        Get
            ' A bad index returns Nothing, so with Count 3 an index of 3 or -1 gives Nothing.
            If index < 0 OrElse index >= Me.Count Then
                Return Nothing
            Else
                Return MyBase.Item(index)
            End If
        End Get
    End Property

    Private ReadOnly Property IProductIncidentCollection_Count As Integer Implements IProductIncidentCollection.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    ''' <summary>
    ''' Each incident is copied through its own Clone into a new collection that has no parent, and
    ''' keys are taken again from the copies' IDs.
    ''' </summary>
    Public Function Clone() As ProductIncidentCollection
        Dim tmpIncidents As New ProductIncidentCollection
        Dim nIncident As ProductIncident

        For Each nIncident In Me
            tmpIncidents.Add(nIncident.Clone)
        Next

        Return tmpIncidents

    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        ' Hands ICloneable callers the same copy as the typed Clone.
        Return Clone()
    End Function

End Class
