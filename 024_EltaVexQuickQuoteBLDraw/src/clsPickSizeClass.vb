' Picks and creates the drawing object for the window or door code held in the global g_WinType,
' returned as clsBase_Window. The shared GetBaseWindow is the only entry point, and the class can
' be neither instantiated nor inherited. The choice depends only on global state: g_WinType in
' every case, plus g_bDimC for codes 1, 200, 700 and Bayadj18archHJ, plus g_nTG_DLOCount for the
' first three of those. Callers must therefore set these globals before calling. Codes without a
' drawing class give Nothing, and runtime errors are not raised to the caller, so the result must
' be checked for Nothing before use.
Option Strict Off
Option Explicit On
Imports EltaVex.QuickQuote.Interfaces.BLDraw

''' <summary>
''' Holds only shared members and keeps no fields, so each call's result depends solely on the
''' globals read at that moment.
''' </summary>
Friend NotInheritable Class clsPickSizeClass
    ''' <summary>
    ''' The private constructor stops callers from creating instances, so GetBaseWindow is always
    ''' called through the class name.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns a fresh object on every call, with no caching, so two calls for the same code never
    ''' share one instance. Select Case compares the global code against each Case in order and uses
    ''' the first match, so placing a code in an earlier Case overrides any later Case that also
    ''' lists it. Each Case may name several codes, bare numbers and WindowTypes members alike, and
    ''' the match succeeds when any one of them equals g_WinType.
    ''' </summary>
    Public Shared Function GetBaseWindow() As clsBase_Window
        ' With this active, an error raised during selection or inside a constructor is not passed
        ' to the caller. Execution moves on to the following statement, which can end at the final
        ' Return Nothing, so a failed construction and an unknown code look the same to the
        ' caller.
        On Error Resume Next

        ' g_WinType must already be set before this call. Nothing here validates it, and any value
        ' not listed falls through to Nothing at the end.
        Select Case g_WinType
            ' Codes 5, 4 and 3 are matched as bare numbers. 5 gives clsBow4_Win, 4 gives
            ' clsBow5_Win and 3 gives clsBow6_Win, so the digit in the class name runs opposite to
            ' the code.
            Case 5
                Return New clsBow4_Win

            Case 4
                Return New clsBow5_Win

            Case 3
                Return New clsBow6_Win

            ' Codes are grouped by the class that draws them, so adding a new code usually means
            ' appending it to an existing Case rather than writing a new one.
            Case WindowTypes.DoubleHung, WindowTypes.gds_DoubleHungCottage
                Return New clsDHCot_Win

            Case WindowTypes.gds_DoubleHungReverseCottage, WindowTypes.gds_HingedDoubleHungCottage
                Return New clsDHRvsCot_Win

            Case WindowTypes.DblSlidePict, WindowTypes.DblSlideHorzPict, WindowTypes.DblSliderHorz, WindowTypes.WNPictDblSlide, WindowTypes.WNDblSlider, WindowTypes.WNPictDblSlider
                Return New clsAW_Win

            Case WindowTypes.ActiveDoor, WindowTypes.FrenchDoor
                Return New clsDr_Door

            ' The left, right and both-sides sidelight groups are kept apart. DrSB10, DrSB12 and
            ' DrSB14 each get a separate class, while the left-only and right-only groups each
            ' share one class across their three widths.
            Case WindowTypes.DrSL10, WindowTypes.DrSL12, WindowTypes.DrSL14, WindowTypes.cwFrenchDrSL10
                Return New clsDrSL10_Door

            Case WindowTypes.DrSR10, WindowTypes.DrSR12, WindowTypes.DrSR14, WindowTypes.cwFrenchDrSR10
                Return New clsDrSR10_Door

            Case WindowTypes.DrSB10
                Return New clsDrSB10_Door

            Case WindowTypes.DrSB12
                Return New clsDrSB12_Door

            Case WindowTypes.DrSB14
                Return New clsDrSB14_Door

            ' Single, double, triple, quad, five- and six-panel door codes each get their own
            ' class, and some patio-door codes share a class with the plain door of the same panel
            ' count.
            Case WindowTypes.DrDbl, WindowTypes.DrDblHingeOnly, WindowTypes.PF_DrDblPatioDoor
                Return New clsDrDbl_Door

            Case WindowTypes.DrDblSB10
                Return New clsDrDblSB10_Door

            Case WindowTypes.DrDblSB12
                Return New clsDrDblSB12_Door

            Case WindowTypes.DrDblSB14
                Return New clsDrDblSB14_Door

            Case WindowTypes.DrTrip, WindowTypes.PF_DrTripPatioDoor
                Return New clsDrTrip_Door

            Case WindowTypes.DrQuad, WindowTypes.PF_DrQuadPatioDoor, WindowTypes.cwDrQuad2A_2O2, WindowTypes.cwDrQuad1A_3O1, WindowTypes.cwDrQuad1A1B_2O1, WindowTypes.cwDrQuad1A2B_1O1
                Return New clsDrQuad_Door

            Case WindowTypes.PF_DrPentaPatioDoor
                Return New clsDrPenta_Door

            Case WindowTypes.PF_DrHexaPatioDoor
                Return New clsDrHexa_Door

            ' These bare-number lists interleave. 71, 74, 77 and 80 give clsDH16_Win, and 72, 75,
            ' 78 and 81 give clsDH20_Win.
            Case 71, 74, 77, 80
                Return New clsDH16_Win

            Case 72, 75, 78, 81
                Return New clsDH20_Win

            Case WindowTypes.DoubleHung13arch, WindowTypes.DoubleHung24arch, WindowTypes.DoubleHung20rect, WindowTypes.DoubleHung16cut
                Return New clsDH24_Win

            Case WindowTypes.Standard
                Return New clsStandard_Win

            Case WindowTypes.gds_DoubleHungSecondary
                Return New clsDHSec_Win

            Case WindowTypes.RDoor1, WindowTypes.PF_RDoor1PatioDoor
                Return New clsRDoor1_Win

            Case WindowTypes.RDoor2, WindowTypes.PF_RDoor2PatioDoor
                Return New clsRDoor2_Win

            Case WindowTypes.RDoor3, WindowTypes.cwFrenchRDoor3, WindowTypes.cwRDoorWN3
                Return New clsRDoor3_Win

            Case WindowTypes.RDoor4, WindowTypes.cwFrenchRDoor4
                Return New clsRDoor4_Win

            Case WindowTypes.RHRDoor2
                Return New clsRHRDoor2_Win

            ' RDoor10 and RDoor12 both give clsRDoor10_Win, while RDoor5 gives clsRDoor12_Win, so
            ' the class suffix cannot be relied on to find a code's handler.
            Case WindowTypes.RDoor10, WindowTypes.RDoor12
                Return New clsRDoor10_Win

            Case WindowTypes.RDoor5
                Return New clsRDoor12_Win

            Case WindowTypes.RDoor16
                Return New clsRDoorTran_Win

            Case WindowTypes.Bay10peakheight
                Return New clsNW_PeakHead

            Case WindowTypes.cwbay18, WindowTypes.cwdhbay18
                Return New clsBay18_Win

            Case WindowTypes.cwbay28_4, WindowTypes.cwdhbay24
                Return New clsBay24_Win

            Case WindowTypes.cwbay28, WindowTypes.cwDHBay28
                Return New clsBay28_Win

            Case WindowTypes.HalfRound
                Return New clsHalfRnd_Win

            Case WindowTypes.QtrRdLeft
                Return New clsQtrRdLeft_Win

            Case WindowTypes.QtrRdRight
                Return New clsQtrRdRight_Win

            ' Codes 24 and 27 are matched as bare numbers rather than WindowTypes members. Any
            ' enum member with the same value is caught here first.
            Case 24
                Return New clsPentoid_Win

            Case WindowTypes.Hexagon
                Return New clsHexagon_Win

            Case WindowTypes.Octagon
                Return New clsOctagon_Win

            Case 27
                Return New clsTriangle_Win

            ' Some patio-door and Pent_ codes share the plain parallelogram classes, so a change
            ' to clsParallLeft_Win or clsParallRight_Win also affects those codes.
            Case WindowTypes.ParallLeft, WindowTypes.PF_ParallelogramLeftPatioDoor, WindowTypes.Pent_parallel
                Return New clsParallLeft_Win

            Case WindowTypes.ParallRight, WindowTypes.PF_ParallelogramRightPatioDoor, WindowTypes.Pent_parallelR
                Return New clsParallRight_Win

            Case WindowTypes.PentLeft
                Return New clsPentLeft_Win

            Case WindowTypes.PentRight
                Return New clsPentRight_Win

            ' The left trapezoid class also receives some codes whose enum names say right, and
            ' the right class some whose names say left. The grouping here, not the name, decides
            ' which class draws them.
            Case WindowTypes.TrapLeft, WindowTypes.PF_TrapezoidRightPatioDoor, WindowTypes.PF_TrapezoidLeftInEqUnEqPatioDoor, WindowTypes.PF_TrapezoidRightInEqUnEqPatioDoor
                Return New clsTrapLeft_Win

            Case WindowTypes.TrapRight, WindowTypes.PF_TrapezoidRightInEqPatioDoor, WindowTypes.PF_TrapezoidLeftInEqPatioDoor, WindowTypes.PF_TrapezoidLeftPatioDoor
                Return New clsTrapRight_Win

            Case WindowTypes.RtTriangleLeft
                Return New clsRtTriangleLeft_Win

            Case WindowTypes.RtTriangleRight
                Return New clsRtTriangleRight_Win

            Case WindowTypes.OBQtrRdLeft
                Return New clsOBQtrRdLeft_Win

            Case WindowTypes.OBQtrRdRight
                Return New clsOBQtrRdRight_Win

            Case WindowTypes.gds_HandSecondaryLeft1, WindowTypes.HB_HandSecondaryLeftOX_27_40
                Return New clsHandSecLeft_Win

            Case WindowTypes.gds_HandSecondaryRight1, WindowTypes.HB_HandSecondaryRightOX_27_40
                Return New clsHandSecRight_Win

            Case WindowTypes.gds_OBHandSecondaryLeft
                Return New clsOBHandSecLeft_Win

            Case WindowTypes.gds_OBHandSecondaryRight
                Return New clsOBHandSecRight_Win

            Case WindowTypes.gds_OBSector
                Return New clsOBSector_Win

            Case WindowTypes.OBHalfRnd, WindowTypes.DoubleHung_1824Radius, WindowTypes.DoubleHung_1830Radius, WindowTypes.DoubleHung_1836Radius
                Return New clsOBHalfRnd_Win

            Case WindowTypes.Sector, WindowTypes.HB_Sec3SectionTopSash
                Return New clsSector_Win

            Case WindowTypes.FullRnd
                Return New clsFullRnd_Win

            Case WindowTypes.gds_Oval
                Return New clsOval_Win

            Case WindowTypes.gds_LancetOXO
                Return New clsGothic_Win

            ' Horizontal pivot codes split across four classes: the open group, the solid group,
            ' the 3 to 5 group and the single archtop code.
            Case WindowTypes.HorzPivot1, WindowTypes.HorzPivot2, WindowTypes.HorzPivot3_1     'Archtop Horz Pivot Windows.
                Return New clsNW_HR1

            Case WindowTypes.HorzPivot1Solid, WindowTypes.HorzPivot2Solid, WindowTypes.HorzPivot3_1_Solid
                Return New clsNW_HR2

            Case WindowTypes.HorzPivot3, WindowTypes.HorzPivot4, WindowTypes.HorzPivot5
                Return New clsNW_HR3

            Case WindowTypes.HorzPivot_NWs3_10_Archtop
                Return New clsNW_HR4

            ' Codes 1, 200 and 700 depend on g_bDimC. When it is False they always give
            ' clsStandard_Win. When it is True the result is chosen by g_nTG_DLOCount.
            Case 1, 200, 700                                        'Handles Standard Windows without archtop
                If g_bDimC Then
                    'If line is in midsection then check for midsection configuration and CL locations
                    Select Case g_nTG_DLOCount
                        ' For example, with g_bDimC True and g_nTG_DLOCount 3 the result is
                        ' cls3wide_3dim. With a count of 0, 1 or 5 the Case Else gives
                        ' clsStandard_Win.
                        Case 2
                            Return New cls2wide_3dim()          'This class handles the displaying of midsection configuration along with locations and sizes.
                        Case 3
                            Return New cls3wide_3dim()
                        Case 4
                            Return New cls4wide_3dim()
                        Case Else
                            Return New clsStandard_Win()
                    End Select
                Else
                    Return New clsStandard_Win()
                End If

            ' Code 702 and code 431 both give clsWTNAw_2_123.
            Case 702 : Return New clsWTNAw_2_123              '3 Wides.  Or
            Case 722, 738 : Return New clsWW3SlidePict()      '3 Wides.  Or
            Case WindowTypes.SingleHung, WindowTypes.DBLSliderVert
                Return New clsDblSldHorz_Win                    'This class handles Jamb to Jamb sizing of Width.
            Case WindowTypes.PicOver4W : Return New clsPicOver4W
            ' The bare-number slide codes are split by class: 411 and 721 give clsWWDblSlide, 412,
            ' 723, 733, 736 and 740 give clsWWDblSlidePict, and 413 and 724 give clsWW3SlidePict,
            ' the same class as 722 and 738.
            Case 411, 721 : Return New clsWWDblSlide         '3 Wides.  Or
            Case 412, 723, 733, 736, 740 : Return New clsWWDblSlidePict      '3 Wides.  Or
            Case 413, 724 : Return New clsWW3SlidePict       '3 wides
            Case WindowTypes.Bayadj18arch : Return New clsNW_DH4_Win
            Case WindowTypes.HingedDoor : Return New clsGothicTop_Win
            Case WindowTypes.Doorsl : Return New clsUWSingleDoorSB
            Case WindowTypes.UnequalDoubleDoor : Return New clsUWDoubleDoorSB
            ' SW_3Wides, SW_3WidesSlidePict, SW_3Wides_PictOver and WTN_Aw_Nxw all give
            ' clsWTNAw_123.
            Case WindowTypes.SW_3Wides : Return New clsWTNAw_123
            Case WindowTypes.SW_3WidesSlidePict : Return New clsWTNAw_123
            ' These two codes always give the midsection classes, whatever g_bDimC and
            ' g_nTG_DLOCount hold, unlike codes 1, 200 and 700.
            Case WindowTypes.SW_3DimWide : Return New cls2wide_3dim
            Case WindowTypes.sw_3DimPlusWide : Return New cls3wide_3dim
            Case WindowTypes.SW_3Wides_PictOver : Return New clsWTNAw_123 '(in canvas winder)
            ' Sl_3x4 and the listed stacked arch and point codes share clsSW_DHReg_Win, while
            ' sl_3WdPat1_Archtop gets clsSW_DHReg4_Win.
            Case WindowTypes.Sl_3x4 : Return New clsSW_DHReg_Win
            Case WindowTypes.Sw2wdsl_odd : Return New clsSW2OPSlider
            Case 739 : Return New clsSW_2WSliderHalfRnd_Win
            Case WindowTypes.Sl_4ptWindow, WindowTypes.SL_Window_StackArchHN_UnequalHalfMoon, WindowTypes.SL_Window_StackArchEye_UnequalHalfMoon : Return New clsSW_DHReg_Win
            Case WindowTypes.sl_3WdPat1_Archtop : Return New clsSW_DHReg4_Win

            ' Codes 201, 209 and 210 give clsStandard_Win without the g_bDimC check that applies
            ' to code 1. Code 202 gives clsNW_DH4_Win, the same class as Bayadj18arch.
            Case 201 : Return New clsStandard_Win
            Case 202 : Return New clsNW_DH4_Win
            Case 206 : Return New clsNW_DHCot4_Win
            Case 208 : Return New clsNW_DHRvsCot4_win
            Case 209 : Return New clsStandard_Win
            Case 210 : Return New clsStandard_Win

            Case WindowTypes.WTN_Aw_Nxw : Return New clsWTNAw_123
            Case 431 : Return New clsWTNAw_2_123
            ' Archadjascent3 and, later, ArchWN3WinAjsJamb both give clsNWAw_4_win, and
            ' ArchWN5WinAjsJamb shares clsNWAw_5_win with ArchWN3win.
            Case WindowTypes.Archadjascent3 : Return New clsNWAw_4_win
            Case WindowTypes.ArchWN2win : Return New clsNWAw2_4_win              '2 wide 4 ArchJamb or 1 wideT
            Case WindowTypes.ArchWN3win : Return New clsNWAw_5_win               '3 wide 5 ArchJamb or 2 wideT
            Case WindowTypes.AW_3WinT : Return New clsNWAw_6_win

            Case WindowTypes.EllipseAW, WindowTypes.HB_Ellipse3Section : Return New clsEllipse_Win
            Case WindowTypes.OBEllipse : Return New clsNW_OBEllipse
            Case WindowTypes.QRLEllipse, WindowTypes.HB_EllipseQRLOBRect_27_40 : Return New clsNW_QRLEllipse
            ' Code 219 is matched as a bare number alongside an enum member for the same class.
            Case 219, WindowTypes.HB_EllipseQRROBRect_27_40 : Return New clsNW_QRREllipse

            Case WindowTypes.OBQRREllipse, WindowTypes.HB_EllipseOBQRRRect : Return New clsNW_OBQRREllipse
            Case WindowTypes.OBQRLEllipse, WindowTypes.HB_EllipseOBQRLRect : Return New clsNW_OBQRLEllipse

            Case WindowTypes.NWSec2_Win : Return New clsNWSec2_Win

            Case WindowTypes.NWSec3_Win : Return New clsNWSec3_Win

            Case WindowTypes.Sector2sections, WindowTypes.gds_Sector2Sections : Return New clsSec2_Win

            Case WindowTypes.gds_Sector3Sections, WindowTypes.Sector3sections : Return New clsSec3_Win

            ' Codes 386 and 387 give the second variants of the outside-bottom secondary classes,
            ' separate from the enum-named gds_OBHandSecondary codes above.
            Case 386 : Return New clsOBHandSecLeft2_Win

            Case 387 : Return New clsOBHandSecRight2_Win

            ' With g_bDimC True this code gives cls4wide_3dim whatever the count in
            ' g_nTG_DLOCount, and otherwise clsNWAw_4_win.
            Case WindowTypes.Bayadj18archHJ
                If g_bDimC Then
                    Return New cls4wide_3dim
                Else
                    Return New clsNWAw_4_win              '2 Wide 4 HalfEllipseJamb or 1wide3
                End If
            Case WindowTypes.Bayadj18archNPF : Return New clsNWAw_5_win
            Case WindowTypes.Bayadj18archNPH : Return New clsNWAw_6_win
            ' Codes 230 to 257 alternate in runs of seven: 230 to 236 give clsNW_DHP30, 237 to 243
            ' give clsNW_DHP45, 244 to 250 give clsNW_DHP30 and 251 to 257 give clsNW_DHP45. For
            ' example, 240 gives clsNW_DHP45 and 247 gives clsNW_DHP30.
            Case 230 : Return New clsNW_DHP30
            Case 231 : Return New clsNW_DHP30
            Case 232 : Return New clsNW_DHP30
            Case 233 : Return New clsNW_DHP30
            Case 234 : Return New clsNW_DHP30
            Case 235 : Return New clsNW_DHP30
            Case 236 : Return New clsNW_DHP30
            Case 237 : Return New clsNW_DHP45
            Case 238 : Return New clsNW_DHP45
            Case 239 : Return New clsNW_DHP45
            Case 240 : Return New clsNW_DHP45
            Case 241 : Return New clsNW_DHP45
            Case 242 : Return New clsNW_DHP45
            Case 243 : Return New clsNW_DHP45
            Case 244 : Return New clsNW_DHP30
            Case 245 : Return New clsNW_DHP30
            Case 246 : Return New clsNW_DHP30
            Case 247 : Return New clsNW_DHP30
            Case 248 : Return New clsNW_DHP30
            Case 249 : Return New clsNW_DHP30
            Case 250 : Return New clsNW_DHP30
            Case 251 : Return New clsNW_DHP45
            Case 252 : Return New clsNW_DHP45
            Case 253 : Return New clsNW_DHP45
            Case 254 : Return New clsNW_DHP45
            Case 255 : Return New clsNW_DHP45
            Case 256 : Return New clsNW_DHP45
            Case 257 : Return New clsNW_DHP45

            ' The three 1624 flats codes share clsNW_DHFlats1624, and the three 2840 flats codes
            ' plus bare code 264 share clsNW_DHFlats2840.
            Case WindowTypes.HB_DoubleHungWithFlats1624 : Return New clsNW_DHFlats1624
            Case WindowTypes.HB_DoubleHungHalfMoonWithFlats1624 : Return New clsNW_DHFlats1624
            Case WindowTypes.HB_DoubleHungPentagonWithFlats1624 : Return New clsNW_DHFlats1624
            Case WindowTypes.HB_DoubleHungWithFlats2840 : Return New clsNW_DHFlats2840
            Case WindowTypes.HB_DoubleHungHalfMoonWithFlats2840 : Return New clsNW_DHFlats2840
            Case WindowTypes.HB_DoubleHungPentagonWithFlats2840 : Return New clsNW_DHFlats2840
            Case 264 : Return New clsNW_DHFlats2840

            ' Each bay and bow code gets its own class, with no sharing among these twelve.
            Case WindowTypes.DoubleHungBay120 : Return New clsNW_Bay30_3_Win
            Case WindowTypes.DoubleHungBay130 : Return New clsNW_Bay30_4_Win
            Case WindowTypes.DoubleHungBay140 : Return New clsNW_Bay30_5_Win
            Case WindowTypes.DoubleHungBay150 : Return New clsNW_Bay30_6_Win
            Case WindowTypes.DoubleHungBay145 : Return New clsNW_Bay45_3_Win
            Case WindowTypes.DoubleHungBay245 : Return New clsNW_Bay45_4_Win
            Case WindowTypes.DoubleHungBay345 : Return New clsNW_Bay45_5_Win
            Case WindowTypes.DoubleHungBay45 : Return New clsNW_Bay45_6_Win
            Case WindowTypes.DoubleHungBows10T : Return New clsNW_Bow_3_Win
            Case WindowTypes.DoubleHungBows20T : Return New clsNW_Bow_4_Win
            Case WindowTypes.DoubleHungBows30T : Return New clsNW_Bow_5_Win
            Case WindowTypes.DoubleHungBows40T : Return New clsNW_Bow_6_Win
            Case WindowTypes.ArchWN3WinAjsJamb : Return New clsNWAw_4_win
            Case WindowTypes.ArchWN5WinAjsJamb : Return New clsNWAw_5_win
            ' The two equal secondary codes share clsNW_DHSec_Win, while each unequal or
            ' single-sided secondary code gets a class of its own.
            Case WindowTypes.gds_DoubleHungSecondory2Equal, WindowTypes.gds_DoubleHungSecondory3Equal : Return New clsNW_DHSec_Win
            Case WindowTypes.gds_DoubleHungSecondory1Right2Left : Return New clsNW_DH2Sec_Win
            Case WindowTypes.gds_DoubleHungSecondory3Left1Right : Return New CDH3WSec
            Case WindowTypes.gds_DoubleHungSecondoryR : Return New clsNWDHSecR_Win
            Case WindowTypes.gds_DoubleHungSecondoryL : Return New clsNWDHSecL_Win
            ' These eleven bare codes all give clsSecRail. Codes 379, 382, 384, 385 and 399, which
            ' fall between them, are in the Nothing list below.
            Case 375, 376, 377, 378, 390, 391, 392, 395, 396, 397, 398
                Return New clsSecRail
            ' The unequal door class and the rail door class group several door codes each,
            ' including barn doors of one to four panels in the rails group.
            Case WindowTypes.cwDrShortLongPatioDoor, WindowTypes.cwDrSwinging, WindowTypes.PF_DrQuadShortLeftPanelShort, WindowTypes.PF_DrQuadShortRightPanelShort : Return New clsDoorUnequal

            Case WindowTypes.cwDRHinged, WindowTypes.cwDoorWithRail, WindowTypes.cwDrBarnDoorSingle, WindowTypes.cwDrBarnDoorDouble, WindowTypes.cwDrBarnDoorTriple, WindowTypes.cwDrBarnDoorQuad
                Return New clsDoorWRails

                'Handles any additional window types that require Support for midsection 3-dimention
            Case WindowTypes.WN_3dimWN : Return New clsWN_DH2HalfRnd_Win
            ' The WN casement and half-round codes each map to a separate class.
            Case WindowTypes.WNCsmtSecondoryL : Return New clsWNCsmtSecL_Win
            Case WindowTypes.WNCsmtSecondoryR : Return New clsWNCsmtSecR_Win
            Case WindowTypes.WNCsmtHalfRnd : Return New clsWNCsmtHalfRnd_Win
            Case WindowTypes.WNHalfRndOX : Return New clsWNHalfRnd2Wide_Win
            Case WindowTypes.WNDHhalfrnd : Return New clsWNDHHalfRnd_Win
            Case WindowTypes.cwHexagon : Return New clsCW_Hexagon
            Case WindowTypes.cwPentagon : Return New clsCW_Pentagon
            Case WindowTypes.OctagonTop : Return New clsOctagonTop
            ' All three transom codes give CTransomWindow.
            Case WindowTypes.cwTransomBoth, WindowTypes.cwPicOver6W, WindowTypes.cwTransom : Return New CTransomWindow
            ' Both ranges are inclusive, and 1434 is excluded. So 1433 and 1435 give CTaldarix,
            ' while 1434 is in the no-drawing list below and gives Nothing.
            Case 1400 To 1433, 1435 To 1442 : Return New CTaldarix
            ' Eye_2_Sections and Eye_3_Sections each get a separate class.
            Case WindowTypes.Eye_2_Sections : Return New clsEyebrow_2Sections
            Case WindowTypes.Eye_3_Sections : Return New clsEyebrow_3Sections
            ' The range is inclusive, so the six codes 1807, 1808, 1809, 1810, 1811 and 1812 all
            ' give Trapezoids.
            Case 1807 To 1812 : Return New Trapezoids
            Case WindowTypes.rDoorWNsidelite : Return New SideliteWithPetDoor
            ' Each pair of codes here shares one class, and the segmented rail doors split into
            ' left and right by the enum member listed.
            Case WindowTypes.Pent_A, WindowTypes.Pent_B : Return New Pentoids
            Case WindowTypes.Tri_A, WindowTypes.Tri_B : Return New Triangles
            Case WindowTypes.RDoorSegL, WindowTypes.Sash1OLSash2ORE, WindowTypes.Sash1OLSash2CE : Return New clsRDoorSegL_Rail
            Case WindowTypes.RDoorSegR, WindowTypes.Sash1ORSash2OLE, WindowTypes.Sash1ORSash2CE : Return New clsRDoorSegR_Rail

            ' These codes give Nothing, with no drawing object. Because Select Case takes the
            ' first match, a code listed here that also matches an earlier Case gets the earlier
            ' object instead.
            Case 2, 60, 62, 63, 64, 65, 85, 87, _
                 88, 89, 90, 91, 92, 93, 94, 95, 96, 97, 98, 99, 109, _
                 111, 112, 113, 114, 115, 116, 117, 118, 119, 130, 132, 133, _
                 134, 138, 140, 141, 142, 143, 144, 145, 146, 147, 148, 149, 150, _
                 151, 152, 153, 154, 155, 156, 157, 158, 159, 160, 161, 162, 163, _
                 164, 165, 166, 167, 168, 169, 170, 171, 172, 173, 174, 175, 176, _
                 177, 178, 179, 180, 181, 182, 183, 184, 185, 186, 187, 188, 189, _
                 190, 191, 192, 193, 194, 195, 196, 197, 198, 199, 203, 204, _
                 214, 216, 222, 228, 229, 265, 267, _
                 268, 269, 274, 276, 277, 278, 279, 288, 290, 291, 292, 293, 294, _
                 295, 300, 302, 303, 304, 305, 306, 307, 308, _
                 309, 313, 315, 316, 317, 318, 319, 320, 321, 322, 323, 324, 325, _
                 326, 327, 328, 329, 331, 333, 334, 335, 336, 337, 338, 339, 340, _
                 341, 342, 343, 344, 345, 346, 347, 348, 349, 351, 353, 354, _
                 355, 356, 357, 358, 359, 368, 369, 374, 379, 382, 384, 385, 399, _
                 401, 402, 403, 404, 405, 406, 407, 408, 409, 410, 414, 416, 417, _
                 418, 419, 421, 423, 424, 425, _
                 426, 427, 428, 429, 432, 434, 435, 436, 437, 438, 439, 440, 441, _
                 442, 443, 444, 445, 446, 447, 448, 449, 450, 451, 452, 453, 454, _
                 455, 456, 457, 458, 459, 460, 461, 462, 463, 464, 465, 466, 467, _
                 468, 469, 470, 471, 472, 473, 474, 475, 476, 477, 478, 479, 480, _
                 481, 482, 483, 484, 485, 486, 487, 488, 489, 490, 491, 492, 493, _
                 494, 495, 496, 497, 498, 499, 500, 501, 502, 503, 504, 505, 506, _
                 507, 508, 509, 510, 511, 512, 513, 514, 515, 516, 517, 518, 519, _
                 520, 521, 522, 523, 524, 525, 526, 527, 528, 529, 530, 531, 532, _
                 533, 534, 535, 536, 537, 538, 539, 540, 541, 542, 543, 544, 545, _
                 546, 547, 548, 549, 550, 551, 552, 553, 554, 555, 556, 557, 558, _
                 559, 560, 561, 562, 563, 564, 565, 566, 567, 568, 569, 570, 571, _
                 572, 573, 574, 575, 576, 577, 578, 579, 580, 581, 582, 583, 584, _
                 585, 586, 587, 588, 589, 590, 591, 592, 593, 594, 595, 596, 597, _
                 598, 599, 600, 601, 602, 603, 604, 605, 606, 607, 608, 609, 610, _
                 611, 612, 613, 614, 615, 616, 617, 618, 619, 620, 621, 622, 623, _
                 624, 625, 626, 627, 628, 629, 630, 631, 632, 633, 634, 635, 636, _
                 637, 638, 639, 640, 641, 642, 643, 644, 645, 646, 647, 648, 649, _
                 650, 651, 652, 653, 654, 655, 656, 657, 658, 659, 660, 661, 662, _
                 663, 664, 665, 666, 667, 668, 669, 670, 671, 672, 673, 674, 675, _
                 676, 677, 678, 679, 680, 681, 682, 683, 684, 685, 686, 687, 688, _
                 689, 690, 691, 692, 693, 694, 695, 696, 697, 698, 699, _
                 701, 703, 704, 707, 709, 716, 718, 719, 725, 727, 728, 729, 741, _
                 743 To 752, 754, 756 To 1049, 1056, 1058 To 1069, 1072, 1074 To 1199, _
                 1204, 1206 To 1399, 1434, 1443, 1445 To 1499, 1512, 1514 To 1599, _
                 1606, 1608 To 1699, _
                 1706, _
                 1708, _
                 1709, _
                 1710, _
                 1711, _
                 1712, _
                 1713, _
                 1714, _
                 1715, _
                 1716, _
                 1717, _
                 1718, _
                 1719, _
                 1720, _
                 1721, _
                 1722, _
                 1723, _
                 1724, _
                 1725, _
                 1726, _
                 1727, _
                 1728, _
                 1729, _
                 1730, _
                 1731, _
                 1732, _
                 1733, _
                 1734, _
                 1735, _
                 1736, _
                 1737, _
                 1738, _
                 1739, _
                 1740, _
                 1741, _
                 1742, _
                 1743, _
                 1744, _
                 1745, _
                 1746, _
                 1747, _
                 1748, _
                 1749, _
                 1750, _
                 1751, _
                 1752, _
                 1753, _
                 1754, _
                 1755, _
                 1756, _
                 1757, _
                 1758, _
                 1759, _
                 1760, _
                 1761, _
                 1762, _
                 1763, _
                 1764, _
                 1765, _
                 1766, _
                 1767, _
                 1768, _
                 1769, _
                 1770, _
                 1771, _
                 1772, _
                 1773, _
                 1774, _
                 1775, _
                 1776, _
                 1777, _
                 1778, _
                 1779, _
                 1780, _
                 1781, _
                 1782, _
                 1783, _
                 1784, _
                 1785, _
                 1786, _
                 1787, _
                 1788, _
                 1789, _
                 1790, _
                 1791, _
                 1792, _
                 1793, _
                 1794, _
                 1795, _
                 1796, _
                 1797, _
                 1798, _
                 1799

                ' Returning Nothing here gives the same result as the final fall-through, so the
                ' caller cannot tell a listed no-drawing code from an unknown one.
                Return Nothing

        End Select

        ' Reached for any g_WinType value matched by no Case, and possibly after an error
        ' suppressed by On Error Resume Next.
        Return Nothing
    End Function

End Class
