' Stand-in for a product catalog (see StandInCatalog.vb): the catalog's data manager, formula
' engine, special rules, pricing engine, mull rules and print cross-reference, each on its 016
' base.

''' <summary>
''' Reads the catalog database through 016's DataManagerBase, which holds all the queries.
''' </summary>
Public Class StandInDataManager
    Inherits DataManagerBase

    Public Sub New(catalogInfo As ICatalogInfo, databasePath As String)
        MyBase.New(catalogInfo, databasePath)
    End Sub

    Public Sub New(catalogInfo As ICatalogInfo, initializationContext As Interfaces.CatalogManager.ICatalogInitializationContext)
        MyBase.New(catalogInfo, initializationContext)
    End Sub

    ''' <summary>
    ''' The print and drawing cross-reference rows of a generic (print_draw_xref), those that
    ''' match on an attribute value first.
    ''' </summary>
    Public Function GetPrintDrawXrefData(genericItemId As String) As DataTable
        Dim table As New DataTable
        Using command As IDbCommand = Connection.CreateCommand("SELECT dim_a_attr, dim_b_attr, match_attr, match_value, lite_type, lite_spec, lites_wide, lites_high, custom_bars FROM print_draw_xref WHERE generic_item_no = @generic_item_no ORDER BY match_attr DESC")
            Connection.AddParameterWithValueToCommand(command, "generic_item_no", genericItemId)
            Using reader As IDataReader = Connection.ExecuteReader(command)
                If reader IsNot Nothing Then table.Load(reader)
            End Using
        End Using
        Return table
    End Function

End Class

''' <summary>
''' Runs the formulas of this assembly (the classes marked DotP) by name.
''' </summary>
Public Class StandInDotP
    Inherits DotPBase

    Public Sub New(dataManager As IDataManager, catalogInfo As ICatalogInfo)
        MyBase.New(dataManager, catalogInfo)
        InitializeDotPLists()
    End Sub

End Class

Public Class StandInSpecialRules
    Inherits SpecialRulesBase

    Public Sub New(catalogId As Guid, dataManager As IDataManager)
        MyBase.New(catalogId, dataManager)
    End Sub

    ''' <summary>A measured door takes the measured width and height as its size; its price follows them.</summary>
    Protected Overrides Sub UpdateLineItemFromMeasurementData(lineitem As ILineItem, doorcode As String, measuredWidth As Double, measuredHeight As Double, narrowestWidth As Double, shortestHeight As Double, Optional hingeXValues As Dictionary(Of String, Double) = Nothing, Optional strikeXValues As Dictionary(Of String, Double) = Nothing, Optional doorXValues As Dictionary(Of String, Double) = Nothing, Optional swing As String = Nothing)
        If lineitem.GenericItemID <> "DOOR" Then Return
        lineitem.SetAttribute("WIDTH", measuredWidth, OperatorTypes.HardAssign, "StandInSpecialRules.UpdateLineItemFromMeasurementData")
        lineitem.SetAttribute("HEIGHT", measuredHeight, OperatorTypes.HardAssign, "StandInSpecialRules.UpdateLineItemFromMeasurementData")
    End Sub

    ''' <summary>What the device file tells of a door to be measured: its swing (the door's handing).</summary>
    Protected Overrides Function GetMeasurementDeviceDataForExport(detail As Interfaces.OrderEngine.IDetail, doorCode As String) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {{"Swing", ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "HANDING")}}
    End Function

End Class

Public Class StandInMullValidationRules
    Inherits MullValidationRulesBase

    Public Sub New(dataManager As IDataManager, specialRules As ISpecialRules, lineItem As ILineItem)
        MyBase.New(dataManager, specialRules)
        mrMainLineItem = lineItem
    End Sub

End Class

''' <summary>
''' The drawing values of a unit from the catalog's print_draw_xref: the attributes that give the
''' drawing's width (dimension A) and height (B), which also let the drawing name be looked up,
''' and the lites that the drawing engine draws. The first row whose attribute matches the unit's
''' value holds the lites, or the row that matches on none; a generic without rows keeps the
''' base's values (no dimensions, so no drawing).
''' </summary>
Public Class StandInPrintDrawXref
    Inherits PrintDrawXrefBase

    Private ReadOnly m_xref As DataRow

    Public Sub New(lineItem As ILineItem, dataManager As StandInDataManager)
        MyBase.New(lineItem)
        For Each row As DataRow In dataManager.GetPrintDrawXrefData(lineItem.GenericItemID).Rows
            Dim matchAttribute As String = If(IsDBNull(row("match_attr")), String.Empty, CStr(row("match_attr")))
            If String.IsNullOrEmpty(matchAttribute) OrElse String.Equals(GetResponseStringValue(matchAttribute), CStr(row("match_value")), StringComparison.OrdinalIgnoreCase) Then
                m_xref = row
                Exit For
            End If
        Next
    End Sub

    ''' <summary>The print lines of a unit (the quote report's description): its full description, a line each.</summary>
    Protected Overrides Function GetDetails() As String()
        Return moLineItem.GetLongDescription().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Protected Overrides ReadOnly Property DimensionA As String
        Get
            Return If(m_xref Is Nothing, MyBase.DimensionA, GetDimension(CStr(m_xref("dim_a_attr")), True))
        End Get
    End Property

    Protected Overrides ReadOnly Property DimensionB As String
        Get
            Return If(m_xref Is Nothing, MyBase.DimensionB, GetDimension(CStr(m_xref("dim_b_attr")), True))
        End Get
    End Property

    Protected Overrides ReadOnly Property LiteType As String
        Get
            Return If(m_xref Is Nothing, MyBase.LiteType, CStr(m_xref("lite_type")))
        End Get
    End Property

    Protected Overrides ReadOnly Property LiteSpec As String
        Get
            Return If(m_xref Is Nothing, MyBase.LiteSpec, CStr(m_xref("lite_spec")))
        End Get
    End Property

    Protected Overrides ReadOnly Property LitesWA As String
        Get
            Return If(m_xref Is Nothing, MyBase.LitesWA, CStr(m_xref("lites_wide")))
        End Get
    End Property

    Protected Overrides ReadOnly Property LitesHA As String
        Get
            Return If(m_xref Is Nothing, MyBase.LitesHA, CStr(m_xref("lites_high")))
        End Get
    End Property

    Protected Overrides ReadOnly Property CustomBarPattern As Boolean
        Get
            Return m_xref IsNot Nothing AndAlso CBool(m_xref("custom_bars"))
        End Get
    End Property

End Class

''' <summary>
''' Prices a unit: the generic's price formula gives the list price from the price drivers, the
''' generic's add-on percentage is added, and 016's PriceUnit applies the discounts. A generic
''' without a price formula (an accessory) is priced by its item number.
''' </summary>
Public Class StandInPricingEngine
    Inherits PricingEngineBase

    Private ReadOnly m_lineItem As ILineItem
    Private ReadOnly m_dataManager As IDataManager

    Public Sub New(lineItem As ILineItem, dataManager As IDataManager)
        m_lineItem = lineItem
        m_dataManager = dataManager
    End Sub

    Protected Overrides Function LookupBookCode() As Boolean
        mstrBookCodeID = m_lineItem.BookCodeID
        Return MyBase.LookupBookCode()
    End Function

    Protected Overrides Function PriceItem(componentCollection As ILineItemComponentCollection) As Boolean
        Dim priceFormula As String = String.Empty
        Dim addOnPercent As Double
        m_dataManager.GetPricingDataByGeneric(m_lineItem.GenericItemID, priceFormula, addOnPercent)

        Dim listUnitPrice, listExtPrice, netUnitPrice, netExtPrice As Double
        If String.IsNullOrEmpty(priceFormula) Then
            If Not PriceAccessory(DirectCast(m_dataManager, DataManagerBase), m_lineItem, m_lineItem.PriceVersion, String.Empty, listUnitPrice, listExtPrice, netUnitPrice, netExtPrice) Then Return False
            SetPrices(listUnitPrice, listExtPrice, netUnitPrice, netExtPrice)
            Return True
        End If

        Dim price As Double
        SetPricingReportHeaders(m_lineItem)
        If Not m_lineItem.ProductCatalog.DotPEngine.RunPricingFormula(m_lineItem, priceFormula, price) Then
            If String.IsNullOrEmpty(m_lineItem.PricingErrors) Then m_lineItem.PricingErrors = String.Format("The price formula '{0}' gave no price.", priceFormula)
            Return False
        End If
        price += RoundIt(price * addOnPercent / 100.0, 2)
        SetPricingReportFooters(m_lineItem, price)

        PriceUnit(m_lineItem.Settings.OperatingMode, price, m_lineItem, m_dataManager, String.Empty, listUnitPrice, listExtPrice, netUnitPrice, netExtPrice)
        SetPrices(listUnitPrice, listExtPrice, netUnitPrice, netExtPrice)
        Return True
    End Function

    Private Sub SetPrices(listUnitPrice As Double, listExtPrice As Double, netUnitPrice As Double, netExtPrice As Double)
        m_lineItem.ListUnitPrice = listUnitPrice
        m_lineItem.ListExtPrice = listExtPrice
        m_lineItem.NetUnitPrice = netUnitPrice
        m_lineItem.NetExtPrice = netExtPrice
    End Sub

End Class
