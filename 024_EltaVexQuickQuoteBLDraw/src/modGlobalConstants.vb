' Holds the constants, enum, structure and class that the drawing code shares: message text,
' entity type and layer name strings, numeric codes and sizes, and per-opening index records. The
' only mutable state is the module-level array g_aDLOArray. Any caller can read or replace it, so
' every caller sees the contents another caller stored.
Imports System.Drawing

Public Module modGlobalConstants

    ''' <summary>
    ''' Ends with a period so an appended name reads as a qualified name, e.g.
    ''' "EltaVex.QuickQuote.Drawing.Draw".
    ''' </summary>
    Public Const kgsProjectName As String = "EltaVex.QuickQuote.Drawing."

#Region "Constants"

    'GENERAL CONSTANTS
    Public Const BLDRAW_ERR As String = "BLDraw"
    Public Const DELETE_TMP_LINES As Integer = -1 'temporary lines
    Public Const DO_POINTS As Integer = 1
    Public Const DO_ANGLES As Integer = 2
    Public Const NUM_FLAG As Integer = -999999

    'ERROR MESSAGE CONSTANTS
    Public Const ERS_HEADER As String = "Invalid "
    ''' <summary>
    ''' Appended to ERS_HEADER this gives "Invalid Bar Location", the same text as ERS_INVALIDLOC,
    ''' so either form yields an identical message.
    ''' </summary>
    Public Const ERS_FOOT As String = "Bar Location"
    Public Const ERS_EXCEED As String = "Exceeded Number of "
    Public Const ERS_INVALIDLOC As String = "Invalid Bar Location"
    Public Const ERS_FULLHORZLOC As String = "Invalid Full Horizontal Bar Location"
    Public Const ERS_FULLVERTLOC As String = "Invalid Full Vertical Bar Location"
    Public Const ERS_SEGHORZLOC As String = "Invalid Horizontal Segment Bar Location"
    Public Const ERS_SEGVERTLOC As String = "Invalid Vertical Segment Bar Location"
    ''' <summary>
    ''' Equals ERS_EXCEED followed by "Horizontal Bars"; ERS_EVERTBAR follows the same pattern with
    ''' "Vertical Bars".
    ''' </summary>
    Public Const ERS_EHORZBAR As String = "Exceeded Number of Horizontal Bars"
    Public Const ERS_EVERTBAR As String = "Exceeded Number of Vertical Bars"

    'DLO Entities
    Public g_aDLOArray() As DLOEntities

    'File Errors
    Public Const g_sFileProtect As String = "File is Write Protected"
    Public Const g_sUnkFileError As String = "Unknown Error During File Save"

    'Handle Constants
    Public Const HANDLE_POS As Double = 30
    Public Const PLATE_WIDTH As Double = 2.75
    Public Const PLATE_HEIGHT As Double = 9.5
    Public Const HANDLE_WIDTH As Double = 6
    Public Const HANDLE_HEIGHT As Double = 1

#End Region

#Region "Enumerations"

    'TYPES OF ARROWS
    Public Const ARROW_NONE As Integer = 0
    ''' <summary>
    ''' These are plain Integer constants rather than an Enum, so nothing restricts a variable to
    ''' the values 0 through 4.
    ''' </summary>
    Public Const ARROW_LEFT As Integer = 1
    Public Const ARROW_RIGHT As Integer = 2
    Public Const ARROW_UP As Integer = 3
    Public Const ARROW_DOWN As Integer = 4

    ''' <summary>
    ''' The line styles that DrawBarSegment takes for a mullion. A mullion line is a segment
    ''' along Y at a fixed X, the form DrawBarSegment draws for BreakHorz.
    ''' </summary>
    Public Enum MullionStyleTypes
        ''' <summary>
        ''' Because the value is taken from BreakHorz, converting this member to BarWorkTypes with
        ''' CType gives BreakHorz.
        ''' </summary>
        mywMullionStyleLine = Interfaces.BLDraw.BarWorkTypes.BreakHorz
    End Enum

#End Region

#Region "Structures and User Defined Types"

    ' This stores information about arcs
    Public Structure OuterArcInfo
        ''' <summary>
        ''' Being a Structure, assigning an instance copies every field, so changing a copy taken
        ''' from a collection leaves the stored element unchanged. Old and new radius pairs keep
        ''' prior and updated sizes side by side.
        ''' </summary>
        Public CenterX As Double
        Public CenterY As Double
        Public NewCenterX As Double
        Public NewCenterY As Double
        Public EntityIndex As Integer
        Public NewRadius As Double
        Public OldRadius As Double
        Public NewYRadius As Double
        Public OldYRadius As Double
    End Structure

#End Region

#Region "Classes"

#End Region

    ''' <summary>
    ''' Each index field starts at -1 and each flag at False on New. Slots of g_aDLOArray hold
    ''' Nothing until an instance is assigned, so reading a field from an unfilled slot throws
    ''' NullReferenceException.
    ''' </summary>
    Public Class DLOEntities
        Public Top As Integer = -1
        Public Bottom As Integer = -1
        Public Left As Integer = -1
        Public Right As Integer = -1
        'Corners
        Public Top2 As Integer = -1
        Public Bottom2 As Integer = -1
        Public Left2 As Integer = -1
        Public Right2 As Integer = -1
        'Original Criteria
        Public ArcFlag As Boolean = False
        Public AngleFlag As Boolean = False
        Public EllipseFlag As Boolean = False
    End Class

#Region "Public Const"
    ''' <summary>
    ''' Entity type names as uppercase strings; comparisons with "=" under the default Option
    ''' Compare Binary are case-sensitive.
    ''' </summary>
    Public Const ENT_TYPE_LINE As String = "LINE"
    Public Const ENT_TYPE_ARC As String = "ARC"
    Public Const ENT_TYPE_CIRCLE As String = "CIRCLE"
    Public Const ENT_TYPE_ELLIPSE As String = "ELLIPSE"
    Public Const ENT_TYPE_MTEXT As String = "MTEXT"
    Public Const ENT_TYPE_TEXT As String = "TEXT"
    Public Const ENT_TYPE_SOLID As String = "SOLID"
    Public Const ENT_TYPE_POINT As String = "POINT"
    Public Const ENT_TYPE_NONE As String = ""
    Public Const ENT_TYPE_POLYLINE As String = "POLYLINE"
    Public Const ENT_TYPE_LWPOLYLINE As String = "LWPOLYLINE"

    ''' <summary>
    ''' Layer names in uppercase, matched as strings in the same way as the entity types above.
    ''' </summary>
    Public Const LAYER_NAME_DLO As String = "DLO"
    Public Const LAYER_NAME_GLASS As String = "GLASS"
    Public Const LAYER_NAME_BARLAYER As String = "BARLAYER"
    Public Const LAYER_NAME_ENUMERATION As String = "ENUMERATION"
    Public Const LAYER_NAME_HANDING As String = "HANDING"
    Public Const LAYER_NAME_ORIGINAL_DLOS As String = "ORIGINAL_DLOS"

    Public Const LINE_TYPE_DASHED As String = "ACAD_ISO02W100"

#End Region ' PUBLIC CONST
End Module
