''' <summary>
''' Represents one product group within a product line. It holds values fixed at construction and
''' looks up its localized description through the data manager on each read. Its generics load
''' lazily under a lock on first access, and ClearGenerics discards them so the next access reloads.
''' GraphicFileName looks in a drawings folder for an image named after the group.
''' ShouldBeVisibleToUser combines the sort key, the generics and the catalog's permission rules to
''' decide whether the group is shown.
''' </summary>
Friend Class ProductGroup
    Implements Interfaces.CatalogManager.IProductGroup

    Private m_isAccessory As Boolean
    Private m_isMull As Boolean
    Private m_descriptionLxId As Integer
    Private m_productLineId As String
    Private m_productGroupId As String
    Private m_productGroupSortKey As Integer
    Private m_shortDescription As String
    Private m_isEnabledForDisplay As Boolean

    ''' <summary>
    ''' The catalog and data manager are handed to the GenericCollection when it is created. The
    ''' catalog also supplies the permission rules used by the visibility check.
    ''' </summary>
    Private m_catalog As Interfaces.CatalogManager.ICatalog
    Private m_dataManager As Interfaces.ProductCatalogs.IDataManager
    Private m_productLine As Interfaces.CatalogManager.IProductLine

    ''' <summary>
    ''' Guards creation and clearing of m_genericCollection, so concurrent readers build it at most
    ''' once per load.
    ''' </summary>
    Private m_lockObject As New Object
    Private m_genericCollection As GenericCollection

    Public Sub New(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                   ByVal dataManager As Interfaces.ProductCatalogs.IDataManager,
                   ByVal productGroupId As String,
                   ByVal productGroupSortKey As Integer,
                   ByVal descriptionLxId As Integer,
                   ByVal shortDescription As String,
                   ByVal isMull As Boolean,
                   ByVal isAccessory As Boolean,
                   ByVal productLineId As String,
                   ByVal productLine As Interfaces.CatalogManager.IProductLine)
        Me.m_catalog = catalog
        Me.m_dataManager = dataManager
        Me.m_productGroupId = productGroupId
        Me.m_productGroupSortKey = productGroupSortKey
        Me.m_descriptionLxId = descriptionLxId
        Me.m_shortDescription = shortDescription
        Me.m_isMull = isMull
        Me.m_isAccessory = isAccessory
        Me.m_productLineId = productLineId
        Me.m_productLine = productLine
    End Sub

#Region " IProductGroup Implementation "

    Public ReadOnly Property Description() As String Implements Interfaces.CatalogManager.IProductGroup.Description
        Get
            ' Not cached: each read calls the data manager with the stored LxId.
            Return m_dataManager.GetStringForLxId(m_descriptionLxId)
        End Get
    End Property

    Public ReadOnly Property Generics() As GenericCollection
        Get
            SyncLock m_lockObject
                ' On first access the collection is built for this group and line. Later callers
                ' get the same instance until ClearGenerics sets it back to Nothing.
                If m_genericCollection Is Nothing _
                    Then m_genericCollection = New GenericCollection(m_catalog,
                                                                     m_dataManager,
                                                                     m_productGroupId, m_productLine)
                Return m_genericCollection
            End SyncLock
        End Get
    End Property
    Private ReadOnly Property Infrastructure_Generics() As Interfaces.CatalogManager.IGenericCollection _
        Implements Interfaces.CatalogManager.IProductGroup.Generics
        Get
            ' Interface-typed view of Generics, so access through IProductGroup goes through the
            ' same lazy load.
            Return Me.Generics
        End Get
    End Property


    ''' <summary>
    ''' The reference is dropped under the same lock, so the next Generics read reloads from the
    ''' data manager. Callers already holding the old collection keep it.
    ''' </summary>
    Public Sub ClearGenerics()
        SyncLock m_lockObject
            m_genericCollection = Nothing
        End SyncLock
    End Sub

    Public ReadOnly Property IsAccessory() As Boolean Implements Interfaces.CatalogManager.IProductGroup.IsAccessory
        Get
            Return m_isAccessory
        End Get
    End Property

    Public ReadOnly Property IsMull() As Boolean Implements Interfaces.CatalogManager.IProductGroup.IsMull
        Get
            Return m_isMull
        End Get
    End Property

    Public ReadOnly Property ProductLineID() As String Implements Interfaces.CatalogManager.IProductGroup.ProductLineID
        Get
            Return m_productLineId
        End Get
    End Property

    Public ReadOnly Property ProductLine() As Interfaces.CatalogManager.IProductLine _
        Implements Interfaces.CatalogManager.IProductGroup.ProductLine
        Get
            Return m_productLine
        End Get
    End Property

    Public ReadOnly Property ProductGroupID() As String Implements Interfaces.CatalogManager.IProductGroup.ProductGroupID
        Get
            Return m_productGroupId
        End Get
    End Property

    Public ReadOnly Property ProductGroupSortKey() As Integer _
        Implements Interfaces.CatalogManager.IProductGroup.ProductGroupSortKey
        Get
            Return m_productGroupSortKey
        End Get
    End Property

    Public ReadOnly Property ShortDescription() As String _
        Implements Interfaces.CatalogManager.IProductGroup.ShortDescription
        Get
            Return m_shortDescription
        End Get
    End Property

    Public Property IsEnabledForDisplay() As Boolean Implements Interfaces.CatalogManager.IProductGroup.IsEnabledForDisplay
        Get
            Return m_isEnabledForDisplay
        End Get
        Set(ByVal value As Boolean)
            m_isEnabledForDisplay = value
        End Set
    End Property

    Private Function GraphicFileName(ByVal drawingsFolder As String) As String _
    Implements Interfaces.CatalogManager.IProductGroup.GraphicFileName

        Const NO_GRAPHIC As String = ""

        On Error GoTo ErrorHandler

        Dim retVal As String = NO_GRAPHIC
        Dim prefix As String
        Dim testname As String

        ' The group id is trimmed first. For example, folder "Drawings" with id "12 " gives the
        ' prefix "Drawings\ProductGroup12".
        prefix = IO.Path.Combine(drawingsFolder, "ProductGroup" & Trim(Me.m_productGroupId))
        testname = prefix & ".png"

        ' Extensions are tried in the order png, jpg, ico, and the first existing file wins, so a
        ' png hides a jpg of the same name. If none exists, the result is an empty string.
        If (IO.File.Exists(testname)) Then
            retVal = testname
        Else
            testname = prefix & ".jpg"
            If (IO.File.Exists(testname)) Then
                retVal = testname
            Else 'Check the old icon format
                testname = prefix & ".ico"
                If (IO.File.Exists(testname)) Then
                    retVal = testname
                Else
                    retVal = NO_GRAPHIC
                End If
            End If
        End If

        Return retVal

ErrorHandler:
        ' When ErrMustStop returns True, Resume re-runs the statement that raised the error.
        ' Otherwise the error is reported with EA_NORERAISE and the caller gets an empty string,
        ' the same result as when no file exists.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ProductGroup.IProductGroup_GraphicFileName(drawingsFolder)", drawingsFolder, HuntERR31.HuntERR31.EA_NORERAISE, Nothing, "ProductGroupID", m_productGroupId, Nothing)
        Return String.Empty
    End Function

#End Region

    Public Function ShouldBeVisibleToUser(ByVal customerNumber As String,
                                          ByVal entityId As String,
                                          ByVal priceVersion As String) As Boolean Implements Interfaces.CatalogManager.IProductGroup.ShouldBeVisibleToUser
        Const METHOD_NAME As String = "ProductGroup.ShouldBeVisibleToUser(customerNumber,entityId,priceVersion)"

        On Error GoTo ErrorHandler

        Dim retVal As Boolean = True

        ' Each check runs only while retVal is still True. A negative sort key hides the group
        ' before any generics are loaded.
        If retVal Then retVal = (m_productGroupSortKey >= 0)

        ' Reading Generics here may trigger the lazy load. A group with no generics is hidden.
        If retVal Then retVal = (Me.Generics.Count > 0)

        If retVal Then
            Dim genericsOK As Boolean = False

            For Each generic As Interfaces.CatalogManager.IGeneric In Me.Generics
                ' Select Case False matches the first check that returns False. Those cases have
                ' empty bodies, so that generic is rejected, its remaining checks are skipped and
                ' the loop moves on. Only a generic passing all three checks reaches Case Else,
                ' which marks the group visible and ends the loop.
                Select Case False
                    Case generic.IsVisibleToEntity(entityId)
                    Case m_catalog.IsGenericPermitted(entityId, priceVersion, customerNumber, generic.GenericItemID)
                    Case m_catalog.SpecialRules.GenericIsPermittedOnMainLine(generic.GenericItemID, entityId, priceVersion, customerNumber)
                    Case Else
                        genericsOK = True
                        Exit For
                End Select
            Next

            retVal = genericsOK
        End If

        Return retVal

ErrorHandler:
        ' Same handling as in GraphicFileName, but the three arguments are passed as an array and
        ' EA_DEFAULT is used.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, New Object() {customerNumber, entityId, priceVersion}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
End Class
