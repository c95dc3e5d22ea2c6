' Implements the bus drawing-logic interface over shared module-level state. g_cTGData is a keyed
' collection of clsDat_TGDoc entries, g_cBusBars receives the bar-building calls, and g_oDXFReader
' holds the current drawing model that is passed into and out of the document calls. Callers first
' push context through write-only properties such as the item ID, mouse position, file names,
' folders and flags. They then call operations that read that context back, so the order of
' property sets before a call matters. Most edits load and set the working document for m_ItemID,
' rebuild DLO data when bars are involved, act, then draw and save. StartWork is the main entry
' point: its control enum chooses between opening a drawing into a temp copy, rebuilding DLOs,
' previewing, saving and creating bars.
Imports System.IO
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.IO
Imports WW.Cad.Model
Imports WW.Math

''' <summary>
''' Every interface member is Private, so callers reach these members only through
''' IBLBusDrawingLogic. Errors are handled in one of two ways. In the first, UnknownError and
''' Raise_an_Error run and are followed by Resume, which re-runs the failing statement when
''' Raise_an_Error returns. In the second, HuntERR31 is used: ErrMustStop resumes, and otherwise
''' ErrorIn logs the error and the member exits with its default result.
''' </summary>
Public Class clsBus_DrawingLogic
    Implements Interfaces.BLDraw.IBLBusDrawingLogic

    ''' <summary>
    ''' Prefix for the procedure names passed to HuntERR31, so a logged name reads as class name,
    ''' dot, member name.
    ''' </summary>
    Private Const kmsModuleName As String = "clsBus_DrawingLogic."
    ''' <summary>
    ''' Line-item collection read by StartWork and HaveLWLH. The constructor creates it, Clear
    ''' replaces it with an empty one, and BLKill sets it to Nothing.
    ''' </summary>
    Private mrLineItems As Interfaces.BLDraw.IBLLineItemCollection
    ''' <summary>
    ''' Passed to g_cTGData.SelectBar as its keep-selected argument. EditBar sets it to True after
    ''' editing a selected bar, and the next SelectBar passes that value on unless KeepSelected is
    ''' set first.
    ''' </summary>
    Private m_bKeepSelected As Boolean
    ''' <summary>
    ''' Target path for the SaveFile calls in StartWork. It is set by the SaveFile and ExportFile
    ''' setters, and by StartWork itself, which may replace it with the path that Add or SaveFile
    ''' returns.
    ''' </summary>
    Private m_sFileName As String
    ''' <summary>
    ''' Prefix joined to the name by plain concatenation in the SaveFile setter, so it must end with
    ''' its own path separator.
    ''' </summary>
    Private m_sDefaultSaveDir As String
    ''' <summary>
    ''' Edge table built by SetDLOCoords: five rows, with one column per DLO. BarPosition, BarInfo,
    ''' StandardBars, CustomBars, EditBar and StartWork refresh it, and DLOCoords returns it
    ''' unchanged.
    ''' </summary>
    Private m_vDLOCoords As Double(,)
    ''' <summary>
    ''' Among the members shown, only QDrawMenu stores and returns this flag.
    ''' </summary>
    Private m_bQDrawMenu As Boolean
    ''' <summary>
    ''' Array set through SpokesArray and handed to Do_Spokes_Hubs when StartWork draws default bars
    ''' for a lite type that begins with "Cut".
    ''' </summary>
    Private m_vSpokeHub As Double()
    ''' <summary>
    ''' Current item key. Most edit operations load, draw and save the document stored under this
    ''' key, and StartWork uses it in place of its sKey argument whenever it is non-empty.
    ''' </summary>
    Private m_ItemID As String

    Private ReadOnly Property IBLBusDrawingLogic_LineItems As Interfaces.BLDraw.IBLLineItemCollection Implements Interfaces.BLDraw.IBLBusDrawingLogic.LineItems
        Get
            Return mrLineItems
        End Get
    End Property

    ''' <summary>
    ''' g_sKeyName takes a value only while it is empty, whereas m_ItemID always takes the newest
    ''' value. For example, setting "A" and then "B" leaves m_ItemID as "B" and g_sKeyName as "A",
    ''' so HaveLWLH reads the line item stored under "A".
    ''' </summary>
    Private WriteOnly Property IBLBusDrawingLogic_NWItemID() As String Implements Interfaces.BLDraw.IBLBusDrawingLogic.NWItemID
        Set(ByVal value As String)
            m_ItemID = value
            If String.IsNullOrEmpty(g_sKeyName) Then
                g_sKeyName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets UserShort1 in the current model's header to 1. When g_oDXFReader is Nothing, it does
    ''' nothing.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_SetBarEditorFlag() Implements Interfaces.BLDraw.IBLBusDrawingLogic.SetBarEditorFlag
        If g_oDXFReader IsNot Nothing Then
            g_oDXFReader.Header.UserShort1 = 1
        End If
    End Sub

    ''' <summary>
    ''' Writes the same field as the BarPoints setter. The arc, super offset arc and special shape
    ''' panel cases of StartWork's DoBar branch read m_BarPoints, so it must be set before those
    ''' calls.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_SetBarPoints(ByVal ivBarPoints(,) As Double) Implements Interfaces.BLDraw.IBLBusDrawingLogic.SetBarPoints
        m_BarPoints = ivBarPoints
    End Sub

    Private WriteOnly Property IBLBusDrawingLogic_SpokesArray() As Double() Implements Interfaces.BLDraw.IBLBusDrawingLogic.SpokesArray
        Set(ByVal value As Double())
            m_vSpokeHub = value
        End Set
    End Property

    ''' <summary>
    ''' Drops the references to the picture box, bar object, line items and document collection.
    ''' Afterwards, members that call g_cTGData without a Nothing check fail until ClearData assigns
    ''' a new collection. Within this class, g_cBusBars is created only in the constructor.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_BLKill() Implements Interfaces.BLDraw.IBLBusDrawingLogic.BLKill
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.BLKill"
        On Error GoTo ErrHnd
        m_PictureBoxRef = Nothing
        g_cBusBars = Nothing
        mrLineItems = Nothing

        g_cTGData = Nothing

Done:

        Exit Sub

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Sub


    ''' <summary>
    ''' Forwards the call only when a document collection exists, so calling this after BLKill does
    ''' nothing instead of raising an error.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_BLDocInit() Implements Interfaces.BLDraw.IBLBusDrawingLogic.BLDocInit
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.BLDocInit"
        On Error GoTo ErrHnd
        If g_cTGData IsNot Nothing Then
            g_cTGData.BLDocInit()
        End If

Done:

        Exit Sub

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Sub

    Private Property IBLBusDrawingLogic_QDrawMenu() As Boolean Implements Interfaces.BLDraw.IBLBusDrawingLogic.QDrawMenu
        Get
            Return m_bQDrawMenu
        End Get
        Set(ByVal bValue As Boolean)
            m_bQDrawMenu = bValue
        End Set
    End Property

    ''' <summary>
    ''' Window type used for branching throughout the class. This class reads g_WinType but never
    ''' assigns it.
    ''' </summary>
    Private ReadOnly Property IBLBusDrawingLogic_WinEnum() As Interfaces.BLDraw.WindowTypes Implements Interfaces.BLDraw.IBLBusDrawingLogic.WinEnum
        Get
            Return g_WinType
        End Get
    End Property

    ''' <summary>
    ''' Delegates directly to g_cTGData.PurgePic. Unlike BLDocInit there is no Nothing check, so a
    ''' call after BLKill goes to the error handler.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_PurgePics(ByVal objPicBox As System.Windows.Forms.PictureBox) Implements Interfaces.BLDraw.IBLBusDrawingLogic.PurgePics
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.PurgePics"
        On Error GoTo ErrHnd

        g_cTGData.PurgePic(objPicBox)

Done:
        Exit Sub

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Sub

    Private WriteOnly Property IBLBusDrawingLogic_Drawings() As String Implements Interfaces.BLDraw.IBLBusDrawingLogic.Drawings
        Set(ByVal value As String)
            g_sDrawings = value
        End Set
    End Property

    ''' <summary>
    ''' Assigns the caller's array itself to g_asDrawings. Arrays are reference types, so later
    ''' changes the caller makes to the elements are also seen through the global.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_SetDrawingFolders(ByRef asDrawings() As String) Implements Interfaces.BLDraw.IBLBusDrawingLogic.SetDrawingFolders
        Const msSignature As String = "asDrawings"
        On Error GoTo [Catch]
        g_asDrawings = asDrawings

Done:
        Exit Sub

[Catch]:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("IBLBusDrawingLogic_SetDrawingFolders(" & msSignature & ")", asDrawings, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        GoTo Done

    End Sub

    ''' <summary>
    ''' Folder used by StartWork for working copies and by PlotPreviewDXF in save mode. Both join it
    ''' with Path.Combine, so a trailing separator is optional.
    ''' </summary>
    Private WriteOnly Property IBLBusDrawingLogic_TempDir() As String Implements Interfaces.BLDraw.IBLBusDrawingLogic.TempDir
        Set(ByVal value As String)
            g_sTempDir = value
        End Set
    End Property


    ''' <summary>
    ''' Reports g_dCurrentBarSize, which StartWork's Production case sets from the line item's
    ''' LiteSpecs.
    ''' </summary>
    Private ReadOnly Property IBLBusDrawingLogic_BarSize() As Double Implements Interfaces.BLDraw.IBLBusDrawingLogic.BarSize
        Get
            Return g_dCurrentBarSize
        End Get
    End Property

    Private ReadOnly Property IBLBusDrawingLogic_DLOCoords() As Double(,) Implements Interfaces.BLDraw.IBLBusDrawingLogic.DLOCoords
        Get
            Return m_vDLOCoords
        End Get
    End Property

    ''' <summary>
    ''' CornerX and CornerY pass the values from g_cTGData straight through. On failure they follow
    ''' the ErrHnd path with Resume.
    ''' </summary>
    Private ReadOnly Property IBLBusDrawingLogic_CornerX() As Double Implements Interfaces.BLDraw.IBLBusDrawingLogic.CornerX
        Get
            Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.CornerX"
            On Error GoTo ErrHnd

            IBLBusDrawingLogic_CornerX = g_cTGData.CornerX

Done:
            Return IBLBusDrawingLogic_CornerX

ErrHnd:

            If UnknownError(Err.Number) Then
                gsErrSource = msMod
                Err.Source = gsErrSource
            End If
            Select Case Err.Number
                Case Else
                    Raise_an_Error(msMod)
                    Resume
            End Select

        End Get
    End Property

    Private ReadOnly Property IBLBusDrawingLogic_CornerY() As Double Implements Interfaces.BLDraw.IBLBusDrawingLogic.CornerY
        Get
            Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.CornerY"
            On Error GoTo ErrHnd

            IBLBusDrawingLogic_CornerY = g_cTGData.CornerY

Done:
            Return IBLBusDrawingLogic_CornerY

ErrHnd:

            If UnknownError(Err.Number) Then
                gsErrSource = msMod
                Err.Source = gsErrSource
            End If
            Select Case Err.Number
                Case Else
                    Raise_an_Error(msMod)
                    Resume
            End Select


        End Get
    End Property

    ''' <summary>
    ''' In sectional mode StartWork skips handing and default bars and leaves m_sFileName unchanged
    ''' after Add, and GetWinType reports FullView.
    ''' </summary>
    Private WriteOnly Property IBLBusDrawingLogic_SetSectional() As Boolean Implements Interfaces.BLDraw.IBLBusDrawingLogic.SetSectional
        Set(ByVal value As Boolean)
            g_bShowSectional = value
        End Set
    End Property
    Private m_bDisplayFileFlag As Boolean

    ''' <summary>
    ''' While this is False, StartWork returns False straight away. The only step it performs first
    ''' is defaulting the scale factor.
    ''' </summary>
    Private Property IBLBusDrawingLogic_DisplayFileFlag() As Boolean Implements Interfaces.BLDraw.IBLBusDrawingLogic.DisplayFileFlag
        Get
            Return m_bDisplayFileFlag
        End Get
        Set(ByVal ibValue As Boolean)
            m_bDisplayFileFlag = ibValue
        End Set
    End Property
    ''' <summary>
    ''' Radius passed to DoArcBars by the super offset arc and special shape panel cases in
    ''' StartWork.
    ''' </summary>
    Private m_BarRadius As Double

    Private Property IBLBusDrawingLogic_BarRadius() As Double Implements Interfaces.BLDraw.IBLBusDrawingLogic.BarRadius
        Get
            Return m_BarRadius
        End Get
        Set(ByVal dValue As Double)
            m_BarRadius = dValue
        End Set
    End Property

    ''' <summary>
    ''' Shared by the BarPoints property and SetBarPoints. It is read by the arc cases of
    ''' StartWork's DoBar branch.
    ''' </summary>
    Private m_BarPoints(,) As Double
    Private Property IBLBusDrawingLogic_BarPoints() As Double(,) Implements Interfaces.BLDraw.IBLBusDrawingLogic.BarPoints
        Get
            Return m_BarPoints
        End Get
        Set(ByVal dValue As Double(,))
            m_BarPoints = dValue
        End Set
    End Property

    ''' <summary>
    ''' Passes through g_cTGData's selection array without loading the item's DXF information first.
    ''' </summary>
    Private ReadOnly Property IBLBusDrawingLogic_BarsSelectedArray() As Integer() Implements Interfaces.BLDraw.IBLBusDrawingLogic.BarsSelectedArray
        Get
            Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.BarsSelectedArray"
            On Error GoTo ErrHnd

            IBLBusDrawingLogic_BarsSelectedArray = g_cTGData.BarsSelectedArray()

Done:
            Return IBLBusDrawingLogic_BarsSelectedArray

ErrHnd:

            If UnknownError(Err.Number) Then
                gsErrSource = msMod
                Err.Source = gsErrSource
            End If
            Select Case Err.Number
                Case Else
                    Raise_an_Error(msMod)
                    Resume
            End Select

        End Get
    End Property
    Private m_SetBarID As Integer

    ''' <summary>
    ''' This property only stores and returns the value; no other member in this class reads
    ''' m_SetBarID.
    ''' </summary>
    Private Property IBLBusDrawingLogic_SetBarID() As Integer Implements Interfaces.BLDraw.IBLBusDrawingLogic.SetBarID
        Get
            Return m_SetBarID
        End Get
        Set(ByVal ibValue As Integer)
            m_SetBarID = ibValue
        End Set
    End Property

    Private ReadOnly Property IBLBusDrawingLogic_SelectedCount() As Integer Implements Interfaces.BLDraw.IBLBusDrawingLogic.SelectedCount
        Get
            Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.SelectedCount"
            On Error GoTo ErrHnd

            IBLBusDrawingLogic_SelectedCount = g_cTGData.SelectedCount

Done:
            Return IBLBusDrawingLogic_SelectedCount

ErrHnd:

            If UnknownError(Err.Number) Then
                gsErrSource = msMod
                Err.Source = gsErrSource
            End If
            Select Case Err.Number
                Case Else
                    Raise_an_Error(msMod)
                    Resume
            End Select

        End Get
    End Property

    Private ReadOnly Property IBLBusDrawingLogic_RatioValue() As Double Implements Interfaces.BLDraw.IBLBusDrawingLogic.RatioValue
        Get
            Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.RatioValue"
            On Error GoTo ErrHnd

            IBLBusDrawingLogic_RatioValue = g_cTGData.RatioValue

Done:
            Return IBLBusDrawingLogic_RatioValue

ErrHnd:

            If UnknownError(Err.Number) Then
                gsErrSource = msMod
                Err.Source = gsErrSource
            End If
            Select Case Err.Number
                Case Else
                    Raise_an_Error(msMod)
                    Resume
            End Select

        End Get
    End Property

    ''' <summary>
    ''' Order matters here. g_DLOData must be assigned before SetDLOCoords reads it, DoDLOWork
    ''' refreshes g_DLOCount, and g_DLOData is set back to Nothing only after GetBars_DLO has run.
    ''' The entity index is passed on unchanged.
    ''' </summary>
    Private Function IBLBusDrawingLogic_BarPosition(ByVal entityIndex As Integer) As Object Implements Interfaces.BLDraw.IBLBusDrawingLogic.BarPosition
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.BarPosition"
        On Error GoTo ErrHnd
        g_DLOData = New clsDat_DLOs
        DoDLOWork()
        m_vDLOCoords = SetDLOCoords()
        Dim vTmp As Object = g_cBusBars.GetBars_DLO(entityIndex)
        g_DLOData = Nothing

Done:
        Return vTmp
ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Function

    ''' <summary>
    ''' Uses the sequence the edit members repeat. LoadDXFInfo and SetWorkingDoc run for m_ItemID,
    ''' then the action, then DrawDXF and SaveDXFInfo with the same key and g_oDXFReader. m_ItemID
    ''' must therefore be set through NWItemID beforehand.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_SelectAllBars() Implements Interfaces.BLDraw.IBLBusDrawingLogic.SelectAllBars
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.SelectAllBars"
        On Error GoTo ErrHnd

        g_cTGData.LoadDXFInfo(m_ItemID, g_oDXFReader)
        g_cTGData.SetWorkingDoc(m_ItemID)
        g_cTGData.SelectAllBars()
        g_cTGData.DrawDXF(m_ItemID, False)
        g_cTGData.SaveDXFInfo(m_ItemID, g_oDXFReader)
Done:
        Exit Sub
ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select
    End Sub

    ''' <summary>
    ''' Callers can invoke this directly. StartWork also calls it on a new drawing whenever DLOs
    ''' were found.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_InitializeCustomBarHandles() Implements Interfaces.BLDraw.IBLBusDrawingLogic.InitializeCustomBarHandles
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.InitializeCustomBarHandles"
        On Error GoTo ErrHnd
        g_cTGData.InitializeCustomBarHandles()
Done:

        Exit Sub
ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select
    End Sub


    Private ReadOnly Property IBLBusDrawingLogic_BarCount() As Integer Implements Interfaces.BLDraw.IBLBusDrawingLogic.BarCount
        Get
            Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.BarCount"
            On Error GoTo ErrHnd

            IBLBusDrawingLogic_BarCount = g_cTGData.BarCount()

Done:
            Return IBLBusDrawingLogic_BarCount

ErrHnd:

            If UnknownError(Err.Number) Then
                gsErrSource = msMod
                Err.Source = gsErrSource
            End If
            Select Case Err.Number
                Case Else
                    Raise_an_Error(msMod)
                    Resume
            End Select

        End Get
    End Property

    Private Sub IBLBusDrawingLogic_ResetDLOLines() Implements Interfaces.BLDraw.IBLBusDrawingLogic.ResetDLOLines
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.ResetDLOLines"
        On Error GoTo ErrHnd

        g_cTGData.ResetDLOLineArray()

Done:
        Exit Sub

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Sub

    ''' <summary>
    ''' Passes the end points, radius and flags to g_cBusBars.DrawArc and returns the handle it
    ''' gives back. No LoadDXFInfo or SaveDXFInfo call surrounds it.
    ''' </summary>
    Private Function IBLBusDrawingLogic_BLDrawArc(ByVal dStartX As Double, ByVal dStartY As Double, ByVal dEndX As Double, ByVal dEndY As Double, ByVal dRadius As Double, ByVal bDrawType As Boolean, ByVal lDelete As Integer) As Integer Implements Interfaces.BLDraw.IBLBusDrawingLogic.BLDrawArc
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.BLDrawArc"
        On Error GoTo ErrHnd

        Dim lArcHandle As Integer = g_cBusBars.DrawArc(dStartX, dStartY, dEndX, dEndY, dRadius, bDrawType, lDelete)

Done:
        Return lArcHandle
ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Function

    ''' <summary>
    ''' Returns the bar array from g_cTGData. Only when that array has at least one element does it
    ''' also refresh g_DLOCount and m_vDLOCoords as a side effect. An empty or Nothing array is
    ''' returned without touching them.
    ''' </summary>
    Private Function IBLBusDrawingLogic_BarInfo() As Object() Implements Interfaces.BLDraw.IBLBusDrawingLogic.BarInfo
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.BarInfo"
        On Error GoTo ErrHnd

        Dim vTemp() As Object = g_cTGData.BarArray()
        If vTemp IsNot Nothing AndAlso vTemp.Length > 0 Then
            g_DLOData = New clsDat_DLOs
            DoDLOWork()
            m_vDLOCoords = SetDLOCoords()
            g_DLOData = Nothing
        End If

Done:
        Return vTemp

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Function

    ''' <summary>
    ''' Delegates to GetEntityInfoDouble, the same lookup that SetDLOCoords calls with its numeric
    ''' info codes.
    ''' </summary>
    Private Function IBLBusDrawingLogic_GetEntityInfo(entityIndex As Integer, infoType As Interfaces.BLDraw.EntityInfoTypes) As Double Implements Interfaces.BLDraw.IBLBusDrawingLogic.GetEntityInfo
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.IBLBusDrawingLogic_GetEntityInfo"
        On Error GoTo ErrHnd

        Dim value As Double = GetEntityInfoDouble(entityIndex, infoType)

Done:
        Return value

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Function

    ''' <summary>
    ''' Converts an entity index into the index of its partner. It takes the entity from
    ''' g_oDXFReader, asks g_cTGData for that entity's partner, and then looks up the partner's
    ''' position in the same entity collection.
    ''' </summary>
    Private Function IBLBusDrawingLogic_GetChild(entityIndex As Integer) As Integer Implements Interfaces.BLDraw.IBLBusDrawingLogic.GetChild
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.GetChild"
        On Error GoTo ErrHnd

        Dim partnerIndex As Integer = g_oDXFReader.Entities.IndexOf(g_cTGData.GetBarPartner(g_oDXFReader.Entities(entityIndex)))

Done:
        Return partnerIndex

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Function

    Private WriteOnly Property IBLBusDrawingLogic_CopyDLO() As Boolean Implements Interfaces.BLDraw.IBLBusDrawingLogic.CopyDLO
        Set(ByVal value As Boolean)
            g_bCopyDLO = value
        End Set
    End Property

    ''' <summary>
    ''' A stored 0 is rewritten to -1 in g_lCurrentBar itself before it is returned, so callers
    ''' never see 0. StartWork applies the same rewrite in its tail.
    ''' </summary>
    Private ReadOnly Property IBLBusDrawingLogic_CurrentBar() As Integer Implements Interfaces.BLDraw.IBLBusDrawingLogic.CurrentBar
        Get
            If g_lCurrentBar = 0 Then
                g_lCurrentBar = -1
            End If
            Return g_lCurrentBar
        End Get
    End Property

    ''' <summary>
    ''' Used only as the prefix in the SaveFile setter. It must be set before SaveFile, because
    ''' changing it later does not alter a file name already stored.
    ''' </summary>
    Private WriteOnly Property IBLBusDrawingLogic_DefaultSaveDir() As String Implements Interfaces.BLDraw.IBLBusDrawingLogic.DefaultSaveDir
        Set(ByVal value As String)
            m_sDefaultSaveDir = value
        End Set
    End Property

    ''' <summary>
    ''' Passes Integer.MinValue as the index to DeleteBar, unlike the -1 and explicit indexes used
    ''' by other members. The call sits inside the usual load, draw and save sequence for m_ItemID.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_DeleteBar() Implements Interfaces.BLDraw.IBLBusDrawingLogic.DeleteBar
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.DeleteBar"
        On Error GoTo ErrHnd

        g_cTGData.LoadDXFInfo(m_ItemID, g_oDXFReader)
        g_cTGData.SetWorkingDoc(m_ItemID)
        g_cTGData.DeleteBar(False, Integer.MinValue)
        g_cTGData.DrawDXF(m_ItemID, False)
        g_cTGData.SaveDXFInfo(m_ItemID, g_oDXFReader)
Done:
        Exit Sub
ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Sub

    ''' <summary>
    ''' Loads the item and sets it working first, then rebuilds the DLO count and coordinates before
    ''' g_cBusBars.StandardBars is called. DeselectBar(-1) runs before drawing and saving, as in the
    ''' other bar-creating paths.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_StandardBars(ByVal dloInfo As Object(), ByVal enumBar As Interfaces.BLDraw.BarWorkTypes) Implements Interfaces.BLDraw.IBLBusDrawingLogic.StandardBars
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.StandardBars"

        On Error GoTo ErrHnd

        g_DLOData = New clsDat_DLOs
        g_cTGData.LoadDXFInfo(m_ItemID, g_oDXFReader)
        g_cTGData.SetWorkingDoc(m_ItemID)
        DoDLOWork()
        m_vDLOCoords = SetDLOCoords()
        g_cBusBars.StandardBars(dloInfo, enumBar)
        g_cTGData.DeselectBar(-1)
        g_cTGData.DrawDXF(m_ItemID, False)
        g_cTGData.SaveDXFInfo(m_ItemID, g_oDXFReader)
        g_DLOData = Nothing

Done:
        Exit Sub

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Sub

    ''' <summary>
    ''' Parse_Values receives the combined type-and-distance string, while Do_CustomGrill receives
    ''' only the bare type. The combined string is also stored as the BarType of the document under
    ''' m_ItemID.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_CustomBars(ByVal isBarType As String, Optional ByVal ifDistance As Double = 0.0#) Implements Interfaces.BLDraw.IBLBusDrawingLogic.CustomBars
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.CustomBars"

        On Error GoTo ErrHnd

        Dim sValue As String
        g_DLOData = New clsDat_DLOs
        g_cTGData.LoadDXFInfo(m_ItemID, g_oDXFReader)
        g_cTGData.SetWorkingDoc(m_ItemID)
        DoDLOWork()
        m_vDLOCoords = SetDLOCoords()
        ' A positive distance is appended with CStr, which follows the current culture. For
        ' example, type "G" with 2.5 gives "G2.5", or "G2,5" where a comma is the decimal mark. A
        ' distance of 0 or below leaves "G".
        If ifDistance > 0 Then
            sValue = isBarType & CStr(ifDistance)
        Else
            sValue = isBarType
        End If
        g_cTGData(m_ItemID).BarType = sValue

        g_cBusBars.Parse_Values(sValue)
        g_cBusBars.Do_CustomGrill(isBarType)
        g_cTGData.DeselectBar(-1)
        g_cTGData.DrawDXF(m_ItemID, False)
        g_cTGData.SaveDXFInfo(m_ItemID, g_oDXFReader)
        g_DLOData = Nothing

Done:
        Exit Sub

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Sub


    ''' <summary>
    ''' Edits one bar. Mirror requests are checked before anything is loaded. The edit runs only
    ''' when the bar is selected and the DLO rebuild finds at least one DLO. Afterwards,
    ''' DeleteBar(False, -1) runs and any error reported by the bar object is raised before drawing
    ''' and saving.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_EditBar(ByVal nBarIndex As Integer, ByVal eBarEdit As Interfaces.BLDraw.BarWorkTypes) Implements Interfaces.BLDraw.IBLBusDrawingLogic.EditBar
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.EditBar"

        On Error GoTo ErrHnd

        'special check for barname
        Select Case eBarEdit
            Case BarWorkTypes.Mirror_Top_Bottom, BarWorkTypes.Mirror_Left_Right
                ' When the mirror is refused, the method returns before LoadDXFInfo, so nothing is
                ' redrawn or saved.
                If g_cTGData.CanMirrorBar(nBarIndex, eBarEdit) = False Then
                    Exit Sub
                End If
        End Select

        g_cTGData.LoadDXFInfo(m_ItemID, g_oDXFReader)
        g_cTGData.SetWorkingDoc(m_ItemID)

        ' The bar's existing type decides what Complex_Bar rebuilds. A NotSet type makes the
        ' method return after loading but before any draw or save.
        Dim enumCurrentBarType As Interfaces.BLDraw.BarWorkTypes = g_cTGData.ReturnBarType(nBarIndex)

        If enumCurrentBarType = BarWorkTypes.NotSet Then Exit Sub
        ' g_bUpdate is cleared here and again in the Center and mirror branches. The conditional
        ' delete after the edit therefore runs only if a callee sets it back to True in between.
        g_bUpdate = False
        g_DLOData = New clsDat_DLOs

        ' An unselected bar skips the edit, but still reaches the cleanup, draw and save below.
        If g_cTGData.IsBarSelected(nBarIndex) = True Then
            DoDLOWork()
            m_vDLOCoords = SetDLOCoords()
            ' With no DLOs nothing is edited, yet m_bMultiSelect and m_bKeepSelected are still
            ' updated.
            If g_DLOCount > 0 Then
                Select Case eBarEdit
                    Case BarWorkTypes.Break
                        g_cBusBars.BreakBar(nBarIndex)
                    Case BarWorkTypes.Center
                        ' Center and mirror both mark the work as Recreate_Existing_Bar. Center
                        ' keeps nBarIndex as the current bar, while mirror takes the index that
                        ' MirrorBars returns.
                        g_BarWork = BarWorkTypes.Recreate_Existing_Bar
                        g_cBusBars.CenterBar(nBarIndex)
                        g_lCurrentBar = nBarIndex
                        g_bUpdate = False
                    Case BarWorkTypes.Mirror_Left_Right, BarWorkTypes.Mirror_Top_Bottom
                        g_BarWork = BarWorkTypes.Recreate_Existing_Bar
                        g_lCurrentBar = g_cBusBars.MirrorBars(nBarIndex, eBarEdit)
                        g_bUpdate = False
                    Case BarWorkTypes.DraggedBar
                        ' The dragged bar is edited with the last coordinates pushed through
                        ' MouseX and MouseY.
                        g_cTGData.EditBar(nBarIndex, m_MouseX, m_MouseY)
                    Case BarWorkTypes.Complex_Bar
                        g_BarWork = BarWorkTypes.Recreate_Existing_Bar
                        ' Complex_Bar rebuilds according to the bar's own type: full bars through
                        ' DrawFullBar and grills through DoBarSegments. Any other type leaves
                        ' g_lCurrentBar unchanged.
                        Select Case enumCurrentBarType
                            Case BarWorkTypes.Full_Bar_Height, BarWorkTypes.Full_Bar_Width
                                g_lCurrentBar = g_cBusBars.DrawFullBar(enumCurrentBarType)
                            Case BarWorkTypes.Grill_Height, BarWorkTypes.Grill_Width
                                g_lCurrentBar = g_cBusBars.DoBarSegments(enumCurrentBarType)
                        End Select
                End Select
            End If

            ' Editing a selected bar turns multi-select off and keep-selected on, and the next
            ' SelectBar passes both flags to g_cTGData.
            m_bMultiSelect = False
            m_bKeepSelected = True
        End If
        ' The original bar is deleted only when a rebuild was requested and g_bUpdate came back
        ' True. DeleteBar(False, -1) always runs after that.
        If g_bUpdate = True AndAlso g_BarWork = BarWorkTypes.Recreate_Existing_Bar Then g_cTGData.DeleteBar(False, nBarIndex)
        g_cTGData.DeleteBar(False, -1)
        g_DLOData = Nothing
        g_bUpdate = False
        ' The Integer code is converted to Boolean in the If, so any nonzero code, positive or
        ' negative, is raised here. The raise skips DrawDXF and SaveDXFInfo and goes to ErrHnd.
        ' StartWork, by contrast, raises only negative codes.
        Dim nErr As Integer = g_cBusBars.BLErrorCode
        Dim sErr As String = g_cBusBars.BLErrorDesc
        If nErr Then
            Err.Description = sErr
            Err.Raise(nErr)
        End If
        g_cTGData.DrawDXF(m_ItemID, False)
        g_cTGData.SaveDXFInfo(m_ItemID, g_oDXFReader)
Done:
        Exit Sub
ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Sub

    ''' <summary>
    ''' Count left by the most recent CreateDLO call, whichever member made that call.
    ''' </summary>
    Private ReadOnly Property IBLBusDrawingLogic_DLOCount() As Integer Implements Interfaces.BLDraw.IBLBusDrawingLogic.DLOCount
        Get
            Return g_DLOCount
        End Get
    End Property

    Private Property IBLBusDrawingLogic_LineNumber() As String Implements Interfaces.BLDraw.IBLBusDrawingLogic.LineNumber
        Get
            Return g_sLineNumber
        End Get
        Set(ByVal value As String)
            g_sLineNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Last X position set by the caller. SelectBar and the DraggedBar edit use it, and the setter
    ''' also copies it into g_cTGData.
    ''' </summary>
    Private m_MouseX As Single

    ''' <summary>
    ''' Each set writes both the local copy and g_cTGData. X and Y must both be set before SelectBar
    ''' or a DraggedBar edit.
    ''' </summary>
    Private WriteOnly Property IBLBusDrawingLogic_MouseX() As Single Implements Interfaces.BLDraw.IBLBusDrawingLogic.MouseX
        Set(ByVal fValue As Single)
            m_MouseX = fValue
            g_cTGData.MouseX = m_MouseX
        End Set
    End Property

    Private m_MouseY As Single

    Private WriteOnly Property IBLBusDrawingLogic_MouseY() As Single Implements Interfaces.BLDraw.IBLBusDrawingLogic.MouseY
        Set(ByVal fValue As Single)
            m_MouseY = fValue
            g_cTGData.MouseY = m_MouseY
        End Set
    End Property

    Private m_bMultiSelect As Boolean

    ''' <summary>
    ''' Passed as the multi-select argument of SelectBar. EditBar resets it to False after editing a
    ''' selected bar.
    ''' </summary>
    Private WriteOnly Property IBLBusDrawingLogic_MultiSelect() As Boolean Implements Interfaces.BLDraw.IBLBusDrawingLogic.MultiSelect
        Set(ByVal ibValue As Boolean)
            m_bMultiSelect = ibValue
        End Set
    End Property

    Private ReadOnly Property IBLBusDrawingLogic_NumberLines() As Integer Implements Interfaces.BLDraw.IBLBusDrawingLogic.NumberLines
        Get
            Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.NumberLines"
            On Error GoTo ErrHnd

            IBLBusDrawingLogic_NumberLines = g_cTGData.Num_Entities()

Done:
            Return IBLBusDrawingLogic_NumberLines

ErrHnd:

            If UnknownError(Err.Number) Then
                gsErrSource = msMod
                Err.Source = gsErrSource
            End If
            Select Case Err.Number
                Case Else
                    Raise_an_Error(msMod)
                    Resume
            End Select

        End Get
    End Property

    ''' <summary>
    ''' Picture box used by StartWork when it adds a document, by the GetPicName case, and by
    ''' PlotPreviewDXF, which does nothing while this is Nothing.
    ''' </summary>
    Private m_PictureBoxRef As System.Windows.Forms.PictureBox

    Private WriteOnly Property IBLBusDrawingLogic_PictureBoxRef() As System.Windows.Forms.PictureBox Implements Interfaces.BLDraw.IBLBusDrawingLogic.PictureBoxRef
        Set(ByVal oValue As System.Windows.Forms.PictureBox)
            m_PictureBoxRef = oValue
        End Set
    End Property

    Private Function IBLBusDrawingLogic_PrintDXF(ByVal dScale As Double, ByVal dXStart As Double, ByVal dYStart As Double) As Boolean Implements Interfaces.BLDraw.IBLBusDrawingLogic.PrintDXF

        Return False

    End Function

    ''' <summary>
    ''' Returns an empty string when no model is loaded or the model has no entities. OrElse ensures
    ''' Entities is not read on a Nothing reader. After a logged error, the function returns Nothing
    ''' rather than an empty string.
    ''' </summary>
    Private Function IBLBusDrawingLogic_CreateMetaFile(filepath As String, scale As Double) As String Implements Interfaces.BLDraw.IBLBusDrawingLogic.CreateMetaFile
        Const msMod As String = kmsModuleName & "IBLBusDrawingLogic_CreateMetaFile"
        Const msSig As String = "filepath,scale"

        On Error GoTo [Catch]
        If g_oDXFReader Is Nothing OrElse g_oDXFReader.Entities.Count = 0 Then Return String.Empty
        Return g_cTGData.CreateMetaFile(g_oDXFReader, filepath, scale)

Done:
        Exit Function

[Catch]:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn(msMod & "(" & msSig & ")", New Object() {filepath, scale}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        GoTo Done

    End Function

    ''' <summary>
    ''' The getter returns the path StartWork will save to. The setter ignores Nothing or empty
    ''' values and prefixes m_sDefaultSaveDir when one is set. For example, "Out\" and "a.dxf" give
    ''' "Out\a.dxf", whereas "Out" gives "Outa.dxf".
    ''' </summary>
    Private Property IBLBusDrawingLogic_SaveFile() As String Implements Interfaces.BLDraw.IBLBusDrawingLogic.SaveFile
        Get
            Return m_sFileName
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) = False Then
                m_sFileName = value
                If String.IsNullOrEmpty(m_sDefaultSaveDir) = False Then
                    m_sFileName = m_sDefaultSaveDir & value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' A non-empty value turns export mode on and stores the name as given, without the default
    ''' directory. In export mode, StartWork's Production case does not check that the source
    ''' exists. An empty value turns export mode off and keeps the previous m_sFileName.
    ''' </summary>
    Private WriteOnly Property IBLBusDrawingLogic_ExportFile() As String Implements Interfaces.BLDraw.IBLBusDrawingLogic.ExportFile
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) = False Then
                g_ExportDXF = True
                m_sFileName = value
            Else
                g_ExportDXF = False
            End If
        End Set
    End Property


    ''' <summary>
    ''' StartWork reads this and replaces 0 with 120. PlotPreviewDXF also reads it, and a value of
    ''' exactly 2 forces a scale of 2.
    ''' </summary>
    Private Property IBLBusDrawingLogic_ScaleFactor() As Double Implements Interfaces.BLDraw.IBLBusDrawingLogic.ScaleFactor
        Get
            Return g_ScaleFactor
        End Get
        Set(ByVal value As Double)
            g_ScaleFactor = value
        End Set
    End Property


    Private WriteOnly Property IBLBusDrawingLogic_KeepSelected() As Boolean Implements Interfaces.BLDraw.IBLBusDrawingLogic.KeepSelected
        Set(ByVal ibValue As Boolean)
            m_bKeepSelected = ibValue
        End Set
    End Property

    ''' <summary>
    ''' Selects a bar at the stored mouse position, using the multi-select and keep-selected flags,
    ''' inside the usual load, draw and save sequence for m_ItemID. It returns the index SelectBar
    ''' reports. StartWork's DoBar branch also calls it, so this sequence then runs nested inside
    ''' that branch's own load and save.
    ''' </summary>
    Private Function IBLBusDrawingLogic_SelectBar() As Integer Implements Interfaces.BLDraw.IBLBusDrawingLogic.SelectBar
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.SelectBar"
        On Error GoTo ErrHnd
        g_cTGData.LoadDXFInfo(m_ItemID, g_oDXFReader)
        g_cTGData.SetWorkingDoc(m_ItemID)
        Dim lBarIndex As Integer = g_cTGData.SelectBar(m_MouseX, m_MouseY, m_bMultiSelect, m_bKeepSelected)
        g_cTGData.DrawDXF(m_ItemID, False)
        g_cTGData.SaveDXFInfo(m_ItemID, g_oDXFReader)
Done:
        Return lBarIndex

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Function

    ''' <summary>
    ''' Converts copies of the caller's coordinates through g_cTGData.GetPoint. It then writes them
    ''' back through the ByRef arguments after RndDbl to 3 digits and conversion to Single; these
    ''' arguments carry the result.
    ''' </summary>
    Private Function IBLBusDrawingLogic_MouseLocation(ByRef dMouseX As Single, ByRef dMouseY As Single) As Boolean Implements Interfaces.BLDraw.IBLBusDrawingLogic.MouseLocation
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.MouseLocation"
        On Error GoTo ErrHnd

        Dim dMX As Single = dMouseX
        Dim dMY As Single = dMouseY
        g_cTGData.GetPoint(dMX, dMY)
        dMouseX = CSng(RndDbl(dMX, 3))
        dMouseY = CSng(RndDbl(dMY, 3))
Done:
        Exit Function
ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select
    End Function
    ''' <summary>
    ''' ShutdownInterface sets this once and ShutDownI reports it. Nothing in this class clears it
    ''' or blocks other members once it is set.
    ''' </summary>
    Private m_hasShutDown As Boolean = False

    Private ReadOnly Property IBLBusDrawingLogic_ShutDownI() As Boolean Implements Interfaces.BLDraw.IBLBusDrawingLogic.ShutDownI
        Get
            Return (m_hasShutDown)
        End Get
    End Property

    Private Sub IBLBusDrawingLogic_ShutdownInterface() Implements Interfaces.BLDraw.IBLBusDrawingLogic.ShutdownInterface
        m_hasShutDown = True
    End Sub


    'This Function Handles All Of The UserInputLoop calls of references and setting values
    '   depending on the value of enumControl. See Workcontrol enumerator for options.
    Private Function IBLBusDrawingLogic_StartWork(Optional ByVal sKey As String = "",
                                                  Optional ByVal enumControl As Interfaces.BLDraw.WorkControlTypes = Interfaces.BLDraw.WorkControlTypes.Production,
                                                  Optional ByVal enumBarWork As Interfaces.BLDraw.BarWorkTypes = Interfaces.BLDraw.BarWorkTypes.NotSet) _
                                                  As Boolean Implements Interfaces.BLDraw.IBLBusDrawingLogic.StartWork

        ' The result is True only when the call reaches the common tail with a non-empty
        ' m_sFileName; each early Exit Function returns False. Production opens and prepares a
        ' drawing, GetDLOs rebuilds DLO data, and GetPicName draws or previews. OverrideSave,
        ' SaveExport and SetDrawName save, and DoBar creates bars.
        Const msMod As String = kmsModuleName & "IBLBusDrawingLogic_StartWork"
        Const msSig As String = "sKey,enumControl,enumBarWork"

        On Error GoTo ErrHnd
        ' A zero scale factor is replaced with 120 before the display check, so even a call that
        ' returns at once leaves g_ScaleFactor set.
        If g_ScaleFactor = 0 Then g_ScaleFactor = 120.0#
        If Not m_bDisplayFileFlag Then Exit Function

        Dim lErr As Integer
        Dim sErr As String
        Dim sTmpFileName As String
        Dim tmpFilePath As String
        Dim sSaveResult As String
        ' g_DLOData is created for the whole call and released in the tail. The early returns
        ' leave it assigned until another member replaces it.
        g_DLOData = New clsDat_DLOs
        ' The extension is taken from the line item under the sKey passed in, before sKey may be
        ' swapped for m_ItemID. The extension later decides whether Production draws and saves,
        ' and whether a picture box is made visible.
        Dim sExt As String = Path.GetExtension(mrLineItems.Item(sKey).DrawName)

        'go to sub and do all work needed for view, or command being called.
        Select Case enumControl
            ' Production opens the line item's drawing. LiteSpecs becomes the current bar size and
            ' DrawName the source file. LiteType and SmrType drive the default-bar choice further
            ' down.
            Case Interfaces.BLDraw.WorkControlTypes.Production
                ' do this on a new drawing.
                Dim sDimension As String = String.Empty
                Dim sLiteType As String
                With mrLineItems.Item(sKey)
                    g_dCurrentBarSize = .LiteSpecs
                    sTmpFileName = .DrawName
                    sLiteType = .LiteType
                    sDimension = .SmrType
                End With

                ' A draw name of "N/A", in any letter case, leaves nothing to open, so the call
                ' returns False.
                If String.Equals(sTmpFileName, "N/A", StringComparison.OrdinalIgnoreCase) Then Exit Function

                'If g_ExportDXF is true the user from export button wants to export a bm. meaning search and rescue if bm is not in clxdwg.
                If g_ExportDXF = False Then
                    ' if g_ExportDXF is false then we are only bringing up the default bm until we find the correct bm in clxdwg
                    m_sFileName = sTmpFileName
                    ' Outside export mode, the source name becomes m_sFileName, and any name other
                    ' than "MULL" must exist on disk or the call returns False. In export mode
                    ' neither step happens here.
                    If Not String.Equals(sTmpFileName, "MULL", StringComparison.OrdinalIgnoreCase) Then
                        If Not File.Exists(sTmpFileName) Then Exit Function
                    End If
                End If

                ' Empty and "MULL" names fall through to the Else branch, which returns False, so
                ' only a real file name goes on.
                If Not String.IsNullOrEmpty(sTmpFileName) AndAlso Not String.Equals(sTmpFileName, "MULL", StringComparison.OrdinalIgnoreCase) Then
                    If Not String.IsNullOrEmpty(m_ItemID) Then
                        ' From here on, sKey is m_ItemID whenever that is set. The document is
                        ' then removed, added, drawn and saved under the item key instead of the
                        ' caller's key.
                        sKey = m_ItemID
                    End If
                    ' Any document already stored under the key is removed first, so Add below can
                    ' reuse the key.
                    g_cTGData.Remove(sKey)
                    'Create a temp location for drawing to live so we do not guy a file lock on the original.
                    tmpFilePath = Path.Combine(g_sTempDir, Path.GetFileName(sTmpFileName))
                    ' The working copy goes in g_sTempDir under the source's file name; for
                    ' example, source "Dwg\w.dxf" with temp folder "Tmp" gives "Tmp\w.dxf". When
                    ' the source already lives in the temp folder, no copy is made and the source
                    ' path is used. The first copy overwrites any existing file of that name.
                    If Not IsPathSamePath(g_sTempDir, Path.GetDirectoryName(sTmpFileName)) Then
                        ' Copy errors are captured into lErr and sErr instead of going to ErrHnd,
                        ' so a failed copy can be logged and retried under another name.
                        On Error Resume Next
                        File.Copy(sTmpFileName, tmpFilePath, True)
                        lErr = Err.Number
                        sErr = Err.Description
                        On Error GoTo ErrHnd
                        If Not lErr = 0 Then
                            goLogger.PostItem(String.Format("An error occurred while creating the temporary drawing file.{0}File Path:{1}{0}", Environment.NewLine, tmpFilePath), True, ",", ErrorLoggingLevel.Error)
                            goLogger.PostItem(String.Format("{0} - {1}", lErr, sErr), True, ",", ErrorLoggingLevel.Error)
                            ' The retry name removes ".dxf" from anywhere in the file name,
                            ' ignoring case, and appends the current tick count. So "w.dxf"
                            ' becomes "Tmp\w_<ticks>.dxf", and "a.dxf.b.dxf" becomes
                            ' "a.b_<ticks>.dxf".
                            tmpFilePath = Path.GetFileName(tmpFilePath)
                            tmpFilePath = Replace(tmpFilePath, ".dxf", Nothing, 1, -1, CompareMethod.Text)
                            tmpFilePath = Path.Combine(g_sTempDir, String.Format("{0}_{1}.dxf", tmpFilePath, Now.Ticks))
                            On Error Resume Next
                            ' The second copy does not overwrite, so it fails if a file with that
                            ' tick-stamped name already exists.
                            File.Copy(sTmpFileName, tmpFilePath)
                            lErr = Err.Number
                            sErr = Err.Description
                            On Error GoTo ErrHnd
                            If Not lErr = 0 Then
                                goLogger.PostItem(String.Format("An error occurred during second attempt at creating the temporary drawing file.{0}File Path:{1}{0}", Environment.NewLine, tmpFilePath), True, ",", ErrorLoggingLevel.Error)
                                goLogger.PostItem(String.Format("{0} - {1}", lErr, sErr), True, ",", ErrorLoggingLevel.Error)
                                ' After two failed copies, both errors are logged and the call
                                ' returns False without adding a document.
                                Exit Function
                            End If
                        End If
                    End If

                    'set m_sfilename
                    tmpFilePath = g_cTGData.Add(m_PictureBoxRef, tmpFilePath, sKey)
                    ' Add receives the picture box, the working path and the key, and returns a
                    ' path; null characters are stripped from that path. Outside sectional mode
                    ' the path becomes m_sFileName, so the later saves in StartWork use it.
                    tmpFilePath = StringFunctions.StripNulls(tmpFilePath)
                    If Not g_bShowSectional Then m_sFileName = tmpFilePath
                    'set m_DrawSize_W and m_DrawSize_H
                    m_DrawSizeH = g_cTGData.Picture_H()
                    ' The sizes are cached here, but the DrawSizeH and DrawSizeW getters read
                    ' g_cTGData again on every call.
                    m_DrawSizeW = g_cTGData.Picture_W()

                    ' if you are working on production and  are not a sectional then call these mehtods.
                    If g_bShowSectional = False AndAlso Not g_WinType = Interfaces.BLDraw.WindowTypes.NotSet Then
                        ' Handing applies only to a non-sectional drawing with a known window
                        ' type. DLO data and coordinates are rebuilt, existing handings are
                        ' removed from the model, and then the type range picks the handing
                        ' routine.
                        DoDLOWork()
                        m_vDLOCoords = SetDLOCoords()
                        RemoveHandings(g_oDXFReader)
                        ' Errors from Tormevel_DoorHandle, and from WinHanding in the Case Else
                        ' branch, are ignored. In the 330 to 373 range, however, WinHanding runs
                        ' with ErrHnd active, so its errors end the call through the handler.
                        Select Case g_WinType
                            Case 49 To 70, 100 To 108
                                On Error Resume Next
                                Tormevel_DoorHandle()
                                On Error GoTo ErrHnd
                            Case 330 To 373
                                WinHanding()
                            Case Interfaces.BLDraw.WindowTypes.NotSet
                            Case Else
                                On Error Resume Next
                                WinHanding()
                                On Error GoTo ErrHnd
                        End Select
                    End If
                    'Draw Handle if applicable
                    If Not g_bShowSectional AndAlso Not g_WinType = Interfaces.BLDraw.WindowTypes.NotSet Then
                        ' Default bars are considered only when at least one DLO was found.
                        If g_DLOCount > 0 Then
                            g_cTGData.InitializeCustomBarHandles() 'called so we can have handles for full bar and grill bars
                            ' Default bars are drawn only when the drawing has no bars yet and
                            ' g_bBarWork allows it.
                            If Not g_cTGData.BarExists() AndAlso g_bBarWork Then
                                Dim nFound1, nFound2, nFound3 As Integer
                                nFound1 = InStr(1, sLiteType, "Uneven", CompareMethod.Text)
                                nFound2 = InStr(1, sLiteType, "Special", CompareMethod.Text)
                                nFound3 = InStr(1, sLiteType, "Cut", CompareMethod.Text)
                                ' bNotSpecial is True only when the lite type contains none of
                                ' "Uneven", "Special" or "Cut" (any case), so a lite type such
                                ' as "Uneven 2x2" makes it False.
                                Dim bNotSpecial As Boolean = If(nFound1 <> 0 OrElse nFound2 <> 0 OrElse nFound3 <> 0, False, True)
                                ' bDimension is True when SmrType holds anything other than empty
                                ' or "NONE" in any case. A dimensioned item therefore takes the
                                ' default-bar branch even when its lite type is special.
                                Dim bDimension As Boolean = If(String.Equals(sDimension, "NONE", StringComparison.OrdinalIgnoreCase) OrElse String.IsNullOrEmpty(sDimension), False, True)
                                ' For example, LiteType "Uneven 2x2" with SmrType "NONE" takes the
                                ' Else branch. "2x2" with "NONE" takes this branch, and default
                                ' bars are drawn only if HaveLWLH returns True.
                                If bNotSpecial OrElse bDimension Then
                                    If HaveLWLH() Then
                                        g_cBusBars.DoDefaultBars()
                                        g_cTGData.DeselectBar(-1)
                                        g_BarSpecsChanged = False
                                    End If
                                Else
                                    ' InStr returns a 1-based position, so only a lite type that
                                    ' starts with "Cut" (any case) gets spokes and hubs. "Cut
                                    ' Star" draws them, while "Special Cut" finds "Cut" at
                                    ' position 9 and just turns g_bBarWork off, as any other
                                    ' Uneven or Special type does.
                                    If nFound3 = 1 Then 'need to do default bars
                                        g_cBusBars.Do_Spokes_Hubs(m_vSpokeHub)
                                        g_cTGData.DeselectBar(-1)
                                    Else
                                        g_bBarWork = False
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    Exit Function
                End If
                ' Only .dxf sources are drawn and saved here, and this is the only DrawDXF call in
                ' the class that passes True. Other extensions go straight to the common tail.
                If Not String.IsNullOrEmpty(tmpFilePath) Then
                    If String.Equals(sExt, ".dxf", StringComparison.OrdinalIgnoreCase) Then
                        g_cTGData.DrawDXF(sKey, True)
                        g_cTGData.SaveDXFInfo(sKey, g_oDXFReader)
                    End If
                End If
                'End this for a new drawing.

            Case Interfaces.BLDraw.WorkControlTypes.GetDLOs
                ' GetDLOs only refreshes the DLO count and m_vDLOCoords. The common tail still
                ' needs a non-empty m_sFileName for a True result.
                DoDLOWork()
                m_vDLOCoords = SetDLOCoords()
            Case Interfaces.BLDraw.WorkControlTypes.GetPicName
                ' GetPicName falls back to m_ItemID, then loads that document, sets it working,
                ' turns world display off, caches the sizes and runs DeleteBar(False, -1). A
                ' NotSet window type then gets the PlotPreviewDXF bitmap; any other type gets a
                ' DrawDXF.
                If String.IsNullOrEmpty(sKey) Then sKey = m_ItemID
                g_cTGData.LoadDXFInfo(sKey, g_oDXFReader)
                g_cTGData.SetWorkingDoc(sKey)
                g_cTGData.SetWorldDisplay(False)
                m_DrawSizeH = g_cTGData.Picture_H()
                m_DrawSizeW = g_cTGData.Picture_W()
                g_cTGData.DeleteBar(False, -1)
                If g_WinType = Interfaces.BLDraw.WindowTypes.NotSet Then
                    PlotPreviewDXF(sKey, False)
                Else
                    If Not String.IsNullOrEmpty(sKey) Then
                        On Error Resume Next
                        ' Assigning the picture box is best effort: an error here is ignored and
                        ' drawing continues.
                        If m_PictureBoxRef IsNot Nothing Then g_cTGData.Item(sKey).PicBox = m_PictureBoxRef
                        On Error GoTo ErrHnd
                    End If
                    g_cTGData.DrawDXF(sKey, False)
                End If
            ' PreviewAll has no work of its own; only the common tail runs.
            Case Interfaces.BLDraw.WorkControlTypes.PreviewAll
            Case Interfaces.BLDraw.WorkControlTypes.OverrideSave
                ' OverrideSave saves the current item to m_sFileName. Unless SaveFile returns one
                ' of the two failure messages, its result becomes m_sFileName and the item's
                ' DrawName in g_clsLineItems, not in mrLineItems.
                g_cTGData.LoadDXFInfo(m_ItemID, g_oDXFReader)
                g_cTGData.SetWorkingDoc(m_ItemID)
                g_cTGData.DeleteBar(False, -1)
                g_cTGData.SaveDXFInfo(m_ItemID, g_oDXFReader)
                sSaveResult = g_cTGData.SaveFile(m_sFileName, False)
                ' Both messages are compared with = and must match exactly. Every other result is
                ' taken as the saved path.
                If Not sSaveResult = "File is Write Protected" AndAlso Not sSaveResult = "Unknown Error During File Save" Then
                    If Not sSaveResult = m_sFileName Then
                        m_sFileName = sSaveResult
                    End If
                    g_clsLineItems.Item(m_ItemID).DrawName = m_sFileName
                End If
            Case Interfaces.BLDraw.WorkControlTypes.SaveExport
                ' SaveExport runs DeleteBar(False, -1) and saves without loading first. Whatever
                ' SaveFile returns replaces m_sFileName, with no check for the messages that
                ' OverrideSave tests.
                g_cTGData.DeleteBar(False, -1)
                sSaveResult = g_cTGData.SaveFile(m_sFileName, False)
                If Not sSaveResult = m_sFileName Then
                    m_sFileName = sSaveResult
                End If
            Case Interfaces.BLDraw.WorkControlTypes.SetDrawName
                ' With a known window type, the file is saved, and an empty or "error" result
                ' makes the call return False. A NotSet type instead writes the line item's
                ' drawing into the temp folder through PlotPreviewDXF.
                If Not g_WinType = Interfaces.BLDraw.WindowTypes.NotSet Then
                    sSaveResult = g_cTGData.SaveFile(m_sFileName, False)
                    If String.IsNullOrEmpty(sSaveResult) OrElse String.Equals(sSaveResult, "error", StringComparison.OrdinalIgnoreCase) Then
                        Exit Function
                    End If
                    If Not sSaveResult = m_sFileName Then
                        m_sFileName = sSaveResult
                    End If
                Else
                    If String.IsNullOrEmpty(sKey) Then sKey = m_ItemID
                    g_cTGData.LoadDXFInfo(sKey, g_oDXFReader)
                    g_cTGData.SetWorkingDoc(sKey)
                    PlotPreviewDXF(sKey, True)
                End If
            Case Interfaces.BLDraw.WorkControlTypes.DoBar
                ' A zero enumBarWork skips loading and bar work, but DrawDXF and SaveDXFInfo below
                ' still run for m_ItemID.
                If enumBarWork <> 0 Then 'it is going to be one of the following below.
                    g_cTGData.LoadDXFInfo(m_ItemID, g_oDXFReader)
                    g_cTGData.SetWorkingDoc(m_ItemID)
                    ' CreateDLO is called directly, so m_vDLOCoords is not refreshed in this
                    ' branch.
                    g_DLOCount = CreateDLO()
                    If g_DLOCount > 0 Then
                        ' Each case stores the resulting bar index in g_lCurrentBar, and only the
                        ' full-bar and grill cases also set g_BarWork. The arc and special-shape
                        ' cases read m_BarPoints, and DoArcBars also reads m_BarRadius, so both
                        ' must be set before these calls.
                        Select Case enumBarWork
                            Case BarWorkTypes.Full_Bar_Width, BarWorkTypes.Full_Bar_Height
                                g_BarWork = enumBarWork
                                g_lCurrentBar = g_cBusBars.DrawFullBar(enumBarWork)
                                g_cTGData.DeselectBar(-1)
                            Case BarWorkTypes.Grill_Width, BarWorkTypes.Grill_Height
                                g_BarWork = enumBarWork
                                g_lCurrentBar = g_cBusBars.DoBarSegments(enumBarWork)
                                g_cTGData.DeselectBar(-1)
                            Case BarWorkTypes.Arc_Width, BarWorkTypes.Arc_Height
                                g_lCurrentBar = g_cBusBars.DoOffsetBars(m_BarPoints, enumBarWork)
                                g_cTGData.DeselectBar(-1)
                            Case BarWorkTypes.Super_Offset_Arc_Width, BarWorkTypes.Super_Offset_Arc_Height
                                g_lCurrentBar = g_cBusBars.DoArcBars(m_BarRadius, m_BarPoints, enumBarWork)
                                g_cTGData.DeselectBar(-1)
                            Case BarWorkTypes.Special_Shape_Panel
                                g_lCurrentBar = g_cBusBars.DoArcBars(m_BarRadius, m_BarPoints, enumBarWork)
                                g_cTGData.DeselectBar(-1)
                            ' Cut_Custom_Grill draws nothing here and marks no bar as current.
                            Case BarWorkTypes.Cut_Custom_Grill
                                g_lCurrentBar = -1
                            Case BarWorkTypes.Include_Bar_2
                                ' Include_Bar_2 and Recreate_Existing_Bar call SelectBar.
                                ' SelectBar runs its own load, draw and save for m_ItemID at the
                                ' stored mouse position before this branch draws and saves again.
                                g_lCurrentBar = IBLBusDrawingLogic_SelectBar()
                            Case BarWorkTypes.Recreate_Existing_Bar
                                g_lCurrentBar = IBLBusDrawingLogic_SelectBar()
                                ' The result of DrawFullBar is discarded here, so g_lCurrentBar
                                ' keeps the selected index.
                                g_cBusBars.DrawFullBar(enumBarWork)
                            Case BarWorkTypes.Join
                                g_lCurrentBar = g_cBusBars.JoinBars()
                                g_cTGData.DeselectBar(-1)
                        End Select
                    End If
                End If
                g_cTGData.DrawDXF(m_ItemID, False)
                g_cTGData.SaveDXFInfo(m_ItemID, g_oDXFReader)
        End Select

        ' An empty m_sFileName gives False. String.Equals treats Nothing as different from
        ' String.Empty, so a Nothing file name passes this check.
        If String.Equals(m_sFileName, String.Empty) Then
            Return False
        End If

        IBLBusDrawingLogic_StartWork = True

        ' A current bar of 0 is reported as -1, matching the CurrentBar getter.
        If g_lCurrentBar = 0 Then
            g_lCurrentBar = -1
        End If
        Select Case True
            ' For raster extensions, the picture box of the document under sKey is made visible.
            ' By this point sKey may already be m_ItemID, because Production and the key fallbacks
            ' can replace it.
            Case String.Equals(sExt, ".gif", StringComparison.OrdinalIgnoreCase), String.Equals(sExt, ".jpg", StringComparison.OrdinalIgnoreCase),
                 String.Equals(sExt, ".wmf", StringComparison.OrdinalIgnoreCase), String.Equals(sExt, ".bmp", StringComparison.OrdinalIgnoreCase)
                Dim objPicBox As System.Windows.Forms.PictureBox = g_cTGData.Item(sKey).PicBox
                objPicBox.Visible = True
        End Select

        ' Only negative bar error codes are raised here, whereas EditBar raises any nonzero code.
        ' The raise goes to ErrHnd after the result has already been set to True.
        lErr = g_cBusBars.BLErrorCode
        sErr = g_cBusBars.BLErrorDesc
        If lErr < 0 Then
            Err.Description = sErr
            Err.Raise(lErr, "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.StartWork", Err.Description)
        End If
        g_DLOData = Nothing

        Exit Function

ErrHnd:
        ' The listed error numbers are raised again to the caller unchanged, because a raise
        ' inside an active handler leaves the procedure. Other errors are logged through
        ' HuntERR31, along with the arguments and a snapshot of the file, folder, mode and DLO
        ' state. The function then returns whatever result was already set: False before the tail,
        ' True after it.
        Select Case Err.Number
            Case -2147215480, -2147215481, -2147215493, -2147215292, -2147215483
                Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
                Exit Function
            Case Else
                If HuntERR31.ErrMustStop Then Resume

        End Select

        HuntERR31.ErrorIn(msMod & "(" & msSig & ")", New Object() {sKey, enumControl, enumBarWork}, HuntERR31.EA_DEFAULT, Nothing,
                          "enumControl,m_sFileName,sTmpFileName,tmpFilePath,g_sTempDir,g_ExportDXF,g_bShowSectional,g_WinType,g_DLOCount,g_bBarWork",
                          New Object() {enumControl, m_sFileName, sTmpFileName, tmpFilePath, g_sTempDir, g_ExportDXF, g_bShowSectional, g_WinType, g_DLOCount, g_bBarWork}, Nothing)
        Exit Function

    End Function


    Private Property IBLBusDrawingLogic_SubLineNumber() As String Implements Interfaces.BLDraw.IBLBusDrawingLogic.SubLineNumber
        Get
            Return g_sSubLineNumber
        End Get
        Set(ByVal value As String)
            g_sSubLineNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the line-item collection with a new, empty clsDat_LineItems, so StartWork and
    ''' HaveLWLH start with no items.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_Clear() Implements Interfaces.BLDraw.IBLBusDrawingLogic.Clear
        Const msMod As String = kmsModuleName & "IBLBusDrawingLogic_Clear"
        On Error GoTo [Catch]

        If mrLineItems IsNot Nothing Then mrLineItems = Nothing
        mrLineItems = New clsDat_LineItems

Done:

        Exit Sub

[Catch]:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn(msMod, Nothing, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        GoTo Done

    End Sub
    ''' <summary>
    ''' Starts a new document collection; documents added earlier can no longer be reached through
    ''' g_cTGData.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_ClearData() Implements Interfaces.BLDraw.IBLBusDrawingLogic.ClearData
        Const msMod As String = kmsModuleName & "IBLBusDrawingLogic_ClearData"
        On Error GoTo [Catch]

        g_cTGData = New clsDat_TGDocs

Done:

        Exit Sub

[Catch]:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn(msMod, Nothing, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        GoTo Done

    End Sub
    ''' <summary>
    ''' Detaches the picture box from every stored document, then clears m_PictureBoxRef through its
    ''' own setter. After that, PlotPreviewDXF does nothing until a new picture box is set.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_ClearPictures() Implements Interfaces.BLDraw.IBLBusDrawingLogic.ClearPictures
        Const msMod As String = kmsModuleName & "IBLBusDrawingLogic_ClearPictures"

        On Error GoTo [Catch]

        Dim clsTmp As clsDat_TGDoc
        For Each clsTmp In g_cTGData
            clsTmp.PicBox = Nothing
        Next
        IBLBusDrawingLogic_PictureBoxRef = Nothing

Done:

        Exit Sub

[Catch]:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn(msMod, Nothing, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        GoTo Done
    End Sub

    ''' <summary>
    ''' The constructor assigns the shared module-level objects. Creating another instance therefore
    ''' replaces the document collection, bar object and logger that any earlier instance was using.
    ''' </summary>
    Public Sub New()
        mrLineItems = New clsDat_LineItems
        g_cTGData = New clsDat_TGDocs
        g_cBusBars = New clsBus_BarRules
        goLogger = New Logger
    End Sub

    ''' <summary>
    ''' Stores the CreateDLO result in g_DLOCount. Callers rely on that global, not on this
    ''' function's Boolean result.
    ''' </summary>
    Private Function DoDLOWork() As Boolean
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.DoDLOWork"
        On Error GoTo ErrHnd

        g_DLOCount = CreateDLO()

Done:
        Exit Function

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Function

    Private m_DrawSizeH As Double

    ''' <summary>
    ''' Reads the height from g_cTGData on every call, overwriting the value StartWork cached.
    ''' </summary>
    Private ReadOnly Property IBLBusDrawingLogic_DrawSizeH() As Double Implements Interfaces.BLDraw.IBLBusDrawingLogic.DrawSizeH
        Get
            Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.DrawSize_H"
            On Error GoTo ErrHnd
            m_DrawSizeH = g_cTGData.Picture_H
Done:
            Return m_DrawSizeH
ErrHnd:

            If UnknownError(Err.Number) Then
                gsErrSource = msMod
                Err.Source = gsErrSource
            End If
            Select Case Err.Number
                Case Else
                    Raise_an_Error(msMod)
                    Resume
            End Select

        End Get
    End Property

    Private m_DrawSizeW As Double

    Private ReadOnly Property IBLBusDrawingLogic_DrawSizeW() As Double Implements Interfaces.BLDraw.IBLBusDrawingLogic.DrawSizeW
        Get
            Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.DrawSize_W"
            On Error GoTo ErrHnd
            m_DrawSizeW = g_cTGData.Picture_W()
Done:
            Return m_DrawSizeW
ErrHnd:

            If UnknownError(Err.Number) Then
                gsErrSource = msMod
                Err.Source = gsErrSource
            End If
            Select Case Err.Number
                Case Else
                    Raise_an_Error(msMod)
                    Resume
            End Select

        End Get
    End Property


    ''' <summary>
    ''' Sets the working document by key without loading any DXF information.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_SetWorkingDrawing(ByVal sKey As String) Implements Interfaces.BLDraw.IBLBusDrawingLogic.SetWorkingDrawing
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.SetWorkingDrawing"
        On Error GoTo ErrHnd

        g_cTGData.SetWorkingDoc(sKey)

Done:
        Exit Sub

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Sub

    Private Sub IBLBusDrawingLogic_RemoveDoc(ByVal sKey As String) Implements Interfaces.BLDraw.IBLBusDrawingLogic.RemoveDoc
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.RemoveDoc"

        On Error GoTo ErrHnd

        g_cTGData.Remove(sKey)

Done:
        Exit Sub
ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select
    End Sub

    ''' <summary>
    ''' Deselects the given bar in m_ItemID's document within the usual load, draw and save
    ''' sequence, and returns what g_cTGData.DeselectBar reports.
    ''' </summary>
    Private Function IBLBusDrawingLogic_DeselectBar(ByVal ptrBar As Integer) As Boolean Implements Interfaces.BLDraw.IBLBusDrawingLogic.DeselectBar
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.DeselectBar"
        On Error GoTo ErrHnd
        g_cTGData.LoadDXFInfo(m_ItemID, g_oDXFReader)
        g_cTGData.SetWorkingDoc(m_ItemID)

        IBLBusDrawingLogic_DeselectBar = g_cTGData.DeselectBar(ptrBar)
        g_cTGData.DrawDXF(m_ItemID, False)
        g_cTGData.SaveDXFInfo(m_ItemID, g_oDXFReader)
Done:
        Return IBLBusDrawingLogic_DeselectBar

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Function

    Private Function IBLBusDrawingLogic_GetBarType(ByVal entityIndex As Integer) As Interfaces.BLDraw.BarWorkTypes Implements Interfaces.BLDraw.IBLBusDrawingLogic.GetBarType
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.GetBarType"
        On Error GoTo ErrHnd
        Dim enumBarType As Interfaces.BLDraw.BarWorkTypes = g_cTGData.GetBarType(entityIndex)
Done:
        Return enumBarType
ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Function

    ''' <summary>
    ''' Only records the name in g_sOrgFileName; no file is written here.
    ''' </summary>
    Private Sub IBLBusDrawingLogic_SaveMetaFile(ByVal sFileName As String) Implements Interfaces.BLDraw.IBLBusDrawingLogic.SaveMetaFile
        g_sOrgFileName = sFileName
    End Sub

    ''' <summary>
    ''' Builds a table of five rows by N columns, one column for each of the N DLOs in g_DLOData.
    ''' Rows 0 to 3 hold top, left, bottom and right, and row 4 holds an extra value for some window
    ''' types. Each value comes from GetEntityInfoDouble, using one of the DLO's entity pointers and
    ''' a numeric info code chosen per window type. g_DLOData must be filled first, which is why
    ''' callers run DoDLOWork before this.
    ''' </summary>
    Private Function SetDLOCoords() As Double(,)
        Const msMod As String = kmsModuleName & "SetDLOCoords"
        On Error GoTo [Catch]

        Dim nMax As Integer
        Dim n As Integer
        Dim vTmp As Double(,)
        Dim lTmp As clsDat_DLO

        ' Window types outside this list get Nothing, which clears m_vDLOCoords for them. The list
        ' must stay in step with the cases in the loop below, or a listed type would get columns
        ' of zeros.
        Select Case g_WinType
            Case 1 To 13, 137, 16 To 20, 135 To 136, 49 To 83, 26, 30, 31, 700, 702,
                    Interfaces.BLDraw.WindowTypes.Arch_3_lite_Left_BTM, Interfaces.BLDraw.WindowTypes.Arch_3_lite_Transom, Interfaces.BLDraw.WindowTypes.Arch_2,
                    Interfaces.BLDraw.WindowTypes.Non_Rectangle_Astro_Left, Interfaces.BLDraw.WindowTypes.Non_Rectangle_Astro_Right,
                    Interfaces.BLDraw.WindowTypes.Non_Rectangle_Arch_4, Interfaces.BLDraw.WindowTypes.Non_Rectangle_Arch_Bottom_Transom,
                    Interfaces.BLDraw.WindowTypes.Non_Rectangle_Arch_Bottom_Special_Frame, Interfaces.BLDraw.WindowTypes.Non_Rectangle_Sunburst, 33,
                    1700, 1701, 1702, 1703, 1704, 1705,
                    Interfaces.BLDraw.WindowTypes.Non_Rectangle_Arch_Sunburst, 35,
                    Interfaces.BLDraw.WindowTypes.Arch_Left_2, Interfaces.BLDraw.WindowTypes.Arch_Rightt_2, Interfaces.BLDraw.WindowTypes.Arch_3,
                    37, 39, 41, 42, 43, 44,
                    Interfaces.BLDraw.WindowTypes.Package_Only,
                    1510, 1511, 1600, 1601
            Case Else
                Return Nothing
        End Select
        ' No DLOs also gives Nothing rather than an empty array.
        nMax = g_DLOData.Count()
        If nMax <= 0 Then
            Return Nothing
        End If
        ' The table starts with zero columns (upper bound -1) so that ReDim Preserve can add one
        ' column per DLO. Preserve can grow only the last dimension, which is why each DLO is a
        ' column.
        Dim vTemp(,) As Double = New Double(4, -1) {}
        vTmp = vTemp

        For n = 0 To nMax - 1

            ' New cells start at 0.0, so any row a case does not set stays 0. For example, row 4
            ' stays 0 for the first group below.
            ReDim Preserve vTmp(4, n)

            lTmp = g_DLOData.Item(n)
            Select Case g_WinType
                ' This group reads top and bottom with code 11 and left and right with code 10,
                ' each from its own edge pointer.
                Case 1 To 13, 137, 16 To 20, 135 To 136, 49 To 83, 26, 30, 31, 700, 702
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Top, 11)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Left, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Right, 10)

                ' These types take the top from ArcHighPoint on the top pointer and read left,
                ' bottom and right from the bottom pointer with codes 10, 11 and 12. Row 4 takes
                ' code 22 from the top pointer.
                Case Interfaces.BLDraw.WindowTypes.Arch_3_lite_Left_BTM, Interfaces.BLDraw.WindowTypes.Arch_3_lite_Transom, Interfaces.BLDraw.WindowTypes.Arch_2
                    'top
                    vTmp(0, n) = ArcHighPoint(lTmp.ptr_Top)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)

                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 12)
                    vTmp(4, n) = GetEntityInfoDouble(lTmp.ptr_Top, 22)
                ' Here the top comes from the second top pointer instead of the first.
                Case Interfaces.BLDraw.WindowTypes.Non_Rectangle_Astro_Left
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Top2, 11)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Left, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Right, 10)
                ' The bottom is read from the second right pointer, with code 11.
                Case Interfaces.BLDraw.WindowTypes.Non_Rectangle_Astro_Right
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Top2, 11)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Left, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Right2, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Right, 10)
                ' The top uses code 13 on the second left pointer; left, bottom and right all come
                ' from the bottom pointer.
                Case Interfaces.BLDraw.WindowTypes.Non_Rectangle_Arch_4
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Left2, 13)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 12)
                Case Interfaces.BLDraw.WindowTypes.Non_Rectangle_Arch_Bottom_Transom
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Left2, 13)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Left, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Right2, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Right, 12)
                Case Interfaces.BLDraw.WindowTypes.Non_Rectangle_Arch_Bottom_Special_Frame
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Top2, 11)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Left, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom2, 13)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Right, 12)
                Case Interfaces.BLDraw.WindowTypes.Non_Rectangle_Sunburst
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Right, 13)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Left, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Right, 12)
                Case 33
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Left, 13)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Left, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Right, 12)
                ' Type 1700 differs from 1701 to 1705 only in reading the right value from the
                ' bottom pointer instead of the right pointer; 1701 to 1705 are identical to one
                ' another.
                Case 1700
                    'Arch_2_Inner_Arch_Upper
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Left, 13)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Left, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 12)
                Case 1701
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Left, 13)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Left, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Right, 12)
                Case 1702
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Left, 13)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Left, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Right, 12)
                Case 1703
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Left, 13)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Left, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Right, 12)
                Case 1704
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Left, 13)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Left, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Right, 12)
                Case 1705
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Left, 13)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Left, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Right, 12)
                Case Interfaces.BLDraw.WindowTypes.Non_Rectangle_Arch_Sunburst
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Right, 13)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Right, 12)
                Case 35
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Left, 13)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 12)
                ' These types fill the same rows as the sunburst arch case and also put code 22
                ' from the top pointer into row 4.
                Case Interfaces.BLDraw.WindowTypes.Arch_Left_2, Interfaces.BLDraw.WindowTypes.Arch_Rightt_2, Interfaces.BLDraw.WindowTypes.Arch_3
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Right, 13)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 12)
                    vTmp(4, n) = GetEntityInfoDouble(lTmp.ptr_Top, 22)
                Case 37, 39, 41
                    'top
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Left, 13)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    'right
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 12)
                    vTmp(4, n) = GetEntityInfoDouble(lTmp.ptr_Top, 22)
                ' This group matches the ArcHighPoint arch group above, row for row.
                Case 42, 43, 44
                    'top
                    vTmp(0, n) = ArcHighPoint(lTmp.ptr_Top)
                    'left
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 10)
                    'bottom
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)

                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 12)
                    vTmp(4, n) = GetEntityInfoDouble(lTmp.ptr_Top, 22)
                ' Derives a square bounding box from a single entity. As the variables name them,
                ' codes 20, 21 and 22 give centre X, centre Y and radius. For example, centre (10,
                ' 5) with radius 2 gives top 7, left 8, bottom 3, right 12, and 2 in row 4.
                Case Interfaces.BLDraw.WindowTypes.Package_Only
                    Dim nEnt As Integer = lTmp.ptr_Top
                    Dim centerX, centerY, radius As Double
                    centerX = GetEntityInfoDouble(nEnt, 20)
                    centerY = GetEntityInfoDouble(nEnt, 21)
                    radius = GetEntityInfoDouble(nEnt, 22)
                    vTmp(0, n) = centerY + radius
                    vTmp(1, n) = centerX - radius
                    vTmp(2, n) = centerY - radius
                    vTmp(3, n) = centerX + radius
                    'item 4 = radius
                    vTmp(4, n) = radius
                ' Row 4 stays 0 for these types.
                Case 1511, 1510, 1600, 1601
                    vTmp(0, n) = GetEntityInfoDouble(lTmp.ptr_Right, 13)
                    vTmp(1, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 10)
                    vTmp(2, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 11)
                    vTmp(3, n) = GetEntityInfoDouble(lTmp.ptr_Bottom, 12)
            End Select
            lTmp = Nothing
        Next
Done:

        Return vTmp

[Catch]:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn(msMod, Nothing, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        ' After a logged error the caller gets Nothing, so m_vDLOCoords is cleared.
        Return Nothing
    End Function

    ''' <summary>
    ''' Refreshes the DLO count, then returns what Radius_LitePatterns reports for the caller's
    ''' two-dimensional array. m_vDLOCoords is not refreshed.
    ''' </summary>
    Private Function IBLBusDrawingLogic_SpokeHub(ByVal vTemp(,) As Object) As Boolean Implements Interfaces.BLDraw.IBLBusDrawingLogic.SpokeHub
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.Spoke_Hub"
        On Error GoTo ErrHnd
        g_DLOCount = CreateDLO()
        Return g_cBusBars.Radius_LitePatterns(vTemp)

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Function


    ''' <summary>
    ''' Returns True as soon as any condition in the list holds, and False only when none does.
    ''' Select Case True takes the first matching case, and every matching case exits with True.
    ''' </summary>
    Private Function HaveLWLH() As Boolean
        Const sPROCEDURE As String = kmsModuleName & "HaveLWLH"

        On Error GoTo ErrHnd
        ' Reads the line item under g_sKeyName, the first key set through NWItemID, which is not
        ' necessarily m_ItemID.
        Dim lineItem As Interfaces.BLDraw.IBLLineItem = mrLineItems(g_sKeyName)
        Dim sLiteSide As String = Left(lineItem.LiteType, 1)
        ' True is set before the checks, so an error in any check after this point is logged and
        ' the function still returns True. An error in the lookup above returns False.
        HaveLWLH = True

        Select Case True
            ' Val reads only the leading number of a string, so "2" and "2 lites" count as
            ' positive, while "", "0" and "x2" do not.
            Case Val(lineItem.LitesHA) > 0 : Exit Function
            Case Val(lineItem.SmrHA) > 0 : Exit Function
            Case Val(lineItem.LitesHB) > 0 : Exit Function
            Case Val(lineItem.SmrHB) > 0 : Exit Function
            Case Val(lineItem.LitesHC) > 0 : Exit Function
            Case Val(lineItem.SmrHC) > 0 : Exit Function
            Case Val(lineItem.LitesHD) > 0 : Exit Function
            Case Val(lineItem.SmrHD) > 0 : Exit Function
            Case Val(lineItem.LitesWA) > 0 : Exit Function
            Case Val(lineItem.SmrWA) > 0 : Exit Function
            Case Val(lineItem.LitesWB) > 0 : Exit Function
            Case Val(lineItem.SmrWB) > 0 : Exit Function
            Case Val(lineItem.LitesWC) > 0 : Exit Function
            Case Val(lineItem.SmrWC) > 0 : Exit Function
            Case Val(lineItem.LitesWD) > 0 : Exit Function
            Case Val(lineItem.SmrWD) > 0 : Exit Function
            Case Val(lineItem.LitesHE) > 0 : Exit Function
            Case Val(lineItem.LitesHF) > 0 : Exit Function
            Case Val(lineItem.LitesWE) > 0 : Exit Function
            Case Val(lineItem.LitesWF) > 0 : Exit Function
            ' Radius lights count only when they are held as a non-empty two-dimensional Object
            ' array.
            Case lineItem.RadiusLights IsNot Nothing AndAlso VarType(lineItem.RadiusLights) = (vbArray + vbObject) _
                AndAlso DirectCast(lineItem.RadiusLights, Object(,)).Length > 0 : Exit Function
            ' Window types strictly between 20 and 49 always count, so types 21 to 48 return True
            ' whatever the line item holds.
            Case g_WinType > 20 And g_WinType < 49 : Exit Function


            Case g_WinType = Interfaces.BLDraw.WindowTypes.Cotemporary_2_panel_w_hole : Exit Function
            Case g_WinType = Interfaces.BLDraw.WindowTypes.Cotemporary_3_panel_w_Hole : Exit Function
            Case g_WinType = Interfaces.BLDraw.WindowTypes.Contemporary_2_panel : Exit Function
            Case g_WinType = Interfaces.BLDraw.WindowTypes.Contemporary_3_panel : Exit Function
            Case g_WinType = Interfaces.BLDraw.WindowTypes.Cotemporary_4_panel : Exit Function
            Case g_WinType = Interfaces.BLDraw.WindowTypes.Cotemporary_2_panel_equal_BTM : Exit Function

            ' A lite type whose first character is "B" or "T" counts. A first character of "A"
            ' counts only for the Base_Moulding_Frame type below.
            Case sLiteSide = "B" : Exit Function
            Case sLiteSide = "T" : Exit Function
            ' Like matches a wildcard pattern, so any lite type that begins with "CUSTOMPRAIRIE"
            ' counts.
            Case lineItem.LiteType Like "CUSTOMPRAIRIE*" : Exit Function
            ' The custom-grid types are checked as an inclusive range of enum values, so any
            ' member whose value falls between these two also counts.
            Case g_WinType >= Interfaces.BLDraw.WindowTypes.Custom_Grid_N_Dr_lite_N_Sidelite_Matrix And g_WinType <= Interfaces.BLDraw.WindowTypes.Custom_Grid_slider : Exit Function

            Case g_WinType = Interfaces.BLDraw.WindowTypes.Base_Moulding_Frame And sLiteSide = "A" : Exit Function

            Case g_WinType = Interfaces.BLDraw.WindowTypes.Lansdale_Series_75_200 : Exit Function
            Case g_WinType = Interfaces.BLDraw.WindowTypes.Lansdale_Series_75_000 : Exit Function
            Case g_WinType = Interfaces.BLDraw.WindowTypes.Lansdale_Series_2_414 : Exit Function
            Case g_WinType = Interfaces.BLDraw.WindowTypes.Lansdale_Series_2_619 : Exit Function
            Case g_WinType = Interfaces.BLDraw.WindowTypes.Lansdale_Series_2_394 : Exit Function
            Case g_WinType = Interfaces.BLDraw.WindowTypes.Lansdale_Series_2_312 : Exit Function
            Case g_WinType = Interfaces.BLDraw.WindowTypes.Lansdale_Series_3_414 : Exit Function
            Case g_WinType = Interfaces.BLDraw.WindowTypes.Lansdale_Series_282_312 : Exit Function

            ' No condition matched, so StartWork skips DoDefaultBars for this item.
            Case Else
                HaveLWLH = False
        End Select
Done:
        Exit Function

ErrHnd:

        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn(sPROCEDURE, Nothing, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        GoTo Done
    End Function

    ''' <summary>
    ''' Shows or saves a preview of a line item's drawing. It needs a picture box and a line item
    ''' with both dimensions non-zero; the non-zero check also keeps the aspect-ratio divisions
    ''' below from dividing by zero. In save mode it writes the opened model, with its layers
    ''' activated, into the temp folder. Otherwise it renders a bitmap sized from the dimensions
    ''' into the picture box.
    ''' </summary>
    Private Sub PlotPreviewDXF(ByVal isKey As String, ByVal ibSaveFile As Boolean)
        If m_PictureBoxRef Is Nothing Then Exit Sub

        Dim llcX As Double
        Dim llcY As Double
        Dim urcX As Double
        Dim urcY As Double
        Dim sTmpFile As String
        ' The line item comes from g_clsLineItems, not from mrLineItems.
        Dim lineItem As Interfaces.BLDraw.IBLLineItem = g_clsLineItems(isKey)
        If lineItem Is Nothing Then GoTo Done
        If lineItem.DimensionA = 0.0# OrElse lineItem.DimensionB = 0.0# Then GoTo Done
        sTmpFile = lineItem.DrawName

        ' The Using block disposes of the model on every exit, including the GoTo jumps out of it.
        Using dxfDoc As DxfModel = DrawingFunctions.OpenDxf(sTmpFile)

            If dxfDoc Is Nothing Then GoTo Done

            ' ActivateLayers always receives NotSet. StartWork calls this routine only when
            ' g_WinType is NotSet.
            DrawingFunctions.ActivateLayers(dxfDoc, lineItem, Interfaces.BLDraw.WindowTypes.NotSet)

            If ibSaveFile Then
                ' Save mode keeps only the file name. An empty name falls back to the key plus
                ' ".dxf", and with no key the save is skipped.
                sTmpFile = Path.GetFileName(sTmpFile)
                If String.IsNullOrEmpty(sTmpFile) Then
                    If Not String.IsNullOrEmpty(isKey) Then
                        sTmpFile = isKey & ".dxf"
                    Else
                        sTmpFile = String.Empty
                    End If
                End If
                If String.IsNullOrEmpty(sTmpFile) Then GoTo Leave

                ' The file is saved into g_sTempDir under that name, and nothing is drawn.
                DrawingFunctions.SaveDxf(dxfDoc, Path.Combine(g_sTempDir, sTmpFile))
                GoTo Done
            End If

            ' The old image is dropped before the new one is drawn.
            m_PictureBoxRef.Image = Nothing

            GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)

            ' The model's extents are overwritten with the current window rectangle before
            ' rendering.
            dxfDoc.Header.ExtMin = New Point3D(llcX, llcY, 0.0#)
            dxfDoc.Header.ExtMax = New Point3D(urcX, urcY, 0.0#)

            Dim dWidth As Double = urcX - llcX
            Dim dHeight As Double = urcY - llcY

            Dim sParentClass As String = TypeName(m_PictureBoxRef.Parent)

            Dim scale As Double
            ' A g_ScaleFactor of exactly 2 fixes the scale at 2 pixels per unit. A parent whose
            ' type name is frmPrint scales the larger dimension to the client width or height.
            ' Anything else uses 0, which means fitting inside the current client size.
            If g_ScaleFactor = 2.0# Then
                scale = 2.0#
            ElseIf StrComp(sParentClass, "frmPrint", CompareMethod.Text) = 0 Then
                If lineItem.DimensionA > lineItem.DimensionB Then
                    scale = m_PictureBoxRef.ClientSize.Width / lineItem.DimensionA
                Else
                    scale = m_PictureBoxRef.ClientSize.Height / lineItem.DimensionB
                End If
            Else
                scale = 0.0#
            End If

            Dim bmpWidth As Integer
            Dim bmpHeight As Integer
            ' With a scale, each bitmap side is the dimension times the scale, plus one, and the
            ' box is resized to match. For example, A 40 and B 20 at scale 2 give 81 by 41, and
            ' frmPrint with a client 400 wide gives scale 10 and 401 by 201.
            If scale > 0.0# Then
                bmpWidth = CInt(lineItem.DimensionA * scale) + 1
                bmpHeight = CInt(lineItem.DimensionB * scale) + 1
                m_PictureBoxRef.SetBounds(0, 0, bmpWidth, bmpHeight)
            Else
                ' In fit mode the box keeps its size and the longer side fills it. For example, a
                ' client 200 wide with A 40 and B 20 gives 200 by 100.
                If lineItem.DimensionA > lineItem.DimensionB Then
                    bmpWidth = m_PictureBoxRef.ClientSize.Width
                    bmpHeight = CInt(bmpWidth * (lineItem.DimensionB / lineItem.DimensionA))
                Else
                    bmpHeight = m_PictureBoxRef.ClientSize.Height
                    bmpWidth = CInt(bmpHeight * (lineItem.DimensionA / lineItem.DimensionB))
                End If
            End If

            ' The bitmap is handed to the picture box, which keeps it after the model is disposed
            ' of.
            Dim bmp As New System.Drawing.Bitmap(bmpWidth, bmpHeight)
            DrawingFunctions.DrawToImage(dxfDoc, bmp, True)
            m_PictureBoxRef.Image = bmp
Leave:
        End Using


Done:
        lineItem = Nothing
    End Sub

    Private Function IBLBusDrawingLogic_DistanceBetweenPoints(ByVal dX1 As Double, ByVal dY1 As Double, ByVal dX2 As Double, ByVal dY2 As Double) As Double Implements Interfaces.BLDraw.IBLBusDrawingLogic.DistanceBetweenPoints
        Const msMod As String = "EltaVex.QuickQuote.Drawing.clsBus_DrawingLogic.DistanceBetweenPoints"
        On Error GoTo ErrHnd

        Return FindDistanceBetweenPoints(dX1, dY1, dX2, dY2)

ErrHnd:

        If UnknownError(Err.Number) Then
            gsErrSource = msMod
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Raise_an_Error(msMod)
                Resume
        End Select

    End Function

    ''' <summary>
    ''' Cache of window types for each DXF path, compared without regard to case. Entries are only
    ''' added, so a file changed after its first read keeps its cached type.
    ''' </summary>
    Private m_winTypeMap As New Dictionary(Of String, Interfaces.BLDraw.WindowTypes)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' A missing file gives NotSet, and sectional mode gives FullView, in both cases without
    ''' reading or caching. Otherwise the type is read from the model once per path under a lock, so
    ''' concurrent calls neither read the same file twice nor add a duplicate key.
    ''' </summary>
    Private Function IBLBusDrawingLogic_GetWinType(dxfPath As String) As Interfaces.BLDraw.WindowTypes Implements Interfaces.BLDraw.IBLBusDrawingLogic.GetWinType
        Const msMod As String = kmsModuleName & "GetWinType"
        Const msSig As String = "dxfPath"

        On Error GoTo [Catch]

        Dim winType As Interfaces.BLDraw.WindowTypes = Interfaces.BLDraw.WindowTypes.NotSet
        If File.Exists(dxfPath) Then
            If g_bShowSectional Then
                winType = Interfaces.BLDraw.WindowTypes.FullView
            Else
                SyncLock m_winTypeMap
                    If Not m_winTypeMap.TryGetValue(dxfPath, winType) Then
                        Using dxfDoc As DxfModel = DxfReader.Read(dxfPath)
                            winType = DrawingFunctions.GetWindowType(dxfDoc)
                        End Using
                        m_winTypeMap.Add(dxfPath, winType)
                    End If

                End SyncLock

            End If
        End If

        Return winType

' A logged error falls through to End Function, so the caller gets the enum's default value rather
' than winType.
[Catch]:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn(msMod & "(" & msSig & ")", dxfPath, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function
End Class
