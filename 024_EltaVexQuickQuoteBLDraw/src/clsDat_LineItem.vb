' Keeps the drawing data for one quote line item and applies a few rules as values arrive. The
' setters for dimensions A to E subtract a rough-opening allowance returned by ROSizeAdjustment.
' That allowance reads ROFlag and the global g_WinType, so both must be set before the dimensions
' for it to apply. Changed dimensions raise the shared g_bSizeChange and changed bar values raise
' g_BarSpecsChanged; nothing in this class lowers either flag, so any reset happens elsewhere.
' Handing values are kept only in their DecodeHanding form, ExtTrim only upper-cased, and
' everything else exactly as assigned.
Imports EltaVex.QuickQuote.Interfaces.BLDraw

''' <summary>
''' Holds one quote line item for a drawing. Every member is Private and reached only through
''' IBLLineItem, so callers must hold the object as that interface. Setting a dimension can set
''' g_bSizeChange, and setting a lite, muntin, glazing or spec value to a new value sets
''' g_BarSpecsChanged.
''' </summary>
Friend Class clsDat_LineItem
    Implements Interfaces.BLDraw.IBLLineItem
    'Temporary variables to hold property values		

    Private m_sQuoteNum As String
    Private m_sQuoteline As String
    Private m_sSubline As String
    Private m_sLocation As String
    Private m_sQuoteRef As String
    Private m_sDrawName As String
    Private m_bDrawFlag As Boolean
    Private m_bROFlag As Boolean
    Private m_sGlazing As String
    Private m_sLiteType As String
    ''' <summary>
    ''' Spec values are Doubles, so their change checks compare exactly. A value that differs only
    ''' in its last binary digit still counts as a change.
    ''' </summary>
    Private m_dLiteSpecs As Double
    Private m_SmrType As String
    Private m_SmrSpecs As Double
    Private m_sMullPosition As String
    Private m_dDimensionA As Double
    Private m_dDimensionB As Double
    Private m_dDimensionC As Double
    Private m_dDimensionD As Double
    Private m_dDimensionE As Double
    Private m_dDimensionF As Double
    ''' <summary>
    ''' DimensionV is held as an untyped Object, unlike the Double dimensions. It gets no
    ''' rough-opening adjustment and no size-change check.
    ''' </summary>
    Private m_vDimensionV As Object
    ''' <summary>
    ''' The lite and muntin counts are Integers despite the d prefix on the lite fields.
    ''' </summary>
    Private m_dLitesWA As Integer
    Private m_dLitesWB As Integer
    Private m_dLitesWC As Integer
    Private m_dLitesWD As Integer
    Private m_dLitesWE As Integer
    Private m_dLitesWF As Integer
    Private m_dLitesHA As Integer
    Private m_dLitesHB As Integer
    Private m_dLitesHC As Integer
    Private m_dLitesHD As Integer
    Private m_dLitesHE As Integer
    Private m_dLitesHF As Integer
    Private m_SmrWA As Integer
    Private m_SmrWB As Integer
    Private m_SmrWC As Integer
    Private m_SmrWD As Integer
    Private m_SmrHA As Integer
    Private m_SmrHB As Integer
    Private m_SmrHC As Integer
    Private m_SmrHD As Integer
    Private m_sHanding1 As String
    Private m_sHanding2 As String
    Private m_sHanding3 As String
    Private m_sHanding4 As String
    Private m_sHanding5 As String
    Private m_sHanding6 As String
    Private m_sHanding7 As String
    Private m_sHanding8 As String
    Private m_sExtTrim As String
    Private m_MetaFile As String
    Private m_TotalLites As String
    Private m_bModifyDim As Boolean
    Private m_sQty As String
    ''' <summary>
    ''' This per-item value is not what ROSizeAdjustment reads. That function switches on the global
    ''' g_WinType instead.
    ''' </summary>
    Private m_WinType As Integer
    Private m_sKeyName As String
    Private m_bDirtyFlag As Boolean
    Private m_sDoorPanel As String
    Private m_dPanelHeight As Double
    Private m_bRailPanelWork As Boolean
    Private m_dRailHeight As Double
    Private m_bPanelType As Boolean
    Private m_bDrawPanels As Boolean
    Private m_bDrawLockRails As Boolean
    ''' <summary>
    ''' This field backs the DrawRails property. No property in this class is named after the field.
    ''' </summary>
    Private m_bDrawBtmRail As Boolean
    Private m_vRailArray As Object
    Private m_vRadius_Lights As Object
    Private m_SectionLayer As String

#Region " Public Properties "
    ''' <summary>
    ''' Stored and returned as the same Object with no type check. Callers must agree on what shape
    ''' it holds.
    ''' </summary>
    Private Property RadiusLights As Object Implements Interfaces.BLDraw.IBLLineItem.RadiusLights
        Get
            Return m_vRadius_Lights
        End Get
        Set(value As Object)
            m_vRadius_Lights = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Like RadiusLights, the rail data is an untyped Object, handed back exactly as it was
    ''' assigned.
    ''' </summary>
    Private Property RailArray As Object Implements Interfaces.BLDraw.IBLLineItem.RailArray
        Get
            Return m_vRailArray
        End Get
        Set(value As Object)
            m_vRailArray = value
        End Set
    End Property

    Private Property PanelHeight As Double Implements Interfaces.BLDraw.IBLLineItem.PanelHeight
        Get
            Return m_dPanelHeight
        End Get
        Set(value As Double)
            m_dPanelHeight = value
        End Set
    End Property

    Private Property DoorPanel As String Implements Interfaces.BLDraw.IBLLineItem.DoorPanel
        Get
            Return m_sDoorPanel
        End Get
        Set(value As String)
            m_sDoorPanel = value
        End Set
    End Property

    Private Property RailPanelWork As Boolean Implements Interfaces.BLDraw.IBLLineItem.RailPanelWork
        Get
            Return m_bRailPanelWork
        End Get
        Set(value As Boolean)
            m_bRailPanelWork = value
        End Set
    End Property

    Private Property RailHeight As Double Implements Interfaces.BLDraw.IBLLineItem.RailHeight
        Get
            Return m_dRailHeight
        End Get
        Set(value As Double)
            m_dRailHeight = value
        End Set
    End Property

    Private Property PanelType As Boolean Implements Interfaces.BLDraw.IBLLineItem.PanelType
        Get
            Return m_bPanelType
        End Get
        Set(value As Boolean)
            m_bPanelType = value
        End Set
    End Property

    Private Property DrawPanels As Boolean Implements Interfaces.BLDraw.IBLLineItem.DrawPanels
        Get
            Return m_bDrawPanels
        End Get
        Set(value As Boolean)
            m_bDrawPanels = value
        End Set
    End Property

    Private Property DrawLockRails As Boolean Implements Interfaces.BLDraw.IBLLineItem.DrawLockRails
        Get
            Return m_bDrawLockRails
        End Get
        Set(value As Boolean)
            m_bDrawLockRails = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes m_bDrawBtmRail, so a search for a DrawBtmRail property finds nothing.
    ''' </summary>
    Private Property DrawRails As Boolean Implements Interfaces.BLDraw.IBLLineItem.DrawRails
        Get
            Return m_bDrawBtmRail
        End Get
        Set(value As Boolean)
            m_bDrawBtmRail = value
        End Set
    End Property

    ''' <summary>
    ''' Plain storage only. None of the change-tracking setters in this class touch it; they raise
    ''' the global flags instead.
    ''' </summary>
    Private Property DirtyFlag As Boolean Implements Interfaces.BLDraw.IBLLineItem.DirtyFlag
        Get
            Return m_bDirtyFlag
        End Get
        Set(value As Boolean)
            m_bDirtyFlag = value
        End Set
    End Property

    ''' <summary>
    ''' Stored only. It has no effect on ROSizeAdjustment or on any dimension setter here.
    ''' </summary>
    Private Property ModifyDim As Boolean Implements Interfaces.BLDraw.IBLLineItem.ModifyDim
        Get
            Return m_bModifyDim
        End Get
        Set(value As Boolean)
            m_bModifyDim = value
        End Set
    End Property

    Private Property TotalLites As String Implements Interfaces.BLDraw.IBLLineItem.TotalLites
        Get
            Return m_TotalLites
        End Get
        Set(value As String)
            m_TotalLites = value
        End Set
    End Property

    Private Property MetaFile As String Implements Interfaces.BLDraw.IBLLineItem.MetaFile
        Get
            Return m_MetaFile
        End Get
        Set(value As String)
            m_MetaFile = value
        End Set
    End Property

    Private Property MullPosition As String Implements Interfaces.BLDraw.IBLLineItem.MullPosition
        Get
            Return m_sMullPosition
        End Get
        Set(value As String)
            m_sMullPosition = value
        End Set
    End Property

    Private Property DimensionA As Double Implements Interfaces.BLDraw.IBLLineItem.DimensionA
        Get
            Return m_dDimensionA
        End Get
        Set(value As Double)
            ' The same four steps repeat for B to E, with only the position letter changing. The
            ' letter picks the branch in ROSizeAdjustment.
            Dim [dim] As String
            [dim] = "A"
            ' ROSizeAdjustment is Private and only reachable through the interface, hence the cast
            ' of Me. With ROFlag True, assigning 36 gets 0.5 back, so 35.5 is stored. Reading 35.5
            ' and assigning it back stores 35.0, so a read-then-write of the same value is not
            ' neutral while ROFlag is on.
            value -= CType(CType(Me, IBLLineItem).ROSizeAdjustment(value, [dim]), Double)
            ' The check compares the adjusted value, not the raw input. With 35.5 stored and
            ' ROFlag on, assigning 36 adjusts to 35.5 and raises no flag. Assigning 0 always
            ' stores 0, because the adjustment is 0 for a zero size.
            If value <> m_dDimensionA Then g_bSizeChange = True
            m_dDimensionA = value
        End Set
    End Property

    Private Property DimensionB As Double Implements Interfaces.BLDraw.IBLLineItem.DimensionB
        Get
            Return m_dDimensionB
        End Get
        Set(value As Double)
            Dim [dim] As String
            [dim] = "B"
            ' For B the allowance depends on g_WinType. With ROFlag on, Awning and the other
            ' listed types give 0, so 48 stays 48. QuarterRound and all unlisted types give 0.5,
            ' so 48 becomes 47.5.
            value -= CType(CType(Me, IBLLineItem).ROSizeAdjustment(value, [dim]), Double)
            If value <> m_dDimensionB Then g_bSizeChange = True
            m_dDimensionB = value
        End Set
    End Property

    Private Property DimensionC As Double Implements Interfaces.BLDraw.IBLLineItem.DimensionC
        Get
            Return m_dDimensionC
        End Get
        Set(value As Double)
            Dim [dim] As String
            [dim] = "C"
            ' For C, listed types such as SlidingDr keep 30 as 30. Any other window type stores
            ' 29.5 when ROFlag is on.
            value -= CType(CType(Me, IBLLineItem).ROSizeAdjustment(value, [dim]), Double)
            If value <> m_dDimensionC Then g_bSizeChange = True
            m_dDimensionC = value
        End Set
    End Property

    Private Property DimensionD As Double Implements Interfaces.BLDraw.IBLLineItem.DimensionD
        Get
            Return m_dDimensionD
        End Get
        Set(value As Double)
            Dim [dim] As String
            [dim] = "D"
            ' D takes 0.5 off like A, except for QuarterRound, where D is left unadjusted.
            value -= CType(CType(Me, IBLLineItem).ROSizeAdjustment(value, [dim]), Double)
            If value <> m_dDimensionD Then g_bSizeChange = True
            m_dDimensionD = value
        End Set
    End Property

    Private Property DimensionE As Double Implements Interfaces.BLDraw.IBLLineItem.DimensionE
        Get
            Return m_dDimensionE
        End Get
        Set(value As Double)
            Dim [dim] As String
            [dim] = "E"
            value -= CType(CType(Me, IBLLineItem).ROSizeAdjustment(value, [dim]), Double)
            If value <> m_dDimensionE Then g_bSizeChange = True
            m_dDimensionE = value
        End Set
    End Property

    Private Property DimensionF As Double Implements Interfaces.BLDraw.IBLLineItem.DimensionF
        Get
            Return m_dDimensionF
        End Get
        Set(value As Double)
            ' Unlike A to E, F is stored exactly as given. It gets no rough-opening allowance and
            ' no size-change check.
            m_dDimensionF = value
        End Set
    End Property

    Private Property DimensionV As Object Implements Interfaces.BLDraw.IBLLineItem.DimensionV
        Get
            Return m_vDimensionV
        End Get
        Set(value As Object)
            m_vDimensionV = value
        End Set
    End Property

    ''' <summary>
    ''' Each lite and muntin setter only raises g_BarSpecsChanged, so assigning an unchanged value
    ''' after a changed one keeps the flag True.
    ''' </summary>
    Private Property LitesWA As Integer Implements Interfaces.BLDraw.IBLLineItem.LitesWA
        Get
            Return m_dLitesWA
        End Get
        Set(value As Integer)
            ' Example: with LitesWA at 2, assigning 3 raises g_BarSpecsChanged. Assigning 3 again
            ' afterwards leaves it True.
            If value <> m_dLitesWA Then g_BarSpecsChanged = True
            m_dLitesWA = value
        End Set
    End Property

    Private Property LitesWB As Integer Implements Interfaces.BLDraw.IBLLineItem.LitesWB
        Get
            Return m_dLitesWB
        End Get
        Set(value As Integer)
            If value <> m_dLitesWB Then g_BarSpecsChanged = True
            m_dLitesWB = value
        End Set
    End Property

    Private Property LitesWC As Integer Implements Interfaces.BLDraw.IBLLineItem.LitesWC
        Get
            Return m_dLitesWC
        End Get
        Set(value As Integer)
            If value <> m_dLitesWC Then g_BarSpecsChanged = True
            m_dLitesWC = value
        End Set
    End Property

    Private Property LitesWD As Integer Implements Interfaces.BLDraw.IBLLineItem.LitesWD
        Get
            Return m_dLitesWD
        End Get
        Set(value As Integer)
            If value <> m_dLitesWD Then g_BarSpecsChanged = True
            m_dLitesWD = value
        End Set
    End Property

    Private Property LitesWE As Integer Implements Interfaces.BLDraw.IBLLineItem.LitesWE
        Get
            Return m_dLitesWE
        End Get
        Set(value As Integer)
            If value <> m_dLitesWE Then g_BarSpecsChanged = True
            m_dLitesWE = value
        End Set
    End Property

    Private Property LitesWF As Integer Implements Interfaces.BLDraw.IBLLineItem.LitesWF
        Get
            Return m_dLitesWF
        End Get
        Set(value As Integer)
            If value <> m_dLitesWF Then g_BarSpecsChanged = True
            m_dLitesWF = value
        End Set
    End Property

    ''' <summary>
    ''' Height counts HA to HF mirror the width counts WA to WF one for one. Each setter compares
    ''' only against its own field.
    ''' </summary>
    Private Property LitesHA As Integer Implements Interfaces.BLDraw.IBLLineItem.LitesHA
        Get
            Return m_dLitesHA
        End Get
        Set(value As Integer)
            If value <> m_dLitesHA Then g_BarSpecsChanged = True
            m_dLitesHA = value
        End Set
    End Property

    Private Property LitesHB As Integer Implements Interfaces.BLDraw.IBLLineItem.LitesHB
        Get
            Return m_dLitesHB
        End Get
        Set(value As Integer)
            If value <> m_dLitesHB Then g_BarSpecsChanged = True
            m_dLitesHB = value
        End Set
    End Property

    Private Property LitesHC As Integer Implements Interfaces.BLDraw.IBLLineItem.LitesHC
        Get
            Return m_dLitesHC
        End Get
        Set(value As Integer)
            If value <> m_dLitesHC Then g_BarSpecsChanged = True
            m_dLitesHC = value
        End Set
    End Property

    Private Property LitesHD As Integer Implements Interfaces.BLDraw.IBLLineItem.LitesHD
        Get
            Return m_dLitesHD
        End Get
        Set(value As Integer)
            If value <> m_dLitesHD Then g_BarSpecsChanged = True
            m_dLitesHD = value
        End Set
    End Property

    Private Property LitesHE As Integer Implements Interfaces.BLDraw.IBLLineItem.LitesHE
        Get
            Return m_dLitesHE
        End Get
        Set(value As Integer)
            If value <> m_dLitesHE Then g_BarSpecsChanged = True
            m_dLitesHE = value
        End Set
    End Property

    Private Property LitesHF As Integer Implements Interfaces.BLDraw.IBLLineItem.LitesHF
        Get
            Return m_dLitesHF
        End Get
        Set(value As Integer)
            If value <> m_dLitesHF Then g_BarSpecsChanged = True
            m_dLitesHF = value
        End Set
    End Property

    ''' <summary>
    ''' Muntin counts follow the same rule as the lite counts: an unchanged value leaves
    ''' g_BarSpecsChanged as it was.
    ''' </summary>
    Private Property SmrWA As Integer Implements Interfaces.BLDraw.IBLLineItem.SmrWA
        Get
            Return m_SmrWA
        End Get
        Set(value As Integer)
            ' Muntin counts run A to D only, for both width and height. The lite counts run A to
            ' F.
            If value <> m_SmrWA Then g_BarSpecsChanged = True
            m_SmrWA = value
        End Set
    End Property

    Private Property SmrWB As Integer Implements Interfaces.BLDraw.IBLLineItem.SmrWB
        Get
            Return m_SmrWB
        End Get
        Set(value As Integer)
            If value <> m_SmrWB Then g_BarSpecsChanged = True
            m_SmrWB = value
        End Set
    End Property

    Private Property SmrWC As Integer Implements Interfaces.BLDraw.IBLLineItem.SmrWC
        Get
            Return m_SmrWC
        End Get
        Set(value As Integer)
            If value <> m_SmrWC Then g_BarSpecsChanged = True
            m_SmrWC = value
        End Set
    End Property

    Private Property SmrWD As Integer Implements Interfaces.BLDraw.IBLLineItem.SmrWD
        Get
            Return m_SmrWD
        End Get
        Set(value As Integer)
            If value <> m_SmrWD Then g_BarSpecsChanged = True
            m_SmrWD = value
        End Set
    End Property

    ''' <summary>
    ''' Same rule as the width muntins: a different value raises g_BarSpecsChanged and the new value
    ''' is stored either way.
    ''' </summary>
    Private Property SmrHA As Integer Implements Interfaces.BLDraw.IBLLineItem.SmrHA
        Get
            Return m_SmrHA
        End Get
        Set(value As Integer)
            If value <> m_SmrHA Then g_BarSpecsChanged = True
            m_SmrHA = value
        End Set
    End Property

    Private Property SmrHB As Integer Implements Interfaces.BLDraw.IBLLineItem.SmrHB
        Get
            Return m_SmrHB
        End Get
        Set(value As Integer)
            If value <> m_SmrHB Then g_BarSpecsChanged = True
            m_SmrHB = value
        End Set
    End Property

    Private Property SmrHC As Integer Implements Interfaces.BLDraw.IBLLineItem.SmrHC
        Get
            Return m_SmrHC
        End Get
        Set(value As Integer)
            If value <> m_SmrHC Then g_BarSpecsChanged = True
            m_SmrHC = value
        End Set
    End Property

    Private Property SmrHD As Integer Implements Interfaces.BLDraw.IBLLineItem.SmrHD
        Get
            Return m_SmrHD
        End Get
        Set(value As Integer)
            If value <> m_SmrHD Then g_BarSpecsChanged = True
            m_SmrHD = value
        End Set
    End Property

    Private Function DecodedHanding(aHanding As String) As String Implements Interfaces.BLDraw.IBLLineItem.DecodedHanding
        ' Returns the same mapping the Handing setters apply, without storing anything. Callers
        ' can decode a value for display or comparison without changing the line item. The result
        ' is returned by assigning to the function name.
        DecodedHanding = DecodeHanding(aHanding)
    End Function

    Private Property Handing1 As String Implements Interfaces.BLDraw.IBLLineItem.Handing1
        Get
            Return m_sHanding1
        End Get
        Set(value As String)
            ' Only the decoded form is kept and the raw input is discarded. The getter therefore
            ' returns DecodeHanding output, not what the caller passed in.
            m_sHanding1 = DecodeHanding(value)
        End Set
    End Property

    Private Property Handing2 As String Implements Interfaces.BLDraw.IBLLineItem.Handing2
        Get
            Return m_sHanding2
        End Get
        Set(value As String)
            m_sHanding2 = DecodeHanding(value)
        End Set
    End Property

    Private Property Handing3 As String Implements Interfaces.BLDraw.IBLLineItem.Handing3
        Get
            Return m_sHanding3
        End Get
        Set(value As String)
            m_sHanding3 = DecodeHanding(value)
        End Set
    End Property

    Private Property Handing4 As String Implements Interfaces.BLDraw.IBLLineItem.Handing4
        Get
            Return m_sHanding4
        End Get
        Set(value As String)
            m_sHanding4 = DecodeHanding(value)
        End Set
    End Property

    Private Property Handing5 As String Implements Interfaces.BLDraw.IBLLineItem.Handing5
        Get
            Return m_sHanding5
        End Get
        Set(value As String)
            m_sHanding5 = DecodeHanding(value)
        End Set
    End Property

    Private Property Handing6 As String Implements Interfaces.BLDraw.IBLLineItem.Handing6
        Get
            Return m_sHanding6
        End Get
        Set(value As String)
            m_sHanding6 = DecodeHanding(value)
        End Set
    End Property

    Private Property Handing7 As String Implements Interfaces.BLDraw.IBLLineItem.Handing7
        Get
            Return m_sHanding7
        End Get
        Set(value As String)
            m_sHanding7 = DecodeHanding(value)
        End Set
    End Property

    Private Property Handing8 As String Implements Interfaces.BLDraw.IBLLineItem.Handing8
        Get
            Return m_sHanding8
        End Get
        Set(value As String)
            m_sHanding8 = DecodeHanding(value)
        End Set
    End Property

    Private Property ExtTrim As String Implements Interfaces.BLDraw.IBLLineItem.ExtTrim
        Get
            Return m_sExtTrim
        End Get
        Set(value As String)
            ' Upper-casing on the way in means any later comparison against this value must use
            ' upper-case text.
            m_sExtTrim = UCase(value)
        End Set
    End Property

    Private Property QuoteNum As String Implements Interfaces.BLDraw.IBLLineItem.QuoteNum
        Get
            Return m_sQuoteNum
        End Get
        Set(value As String)
            m_sQuoteNum = value
        End Set
    End Property

    Private Property Quoteline As String Implements Interfaces.BLDraw.IBLLineItem.Quoteline
        Get
            Return m_sQuoteline
        End Get
        Set(value As String)
            m_sQuoteline = value
        End Set
    End Property

    Private Property SubLine As String Implements Interfaces.BLDraw.IBLLineItem.SubLine
        Get
            Return m_sSubline
        End Get
        Set(value As String)
            m_sSubline = value
        End Set
    End Property

    Private Property Location As String Implements Interfaces.BLDraw.IBLLineItem.Location
        Get
            Return m_sLocation
        End Get
        Set(value As String)
            m_sLocation = value
        End Set
    End Property

    Private Property QuoteRef As String Implements Interfaces.BLDraw.IBLLineItem.QuoteRef
        Get
            Return m_sQuoteRef
        End Get
        Set(value As String)
            m_sQuoteRef = value
        End Set
    End Property

    Private Property DrawName As String Implements Interfaces.BLDraw.IBLLineItem.DrawName
        Get
            Return m_sDrawName
        End Get
        Set(value As String)
            m_sDrawName = value
        End Set
    End Property

    Private Property DrawFlag As Boolean Implements Interfaces.BLDraw.IBLLineItem.DrawFlag
        Get
            Return m_bDrawFlag
        End Get
        Set(value As Boolean)
            ' A plain flag. It is not consulted by the drawing-size logic in this class.
            m_bDrawFlag = value
        End Set
    End Property

    Private Property ROFlag As Boolean Implements Interfaces.BLDraw.IBLLineItem.ROFlag
        Get
            Return m_bROFlag
        End Get
        Set(value As Boolean)
            ' ROSizeAdjustment reads this flag when a dimension is assigned. Changing it later
            ' does not re-adjust dimensions already stored, so it must be set before DimensionA to
            ' DimensionE.
            m_bROFlag = value
        End Set
    End Property

    Private Property Glazing As String Implements Interfaces.BLDraw.IBLLineItem.Glazing
        Get
            Return m_sGlazing
        End Get
        Set(value As String)
            ' VB string inequality treats Nothing and "" as equal. Assigning "" to an unset
            ' glazing therefore counts as no change and leaves g_BarSpecsChanged as it was.
            If value <> m_sGlazing Then g_BarSpecsChanged = True
            m_sGlazing = value
        End Set
    End Property

    Private Property LiteType As String Implements Interfaces.BLDraw.IBLLineItem.LiteType
        Get
            Return m_sLiteType
        End Get
        Set(value As String)
            ' Same rule as Glazing: a differing string raises g_BarSpecsChanged, and an equal one
            ' leaves the flag as it was.
            If value <> m_sLiteType Then g_BarSpecsChanged = True
            m_sLiteType = value
        End Set
    End Property

    Private Property SmrType As String Implements Interfaces.BLDraw.IBLLineItem.SmrType
        Get
            Return m_SmrType
        End Get
        Set(value As String)
            ' The muntin type follows the same change rule as LiteType and Glazing.
            If value <> m_SmrType Then g_BarSpecsChanged = True
            m_SmrType = value
        End Set
    End Property

    Private Property LiteSpecs As Double Implements Interfaces.BLDraw.IBLLineItem.LiteSpecs
        Get
            Return m_dLiteSpecs
        End Get
        Set(value As Double)
            ' Exact Double comparison. Assigning a recomputed value that differs only by rounding
            ' still raises g_BarSpecsChanged.
            If value <> m_dLiteSpecs Then g_BarSpecsChanged = True
            m_dLiteSpecs = value
        End Set
    End Property

    Private Property SmrSpecs As Double Implements Interfaces.BLDraw.IBLLineItem.SmrSpecs
        Get
            Return m_SmrSpecs
        End Get
        Set(value As Double)
            If value <> m_SmrSpecs Then g_BarSpecsChanged = True
            m_SmrSpecs = value
        End Set
    End Property

    Private Property Qty As String Implements Interfaces.BLDraw.IBLLineItem.Qty
        Get
            Return m_sQty
        End Get
        Set(value As String)
            m_sQty = value
        End Set
    End Property

    Private Property WinType As Integer Implements Interfaces.BLDraw.IBLLineItem.WinType
        Get
            Return m_WinType
        End Get
        Set(value As Integer)
            ' Stored for callers only. ROSizeAdjustment switches on g_WinType, so setting this
            ' property alone does not change any rough-opening allowance.
            m_WinType = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the amount the dimension setters subtract, always 0 or 0.5 in the branches here. The
    ''' size itself only decides the zero case; position letter and g_WinType decide the rest.
    ''' </summary>
    Private Function ROSizeAdjustment(dSize As Double, sPos As String) As Double Implements Interfaces.BLDraw.IBLLineItem.ROSizeAdjustment
        ' A zero size, or ROFlag off, always yields 0, so a cleared dimension stays 0 instead of
        ' going to -0.5. Both operands of Or are evaluated, which only reads fields. Negative
        ' sizes are not excluded and are adjusted like positive ones.
        If dSize = 0 Or m_bROFlag = False Then
            ROSizeAdjustment = 0
        Else
            Select Case sPos
                Case "A", "D"
                    ' A always takes 0.5. D takes 0.5 for every window type except QuarterRound,
                    ' where it gets 0.
                    If g_WinType = WindowTypes.QuarterRound And sPos = "D" Then
                        ROSizeAdjustment = 0
                    Else
                        ROSizeAdjustment = 0.5
                    End If
                Case "B"
                    Select Case g_WinType
                        Case WindowTypes.Awning, WindowTypes.GlbStyleA, WindowTypes.GlbStyleB, WindowTypes.GlbStyleC, WindowTypes.SBA, WindowTypes.SBB, WindowTypes.SBC, WindowTypes.SBoxSlide, WindowTypes.FrenchSideLite, WindowTypes.FrenchSideAcr, WindowTypes.QuarterRound, WindowTypes.RHOriel, WindowTypes.RHACradle, WindowTypes.RHBed, WindowTypes.LHOriel, WindowTypes.LHACradle, WindowTypes.LHBed
                            ' Inside this list only QuarterRound gets 0.5; the other listed types
                            ' get 0. QuarterRound therefore ends up with the same 0.5 as every
                            ' unlisted type in Case Else.
                            If g_WinType = WindowTypes.QuarterRound Then
                                ROSizeAdjustment = 0.5
                            Else
                                ROSizeAdjustment = 0
                            End If
                        Case Else
                            ROSizeAdjustment = 0.5
                    End Select
                Case "C", "E", "F"
                    Select Case g_WinType
                        ' QuarterRound is matched here and gets 0, so the following Case is never
                        ' the one that selects it. Types not listed fall to Case Else and take
                        ' 0.5.
                        Case WindowTypes.GlbStyleC, WindowTypes.SBA, WindowTypes.SlidingDr, WindowTypes.SBoxSliding, WindowTypes.SBoxSlide, WindowTypes.FrenchSideLite, WindowTypes.AwngSidelite, WindowTypes.QuarterRound
                            ROSizeAdjustment = 0
                        Case WindowTypes.QuarterRound
                            ROSizeAdjustment = 0
                        Case Else
                            ROSizeAdjustment = 0.5
                    End Select
                ' Any other position letter, such as "V" or a lower-case letter, assigns nothing.
                ' The function then returns the Double default of 0.
                Case Else
            End Select
        End If
' Shared exit point. The function returns whatever value was last assigned to ROSizeAdjustment.
ExitFunction:
        Exit Function

errHandler:
        ' Every error number goes to the Case Else branch, which resumes at ExitFunction. The
        ' result is then whatever was assigned before the error, or 0 if nothing was.
        Select Case Err.Number
            Case Else
                Resume ExitFunction
        End Select
        Resume

    End Function
End Class
