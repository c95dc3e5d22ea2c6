''' <summary>
''' Fixed text and number codes for the editor's interface: the application title and halt suffix,
''' the drawing file extension and folder name, button and toolbar captions with access-key
''' ampersands, scale captions, tooltips, mode captions, status text prefixes, a 1:1 scale factor
''' and a table of entity type numbers. Apart from the one handle field g_lCurPicBoxHandle,
''' everything here is a constant or an enum and carries no behavior.
''' </summary>
Module modGlobalConstants

#Region "Global Constants"

    Public Const TORMEVEL_APP_TEXT As String = "Tormevel QuickDraw"
    ''' <summary>
    ''' Starts with a space so it can follow other text directly; TORMEVEL_APP_TEXT &amp;
    ''' TORMEVEL_HALT gives the application title followed by ' Operation Halted'.
    ''' </summary>
    Public Const TORMEVEL_HALT As String = " Operation Halted"
    ''' <summary>
    ''' Drawing files use the DXF extension with its leading period; g_sSEC_DIR has a backslash on
    ''' both ends so it can sit between a base folder and a file name, as base &amp; g_sSEC_DIR
    ''' &amp; name &amp; g_sFILE_EXT.
    ''' </summary>
    Public Const g_sFILE_EXT As String = ".dxf"
    Public Const g_sSEC_DIR As String = "\Sectionals\"

#Region "SOME GLOBAL TEXT CONSTANTS "

#Region "btn names"
    ''' <summary>
    ''' In these captions &amp; marks the next letter as the control's access key, so '&amp;Apply'
    ''' shows Apply with A as its key; g_sOK and g_sCANCEL have none.
    ''' </summary>
    Public Const g_sAPPLY As String = "&Apply"
    Public Const g_sOK As String = "OK"
    Public Const g_sCANCEL As String = "Cancel"

    Public Const g_sOPEN As String = "&Open"
    Public Const g_sCLOSE As String = "&Close"
    Public Const g_sDELETE As String = "&Delete"
    Public Const g_sADD As String = "&Add"
    Public Const g_sLOADDRAW As String = "&Load Drawings"
    Public Const g_sREMOVE As String = "&Remove"

    Public Const g_sYES As String = "&Yes"
    Public Const g_sNO As String = "&No"
    Public Const g_sMAYBE As String = "&Maybe"

    Public Const g_sCUT As String = "Cu&t"
    Public Const g_sCOPY As String = "&Copy"
    Public Const g_sPASTE As String = "&Paste"

#End Region

#Region "toolbar captions"
    Public Const g_sDIAMOND As String = "&Diamond"
    Public Const g_sGOTHIC As String = "&Gothic"
    Public Const g_sPRAIRIE As String = "&Prairie"
    Public Const g_sRADIUS As String = "&Radius"
    ''' <summary>
    ''' The doubled ampersand shows a literal &amp; in the caption, so this reads 'Spokes &amp;
    ''' Hubs' with S as the access key.
    ''' </summary>
    Public Const g_sSPOKES As String = "&Spokes && Hubs"

#Region "Measurement Scale Constants"
    ''' <summary>
    ''' Scale captions in the same order as the g_nSCALE_ indices in Globals, so index 0 is 1:8 and
    ''' index 5 is 2:1.
    ''' </summary>
    Public Const g_sSCALE_1_8 As String = "1:8'"
    Public Const g_sSCALE_1_4 As String = "1:4"
    Public Const g_sSCALE_1_2 As String = "1:2'"
    Public Const g_sSCALE_3_4 As String = "1:.75'"

    Public Const g_sSCALE_1_1 As String = "1:1'"
    Public Const g_sSCALE_2_1 As String = "2:1"
#End Region

#Region "tool tips"

    Public Const g_sTIP_SELECT As String = "Select"
    Public Const g_sTIP_HORIZONTAL As String = "Horizontal"
    Public Const g_sTIP_VERTICAL As String = "Vertical"
    Public Const g_sTIP_OFFSET As String = "Offset"
    Public Const g_sTIP_ARC As String = "Arc"
    Public Const g_sTIP_CIRCLE As String = "Circle"
    Public Const g_sTIP_ELLIPSE As String = "Ellipse"
    Public Const g_sTIP_FULL As String = "Full Bar"
    Public Const g_sTIP_SEGMENT As String = "Bar Segment"
    Public Const g_sTIP_BREAK As String = "Break"
    Public Const g_sTIP_CENTER As String = "Center"
    Public Const g_sTIP_H_MIRROR As String = "Horizontal Mirror"
    Public Const g_sTIP_V_MIRROR As String = "Vertical Mirror"
    Public Const g_sTIP_ZOOM_IN As String = "Zoom In"
    Public Const g_sTIP_ZOOM_OUT As String = "Zoom Out"
    Public Const g_sTIP_DELETE As String = "Delete"
    Public Const g_sTIP_JOIN As String = "Join"

#End Region

#End Region

#Region "Mode Captions"
    Public Const g_sSET_SEGMENT As String = "Segment"
    Public Const g_sSET_FULL As String = "Full"
    Public Const g_sADJUST_LAYOUT As String = "Adjust Layout"

    Public Const g_sEDIT_BAR As String = "Edit Bar"

    Public Const g_sDRAW_OFFSET As String = "Draw Offset"
    Public Const g_sDRAW_ARC As String = "Draw Arc"

    Public Const g_sCOPY_DLO_ON As String = "Copy DLO On"

#End Region

    ''' <summary>
    ''' Status prefixes end in ': ' so a value can be appended, e.g. g_sFROM_LEFT &amp; '12 - 1/2'
    ''' gives 'From left: 12 - 1/2', the form ConvertStringCoords produces.
    ''' </summary>
    Public Const g_sFROM_LEFT As String = "From left: "
    Public Const g_sFROM_TOP As String = "From top: "
    Public Const g_sSCALE As String = "Scale: "
    Public g_lCurPicBoxHandle As Long

#Region "TYPE SCALE CONSTANT"

    Public Const g_nSCALE_FACTOR_1_1 As Integer = 120


#End Region

#Region "Entity type constants"

    ''' <summary>
    ''' Entity type codes; the numbering skips 19 to 22 and 24, so treat them as fixed IDs and not
    ''' as a contiguous range.
    ''' </summary>
    Public Const TG_NONENTITY As Integer = 0
    Public Const TG_POINT As Integer = 1
    Public Const TG_LINE As Integer = 2
    Public Const TG_CIRCLE As Integer = 3
    Public Const TG_ARC As Integer = 4
    Public Const TG_TRACE As Integer = 5
    Public Const TG_SOLID As Integer = 6
    Public Const TG_TEXT As Integer = 7
    Public Const TG_SHAPE As Integer = 8
    Public Const TG_BLOCK As Integer = 9
    Public Const TG_ENDBLK As Integer = 10
    Public Const TG_ATTDEF As Integer = 11
    Public Const TG_ATTRIB As Integer = 12
    Public Const TG_POLYLINE As Integer = 13
    Public Const TG_VERTEX As Integer = 14
    Public Const TG_SEQEND As Integer = 15
    Public Const TG_3DLINE As Integer = 16
    Public Const TG_3DFACE As Integer = 17
    Public Const TG_DIMENSION As Integer = 18
    Public Const TG_INSERT As Integer = 23
    Public Const TG_ENTITY_LIST As Integer = 25
    Public Const TG_VIEWPORT As Integer = 26
    Public Const TG_IMAGE As Integer = 27
    Public Const TG_MATL As Integer = 28
    Public Const TG_TGSG As Integer = 29
    Public Const TG_LEADER As Integer = 30
    Public Const TG_MLINE As Integer = 31
    Public Const TG_MTEXT As Integer = 32
    Public Const TG_RAY_TYPE As Integer = 33
    Public Const TG_XLINE As Integer = 34
    Public Const TG_ELLIPSE As Integer = 35
    Public Const TG_SPLINE As Integer = 36
    Public Const TG_REGION As Integer = 37
    Public Const TG_OLEFRAME As Integer = 38
    Public Const TG_3DSOLID As Integer = 39
    Public Const TG_BODY As Integer = 40
    Public Const TG_TOLERANCE As Integer = 41
    Public Const TG_PVERTEX As Integer = 42

#End Region
#End Region
#End Region

    ''' <summary>
    ''' The help views that the Help menu asks HelpFunctions.ShowHelp for: its mode 0 opens the
    ''' contents and 2 the index.
    ''' </summary>
    Public Enum HelpTypes
        HELP_FINDER = 0
        HELP_INDEX = 2
    End Enum

End Module
