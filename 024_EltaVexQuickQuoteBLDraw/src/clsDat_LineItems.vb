' Keeps a quote's drawing line items in a string-keyed dictionary and holds per-drawing settings
' in a plain property bag. A caller names the slot through LineID, then calls AddJW. AddJW
' converts the raw quote values into a new clsDat_LineItem, stores it under that name (replacing
' any earlier entry) and clears the name again. Item and Remove take an explicit key but fall back
' to the pending LineID and then to g_sKeyName when it is empty. Each new collection registers
' itself as modBLDGlobals.g_clsLineItems, so the most recently constructed one is the shared
' instance. clsDat_TGDoc has no logic of its own; it only stores values.
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31

''' <summary>
''' Inherits Dictionary so the interface members below can delegate to MyBase. Keys use the default
''' case-sensitive ordinal string comparer, so "1a" and "1A" are separate items.
''' </summary>
Friend Class clsDat_LineItems
    Inherits Dictionary(Of String, IBLLineItem)
    Implements IBLLineItemCollection

#Region "LineItems"

    Private Const kmsModuleName As String = "clsDat_LineItems."
    ''' <summary>
    ''' Pending key shared by AddJW, Item and Remove; it is set through LineID and reset to Nothing
    ''' after every successful AddJW.
    ''' </summary>
    Private m_sKeyName As String

    ''' <summary>
    ''' Must be set before each AddJW, because Dictionary rejects a Nothing key and the add would
    ''' then fall through to the error handler.
    ''' </summary>
    Private Property LineID As String Implements IBLLineItemCollection.LineID
        Get
            Return m_sKeyName
        End Get
        Set(value As String)
            m_sKeyName = value
        End Set
    End Property

    ''' <summary>
    ''' Builds one line item from mostly string inputs, converting the lite and SMR counts through
    ''' CInt, and files it under the pending LineID. Returns the stored item. If any conversion
    ''' fails before the add, both the collection and the pending key are left unchanged.
    ''' </summary>
    Private Function AddJW(QuoteNum As String, Quoteline As String, SubLine As String, Location As String, QuoteRef As String, DrawName As String,
                           DrawFlag As Boolean, ROFlag As Boolean, Glazing As String, LiteType As String, LiteSpec As String, SmrType As String,
                           SmrSpec As String, MullPosition As String, DimensionA As String, DimensionB As String, DimensionC As String,
                           DimensionD As String, DimensionE As String, DimensionF As String, DimensionV As Object, TotalLites As String,
                           ModifyDim As Boolean, LitesWA As String, LitesWB As String, LitesWC As String,
                           LitesWD As String, LitesWE As String, LitesWF As String, LitesHA As String, LitesHB As String,
                           LitesHC As String, LitesHD As String, LitesHE As String, LitesHF As String,
                           SmrWA As String, SmrWB As String, SmrWC As String, SmrWD As String, SmrHA As String,
                           SmrHB As String, SmrHC As String, SmrHD As String, Handing1 As String, Handing2 As String, Handing3 As String,
                           Handing4 As String, Handing5 As String, Handing6 As String, Handing7 As String,
                           Handing8 As String, ExtTrim As String, MetaFile As String, Qty As String, vRadius As Object,
                           item1 As Object, vItem2 As Object, vItem3 As Object, bItem4 As Object, vItem5 As Object) As IBLLineItem Implements IBLLineItemCollection.AddJW

        ' Any failing conversion or array index below jumps to ERROR_HANDLER, skipping the add at
        ' the end.
        On Error GoTo ERROR_HANDLER

        Dim clsLine As IBLLineItem
        Dim aVals() As Object

        clsLine = New clsDat_LineItem

        With clsLine
            .QuoteNum = QuoteNum
            .Quoteline = Quoteline
            .SubLine = SubLine
            .Location = Location
            .QuoteRef = QuoteRef
            .DrawName = DrawName
            .DrawFlag = DrawFlag
            .ROFlag = ROFlag
            .Glazing = Glazing
            .LiteType = LiteType
            .SmrType = SmrType
            .LiteSpecs = modTGDataUtils.StringToDoubleI18N(LiteSpec)
            .SmrSpecs = modTGDataUtils.StringToDoubleI18N(SmrSpec)
            .MullPosition = MullPosition
            .DimensionA = modTGDataUtils.StringToDoubleI18N(DimensionA)
            .DimensionB = modTGDataUtils.StringToDoubleI18N(DimensionB)
            .DimensionC = modTGDataUtils.StringToDoubleI18N(DimensionC)
            .DimensionD = modTGDataUtils.StringToDoubleI18N(DimensionD)
            .DimensionE = modTGDataUtils.StringToDoubleI18N(DimensionE)
            .DimensionF = modTGDataUtils.StringToDoubleI18N(DimensionF)
            ' A non-numeric DimensionV (Nothing, empty or text) leaves the item's DimensionV at
            ' whatever clsDat_LineItem starts with.
            If IsNumeric(DimensionV) Then .DimensionV = DimensionV
            .TotalLites = TotalLites
            .ModifyDim = ModifyDim
            ' CInt needs a numeric string: "3" gives 3, "2.5" rounds to even giving 2, and an
            ' empty string raises, sending control to the handler before anything is stored.
            .LitesWA = CInt(LitesWA)
            .LitesWB = CInt(LitesWB)
            .LitesWC = CInt(LitesWC)
            .LitesWD = CInt(LitesWD)
            .LitesWE = CInt(LitesWE)
            .LitesWF = CInt(LitesWF)
            .LitesHA = CInt(LitesHA)
            .LitesHB = CInt(LitesHB)
            .LitesHC = CInt(LitesHC)
            .LitesHD = CInt(LitesHD)
            .LitesHE = CInt(LitesHE)
            .LitesHF = CInt(LitesHF)
            .SmrWA = CInt(SmrWA)
            .SmrWB = CInt(SmrWB)
            .SmrWC = CInt(SmrWC)
            .SmrWD = CInt(SmrWD)
            .SmrHA = CInt(SmrHA)
            .SmrHB = CInt(SmrHB)
            .SmrHC = CInt(SmrHC)
            .SmrHD = CInt(SmrHD)
            .Handing1 = Handing1
            .Handing2 = Handing2
            .Handing3 = Handing3
            .Handing4 = Handing4
            .Handing5 = Handing5
            .Handing6 = Handing6
            .Handing7 = Handing7
            .Handing8 = Handing8
            .ExtTrim = ExtTrim
            .MetaFile = MetaFile
            .Qty = Qty
            .RadiusLights = vRadius

            ' The optional rail array is read by position: 0 rail/panel work flag, 1 rail height,
            ' 2 panel type, 3 draw panels, 4 draw lock rails, 5 draw rails. Fewer than six
            ' elements raises an index error. Empty or Nothing entries default to False, or to 0
            ' for the height.
            If IsArray(item1) Then
                .RailArray = item1
                aVals = item1
                If String.IsNullOrEmpty(aVals(0)) Then
                    .RailPanelWork = False
                Else
                    ' Only element 0 is guarded locally: if its value cannot be assigned to
                    ' RailPanelWork, the flag falls back to False and the normal handler is
                    ' restored.
                    On Error Resume Next
                    .RailPanelWork = aVals(0)
                    If Err.Number Then .RailPanelWork = False
                    On Error GoTo ERROR_HANDLER
                End If

                If String.IsNullOrEmpty(aVals(1)) Then
                    .RailHeight = 0
                Else
                    .RailHeight = modTGDataUtils.StringToDoubleI18N(aVals(1))
                End If

                ' Elements 2 to 5 are assigned without local recovery, so a value that will not
                ' convert sends the whole add to the error handler.
                If String.IsNullOrEmpty(aVals(2)) Then
                    .PanelType = False
                Else
                    .PanelType = aVals(2)
                End If

                If String.IsNullOrEmpty(aVals(3)) Then
                    .DrawPanels = False
                Else
                    .DrawPanels = aVals(3)
                End If

                If String.IsNullOrEmpty(aVals(4)) Then
                    .DrawLockRails = False
                Else
                    .DrawLockRails = aVals(4)
                End If

                If String.IsNullOrEmpty(aVals(5)) Then
                    .DrawRails = False
                Else
                    .DrawRails = aVals(5)
                End If
            End If
        End With
        ' Dictionary.Add throws on a duplicate key, so an existing entry is removed first, which
        ' makes AddJW a replace. For example, adding twice under "1-2" leaves one item, the newer
        ' one.
        If Me.ContainsKey(m_sKeyName) Then Me.Remove(m_sKeyName)

        Me.Add(m_sKeyName, clsLine)
        ' Clearing the key means the next AddJW needs a fresh LineID, and Item or Remove called
        ' with an empty key now fall back to g_sKeyName.
        m_sKeyName = Nothing

        AddJW = clsLine
        Exit Function

ERROR_HANDLER:
        ' When ErrMustStop is true, execution breaks at Stop and Resume re-runs the statement that
        ' failed.
        If ErrMustStop Then Stop : Resume

        ' ErrorIn receives the module-qualified signature and every argument value in the same
        ' order, so a failing input can be matched to its parameter.
        ErrorIn(kmsModuleName & "AddJW(QuoteNum,Quoteline,SubLine,Location,QuoteRef,DrawName,DrawFlag,ROFlag,Glazing,LiteType,LiteSpec,SmrType,SmrSpec,MullPosition,DimensionA,DimensionB,DimensionC,DimensionD,DimensionE,DimensionF,DimensionV,TotalLites,ModifyDim,LitesWA,LitesWB,LitesWC,LitesWD,LitesWE,LitesWF,LitesHA,LitesHB,LitesHC,LitesHD,LitesHE,LitesHF,SmrWA,SmrWB,SmrWC,SmrWD,SmrHA,SmrHB,SmrHC,SmrHD,Handing1,Handing2,Handing3,Handing4,Handing5,Handing6,Handing7,Handing8,ExtTrim,MetaFile,Qty,vRadius,item1,vItem2,vItem3,bItem4,vItem5)",
                New Object() {QuoteNum, Quoteline, SubLine, Location, QuoteRef, DrawName, DrawFlag, ROFlag, Glazing, LiteType, LiteSpec, SmrType, SmrSpec, MullPosition,
                              DimensionA, DimensionB, DimensionC, DimensionD, DimensionE, DimensionF, DimensionV, TotalLites, ModifyDim,
                              LitesWA, LitesWB, LitesWC, LitesWD, LitesWE, LitesWF, LitesHA, LitesHB, LitesHC, LitesHD, LitesHE, LitesHF,
                              SmrWA, SmrWB, SmrWC, SmrWD, SmrHA, SmrHB, SmrHC, SmrHD,
                              Handing1, Handing2, Handing3, Handing4, Handing5, Handing6, Handing7, Handing8, ExtTrim, MetaFile, Qty,
                              vRadius, item1, vItem2, vItem3, bItem4, vItem5},
                EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Unlike the Dictionary indexer, this never throws KeyNotFoundException: a missing or
    ''' unresolved key returns Nothing.
    ''' </summary>
    Private ReadOnly Property IBLLineItemCollection_Item(key As String) As IBLLineItem Implements IBLLineItemCollection.Item
        Get
            Dim sKey As String
            sKey = Nothing
            ' Key precedence is the argument, then the pending LineID, then g_sKeyName. For
            ' example, Item("") with LineID "4-1" set returns the entry stored as "4-1", or
            ' Nothing if there is none.
            If Not String.IsNullOrEmpty(key) Then
                sKey = key
            ElseIf Not String.IsNullOrEmpty(m_sKeyName) Then
                sKey = m_sKeyName
            ElseIf Not String.IsNullOrEmpty(g_sKeyName) Then
                sKey = g_sKeyName
            End If

            If Not String.IsNullOrEmpty(sKey) AndAlso Me.ContainsKey(sKey) Then
                IBLLineItemCollection_Item = MyBase.Item(sKey)
            Else
                IBLLineItemCollection_Item = Nothing
            End If
        End Get

    End Property

    ''' <summary>
    ''' Resolves the key with the same precedence as Item and does nothing when the key is empty or
    ''' absent.
    ''' </summary>
    Private Sub IBLLineItemCollection_Remove(key As String) Implements IBLLineItemCollection.Remove
        Dim sKey As String
        sKey = Nothing
        If Not String.IsNullOrEmpty(key) Then
            sKey = key
        ElseIf Not String.IsNullOrEmpty(m_sKeyName) Then
            sKey = m_sKeyName
        ElseIf Not String.IsNullOrEmpty(g_sKeyName) Then
            sKey = g_sKeyName
        End If

        If Not String.IsNullOrEmpty(sKey) AndAlso Me.ContainsKey(sKey) Then MyBase.Remove(sKey)
    End Sub

    Private Sub IBLLineItemCollection_Clear() Implements IBLLineItemCollection.Clear
        MyBase.Clear()
    End Sub

    ''' <summary>
    ''' Enumerates Values, so a For Each over the interface yields line items rather than key/value
    ''' pairs, in the dictionary's enumeration order.
    ''' </summary>
    Private Function IBLLineItemCollection_GetEnumerator() As IEnumerator(Of IBLLineItem) Implements IEnumerable(Of IBLLineItem).GetEnumerator
        Return Me.Values.GetEnumerator
    End Function

    Private ReadOnly Property IBLLineItemCollection_Count As Integer Implements IBLLineItemCollection.Count
        Get
            IBLLineItemCollection_Count = MyBase.Count
        End Get
    End Property

    ''' <summary>
    ''' Registers this instance as the shared g_clsLineItems. Constructing another collection
    ''' replaces that reference, and earlier instances remain reachable only through references
    ''' callers already hold.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        modBLDGlobals.g_clsLineItems = Nothing
        modBLDGlobals.g_clsLineItems = Me
    End Sub

#End Region   'LineItems

End Class

''' <summary>
''' Holds the state for one drawing: the PictureBox it renders into, load and save file names,
''' window type, drawing size, corner position, scale factors and the DXF model. Each property
''' simply reads or writes its backing field, with no validation and no defaults beyond zero and
''' Nothing.
''' </summary>
Friend Class clsDat_TGDoc
    Private m_PicBox As System.Windows.Forms.PictureBox
    Private m_hWindow As IntPtr
    Private m_sFileLoad As String
    Private m_sFileSave As String
    Private m_WinType As EltaVex.QuickQuote.Interfaces.BLDraw.WindowTypes
    Private m_Drawing_W As Double
    Private m_Drawing_H As Double
    Private m_BarType As String
    Private m_CornerX As Double
    Private m_CornerY As Double
    ''' <summary>
    ''' Typed as Object, so any value is accepted and callers must know its shape.
    ''' </summary>
    Private m_GlassLines As Object
    Private m_LineNumber As String
    Private m_SubLineNumber As String

    Private m_sKeyName As String
    Private m_dScaleX As Double
    Private m_dScaleY As Double
    ''' <summary>
    ''' Exposed through Model; Nothing until a caller assigns it.
    ''' </summary>
    Private m_model As WW.Cad.Model.DxfModel

    Public Property Model As WW.Cad.Model.DxfModel
        Get
            Return m_model
        End Get
        Set(value As WW.Cad.Model.DxfModel)
            m_model = value
        End Set
    End Property

    Public Property KeyName As String
        Get
            Return m_sKeyName
        End Get
        Set(value As String)
            m_sKeyName = value
        End Set
    End Property

    Public Property LineNumber As String
        Get
            Return m_LineNumber
        End Get
        Set(value As String)
            m_LineNumber = value
        End Set
    End Property

    Public Property SubLineNumber As String
        Get
            Return m_SubLineNumber
        End Get
        Set(value As String)
            m_SubLineNumber = value
        End Set
    End Property

    Public Property GlassLines As Object
        Get
            Return m_GlassLines
        End Get
        Set(value As Object)
            m_GlassLines = value
        End Set
    End Property

    ''' <summary>
    ''' CornerX and CornerY are stored as given; no unit or range is checked here.
    ''' </summary>
    Public Property CornerX As Double
        Get
            Return m_CornerX
        End Get
        Set(value As Double)
            m_CornerX = value
        End Set
    End Property

    Public Property CornerY As Double
        Get
            Return m_CornerY
        End Get
        Set(value As Double)
            m_CornerY = value
        End Set
    End Property

    Public Property DrawingWidth As Double
        Get
            Return m_Drawing_W
        End Get
        Set(value As Double)
            m_Drawing_W = value
        End Set
    End Property

    Public Property DrawingHeight As Double
        Get
            Return m_Drawing_H
        End Get
        Set(value As Double)
            m_Drawing_H = value
        End Set
    End Property

    Public Property WinType As EltaVex.QuickQuote.Interfaces.BLDraw.WindowTypes
        Get
            Return m_WinType
        End Get
        Set(value As EltaVex.QuickQuote.Interfaces.BLDraw.WindowTypes)
            m_WinType = value
        End Set
    End Property

    Public Property PicBox As System.Windows.Forms.PictureBox
        Get
            Return m_PicBox
        End Get
        Set(value As System.Windows.Forms.PictureBox)
            m_PicBox = value
        End Set
    End Property

    Public Property FileLoadName() As String
        Get
            Return m_sFileLoad
        End Get
        Set(value As String)
            m_sFileLoad = value
        End Set
    End Property

    Public Property FileSaveName() As String
        Get
            Return m_sFileSave
        End Get
        Set(value As String)
            m_sFileSave = value
        End Set
    End Property

    Public Property BarType() As String
        Get
            Return m_BarType
        End Get
        Set(value As String)
            m_BarType = value
        End Set
    End Property
    ''' <summary>
    ''' ScaleX and ScaleY start at 0 and are stored unchecked, so a zero or negative scale passes
    ''' through unchanged to whatever reads them.
    ''' </summary>
    Public Property ScaleX As Double
        Get
            Return m_dScaleX
        End Get
        Set(ByVal value As Double)
            m_dScaleX = value
        End Set
    End Property

    Public Property ScaleY As Double
        Get
            Return m_dScaleY
        End Get
        Set(ByVal value As Double)
            m_dScaleY = value
        End Set
    End Property
End Class
