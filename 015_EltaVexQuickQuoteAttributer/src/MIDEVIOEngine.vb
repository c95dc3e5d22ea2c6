' Creates configured line items from a catalog for the attributer interface, all through one
' shared engine instance. Each interface entry point converts its arguments and calls an internal
' overload. On any exception it logs the call's arguments with the exception and rethrows it
' unchanged. Overloads that take codes or descriptions validate them, then look up the entity, the
' current price version and the generic in the catalog. They pass these objects to overloads that
' validate again, build a LineItem, attach it to a parent mull when one is given, load it, check
' its attributes and clear its loading flag. A failure after construction disposes the partly
' built item before the exception leaves. The engine also runs a file-based attributer test and
' hands out mass-change drivers.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

''' <summary>
''' Only one instance ever exists, reached through Default. The interface members are declared
''' Private or Friend, so code outside the assembly reaches them only through an IAttributerEngine
''' reference.
''' </summary>
Public Class MIDEVIOEngine
    Implements IDisposable
    Implements IAttributerEngine

#Region "Declarations"

    'The instance profile variable used to setup a trace logger on this process.
    Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' Created eagerly the first time the class is used. Because the constructor is private, this
    ''' is the only engine the class ever makes, and Default returns this same object on every call.
    ''' </summary>
    Private Shared m_defaultInstance As MIDEVIOEngine = New MIDEVIOEngine()

#End Region

#Region "Constructor, disposer, and destructor"

    ''' <summary>
    ''' Private, so no code outside this class can create an engine. The single shared instance
    ''' starts with both flags False.
    ''' </summary>
    Private Sub New()
        DebugMode = False
        MassChangeIsActive = False
    End Sub

    ''' <summary>
    ''' Sets the disposed flag on the first call and on every later one. The engine holds nothing
    ''' here to release, so the disposing argument makes no difference to what happens.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If

        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Runs after Dispose(True) so the runtime does not queue finalization for an object that
        ' has already been disposed.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns the one shared engine. Disposing it only sets its flag, and the same object is still
    ''' returned afterwards, so callers share whatever state DebugMode and MassChangeIsActive hold.
    ''' </summary>
    Public Shared ReadOnly Property [Default]() As MIDEVIOEngine
        Get
            Return m_defaultInstance
        End Get
    End Property

    ''' <summary>
    ''' Friend inside the assembly, but reachable from outside through the IAttributerEngine
    ''' interface it implements. The constructor starts it False.
    ''' </summary>
    Friend Property DebugMode As Boolean Implements IAttributerEngine.DebugMode

    ''' <summary>
    ''' An assembly-only flag that is not part of the interface. The constructor starts it False on
    ''' the shared instance.
    ''' </summary>
    Friend Property MassChangeIsActive As Boolean

#End Region

#Region "Methods"

    ''' <summary>
    ''' Runs a comparison test over sourceFile and writes the outcome to destFile. InitializeObject
    ''' returns an error code, and only 0 lets the test run and save; any other code replaces
    ''' destFile with a one-line failure note. The six flags pass straight through to the tester and
    ''' are not interpreted here.
    ''' </summary>
    Private Sub RunAttributerTest(sourceFile As String, destFile As String, testAttributeString As Boolean, testFullDescription As Boolean, testShortDescription As Boolean, testPricing As Boolean, ignorePriceDiffOf5Dollars As Boolean) Implements IAttributerEngine.RunAttributerTest
        Dim errorCode As Integer
        Try
            Dim atterNator As New AttributerTester()
            ' A nonzero code means the tester could not set itself up from the source file and
            ' flags. That code is written verbatim into the failure note below.
            errorCode = atterNator.InitializeObject(sourceFile, testAttributeString, testFullDescription, testShortDescription, testPricing, ignorePriceDiffOf5Dollars)

            If errorCode = 0 Then
                ' Save comes after RunTest, so the file written reflects the finished test run
                ' rather than just the loaded input.
                atterNator.RunTest()
                atterNator.Save(destFile)
            Else
                ' Earlier output is removed first, so after a failed setup destFile holds only the
                ' message. An error code of 3, for example, leaves the single line "Testing failed
                ' with an error code of 3." in the file.
                If IO.File.Exists(destFile) Then
                    IO.File.Delete(destFile)
                End If
                My.Computer.FileSystem.WriteAllText(destFile, String.Format("Testing failed with an error code of {0}.", errorCode), False)
            End If

            atterNator = Nothing

        Catch ex As Exception
            ' Gathers every argument into one line so the log entry shows exactly which files and
            ' test flags were in use. The exception is logged alongside it, and the bare Throw
            ' rethrows the original exception with its stack trace intact.
            Dim err As New System.Text.StringBuilder()
            err.Append("An unexpected error occurred while testing the attributer.  ")
            err.AppendFormat("sourceFile:{0}, ", sourceFile)
            err.AppendFormat("destFile:{0}, ", destFile)
            err.AppendFormat("testAttributeString:{0}, ", testAttributeString)
            err.AppendFormat("testFullDescription:{0}, ", testFullDescription)
            err.AppendFormat("testShortDescription:{0}, ", testShortDescription)
            err.AppendFormat("testPricing:{0}, ", testPricing)
            err.AppendFormat("ignorePriceDiffOf5Dollars:{0} ", ignorePriceDiffOf5Dollars)
            m_logger.ErrorException(err.ToString(), ex)
            err = Nothing
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns a fresh MassChange2 on every call, so two callers never share a driver object
    ''' through the engine.
    ''' </summary>
    Private Function GetMassChangeDriver() As IMassChange Implements IAttributerEngine.GetMassChangeDriver
        'Revert changes in MC
        Return New MassChange2()
    End Function

    ''' <summary>
    ''' Turns the interface list into the concrete LineItem list the Friend overloads require.
    ''' Nothing in gives Nothing out, and an empty list gives an empty list. The new list refers to
    ''' the same item objects as the input.
    ''' </summary>
    Private Function ConvertListOfILineItemToListOfLineItem(input As List(Of ILineItem)) As List(Of LineItem)
        Dim output As List(Of LineItem) = Nothing
        If input IsNot Nothing Then
            output = New List(Of LineItem)
            ' The loop variable is typed LineItem, so each element is converted as it is read.
            ' Every element must therefore be a LineItem; any other ILineItem implementation makes
            ' the loop throw InvalidCastException.
            For Each item As LineItem In input
                output.Add(item)
            Next
        End If
        Return output
    End Function

    ''' <summary>
    ''' Overlays a response-string fragment onto an item that is already built. Each parsed value is
    ''' recorded as set by the user, so it is applied after loading rather than as part of it.
    ''' </summary>
    Private Sub ApplyResponseStringSnippet(targetLineItem As ILineItem, responseStringSnippet As String)
        ' Does nothing for a missing item, for an item that is itself a mull subline, or for an
        ' empty or Nothing fragment. The Nothing test comes first, so AndAlso never reads
        ' IsMullSublineItem on a missing item.
        If targetLineItem IsNot Nothing AndAlso Not targetLineItem.IsMullSublineItem AndAlso Not String.IsNullOrEmpty(responseStringSnippet) Then
            '-- parse response string
            Dim rs As ResponseStringItemCollection = ResponseStringFunctions.ParseResponseString(responseStringSnippet)

            '-- apply response string to lineitem but do not process the oos tracking
            For Each rsi As KeyValuePair(Of String, ResponseStringItem) In rs
                ' Each parsed key gets its value with an equal-to operator, user origin and size
                ' precedence. The final argument tags every change with this method's name, so the
                ' change can be traced back here.
                targetLineItem.SetAttribute(rsi.Key,
                                      rsi.Value.Value,
                                      OperatorTypes.EqualTo,
                                      MIDEVIOValueSetBy.User,
                                      PrecedenceTypes.Size,
                                      "MIDEVIOEngine.ApplyResponseStringSnippet")
            Next
        End If
    End Sub

    ''' <summary>
    ''' Interface entry that works by entity ID, price version code and generic description.
    ''' Attribute checking depends on the operating mode. In Quoting or ReRating mode the flag
    ''' passed is True and CheckAllAttributes runs after loading; in any other mode it is False and
    ''' the item is returned without that check.
    ''' </summary>
    Private Function NewLineItemByGeneric(catalog As ICatalog, entityId As String, priceVersionCode As String, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, genericDescription As String, itemsToInheritFrom As List(Of ILineItem), parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewLineItemByGeneric
        Try
            ' settings is read inside the Try, before the inner call. A Nothing settings therefore
            ' fails here and is logged like any other failure.
            Return NewLineItemByGeneric(catalog, entityId, priceVersionCode, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, genericDescription, ConvertListOfILineItemToListOfLineItem(itemsToInheritFrom), (settings.OperatingMode = OperatingModes.Quoting OrElse settings.OperatingMode = OperatingModes.ReRating), parentLineItem, mullLocation, positionX, positionY, settings)
        Catch ex As Exception
            Dim err As New System.Text.StringBuilder()
            ' Each object argument is tested for Nothing before one of its properties is read. An
            ' absent catalog, inherited list or parent is written as "Nothing" rather than raising
            ' a second exception while the message is being built.
            If catalog IsNot Nothing Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If
            err.AppendFormat("entityId={0}, ", entityId)
            err.AppendFormat("priceVersionCode={0}, ", priceVersionCode)
            err.AppendFormat("energyStarZipCode={0}, ", energyStarZipCode)
            err.AppendFormat("isQuote={0}, ", isQuote)
            err.AppendFormat("customerNumber={0}, ", customerNumber)
            err.AppendFormat("lineitemId={0}, ", lineitemId)
            err.AppendFormat("genericDescription={0}, ", genericDescription)
            ' Only the count of inherited items is logged, not their contents, which keeps the
            ' entry to a single short line.
            If itemsToInheritFrom IsNot Nothing Then
                err.AppendFormat("itemsToInheritFrom.Count={0}, ", itemsToInheritFrom.Count)
            Else
                err.Append("itemsToInheritFrom=Nothing, ")
            End If
            If parentLineItem IsNot Nothing Then
                err.AppendFormat("parentLineItem.LineItemId={0}, ", parentLineItem.LineItemID)
            Else
                err.Append("parentLineItem=Nothing, ")
            End If
            err.AppendFormat("mullLocation={0}, ", mullLocation)
            err.AppendFormat("positionX={0}, ", positionX)
            err.AppendFormat("positionY={0} ", positionY)
            ' ErrorException records the composed text and the exception together. Throw then
            ' passes the original exception on unchanged.
            m_logger.ErrorException(err.ToString, ex)
            err = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The same as the description-based entry, except that entity, price version and generic
    ''' arrive already resolved. The checkAttributes flag is again True only in Quoting or ReRating
    ''' mode.
    ''' </summary>
    Private Function NewLineItemByGeneric(catalog As ICatalog, entity As IEntity, priceVersion As IPriceVersion, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, generic As IGeneric, itemsToInheritFrom As List(Of ILineItem), parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewLineItemByGeneric
        Try
            Return NewLineItemByGeneric(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, generic, ConvertListOfILineItemToListOfLineItem(itemsToInheritFrom), (settings.OperatingMode = OperatingModes.Quoting OrElse settings.OperatingMode = OperatingModes.ReRating), parentLineItem, mullLocation, positionX, positionY, settings)
        Catch ex As Exception
            Dim err As New System.Text.StringBuilder()
            If catalog IsNot Nothing Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If
            ' Logs the entity, price version and generic by their ID or code rather than as whole
            ' objects.
            If entity IsNot Nothing Then
                err.AppendFormat("entity={0}, ", entity.EntityID)
            Else
                err.Append("entity=Nothing, ")
            End If
            If priceVersion IsNot Nothing Then
                err.AppendFormat("priceVersion={0}, ", priceVersion.VersionCode)
            Else
                err.Append("priceVersion=Nothing, ")
            End If
            err.AppendFormat("energyStarZipCode={0}, ", energyStarZipCode)
            err.AppendFormat("isQuote={0}, ", isQuote)
            err.AppendFormat("customerNumber={0}, ", customerNumber)
            err.AppendFormat("lineitemId={0}, ", lineitemId)
            If generic IsNot Nothing Then
                err.AppendFormat("generic={0}, ", generic.GenericItemID)
            Else
                err.Append("generic=Nothing, ")
            End If
            If itemsToInheritFrom IsNot Nothing Then
                err.AppendFormat("itemsToInheritFrom.Count={0}, ", itemsToInheritFrom.Count)
            Else
                err.Append("itemsToInheritFrom=Nothing, ")
            End If
            If parentLineItem IsNot Nothing Then
                err.AppendFormat("parentLineItem.LineItemId={0}, ", parentLineItem.LineItemID)
            Else
                err.Append("parentLineItem=Nothing, ")
            End If
            err.AppendFormat("mullLocation={0}, ", mullLocation)
            err.AppendFormat("positionX={0}, ", positionX)
            err.AppendFormat("positionY={0} ", positionY)
            m_logger.ErrorException(err.ToString, ex)
            err = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds an item from a generic, then overlays a response-string fragment. Attribute checking
    ''' is always on here, whatever the operating mode. The mull location is empty and both
    ''' coordinates are 0, but parentLineItem is still passed through, so a given parent receives
    ''' the item at that blank position.
    ''' </summary>
    Private Function NewLineItemByGeneric(catalog As ICatalog, entity As IEntity, priceVersion As IPriceVersion, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, generic As IGeneric, responseStringSnip As String, itemsToInheritFrom As List(Of ILineItem), parentLineItem As ILineItem, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewLineItemByGeneric
        Try
            'create empty lineitem with response string
            Dim li As ILineItem = NewLineItemByGeneric(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, generic, ConvertListOfILineItemToListOfLineItem(itemsToInheritFrom), True, parentLineItem, String.Empty, 0, 0, settings)
            ' The fragment is applied after load and CheckAllAttributes have both finished inside
            ' the core overload. Its values are therefore set last, and no further attribute check
            ' follows on this path.
            ApplyResponseStringSnippet(li, responseStringSnip)
            Return li
        Catch ex As Exception
            Dim err As New System.Text.StringBuilder()
            If (catalog IsNot Nothing) Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If

            ' If() writes "Nothing" inline for each absent object. This wrapper logs the generic
            ' by its description and logs no parent or position values.
            err.AppendFormat("entityId={0}, ", If(entity IsNot Nothing, entity.EntityID, "Nothing"))
            err.AppendFormat("priceVersionCode={0}, ", If(priceVersion IsNot Nothing, priceVersion.VersionCode, "Nothing"))
            err.AppendFormat("energyStarZipCode={0}, ", energyStarZipCode)
            err.AppendFormat("isQuote={0}, ", isQuote)
            err.AppendFormat("customerNumber={0}, ", customerNumber)
            err.AppendFormat("lineitemId={0}, ", lineitemId)
            err.AppendFormat("genericDescription={0}, ", If(generic IsNot Nothing, generic.Description, "Nothing"))
            If itemsToInheritFrom IsNot Nothing Then
                err.AppendFormat("itemsToInheritFrom.Count={0}, ", itemsToInheritFrom.Count)
            Else
                err.Append("itemsToInheritFrom=Nothing, ")
            End If
            m_logger.ErrorException(err.ToString, ex)
            err = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' String-keyed front of the generic path. Its checks throw ArgumentException, including for a
    ''' Nothing catalog, before any catalog lookup is made; the object overload it calls then
    ''' validates the resolved values again.
    ''' </summary>
    Friend Function NewLineItemByGeneric(catalog As ICatalog, entityId As String, priceVersionCode As String, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, genericDescription As String, itemsToInheritFrom As List(Of LineItem), checkAttributes As Boolean, parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As LineItem

        If catalog Is Nothing Then
            Throw (New ArgumentException("A catalog is required to create the item.", "catalog"))
        End If

        If String.IsNullOrEmpty(entityId) Then
            Throw (New ArgumentException("An entity is required to create the item.", "entityId"))
        End If

        ' A price version code is required only in Quoting or ReRating mode. In any other mode an
        ' empty code passes, and the lookup below runs with it.
        If settings.OperatingMode = OperatingModes.Quoting OrElse settings.OperatingMode = OperatingModes.ReRating Then
            If String.IsNullOrEmpty(priceVersionCode) Then
                Throw (New ArgumentException("A price version is required to create the item.", "priceVersionCode"))
            End If
        End If

        If String.IsNullOrEmpty(genericDescription) Then
            Throw (New ArgumentException("A generic is required to create the item.", "genericDescription"))
        End If

        ' Looks up the entity and the current price version by ID and customer number.
        ' customerNumber reaches the lookup untrimmed, because the trim happens only in the object
        ' overload; that overload also checks whatever these lookups return.
        Dim entity As IEntity = catalog.Entities(entityId)
        Dim newPriceVersion As IPriceVersion = catalog.GetCurrentPriceVersionByCustomerNumber(entityId, priceVersionCode, customerNumber)
        ' FindGeneric gives Nothing for a description the catalog does not know. That result is
        ' turned into a GenericNotFoundException carrying the description, so callers can tell it
        ' apart from an argument error.
        Dim generic As IGeneric = catalog.FindGeneric(genericDescription)

        If generic Is Nothing Then
            Throw New GenericNotFoundException(genericDescription)
        Else
            Return NewLineItemByGeneric(catalog, entity, newPriceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, generic, itemsToInheritFrom, checkAttributes, parentLineItem, mullLocation, positionX, positionY, settings)
        End If

    End Function

    ''' <summary>
    ''' Core of the generic path: it validates the resolved objects, then builds, attaches, loads
    ''' and optionally checks the item. The object checks throw ArgumentNullException. An entity
    ''' that is not among the catalog's entity values is refused with ArgumentException.
    ''' </summary>
    Friend Function NewLineItemByGeneric(catalog As ICatalog, entity As IEntity, priceVersion As IPriceVersion, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, generic As IGeneric, itemsToInheritFrom As List(Of LineItem), checkAttributes As Boolean, parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As LineItem

        If catalog Is Nothing Then
            Throw New ArgumentNullException("catalog", "A catalog is required to create the item.")
        End If

        If entity Is Nothing Then
            Throw New ArgumentNullException("entity", "An entity is required to create the item.")
        End If

        ' ContainsValue searches the catalog's entity values for this object. An entity missing
        ' from that collection is refused even when it is not Nothing.
        If (Not catalog.Entities.ContainsValue(entity)) Then
            Throw New ArgumentException("The provided entity does not exist in the catalog.", "entity")
        End If

        If settings.OperatingMode = OperatingModes.Quoting OrElse settings.OperatingMode = OperatingModes.ReRating Then
            If priceVersion Is Nothing Then
                Throw New ArgumentNullException("priceVersion", "A price version is required to create the item.")
            End If
        End If

        If generic Is Nothing Then
            Throw New ArgumentNullException("generic", "An generic is required to create the item.")
        End If

        ' Trim removes surrounding spaces and turns Nothing into an empty string. " 1234 ", for
        ' example, is handed to the new item as "1234".
        customerNumber = Trim(customerNumber)

        ' Declared outside the Try so that the Catch can reach and dispose whatever was built
        ' before a failure.
        Dim newLineitem As LineItem = Nothing

        Try
            'create new empty lineitem
            newLineitem = New LineItem(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, settings)

            'add lineitem to mull (if adding a child)
            If parentLineItem IsNot Nothing Then
                ' The parent's MullSubLines is cast to the concrete MullSubLines in order to call
                ' Add. The new item joins the mull at mullLocation and (positionX, positionY)
                ' before it is loaded. If the parent's collection is some other type, the cast
                ' throws and the Catch disposes the new item.
                CType(parentLineItem.MullSubLines, MullSubLines).Add(newLineitem, mullLocation, positionX, positionY, Nothing)
            End If

            'load the lineitem
            newLineitem.LoadByGeneric(generic, itemsToInheritFrom)

            ' Only this flag decides whether attributes are checked. The interface wrappers derive
            ' it from the operating mode, while the snippet entry always passes True.
            If checkAttributes Then
                newLineitem.CheckAllAttributes(False, False, True)
            End If

            'finished
            newLineitem.IsLoading = False

            ' Reached only after loading, the optional check and the reset of IsLoading have all
            ' succeeded, so a returned item is never still marked as loading.
            Return newLineitem

        Catch ex As Exception
            ' Any failure after construction, including one in the mull Add or during loading,
            ' disposes the half-built item so the caller never receives it. The bare Throw then
            ' passes the original exception on.
            If newLineitem IsNot Nothing Then
                newLineitem.Dispose()
                newLineitem = Nothing
            End If
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Interface entry by item number and entity ID. Unlike the generic entries, it takes a
    ''' complete response string and has no parent or inherited items, so the item is never added to
    ''' a mull.
    ''' </summary>
    Private Function IAttributerEngine_NewLineItemByItemNumber(catalog As ICatalog, entityId As String, priceVersionCode As String, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, itemNumber As String, responseString As String, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewLineItemByItemNumber
        Try
            ' Any exception, an invalid item number included, is logged with the arguments here
            ' before it is rethrown.
            Return NewLineItemByItemNumber(catalog, entityId, priceVersionCode, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, itemNumber, responseString, settings)
        Catch ex As Exception
            Dim err As New System.Text.StringBuilder()
            If catalog IsNot Nothing Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If
            err.AppendFormat("entityId={0}, ", entityId)
            err.AppendFormat("priceVersionCode={0}, ", priceVersionCode)
            err.AppendFormat("energyStarZipCode={0}, ", energyStarZipCode)
            err.AppendFormat("isQuote={0}, ", isQuote)
            err.AppendFormat("customerNumber={0}, ", customerNumber)
            err.AppendFormat("lineitemId={0}, ", lineitemId)
            err.AppendFormat("itemNumber={0} ", itemNumber)
            m_logger.ErrorException(err.ToString, ex)
            err = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Object-based entry by item number. It takes the same response string, and it also has no
    ''' mull attachment.
    ''' </summary>
    Private Function IAttributerEngine_NewLineItemByItemNumber(catalog As ICatalog, entity As IEntity, priceVersion As IPriceVersion, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, itemNumber As String, responseString As String, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewLineItemByItemNumber
        Try
            Return NewLineItemByItemNumber(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, itemNumber, responseString, settings)
        Catch ex As InvalidItemNumberException
            Throw
        Catch ex As Exception
            ' Every other failure on this path is logged with the catalog, entity, price version
            ' and item number before being rethrown.
            Dim err As New System.Text.StringBuilder()
            If catalog IsNot Nothing Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If
            If entity IsNot Nothing Then
                err.AppendFormat("entity={0}, ", entity.EntityID)
            Else
                err.Append("entity=Nothing, ")
            End If
            If priceVersion IsNot Nothing Then
                err.AppendFormat("priceVersion={0}, ", priceVersion.VersionCode)
            Else
                err.Append("priceVersion=Nothing, ")
            End If
            err.AppendFormat("energyStarZipCode={0}, ", energyStarZipCode)
            err.AppendFormat("isQuote={0}, ", isQuote)
            err.AppendFormat("customerNumber={0}, ", customerNumber)
            err.AppendFormat("lineitemId={0}, ", lineitemId)
            err.AppendFormat("itemNumber={0} ", itemNumber)
            m_logger.ErrorException(err.ToString, ex)
            err = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' String-keyed front of the item-number path. It checks the codes, looks up the entity and the
    ''' price version, then hands the objects to the object overload.
    ''' </summary>
    Friend Function NewLineItemByItemNumber(catalog As ICatalog, entityId As String, priceVersionCode As String, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, itemNumber As String, responseString As String, settings As IAttributerSettings) As LineItem

        If catalog Is Nothing Then
            Throw (New ArgumentException("A catalog is required to create the item.", "catalog"))
        End If

        If String.IsNullOrEmpty(entityId) Then
            Throw (New ArgumentException("An entity is required to create the item.", "entityId"))
        End If

        If settings.OperatingMode = OperatingModes.Quoting OrElse settings.OperatingMode = OperatingModes.ReRating Then
            If String.IsNullOrEmpty(priceVersionCode) Then
                Throw (New ArgumentException("A price version is required to create the item.", "priceVersionCode"))
            End If
        End If

        ' An empty or Nothing item number is refused here, before the catalog is consulted at all.
        If String.IsNullOrEmpty(itemNumber) Then
            Throw (New ArgumentException("An item number is required to create the item.", "itemNumber"))
        End If

        ' customerNumber goes to the price version lookup untrimmed; the object overload trims it
        ' before building the item.
        Dim entity As IEntity = catalog.Entities(entityId)
        Dim newPriceVersion As IPriceVersion = catalog.GetCurrentPriceVersionByCustomerNumber(entityId, priceVersionCode, customerNumber)
        Return NewLineItemByItemNumber(catalog, entity, newPriceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, itemNumber, responseString, settings)

    End Function

    ''' <summary>
    ''' Builds an item from an item number, then sets extra attributes from responseString. This
    ''' path has no mull attachment and no inherited items, and attributes are always checked,
    ''' whatever the operating mode.
    ''' </summary>
    Friend Function NewLineItemByItemNumber(catalog As ICatalog, entity As IEntity, priceVersion As IPriceVersion, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, itemNumber As String, responseString As String, settings As IAttributerSettings) As LineItem

        If catalog Is Nothing Then
            Throw New ArgumentNullException("catalog", "A catalog is required to create the item.")
        End If

        If entity Is Nothing Then
            Throw New ArgumentNullException("entity", "An entity is required to create the item.")
        End If

        If (Not catalog.Entities.ContainsValue(entity)) Then
            Throw New ArgumentException("The provided entity does not exist in the catalog.", "entity")
        End If

        If settings.OperatingMode = OperatingModes.Quoting OrElse settings.OperatingMode = OperatingModes.ReRating Then
            If priceVersion Is Nothing Then
                Throw New ArgumentNullException("priceVersion", "A price version is required to create the item.")
            End If
        End If

        If String.IsNullOrEmpty(itemNumber) Then
            Throw New ArgumentException("An item number is required to create the item.", "itemNumber")
        End If

        ' Trimming turns Nothing into an empty string. Unlike the stock-number path, an empty
        ' customer number is still accepted here.
        customerNumber = Trim(customerNumber)

        Dim newLineItem As LineItem = Nothing

        Try
            'create empty lineitem
            newLineItem = New LineItem(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, settings)

            'load lineitem by item number
            newLineItem.LoadByItemNumber(itemNumber)

            ' Splits responseString into a key-to-value dictionary, with the comma and the equals
            ' sign passed here as the separators.
            Dim vals As Dictionary(Of String, String) = StringFunctions.Split(responseString, ",", "=")
            For Each val As KeyValuePair(Of String, String) In vals
                ' A pair is applied only when the item does not already hold that attribute and
                ' the key names a single-value attribute. Values that LoadByItemNumber already
                ' placed on the item are therefore kept; a key the load already set is skipped
                ' even if the response string gives it another value.
                If Not newLineItem.MIDEVIOAttributes.Contains(val.Key) AndAlso AttributeFunctions.IsSingleValueAttribute(val.Key) Then
                    newLineItem.SetAttribute(val.Key, val.Value, String.Empty, True)
                End If
            Next

            'check all attributes to calculate lineitem data
            newLineItem.CheckAllAttributes(False, False, True)

            'finished
            newLineItem.IsLoading = False

            ' Attributes are checked only after the response-string pairs have been set, so the
            ' check runs with those values in place.
            Return newLineItem

        Catch invalidItemNumberEx As InvalidItemNumberException
            If newLineItem IsNot Nothing Then
                newLineItem.Dispose()
                newLineItem = Nothing
            End If
            Throw
        Catch ex As Exception
            If newLineItem IsNot Nothing Then
                newLineItem.Dispose()
                newLineItem = Nothing
            End If
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Interface entry by stock number. The inherited items are converted to the concrete list, and
    ''' the parent and position values are passed through unchanged.
    ''' </summary>
    Private Function NewLineItemByStockNumber(catalog As ICatalog, entityId As String, priceVersionCode As String, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, stockNumber As String, itemsToInheritFrom As List(Of ILineItem), parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewLineItemByStockNumber
        Try
            ' Attributes are always checked on the stock-number path, so no mode-derived flag is
            ' computed here.
            Return NewLineItemByStockNumber(catalog, entityId, priceVersionCode, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, stockNumber, ConvertListOfILineItemToListOfLineItem(itemsToInheritFrom), parentLineItem, mullLocation, positionX, positionY, settings)
        Catch ex As Exception
            Dim err As New System.Text.StringBuilder()
            If catalog IsNot Nothing Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If
            err.AppendFormat("entityId={0}, ", entityId)
            err.AppendFormat("priceVersionCode={0}, ", priceVersionCode)
            err.AppendFormat("energyStarZipCode={0}, ", energyStarZipCode)
            err.AppendFormat("isQuote={0}, ", isQuote)
            err.AppendFormat("customerNumber={0}, ", customerNumber)
            err.AppendFormat("lineitemId={0}, ", lineitemId)
            err.AppendFormat("stockNumber={0}, ", stockNumber)
            If itemsToInheritFrom IsNot Nothing Then
                err.AppendFormat("itemsToInheritFrom.Count={0}, ", itemsToInheritFrom.Count)
            Else
                err.Append("itemsToInheritFrom=Nothing, ")
            End If
            If parentLineItem IsNot Nothing Then
                err.AppendFormat("parentLineItem.LineItemId={0}, ", parentLineItem.LineItemID)
            Else
                err.Append("parentLineItem=Nothing, ")
            End If
            err.AppendFormat("mullLocation={0}, ", mullLocation)
            err.AppendFormat("positionX={0}, ", positionX)
            err.AppendFormat("positionY={0} ", positionY)
            m_logger.ErrorException(err.ToString, ex)
            err = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Object-based entry by stock number, with the same conversion of inherited items and the same
    ''' logging of parent and position.
    ''' </summary>
    Private Function NewLineItemByStockNumber(catalog As ICatalog, entity As IEntity, priceVersion As IPriceVersion, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, stockNumber As String, itemsToInheritFrom As List(Of ILineItem), parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewLineItemByStockNumber
        Try
            Return NewLineItemByStockNumber(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, stockNumber, ConvertListOfILineItemToListOfLineItem(itemsToInheritFrom), parentLineItem, mullLocation, positionX, positionY, settings)
        Catch ex As Exception
            Dim err As New System.Text.StringBuilder()
            If catalog IsNot Nothing Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If
            If entity IsNot Nothing Then
                err.AppendFormat("entity={0}, ", entity.EntityID)
            Else
                err.Append("entity=Nothing, ")
            End If
            If priceVersion IsNot Nothing Then
                err.AppendFormat("priceVersion={0}, ", priceVersion.VersionCode)
            Else
                err.Append("priceVersion=Nothing, ")
            End If
            err.AppendFormat("energyStarZipCode={0}, ", energyStarZipCode)
            err.AppendFormat("isQuote={0}, ", isQuote)
            err.AppendFormat("customerNumber={0}, ", customerNumber)
            err.AppendFormat("lineitemId={0}, ", lineitemId)
            err.AppendFormat("stockNumber={0}, ", stockNumber)
            If itemsToInheritFrom IsNot Nothing Then
                err.AppendFormat("itemsToInheritFrom.Count={0}, ", itemsToInheritFrom.Count)
            Else
                err.Append("itemsToInheritFrom=Nothing, ")
            End If
            If parentLineItem IsNot Nothing Then
                err.AppendFormat("parentLineItem.LineItemId={0}, ", parentLineItem.LineItemID)
            Else
                err.Append("parentLineItem=Nothing, ")
            End If
            err.AppendFormat("mullLocation={0}, ", mullLocation)
            err.AppendFormat("positionX={0}, ", positionX)
            err.AppendFormat("positionY={0} ", positionY)
            m_logger.ErrorException(err.ToString, ex)
            err = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' String-keyed front of the stock-number path. It checks the codes, looks up the entity and
    ''' the price version, and defers the rest to the object overload.
    ''' </summary>
    Friend Function NewLineItemByStockNumber(catalog As ICatalog, entityId As String, priceVersionCode As String, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, stockNumber As String, itemsToInheritFrom As List(Of LineItem), parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As LineItem

        If catalog Is Nothing Then
            Throw (New ArgumentException("A catalog is required to create the item.", "catalog"))
        End If

        If String.IsNullOrEmpty(entityId) Then
            Throw (New ArgumentException("An entity is required to create the item.", "entityId"))
        End If

        If settings.OperatingMode = OperatingModes.Quoting OrElse settings.OperatingMode = OperatingModes.ReRating Then
            If String.IsNullOrEmpty(priceVersionCode) Then
                Throw (New ArgumentException("A price version is required to create the item.", "priceVersionCode"))
            End If
        End If

        ' An empty or Nothing stock number is refused before any catalog lookup.
        If String.IsNullOrEmpty(stockNumber) Then
            Throw (New ArgumentException("A stock number is required to create the item.", "stockNumber"))
        End If

        Dim entity As IEntity = catalog.Entities(entityId)
        Dim newPriceVersion As IPriceVersion = catalog.GetCurrentPriceVersionByCustomerNumber(entityId, priceVersionCode, customerNumber)

        Return NewLineItemByStockNumber(catalog, entity, newPriceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, stockNumber, itemsToInheritFrom, parentLineItem, mullLocation, positionX, positionY, settings)

    End Function

    ''' <summary>
    ''' Core of the stock-number path. It is the only builder here that also demands a non-empty
    ''' customer number, and it always checks attributes after loading.
    ''' </summary>
    Friend Function NewLineItemByStockNumber(catalog As ICatalog, entity As IEntity, priceVersion As IPriceVersion, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, stockNumber As String, itemsToInheritFrom As List(Of LineItem), parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As LineItem

        If catalog Is Nothing Then
            Throw New ArgumentNullException("catalog", "A catalog is required to create the item.")
        End If

        If entity Is Nothing Then
            Throw New ArgumentNullException("entity", "An entity is required to create the item.")
        End If

        If (Not catalog.Entities.ContainsValue(entity)) Then
            Throw New ArgumentException("The provided entity does not exist in the catalog.", "entity")
        End If

        If settings.OperatingMode = OperatingModes.Quoting OrElse settings.OperatingMode = OperatingModes.ReRating Then
            If priceVersion Is Nothing Then
                Throw New ArgumentNullException("priceVersion", "A price version is required to create the item.")
            End If
        End If

        If String.IsNullOrEmpty(stockNumber) Then
            Throw New ArgumentException("A stock number is required to create the item.", "stockNumber")
        End If

        customerNumber = Trim(customerNumber)

        ' The customer number is tested only after trimming. Nothing, "" and "   " all fail here,
        ' while " 1234 " passes as "1234".
        If String.IsNullOrEmpty(customerNumber) Then
            Throw New ArgumentException("A customer number is required to create the item.", "stockNumber")
        End If


        ' Declared outside the Try so the Catch can dispose a partly built item.
        Dim newLineitem As LineItem = Nothing

        Try
            'create new empty lineitem
            newLineitem = New LineItem(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, settings)

            'add lineitem to mull (if adding a child)
            If parentLineItem IsNot Nothing Then
                ' As on the generic path, the item is cast into the parent's concrete MullSubLines
                ' and added before it is loaded. A failed cast falls to the Catch.
                CType(parentLineItem.MullSubLines, MullSubLines).Add(newLineitem, mullLocation, positionX, positionY, Nothing)
            End If

            'load the item
            newLineitem.LoadByStockNumber(stockNumber, itemsToInheritFrom, True)

            'check all attributes to calculate lineitem data
            newLineitem.CheckAllAttributes(False, False, True)

            'finished
            newLineitem.IsLoading = False

            ' Returned only after LoadByStockNumber, CheckAllAttributes and the IsLoading reset
            ' have all completed.
            Return newLineitem

        Catch ex As Exception
            ' Disposes the unfinished item on any failure, then rethrows the original exception.
            If newLineitem IsNot Nothing Then
                newLineitem.Dispose()
                newLineitem = Nothing
            End If
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Interface entry by book code. It mirrors the stock-number entry: the inherited list is
    ''' converted, and the parent and position are forwarded.
    ''' </summary>
    Private Function NewLineItemByBookCode(catalog As ICatalog, entityId As String, priceVersionCode As String, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, bookcode As String, itemsToInheritFrom As List(Of ILineItem), parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewLineItemByBookCode
        Try
            Return NewLineItemByBookCode(catalog, entityId, priceVersionCode, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, bookcode, ConvertListOfILineItemToListOfLineItem(itemsToInheritFrom), parentLineItem, mullLocation, positionX, positionY, settings)
        Catch ex As Exception
            Dim err As New System.Text.StringBuilder()
            If catalog IsNot Nothing Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If
            err.AppendFormat("entityId={0}, ", entityId)
            err.AppendFormat("priceVersionCode={0}, ", priceVersionCode)
            err.AppendFormat("energyStarZipCode={0}, ", energyStarZipCode)
            err.AppendFormat("isQuote={0}, ", isQuote)
            err.AppendFormat("customerNumber={0}, ", customerNumber)
            err.AppendFormat("lineitemId={0}, ", lineitemId)
            err.AppendFormat("bookcode={0}, ", bookcode)
            If itemsToInheritFrom IsNot Nothing Then
                err.AppendFormat("itemsToInheritFrom.Count={0}, ", itemsToInheritFrom.Count)
            Else
                err.Append("itemsToInheritFrom=Nothing, ")
            End If
            If parentLineItem IsNot Nothing Then
                err.AppendFormat("parentLineItem.LineItemId={0}, ", parentLineItem.LineItemID)
            Else
                err.Append("parentLineItem=Nothing, ")
            End If
            err.AppendFormat("mullLocation={0}, ", mullLocation)
            err.AppendFormat("positionX={0}, ", positionX)
            err.AppendFormat("positionY={0} ", positionY)
            m_logger.ErrorException(err.ToString, ex)
            err = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Object-based entry by book code, with the same logging of parent and position on failure.
    ''' </summary>
    Private Function NewLineItemByBookCode(catalog As ICatalog, entity As IEntity, priceVersion As IPriceVersion, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, bookcode As String, itemsToInheritFrom As List(Of ILineItem), parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewLineItemByBookCode
        Try
            Return NewLineItemByBookCode(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, bookcode, ConvertListOfILineItemToListOfLineItem(itemsToInheritFrom), parentLineItem, mullLocation, positionX, positionY, settings)
        Catch ex As Exception
            Dim err As New System.Text.StringBuilder()
            If catalog IsNot Nothing Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If
            If entity IsNot Nothing Then
                err.AppendFormat("entity={0}, ", entity.EntityID)
            Else
                err.Append("entity=Nothing, ")
            End If
            If priceVersion IsNot Nothing Then
                err.AppendFormat("priceVersion={0}, ", priceVersion.VersionCode)
            Else
                err.Append("priceVersion=Nothing, ")
            End If
            err.AppendFormat("energyStarZipCode={0}, ", energyStarZipCode)
            err.AppendFormat("isQuote={0}, ", isQuote)
            err.AppendFormat("customerNumber={0}, ", customerNumber)
            err.AppendFormat("lineitemId={0}, ", lineitemId)
            err.AppendFormat("bookcode={0}, ", bookcode)
            If itemsToInheritFrom IsNot Nothing Then
                err.AppendFormat("itemsToInheritFrom.Count={0}, ", itemsToInheritFrom.Count)
            Else
                err.Append("itemsToInheritFrom=Nothing, ")
            End If
            If parentLineItem IsNot Nothing Then
                err.AppendFormat("parentLineItem.LineItemId={0}, ", parentLineItem.LineItemID)
            Else
                err.Append("parentLineItem=Nothing, ")
            End If
            err.AppendFormat("mullLocation={0}, ", mullLocation)
            err.AppendFormat("positionX={0}, ", positionX)
            err.AppendFormat("positionY={0} ", positionY)
            m_logger.ErrorException(err.ToString, ex)
            err = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Book-code counterpart of the generic snippet entry. It builds the item with an empty mull
    ''' location and zero coordinates, then applies the fragment. Attribute checking happens inside
    ''' the core overload whatever the operating mode.
    ''' </summary>
    Private Function NewLineItemByBookCode(catalog As ICatalog, entity As IEntity, priceVersion As IPriceVersion, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, bookcode As String, responseStringSnip As String, itemsToInheritFrom As List(Of ILineItem), parentLineItem As ILineItem, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewLineItemByBookCode
        Try
            'create empty lineitem with response string
            Dim li As ILineItem = NewLineItemByBookCode(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, bookcode, ConvertListOfILineItemToListOfLineItem(itemsToInheritFrom), parentLineItem, String.Empty, 0, 0, settings)
            ' The fragment is applied after the core overload's CheckAllAttributes has run, and no
            ' further check follows here.
            ApplyResponseStringSnippet(li, responseStringSnip)
            Return li
        Catch ex As Exception
            Dim err As New System.Text.StringBuilder()
            If (catalog IsNot Nothing) Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If

            ' Like the generic snippet entry, this wrapper logs no parent or position values.
            err.AppendFormat("entityId={0}, ", If(entity IsNot Nothing, entity.EntityID, "Nothing"))
            err.AppendFormat("priceVersionCode={0}, ", If(priceVersion IsNot Nothing, priceVersion.VersionCode, "Nothing"))
            err.AppendFormat("energyStarZipCode={0}, ", energyStarZipCode)
            err.AppendFormat("isQuote={0}, ", isQuote)
            err.AppendFormat("customerNumber={0}, ", customerNumber)
            err.AppendFormat("lineitemId={0}, ", lineitemId)
            err.AppendFormat("bookcode={0}, ", bookcode)
            If itemsToInheritFrom IsNot Nothing Then
                err.AppendFormat("itemsToInheritFrom.Count={0}, ", itemsToInheritFrom.Count)
            Else
                err.Append("itemsToInheritFrom=Nothing, ")
            End If
            m_logger.ErrorException(err.ToString, ex)
            err = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' String-keyed front of the book-code path. Its checks and lookups are the same as on the
    ''' stock-number front, except that no customer number is required.
    ''' </summary>
    Friend Function NewLineItemByBookCode(catalog As ICatalog, entityId As String, priceVersionCode As String, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, bookcode As String, itemsToInheritFrom As List(Of LineItem), parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As LineItem

        If catalog Is Nothing Then
            Throw (New ArgumentException("A catalog is required to create the item.", "catalog"))
        End If

        If String.IsNullOrEmpty(entityId) Then
            Throw (New ArgumentException("An entity is required to create the item.", "entityId"))
        End If

        If settings.OperatingMode = OperatingModes.Quoting OrElse settings.OperatingMode = OperatingModes.ReRating Then
            If String.IsNullOrEmpty(priceVersionCode) Then
                Throw (New ArgumentException("A price version is required to create the item.", "priceVersionCode"))
            End If
        End If

        ' An empty or Nothing book code is refused before any catalog lookup.
        If String.IsNullOrEmpty(bookcode) Then
            Throw (New ArgumentException("A book code is required to create the item.", "bookcode"))
        End If

        Dim entity As IEntity = catalog.Entities(entityId)
        Dim newPriceVersion As IPriceVersion = catalog.GetCurrentPriceVersionByCustomerNumber(entityId, priceVersionCode, customerNumber)

        Return NewLineItemByBookCode(catalog, entity, newPriceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, bookcode, itemsToInheritFrom, parentLineItem, mullLocation, positionX, positionY, settings)

    End Function

    ''' <summary>
    ''' Core of the book-code path. It attaches the item to a parent mull when given, loads it from
    ''' the book code and the inherited items, and always checks attributes.
    ''' </summary>
    Friend Function NewLineItemByBookCode(catalog As ICatalog, entity As IEntity, priceVersion As IPriceVersion, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, bookcode As String, itemsToInheritFrom As List(Of LineItem), parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As LineItem

        If catalog Is Nothing Then
            Throw New ArgumentNullException("catalog", "A catalog is required to create the item.")
        End If

        If entity Is Nothing Then
            Throw New ArgumentNullException("entity", "An entity is required to create the item.")
        End If

        If (Not catalog.Entities.ContainsValue(entity)) Then
            Throw New ArgumentException("The provided entity does not exist in the catalog.", "entity")
        End If

        If settings.OperatingMode = OperatingModes.Quoting OrElse settings.OperatingMode = OperatingModes.ReRating Then
            If priceVersion Is Nothing Then
                Throw New ArgumentNullException("priceVersion", "A price version is required to create the item.")
            End If
        End If

        If String.IsNullOrEmpty(bookcode) Then
            Throw New ArgumentException("A book code is required to create the item.", "bookcode")
        End If

        customerNumber = Trim(customerNumber)

        Dim newLineItem As LineItem = Nothing

        Try
            'create empty lineitem
            newLineItem = New LineItem(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, settings)

            'add lineitem to mull (if adding a child)
            If parentLineItem IsNot Nothing Then
                ' The item joins the parent's mull before LoadByBookCode runs. A parent whose
                ' collection is not the concrete MullSubLines makes the cast throw into the Catch.
                CType(parentLineItem.MullSubLines, MullSubLines).Add(newLineItem, mullLocation, positionX, positionY, Nothing)
            End If

            'load bookcode
            newLineItem.LoadByBookCode(bookcode, itemsToInheritFrom)

            'check all of the attributes to calculate lineitem data
            newLineItem.CheckAllAttributes(False, False, True)

            'finished
            newLineItem.IsLoading = False

            Return newLineItem

        Catch ex As Exception
            ' Disposes the partly built item on any failure and rethrows the original exception.
            If newLineItem IsNot Nothing Then
                newLineItem.Dispose()
                newLineItem = Nothing
            End If
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Supplies PrecedenceTypes.Generic as the default precedence and forwards to the overload that
    ''' takes one. That overload does the logging.
    ''' </summary>
    Private Function NewLineItemByResponseString(catalog As ICatalog, entityId As String, priceVersionCode As String, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, genericDescription As String, responseString As String, parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewLineItemByResponseString
        Return IAttributerEngine_NewLineItemByResponseString(catalog, entityId, priceVersionCode, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, genericDescription, responseString, PrecedenceTypes.Generic, parentLineItem, mullLocation, positionX, positionY, settings)
    End Function

    ''' <summary>
    ''' Response-string entry with an explicit precedence. The log line also includes responseString
    ''' and precedence, so a failing parse can be reproduced from the log.
    ''' </summary>
    Private Function IAttributerEngine_NewLineItemByResponseString(catalog As ICatalog, entityId As String, priceVersionCode As String, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, genericDescription As String, responseString As String, precedence As PrecedenceTypes, parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewLineItemByResponseString
        Try
            Return NewLineItemByResponseString(catalog, entityId, priceVersionCode, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, genericDescription, responseString, precedence, parentLineItem, mullLocation, positionX, positionY, settings)
        Catch ex As Exception
            Dim err As New System.Text.StringBuilder()
            If catalog IsNot Nothing Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If
            err.AppendFormat("entityId={0}, ", entityId)
            err.AppendFormat("priceVersionCode={0}, ", priceVersionCode)
            err.AppendFormat("energyStarZipCode={0}, ", energyStarZipCode)
            err.AppendFormat("isQuote={0}, ", isQuote)
            err.AppendFormat("customerNumber={0}, ", customerNumber)
            err.AppendFormat("lineitemId={0}, ", lineitemId)
            err.AppendFormat("genericDescription={0}, ", genericDescription)
            err.AppendFormat("responseString={0}, ", responseString)
            err.AppendFormat("precedence={0}, ", precedence)
            If parentLineItem IsNot Nothing Then
                err.AppendFormat("parentLineItem.LineItemId={0}, ", parentLineItem.LineItemID)
            Else
                err.Append("parentLineItem=Nothing, ")
            End If
            err.AppendFormat("mullLocation={0}, ", mullLocation)
            err.AppendFormat("positionX={0}, ", positionX)
            err.AppendFormat("positionY={0} ", positionY)
            m_logger.ErrorException(err.ToString, ex)
            err = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Object-based counterpart that also defaults the precedence to Generic.
    ''' </summary>
    Private Function NewLineItemByResponseString(catalog As ICatalog, entity As IEntity, priceVersion As IPriceVersion, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, generic As IGeneric, responseString As String, parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewLineItemByResponseString
        Return IAttributerEngine_NewLineItemByResponseString(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, generic, responseString, PrecedenceTypes.Generic, parentLineItem, mullLocation, positionX, positionY, settings)
    End Function

    ''' <summary>
    ''' Object-based response-string entry. GenericNotFoundException has its own Catch, but it is
    ''' logged with the same fields and rethrown just as the general case is.
    ''' </summary>
    Private Function IAttributerEngine_NewLineItemByResponseString(catalog As ICatalog, entity As IEntity, priceVersion As IPriceVersion, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, generic As IGeneric, responseString As String, precedence As PrecedenceTypes, parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewLineItemByResponseString
        Try
            Return NewLineItemByResponseString(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, generic, responseString, precedence, parentLineItem, mullLocation, positionX, positionY, settings)
        Catch genericNotFoundEx As GenericNotFoundException
            Dim err As New System.Text.StringBuilder()
            If catalog IsNot Nothing Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If
            If entity IsNot Nothing Then
                err.AppendFormat("entity={0}, ", entity.EntityID)
            Else
                err.Append("entity=Nothing, ")
            End If
            If priceVersion IsNot Nothing Then
                err.AppendFormat("priceVersion={0}, ", priceVersion.VersionCode)
            Else
                err.Append("priceVersion=Nothing, ")
            End If
            err.AppendFormat("energyStarZipCode={0}, ", energyStarZipCode)
            err.AppendFormat("isQuote={0}, ", isQuote)
            err.AppendFormat("customerNumber={0}, ", customerNumber)
            err.AppendFormat("lineitemId={0}, ", lineitemId)
            If generic IsNot Nothing Then
                err.AppendFormat("generic={0}, ", generic.GenericItemID)
            Else
                err.Append("generic=Nothing, ")
            End If
            err.AppendFormat("responseString={0}, ", responseString)
            err.AppendFormat("precedence={0}, ", precedence)
            If parentLineItem IsNot Nothing Then
                err.AppendFormat("parentLineItem.LineItemId={0}, ", parentLineItem.LineItemID)
            Else
                err.Append("parentLineItem=Nothing, ")
            End If
            err.AppendFormat("mullLocation={0}, ", mullLocation)
            err.AppendFormat("positionX={0}, ", positionX)
            err.AppendFormat("positionY={0} ", positionY)
            m_logger.ErrorException(err.ToString, genericNotFoundEx)
            err = Nothing
            Throw
        Catch ex As Exception
            Dim err As New System.Text.StringBuilder()
            If catalog IsNot Nothing Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If
            If entity IsNot Nothing Then
                err.AppendFormat("entity={0}, ", entity.EntityID)
            Else
                err.Append("entity=Nothing, ")
            End If
            If priceVersion IsNot Nothing Then
                err.AppendFormat("priceVersion={0}, ", priceVersion.VersionCode)
            Else
                err.Append("priceVersion=Nothing, ")
            End If
            err.AppendFormat("energyStarZipCode={0}, ", energyStarZipCode)
            err.AppendFormat("isQuote={0}, ", isQuote)
            err.AppendFormat("customerNumber={0}, ", customerNumber)
            err.AppendFormat("lineitemId={0}, ", lineitemId)
            If generic IsNot Nothing Then
                err.AppendFormat("generic={0}, ", generic.GenericItemID)
            Else
                err.Append("generic=Nothing, ")
            End If
            err.AppendFormat("responseString={0}, ", responseString)
            err.AppendFormat("precedence={0}, ", precedence)
            If parentLineItem IsNot Nothing Then
                err.AppendFormat("parentLineItem.LineItemId={0}, ", parentLineItem.LineItemID)
            Else
                err.Append("parentLineItem=Nothing, ")
            End If
            err.AppendFormat("mullLocation={0}, ", mullLocation)
            err.AppendFormat("positionX={0}, ", positionX)
            err.AppendFormat("positionY={0} ", positionY)
            m_logger.ErrorException(err.ToString, ex)
            err = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' String-keyed front of the response-string path. Unlike the other string fronts, a Nothing
    ''' catalog here throws ArgumentNullException. A generic description the catalog cannot find
    ''' raises GenericNotFoundException.
    ''' </summary>
    Friend Function NewLineItemByResponseString(catalog As ICatalog, entityId As String, priceVersionCode As String, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, genericDescription As String, responseString As String, precedence As PrecedenceTypes, parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As LineItem

        If catalog Is Nothing Then
            Throw New ArgumentNullException("catalog", "A catalog is required to create the item.")
        End If

        If String.IsNullOrEmpty(entityId) Then
            Throw (New ArgumentException("An entity is required to create the item.", "entityId"))
        End If

        If settings.OperatingMode = OperatingModes.Quoting OrElse settings.OperatingMode = OperatingModes.ReRating Then
            If String.IsNullOrEmpty(priceVersionCode) Then
                Throw (New ArgumentException("A price version is required to create the item.", "priceVersionCode"))
            End If
        End If

        ' The response string is mandatory, because it is what the item is loaded from.
        If String.IsNullOrEmpty(responseString) Then
            Throw (New ArgumentException("A response string is required to create the item.", "responseString"))
        End If

        ' customerNumber reaches the price version lookup untrimmed; the object overload trims it
        ' afterwards.
        Dim entity As IEntity = catalog.Entities(entityId)
        Dim newPriceVersion As IPriceVersion = catalog.GetCurrentPriceVersionByCustomerNumber(entityId, priceVersionCode, customerNumber)
        Dim generic As IGeneric = catalog.FindGeneric(genericDescription)

        If generic Is Nothing Then
            Throw New GenericNotFoundException(genericDescription)
        Else
            Return NewLineItemByResponseString(catalog, entity, newPriceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, generic, responseString, precedence, parentLineItem, mullLocation, positionX, positionY, settings)
        End If

    End Function

    ''' <summary>
    ''' Core of the response-string path. It loads the item from responseString against the given
    ''' generic and precedence, then checks attributes with True as the second argument; every other
    ''' builder here passes False in that position.
    ''' </summary>
    Friend Function NewLineItemByResponseString(catalog As ICatalog, entity As IEntity, priceVersion As IPriceVersion, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, generic As IGeneric, responseString As String, precedence As PrecedenceTypes, parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single, settings As IAttributerSettings) As LineItem

        If catalog Is Nothing Then
            Throw New ArgumentNullException("catalog", "A catalog is required to create the item.")
        End If

        If entity Is Nothing Then
            Throw New ArgumentNullException("entity", "An entity is required to create the item.")
        End If

        If (Not catalog.Entities.ContainsValue(entity)) Then
            Throw New ArgumentException("The provided entity does not exist in the catalog.", "entity")
        End If

        If settings.OperatingMode = OperatingModes.Quoting OrElse settings.OperatingMode = OperatingModes.ReRating Then
            If priceVersion Is Nothing Then
                Throw New ArgumentNullException("priceVersion", "A price version is required to create the item.")
            End If
        End If

        If String.IsNullOrEmpty(responseString) Then
            Throw New ArgumentException("A response string is required to create the item.", "responseString")
        End If

        ' Trim turns Nothing into an empty string, and an empty customer number is accepted on
        ' this path.
        customerNumber = Trim(customerNumber)
        Dim newLineItem As LineItem = Nothing

        Try
            'create new lineitem
            newLineItem = New LineItem(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, settings)

            'add lineitem to mull (if adding a child)
            If parentLineItem IsNot Nothing Then
                ' The item is added to the parent's mull before loading, as on the other paths
                ' that take a parent.
                CType(parentLineItem.MullSubLines, MullSubLines).Add(newLineItem, mullLocation, positionX, positionY, Nothing)
            End If

            'load the lineitem by response string
            newLineItem.LoadByResponseString(generic, responseString, precedence, False, Nothing)

            'check all of the attributes to calculate the lineitem data
            newLineItem.CheckAllAttributes(False, True, True)

            'finished
            newLineItem.IsLoading = False

            Return newLineItem

        Catch pgnf_ex As GenericNotFoundException
            If newLineItem IsNot Nothing Then
                newLineItem.Dispose()
                newLineItem = Nothing
            End If
            Throw
        Catch ex As Exception
            If newLineItem IsNot Nothing Then
                newLineItem.Dispose()
                newLineItem = Nothing
            End If
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Interface entry for templates built from a response string. Its log line covers the catalog,
    ''' entity, generic and response string, but not lineitemId.
    ''' </summary>
    Private Function IAttributerEngine_NewTemplateByResponseString(catalog As ICatalog, entity As IEntity, lineitemId As String, generic As IGeneric, responseString As String, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewTemplateByResponseString
        Try
            Return NewTemplateByResponseString(catalog, entity, lineitemId, generic, responseString, settings)
        Catch ex As Exception
            Dim err As New System.Text.StringBuilder()
            If catalog IsNot Nothing Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If
            If entity IsNot Nothing Then
                err.AppendFormat("entity={0}, ", entity.EntityID)
            Else
                err.Append("entity=Nothing, ")
            End If
            If generic IsNot Nothing Then
                err.AppendFormat("generic={0}, ", generic.GenericItemID)
            Else
                err.Append("generic=Nothing, ")
            End If
            err.AppendFormat("responseString={0} ", responseString)
            m_logger.ErrorException(err.ToString, ex)
            err = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds a template: no price version, an empty energy-star ZIP code, the quote flag set to
    ''' True and empty customer numbers. For that reason no operating-mode check for a price version
    ''' is made here, and no mull is involved.
    ''' </summary>
    Friend Function NewTemplateByResponseString(catalog As ICatalog, entity As IEntity, lineitemId As String, generic As IGeneric, responseString As String, settings As IAttributerSettings) As LineItem

        If catalog Is Nothing Then
            Throw New ArgumentNullException("catalog", "A catalog is required to create the item.")
        End If

        If entity Is Nothing Then
            Throw New ArgumentNullException("entity", "An entity is required to create the item.")
        End If

        If (Not catalog.Entities.ContainsValue(entity)) Then
            Throw New ArgumentException("The provided entity does not exist in the catalog.", "entity")
        End If

        ' A template still needs a response string to load from.
        If String.IsNullOrEmpty(responseString) Then
            Throw (New ArgumentException("A response string is required to create the item.", "responseString"))
        End If


        Dim newLineItem As LineItem = Nothing

        ' The four-argument LoadByResponseString overload is used here, so no precedence is
        ' passed, unlike on the line-item path.
        Try
            'create a new lineitem
            newLineItem = New LineItem(catalog, entity, Nothing, String.Empty, True, String.Empty, String.Empty, lineitemId, settings)

            'load it by response string
            newLineItem.LoadByResponseString(generic, responseString, False, Nothing)

            'check all of the attributes
            newLineItem.CheckAllAttributes(False, False, True)

            'finished
            newLineItem.IsLoading = False

            ' Returned only after loading, CheckAllAttributes and the IsLoading reset have all
            ' succeeded.
            Return newLineItem

        Catch ex As Exception
            ' Disposes the unfinished template on any failure and rethrows the original exception.
            If newLineItem IsNot Nothing Then
                newLineItem.Dispose()
                newLineItem = Nothing
            End If
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Interface entry for templates built from a generic. It logs the catalog, entity and generic
    ''' on failure.
    ''' </summary>
    Private Function IAttributerEngine_NewTemplateByGeneric(catalog As ICatalog, entity As IEntity, lineitemId As String, generic As IGeneric, settings As IAttributerSettings) As ILineItem Implements IAttributerEngine.NewTemplateByGeneric
        Try
            Return NewTemplateByGeneric(catalog, entity, lineitemId, generic, settings)
        Catch ex As Exception
            Dim err As New System.Text.StringBuilder()
            If catalog IsNot Nothing Then
                err.AppendFormat("catalog={0} ({1}), ", catalog.CatalogConfig.CatalogName, catalog.CatalogConfig.CatalogID)
            Else
                err.Append("catalog=Nothing, ")
            End If
            If entity IsNot Nothing Then
                err.AppendFormat("entity={0}, ", entity.EntityID)
            Else
                err.Append("entity=Nothing, ")
            End If
            If generic IsNot Nothing Then
                err.AppendFormat("generic={0} ", generic.GenericItemID)
            Else
                err.Append("generic=Nothing ")
            End If
            m_logger.ErrorException(err.ToString, ex)
            err = Nothing
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds a template from a generic alone, with the same empty pricing and customer values as
    ''' the response-string template. It passes no inherited items and always checks attributes.
    ''' </summary>
    Friend Function NewTemplateByGeneric(catalog As ICatalog, entity As IEntity, lineitemId As String, generic As IGeneric, settings As IAttributerSettings) As LineItem

        If catalog Is Nothing Then
            Throw New ArgumentNullException("catalog", "A catalog is required to create the item.")
        End If

        If entity Is Nothing Then
            Throw New ArgumentNullException("entity", "An entity is required to create the item.")
        End If

        If (Not catalog.Entities.ContainsValue(entity)) Then
            Throw New ArgumentException("The provided entity does not exist in the catalog.", "entity")
        End If

        Dim newLineItem As LineItem = Nothing

        Try
            'create a new lineitem
            newLineItem = New LineItem(catalog, entity, Nothing, String.Empty, True, String.Empty, String.Empty, lineitemId, settings)

            'load it by generic
            newLineItem.LoadByGeneric(generic, Nothing)

            'check all of the attributes
            newLineItem.CheckAllAttributes(False, False, True)

            'finished
            newLineItem.IsLoading = False

            Return newLineItem

        Catch ex As Exception
            ' Disposes the unfinished template on any failure and rethrows the original exception.
            If newLineItem IsNot Nothing Then
                newLineItem.Dispose()
                newLineItem = Nothing
            End If
            Throw
        End Try

    End Function

#End Region

#Region "IDisposable Support"
    ''' <summary>
    ''' Set to True by the first call to Dispose and never reset; later calls simply set it again.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

#End Region

End Class
