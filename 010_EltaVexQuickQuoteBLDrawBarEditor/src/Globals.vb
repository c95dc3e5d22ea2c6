' Holds the bar editor's shared state and fixed codes in one Friend module, so any code in this
' assembly reads them by bare name. The constants are plain integer or string codes grouped by
' purpose: file and edit commands, toolbar choices and versions, scale indices, CoolBar tags,
' toolbar keys, picture resource numbers, settings entry names and draw-status indices. The
' mutable fields carry the current quote, detail, line item, drawing logic, drawing support and
' logger objects plus UI flags, and start as Nothing, False or 0 until assigned. modUtils reads
' goBLDraw, goLogger, g_bMullLoading and kgsProjectName, so goBLDraw and goLogger must be set
' before its drawing and edge helpers run.
Imports EltaVex.QuickQuote.BLDraw

Friend Module Globals

#Region "Globals"
    ''' <summary>
    ''' Prefix for error source names; its trailing period lets modUtils append kmsModuleName
    ''' ('modUtils.') and a method name such as SortArray to form one dotted source name.
    ''' </summary>
    Public Const kgsProjectName As String = "EltaVex.QuickQuote.Drawing.BarEditor."

#Region "Constants"

    Public Const RULER_WIDTH As Integer = 12

#End Region

#Region "Main variables"
    Public g_bMoveBarActive As Boolean

    Public goLineItem As QuickQuote.Interfaces.Attributer.ILineItem
    Public goDetail As QuickQuote.Interfaces.OrderEngine.IDetail
    ''' <summary>
    ''' The drawing logic object that ValidateDrawing and BarRadius read line items and bar data
    ''' from; while it is Nothing, ValidateDrawing's reads fail quietly under On Error Resume Next
    ''' and BarRadius jumps to its error handler.
    ''' </summary>
    Public goBLDraw As QuickQuote.Interfaces.BLDraw.IBLBusDrawingLogic
    Public goQuote As QuickQuote.Interfaces.OrderEngine.IQuote
    Public goBLDrawLineItem As QuickQuote.Interfaces.BLDraw.IBLLineItem
    Public goDrawingSupport As DrawingSupport

    ''' <summary>
    ''' Receives the error records written by RightEdge and BottomEdge in modUtils before they
    ''' return 0, so it must be assigned before those helpers can fail.
    ''' </summary>
    Public goLogger As Logger

#End Region



#Region "Global Constants"

#Region "Measurement Scale Constants"

    Public g_CurrScale As Integer

#End Region

#Region "toolbar booleans"
    Public g_bMultipleBarDraw As Boolean
    Public g_nAdjustDrawIndex As Integer
#End Region

#Region "Locals for controlling repaint events"
    Public g_bQuit As Boolean
    Public g_bMainCaptionActive As Boolean
    Public g_bToolsCaptionActive As Boolean
    Public g_bSpecsCaptionActive As Boolean

    Public g_bFirstTimeMain As Boolean
    Public g_bFirstTimeTools As Boolean
    Public g_bFirstTimeSpecs As Boolean
    Public g_bDrawOffset As Boolean
    Public g_bDrawArc As Boolean
    Public g_bDrawCircle As Boolean

    Public g_sCurrLine As String
    Public g_sCurrSLine As String
#End Region

#Region "Mulls flags"
    ''' <summary>
    ''' ValidateDrawing reads this flag to pick its warning wording and title, then clears it each
    ''' time it shows that warning.
    ''' </summary>
    Public g_bMullLoading As Boolean
#End Region

    Public g_BarType As QuickQuote.Interfaces.BLDraw.BarWorkTypes

#Region "File ops constants"

    ''' <summary>
    ''' File command codes; the values skip 4 and 6, so they are distinct IDs rather than a loop
    ''' range.
    ''' </summary>
    Public Const g_nEDIT As Integer = 1
    Public Const g_nOPEN As Integer = 0
    Public Const g_nSAVE As Integer = 2
    Public Const g_nEXPORT As Integer = 3
    Public Const g_nPRINT As Integer = 5
    Public Const g_nEXIT As Integer = 7
#End Region

#Region "view constants"

    ''' <summary>
    ''' View codes and the edit command codes below are separate numbering schemes that overlap
    ''' (g_nMULL_ARRAY and g_nMOVE_BAR are both 1), so a value only has meaning alongside the
    ''' variable or control it came from.
    ''' </summary>
    Public Const g_nLINE_ITEMS As Integer = 0
    Public Const g_nMULL_ARRAY As Integer = 1
    Public Const g_nAVAILABLE_DRAWINGS As Integer = 2

    Public Const g_nMOVE_BAR As Integer = 1
    Public Const g_nDELETE As Integer = 2
    Public Const g_nBREAK As Integer = 4
    Public Const g_nCENTER As Integer = 5
    Public Const g_nHORIZONTAL_MIRROR As Integer = 6
    Public Const g_nVERTICAL_MIRROR As Integer = 7
    Public Const g_nJOIN As Integer = 8
    Public Const g_nADJUST As Integer = 10
#End Region

#Region "toolbar versions"

    Public Const g_nSQUARE As Integer = 0
    Public Const g_nPRAIRIE As Integer = 1
    Public Const g_nDIAMOND As Integer = 2
    Public Const g_nGOTHIC As Integer = 3
    Public Const g_nRADIUS As Integer = 4
    Public Const g_nSPOKES As Integer = 5
#End Region

#Region "toolbar Choices constants"
    ''' <summary>
    ''' g_nMIN_TOOLS_BAR_CHOICE and g_nMAX_TOOLS_BAR_CHOICE bound the drawing tools 0 to 6 (Select
    ''' to Ellipse); g_nFULL and g_nSEGMENT use 8 and 9, outside that range, so a range test on the
    ''' min and max excludes them.
    ''' </summary>
    Public Const g_nMIN_TOOLS_BAR_CHOICE As Integer = 0
    Public Const g_nSELECT As Integer = 0
    Public Const g_nHORIZONTAL As Integer = 1
    Public Const g_nVERTICAL As Integer = 2
    Public Const g_nOFFSET As Integer = 3
    Public Const g_nARC As Integer = 4
    Public Const g_nCIRCLE As Integer = 5
    Public Const g_nELLIPSE As Integer = 6
    Public Const g_nMAX_TOOLS_BAR_CHOICE As Integer = 6
    Public Const g_nFULL As Integer = 8
    Public Const g_nSEGMENT As Integer = 9
    Public Const g_nNUM_MODE_BAR_CHOICES As Integer = 2
#End Region

#Region "Mode Constants"
    Public Const g_nTOOLS As Integer = 0
    Public Const g_nSPECS As Integer = 1
#End Region

#Region "scale constants"

    ''' <summary>
    ''' Scale indices run in order from 0 for 1:8 to 5 for 2:1 and pair by name with the g_sSCALE_
    ''' caption strings in modGlobalConstants.
    ''' </summary>
    Public Const g_nSCALE_1_8 As Integer = 0
    Public Const g_nSCALE_1_4 As Integer = 1
    Public Const g_nSCALE_1_2 As Integer = 2
    Public Const g_nSCALE_3_4 As Integer = 3

    Public Const g_nSCALE_1_1 As Integer = 4
    Public Const g_nSCALE_2_1 As Integer = 5

#End Region

#Region "Draw Type constants"

    Public Const g_nDRAW_CONTENTS As Integer = 0
    Public Const g_nDRAW_INDEX As Integer = 1

#End Region

#Region "CoolBar tag constants"

    ''' <summary>
    ''' CoolBar tags are numbered 0 to 3, and g_nNUM_COOLBARS equals that count of 4, so it can size
    ''' an array indexed by these tags.
    ''' </summary>
    Public Const g_nBAR_TYPE As Integer = 0
    Public Const g_nBAR_SIZE As Integer = 1
    Public Const g_nBAR_EDIT As Integer = 2
    Public Const g_nBAR_OTHER As Integer = 3
    Public Const g_nNUM_COOLBARS As Integer = 4
#End Region

#Region "Tool Bar Key Constants"

    ''' <summary>
    ''' Text keys for toolbar buttons; each has a g_sTIP_ tooltip with the same suffix in
    ''' modGlobalConstants.
    ''' </summary>
    Public Const g_sKEY_SELECT As String = "Select"
    Public Const g_sKEY_HORIZONTAL As String = "Horizontal"
    Public Const g_sKEY_VERTICAL As String = "Vertical"
    Public Const g_sKEY_OFFSET As String = "Offset"
    Public Const g_sKEY_ARC As String = "Arc"
    Public Const g_sKEY_CIRCLE As String = "Circle"
    Public Const g_sKEY_ELLIPSE As String = "Ellipse"
    Public Const g_sKEY_FULL As String = "Full"
    Public Const g_sKEY_SEGMENT As String = "Segment"
    Public Const g_sKEY_BREAK As String = "Break"
    Public Const g_sKEY_CENTER As String = "Center"
    Public Const g_sKEY_H_MIRROR As String = "V_Mirror"
    Public Const g_sKEY_V_MIRROR As String = "H_Mirror"
    Public Const g_sKEY_ZOOM_IN As String = "Zoomin"
    Public Const g_sKEY_ZOOM_OUT As String = "Zoomout"
    Public Const g_sKEY_DELETE As String = "Delete"
    Public Const g_sKEY_JOIN As String = "Join"
#End Region

#Region "toolbar Pics IDB constants"

    ''' <summary>
    ''' Toolbar picture numbers 101 to 115, one per toolbar key except the two zoom keys; the IDC_
    ''' and IDN_ groups below reuse 101 to 103, so each group is its own number space.
    ''' </summary>
    Public Const IDB_SELECT As Integer = 101
    Public Const IDB_HORIZONTAL As Integer = 102
    Public Const IDB_VERTICAL As Integer = 103
    Public Const IDB_OFFSET As Integer = 104
    Public Const IDB_ARC As Integer = 105
    Public Const IDB_CIRCLE As Integer = 106
    Public Const IDB_ELLIPSE As Integer = 107
    Public Const IDB_FULL As Integer = 108
    Public Const IDB_SEGMENT As Integer = 109
    Public Const IDB_BREAK As Integer = 110
    Public Const IDB_CENTER As Integer = 111
    Public Const IDB_H_MIRROR As Integer = 112
    Public Const IDB_V_MIRROR As Integer = 113
    Public Const IDB_JOIN As Integer = 114
    Public Const IDB_DELETE As Integer = 115
#End Region

#Region "TreeView Pics"

    Public Const IDB_LEAF As Integer = 201
    Public Const IDB_WINDOW As Integer = 202
    Public Const IDB_WINDOW2 As Integer = 203
    Public Const IDB_NO_WINDOW2 As Integer = 204

    Public Const IDB_CAD1 As Integer = 305
    Public Const IDB_CLSDFOLD16 As Integer = 306
    Public Const IDB_CLSDFOLD32 As Integer = 307
    Public Const IDB_NOCAD As Integer = 308
    Public Const IDB_OPENFOLD16 As Integer = 309
    Public Const IDB_OPENFOLD32 As Integer = 310
#End Region

#Region "statusbar pics"
    Public Const IDB_PB_DOWN As Integer = 301
    Public Const IDB_PB_UP As Integer = 302
    Public Const IDB_PB_LEFT As Integer = 303
    Public Const IDB_PB_RIGHT As Integer = 304
#End Region

    Public Const IDC_CROSS1 As Integer = 101
    Public Const IDC_CROSS2 As Integer = 102
    Public Const IDC_CROSS3 As Integer = 103

    Public Const IDN_CAD As Integer = 101
    Public Const IDN_CLSDFOLD As Integer = 102
    Public Const IDN_OPENFOLD As Integer = 103

#End Region

#Region "Database consts"
    Public Const QUICK_DRAW As String = "Quick Draw"
    Public Const DATABASES As String = "Databases"
    Public Const DATA_BASE_NAME As String = "MIDEVIOEngineMDB"

#Region "Main window entries"
    ''' <summary>
    ''' Settings entry names for window placement: the main, tools and specs windows each get
    ''' height, width, top and left, and only the main window also keeps its window state.
    ''' </summary>
    Public Const MAIN_HEIGHT_NAME As String = "Main height"
    Public Const MAIN_WIDTH_NAME As String = "Main width"
    Public Const MAIN_TOP_NAME As String = "Main top"
    Public Const MAIN_LEFT_NAME As String = "Main left"
    Public Const MAIN_WINDOW_STATE As String = "Main window state"
#End Region

#Region "Tools Window Entries"
    Public Const TOOLS_HEIGHT_NAME As String = "Tools height"
    Public Const TOOLS_WIDTH_NAME As String = "Tools width"
    Public Const TOOLS_TOP_NAME As String = "Tools top"
    Public Const TOOLS_LEFT_NAME As String = "Tools left"
#End Region

#Region "Specs Window Entries"
    Public Const SPECS_HEIGHT_NAME As String = "Specs height"
    Public Const SPECS_WIDTH_NAME As String = "Specs width"
    Public Const SPECS_TOP_NAME As String = "Specs top"
    Public Const SPECS_LEFT_NAME As String = "Specs left"
#End Region

#End Region
    Public Const g_DUD_REG_VALUE As Integer = -1

    Public Const g_nMAX_ARRAYBUILDER_WIDTH As Integer = 100
    Public Const g_nMAX_ARRAYBUILDER_HEIGHT As Integer = 50

#Region "Draw Globals"
    Public Const g_nMAX_NUM_PICBOXES As Integer = 30

    ''' <summary>
    ''' Draw-status indices numbered 1 to 8 without gaps, unlike the zero-based move directions that
    ''' follow.
    ''' </summary>
    Public Const g_nXMOUSE As Integer = 1
    Public Const g_nYMOUSE As Integer = 2
    Public Const g_nITEM As Integer = 3
    Public Const g_nNUMBARS As Integer = 4
    Public Const g_nMODE As Integer = 5
    Public Const g_nSCALE As Integer = 6
    Public Const g_nOTHER As Integer = 7
    Public Const g_nCOPY_DLO As Integer = 8

    Public Const g_nMOVE_LEFT As Integer = 0
    Public Const g_nMOVE_RIGHT As Integer = 1
    Public Const g_nMOVE_DOWN As Integer = 2
    Public Const g_nMOVE_UP As Integer = 3
#End Region

    ''' <summary>
    ''' Three rows by two columns of Double (indices 0 to 2 and 0 to 1), six values in all, shared
    ''' across the project.
    ''' </summary>
    Public g_vPointsArray(0 To 2, 0 To 1) As Double
#End Region

End Module
