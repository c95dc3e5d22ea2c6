' Stand-in for a product catalog (see StandInCatalog.vb): its formulas, which 016's DotPBase finds
' by their DotP names. The data they work on (price drivers and values, the rule rows in gen_ref)
' is in the catalog database.

''' <summary>
''' Size rules shared by the formulas: united inches, area, and the rule values of gen_ref, kept
''' until the formula engine clears its shared variables.
''' </summary>
<DotP("Include/SizeRules", DotPTypes.Include)>
Public Class SizeRules
    Inherits IncludeFileBase

    Private Shared ReadOnly s_ruleValues As New Dictionary(Of String, IGenRef)(StringComparer.OrdinalIgnoreCase)

    Public Overrides Sub Clear()
        SyncLock s_ruleValues
            s_ruleValues.Clear()
        End SyncLock
    End Sub

    Public Shared Function UnitedInches(lineItem As ILineItem) As Double
        Return Dimension(lineItem, "WIDTH") + Dimension(lineItem, "HEIGHT")
    End Function

    Public Shared Function SquareFeet(width As Double, height As Double) As Double
        Return width * height / 144.0
    End Function

    Public Shared Function Dimension(lineItem As ILineItem, attributeName As String) As Double
        Dim value As Double
        DotPFunctions.GetDec(lineItem, attributeName, value)
        Return value
    End Function

    ''' <summary>The gen_ref row of a rule, Nothing where the catalog has none.</summary>
    Public Shared Function Rule(dataManager As IDataManager, lookUp As String) As IGenRef
        SyncLock s_ruleValues
            Dim found As IGenRef = Nothing
            If Not s_ruleValues.TryGetValue(lookUp, found) Then
                found = dataManager.GetGenRefByExactMatch(lookUp)
                s_ruleValues(lookUp) = found
            End If
            Return found
        End SyncLock
    End Function

End Class

''' <summary>
''' The validation rule: a unit may not be larger than its generic's largest area (gen_ref
''' MAXAREA-generic, square feet). Runs on the height, once the width is known.
''' </summary>
<DotP("Val/Area", DotPTypes.Validation)>
Public Class ValArea
    Inherits ValFormulaBase

    Private ReadOnly m_height As Double

    Public Sub New(lineitem As ILineItem, datamanager As DataManagerBase, catalogInfo As ICatalogInfo, genericItemId As String, attributeString As String, value As Double)
        MyBase.New(lineitem, datamanager, catalogInfo)
        m_height = value
    End Sub

    Public Overrides Function RunFormula() As String
        Dim maxArea As IGenRef = SizeRules.Rule(m_datamanager, "MAXAREA-" & m_lineitem.GenericItemID)
        If maxArea Is Nothing Then Return String.Empty
        Dim width As Double = SizeRules.Dimension(m_lineitem, "WIDTH")
        Dim area As Double = SizeRules.SquareFeet(width, m_height)
        Dim limit As Double = Val(maxArea.DecRef)
        If area <= limit Then Return String.Empty
        Return String.Format("A {0} x {1} unit is {2:0.0} sq ft; the largest {3} is {4:0.0} sq ft.", width, m_height, area, m_lineitem.GenericDescription, limit)
    End Function

End Class

''' <summary>
''' The exclusion rule: a color rules out the glass options that its gen_ref row
''' EXCLGLASS-color lists (bronze frames take no obscure glass).
''' </summary>
<DotP("Excl/Glass", DotPTypes.Exclusion)>
Public Class ExclGlass
    Inherits ExclFormulaBase

    Public Sub New(lineitem As ILineItem, datamanager As DataManagerBase, catalogInfo As ICatalogInfo)
        MyBase.New(lineitem, datamanager, catalogInfo)
    End Sub

    Public Overrides Function RunFormula(glass As IOption) As String
        Dim color As String = String.Empty
        DotPFunctions.GetChar(m_lineitem, "COLOR", color)
        Dim rule As IGenRef = SizeRules.Rule(m_datamanager, "EXCLGLASS-" & color)
        glass.IsValidByAttrExclFormula = rule Is Nothing OrElse Not ComparisonFunctions.Can_Do(rule.CharRef, glass.SetCode)
        Return String.Empty
    End Function

End Class

''' <summary>
''' The grille patterns a double-hung unit is offered: narrow units (below gen_ref
''' GRILLE-MINWIDTH inches) take no prairie grilles.
''' </summary>
<DotP("Pick/Grille", DotPTypes.Pick)>
Public Class PickGrille
    Inherits PickFormulaBase

    Public Sub New(lineitem As ILineItem, datamanager As DataManagerBase, catalogInfo As ICatalogInfo)
        MyBase.New(lineitem, datamanager, catalogInfo)
    End Sub

    Public Overrides Function RunFormula() As String
        Dim minWidth As IGenRef = SizeRules.Rule(m_datamanager, "GRILLE-MINWIDTH")
        If minWidth IsNot Nothing AndAlso SizeRules.Dimension(m_lineitem, "WIDTH") < Val(minWidth.DecRef) Then Return "GRILLE-NARROW"
        Return "GRILLE"
    End Function

End Class

''' <summary>The size of a unit as text, width by height.</summary>
<DotP("Set/Size", DotPTypes.Set)>
Public Class SetSize
    Inherits SetFormulaBase

    Public Sub New(lineitem As ILineItem, datamanager As DataManagerBase, catalogInfo As ICatalogInfo, genericItemId As String, attributeString As String, unused As String)
        MyBase.New(lineitem, datamanager, catalogInfo)
    End Sub

    Public Overrides Sub RunFormula()
        Dim size As String = String.Format("{0} x {1}", SizeRules.Dimension(m_lineitem, "WIDTH"), SizeRules.Dimension(m_lineitem, "HEIGHT"))
        FullDescription = size
        ShortDescription = size
        BriefDescription = size
        TagDescription = size
    End Sub

End Class

''' <summary>
''' The daylight opening of each sash of a double-hung unit, half its height, kept in the
''' attribute SASHHEIGHT for the drawing XML.
''' </summary>
<DotP("Set/Sash", DotPTypes.Set)>
Public Class SetSash
    Inherits SetFormulaBase

    Public Sub New(lineitem As ILineItem, datamanager As DataManagerBase, catalogInfo As ICatalogInfo, genericItemId As String, attributeString As String, unused As String)
        MyBase.New(lineitem, datamanager, catalogInfo)
    End Sub

    Public Overrides Sub RunFormula()
        DotPFunctions.SetDec(m_lineitem, "SASHHEIGHT", SizeRules.Dimension(m_lineitem, "HEIGHT") / 2, "Set/Sash")
    End Sub

End Class

''' <summary>
''' The description of a unit: its generic, its size, then the setting of each chosen option in
''' attribute order.
''' </summary>
<DotP("Desc/Unit", DotPTypes.Description)>
Public Class DescUnit
    Inherits DescriptionFormulaBase

    Public Sub New(lineitem As ILineItem, datamanager As DataManagerBase, catalogInfo As ICatalogInfo)
        MyBase.New(lineitem, datamanager, catalogInfo)
    End Sub

    Public Overrides Sub RunFormula()
        Dim size As String = String.Format("{0} x {1}", SizeRules.Dimension(m_lineitem, "WIDTH"), SizeRules.Dimension(m_lineitem, "HEIGHT"))
        Dim options As New List(Of String)
        For Each attr As Interfaces.Attributer.IAttribute In m_lineitem.MIDEVIOAttributes
            Dim chosen As IOption = Nothing
            If attr.MIDEVIOOptions IsNot Nothing AndAlso Not String.IsNullOrEmpty(attr.Value) AndAlso attr.MIDEVIOOptions.TryGetValue(attr.Value, chosen) Then
                options.Add(chosen.Setting)
            End If
        Next
        FullDescription = String.Format("{0} {1}", m_lineitem.GenericDescription, size)
        If options.Count > 0 Then FullDescription &= ", " & String.Join(", ", options)
        ShortDescription = String.Format("{0} {1}", m_lineitem.GenericDescription, size)
        BriefDescription = m_lineitem.GenericDescription
        TagDescription = size
    End Sub

End Class

''' <summary>
''' The list price of a unit from its generic's price drivers in the line's price version: BASE
''' adds the driver's value, UI the value per united inch, SQFT the value per square foot. A
''' driver whose codes read ATTR=VALUE counts only where the unit has that value.
''' </summary>
<DotP("Price/Window", DotPTypes.Price)>
Public Class PriceWindow
    Inherits PriceFormulaBase

    Public Sub New(lineitem As ILineItem, datamanager As DataManagerBase, catalogInfo As ICatalogInfo)
        MyBase.New(lineitem, datamanager, catalogInfo)
    End Sub

    Public Overrides Function RunFormula(ByRef itemPrice As Double) As String
        itemPrice = 0
        Dim version As String = m_lineitem.PriceVersion
        If Not Findjpricever(version, mcEntity) Then Return String.Format("No price version '{0}'.", version)

        Dim width As Double = SizeRules.Dimension(m_lineitem, "WIDTH")
        Dim height As Double = SizeRules.Dimension(m_lineitem, "HEIGHT")
        Dim dataManager As IDataManager = m_datamanager
        For Each driver As IPriceDriver In dataManager.GetPriceDriverList(s_generic_item_no, version, mcEntity, False, String.Empty)
            If Not driver.IsValidForLineItem(m_lineitem) OrElse Not HasCodes(driver.Codes) Then Continue For
            Dim value As Double
            If Not dataManager.GetPriceValue(driver.ValueCodeA, version, value) Then Return String.Format("No price value '{0}'.", driver.ValueCodeA)
            Dim addOn As Double
            Select Case driver.FormulaCode.ToUpperInvariant()
                Case "BASE"
                    addOn = value
                Case "UI"
                    addOn = value * (width + height)
                Case "SQFT"
                    addOn = value * SizeRules.SquareFeet(width, height)
                Case Else
                    Return String.Format("Unknown price formula code '{0}'.", driver.FormulaCode)
            End Select
            addOn = RoundIt(addOn, 2)
            SetPricingReportData(m_lineitem, driver.PriceCode, driver.Description, driver.PriceType, driver.AddDesc, driver.FormulaCode, driver.ValueCodeA, driver.ValueCodeB, addOn)
            itemPrice += addOn
        Next
        Return String.Empty
    End Function

    Private Function HasCodes(codes As String) As Boolean
        If String.IsNullOrEmpty(codes) Then Return True
        Dim parts() As String = codes.Split("="c)
        Dim value As String = String.Empty
        DotPFunctions.GetChar(m_lineitem, parts(0), value)
        Return String.Equals(value, parts(1), StringComparison.OrdinalIgnoreCase)
    End Function

End Class
