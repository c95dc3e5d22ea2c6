' Read-only view of a generic item: descriptions, price and end formulas with their rule codes,
' match and size attribute names, links to its product line and a master generic, and per-entity
' queries and refreshes.
Namespace Interfaces.CatalogManager

    Public Interface IGeneric

#Region "Properties"
        ReadOnly Property AddOnPercent() As Double
        ReadOnly Property Description() As String
        ReadOnly Property EndFormula() As String
        ReadOnly Property EndRuleCodes() As String()
        ReadOnly Property GenericItemID() As String
        ''' <summary>
        ''' A Default property with a parameter, so generic(folder) yields the graphic file name for
        ''' the drawings folder passed in.
        ''' </summary>
        Default ReadOnly Property GraphicFileName(ByVal isDrawingsFolder As String) As String
        ReadOnly Property IsFrameGeneric() As Boolean
        ''' <summary>
        ''' Typed as Model.IGeneric, not this namespace's IGeneric, so the master is a different
        ''' interface.
        ''' </summary>
        ReadOnly Property MasterGeneric As Model.IGeneric
        ReadOnly Property MatchAttr1() As String
        ReadOnly Property MatchAttr2() As String
        ReadOnly Property MatchAttr3() As String
        ReadOnly Property MatchAttributes() As String()
        ReadOnly Property PriceFormula() As String
        ReadOnly Property ProductGroupID() As String
        ReadOnly Property ProductLine As IProductLine
        ReadOnly Property RuleCodes() As String()
        ReadOnly Property SizeAttributes() As String()
        ReadOnly Property UseBookCodeOnly() As Boolean
        ReadOnly Property AlternateDescription As String
        ReadOnly Property UseAlternateDescription As Boolean
#End Region

        Function IsVisibleToEntity(ByVal entityId As String) As Boolean
        ''' <summary>
        ''' Returns through three ByRef outputs: a StringCollection of rules plus the pattern code
        ''' and description for the given entity ID.
        ''' </summary>
        Sub GetMullRules(ByVal isEntityID As String, ByRef oasMullRules As System.Collections.Specialized.StringCollection, ByRef osMullPatternCode As String, ByRef osMullPatternDescription As String)
        Function GetPricingGroup(ByVal isEntityID As String) As String
        Sub RefreshAlternateDescription(ByVal entityID As String)
        Sub RefreshMidevioVisible(ByVal entityID As String)

    End Interface

End Namespace
