' Declares the private constants and per-instance state of the Friend class clsBus_BarRules: four
' fixed Double distances, a module-name string, and flags, counts, coordinates and error details
' that keep their language defaults except where an initializer is given.
Imports System.Math
Imports WW
Imports WW.Cad.Drawing

Imports TTRect = EltaVex.CADRect.Rect

Imports EltaVex.CADControls
Imports EltaVex.CADPage
Imports EltaVex.CADLayer
Imports EltaVex.CADAttributes
Imports EltaVex.CADShapes
Imports EltaVex.CADVellums
Imports EltaVex.CADLibraryCommon
Imports EltaVex.CADCompoundShape
Imports System.Linq


'''*******************************************************************************************************************
''' <summary>Contains the business rules for dealing with bars.
''' </summary>
'''
'''*******************************************************************************************************************
Partial Friend Class clsBus_BarRules

    Private Const kmsModuleName As String = "clsBus_BarRules."

    Private Const MAX_VERT_DIST As Double = 2.0
    Private Const MAX_HORZ_DIST As Double = 2.0
    Private Const DEFAULT_BAR_DISTANCE As Double = 4.0
    ''' <summary>
    ''' SUMMIT_BAR_DIST (3.0) is 1.0 less than DEFAULT_BAR_DISTANCE (4.0), while the vertical and
    ''' horizontal limits above are both 2.0.
    ''' </summary>
    Private Const SUMMIT_BAR_DIST As Double = 3.0

    Private m_Bar_Adjust As Double

    ''' <summary>
    ''' Unlike m_BLErrorDesc, this string has no initializer, so it starts as Nothing, and calling a
    ''' member such as Length on it before assignment throws NullReferenceException.
    ''' </summary>
    Private m_sBarString As String

    Private m_iTmpIndex As Integer

    'Tracks the radius of the sector shape - so we know if it was originally created from startrad
    Private m_ptrSectRadi As Integer
    Private m_bSectorWork As Boolean
    Private m_bVertBarWork As Boolean
    Private m_bVertSecBarWork As Boolean
    Private m_bSecSunBurst As Boolean
    Private m_bSecStarBurst As Boolean
    ''' <summary>
    ''' Like every Integer field here without an initializer, the spoke count starts at 0.
    ''' </summary>
    Private m_nSpokeCount As Integer

    Private m_barsTerminateAtShoulder As Boolean
    Private m_barsStartAtHubShoulder As Boolean
    ''' <summary>
    ''' The four light extents start at 0.0 until assigned.
    ''' </summary>
    Private m_dLightLeft As Double
    Private m_dLightRight As Double
    Private m_dLightBottom As Double
    Private m_dLightTop As Double

    ''' <summary>
    ''' The eight arc coordinates form start and end points for two arcs, and each starts at 0.0.
    ''' </summary>
    Private m_dArc1StartY As Double
    Private m_dArc1StartX As Double
    Private m_dArc1EndY As Double
    Private m_dArc1EndX As Double
    Private m_dArc2StartY As Double
    Private m_dArc2StartX As Double
    Private m_dArc2EndY As Double
    Private m_dArc2EndX As Double

    Private m_dPrcorcust As Double

    Private m_bArcLeft As Boolean
    Private m_bArcRight As Boolean
    Private m_bArcBoth As Boolean
    Private m_bArcTop As Boolean

    Private m_bAngleLeft As Boolean
    Private m_bAngleRight As Boolean
    Private m_bAngleBoth As Boolean
    Private m_bAngle As Boolean

    Private m_bElliptical As Boolean

    Private m_bBarStartDLO As Boolean
    Private m_bBarEndDLO As Boolean
    Private m_bBreakActive As Boolean
    Private m_bMirrorActive As Boolean

    ''' <summary>
    ''' The A to F widths match the A to F heights below, giving six paired Integer counts that all
    ''' start at 0.
    ''' </summary>
    Private m_lLitesWideA As Integer
    Private m_lLitesWideB As Integer
    Private m_lLitesWideC As Integer
    Private m_lLitesWideD As Integer
    Private m_lLitesWideE As Integer
    Private m_lLitesWideF As Integer

    Private m_lLitesHighA As Integer
    Private m_lLitesHighB As Integer
    Private m_lLitesHighC As Integer
    Private m_lLitesHighD As Integer
    Private m_lLitesHighE As Integer
    Private m_lLitesHighF As Integer

    Private m_bJoinBarsFlag As Boolean

    'Custom errors to handle custom return info to the caller
    Private m_BLErrorCode As Integer = 0
    ''' <summary>
    ''' The error code and description are given explicit starting values of 0 and String.Empty.
    ''' </summary>
    Private m_BLErrorDesc As String = String.Empty

    Private m_DoMultLitetypes_In_1DLO As Boolean

    'Raised Panels
    Private m_drawLitesInCurrentDLO As Boolean = False
    ''' <summary>
    ''' These explicit False initializers match the Boolean default.
    ''' </summary>
    Private m_sectorBarsDrawn As Boolean = False

End Class
