' Keeps the loaded product catalogs in a collection keyed by catalog Guid, so each can be found by
' position, by key, or by a linear search on database, EPC or entity identifiers. AddCatalog
' drives loading: CreateCatalogFromAssembly loads a catalog assembly from the context's path and
' instantiates the first type implementing the product-catalog interface.
' InitializeInnerProductCatalog then passes that object its resolved search and drawings paths,
' and the result is wrapped in a Catalog that takes the next index. ResetInnerProductCatalog
' repeats the load and initialization for a Catalog already in the collection, keeping its index.
' Disposing the collection disposes every Catalog it holds and then empties it.
Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces

'Deriving from KeyedCollection allows us to look-up items by Index and also Key.
'Note though that the Key - CatalogID - can't be changed once the object has been added to the collection.
'If we need a sort-order to use this we'll have to think about how to handle that.

Friend Class CatalogCollection
    Inherits KeyedCollection(Of Guid, Catalog)
    Implements IDisposable
    Implements Interfaces.CatalogManager.ICatalogCollection


    ''' <summary>
    ''' The owning manager, whose CustomerInfoXml is handed to every Catalog initialized here, both
    ''' on add and on reset.
    ''' </summary>
    Private m_catalogManager As CatalogManager
    ''' <summary>
    ''' Only the assembly loading and instantiation steps log through this; the other methods report
    ''' errors through their ErrorHandler blocks.
    ''' </summary>
    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger
    Private disposedValue As Boolean = False ' To detect redundant calls    
    Public Sub New(catalogManager As CatalogManager)
        m_catalogManager = catalogManager
    End Sub


    Protected Overridable Sub Dispose(disposing As Boolean)

        ' The flag is set whether or not disposing is True, so any later call skips the cleanup
        ' either way.
        If Not Me.disposedValue Then
            If disposing Then
                ' https://docs.microsoft.com/en-us/dotnet/standard/garbage-collection/implementing-dispose 
                For Each cat As Catalog In Me
                    ' Each catalog is disposed before the collection is emptied, so Clear only
                    ' drops references to objects already disposed.
                    cat.Dispose()
                Next
                Me.Clear()

            End If

        End If
        Me.disposedValue = True

    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


#Region " ICatalogCollection Members "

    ''' <summary>
    ''' Forwards to the base Count, so callers going through ICatalogCollection see the same number
    ''' as callers of this class.
    ''' </summary>
    Private ReadOnly Property ICatalogCollection_Count() As Integer Implements Interfaces.CatalogManager.ICatalogCollection.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    ''' <summary>
    ''' Shadows the base indexer so interface callers get an ICatalog by position; an index outside
    ''' 0 to Count-1 still throws from the base collection.
    ''' </summary>
    Public Shadows ReadOnly Property Item(ByVal index As Integer) As Interfaces.CatalogManager.ICatalog Implements Interfaces.CatalogManager.ICatalogCollection.Item
        Get
            Return MyBase.Item(index)
        End Get
    End Property

    Public Shadows ReadOnly Property Item(ByVal CatalogID As Guid) As Interfaces.CatalogManager.ICatalog Implements Interfaces.CatalogManager.ICatalogCollection.Item
        Get
            On Error GoTo ErrorHandler

            Dim retCatalog As Interfaces.CatalogManager.ICatalog = Nothing

            ' The base key indexer throws for an unknown key, so Contains is checked first and an
            ' unknown Guid returns Nothing instead of reaching the error handler.
            If MyBase.Contains(CatalogID) Then
                retCatalog = MyBase.Item(CatalogID)
            End If

            Return retCatalog

' Reached only through On Error, since the normal path returns above.
ErrorHandler:
            If HuntERR31.ErrMustStop() Then Resume
            HuntERR31.ErrorIn("CatalogCollection.ICatalogCollection_Item(key)", CatalogID, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    Public Function ItemByDatabaseID(isDatabaseID As String) As Interfaces.CatalogManager.ICatalog Implements Interfaces.CatalogManager.ICatalogCollection.ItemByDatabaseID
        On Error GoTo ErrorHandler
        Dim retVal As Interfaces.CatalogManager.ICatalog = Nothing

        ' Linear scan in insertion order that compares case-insensitively under
        ' CompareMethod.Text; the first matching CompanyDatabaseID wins, so a duplicate ID later
        ' in the collection is never returned.
        For Each cat As Interfaces.CatalogManager.ICatalog In Me
            With cat.CatalogConfig
                If 0 = StrComp(isDatabaseID, .CompanyDatabaseID, CompareMethod.Text) Then
                    retVal = cat
                    Exit For
                End If
            End With
        Next

        Return retVal

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CatalogCollection.ICatalogCollection_ItemByDatabaseID(isDatabaseID)", isDatabaseID, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function ItemByEntityID(isEntityID As String) As Interfaces.CatalogManager.ICatalog Implements Interfaces.CatalogManager.ICatalogCollection.ItemByEntityID
        On Error GoTo ErrorHandler
        Dim retVal As Interfaces.CatalogManager.ICatalog = Nothing

        Dim cat As Interfaces.CatalogManager.ICatalog

        ' Searches every entity of every catalog and returns the catalog that owns the first
        ' entity whose ID matches, ignoring case.
        For Each cat In Me
            Dim ent As Interfaces.CatalogManager.IEntity
            For Each ent In cat.Entities
                If 0 = StrComp(isEntityID, ent.EntityID, CompareMethod.Text) Then
                    retVal = cat
                    Exit For
                End If
            Next
            ' The inner Exit For only leaves the entity loop, so this check is what stops the scan
            ' over catalogs once a match is found.
            If retVal IsNot Nothing Then Exit For
        Next

        Return retVal

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CatalogCollection.ICatalogCollection_ItemByDatabaseID(isEntityID)", isEntityID, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function


    Public Function ItemByEPCID(isEPCID As String) As Interfaces.CatalogManager.ICatalog Implements Interfaces.CatalogManager.ICatalogCollection.ItemByEPCID
        On Error GoTo ErrorHandler
        Dim retVal As Interfaces.CatalogManager.ICatalog = Nothing


        ' Uses the same first-match, case-insensitive scan as ItemByDatabaseID, applied to
        ' CompanyEPCID.
        For Each cat As Interfaces.CatalogManager.ICatalog In Me
            With cat.CatalogConfig
                If 0 = StrComp(isEPCID, .CompanyEPCID, CompareMethod.Text) Then
                    retVal = cat
                    Exit For
                End If
            End With
        Next

        Return retVal


ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CatalogCollection.ICatalogCollection_ItemByEPCID(isEPCID)", isEPCID, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

#Region " ICatalogCollection IEnumerable(Of T) Members "

    ''' <summary>
    ''' The base enumerator yields Catalog items; because IEnumerator(Of T) is covariant, it can be
    ''' returned as an enumerator of ICatalog.
    ''' </summary>
    Private Function ICatalogCollection_GetEnumerator() As System.Collections.Generic.IEnumerator(Of Interfaces.CatalogManager.ICatalog) Implements System.Collections.Generic.IEnumerable(Of Interfaces.CatalogManager.ICatalog).GetEnumerator

        Return MyBase.GetEnumerator

    End Function


#End Region

#Region " ICatalogCollection Methods "

    Private Function ICatalogCollection_Contains(CatalogID As Guid) As Boolean Implements Interfaces.CatalogManager.ICatalogCollection.Contains

        Return MyBase.Contains(CatalogID)

    End Function

#End Region

#End Region

    Friend Function AddCatalog(initializationContext As Interfaces.CatalogManager.ICatalogInitializationContext, settings As Interfaces.ISettings, listener As Interfaces.IProgressIndicator) As Catalog
        On Error GoTo ErrorHandler

        ' Nothing comes back when the assembly, its types or the instance cannot be made, and in
        ' that case nothing is added.
        Dim innerCatalog As Interfaces.ProductCatalogs.ICatalog = CreateCatalogFromAssembly(initializationContext)
        If innerCatalog Is Nothing Then Return Nothing

        Dim cid As Guid = innerCatalog.CatalogInfo.CatalogID
        ' The duplicate check uses the inner catalog's ID before any wrapper exists; a catalog
        ' whose ID is already loaded is disposed and Nothing is returned, leaving the collection
        ' unchanged.
        If MyBase.Contains(cid) Then
            innerCatalog.Dispose()
            Return Nothing
        Else
            If listener IsNot Nothing Then
                listener.Caption = innerCatalog.CatalogInfo.CatalogName
            End If
        End If

        InitializeInnerProductCatalog(innerCatalog, initializationContext)

        ' The index is the count before adding, so with two catalogs loaded the third gets index
        ' 2, which matches its position after Add.
        Dim ndx As Integer = MyBase.Count

        Dim retCat As Catalog
        retCat = New Catalog(initializationContext, Me)
        retCat.InitializeObject(ndx, innerCatalog, settings, m_catalogManager.CustomerInfoXml)
        ' Add takes the key from GetKeyForItem, so the Catalog's CatalogConfig must already give
        ' its ID at this point; the base collection throws if that key is already present.
        MyBase.Add(retCat)
        ' Progress advances only for catalogs that were actually added; duplicates and failed
        ' loads leave Value unchanged.
        If listener IsNot Nothing Then listener.Value += 1
        Return retCat

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CatalogCollection.AddCatalog(initializationContext,settings,listener)", New Object() {initializationContext, settings, listener}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Rebuilds the inner product catalog of a Catalog already in the collection; the same Catalog
    ''' object stays in place, and its settings come from the container rather than from a
    ''' parameter.
    ''' </summary>
    Friend Sub ResetInnerProductCatalog(catalog As Catalog, initializationContext As Interfaces.CatalogManager.ICatalogInitializationContext)

        On Error GoTo ErrorHandler

        Dim innerCatalog As Interfaces.ProductCatalogs.ICatalog = CreateCatalogFromAssembly(initializationContext)
        InitializeInnerProductCatalog(innerCatalog, initializationContext)
        ' The existing index is read through the ICatalog interface and passed back in, so the
        ' reinitialized catalog keeps its position.
        Dim ndx As Integer = DirectCast(catalog, Interfaces.CatalogManager.ICatalog).Index
        catalog.InitializeObject(ndx, innerCatalog, MyQuickQuoteContainerProperty.QQContainer.Settings, m_catalogManager.CustomerInfoXml)
        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CatalogCollection.ResetInnerProductCatalog(catalog,initializationContext)", New Object() {catalog, initializationContext}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Supplies the Guid key used by Add and by every lookup by Guid.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(ByVal item As Catalog) As Guid
        Return item.CatalogConfig.CatalogID
    End Function

    'Instantiates the ProductCatalog object by loading the assembly and making the object.
    Private Function CreateCatalogFromAssembly(catInfo As Interfaces.CatalogManager.ICatalogInitializationContext) As Interfaces.ProductCatalogs.ICatalog

        ' Each stage runs only if the previous one produced something, and failures are logged and
        ' end in a Nothing result rather than an exception.
        Dim assem As System.Reflection.Assembly = Nothing
        Dim ci As Interfaces.ProductCatalogs.ICatalog = Nothing

        'load the assembly defined in the appsettings for the given catno
        Try
            assem = System.Reflection.Assembly.LoadFile(catInfo.AssemblyPath)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("Problem loading catalog assembly '{0}'", catInfo.Name), ex)
        End Try
        Dim atypes() As System.Type = Nothing
        If assem IsNot Nothing Then
            Try
                atypes = assem.GetTypes
            Catch ex1 As Reflection.ReflectionTypeLoadException
                ' For a type-load failure only the first loader exception is logged, and atypes
                ' stays Nothing so no instance is made.
                m_logger.ErrorException(String.Format("Problem loading catalog assembly types '{0}'", catInfo.Name), ex1.LoaderExceptions(0))
            Catch ex2 As Exception
                m_logger.ErrorException(String.Format("Problem loading catalog assembly types '{0}'", catInfo.Name), ex2)
            End Try

        End If

        If atypes IsNot Nothing Then


            Dim rt As System.Type = GetType(Interfaces.ProductCatalogs.ICatalog)

            For Each t As System.Type In atypes

                'If the current type is assignable to our required base class....
                If rt.IsAssignableFrom(t) Then

                    Try
                        ' No constructor arguments are passed, so the type is created through its
                        ' parameterless constructor.
                        ci = CType(assem.CreateInstance(t.FullName, False, Reflection.BindingFlags.Default, Nothing, Nothing, Nothing, Nothing), Interfaces.ProductCatalogs.ICatalog)
                    Catch ex As Exception
                        m_logger.ErrorException(String.Format("Problem loading catalog object '{0}'", catInfo.Name), ex)
                        ci = Nothing
                    End Try
                    ' The loop stops at the first assignable type even when creating it failed, so
                    ' later matching types are never tried.
                    Exit For
                End If
            Next
        End If

        Return ci

    End Function

    ''' <summary>
    ''' Resolves the two paths the product catalog is initialized with, reading program settings
    ''' keyed by the catalog Guid and falling back to the initialization context.
    ''' </summary>
    Private Sub InitializeInnerProductCatalog(productCatalog As Interfaces.ProductCatalogs.ICatalog, initializationContext As Interfaces.CatalogManager.ICatalogInitializationContext)
        Dim cid As Guid = productCatalog.CatalogInfo.CatalogID

        'the searchpath defined in the app settings
        Dim searchPath = MyQuickQuoteContainerProperty.QQContainer.Settings.ReadProgramSetting(cid.ToString, "MIDEVIOEngineDB")
        Dim drawingsPath As String
        'let's just see if the path in the quickquote.exe.config is valid.
        If Not System.IO.File.Exists(searchPath) Then searchPath = initializationContext.DataPath
        ' The setting is kept only when it names an existing file; otherwise the context's
        ' DataPath is used, and when that is also empty this fixed file name is passed instead.
        If String.IsNullOrEmpty(searchPath) Then searchPath = "this_path_has_no_directory_part.txt"
        Dim p = MyQuickQuoteContainerProperty.QQContainer.Settings.ReadProgramSetting(cid.ToString, "DrawingsFolder")
        drawingsPath = initializationContext.DrawingsPath
        ' The drawings setting is replaced only when its folder does not exist and the context's
        ' drawings folder does. Otherwise the setting is passed on even if it does not exist.
        If (Not System.IO.Directory.Exists(p)) AndAlso IO.Directory.Exists(drawingsPath) Then
            p = drawingsPath
        End If

        ' Runs before the Catalog wrapper's InitializeObject in both AddCatalog and
        ' ResetInnerProductCatalog, so the wrapper always receives an already initialized product
        ' catalog.
        productCatalog.InitializeObject(searchPath, p, initializationContext)
        Dim catalogInfo As Object = productCatalog.CatalogInfo
        Dim dataManager As Object = productCatalog.DataManager
    End Sub

End Class
