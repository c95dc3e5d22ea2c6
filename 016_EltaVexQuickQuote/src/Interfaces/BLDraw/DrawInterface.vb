Namespace Interfaces.BLDraw

    ''' <summary>
    ''' Line items for drawing. They can be reached by For Each through IEnumerable and by string
    ''' key through Item and Remove.
    ''' </summary>
    Public Interface IBLLineItemCollection
        Inherits IEnumerable(Of IBLLineItem)

#Region " Methods "

        ''' <summary>
        ''' This takes sixty positional parameters, mostly String, and swapping two of them still
        ''' compiles. Calling with named arguments, such as DrawName:= and Qty:=, keeps the order
        ''' from drifting. DimensionV, vRadius and the trailing item parameters are Object and
        ''' accept any value.
        ''' </summary>
        Function AddJW(ByVal QuoteNum As String, ByVal Quoteline As String, ByVal SubLine As String, ByVal Location As String, ByVal QuoteRef As String, ByVal DrawName As String, ByVal DrawFlag As Boolean, ByVal ROFlag As Boolean, ByVal Glazing As String, ByVal LiteType As String, ByVal LiteSpec As String, ByVal SMRType As String, ByVal SMRSpec As String, ByVal MullPosition As String, ByVal DimensionA As String, ByVal DimensionB As String, ByVal DimensionC As String, ByVal DimensionD As String, ByVal DimensionE As String, ByVal DimensionF As String, ByVal DimensionV As Object, ByVal TotalLites As String, ByVal ModifyDim As Boolean, ByVal LitesWA As String, ByVal LitesWB As String, ByVal LitesWC As String, ByVal LitesWD As String, ByVal LitesWE As String, ByVal LitesWF As String, ByVal LitesHA As String, ByVal LitesHB As String, ByVal LitesHC As String, ByVal LitesHD As String, ByVal LitesHE As String, ByVal LitesHF As String, ByVal SMRWA As String, ByVal SMRWB As String, ByVal SMRWC As String, ByVal SMRWD As String, ByVal SMRHA As String, ByVal SMRHB As String, ByVal SMRHC As String, ByVal SMRHD As String, ByVal Handing1 As String, ByVal Handing2 As String, ByVal Handing3 As String, ByVal Handing4 As String, ByVal Handing5 As String, ByVal Handing6 As String, ByVal Handing7 As String, ByVal Handing8 As String, ByVal ExtTrim As String, ByVal MetaFile As String, ByVal Qty As String, ByVal vRadius As Object, ByVal vItem1 As Object, ByVal vItem2 As Object, ByVal vItem3 As Object, ByVal bItem4 As Object, ByVal vItem5 As Object) As IBLLineItem
        Sub Remove(ByVal key As String)
        Sub Clear()

#End Region

#Region " Properties "

        Property LineID As String
        ''' <summary>
        ''' This is the default property, so coll("key") reads the same item as coll.Item("key").
        ''' </summary>
        Default ReadOnly Property Item(ByVal key As String) As IBLLineItem
        ReadOnly Property Count As Integer

#End Region

    End Interface

    ''' <summary>
    ''' The values run 0 to 7 in declaration order, so HasHub is 7 and storage indexed by these
    ''' positions needs eight slots. Reordering or inserting a member changes every later index.
    ''' </summary>
    Public Enum RadiusArrayPositions

#Region " Enumerated Values "

        PatternDescription
        SortOrder
        ClearBars
        BarPattern
        Spokes
        HubCode
        HubValue
        HasHub

#End Region

    End Enum

    ''' <summary>
    ''' A member without an explicit value takes the previous value plus one. Inserting a member
    ''' shifts every following value up to the next explicit assignment, so new shapes belong at the
    ''' end of a block or at a free value.
    ''' </summary>
    Public Enum WindowTypes

#Region " Enumerated Values "

        Custom_200 = -200 ' Antique - Across Top
        Custom_100 = -100 ' Antique - Standard w/ House

        ''' <summary>
        ''' Zero is also what an unassigned WindowTypes variable holds, so such a variable reads as
        ''' wtUnknown.
        ''' </summary>
        wtUnknown = 0
        wtStandard
        csSectional
        wtBow_6
        wtBow_5
        wtBow_4
        wtDH_Cot
        wtDH_RvsCot
        wtBay30_18
        wtBay30_24
        wtBay30_28
        wtBay45_18
        wtBay45_24
        wtBay45_28
        wtSec_3
        wtSec_2
        wtDblSLD_Horz
        wtAW_18
        wtAW_24
        wtAW_28
        wtAW_30
        wtHalfRnd
        wtQtrRndLeft
        wtQtrRndRight
        wtPentoid
        wtHexagon
        wtOctagon
        wtTriangle
        wtParallelogramLeft
        wtParallelogramRight
        wtPentoid_AsyLeft
        wtPentoid_AsyRight
        wtTrapezoidLeft
        wtTrapezoidRight
        wtRtTriangleLeft
        wtRtTriangleRight
        wtOpenBotQtrRndLeft
        wtOpenBotQtrRndRight
        wtHandedSectorLeft
        wtHandedSectorRight
        wtOpenBotHandSectLeft
        wtOpenBotHandSectRight
        wtOpenBotSect
        wtOpenBotHalfRnd
        wtSector
        wtEllipse
        wtFullRnd
        wtOval
        wtGothic
        dtDoor
        dtDoorSL_10
        dtDoorSL_12
        dtDoorSL_14
        dtDoorSR_10
        dtDoorSR_12
        dtDoorSR_14
        dtDoorSB_10
        dtDoorSB_12
        dtDoorSB_14
        dtDblDoor
        dtDblDoorSL_10
        dtDblDoorSL_12
        dtDblDoorSL_14
        dtDblDoorSR_10
        dtDblDoorSR_12
        dtDblDoorSR_14
        dtDblDoorSB_10
        dtDblDoorSB_12
        dtDblDoorSB_14
        dtTripDoor
        dtQuadDoor
        wtDH30_16
        wtDH30_20
        wtDH30_24
        wtDH45_16
        wtDH45_20
        wtDH45_24
        wtDHP30_16
        wtDHP30_20
        wtDHP30_24
        wtDHP45_16
        wtDHP45_20
        wtDHP45_24
        wtDH_Reg
        wtDH_HS
        ''' <summary>
        ''' wt85 through wt99 equal 85 through 99 only because exactly 84 members from wtStandard
        ''' onward come before them. Any insertion above breaks that match.
        ''' </summary>
        wt85
        wt86
        wt87
        wt88
        wt89
        wt90
        wt91
        wt92
        wt93
        wt94
        wt95
        wt96
        wt97
        wt98
        wt99
        ''' <summary>
        ''' dtRDoor1 through dtRDoorTran take 100 to 108, and 109 to 119 stay free before the
        ''' explicit 120.
        ''' </summary>
        dtRDoor1
        dtRDoor2
        dtRDoor3
        dtRDoor4
        dtRHRDoor2
        dtRDoor10
        dtRDoor12
        dtRDoor14
        dtRDoorTran
        wtHalfRndInv1 = 120
        wtHalfRndInv2
        wtHalfRndInv3
        wtHalfRndInv4
        wtQtrRndInvL1
        wtQtrRndInvL2
        wtQtrRndInvL3
        wtQtrRndInvR1
        wtQtrRndInvR2
        wtQtrRndInvR3
        ''' <summary>
        ''' No member takes 130 to 134. wtAW_32 is 136 and wtnDblSLD_Horz is 137.
        ''' </summary>
        wtAW_20 = 135
        wtAW_32
        wtnDblSLD_Horz
        wtn_Standard = 200
        wtn_DHReg
        wtn_DHReg_4
        ''' <summary>
        ''' No member takes 203 or 204.
        ''' </summary>
        wtnDH_Cot_123 = 205
        wtnDH_Cot_4
        wtnDH_RvsCot_123
        wtnDH_RvsCot_4
        wtNAw_123
        wtnAw2_123
        wtnAw_4
        wtnAw2_4
        wtnAw_5
        wtnAw2_5
        wtnAw_6
        wtnAw2_6
        wtnOpenBotEllipse
        wtnQtrRndLEllipse
        wtnQtrRndREllipse
        wtnOpenBotQtrRndLEllipse
        wtnOpenBotQtrRndREllipse
        ''' <summary>
        ''' No member takes 222, because wtnOpenBotQtrRndREllipse ends the previous run at 221.
        ''' </summary>
        wtnSector2 = 223
        wtnSector3
        wtnCase_4
        wtnCase_5
        wtnCase_6
        ''' <summary>
        ''' These are five runs of seven: DHB30 is 230 to 236, DHB45 is 237 to 243, DHP30 is 244 to
        ''' 250, DHP45 is 251 to 257 and DHF is 258 to 264. That leaves 265 to 269 free before 270.
        ''' </summary>
        wtnDHB30_16 = 230
        wtnDHB30_20
        wtnDHB30_24
        wtnDHB30_28
        wtnDHB30_32
        wtnDHB30_36
        wtnDHB30_40
        wtnDHB45_16
        wtnDHB45_20
        wtnDHB45_24
        wtnDHB45_28
        wtnDHB45_32
        wtnDHB45_36
        wtnDHB45_40
        wtnDHP30_16
        wtnDHP30_20
        wtnDHP30_24
        wtnDHP30_28
        wtnDHP30_32
        wtnDHP30_36
        wtnDHP30_40
        wtnDHP45_16
        wtnDHP45_20
        wtnDHP45_24
        wtnDHP45_28
        wtnDHP45_32
        wtnDHP45_36
        wtnDHP45_40
        wtnDHF_16
        wtnDHF_20
        wtnDHF_24
        wtnDHF_28
        wtnDHF_32
        wtnDHF_36
        wtnDHF_40
        wtnDH_Sect = 270
        wtnDH2_Sect
        wtnDH_Sect2
        wtnDH_Sect3
        wtnBay3_3 = 280
        wtnBay3_4
        wtnBay3_5
        wtnBay3_6
        wtnBay4_3
        wtnBay4_4
        wtnBay4_5
        wtnBay4_6
        wtnBow_3 = 296
        wtnBow_4
        wtnBow_5
        wtnBow_6
        wtnTrans_123 = 310
        wtnTrans_4
        wtnTrans_5
        wtnDoor = 330
        wtnDoorSL_1
        wtnDoorSL_2
        wtnDoorSL_3
        wtnDoorSR_1
        wtnDoorSR_2
        wtnDoorSR_3
        wtnDoorSB_1
        wtnDoorSB_2
        wtnDoorSB_3
        ''' <summary>
        ''' The double doors run 350 to 359 and meet the explicit 360 exactly. One more member here
        ''' would share 360 with wtn_RD1Wide, and Visual Basic accepts duplicate enum values without
        ''' complaint.
        ''' </summary>
        wtnDblDoor = 350
        wtnDblDoorSL_1
        wtnDblDoorSL_2
        wtnDblDoorSL_3
        wtnDblDoorSR_1
        wtnDblDoorSR_2
        wtnDblDoorSR_3
        wtnDblDoorSB_1
        wtnDblDoorSB_2
        wtnDblDoorSB_3
        wtn_RD1Wide = 360
        wtn_RD2Wide
        wtnRail_1W_1Rail
        wtnRail_1W_2Rail
        wtnRail_1W_3Rail
        wtnRail_2W_1Rail
        wtnRail_2W_2Rail
        wtnRail_2W_3Rail
        wtnTripDoor = 370
        wtnQuadDoor
        wtnPentaDoor
        wtnHexaDoor
        wtnSecRail_1W = 375
        wtnSecRail_1W_1Rail
        wtnSecRail_1W_2Rail
        wtnSecRail_1W_3Rail
        wtnDHRHSect = 380
        wtnDHLHSect
        ''' <summary>
        ''' This run continues to 398 (wtnSecRail_2W_3Rail), so only 399 is free before
        ''' wtww_Standard at 400.
        ''' </summary>
        wtnOB2SectLeft = 386
        wtnOB2SectRight
        wtnParallelogramLeft
        wtnParallelogramRight
        wtnDHSecRail_1W
        wtnDHSecRail_2W
        wtnDHSecRail_3W
        wtnDoorUnequal_3W
        wtnDoorUnequal_4W
        wtnSecRail_2W
        wtnSecRail_2W_1Rail
        wtnSecRail_2W_2Rail
        wtnSecRail_2W_3Rail
        wtww_Standard = 400
        wtww_Layer
        wtww_2Slider = 411
        wtww_2PSlider
        wtww_3PSlider
        wtww_PeakHead = 420
        wtWAw_123 = 430
        wtWAw_2_123
        wts_Standard = 700
        wts_Layer
        wts_Standard2H
        wts_DHReg = 705
        wts_DHReg_4
        wts_Awning = 710
        wts_Awning1
        wts_Awning2
        wts_Awning3
        wts_AwningPOA
        wts_TopAwning
        wts_2OPSlider = 720
        wts_2Slider
        wts_3Slider
        wts_2PSlider
        wts_3PSlider
        wts_Sec2 = 730
        wts_Sec3
        wts_OctagonTop
        wtsDoubleSliderWTransom
        wts_SingleHungWTransom
        wts_TwinSingleHungWTransom
        wts_HalfSliderWTransom
        wts_2VentSingleHungWTransom
        wts_2VentSliderWTransom
        wts_2WideSliderWHalfRnd
        wts_HalfSliderOverTransom
        wts_TwinSingleHungW_2WTransom
        wts_3W_SingleHungW_RectTransom
        wts_3W_SingleHungW_Clp_Left_CrnrTransom
        wts_3W_SingleHungW_OctTransom
        wts_3W_SingleHungW_PentTransom
        wts_3W_SingleHungW_Rt_TriTransom
        wts_3W_SingleHungW_TrapTransom
        wts_3W_SingleHungW_3WTransom
        wts_3W_SingleHungW_TriTransom
        wts_3W_SingleHungW_Clip_Right_CrnrTransom
        wts_3W_SingleHungW_TriTransom_Rt
        wts_3W_SignleHungW_TrapTransom_Rt
        wts_3W_FixedWindowW_HalfRndTransom
        wtw_Standard = 1000
        wtw_Layer
        wtw_DH2HalfRnd = 1050
        wtw_CsmtSecL
        wtw_CsmtSecR
        wtw_CsmtHalfRnd
        wtw_2CsmtHalfRnd
        wtw_DHHalfRnd
        wtw_3PAwning = 1070
        wtw_3Awning
        wtcw_Pentagon = 1200
        wtcw_Hexagon
        wtcw_ParallelogramLeft
        wtcw_ParallelogramRight
        wtww_PicOver3W = 1400
        wtww_PicOverSH
        wtww_3WOverPic
        wtww_PicPic3W
        wtww_Pic3WPic
        wtww_2WPic2W
        wtww_3WPicPic
        wtww_3W3W
        wtww_3WPic3W
        wtww_LeftRake2W
        wtww_LeftRake3W
        wtww_Peak3W
        wtww_RightRake2W
        wtww_RightRake3W
        wtww_SHOverPic
        wtww_PicPicSH
        wtww_PicSH
        wtww_PicSHPic
        wtww_PicSHSH
        wtww_SHPic
        wtww_SHPicPic
        wtww_SHPicSH
        wtww_SHSHPic
        wtww_SHSHSH
        wtww_2WOverPic
        wtww_SHPicPicSH
        wtww_SHPicPicPicSH
        wtww_DHPicPicDH
        wtww_DHPicPicPicDH
        wtww_AWOverPic
        wtww_PicOver2W
        wtww_3WOver3W
        wtww_2WOver2W
        wtww_2W2W
        ''' <summary>
        ''' No member takes 1434.
        ''' </summary>
        wtww_2WPic = 1435
        wtww_Pic2W
        wtww_3WPic
        wtww_Pic3W
        wtww_Sdlt4PArchSdlt
        wtww_Sdlt8PCtrArchSdlt
        wtww_Sdlt3PSdlt
        wtww_PicPic2W
        wtuw_2SecComboSldr = 1500
        wtuw_GothicTop
        wtuw_OpenBottomEllipseHandedLeft
        wtuw_OpenBottomEllipseHandedRight
        wtuw_PartRoundHandedLeft
        wtuw_PartRoundHandedRight
        wtuw_EllipseHandedLeft
        wtuw_EllipseHandedRight
        wtuw_Ellipse
        wtuw_PartRound
        wtuw_SingleDoor2Sidelites
        wtuw_DoubleDoor2Sidelites
        wtnw_DoorUnequal_2W_LH = 1600
        wtnw_DoorUnequal_2W_RH
        wtnw_DoorUnequal_3W
        wtnw_DoorUnequal_4W
        wtnw_RadiusDoor_3W
        wtnw_RadiusDoor_4W
        wtwq_TrapSideRakeTopLeft = 1700
        wtwq_TrapSideRakeTopRight
        wtwq_TrapSideRakeBottomLeft
        wtwq_TrapSideRakeBottomRight
        wtwq_TrapBottomRakeLeft
        wtwq_TrapBottomRakeRight
        wtdf_PicOver4W = 1800
        wtdf_SingledoorSideliteLeft
        wtdf_SingledoorSideliteRight
        wtdf_Singledoor2Sidelites
        wtdf_Twindoor2Sidelites
        wtdf_Eyebrow_2Sections
        wtdf_Eyebrow_3Sections
        ''' <summary>
        ''' Members from here on carry no explicit values and continue the 1800 run despite their
        ''' different prefixes. This one is 1807, and the final wtnRDoorSegC_3Rail is 1826.
        ''' </summary>
        wtsw_InvertedTrapezoid_Left
        wtsw_InvertedTrapezoid_Right
        wtsw_SidewaysTrapezoid_Left
        wtsw_SidewaysTrapezoid_Right
        wtsw_SidewaysInvertedTrapezoid_Left
        wtsw_SidewaysInvertedTrapezoid_Right
        wtsw_SideliteWithPetDoor
        invertedPentoid_Right
        invertedPentoid_Left
        invertedRightTriangle_Right
        invertedRightTriangle_Left
        ''' <summary>
        ''' wtnRDoorSegL_1Rail is 1818, far from the other wtn door members in the 300s.
        ''' </summary>
        wtnRDoorSegL_1Rail
        wtnRDoorSegL_2Rail
        wtnRDoorSegL_3Rail
        wtnRDoorSegR_1Rail
        wtnRDoorSegR_2Rail
        wtnRDoorSegR_3Rail
        wtnRDoorSegC_1Rail
        wtnRDoorSegC_2Rail
        wtnRDoorSegC_3Rail

#End Region

    End Enum

    Public Enum WorkControlTypes

#Region " Enumerated Values "

        ''' <summary>
        ''' wcDoAll is 0, so it is what an unassigned WorkControlTypes variable holds. wcNone is 12,
        ''' not 0.
        ''' </summary>
        wcDoAll
        wcDoRefresh
        wcDoReload
        wcDoPrint
        wcDoFileSave
        wcDoBars
        wcDoReSize
        wcDoEdit
        ''' <summary>
        ''' No member takes 8, and from here the values run 9 to 14.
        ''' </summary>
        wcDoDelete = 9
        wcDoCreate
        wcDefault
        wcNone
        wcDoPrintSave
        wcDoFileExport

#End Region

    End Enum


End Namespace
