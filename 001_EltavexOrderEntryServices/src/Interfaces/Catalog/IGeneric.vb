' Describes a generic catalog item: descriptions, price and end formulas, rule codes, match and
' size attributes, its product group ID and line, and an optional master generic of the same type.
' Values that vary by entity go through methods that take an entity ID: visibility, pricing group,
' and mull rules. The two Refresh subs also take an entity ID and return nothing.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog

    Public Interface IGeneric

#Region " Properties "

        ReadOnly Property AddOnPercent As Double

        ReadOnly Property AlternateDescription As String

        ReadOnly Property Description As String

        ReadOnly Property EndFormula As String

        ReadOnly Property EndRuleCodes As String()

        ReadOnly Property GenericItemID As String

        ''' <summary>
        ''' GraphicFileName is a parameterized property, so the caller passes the drawings folder
        ''' each time it reads the name.
        ''' </summary>
        ReadOnly Property GraphicFileName(isDrawingsFolder As String) As String

        ReadOnly Property IsFrameGeneric As Boolean

        ''' <summary>
        ''' MasterGeneric is itself an IGeneric, so a caller can follow a chain of them; this
        ''' contract does not rule out a cycle.
        ''' </summary>
        ReadOnly Property MasterGeneric As IGeneric

        ReadOnly Property MatchAttr1 As String

        ReadOnly Property MatchAttr2 As String

        ReadOnly Property MatchAttr3 As String

        ReadOnly Property MatchAttributes As String()

        ReadOnly Property PriceFormula As String

        ReadOnly Property ProductGroupID As String

        ReadOnly Property ProductLine As IProductLine

        ReadOnly Property RuleCodes As String()

        ReadOnly Property SizeAttributes As String()

        ReadOnly Property UseBookCodeOnly As Boolean

        ReadOnly Property UseAlternateDescription As Boolean

#End Region

#Region " Methods "

        Function IsVisibleToEntity(entityId As String) As Boolean

        ''' <summary>
        ''' The results come back only through the three ByRef parameters: a StringCollection of
        ''' rules plus a pattern code and a description, written into variables the caller supplies.
        ''' </summary>
        Sub GetMullRules(isEntityID As String, ByRef oasMullRules As Specialized.StringCollection, ByRef osMullPatternCode As String, ByRef osMullPatternDescription As String)

        Function GetPricingGroup(isEntityID As String) As String

        Sub RefreshAlternateDescription(entityID As String)

        Sub RefreshMidevioVisible(entityID As String)

#End Region

    End Interface

End Namespace
