' Exposes one generic product record to the catalog manager and adds catalog-rule results on top
' of the raw data. The constructor stores the catalog, data manager, product line and record,
' then, when the data manager supports rules, runs the alternate-description and MIDEVIO rules for
' the catalog's configured entity. The frame-generic flag is fixed once at construction. End rule
' codes and the master generic are resolved lazily on first read and cached, and ClearRules lets
' the end rule codes be resolved again. Visibility and mull-rule queries take an entity id and
' call back into the data manager or catalog special rules on every call.
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports NLog

''' <summary>
''' Wraps one generic product record. Fixed fields are read straight from the data object.
''' Catalog rules add an alternate description, MIDEVIO visibility, frame status, end rules and mull
''' rules, which are evaluated at construction or on demand.
''' </summary>
Friend Class Generic
    Implements Interfaces.CatalogManager.IGeneric

#Region " Private Variables "

    Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()

    Private m_catalog As Interfaces.CatalogManager.ICatalog = Nothing
    Private m_dataManager As IDataManager = Nothing
    Private m_productLine As EltaVex.QuickQuote.Interfaces.CatalogManager.IProductLine = Nothing

    Private m_data As Interfaces.Model.IGeneric = Nothing

    ''' <summary>
    ''' Filled only by RefreshAlternateDescription. It stays empty when rules are unsupported or no
    ''' rule returns text.
    ''' </summary>
    Private m_alternateDescription As String = String.Empty
    Private m_useAlternateDescription As Boolean = False
    ''' <summary>
    ''' False until a refresh runs. After that it holds the result for whichever entity was
    ''' evaluated last.
    ''' </summary>
    Private m_midevioVisible As Boolean = False

#End Region

#Region " Public Properties "

#Region " Data Properties "

    Public ReadOnly Property AddOnPercent() As Double Implements Interfaces.CatalogManager.IGeneric.AddOnPercent
        Get
            Return m_data.AddOnPercent
        End Get
    End Property

    Private ReadOnly Property IGeneric_Description() As String Implements Interfaces.CatalogManager.IGeneric.Description
        Get
            ' A non-negative DescriptionLxId means the text is fetched through GetStringForLxId.
            ' Any negative id falls back to the raw Description.
            If m_data.DescriptionLxId >= 0 Then
                Return m_dataManager.GetStringForLxId(m_data.DescriptionLxId)
            Else
                Return m_data.Description
            End If
        End Get
    End Property

    Public ReadOnly Property EndFormula() As String Implements Interfaces.CatalogManager.IGeneric.EndFormula
        Get
            Return m_data.EndFormula
        End Get
    End Property

    Public ReadOnly Property PriceFormula() As String Implements Interfaces.CatalogManager.IGeneric.PriceFormula
        Get
            Return m_data.PriceFormula
        End Get
    End Property

    ' Following are used to lazy lookup the end rule codes on the generic to avoid
    '  issues in other setups.
    Private m_endRuleCodeLookupDone As Boolean = False
    ''' <summary>
    ''' Guards m_endRuleCodes and m_endRuleCodeLookupDone together, so concurrent first reads run
    ''' the lookup once and ClearRules cannot interleave with it.
    ''' </summary>
    Private m_endRuleLockObject As Object = New Object()
    Private m_endRuleCodes() As String

    Private ReadOnly Property IGeneric_EndRuleCodes() As String() Implements Interfaces.CatalogManager.IGeneric.EndRuleCodes
        Get
            Dim returnVal() As String
            SyncLock m_endRuleLockObject
                If Not m_endRuleCodeLookupDone Then
                    ' Codes assigned directly on the record take precedence. The catalog
                    ' configuration is consulted only when that array is empty.
                    If m_data.EndRuleCodes.Length > 0 Then
                        ' We received direct assignment of end rule codes on the generic
                        m_endRuleCodes = m_data.EndRuleCodes
                    Else
                        ' Look up the end rule codes by generic from the catalog config
                        Dim endRuleCode As String
                        endRuleCode = m_catalog.GetEndRuleCode(m_data.Name)
                        If String.IsNullOrEmpty(endRuleCode) Then
                            ' A "*" entry acts as the catalog-wide default when this generic's
                            ' name has no end rule code of its own.
                            endRuleCode = m_catalog.GetEndRuleCode("*")
                        End If
                        If String.IsNullOrEmpty(endRuleCode) Then
                            m_endRuleCodes = New String() {}
                        Else
                            ' The split does no trimming. Example: "A,B" gives {"A","B"}, while
                            ' "A, B" gives {"A"," B"}.
                            m_endRuleCodes = endRuleCode.Split(","c)
                        End If
                    End If
                    m_endRuleCodeLookupDone = True
                End If
                ' Every caller gets the same cached array instance, not a copy.
                returnVal = m_endRuleCodes
            End SyncLock
            Return returnVal
        End Get
    End Property

    Public Sub ClearRules()
        SyncLock m_endRuleLockObject
            ' ReDim to -1 leaves a zero-length array. Clearing the flag makes the next
            ' EndRuleCodes read repeat the full lookup.
            ReDim m_endRuleCodes(-1)
            m_endRuleCodeLookupDone = False
        End SyncLock
    End Sub

    Public ReadOnly Property GenericItemID() As String Implements Interfaces.CatalogManager.IGeneric.GenericItemID
        Get
            Return m_data.Name
        End Get
    End Property

    Public ReadOnly Property IsFrameGeneric() As Boolean Implements Interfaces.CatalogManager.IGeneric.IsFrameGeneric
        Get
            Return m_isFrameGeneric
        End Get
    End Property
    Private m_isFrameGeneric As Boolean

    Private m_masterGeneric As IGeneric = Nothing
    Private ReadOnly Property IGeneric_MasterGeneric As IGeneric Implements Interfaces.CatalogManager.IGeneric.MasterGeneric
        Get
            ' The master generic is resolved on first read without locking. If the lookup yields
            ' Nothing, it is tried again on each later read.
            If m_masterGeneric Is Nothing AndAlso Not String.IsNullOrEmpty(m_data.MasterGenericName) Then
                m_masterGeneric = m_dataManager.GetGenericByName(m_data.MasterGenericName)
            End If
            Return m_masterGeneric
        End Get
    End Property

    Private ReadOnly Property IGeneric_MatchAttr1() As String Implements Interfaces.CatalogManager.IGeneric.MatchAttr1
        Get
            ' Each MatchAttr property returns an empty string rather than throwing when the array
            ' is Nothing or too short for its position.
            If m_data.MatchAttributes IsNot Nothing _
                    AndAlso m_data.MatchAttributes.Length > 0 Then
                Return m_data.MatchAttributes(0)
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Private ReadOnly Property IGeneric_MatchAttr2() As String Implements Interfaces.CatalogManager.IGeneric.MatchAttr2
        Get
            If m_data.MatchAttributes IsNot Nothing _
                    AndAlso m_data.MatchAttributes.Length > 1 Then
                Return m_data.MatchAttributes(1)
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Private ReadOnly Property IGeneric_MatchAttr3() As String Implements Interfaces.CatalogManager.IGeneric.MatchAttr3
        Get
            If m_data.MatchAttributes IsNot Nothing _
                    AndAlso m_data.MatchAttributes.Length > 2 Then
                Return m_data.MatchAttributes(2)
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Private ReadOnly Property IGeneric_MatchAttributes() As String() Implements Interfaces.CatalogManager.IGeneric.MatchAttributes
        Get
            Try
                Return m_data.MatchAttributes

            Catch ex As Exception
                m_logger.ErrorException(String.Format("An unexpected error occurred.  Generic={0}", m_data.Name), ex)
                Throw

            End Try
        End Get
    End Property

    Private ReadOnly Property IGeneric_ProductGroupID() As String Implements Interfaces.CatalogManager.IGeneric.ProductGroupID
        Get
            Return m_data.ProductGroupId
        End Get
    End Property

    Private ReadOnly Property IGeneric_RuleCodes() As String() Implements Interfaces.CatalogManager.IGeneric.RuleCodes
        Get
            Return m_data.RuleCodes
        End Get
    End Property

    Private ReadOnly Property IGeneric_SizeAttributes() As String() Implements Interfaces.CatalogManager.IGeneric.SizeAttributes
        Get
            Return m_data.SizeAttributes
        End Get
    End Property

    Private ReadOnly Property IGeneric_UseBookCodeOnly() As Boolean Implements Interfaces.CatalogManager.IGeneric.UseBookCodeOnly
        Get
            Return m_data.UseBookcode
        End Get
    End Property

#End Region

    Private ReadOnly Property IGeneric_AlternateDescription() As String Implements Interfaces.CatalogManager.IGeneric.AlternateDescription
        Get
            Return m_alternateDescription
        End Get
    End Property

    Private ReadOnly Property IGeneric_UseAlternateDescription() As Boolean Implements Interfaces.CatalogManager.IGeneric.UseAlternateDescription
        Get
            Return m_useAlternateDescription
        End Get
    End Property

    Private ReadOnly Property IGeneric_ProductLine() As Interfaces.CatalogManager.IProductLine Implements Interfaces.CatalogManager.IGeneric.ProductLine
        Get
            Return m_productLine
        End Get
    End Property

    Private ReadOnly Property IGeneric_Drawing(ByVal drawingsFolder As String) As String Implements Interfaces.CatalogManager.IGeneric.GraphicFileName
        Get

            Try
                Dim drawingPathAndFile As String

                ' An empty folder returns an empty string without touching the file system.
                If String.IsNullOrEmpty(drawingsFolder) Then
                    Return String.Empty
                End If

                ' The file name is "Generic" plus the generic name. Example: name "W100" looks for
                ' "GenericW100.png" first, then "GenericW100.jpg", and returns an empty string if
                ' neither exists.
                drawingPathAndFile = IO.Path.Combine(drawingsFolder, "Generic" & m_data.Name & ".png")
                If Not IO.File.Exists(drawingPathAndFile) Then
                    drawingPathAndFile = IO.Path.Combine(drawingsFolder, "Generic" & m_data.Name & ".jpg")
                End If
                If Not IO.File.Exists(drawingPathAndFile) Then
                    drawingPathAndFile = String.Empty
                End If

                Return drawingPathAndFile

            Catch ex As Exception
                m_logger.ErrorException(String.Format("An unexpected error occurred.  Generic={0},  Drawings folder={1}", m_data.Name, drawingsFolder), ex)
                Throw

            End Try

        End Get
    End Property

    Private Function IGeneric_GetPricingGroup(ByVal entityId As String) As String Implements Interfaces.CatalogManager.IGeneric.GetPricingGroup

        Try
            ' Each call goes to the data manager for this generic and entity; nothing is cached
            ' here.
            Return m_dataManager.GetPricingGroupByGeneric(m_data.Name, entityId)

        Catch ex As Exception
            m_logger.ErrorException(String.Format("An unexpected error occurred.  Generic={0},  Entity={1}", m_data.Name, entityId), ex)
            Throw

        End Try

    End Function

    Private Function IGeneric_IsVisibleToEntity(ByVal entityId As String) As Boolean Implements Interfaces.CatalogManager.IGeneric.IsVisibleToEntity

        Try

            ' The entity check comes before the rule, so a generic outside its valid entities
            ' returns False without running the MIDEVIO rule.
            If Not ComparisonFunctions.IsEntityValid(m_data.ValidEntities, entityId) Then
                Return False
            End If

            ' This overwrites the cached m_midevioVisible with the result for this entity, and
            ' later reads of that field reflect it.
            RefreshMidevioVisible(entityId)
            Return m_midevioVisible

        Catch ex As Exception
            m_logger.ErrorException(String.Format("An unexpected error occurred.  Generic={0},  Entity={1}", m_data.Name, entityId), ex)
            Throw

        End Try

    End Function

    Private Sub IGeneric_GetMullRules(ByVal entityId As String, _
                                      ByRef mullRules As System.Collections.Specialized.StringCollection, _
                                      ByRef mullPatternCode As String, _
                                      ByRef mullPatternDescription As String) Implements Interfaces.CatalogManager.IGeneric.GetMullRules

        Try

            ' The ByRef collection is replaced before the pattern lookup, so callers always get a
            ' collection, which is empty when no pattern exists.
            mullRules = New System.Collections.Specialized.StringCollection()

            ' Lookup the mull pattern code
            If Not m_dataManager.GetMullRulePatternCode(entityId, m_data.Name, mullPatternCode, mullPatternDescription) Then
                ' With no pattern for this entity and generic, the code and description outputs
                ' are set to empty strings.
                mullPatternCode = String.Empty
                mullPatternDescription = String.Empty
                Exit Sub
            End If

            ' Add the mull rules
            Using ruleList As New MullRuleList
                ' The rule list is read row by row and disposed by the Using block. A rule is kept
                ' only when it is non-empty, valid for the entity, and passes Can_Do2 for this
                ' generic's name.
                ruleList.InitializeObject(m_dataManager, mullPatternCode, m_data.Name)
                Do While ruleList.Read()
                    If Not String.IsNullOrEmpty(ruleList.MullRule) _
                            AndAlso ComparisonFunctions.IsEntityValid(ruleList.EntityID, entityId) _
                            AndAlso ComparisonFunctions.Can_Do2(ruleList.ValidGeneric, m_data.Name) Then
                        mullRules.Add(ruleList.MullRule)
                    End If
                Loop
            End Using

        Catch ex As Exception
            m_logger.ErrorException(String.Format("An unexpected error occurred.  Generic={0},  Entity={1}", m_data.Name, entityId), ex)
            Throw

        End Try

    End Sub

    Public Sub RefreshAlternateDescription()

        ' The parameterless overloads use the catalog's configured entity, which is also the one
        ' the constructor evaluates.
        RefreshAlternateDescription(m_catalog.CatalogSettings.Entity)

    End Sub

    Public Sub RefreshAlternateDescription(ByVal entityID As String) Implements Interfaces.CatalogManager.IGeneric.RefreshAlternateDescription

        Try

            ' Cleared first, so if the rule does not set a value, the stale description does not
            ' survive and UseAlternateDescription becomes False.
            m_alternateDescription = String.Empty
            m_catalog.SpecialRules.RunAlternateDescriptionRule(m_data.Name, Nothing, entityID, MyQuickQuoteContainerProperty.QQContainer.Settings.CustNum, m_alternateDescription)

            m_useAlternateDescription = Not String.IsNullOrEmpty(m_alternateDescription)

        Catch ex As Exception
            m_logger.ErrorException(String.Format("An unexpected error occurred.  Generic={0},  Entity={1}", m_data.Name, entityID), ex)
            Throw

        End Try

    End Sub

    Public Sub RefreshMidevioVisible()

        RefreshMidevioVisible(m_catalog.CatalogSettings.Entity)

    End Sub

    Public Sub RefreshMidevioVisible(ByVal entityID As String) Implements Interfaces.CatalogManager.IGeneric.RefreshMidevioVisible

        Try

            Dim visibility As String = String.Empty
            ' The customer number here comes from ConfigurationFunctions.GetCustomerNumber, while
            ' the alternate-description rule reads it from the container settings.
            m_catalog.SpecialRules.RunMidevioVisibleRule(m_data.Name, String.Empty, entityID, ConfigurationFunctions.GetCustomerNumber(), visibility)
            ' Anything other than "NO", in any letter case, counts as visible. Example: "no" gives
            ' False, while an empty result or "YES" gives True.
            m_midevioVisible = Not String.Equals(visibility, "NO", StringComparison.OrdinalIgnoreCase)

        Catch ex As Exception
            m_logger.ErrorException(String.Format("An unexpected error occurred.  Generic={0},  Entity={1}", m_data.Name, entityID), ex)
            Throw

        End Try

    End Sub

#End Region

#Region " Class Constructor "

    Public Sub New(ByVal catalog As Interfaces.CatalogManager.ICatalog, _
                   ByVal dataManager As IDataManager, _
                   ByVal productLine As Interfaces.CatalogManager.IProductLine, _
                   ByVal data As Interfaces.Model.IGeneric)

        ' The fields must be set before the refresh calls below, because those calls read
        ' m_catalog and m_data.
        m_catalog = catalog
        m_dataManager = dataManager
        m_productLine = productLine
        m_data = data

        'If our catalog is capable of using the GenRules table then look up the 
        'alternate description and midevio visible value from the most applicable 
        'generic rule row
        If m_dataManager.SupportsRules Then
            ' Without rule support, the alternate description stays empty and m_midevioVisible
            ' stays False until a refresh runs.
            Dim entityId As String = m_catalog.CatalogSettings.Entity

            RefreshAlternateDescription(entityId)
            RefreshMidevioVisible(entityId)
        End If

        ' Evaluated once, whether or not rules are supported. Later changes to the special rules
        ' are not reflected in IsFrameGeneric.
        m_isFrameGeneric = catalog.SpecialRules.IsFrameGeneric(m_data.Name)

    End Sub

#End Region

End Class
