''' <summary>
''' Holds one read-only lsq row and exposes it both as ILsqLine and as IPriceDriver. The row has a
''' set name, sequence number, code, a from/to quantity pair, a charge, begin and end dates,
''' customer and entity ids, and inclusion masks. The IPriceDriver members are explicit mappings:
''' some return row fields under other names, and the rest return fixed values such as String.Empty,
''' False or "lsq". IsValidForLineItem serves both interfaces. It parses the inclusion masks once
''' through MaskTestFunctions.GetMaskList, caches them in m_masks, and lets
''' MaskTestFunctions.MaskMatches decide whether the row applies to a line item.
''' </summary>
Public Class LsqLine
    Implements EltaVex.QuickQuote.Interfaces.Model.ILsqLine
    Implements EltaVex.QuickQuote.Interfaces.Model.IPriceDriver

    Private m_setName As String
    Private m_sequenceNumber As Integer
    Private m_lsqCode As String
    Private m_fromQty As Integer
    Private m_toQty As Integer
    Private m_genericName As String
    Private m_inclusionMaskTypes As String
    Private m_inclusionMasks As String
    Private m_lsqCharge As Double
    Private m_lineDescription As String
    Private m_customerNumber As String
    Private m_beginDate As System.DateTime
    Private m_endDate As System.DateTime
    Private m_entityId As String
    Private m_priceVersion As String   ' used when selecting the lsqSetName, this is not stored in the database and is not used when looking up prices after the lsqSetName is found. This is only used when selecting an lsqSetName column.

    ''' <summary>
    ''' Parsed inclusion masks, built from m_inclusionMaskTypes and m_inclusionMasks on the first
    ''' IsValidForLineItem call that needs them.
    ''' </summary>
    Private m_masks As List(Of EltaVex.QuickQuote.MaskTesting.MaskBase) = Nothing

    Public Sub New(setName As String, sequenceNumber As Integer, lsqCode As String, fromQty As Integer, toQty As Integer, genericName As String, inclusionMaskTypes As String, inclusionMasks As String, lsqCharge As Double, lineDescription As String, customerNumber As String, beginDate As DateTime, endDate As DateTime, entityId As String, priceVersion As String)
        m_setName = setName
        m_sequenceNumber = sequenceNumber
        m_lsqCode = lsqCode
        m_fromQty = fromQty
        m_toQty = toQty
        m_genericName = genericName
        m_inclusionMaskTypes = inclusionMaskTypes
        m_inclusionMasks = inclusionMasks
        m_lsqCharge = lsqCharge
        m_lineDescription = lineDescription
        m_customerNumber = customerNumber
        m_beginDate = beginDate
        m_endDate = endDate
        m_entityId = entityId
        m_priceVersion = priceVersion
        ' A null or empty price version is stored as "*", so PriceVersion never returns either of
        ' those. Whitespace-only text is kept as given. Example: Nothing or "" becomes "*", while
        ' " " stays " ".
        If String.IsNullOrEmpty(m_priceVersion) Then
            m_priceVersion = "*"
        End If
    End Sub




    Public ReadOnly Property SetName As String Implements Interfaces.Model.ILsqLine.SetName
        Get
            Return m_setName
        End Get
    End Property

    Public ReadOnly Property SequenceNumber As Integer Implements Interfaces.Model.ILsqLine.SequenceNumber
        Get
            Return m_sequenceNumber
        End Get
    End Property

    Public ReadOnly Property LsqCode As String Implements Interfaces.Model.ILsqLine.LsqCode
        Get
            Return m_lsqCode
        End Get
    End Property

    ''' <summary>
    ''' FromQty and ToQty are returned as stored; this class does not compare them with any
    ''' quantity.
    ''' </summary>
    Public ReadOnly Property FromQty As Integer Implements Interfaces.Model.ILsqLine.FromQty
        Get
            Return m_fromQty
        End Get
    End Property

    Public ReadOnly Property ToQty As Integer Implements Interfaces.Model.ILsqLine.ToQty
        Get
            Return m_toQty
        End Get
    End Property

    Public ReadOnly Property GenericName As String Implements Interfaces.Model.ILsqLine.GenericName
        Get
            Return m_genericName
        End Get
    End Property

    Public ReadOnly Property InclusionMaskTypes As String Implements Interfaces.Model.ILsqLine.InclusionMaskTypes
        Get
            Return m_inclusionMaskTypes
        End Get
    End Property

    Public ReadOnly Property InclusionMasks As String Implements Interfaces.Model.ILsqLine.InclusionMasks
        Get
            Return m_inclusionMasks
        End Get
    End Property

    Public ReadOnly Property LsqCharge As Double Implements Interfaces.Model.ILsqLine.LsqCharge
        Get
            Return m_lsqCharge
        End Get
    End Property

    Public ReadOnly Property LineDescription As String Implements Interfaces.Model.ILsqLine.LineDescription
        Get
            Return m_lineDescription
        End Get
    End Property

    Public ReadOnly Property CustomerNumber As String Implements Interfaces.Model.ILsqLine.CustomerNumber
        Get
            Return m_customerNumber
        End Get
    End Property

    ''' <summary>
    ''' BeginDate and EndDate are plain DateTime values, and the class applies no date filtering
    ''' itself.
    ''' </summary>
    Public ReadOnly Property BeginDate As Date Implements Interfaces.Model.ILsqLine.BeginDate
        Get
            Return m_beginDate
        End Get
    End Property

    Public ReadOnly Property EndDate As Date Implements Interfaces.Model.ILsqLine.EndDate
        Get
            Return m_endDate
        End Get
    End Property

    Public ReadOnly Property EntityId As String Implements Interfaces.Model.ILsqLine.EntityId
        Get
            Return m_entityId
        End Get
    End Property

    Public Function IsValidForLineItem(lineitem As Interfaces.Attributer.ILineItem) As Boolean Implements Interfaces.Model.ILsqLine.IsValidForLineItem, Interfaces.Model.IPriceDriver.IsValidForLineItem
        ' There is nothing to test against, so the row counts as valid and nothing is parsed.
        If lineitem Is Nothing Then
            ' there is no line item so everything is valid
            Return True
        End If

        ' Parses only while m_masks is Nothing. An empty parsed list is cached and not retried,
        ' while a Nothing result leaves m_masks unset so the next call parses again.
        If m_masks Is Nothing _
            AndAlso Not String.IsNullOrEmpty(m_inclusionMasks) Then
            m_masks = MaskTestFunctions.GetMaskList(m_inclusionMaskTypes, m_inclusionMasks)
        End If

        ' Without parsed masks, the row applies to every line item only when its inclusion mask
        ' text is null, empty or whitespace. Non-blank text that yields no masks makes it apply to
        ' none.
        If m_masks Is Nothing OrElse m_masks.Count = 0 Then
            Return String.IsNullOrWhiteSpace(m_inclusionMasks)
        End If

        Return MaskTestFunctions.MaskMatches(lineitem, m_masks)

    End Function

    ''' <summary>
    ''' The IPriceDriver members below fall into two groups. AddDesc, Codes, MIDEVIODescription,
    ''' FormulaCode, GenericPattern, PromoCode, ValueCodeA and ValueCodeB always return
    ''' String.Empty, and MIDEVIOComponent returns False. The others forward row fields.
    ''' </summary>
    ReadOnly Property Interfaces_Model_IPriceDriver_AddDesc As String Implements Interfaces.Model.IPriceDriver.AddDesc
        Get
            Return String.Empty
        End Get
    End Property

    ReadOnly Property Interfaces_Model_IPriceDriver_Codes As String Implements Interfaces.Model.IPriceDriver.Codes
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The price driver's Description is the row's line description, and GenericItemID below
    ''' returns its generic name.
    ''' </summary>
    ReadOnly Property Interfaces_Model_IPriceDriver_Description As String Implements Interfaces.Model.IPriceDriver.Description
        Get
            Return m_lineDescription
        End Get
    End Property

    ReadOnly Property Interfaces_Model_IPriceDriver_MIDEVIOComponent As Boolean Implements Interfaces.Model.IPriceDriver.MIDEVIOComponent
        Get
            Return False
        End Get
    End Property

    ReadOnly Property Interfaces_Model_IPriceDriver_MIDEVIODescription As String Implements Interfaces.Model.IPriceDriver.MIDEVIODescription
        Get
            Return String.Empty
        End Get
    End Property

    ReadOnly Property Interfaces_Model_IPriceDriver_FormulaCode As String Implements Interfaces.Model.IPriceDriver.FormulaCode
        Get
            Return String.Empty
        End Get
    End Property

    ReadOnly Property Interfaces_Model_IPriceDriver_GenericItemID As String Implements Interfaces.Model.IPriceDriver.GenericItemID
        Get
            Return m_genericName
        End Get
    End Property

    ReadOnly Property Interfaces_Model_IPriceDriver_GenericPattern As String Implements Interfaces.Model.IPriceDriver.GenericPattern
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' PriceCode reuses the lsq code, and PriceType below is the fixed text "lsq" for every row.
    ''' </summary>
    ReadOnly Property Interfaces_Model_IPriceDriver_PriceCode As String Implements Interfaces.Model.IPriceDriver.PriceCode
        Get
            Return m_lsqCode
        End Get
    End Property

    ReadOnly Property Interfaces_Model_IPriceDriver_PriceType As String Implements Interfaces.Model.IPriceDriver.PriceType
        Get
            Return "lsq"
        End Get
    End Property

    ''' <summary>
    ''' One property implements PriceVersion for both interfaces, so either view sees the same
    ''' "*"-defaulted value set in the constructor.
    ''' </summary>
    ReadOnly Property Interfaces_Model_IPriceDriver_PriceVersion As String Implements Interfaces.Model.IPriceDriver.PriceVersion, Interfaces.Model.ILsqLine.PriceVersion
        Get
            Return m_priceVersion
        End Get
    End Property

    ReadOnly Property Interfaces_Model_IPriceDriver_PromoCode As String Implements Interfaces.Model.IPriceDriver.PromoCode
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' SelMask and SelType expose the same inclusion mask text and types that IsValidForLineItem
    ''' parses. A caller working through IPriceDriver therefore sees the exact mask source used
    ''' here.
    ''' </summary>
    ReadOnly Property Interfaces_Model_IPriceDriver_SelMask As String Implements Interfaces.Model.IPriceDriver.SelMask
        Get
            Return m_inclusionMasks
        End Get
    End Property

    ReadOnly Property Interfaces_Model_IPriceDriver_SelType As String Implements Interfaces.Model.IPriceDriver.SelType
        Get
            Return m_inclusionMaskTypes
        End Get
    End Property

    ''' <summary>
    ''' ValidEntities returns the single entity id stored for the row.
    ''' </summary>
    ReadOnly Property Interfaces_Model_IPriceDriver_ValidEntities As String Implements Interfaces.Model.IPriceDriver.ValidEntities
        Get
            Return m_entityId
        End Get
    End Property

    ReadOnly Property Interfaces_Model_IPriceDriver_ValueCodeA As String Implements Interfaces.Model.IPriceDriver.ValueCodeA
        Get
            Return String.Empty
        End Get
    End Property

    ReadOnly Property Interfaces_Model_IPriceDriver_ValueCodeB As String Implements Interfaces.Model.IPriceDriver.ValueCodeB
        Get
            Return String.Empty
        End Get
    End Property


End Class
