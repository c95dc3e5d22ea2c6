' Declares the contracts that the quoting program's drawing code works against: a keyed,
' enumerable collection of line items and three numeric enumerations for radius-array slots,
' window and door shapes, and work requests. A caller fills the collection through AddJW, reads
' items back by key through the default Item property or one after another through For Each, and
' removes them by key or all at once. The enumerations carry no behaviour of their own; what
' matters is their numbers, which are compared, stored and exchanged as plain integers. Many names
' are aliases set equal to another member, so one number can answer to several names. A member
' written without "= value" takes the previous value plus one, so the order of declaration is part
' of what each value means.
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
        ''' <summary>
        ''' Remove is a Sub, so it returns nothing, and a caller cannot learn from it whether the
        ''' key was present. What an unknown key or a Nothing key does is left to the implementing
        ''' class. Within this interface, the ways to tell beforehand are to read the key through
        ''' Item or to compare Count before and after the call.
        ''' </summary>
        Sub Remove(ByVal key As String)
        ''' <summary>
        ''' Clear is declared with no arguments and no result, so it acts on the collection as a
        ''' whole rather than key by key as Remove does. The interface does not say whether LineID
        ''' is reset along with the items, so code that reads LineID after Clear depends on the
        ''' implementing class.
        ''' </summary>
        Sub Clear()

#End Region

#Region " Properties "

        ''' <summary>
        ''' LineID is read-write and belongs to the collection, not to any one item. AddJW takes
        ''' QuoteNum, Quoteline and SubLine separately for each item, and nothing in these
        ''' declarations ties LineID to those values, so by this contract setting one does not
        ''' change the others.
        ''' </summary>
        Property LineID As String
        ''' <summary>
        ''' This is the default property, so coll("key") reads the same item as coll.Item("key").
        ''' </summary>
        Default ReadOnly Property Item(ByVal key As String) As IBLLineItem
        ''' <summary>
        ''' Count is read-only, so through this interface a caller changes the number of items only
        ''' with AddJW, Remove and Clear. IEnumerable(Of IBLLineItem) inherits the non-generic
        ''' IEnumerable, so an implementing class supplies both GetEnumerator methods. A caller that
        ''' expects Count to match the number of items For Each yields relies on the implementing
        ''' class keeping those in step.
        ''' </summary>
        ReadOnly Property Count As Integer

#End Region

    End Interface

    ''' <summary>
    ''' The values run 0 to 7 in declaration order, so HasHub is 7 and storage indexed by these
    ''' positions needs eight slots. Reordering or inserting a member changes every later index.
    ''' </summary>
    Public Enum RadiusArrayPositions

#Region " Enumerated Values "

        ''' <summary>
        ''' PatternDescription is 0. A zero-based array indexed with these values keeps it in
        ''' element 0. A Visual Basic Collection starts at index 1, so it would need one added to
        ''' each value, and mixing the two kinds of storage shifts every position by one.
        ''' </summary>
        PatternDescription
        SortOrder
        ClearBars
        BarPattern
        Spokes
        HubCode
        HubValue
        ''' <summary>
        ''' HasHub is the largest value, 7. In Visual Basic the number in Dim
        ''' v(RadiusArrayPositions.HasHub) is an upper bound, not a length, so that declaration
        ''' gives elements 0 through 7. A loop For i = PatternDescription To HasHub visits each slot
        ''' once. A member added after HasHub, without a larger array, indexes past the end.
        ''' </summary>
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

        ''' <summary>
        ''' Custom_200 and Custom_100 are the only members below zero. No underlying type is
        ''' declared, so the enum is Integer and negative values are allowed. A test such as value
        ''' &gt; wtUnknown, used to mean that a shape has been chosen, excludes both of them.
        ''' Enum.IsDefined reports False for a value such as -150 that lies between them.
        ''' </summary>
        Custom_200 = -200 ' Antique - Across Top
        ''' <summary>
        ''' wtUnknown below is set to 0 explicitly. Without that, it would follow this member as
        ''' -99, and every implicit member up to wtHalfRndInv1 would move down by 99, so wtStandard
        ''' would be -98 instead of 1.
        ''' </summary>
        Custom_100 = -100 ' Antique - Standard w/ House

        ''' <summary>
        ''' Zero is also what an unassigned WindowTypes variable holds, so such a variable reads as
        ''' wtUnknown.
        ''' </summary>
        wtUnknown = 0
        ''' <summary>
        ''' wtStandard is 1, the first implicit value after the explicit 0. Standard, near the end
        ''' of the enum, is set equal to it, so the two names compare equal, and a Select Case
        ''' branch written for one also catches a value assigned through the other.
        ''' </summary>
        wtStandard
        csSectional
        ''' <summary>
        ''' The digit in a name is not the member's value and need not follow it. wtBow_6 is 3,
        ''' wtBow_5 is 4 and wtBow_4 is 5, so the number in the name falls as the value rises. Any
        ''' mapping from these members to the numbers in their names has to list each member instead
        ''' of computing it.
        ''' </summary>
        wtBow_6
        wtBow_5
        wtBow_4
        wtDH_Cot
        wtDH_RvsCot
        ''' <summary>
        ''' The Bay run takes 8 to 13 in the order 30_18, 30_24, 30_28, 45_18, 45_24, 45_28. So
        ''' wtBay30_x is 8, and wtBay45_x is 11, plus the position of x among 18, 24 and 28. For
        ''' example, wtBay45_24 is 11 + 1 = 12.
        ''' </summary>
        wtBay30_18
        wtBay30_24
        wtBay30_28
        wtBay45_18
        wtBay45_24
        wtBay45_28
        wtSec_3
        wtSec_2
        ''' <summary>
        ''' wtDblSLD_Horz is 16. wtnDblSLD_Horz further down differs by one letter and is 137, so
        ''' the two are separate members that no comparison treats as equal.
        ''' </summary>
        wtDblSLD_Horz
        ''' <summary>
        ''' The four AW members here take 17 to 20, while wtAW_20 and wtAW_32 further down are 135
        ''' and 136. The AW sizes therefore do not form one run: wtAW_30 is 20 while wtAW_20 is 135.
        ''' </summary>
        wtAW_18
        wtAW_24
        wtAW_28
        wtAW_30
        ''' <summary>
        ''' wtHalfRnd is 21, and HalfRnd later is an alias that is also 21. HalfRound, wtHalfRound,
        ''' physHalfRound and HALF_ROUND are distinct members with 2281, 2821, 2900 and 3916. Names
        ''' that look alike share a value only when one is set equal to the other.
        ''' </summary>
        wtHalfRnd
        wtQtrRndLeft
        wtQtrRndRight
        wtPentoid
        ''' <summary>
        ''' wtHexagon, wtOctagon and wtTriangle are 25, 26 and 27. Hexagon, Octagon and Triangle in
        ''' the later block are aliases for them. Hexagon2, Triangle2, drawHEXAGON and drawOCTAGON
        ''' carry numbers of their own, 2318, 2267, 2621 and 2620.
        ''' </summary>
        wtHexagon
        wtOctagon
        wtTriangle
        wtParallelogramLeft
        wtParallelogramRight
        wtPentoid_AsyLeft
        wtPentoid_AsyRight
        wtTrapezoidLeft
        wtTrapezoidRight
        ''' <summary>
        ''' wtRtTriangleLeft and wtRtTriangleRight are 34 and 35, and RtTriangleLeft and
        ''' RtTriangleRight near the end equal them. wtRightTriangle at 2820 is a separate member.
        ''' </summary>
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
        ''' <summary>
        ''' wtSector is 44, and Sector later is its alias. wtnSector2, Sector2sections and
        ''' gds_Sector2Sections are separate members with 223, 3534 and 3535.
        ''' </summary>
        wtSector
        wtEllipse
        ''' <summary>
        ''' wtEllipse, wtFullRnd and wtOval are 45, 46 and 47. FullRnd and Oval below are aliases
        ''' for the last two, so those names compare equal. Full_Round (2300) and Ellipse_Full
        ''' (2338) have no such link to 46 or 45.
        ''' </summary>
        wtFullRnd
        wtOval
        wtGothic
        ''' <summary>
        ''' dtDoor is 49, and Door and ActiveDoor further down are aliases for it, so a value of 49
        ''' reads equally under all three names. DrSL10 and the other Dr* names alias the dtDoor
        ''' variants from 50 onward. wtnDoor, at 330, is unrelated.
        ''' </summary>
        dtDoor
        dtDoorSL_10
        dtDoorSL_12
        dtDoorSL_14
        dtDoorSR_10
        dtDoorSR_12
        dtDoorSR_14
        ''' <summary>
        ''' The single-door variants run in groups of three: 50 plus 3 times the side (SL 0, SR 1,
        ''' SB 2) plus the size (10 is 0, 12 is 1, 14 is 2). So dtDoorSR_14 is 50 + 3 + 2 = 55, and
        ''' dtDoorSB_10 here is 50 + 6 + 0 = 56.
        ''' </summary>
        dtDoorSB_10
        dtDoorSB_12
        dtDoorSB_14
        ''' <summary>
        ''' dtDblDoor is 59 and DrDbl is its alias. Among the double-door variants, only the SB
        ''' three at 66 to 68 have Dr* aliases (DrDblSB10, DrDblSB12 and DrDblSB14). dtDblDoorSL_10
        ''' through dtDblDoorSR_14, at 60 to 65, have none.
        ''' </summary>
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
        ''' <summary>
        ''' dtTripDoor and dtQuadDoor are 69 and 70, aliased as DrTrip and DrQuad. wtnTripDoor and
        ''' wtnQuadDoor at 370 and 371 are separate members, so a value of 69 never equals
        ''' wtnTripDoor.
        ''' </summary>
        dtTripDoor
        dtQuadDoor
        ''' <summary>
        ''' The four DH groups run 71 to 82 in blocks of three. The value is 71, plus 3 times the
        ''' group (DH30, DH45, DHP30 and DHP45 as 0 to 3), plus the size position (16, 20 and 24 as
        ''' 0 to 2). wtDHP45_20 is 71 + 9 + 1 = 81. The 28 size that the wtnDHB and wtnDHP runs have
        ''' does not appear here.
        ''' </summary>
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
        ''' <summary>
        ''' wtDH_Reg is 83 and wtDH_HS is 84, the last two members before wt85. wtn_DHReg (201) and
        ''' wts_DHReg (705) are separate members in other families.
        ''' </summary>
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
        ''' <summary>
        ''' wt99 is 99, and dtRDoor1 follows with no explicit value, so it gets 100 only as the next
        ''' step after wt99. Removing any member between wtStandard and here moves every dtRDoor
        ''' member, and each RDoor alias with it, down by one. Integers stored under the old
        ''' numbering would then name different shapes.
        ''' </summary>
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
        ''' <summary>
        ''' dtRDoor14 (107) and dtRDoorTran (108) are the only dtRDoor members without an RDoor
        ''' alias further down. RDoor5 and RDoor16 there carry their own numbers, 3447 and 3448, and
        ''' are not part of this run.
        ''' </summary>
        dtRDoor14
        dtRDoorTran
        ''' <summary>
        ''' An explicit value restarts the count. The ten members from here run 120 to 129:
        ''' wtHalfRndInv1 to wtHalfRndInv4 on 120 to 123, then the left and right quarter-round sets
        ''' on 124 to 126 and 127 to 129.
        ''' </summary>
        wtHalfRndInv1 = 120
        wtHalfRndInv2
        wtHalfRndInv3
        wtHalfRndInv4
        wtQtrRndInvL1
        wtQtrRndInvL2
        wtQtrRndInvL3
        wtQtrRndInvR1
        wtQtrRndInvR2
        ''' <summary>
        ''' wtQtrRndInvR3 is 129, the last of this run, and the explicit value on wtAW_20 next jumps
        ''' the count to 135.
        ''' </summary>
        wtQtrRndInvR3
        ''' <summary>
        ''' No member takes 130 to 134. wtAW_32 is 136 and wtnDblSLD_Horz is 137.
        ''' </summary>
        wtAW_20 = 135
        wtAW_32
        ''' <summary>
        ''' wtnDblSLD_Horz is 137 and ends the run begun by wtAW_20. The explicit 200 that follows
        ''' leaves 138 to 199 free.
        ''' </summary>
        wtnDblSLD_Horz
        ''' <summary>
        ''' Each prefix family restarts at a round number and has its own Standard: wtStandard is 1,
        ''' wtn_Standard 200, wtww_Standard 400, wts_Standard 700 and wtw_Standard 1000. The alias
        ''' Standard equals only the first. This run holds 200 to 202.
        ''' </summary>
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
        ''' <summary>
        ''' wtNAw_123 is 209. Visual Basic ignores case in identifiers, so this name is the same as
        ''' wtnAw_123, and a member added with that spelling would clash with it. Its Aw2 twin
        ''' follows at 210, and the pairs for 4, 5 and 6 take 211 to 216.
        ''' </summary>
        wtNAw_123
        wtnAw2_123
        wtnAw_4
        wtnAw2_4
        wtnAw_5
        wtnAw2_5
        wtnAw_6
        wtnAw2_6
        ''' <summary>
        ''' wtnOpenBotEllipse is 217, and the five ellipse members take 217 to 221.
        ''' </summary>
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
        ''' <summary>
        ''' wtnCase_6 is 227, which leaves 228 and 229 free before the explicit 230.
        ''' </summary>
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
        ''' <summary>
        ''' Within each of the five runs, the sizes 16 to 40 rise in steps of 4 while the values
        ''' rise in steps of 1. A member's value is therefore the run's start plus (size - 16) / 4.
        ''' For wtnDHP30_28 that is 244 + (28 - 16) / 4 = 247.
        ''' </summary>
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
        ''' <summary>
        ''' wtnDH_Sect is 270. The four sector members take 270 to 273, and 274 to 279 are free
        ''' before wtnBay3_3.
        ''' </summary>
        wtnDH_Sect = 270
        wtnDH2_Sect
        wtnDH_Sect2
        wtnDH_Sect3
        ''' <summary>
        ''' The Bay members run 280 to 287, with Bay3 sizes 3 to 6 on 280 to 283 and Bay4 on 284 to
        ''' 287, so 288 to 295 are free. wtnBay3_4 (281) has no link to the older wtBay30_24 (9).
        ''' </summary>
        wtnBay3_3 = 280
        wtnBay3_4
        wtnBay3_5
        wtnBay3_6
        wtnBay4_3
        wtnBay4_4
        wtnBay4_5
        wtnBay4_6
        ''' <summary>
        ''' wtnBow_3 to wtnBow_6 take 296 to 299, so here the digit in the name rises with the
        ''' value, unlike in the older wtBow members at 3 to 5. Values 300 to 309 are free before
        ''' wtnTrans_123.
        ''' </summary>
        wtnBow_3 = 296
        wtnBow_4
        wtnBow_5
        wtnBow_6
        ''' <summary>
        ''' The three transom members take 310 to 312, and 313 to 329 are free before wtnDoor.
        ''' </summary>
        wtnTrans_123 = 310
        wtnTrans_4
        wtnTrans_5
        ''' <summary>
        ''' wtnDoor is 330, and the nine SL, SR and SB variants follow at 331 to 339 in groups of
        ''' three, so wtnDoorSR_2 is 330 + 3 + 2 = 335. Values 340 to 349 are free. None of these
        ''' equals dtDoor (49).
        ''' </summary>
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
        ''' <summary>
        ''' wtn_RD1Wide is 360, and the eight members here take 360 to 367. The rail variants for 1W
        ''' are on 362 to 364 and those for 2W on 365 to 367. Values 368 and 369 are free before
        ''' wtnTripDoor.
        ''' </summary>
        wtn_RD1Wide = 360
        wtn_RD2Wide
        wtnRail_1W_1Rail
        wtnRail_1W_2Rail
        wtnRail_1W_3Rail
        wtnRail_2W_1Rail
        wtnRail_2W_2Rail
        wtnRail_2W_3Rail
        ''' <summary>
        ''' wtnTripDoor, wtnQuadDoor, wtnPentaDoor and wtnHexaDoor take 370 to 373, and 374 is the
        ''' single free value before wtnSecRail_1W.
        ''' </summary>
        wtnTripDoor = 370
        wtnQuadDoor
        wtnPentaDoor
        wtnHexaDoor
        ''' <summary>
        ''' wtnSecRail_1W and its three rail variants take 375 to 378, and 379 is free. Their 2W
        ''' counterparts are not next to them; they sit at 395 to 398, inside the run that starts
        ''' with wtnOB2SectLeft.
        ''' </summary>
        wtnSecRail_1W = 375
        wtnSecRail_1W_1Rail
        wtnSecRail_1W_2Rail
        wtnSecRail_1W_3Rail
        ''' <summary>
        ''' wtnDHRHSect and wtnDHLHSect are 380 and 381, and 382 to 385 are free before 386.
        ''' </summary>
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
        ''' <summary>
        ''' wtww_Standard and wtww_Layer take 400 and 401, and 402 to 410 are free before
        ''' wtww_2Slider at 411.
        ''' </summary>
        wtww_Standard = 400
        wtww_Layer
        ''' <summary>
        ''' The three wtww sliders take 411 to 413, and wtww_PeakHead stands alone at 420. wtWAw_123
        ''' follows at 430; its prefix is wtW, not wtww.
        ''' </summary>
        wtww_2Slider = 411
        wtww_2PSlider
        wtww_3PSlider
        wtww_PeakHead = 420
        wtWAw_123 = 430
        wtWAw_2_123
        ''' <summary>
        ''' wts_Standard runs 700 to 702, and the wts family then restarts at 705, 710, 720 and 730.
        ''' That leaves free gaps at 703 to 704, 707 to 709, 716 to 719 and 725 to 729.
        ''' </summary>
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
        ''' <summary>
        ''' wts_Sec2 is 730, and the twenty-four members from here run without a gap to
        ''' wts_3W_FixedWindowW_HalfRndTransom at 753. For example, wts_3W_SingleHungW_RectTransom
        ''' is 742.
        ''' </summary>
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
        ''' <summary>
        ''' wtw_Standard is 1000 and wtw_Layer 1001. The wtw family then jumps to 1050 to 1055 and
        ''' to 1070 and 1071.
        ''' </summary>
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
        ''' <summary>
        ''' The four wtcw members take 1200 to 1203. wtCWPentagon and wtCWHexagon (3725 and 3726)
        ''' and cwPentagon and cwHexagon (3584 and 3583) are separate members, although the names
        ''' overlap.
        ''' </summary>
        wtcw_Pentagon = 1200
        wtcw_Hexagon
        wtcw_ParallelogramLeft
        wtcw_ParallelogramRight
        ''' <summary>
        ''' wtww_PicOver3W is 1400. The same layout name recurs elsewhere with other numbers:
        ''' WWPicOver3W is 2002, LegacyPicOver3W 2003 and wtPicOver3W 3760. Matching on the text
        ''' after a prefix therefore does not give equal values.
        ''' </summary>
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
        ''' <summary>
        ''' wtww_2W2W ends the first wtww run, so 1400 through 1433 hold thirty-four members.
        ''' </summary>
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
        ''' <summary>
        ''' wtww_PicPic2W is 1442, the last of eight members from 1435, and 1443 to 1499 are free
        ''' before the wtuw run.
        ''' </summary>
        wtww_PicPic2W
        ''' <summary>
        ''' The twelve wtuw members take 1500 to 1511, the six wtnw members 1600 to 1605 and the six
        ''' wtwq members 1700 to 1705, each family starting at its own hundred.
        ''' </summary>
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
        ''' <summary>
        ''' wtnw_DoorUnequal_3W (1602) and wtnDoorUnequal_3W (393) are separate members whose names
        ''' differ only by the w.
        ''' </summary>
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
        ''' <summary>
        ''' wtdf_PicOver4W is 1800, while PicOver4W in the later block is 3501. The seven wtdf
        ''' members take 1800 to 1806, and the members after them keep counting from 1807 without
        ''' restarting.
        ''' </summary>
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
        ''' <summary>
        ''' invertedPentoid_Right is 1814 and invertedPentoid_Left 1815. gkWinInvtdPentaLeft and
        ''' gkWinInvtdPentaRight at 2000 and 2001 are separate members, not aliases of these.
        ''' </summary>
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
        ''' <summary>
        ''' wtnRDoorSegC_3Rail is 1826, the last implicit value, and the explicit 2000 that follows
        ''' leaves 1827 to 1999 free. RDoorSegL and RDoorSegR in the later block (3596 and 3599) are
        ''' not aliases of these.
        ''' </summary>
        wtnRDoorSegC_3Rail

        ''' <summary>
        ''' The shapes below are the names that the drawing engine (024, 005, 010) tests for. A name
        ''' given as another member stands for it: the older members without their wt or dt prefix,
        ''' the Dr* doors, and Undefined, which is the unknown 0. Every other
        ''' one carries its own explicit number from 2000 upward, in the order in which the engine's
        ''' files first name it; new names take the next free number at the end. A DXF template
        ''' states its shape by holding that number as its first numeric TEXT or MTEXT entity (read
        ''' by DrawingFunctions.GetWindowType), so a template follows these numbers.
        ''' </summary>
        gkWinInvtdPentaLeft = 2000
        gkWinInvtdPentaRight = 2001
        WWPicOver3W = 2002
        LegacyPicOver3W = 2003
        WWPicOver2W = 2004
        WWPicOverSH = 2005
        LegacyPicOverSH = 2006
        LegacyPicPic3W = 2007
        LegacyPic3WPic = 2008
        LegacyPic2W2W = 2009
        LegacyPic3W3W = 2010
        LegacyPic3W4W = 2011
        LegacyPic3W3WPic = 2012
        LegacyLeftRake2W = 2013
        LegacyLeftRake3W = 2014
        LegacyPeak3W = 2015
        LegacyRightRake2W = 2016
        LegacyRightRake3W = 2017
        WWSH3WSHPicRect = 2018
        WWSHPic = 2019
        WWSHPic3W = 2020
        WWSHSHPicRect = 2021
        LegacySHPic3W = 2022
        LegacySHSHPic = 2023
        LegacySHPic2W = 2024
        WWSHPic2W = 2025
        WWPic2W3W = 2026
        LegacySHSH = 2027
        LegacySHPicSH = 2028
        WWSHPicSH = 2029
        LegacySHPicPicSH = 2030
        WWSHPicPicSH = 2031
        LegacyAWPic = 2032
        WW2w2w = 2033
        LegacyPic3W = 2034
        WW2w2w2W = 2035
        WWPic2W2W = 2036
        WWPic2W = 2037
        LegacyPic3WPic2W = 2038
        LegacyPicPic3W2W = 2039
        LegacySdlt3P4PArchSdlt = 2040
        LegacySdlt3P8PCtrArchSdlt = 2041
        LegacySdlt3P = 2042
        WWPicPic2W = 2043
        ciPatio_SingleHungWindow_with_Transom = 2044
        ciPatio_TwinSingleHungWindow_with_Transom = 2045
        ciPatio_2Vent_SingleHungWindow_with_Transom = 2046
        ''' <summary>
        ''' Door takes dtDoor's value, 49, and so uses no number in the 2000 series: the members on
        ''' either side are 2046 and 2047. The alias sits among the explicit numbers only by its
        ''' place in the text, and moving it changes no value.
        ''' </summary>
        Door = dtDoor
        ''' <summary>
        ''' wtInvertedTrapezoidLeft through wtInvertedRightTriangle_Right take 2047 to 2054. Their
        ''' near-namesakes in the 1800 run keep their own numbers: wtsw_InvertedTrapezoid_Left is
        ''' 1807 and invertedRightTriangle_Left is 1817.
        ''' </summary>
        wtInvertedTrapezoidLeft = 2047
        wtInvertedTrapezoidRight = 2048
        wtSidewaysTrapezoidLeft = 2049
        wtSidewaysTrapezoidLeft_ADSLMeeting = 2050
        wtSidewaysTrapezoidRight = 2051
        wtSidewaysTrapezoidRight_ADSLMeeting = 2052
        wtInvertedRightTriangle_Left = 2053
        wtInvertedRightTriangle_Right = 2054
        AW_WIN = 2055
        AWVent = 2056
        CSMT_WIN = 2057
        DSMT_WIN = 2058
        ESMT_WIN = 2059
        FSMTVent = 2060
        ''' <summary>
        ''' DH is 2061 and SH 2081. The short names here are members of their own, not aliases, so
        ''' DH does not equal wtDH_Reg (83), DoubleHung (2198) or DHung (2765).
        ''' </summary>
        DH = 2061
        BUXB = 2062
        BFP = 2063
        p_dly = 2064
        p_sgh = 2065
        BAY = 2066
        p_sly = 2067
        BOW = 2068
        p_oct = 2069
        BOT = 2070
        p_sqr = 2071
        Round_Bridge = 2072
        DG_Transom = 2073
        TRPZ = 2074
        END_WAL = 2075
        cir = 2076
        SEG = 2077
        QD = 2078
        PU = 2079
        PF = 2080
        SH = 2081
        SL = 2082
        so = 2083
        DM = 2084
        DS = 2085
        ht_sa_w = 2086
        ht_sa_w_cut = 2087
        T = 2088
        T_90 = 2089
        T_mirror_90 = 2090
        GB_3 = 2091
        GB_6 = 2092
        GB_8 = 2093
        GB_10 = 2094
        LD = 2095
        LD_Mirror = 2096
        LD_Mirror_Flip = 2097
        MULL_DBL = 2098
        MULL_DBL_2 = 2099
        MULL_DBL_3 = 2100
        MULL_DBL_4 = 2101
        GD = 2102
        Astragal = 2103
        FX = 2104
        FXNH = 2105
        basicFrame1 = 2106
        basicFrameDLO = 2107
        basicFrameDLO2 = 2108
        basicFrameDLOW = 2109
        basicFrame2 = 2110
        basicFrameDLO3 = 2111
        basicFrame3 = 2112
        ht_bay_w_cut = 2113
        hd_bay_w_cut = 2114
        FANFIXNH = 2115
        D_BLOCK_DLO = 2116
        sF = 2117
        dF = 2118
        QDSASH_TOP = 2119
        QDSASH_BOTTOM = 2120
        Pent = 2121
        GBID_BUC_26 = 2122
        GBID_BUC_27 = 2123
        GBID_BUC_2 = 2124
        GBID_BUC_5 = 2125
        GBID_BUC_12 = 2126
        FANFIXNHBAY_FX = 2127
        FANFIXBAY_FXH = 2128
        ARCH_TOP = 2129
        D_ARCH = 2130
        GBID_MULL_ANG120 = 2131
        GBID_MULL_ANG150 = 2132
        GBID_MULL_ANG180 = 2133
        OCT_1802 = 2134
        GBID_1071_G20088 = 2135
        LightOnlyRound = 2136
        D_G20002_EXTERIOR = 2137
        D_G20002_INTERIOR = 2138
        D_G20002_ASSEMBLY = 2139
        D_G20002_LIGHT = 2140
        mywWindowType_Twin_Arch = 2141
        mywWindowType_Quad = 2142
        mywWindowType_5ft_7in_Window = 2143
        mywWindowType_Rectangle = 2144
        mywWindowType_STR = 2145
        mywWindowType_Twin_Rectangle = 2146
        mywWindowType_Octagon = 2147
        mywWindowType_Eyebrow_Rectangle = 2148
        mywWindowType_Pentagon = 2149
        mywWindowType_Hexagon = 2150
        mywWindowType_LeftHalfCircle = 2151
        mywWindowType_RightHalfCircle = 2152
        mywWindowType_Tall_Hexagon = 2153
        mywWindowType_Hexagon_Arched = 2154
        mywWindowType_3ft_6in_UnequalWindow = 2155
        mywWindowType_3L_Row = 2156
        mywWindowType_bk_Door = 2157
        mywWindowType_7ft4in_A = 2158
        mywWindowType_7ft_PatioDoor_Caliente = 2159
        mywWindowType_9ft_PatioDoor_Caliente = 2160
        mywWindowType_9ft_PatioDoor_7Lite = 2161
        mywWindowType_Hexagon_3Lite_7Lite = 2162
        SWGL = 2163
        SWGR = 2164
        Clad3Bow = 2165
        SWSL = 2166
        SWSR = 2167
        SWDSL = 2168
        SWDSR = 2169
        FrenchDoorThree_left = 2170
        FrenchDoorThree_right = 2171
        FrenchDoorFour_left = 2172
        FrenchDoorFour_right = 2173
        SlimlineSWSL = 2174
        SlimlineSWSR = 2175
        DLMLeft = 2176
        DLMRight = 2177
        DLMSSL = 2178
        CSMTL = 2179
        CSMTR = 2180
        CSMTD = 2181
        SWSLFIN_TOP = 2182
        SWSRFIN_TOP = 2183
        SWGLFIN_TOP = 2184
        SWGRFIN_TOP = 2185
        FrenchDoorFin_topBottom = 2186
        SWGDLTM = 2187
        SLIDigital = 2188
        SGD_Wings = 2189
        FrenchDoor = 2190
        ''' <summary>
        ''' OX, XO, OXO, XOX, XXO and OXX take 2191 to 2196. The g_ members g_OXX (3339), g_OXO
        ''' (3340) and g_XXO (3342) are separate, so the same letter pattern under two names gives
        ''' two values.
        ''' </summary>
        OX = 2191
        XO = 2192
        OXO = 2193
        XOX = 2194
        XXO = 2195
        OXX = 2196
        SingleHung = 2197
        DoubleHung = 2198
        Assure = 2199
        GlideSlidePass = 2200
        SwingDoor = 2201
        SPdH = 2202
        SDH = 2203
        SDXH = 2204
        SDXHA = 2205
        SDXHB = 2206
        SLI = 2207
        TwoLiteTransomBottom = 2208
        TwoLiteTransomTop = 2209
        TwoLiteTransomBottom_DLO = 2210
        JWIN = 2211
        GL = 2212
        GR = 2213
        DW = 2214
        FSRLeft = 2215
        DIG = 2216
        BFixedStackTop = 2217
        BFixedStackBottom = 2218
        SWGL_ThreeVert = 2219
        SWSL_ThreeVert = 2220
        SWSL_DIG_ThreeVert = 2221
        SWGL_DIG_ThreeVert = 2222
        FSRRight = 2223
        SWSLFIN_BOTTOM = 2224
        SWGLFIN_BOTTOM = 2225
        SWGRFIN_BOTTOM = 2226
        FrenchDoorFin_left = 2227
        FrenchDoorFin_right = 2228
        Gliding = 2229
        SliderUnit = 2230
        Tilt_Slide = 2231
        Slider_3PatioDoor = 2232
        Slider4_PatioDoor = 2233
        FixedUnit = 2234
        EntryDoorUnit = 2235
        PatioDoorUnit = 2236
        TransomUnit = 2237
        PatioDoorEndCap = 2238
        EntryDoorEndCap = 2239
        TransomEndCap = 2240
        FanLight = 2241
        Shapeline = 2242
        VinylFiberglassPatioDoorUnit = 2243
        CasementUnit = 2244
        VinylFiberglassCasementUnit = 2245
        Clerestory = 2246
        AwningUnit = 2247
        FrenchCasementUnit = 2248
        FrenchStyleUnit = 2249
        GlassBlockUnit = 2250
        SwingUnit = 2251
        PocketUnit = 2252
        Tilt_Wash = 2253
        DoubleHungUnit = 2254
        Slide_3Lite = 2255
        Garden = 2256
        FixedArch2Segment = 2257
        PictureWindowSwing = 2258
        SketchLine = 2259
        PictureWindowAwning = 2260
        TrapArch = 2261
        Trapezoid = 2262
        ArchTop2 = 2263
        ''' <summary>
        ''' Octagon takes wtOctagon's value, 26. The other octagon names in this block, such as
        ''' p_oct (2069), OCT_1802 (2134), drawOCTAGON (2620) and wtOctagn (2808), carry their own
        ''' numbers, so a test against Octagon alone does not catch them.
        ''' </summary>
        Octagon = wtOctagon
        Segmental = 2264
        Demilune = 2265
        Wedge = 2266
        ''' <summary>
        ''' Triangle is wtTriangle, 27. Triangle2 next takes 2267, one after Wedge's 2266, because
        ''' the alias used up no number.
        ''' </summary>
        Triangle = wtTriangle
        Triangle2 = 2267
        Pentagon = 2268
        Trapezoid_LB = 2269
        Octagon_LB = 2270
        Pentagon_LB = 2271
        Pentagon_LBR = 2272
        TrapArch_LB = 2273
        TrapArch_LBR = 2274
        Trapezoid_LBR = 2275
        ArchTop2_LB = 2276
        ArchTop2_LBR = 2277
        CirclePie = 2278
        RectArchTop = 2279
        ArchTopX = 2280
        HalfRound = 2281
        ArchTopTriX = 2282
        ArchTopTriX_2 = 2283
        ArchTopTriX_3 = 2284
        RectArchTop_LB = 2285
        ArchTopX_LB = 2286
        ArchTopX_2LB = 2287
        ArchTopX_LBR = 2288
        CirclePie_LB = 2289
        RectArchTop_LBR = 2290
        Round_Top = 2291
        Elongated_Round_Top = 2292
        RectArchTop_Seg = 2293
        RectArchTop_Seg_ES = 2294
        ''' <summary>
        ''' Rectangle is 2295, and the Rectangle_n members after it are numbered by position, not by
        ''' their suffix: Rectangle_451 is 2296 and Rectangle_18 is 2330.
        ''' </summary>
        Rectangle = 2295
        Rectangle_451 = 2296
        Rectangle_452 = 2297
        Rectangle_453 = 2298
        Circle = 2299
        Full_Round = 2300
        ''' <summary>
        ''' Oval is wtOval, 47, while Oval_under is 2301 and gds_Oval 3488.
        ''' </summary>
        Oval = wtOval
        Oval_under = 2301
        BayBowAWS = 2302
        Rectangle_687 = 2303
        Rectangle_691 = 2304
        Rectangle_863 = 2305
        Quarter_Round = 2306
        Quarter_Round_2 = 2307
        Rectangle_857 = 2308
        Rectangle_856 = 2309
        Rectangle_858 = 2310
        Rectangle_1101 = 2311
        Rectangle_1100 = 2312
        Rectangle_1099 = 2313
        Polygon_714 = 2314
        Rectangle_864 = 2315
        Rectangle_779 = 2316
        Rectangle_780 = 2317
        ''' <summary>
        ''' Hexagon is wtHexagon, 25, while Hexagon2, Hexagon_BothRakes and HexagonNoRakes are 2318,
        ''' 2982 and 2985.
        ''' </summary>
        Hexagon = wtHexagon
        Hexagon2 = 2318
        Trapezoid_2 = 2319
        Rectangle_781 = 2320
        Trapezoid_3 = 2321
        Trapezoid_4 = 2322
        Rectangle_838 = 2323
        Rectangle_836 = 2324
        Rectangle_835 = 2325
        Rectangle_837 = 2326
        Rectangle_834 = 2327
        Rectangle_840 = 2328
        Rectangle_1104 = 2329
        Rectangle_18 = 2330
        Rectangle_45 = 2331
        Polygon_715 = 2332
        Rectangle_259 = 2333
        Elliptical_Bottom = 2334
        Half_Elliptical_Bottom = 2335
        RectArchTop_FP = 2336
        RectArchTop_FP_ES = 2337
        Ellipse_Full = 2338
        Ellipse_Half = 2339
        Ellipse_Qtr = 2340
        Full_Round_3Lite = 2341
        Delta_LeftSide = 2342
        Delta_RightSide = 2343
        HalfRound_251_4PointArc = 2344
        HalfRound_251_5PointArc = 2345
        ArchTopX_FP_ES = 2346
        Rectangle_852 = 2347
        Rectangle_853 = 2348
        Rectangle_854 = 2349
        Rectangle_855 = 2350
        Rectangle_50 = 2351
        Rectangle_19 = 2352
        ArchTopX_LB_NES = 2353
        Circle_Pie_40 = 2354
        Circle_Pie_41 = 2355
        Circle_Pie_42 = 2356
        Rectangle_32 = 2357
        Rectangle_33 = 2358
        Rectangle_1807 = 2359
        Rectangle_1808 = 2360
        Rectangle_1809 = 2361
        Rectangle_1810 = 2362
        Rectangle_1811 = 2363
        Rectangle_1812 = 2364
        BORDER_GLASSONLY = 2365
        GLASSONLY = 2366
        PROJECTED_GLASSONLY = 2367
        PICTUREWINDOW = 2368
        BORDER_GLASSONLY_CURVED = 2369
        BORDER_FIXEDCENTERVERTICAL = 2370
        FIXEDCENTERVERTICAL = 2371
        FIXEDCENTERVERTICAL_QUART_ROUND = 2372
        PICTUREWINDOW_QUART_ROUND = 2373
        BORDER_FIXEDCENTERHORIZONTAL = 2374
        FIXEDCENTERHORIZONTAL = 2375
        BORDER_FIXEDCENTERHORIZONTAL_QUART_ROUND = 2376
        DOUBLEHUNG_EXACT = 2377
        SLIDER = 2378
        SLIDER_EXACT = 2379
        SLIDER_EQUAL = 2380
        SLIDER_EXACT_EQUAL = 2381
        SINGLEHUNG_LOOKALIKE = 2382
        BORDER_BAYWINDOW_GABLEABOVE = 2383
        BORDER_CASEMENT = 2384
        WNDW262 = 2385
        WNDW2610 = 2386
        WNDW2611 = 2387
        WNDW2612 = 2388
        WNDW_ROUND = 2389
        BORDER_FIXEDCENTERHORIZONTAL_GABLEABOVE = 2390
        Sidelight_Knee_Wall_Left = 2391
        Sidelight_Knee_Wall_Right = 2392
        Sidelight_Knee_Wall_Left_Arch = 2393
        Sidelight_Knee_Wall_Right_Arch = 2394
        Awning = 2395
        Awn_SDBLXOa = 2396
        FrenchScreen = 2397
        VinylHungStyle = 2398
        Fan2201 = 2399
        DoubleDesignT = 2400
        CasementLeft = 2401
        CasementRight = 2402
        VentiCraft = 2403
        Picture = 2404
        AliSliderX = 2405
        AliSliderXS = 2406
        Gliderlite = 2407
        GliderliteXS = 2408
        Awn_Trip = 2409
        Awn_SDBLXO = 2410
        DogEar_L = 2411
        DesignT = 2412
        DogEar_R = 2413
        DoubleDT = 2414
        Fan220 = 2415
        SingleSlider = 2416
        Picture4Blade = 2417
        Deck_28 = 2418
        TRI_TDP90 = 2419
        DesignM = 2420
        TG_Door = 2421
        MarginT = 2422
        MarginD = 2423
        MarginTR = 2424
        MarginDR = 2425
        TriJump = 2426
        Sgl_R = 2427
        Sgl_Ret = 2428
        MainDoor = 2429
        DBSL = 2430
        DBSR = 2431
        Circle2 = 2432
        Circle3 = 2433
        TDP_CR = 2434
        DBXO_Left = 2435
        DBXO_Right = 2436
        DBXO_DT1S = 2437
        DBXO_DT2S = 2438
        DBXO_DT4SO = 2439
        DBXO_Mid = 2440
        FathomParallelogramXOX = 2441
        FathomRakedRightTrapEOW = 2442
        ParallelogramWDE = 2443
        ParallelogramXOX = 2444
        RakedLeftTrapWOE = 2445
        RakedRightTrapEOW = 2446
        TDP_DL = 2447
        DesignL = 2448
        DesignR = 2449
        MDBL_DT1 = 2450
        Awn_SDBLXOaXO = 2451
        Awn_SDBLXOaXOb = 2452
        MDBL_DT1_D = 2453
        MDBL_DT1_D_D = 2454
        DoubleSlider = 2455
        Awn_SDBLX = 2456
        Bow60 = 2457
        TriangleSeg = 2458
        TrapezoidSeg = 2459
        BaySlider = 2460
        BaySliderCircle = 2461
        BoxBay = 2462
        HaloSDH = 2463
        HaloDH = 2464
        HaloSH = 2465
        CasementDoor = 2466
        TripleCasementSX = 2467
        FixedSashDDH = 2468
        DoorSideLight = 2469
        VinylPicWindow = 2470
        PictureOverTransom = 2471
        PictureOverSidelites = 2472
        SidelightsOverTransom = 2473
        CathedralRightSHTrap = 2474
        CathedralLeftSHTrap = 2475
        FanSHWdwTrapFrontHinge = 2476
        FanSHWdwTrapBackHinge = 2477
        FanSHWdwTrapRake = 2478
        TripleTransom = 2479
        DoubleTransom = 2480
        PictureDouble = 2481
        DoubleSashDD = 2482
        PictureSDH = 2483
        TriWindow = 2484
        AwnWin = 2485
        DBLGBDHLC = 2486
        TripleRectLeftOX = 2487
        TripleRectBotOX = 2488
        quadwindowRectLeft = 2489
        quadwindowRectBot = 2490
        TripleRectLeftXO = 2491
        TripleRectBotXO = 2492
        TripleEXO = 2493
        TripleEOX = 2494
        TripleXXOLEFT = 2495
        TripleXOXLEFT = 2496
        TripleXXOBOTTOM = 2497
        TripleXOXBOTTOM = 2498
        ShutterDDH = 2499
        TripleRectBotOOX = 2500
        P349 = 2501
        P351 = 2502
        P359 = 2503
        P360 = 2504
        P361 = 2505
        P362 = 2506
        P363 = 2507
        P364 = 2508
        P365 = 2509
        vinyl_folding_door_1 = 2510
        vinyl_folding_door_2 = 2511
        drawSLIDERWINDOW = 2512
        drawSHADESCREEN = 2513
        drawSHADOWBOX = 2514
        drawFRENCHDOOR = 2515
        drawBAY = 2516
        drawBOW = 2517
        frwd_Patio_door = 2518
        left_Patio_door = 2519
        right_Patio_door = 2520
        frwd_Specialty_Patio_door = 2521
        left_specialty_Patio_door = 2522
        right_specialty_Patio_door = 2523
        patio_fold_2r = 2524
        french_patio_3w = 2525
        frwd_frne_Patio_door = 2526
        left_frne_Patio_door = 2527
        right_frne_Patio_door = 2528
        frwd_frne_Specialty_Patio_door = 2529
        left_frne_specialty_Patio_door = 2530
        right_frne_specialty_Patio_door = 2531
        patio_frne_fold_2r = 2532
        french_frne_patio_3w = 2533
        arch_frne_SliderWindow = 2534
        arch_frne_BayWindow = 2535
        arch_frne_BowWindow = 2536
        drawAWNING = 2537
        drawCOTTAGE_HINGED = 2538
        drawGARDENWINDOW = 2539
        SLIDING_PATIO_DOOR_MULTI_LEAF = 2540
        SLIDING_PATIO_DOOR_MULTI_LEAF_FRENCH = 2541
        SLIDING_PATIO_DOOR_MULTI_LEAF_2_X_2 = 2542
        SLIDING_PATIO_DOOR_MULTI_LEAF_2_X_2_FRENCH = 2543
        SLIDING_PATIO_DOOR_MULTI_LEAF_2_X_3 = 2544
        SLIDING_PATIO_DOOR_MULTI_LEAF_2_X_3_FRENCH = 2545
        DXFARCWINDOW = 2546
        drawUP_TRIANGLE = 2547
        drawDOWN_TRIANGLE = 2548
        DXFTRIANGLEWINDOW = 2549
        drawTRAPAZOID = 2550
        drawTRAPAZOID_L = 2551
        drawTRAPAZOID_R = 2552
        drawTRAPAZOID_L_ANG = 2553
        dome_tri = 2554
        drawDOME_TRI = 2555
        drawDrawBOW_TRI = 2556
        arch_tri_1_arch_sash = 2557
        arch_tri_2_arch_sash = 2558
        arch_tri_1_vert_sash = 2559
        arch_tri_2_vert_sash = 2560
        drawDERBY_PATIO_DOOR = 2561
        arch_DERBY_PATIO_DOOR = 2562
        drawARCH_LEFT_PATIO = 2563
        arch_LEFT_PATIO = 2564
        drawARCH_RIGHT_PATIO = 2565
        arch_RIGHT_PATIO = 2566
        drawBARREL_CENTER_FIXED = 2567
        drawBARREL_CENTER_FIXED_VENT = 2568
        arch_barrel_FIXED = 2569
        UniversalGothic_FIXED = 2570
        UniversalGothic_VENT = 2571
        drawPIE_WIN_PT1 = 2572
        drawPIE_WIN_PT1_VENT = 2573
        drawPIE_WIN_PT2 = 2574
        arch_pie_pt2 = 2575
        universalGothicPt1 = 2576
        universalGothicPt2 = 2577
        drawOVAL_LEFT = 2578
        drawARCH_TOP_LEFT = 2579
        drawOVAL_LEFT_VENT = 2580
        drawOVAL_RIGHT = 2581
        drawARCH_TOP_RIGHT = 2582
        drawOVAL_RIGHT_VENT = 2583
        drawGOTHIC_SIDELITES = 2584
        drawGOTHIC_CENTERLITE = 2585
        drawQUARTER_ARCH_RIGHT = 2586
        arch_quarter_arch_right = 2587
        drawQUARTER_ARCH_LEFT = 2588
        drawEYE_BROW_ARCH_TRANSOM = 2589
        drawEYE_OVAL_ARCH_TRANSOM = 2590
        drawEquarch_Patio_Door = 2591
        EquarchSideLite = 2592
        drawARCH_ENTRY = 2593
        arch_top_upper_right_circle = 2594
        drawGOTHIC_TRANSOM_RIGHT = 2595
        drawGOTHIC_TRANSOM_CENTER = 2596
        drawGOTHIC_TRANSOM_LEFT = 2597
        drawARCH_TOP_LEFT_CIRCLE = 2598
        arch_top_left_circle_R = 2599
        drawARCH_TOP_RIGHT_CIRCLE = 2600
        arch_top_right_circle_R = 2601
        drawOVAL_CENTER = 2602
        drawelliptical_deluxe_half = 2603
        drawTERRACE_1_ARCH_SASH = 2604
        drawTERRACE_2_ARCH_SASH = 2605
        drawCURTAINWALL_ARCH_TOP_RIGHT = 2606
        arch_curtain_top_right_23 = 2607
        drawSIDE_VISION_RIGHT_TRAP = 2608
        arch_side_vision_trap_r = 2609
        arch_side_vision_trap_r_vent = 2610
        drawSIDE_VISION_LEFT_TRAP = 2611
        arch_side_vision_trap_l = 2612
        arch_side_vision_trap_l_vent = 2613
        drawSLOPED_SILL_RIGHT = 2614
        drawSLOPED_SILL_LEFT = 2615
        arch_SLOPED_HEAD_RIGHT = 2616
        arch_SLOPED_HEAD_LEFT = 2617
        drawSLOPED_HEAD_RIGHT = 2618
        drawSLOPED_HEAD_LEFT = 2619
        drawOCTAGON = 2620
        drawHEXAGON = 2621
        arch_PENTAGON_INVERTED = 2622
        drawROMAN_LEFT_FIXED = 2623
        drawROMAN_CENTER_FIXED = 2624
        universalTrapRightBar = 2625
        universalTrapLeftBar = 2626
        drawPENTAGON = 2627
        drawPENTAGON_LEFT = 2628
        drawPENTAGON_RIGHT = 2629
        drawPARALLELOGRAM_LEFT = 2630
        drawPARALLELOGRAM_RIGHT = 2631
        arch_parallelogram_left = 2632
        arch_parallelogram_right = 2633
        drawHOUSE = 2634
        arch_house = 2635
        drawDIAMOND = 2636
        drawDIAMOND_VENT = 2637
        universalTrapSillLeft = 2638
        universalTrapSillRight = 2639
        universalTrapLeft = 2640
        universalTrapLeftVent = 2641
        universalTrapRight = 2642
        universalTrapRightVent = 2643
        universalSlopeLeft = 2644
        universalSlopeRight = 2645
        ''' <summary>
        ''' FullRnd and HalfRnd take the values of wtFullRnd and wtHalfRnd, 46 and 21. ExtHalfRnd
        ''' after them therefore continues from universalSlopeRight's 2645 at 2646.
        ''' </summary>
        FullRnd = wtFullRnd
        HalfRnd = wtHalfRnd
        ExtHalfRnd = 2646
        wt5_Lite = 2647
        wt4_Lite = 2648
        wt6_Lite = 2649
        wt2_Lite = 2650
        wtSGDL = 2651
        wt3_Lite = 2652
        wt3_DoorWall_Full = 2653
        wt7_Lite_Horz = 2654
        wt6_Lite_3_3_Horz = 2655
        wt5_Lite_2_3_Horz = 2656
        wt3_Lite_Horz = 2657
        wt4_lite_Horz = 2658
        wtUShape1 = 2659
        wtUShape2 = 2660
        wtEShape1 = 2661
        wtEShape2 = 2662
        wt7_Lite = 2663
        wt5_Lite_2_3 = 2664
        wt8_Lite_Pyramid = 2665
        wt8_Lite_Solar = 2666
        wt8_Lite_3_4_Solar = 2667
        wt7_Lite_Horz_Full = 2668
        wt8_Lite_3_4_Pyramid = 2669
        wt7_Lite_Horz_6_1_DH = 2670
        wt4_Lite_Horz_3_1_DH = 2671
        wt4_Lite_Horz_3_1 = 2672
        wt4_Lite_Horz_3_1_Equal = 2673
        wt4_Cottage_Horz_3_1_DH = 2674
        wt4_Cottage_Horz_3_1 = 2675
        wt4_Cottage_Horz_3_1_Equal = 2676
        wt4_Lite_Horz_3_1_Oriels = 2677
        wt4_Lite_Horz_3_1_Equal_Oriels = 2678
        wt4_Cottage_Horz_3_1_Oriels = 2679
        wt4_Cottage_Horz_3_1_Equal_Oriels = 2680
        wt4_Lite_Horz_3_1_DH_Rev = 2681
        wt4_Lite_Horz_3_1_Rev = 2682
        wt4_Lite_Horz_3_1_Equal_Rev = 2683
        wt4_Cottage_Horz_3_1_DH_Rev = 2684
        wt4_Cottage_Horz_3_1_Rev = 2685
        wt4_Cottage_Horz_3_1_Equal_Rev = 2686
        wt4_Lite_Horz_3_1_Oriels_Rev = 2687
        wt4_Lite_Horz_3_1_Equal_Oriels_Rev = 2688
        wt4_Cottage_Horz_3_1_Oriels_Rev = 2689
        wt4_Cottage_Horz_3_1_Equal_Oriels_Rev = 2690
        wt2_Lite_DoorWall_full = 2691
        wt4_Narrow_Lites_Sidelight = 2692
        wt5_Lite_2_3_Full = 2693
        wt4_lite_horz_DL = 2694
        wt4_lite_horz_DL_3_1 = 2695
        wt4_lite_horz_DL_3_1_Equal = 2696
        wt4_Lite_Horz_3_1_DL_Rev = 2697
        wt4_lite_horz_DL_3_1_Rev = 2698
        wt4_lite_horz_DL_3_1_Equal_Rev = 2699
        wt4_lite_horz_DL_3_1_Oriels = 2700
        wt4_lite_horz_DL_3_1_Equal_Oriels = 2701
        wt4_lite_horz_DL_3_1_Oriels_Rev = 2702
        wt4_lite_horz_DL_3_1_Equal_Oriels_Rev = 2703
        wt2_lite_vert_2_1_Equal_DL = 2704
        wt2_lite_vert_2_1_DL = 2705
        wt4_lite_horz_DL_3_1_DL_Rev = 2706
        wt8_Lite_DoorWall_Pyramid = 2707
        wt8_Lite_Solar_DoorWall = 2708
        wt4_Narrow_Lites_Sidelight_Lock_Rails = 2709
        wt7_Lite_Horz_6_1_DH_Lock_Rails = 2710
        wt8_Lite_3_4_Jordan_Middle = 2711
        wt2_lite_vert_2_1_Equal_MLJ = 2712
        wt2_lite_vert_2_1_Equal_MLJ_Rev = 2713
        wt2_lite_vert_2_1_Equal_MLJ_Middle = 2714
        wt2_Circle_Top = 2715
        wtPrarie_DHHS = 2716
        wt6_Lite_DHHS_Pyramid = 2717
        wtPrarie_Ovens = 2718
        wtPrarie_RevR_Door = 2719
        wtPrarie_RevR_Door_Aristocrat = 2720
        wtPrarie_RevR_Door_Primaire = 2721
        wtPrarie_RevR_Door_Grand = 2722
        wtPrarie_RevR_Door_Grand_Primaire = 2723
        wtPrarie_RevR_Door_Aristocrat_Grand = 2724
        wtPrarie_RevR_Door_Aristocrat_Primaire = 2725
        wtPrarie_RevR_Door_Aristocrat_Half_Lite = 2726
        wtPrarie_RevR_Door_Aristocrat_Half_Lite_Beveled = 2727
        wtPyramid_Top_Solar = 2728
        wtPrairieAristocratRadiusI_Canyon_Ridge = 2729
        wtPrairieAristocratRadiusI = 2730
        wtPrairieAristocratRadiusO = 2731
        wtPrairieAristocratRadiusU = 2732
        wtPrairieAristocratRadiusInvertI = 2733
        wtPrairieAristocratRadiusU1 = 2734
        wtPrairieAristocratRadiusI_DL_OP = 2735
        wtPrairieAristocratRadiusU1_DL = 2736
        wtPrairieAristocratRadiusU2_DL = 2737
        wtPrairieAristocratRadiusO_DL = 2738
        wtPrairieParallelogram_Right = 2739
        wtPrairieParallelogram_Left = 2740
        wtPrairieParallelogram_Up = 2741
        wtPrairieParallelogram_Down = 2742
        wtPrairieTrapezoid = 2743
        wtPrairieTrapezoid_Equal = 2744
        wtPrairieTrapezoid_Right = 2745
        wtPrairieTrapezoid_Left = 2746
        wtPrairieTrapezoid_DL_Rev = 2747
        wtPrairieTrapezoid_DL_Lock_Rails_Rev = 2748
        wtPrairieTrapezoid_DL_MC_Rev = 2749
        wtPrairieTrapezoid_DL = 2750
        wtPrairieTrapezoid_DL_Lock_Rails = 2751
        wtPrairieTrapezoid_DL_MC = 2752
        wtPrairieTriangle = 2753
        wtPrairiePentagon = 2754
        wtPrairieAristocratRadiusI_DL_Lock_Rails = 2755
        wtPrairieAristocratRadiusI_DL_Lock_Rails_MC = 2756
        wtPrairieAristocratRadiusInvertI_DL_Lock_Rails = 2757
        wtPrairieAristocratRadiusInvertI_DL_Lock_Rails_MC = 2758
        DrW = 2759
        DlW = 2760
        EX = 2761
        EXO = 2762
        Pic = 2763
        Pic3 = 2764
        DHung = 2765
        SHung = 2766
        Transom = 2767
        AwningLift = 2768
        SunInVert = 2769
        wtJWCircle = 2770
        wtJWEyebrow = 2771
        wtJWCirclePak = 2772
        wtJWTallEyebrowLeft = 2773
        wtJWTallEyebrowRight = 2774
        wtJWEyebrowLeft = 2775
        wtJWEyebrowRight = 2776
        wtArch = 2777
        wtIswcArch = 2778
        wtArchTopQtr = 2779
        wtJWSgdArch = 2780
        wtJWSgdArchTopQtr = 2781
        wtCircleSash = 2782
        wtCircleFlip = 2783
        wtSideSash1 = 2784
        wtSideSash2 = 2785
        wtJWSgdCircleSash = 2786
        wtJWSgdCircleFlip = 2787
        wtApex = 2788
        wtApex2 = 2789
        wtVector = 2790
        wtVectorRight = 2791
        wtNeckDown = 2792
        wtCircle = 2793
        wtRadial = 2794
        wtJWTopRadius1 = 2795
        wtJWTopRadius9 = 2796
        wtJWTopRadiusCustom = 2797
        wtHalfMoon = 2798
        wtJWCOEQtrRndBR = 2799
        wtJWCOEQtrRndBL = 2800
        wtJWCOEQtrRndTR = 2801
        wtJWCOEQtrRndTL = 2802
        wtJWCOEHalfRndRight = 2803
        wtJWCOEHalfRndLeft = 2804
        wtJWCOEHalfRndTop = 2805
        wtJWCOEHalfRndBot = 2806
        wtRound = 2807
        wtOctagn = 2808
        wtArchEllip = 2809
        wtDome = 2810
        wtRot_ArchEllip = 2811
        wtRot_ArchEllip_SDL = 2812
        wtArchEllip_SDL = 2813
        wtMulled_RightSidelight = 2814
        wtMulled_LeftSidelight = 2815
        wtMulled_RightSidelight_SDL = 2816
        wtMulled_LeftSidelight_SDL = 2817
        wtHalfEllipAPS = 2818
        wtHalfEllipBPS = 2819
        wtRightTriangle = 2820
        wtHalfRound = 2821
        wtTrapU = 2822
        wtTrapD = 2823
        wtParD = 2824
        wtTrapUL = 2825
        wtTrapUR = 2826
        wtTrapDL = 2827
        wtTrapDR = 2828
        wtDiamond = 2829
        wtTrap_RtAngle_RB = 2830
        wtTriSTR = 2831
        wtTrap_RtAngle_RB_SDL = 2832
        wtTrap_RtAngle_LB = 2833
        wtTriSTL = 2834
        wtTrap_RtAngle_LB_SDL = 2835
        wtTrapDRR = 2836
        wtTrapDRL = 2837
        wtTrapURR = 2838
        wtTrapURL = 2839
        wtTrapDRT = 2840
        wtTrapULB = 2841
        physOrdGrd = 2842
        physOrd_60 = 2843
        physOrd1_4_60 = 2844
        physOrd1_4 = 2845
        physRadGrd = 2846
        physRad1_4_60 = 2847
        physRad1_4 = 2848
        physRadGrd_60 = 2849
        circlehead = 2850
        physOpsq1_4 = 2851
        physOpsq1_4_60 = 2852
        physOpsqre = 2853
        physOpsqre_60 = 2854
        physRectGrd = 2855
        physRectGrd_60 = 2856
        physOpSemC = 2857
        physOpSemC_60 = 2858
        physOpSemTP = 2859
        physX = 2860
        physX_60 = 2861
        physPentagon = 2862
        physPentagon_60 = 2863
        h_physEyebrow = 2864
        physOr_Oct_90 = 2865
        physdoor_bat3parts = 2866
        physOpOct_90 = 2867
        physOpOct_90Withmullions = 2868
        physOpOct_45 = 2869
        physOpOct_45Withmullions = 2870
        physEyeb1_2Rad = 2871
        h_physEyebrow1_2Rad = 2872
        h_physOpeyebrow1_2Rad = 2873
        physOpeyebrow1_2Rad = 2874
        physEyeb1_4Rad = 2875
        h_physEyebrow1_4Rad = 2876
        physBowright = 2877
        physBowleft = 2878
        h_physBowleft = 2879
        PhysdoubleBayEleven = 2880
        h_PhysdoubleBayEleven = 2881
        physLongDiamond = 2882
        physOrd_Dia_60 = 2883
        physOrd_Round_60 = 2884
        physShortDiamond = 2885
        D_Circle = 2886
        D_Rad_Circle = 2887
        physCirc_barst = 2888
        physD_notchedLTTRB = 2889
        physD_notchedRTTLTB = 2890
        physD_notchedLTTRT = 2891
        physD_notchedRTTLT = 2892
        physArchOMSR = 2893
        physArchOOGR = 2894
        physSandLBot = 2895
        physSandRBot = 2896
        physCottage = 2897
        physEyebrow = 2898
        physHalfRoundR = 2899
        physHalfRound = 2900
        physRadLowBowR = 2901
        physRadLowBowL = 2902
        physPWind2ocr = 2903
        physPWind1ocr = 2904
        physPWind1ocrBot = 2905
        physNotch1 = 2906
        physNotch = 2907
        physDblFrText = 2908
        D_external = 2909
        physHalfroundTA = 2910
        physHalfroundBA = 2911
        physDLO_TR_Bow = 2912
        physArchSym = 2913
        physHalfRoundTilt = 2914
        physHalfRoundOpEyW = 2915
        physArchOMSRS = 2916
        physArchOMSRSBot = 2917
        physArchOOGBSR = 2918
        physArchOOGBSRBot = 2919
        wtHouseHexagon = 2920
        wtCircleTopper = 2921
        wtArc = 2922
        wtJambExtension = 2923
        ''' <summary>
        ''' wt0012 is 2924 and wt0013 2925, while wt0010 and wt0011 follow at 2926 and 2927. The
        ''' digits in these names are not their values and do not set their order.
        ''' </summary>
        wt0012 = 2924
        wt0013 = 2925
        wt0010 = 2926
        wt0011 = 2927
        wtPolygon = 2928
        wt0065 = 2929
        wtHouse = 2930
        wtPentagon = 2931
        wtCircleHexagon = 2932
        wt1055 = 2933
        wt1053 = 2934
        wt1051 = 2935
        wt1054 = 2936
        wt1050 = 2937
        wt1052 = 2938
        wtSemiCircle = 2939
        wt0270 = 2940
        wt0068 = 2941
        wtCustomHub = 2942
        wtCustomDLO = 2943
        wt0190 = 2944
        wt0195 = 2945
        wt0185 = 2946
        wt0186 = 2947
        wt1502 = 2948
        wt1503 = 2949
        wt1506 = 2950
        wt1507 = 2951
        wt1508 = 2952
        wt1504 = 2953
        wt1505 = 2954
        wt1509 = 2955
        Radius = 2956
        Fan_Elliptical = 2957
        Patio_Right_Circletop = 2958
        Patio_Full_Circletop = 2959
        Fixed_Curve_Caseument_Right = 2960
        Fixed_Curve_Casement = 2961
        DualRadius_TopCircletop = 2962
        DualRadius_BottomCircletop = 2963
        Radius_Primary = 2964
        Circle_Primary = 2965
        QtrRound_Primary = 2966
        SemiRound_Primary = 2967
        SunSation_Primary = 2968
        Patio_Full_Circletop_Primary = 2969
        Picture_Circletop = 2970
        Picture_Primary_Circletop = 2971
        Patio_Left_Circletop = 2972
        SunSation = 2973
        Pentagon_Primary = 2974
        Pentagon_RightRake = 2975
        Pentagon_LeftRake = 2976
        QtrRound = 2977
        SemiRound = 2978
        Fixed_Curve_Slider_Right = 2979
        Saturn = 2980
        Fixed_Curve_Slider = 2981
        Hexagon_BothRakes = 2982
        Hexagon_LeftRake = 2983
        Hexagon_RightRake = 2984
        HexagonNoRakes = 2985
        DualRadiusTop = 2986
        DualRadiusBottom = 2987
        PictureLeft = 2988
        GardenLeft = 2989
        Trifold = 2990
        TrifoldLeft = 2991
        Book = 2992
        DIA = 2993
        DIAL = 2994
        StarBurstSectorLeft = 2995
        StarBurstArchTopLeft = 2996
        StarBurstArchTopRight = 2997
        SquareLeft = 2998
        StarBurstArchTopCenter = 2999
        Window_Castle_1710_OSG = 3000
        Window_Castle_1710_OSR = 3001
        Window_Castle_2710_OSG = 3002
        Window_Castle_2710_OSR = 3003
        Castle_2706PlainSquareBar = 3004
        Window_TCut_480 = 3005
        w6Lite = 3006
        gwBowawn = 3007
        gwSemiBowEawn = 3008
        gwSemiBowawn = 3009
        gwFYWS1 = 3010
        gwEYWMain = 3011
        gwFYWMain = 3012
        gwSemiRadOneqDL = 3013
        gwSemiBowawnOA = 3014
        gwSemiBowEawnOA = 3015
        gwFYWS2 = 3016
        gwSemiRadOSDL6 = 3017
        gwQtrRadLeft = 3018
        gwQtrRadDbl = 3019
        gwQtrRadRight = 3020
        gwBowawnOB = 3021
        gwBowawnOA = 3022
        gwEYWS1 = 3023
        gwEYWS2 = 3024
        gwSemiRadSgl = 3025
        gwSemiRadOOSgl = 3026
        gwEllipseOO = 3027
        gwEllipseOA = 3028
        gwEllipseS1 = 3029
        gwEllipseOB = 3030
        gwEllipseMain = 3031
        gwEllipseS2 = 3032
        wtLine2 = 3033
        wtSpecial2 = 3034
        wtLine3 = 3035
        DBL_TRAP = 3036
        CONST_TRAP = 3037
        CONST_TRAP_RIGHT = 3038
        STICK_RADIUS = 3039
        RADIUS_TOPS = 3040
        SAWTOOTH = 3041
        ARC_TOP = 3042
        ARC_BOTTOM = 3043
        STICK_ARC = 3044
        STICK_RADICAL = 3045
        DH200S = 3046
        TriPicture = 3047
        Twin204S = 3048
        WU_PICTURE = 3049
        WU_RECEPTOR = 3050
        WU_DLORBERTH = 3051
        WU_LESCANPARR = 3052
        WU_LESCANT = 3053
        WU_LESTOLL = 3054
        WU_WISCONSINARCH = 3055
        WU_LELAMINATE = 3056
        WU_RECARCH = 3057
        WU_RECTOP = 3058
        WU_LEUOLT = 3059
        WU_LEUYULEIHUA = 3060
        WU_RECUOLT = 3061
        WU_RECRUL = 3062
        Scallop = 3063
        SlimScallop = 3064
        Parallelogram = 3065
        ''' <summary>
        ''' ROUND aliases wtRound, which is itself a member of this block at 2807, not one of the
        ''' older shapes. Visual Basic ignores case in names, so no member spelled Round can be
        ''' added beside ROUND.
        ''' </summary>
        ROUND = wtRound
        TOP_SPRING_QO = 3066
        TopSpring = 3067
        WU_LEHopper = 3068
        WU_RECHopper = 3069
        WU_ARCH = 3070
        WU_leReceptor = 3071
        WU_leRul = 3072
        WU_leUol = 3073
        WU_RECUOLTLITE = 3074
        WU_LEUOLTLITE = 3075
        BayOperator = 3076
        BowOperator = 3077
        DG225PICTURE = 3078
        DG226ARCH = 3079
        DG227AWNING = 3080
        DHOP209 = 3081
        DHPICTURE211 = 3082
        DHROUND213 = 3083
        DOOR215 = 3084
        ELLIPTICAL = 3085
        PictureSDL = 3086
        TransomDome = 3087
        U700 = 3088
        GARDEN_RAMBOW = 3089
        GARDEN_ARCH_RAMBOW_TRANS = 3090
        QEYELET = 3091
        SDLBayW_DESIGNBAY = 3092
        SDLBayW_DESIGNBOW = 3093
        leNeoRad_Patio32x68 = 3094
        GARDEN_BOWW = 3095
        leNeoRad_Patio36x68 = 3096
        SDLBayW = 3097
        SDLBayW_DESIGNBOWARCH = 3098
        BayW128 = 3099
        BowW = 3100
        WU_leMovingPic = 3101
        WU_RECMOVINGPIC = 3102
        WU_LegTOP_Picture = 3103
        WU_RECSIDELW3p = 3104
        WU_recTRANSOM = 3105
        WU_leCUTCOR3p = 3106
        WU_leSIDELIGHT = 3107
        WU_LETRANSOM = 3108
        WU_recCUTCOR3p = 3109
        WU_recPICTURE5p = 3110
        WU_leRADIUS5p = 3111
        WU_leRADIUSLEFT5p = 3112
        WU_leCUTRADIUS5p = 3113
        WU_FANTRANSOM = 3114
        WU_ARCHTRANSOM = 3115
        WU_JALOUSIE1 = 3116
        WU_JALOUSIE2 = 3117
        WU_JALOUSIETRANSOM1 = 3118
        WU_JALOUSIETRANSOM2 = 3119
        WU_JALOUSIETRANSOM3 = 3120
        ElliposeDivided = 3121
        Collonial = 3122
        ColonialArch = 3123
        EllipticalArch1 = 3124
        EllipticalArch2 = 3125
        EllipticalArch3 = 3126
        WIN_270 = 3127
        WU_recHoppArch = 3128
        WU_leReceptorArch = 3129
        WU_leHoppArch = 3130
        WU_recReceptorArch = 3131
        WU_leParrelloToll = 3132
        WU_leParrTopArch = 3133
        WU_recSCANPARR = 3134
        WU_ParrelloToll = 3135
        WU_recParrTopArch = 3136
        WU_leArch = 3137
        WU_leArch2 = 3138
        WU_recARCH2 = 3139
        WU_RECTOP2 = 3140
        WU_RECREC = 3141
        WU_LETOP2 = 3142
        WDO = 3143
        SegmentalUnited = 3144
        tw_doorSingleRTextend = 3145
        tw_doorSingleLTextend = 3146
        tw_doorHALFBUBBLERT = 3147
        tw_doorASYMBUBBLERT = 3148
        tw_BarDoorFOURTextend = 3149
        tw_doorHALFBUBBLERTextend = 3150
        tw_doorASYMBUBBLERTextend = 3151
        tw_doorHALFBUBBLELT = 3152
        tw_doorASYMBUBBLELT = 3153
        tw_BarDoorTHREETextend = 3154
        tw_doorHALFBUBBLELTextend = 3155
        tw_doorASYMBUBBLELTextend = 3156
        Feather_Hatch = 3157
        wtSpecialtyCirc = 3158
        wtSpecialtyArch = 3159
        wtPlantOn1228 = 3160
        wtSpecialtyCirc3 = 3161
        wtPlantOnArch1228 = 3162
        wtSpecialtyArch3 = 3163
        wtSpecialtyCurved = 3164
        wtSidelight2PregalPrimaPicture2 = 3165
        wtSpecialty_Special_Sidelite = 3166
        wtPicture = 3167
        wtTrapezoid = 3168
        wtSpecialtyArch15 = 3169
        wtRepeatedLites = 3170
        wtPrairie_Flat = 3171
        wtPrairiePicture2_On4314 = 3172
        wtArchPrairiePicture3_On4314 = 3173
        wtCasement_Picture_Sidelite = 3174
        wtBaseUnitSwinging_Picture_Sidelite = 3175
        wtSpecialtyPicture_special_2 = 3176
        wtPrairiePicture2_special_2 = 3177
        wtTwinCircle = 3178
        wtCurvedPicture = 3179
        wtQuarters_5Lites = 3180
        wtPrairiePicture_1 = 3181
        wtSpecialtyPicture_special_1 = 3182
        wtPrairiePicture2_special_3 = 3183
        wtSpecialtyPicture_special_3 = 3184
        wt1_3_1_5Lites = 3185
        wtPrairieBasementPicture2 = 3186
        wtPrairiePicture2 = 3187
        wtTotalDP_2222 = 3188
        wtPrairie_FlatNoVM = 3189
        wtFlat = 3190
        Radius_Sash = 3191
        Radius_GlideMove = 3192
        D_DualSash = 3193
        D_FixedDouble = 3194
        D_FixedRtActCtr = 3195
        D_EqualLiteFixedDouble = 3196
        D_EqualLiteSquareHead = 3197
        D_FixedDualSash = 3198
        D_BowedSash = 3199
        D_TrapezoidalSash = 3200
        D_FauxTrapezoidalSash = 3201
        D_BowedFixed = 3202
        D_BowedDouble = 3203
        D_BowedFixedDualSash = 3204
        D_BowedDualSash = 3205
        D_GliderLeftTriangle = 3206
        D_GliderRightTriangle = 3207
        D_TrapezoidalDouble = 3208
        D_TrapezoidalExactSplitAngle = 3209
        ''' <summary>
        ''' NotSet takes wtUnknown's value, 0, yet no member takes 3210: the member before it is
        ''' 3209 and the one after is 3211. Because 0 has several names (wtUnknown, NotSet,
        ''' Undefined and None), Enum.ToString or Enum.GetName on 0 may return any of them. Code
        ''' that tests a value's text instead of the value itself can therefore see a different
        ''' name.
        ''' </summary>
        NotSet = wtUnknown
        Arch_3_lite_Left_BTM = 3211
        Arch_3_lite_Transom = 3212
        Arch_2 = 3213
        Non_Rectangle_Astro_Left = 3214
        Non_Rectangle_Astro_Right = 3215
        Non_Rectangle_Arch_4 = 3216
        Non_Rectangle_Arch_Bottom_Transom = 3217
        Non_Rectangle_Arch_Bottom_Special_Frame = 3218
        Non_Rectangle_Sunburst = 3219
        Non_Rectangle_Arch_Sunburst = 3220
        Arch_Left_2 = 3221
        Arch_Rightt_2 = 3222
        Arch_3 = 3223
        Package_Only = 3224
        Cotemporary_2_panel_w_hole = 3225
        Cotemporary_3_panel_w_Hole = 3226
        Contemporary_2_panel = 3227
        Contemporary_3_panel = 3228
        Cotemporary_4_panel = 3229
        Cotemporary_2_panel_equal_BTM = 3230
        Custom_Grid_N_Dr_lite_N_Sidelite_Matrix = 3231
        Custom_Grid_slider = 3232
        Base_Moulding_Frame = 3233
        Lansdale_Series_75_200 = 3234
        Lansdale_Series_75_000 = 3235
        Lansdale_Series_2_414 = 3236
        Lansdale_Series_2_619 = 3237
        Lansdale_Series_2_394 = 3238
        Lansdale_Series_2_312 = 3239
        Lansdale_Series_3_414 = 3240
        Lansdale_Series_282_312 = 3241
        FullView = 3242
        QuarterRound = 3243
        GlbStyleA = 3244
        GlbStyleB = 3245
        GlbStyleC = 3246
        SBA = 3247
        SBB = 3248
        SBC = 3249
        SBoxSlide = 3250
        FrenchSideLite = 3251
        FrenchSideAcr = 3252
        RHOriel = 3253
        RHACradle = 3254
        RHBed = 3255
        LHOriel = 3256
        LHACradle = 3257
        LHBed = 3258
        SlidingDr = 3259
        SBoxSliding = 3260
        AwngSidelite = 3261
        T1x1_Circle = 3262
        T2x1_Sun = 3263
        T2x2_Circle = 3264
        T1x1_Round = 3265
        T2x0_Angle_X = 3266
        T3x0_Angle_X_X = 3267
        T4x0_Angle_X_X_X = 3268
        T2x0_Angle_2Top_X = 3269
        T3x0_Angle_O_X = 3270
        T3x0_Angle_X_O = 3271
        T2x0_Angle_Cap = 3272
        T3x0_Angle_Cen_O = 3273
        T3x0_Angle_Cen_X = 3274
        T3x0_Angle_X_Cen = 3275
        T3x0_Angle_O_Cen = 3276
        T4x0_Angle_O_Cen_X = 3277
        T4x0_Angle_X_Cen_O = 3278
        T2x0_Angle_Sq = 3279
        T2x0_Angle_Cir = 3280
        T3x0_Angle_Sa = 3281
        T3x0_Angle_Cat = 3282
        T4x0_Angle_Cat_X = 3283
        T5x0_Angle_Cat_2X = 3284
        T6x0_Angle_Cat_3X = 3285
        T2x0_Angle_X_Sq = 3286
        T2x0_Angle_2Top_ArchVert = 3287
        T3x0_Angle_Fam_ArchVert = 3288
        T3x0_Angle_X_ArchVert = 3289
        T2x0_Angle_ArchVert_X = 3290
        T3x0_Angle_ArchVert_Sq = 3291
        T2x0_Angle_Parallelogram = 3292
        T2x0_Angle_Reg_Pol_VertUp = 3293
        T2x0_Angle_Reg_Pol_VertDwn = 3294
        T2x0_Angle_Trapezoid = 3295
        T3x1_Twin_Out_Half_Round = 3296
        T3x1_Twin_In_Half_Round = 3297
        T3x1_Twin_Out_Half_Sun = 3298
        T3x1_Twin_In_Half_Sun = 3299
        T3x1_Twin_Out_Half_Elliptical = 3300
        T3x1_Twin_In_Half_Elliptical = 3301
        T3x1_Half_Sq_Out_Half_Ar = 3302
        T3x1_Half_Sq_Ar_Out_Half_Sq = 3303
        T3x1_Half_Ar_In_Half_Sq = 3304
        T3x1_Half_Sq_In_Half_Ar = 3305
        T2x2_L_Circle = 3306
        T2x2_Oval_L_Circle = 3307
        T1x1_Half_Round = 3308
        T2x1_Half_Round = 3309
        T1x1_Half_Ellipse = 3310
        T2x1_Half_Ellipse = 3311
        T1x1_Half_Round_Rev = 3312
        T2x1_Half_Round_Rev = 3313
        T1x1_Half_Ellipse_Rev = 3314
        T2x1_Half_Ellipse_Rev = 3315
        T2x1_Rect_L_Ellipse = 3316
        T2x2_Rect_L_Elliptical = 3317
        T2x2_Rect_L_Round_Angle = 3318
        T2x2_Rect_L_Elliptical_Rev = 3319
        T1x1_Half_Elliptical_Rev = 3320
        T2x1_Half_Elliptical_Rev = 3321
        T3x0_Sq_Sq_Ar_Vert = 3322
        T3x0_Vert_Sq_Sq_Ar = 3323
        T1x0_Sq_Ar_Vert = 3324
        ''' <summary>
        ''' Undefined is another name for 0. Like NotSet, it leaves one number untaken: 3325 lies
        ''' between T1x0_Sq_Ar_Vert at 3324 and Profile at 3326.
        ''' </summary>
        Undefined = wtUnknown
        Profile = 3326
        WET_Transom = 3327
        WET_SidelightRight = 3328
        ibeamOnly = 3329
        aframe = 3330
        eFalseWindow = 3331
        eSecRail = 3332
        swNone = 3333
        Custom = 3334
        Descriptive = 3335
        g_PSEG = 3336
        g_XOX = 3337
        g_Arch_XOX_PSEG_36 = 3338
        g_OXX = 3339
        g_OXO = 3340
        g_OXXO = 3341
        g_XXO = 3342
        g_OXO_25 = 3343
        g_XOO_25 = 3344
        g_OOX = 3345
        g_OOX_25 = 3346
        g_OXXO_25 = 3347
        g_XXX_313025 = 3348
        g_XXXX = 3349
        g_XXXX_500 = 3350
        g_Arch_XXX_36313025 = 3351
        g_XOOX = 3352
        g_XOOX_25 = 3353
        g_XOOX_21 = 3354
        g_XOOX_SL_15 = 3355
        g_XOOX_SL_10 = 3356
        g_XOOX_SL_8 = 3357
        g_XXXO = 3358
        g_XXXO_313025 = 3359
        g_XXXXXX = 3360
        g_XXXXXX_SL_25 = 3361
        ewtDHSD_Door = 3362
        ewtDHSQ_Door = 3363
        ewtPSD_Door = 3364
        ewtPSQ_Door = 3365
        j3W_1RailPicture = 3366
        j3W_2RailPicture = 3367
        j3W_3RailPicture = 3368
        jCPSBarnDr1Rail = 3369
        jCPSBarnDr2Rail = 3370
        jCPSBarnDr3Rail = 3371
        Block6_10 = 3372
        Block6_12 = 3373
        Block6_14 = 3374
        Block7_Bottom_Panel = 3375
        Block7_Top_Panel = 3376
        idDrQudOctca1 = 3377
        idDrQuadRect1 = 3378
        idDrQudOca1 = 3379
        idDrQudOca2 = 3380
        bltNW_DHSecRev = 3381
        bltNW_DHSec = 3382
        bltNW_HR = 3383
        bltNW_QRL = 3384
        bltNW_QRR = 3385
        w96x36Roto_RF_OX = 3386
        w96x36LeftRoto_RF = 3387
        w96x36RightRoto_RF = 3388
        NW_HOPPER_RATIO_4_TO_1 = 3389
        gIs_OBHalfRnd_1R = 3390
        gIs_OBHalfRnd_2R = 3391
        gIs_OBHalfRnd_3R = 3392
        Parallelogram_Left = 3393
        Parallelogram_LeftDown2 = 3394
        Parallelogram_LeftDown = 3395
        widParallUser = 3396
        widParallRight = 3397
        widParallThreeMullEqn = 3398
        FiberglassPictureOver = 3399
        gds_DoubleHungCottage = 3400
        gds_DoubleHungReverseCottage = 3401
        gds_HingedDoubleHungCottage = 3402
        DblSlidePict = 3403
        DblSlideHorzPict = 3404
        DblSliderHorz = 3405
        WNPictDblSlide = 3406
        WNDblSlider = 3407
        WNPictDblSlider = 3408
        ''' <summary>
        ''' ActiveDoor and the three DrSL aliases after it take no numbers of their own, and 3409 to
        ''' 3412 stay free between WNPictDblSlider at 3408 and cwFrenchDrSL10 at 3413. DrSR10 to
        ''' DrSR14 likewise leave 3414 to 3416 free.
        ''' </summary>
        ActiveDoor = dtDoor
        DrSL10 = dtDoorSL_10
        DrSL12 = dtDoorSL_12
        DrSL14 = dtDoorSL_14
        cwFrenchDrSL10 = 3413
        DrSR10 = dtDoorSR_10
        DrSR12 = dtDoorSR_12
        DrSR14 = dtDoorSR_14
        cwFrenchDrSR10 = 3417
        DrSB10 = dtDoorSB_10
        DrSB12 = dtDoorSB_12
        DrSB14 = dtDoorSB_14
        ''' <summary>
        ''' DrSB10 to DrSB14 and DrDbl leave 3418 to 3421 free. DrDbl equals dtDblDoor, 59, and
        ''' DrDblHingeOnly at 3422 is a separate member.
        ''' </summary>
        DrDbl = dtDblDoor
        DrDblHingeOnly = 3422
        PF_DrDblPatioDoor = 3423
        DrDblSB10 = dtDblDoorSB_10
        DrDblSB12 = dtDblDoorSB_12
        DrDblSB14 = dtDblDoorSB_14
        ''' <summary>
        ''' The aliases DrDblSB10 to DrDblSB14 and DrTrip leave 3424 to 3427 free, and DrQuad below
        ''' leaves 3429 free. PF_DrTripPatioDoor and PF_DrQuadPatioDoor therefore sit at 3428 and
        ''' 3430.
        ''' </summary>
        DrTrip = dtTripDoor
        PF_DrTripPatioDoor = 3428
        DrQuad = dtQuadDoor
        PF_DrQuadPatioDoor = 3430
        cwDrQuad2A_2O2 = 3431
        cwDrQuad1A_3O1 = 3432
        cwDrQuad1A1B_2O1 = 3433
        cwDrQuad1A2B_1O1 = 3434
        PF_DrPentaPatioDoor = 3435
        PF_DrHexaPatioDoor = 3436
        DoubleHung13arch = 3437
        DoubleHung24arch = 3438
        DoubleHung20rect = 3439
        DoubleHung16cut = 3440
        ''' <summary>
        ''' Standard takes wtStandard's value, 1. Unlike the Dr* aliases above, it leaves no gap:
        ''' DoubleHung16cut is 3440 and gds_DoubleHungSecondary 3441. The RDoor aliases below leave
        ''' none either, so PF_RDoor1PatioDoor is 3442.
        ''' </summary>
        Standard = wtStandard
        gds_DoubleHungSecondary = 3441
        RDoor1 = dtRDoor1
        PF_RDoor1PatioDoor = 3442
        RDoor2 = dtRDoor2
        PF_RDoor2PatioDoor = 3443
        RDoor3 = dtRDoor3
        cwFrenchRDoor3 = 3444
        cwRDoorWN3 = 3445
        RDoor4 = dtRDoor4
        cwFrenchRDoor4 = 3446
        RHRDoor2 = dtRHRDoor2
        RDoor10 = dtRDoor10
        RDoor12 = dtRDoor12
        ''' <summary>
        ''' RDoor5 (3447) and RDoor16 (3448) are members of their own. Only RDoor1 to RDoor4,
        ''' RHRDoor2, RDoor10 and RDoor12 equal dtRDoor members, 100 to 106.
        ''' </summary>
        RDoor5 = 3447
        RDoor16 = 3448
        Bay10peakheight = 3449
        cwbay18 = 3450
        cwdhbay18 = 3451
        cwbay28_4 = 3452
        cwdhbay24 = 3453
        cwbay28 = 3454
        cwDHBay28 = 3455
        QtrRdLeft = 3456
        QtrRdRight = 3457
        ParallLeft = 3458
        PF_ParallelogramLeftPatioDoor = 3459
        Pent_parallel = 3460
        ParallRight = 3461
        PF_ParallelogramRightPatioDoor = 3462
        Pent_parallelR = 3463
        PentLeft = 3464
        PentRight = 3465
        TrapLeft = 3466
        PF_TrapezoidRightPatioDoor = 3467
        PF_TrapezoidLeftInEqUnEqPatioDoor = 3468
        PF_TrapezoidRightInEqUnEqPatioDoor = 3469
        TrapRight = 3470
        PF_TrapezoidRightInEqPatioDoor = 3471
        PF_TrapezoidLeftInEqPatioDoor = 3472
        PF_TrapezoidLeftPatioDoor = 3473
        ''' <summary>
        ''' RtTriangleLeft and RtTriangleRight equal wtRtTriangleLeft and wtRtTriangleRight, 34 and
        ''' 35, and they leave no gap between OBQtrRdLeft's neighbours at 3473 and 3474.
        ''' </summary>
        RtTriangleLeft = wtRtTriangleLeft
        RtTriangleRight = wtRtTriangleRight
        OBQtrRdLeft = 3474
        OBQtrRdRight = 3475
        gds_HandSecondaryLeft1 = 3476
        HB_HandSecondaryLeftOX_27_40 = 3477
        gds_HandSecondaryRight1 = 3478
        HB_HandSecondaryRightOX_27_40 = 3479
        gds_OBHandSecondaryLeft = 3480
        gds_OBHandSecondaryRight = 3481
        gds_OBSector = 3482
        OBHalfRnd = 3483
        DoubleHung_1824Radius = 3484
        DoubleHung_1830Radius = 3485
        DoubleHung_1836Radius = 3486
        ''' <summary>
        ''' Sector is wtSector, 44. HB_Sec3SectionTopSash next is 3487, one after
        ''' DoubleHung_1836Radius, so this alias leaves no gap.
        ''' </summary>
        Sector = wtSector
        HB_Sec3SectionTopSash = 3487
        gds_Oval = 3488
        gds_LancetOXO = 3489
        HorzPivot1 = 3490
        HorzPivot2 = 3491
        HorzPivot3_1 = 3492
        HorzPivot1Solid = 3493
        HorzPivot2Solid = 3494
        HorzPivot3_1_Solid = 3495
        HorzPivot3 = 3496
        HorzPivot4 = 3497
        HorzPivot5 = 3498
        HorzPivot_NWs3_10_Archtop = 3499
        DBLSliderVert = 3500
        PicOver4W = 3501
        Bayadj18arch = 3502
        HingedDoor = 3503
        Doorsl = 3504
        UnequalDoubleDoor = 3505
        SW_3Wides = 3506
        SW_3WidesSlidePict = 3507
        SW_3DimWide = 3508
        sw_3DimPlusWide = 3509
        SW_3Wides_PictOver = 3510
        Sl_3x4 = 3511
        Sw2wdsl_odd = 3512
        Sl_4ptWindow = 3513
        SL_Window_StackArchHN_UnequalHalfMoon = 3514
        SL_Window_StackArchEye_UnequalHalfMoon = 3515
        sl_3WdPat1_Archtop = 3516
        WTN_Aw_Nxw = 3517
        Archadjascent3 = 3518
        ArchWN2win = 3519
        ArchWN3win = 3520
        AW_3WinT = 3521
        EllipseAW = 3522
        HB_Ellipse3Section = 3523
        OBEllipse = 3524
        QRLEllipse = 3525
        HB_EllipseQRLOBRect_27_40 = 3526
        HB_EllipseQRROBRect_27_40 = 3527
        OBQRREllipse = 3528
        HB_EllipseOBQRRRect = 3529
        OBQRLEllipse = 3530
        HB_EllipseOBQRLRect = 3531
        NWSec2_Win = 3532
        NWSec3_Win = 3533
        Sector2sections = 3534
        gds_Sector2Sections = 3535
        gds_Sector3Sections = 3536
        Sector3sections = 3537
        Bayadj18archHJ = 3538
        Bayadj18archNPF = 3539
        Bayadj18archNPH = 3540
        HB_DoubleHungWithFlats1624 = 3541
        HB_DoubleHungHalfMoonWithFlats1624 = 3542
        HB_DoubleHungPentagonWithFlats1624 = 3543
        HB_DoubleHungWithFlats2840 = 3544
        HB_DoubleHungHalfMoonWithFlats2840 = 3545
        HB_DoubleHungPentagonWithFlats2840 = 3546
        DoubleHungBay120 = 3547
        DoubleHungBay130 = 3548
        DoubleHungBay140 = 3549
        DoubleHungBay150 = 3550
        DoubleHungBay145 = 3551
        DoubleHungBay245 = 3552
        DoubleHungBay345 = 3553
        DoubleHungBay45 = 3554
        DoubleHungBows10T = 3555
        DoubleHungBows20T = 3556
        DoubleHungBows30T = 3557
        DoubleHungBows40T = 3558
        ArchWN3WinAjsJamb = 3559
        ArchWN5WinAjsJamb = 3560
        gds_DoubleHungSecondory2Equal = 3561
        gds_DoubleHungSecondory3Equal = 3562
        gds_DoubleHungSecondory1Right2Left = 3563
        gds_DoubleHungSecondory3Left1Right = 3564
        gds_DoubleHungSecondoryR = 3565
        gds_DoubleHungSecondoryL = 3566
        cwDrShortLongPatioDoor = 3567
        cwDrSwinging = 3568
        PF_DrQuadShortLeftPanelShort = 3569
        PF_DrQuadShortRightPanelShort = 3570
        cwDRHinged = 3571
        cwDoorWithRail = 3572
        cwDrBarnDoorSingle = 3573
        cwDrBarnDoorDouble = 3574
        cwDrBarnDoorTriple = 3575
        cwDrBarnDoorQuad = 3576
        WN_3dimWN = 3577
        WNCsmtSecondoryL = 3578
        WNCsmtSecondoryR = 3579
        WNCsmtHalfRnd = 3580
        WNHalfRndOX = 3581
        WNDHhalfrnd = 3582
        cwHexagon = 3583
        cwPentagon = 3584
        OctagonTop = 3585
        cwTransomBoth = 3586
        cwPicOver6W = 3587
        cwTransom = 3588
        Eye_2_Sections = 3589
        Eye_3_Sections = 3590
        rDoorWNsidelite = 3591
        Pent_A = 3592
        Pent_B = 3593
        Tri_A = 3594
        Tri_B = 3595
        RDoorSegL = 3596
        Sash1OLSash2ORE = 3597
        Sash1OLSash2CE = 3598
        RDoorSegR = 3599
        Sash1ORSash2OLE = 3600
        Sash1ORSash2CE = 3601
        eRDoorRail = 3602
        eRDoorDRail = 3603
        eRDoorTRail = 3604
        midevioSegR_1_Rail = 3605
        midevioSegR_2_Rail = 3606
        midevioSegR_3_Rail = 3607
        tlBow = 3608
        tlSideRakeTopLeft = 3609
        tlSideRakeBottomRight = 3610
        tlBottomRakeLeft = 3611
        Eyebrow = 3612
        SideRake_TopRight = 3613
        SideRake_BottomLeft = 3614
        BottomRakeRight = 3615
        US_48x36 = 3616
        US_41x36 = 3617
        wt_Slide_Non_Dr_PIC = 3618
        wt_Slide_Non_Dr_PIC_Cont = 3619
        wt_Slide_Non_Dr_PIC_CV = 3620
        wt_Slide_Non_Dr_PIC_Hrz = 3621
        wt_SSlide_Non_Dr_PIC = 3622
        wtSingleCircle = 3623
        wtSHArch = 3624
        wtSHRound9H = 3625
        wtSHRound4 = 3626
        wtSHLHRect = 3627
        wtSHRHRect = 3628
        wtSHLH7 = 3629
        wtSHRH7 = 3630
        wtCsmntRHRect = 3631
        wtCsmntLHRect = 3632
        wt2CSmntFF = 3633
        wt2CSmntPF = 3634
        wt3DHHRect = 3635
        wt4DHHRect = 3636
        wtCsmntRHRound = 3637
        wtSHRound = 3638
        wtSHRound9F = 3639
        wtSHRound44F = 3640
        wtRectangular = 3641
        wt9SqSHFF = 3642
        wt9SqSHPF = 3643
        wtSHRoundPF = 3644
        wtSHRoundFF = 3645
        wtSHRound9S = 3646
        wtQuad44FF = 3647
        wtQuadPF = 3648
        wtCsmntPF = 3649
        wtCsmntFF = 3650
        wtTrapq9FF = 3651
        WtTrap1LH = 3652
        WtTrap1RH = 3653
        wtTrapLHFF = 3654
        wtTrapLHPF = 3655
        wtTrapRHFF = 3656
        wtTrapRHPF = 3657
        wtFF90 = 3658
        wtPF90 = 3659
        wtTrapezoidFF1 = 3660
        wtSHCirc9FF = 3661
        wtSHCirc9P = 3662
        wtTrapqLH = 3663
        wtTrapq9RH = 3664
        wtTrapqFF = 3665
        wtFF90sect = 3666
        wtPF90sect = 3667
        wtGothicSect9F = 3668
        wtSquareSect9F = 3669
        wtTrapz9PFLH = 3670
        wtTrapz9PFRH = 3671
        wtTriangle7P = 3672
        wtGothicSect9P = 3673
        wt3Wide2High1 = 3674
        wt3Wide2High6 = 3675
        wt3Wide2HBlock1 = 3676
        wt3Wide2HBlock14 = 3677
        wt5Lite1 = 3678
        wt5Lite6 = 3679
        wt5LiteBlock1 = 3680
        wt5LiteBlock21 = 3681
        wt2Narrow3HBlock1FF = 3682
        wtSHSector = 3683
        wtDHSector = 3684
        wtRHSectors = 3685
        wtLHSectors = 3686
        wtRH2Sectors = 3687
        wtLH2Sectors = 3688
        wt2CSmntLH7 = 3689
        wt2CSmntRH7 = 3690
        wtSHRHAng = 3691
        wtDHRHAng = 3692
        wtSHFFAng = 3693
        wtIsoSHLHQuadFF = 3694
        wtIsoSHLHQuadPF = 3695
        wtDHFFAng = 3696
        wtSHPFAng = 3697
        wtDHPFAng = 3698
        wtSHLHAng = 3699
        wtIsoDHLHQuadFF = 3700
        wtDHLHAng = 3701
        wtArchDH7RH = 3702
        wtArchSH7RH = 3703
        wtArchDH7LH = 3704
        wtArchSH7LH = 3705
        wtHalfEllipse = 3706
        wt2Large1AFF = 3707
        wt2Large1Circle = 3708
        wt2Large1Gothic = 3709
        wt2Large1APF = 3710
        wt2Large1QV = 3711
        wt3Large1Circle = 3712
        wt3Large1Gothic = 3713
        wt3Large1PF = 3714
        wtSHEllipse = 3715
        wtDHEllipse = 3716
        wtSHRound2CRL = 3717
        wtCSmnt1HRnd = 3718
        wtCSmnt1QRnd = 3719
        wtSHCSmnt1QRnd = 3720
        wtCsmt2Round = 3721
        wtSHRound2HH = 3722
        wt3class = 3723
        wt3PickAwn = 3724
        wtCWPentagon = 3725
        wtCWHexagon = 3726
        wtSWOctagonTop = 3727
        wtSH2Sectors = 3728
        wtGar1HRnd = 3729
        wtGar1Gothic = 3730
        wtGar1Arch = 3731
        wtGarble1ArchSashUp = 3732
        wtGarble1ArchSash3U = 3733
        wtGar2HRnd = 3734
        wtGar2Gothic = 3735
        wtGarble2ArchSashXO = 3736
        wtGarble2ArchSash3U3X = 3737
        wtGarble2ArchSashOX = 3738
        wtGar3HRnd = 3739
        wtCrdSHArch = 3740
        wtCrdSH = 3741
        wtCrdSHSDL = 3742
        wtCrdDH = 3743
        wtCrdDH3X = 3744
        wtCrdDH1X = 3745
        wtCrdDHGar = 3746
        wtCrdDHArch = 3747
        wtCrdCasement = 3748
        wtCrdCsmntSDL = 3749
        wtSHSDLWTrans = 3750
        wtDHWTrans = 3751
        wtHalfSDLOverTrans = 3752
        wtDoorHalfRndCsmnts = 3753
        wtDH2SecTrips = 3754
        wtSHWTrans = 3755
        wtSH2CWTrans = 3756
        wt2SDLO1SHWTr = 3757
        wt2SDLO1SWTr = 3758
        wt2SDLO1HRnd = 3759
        wtPicOver3W = 3760
        wt3Stack = 3761
        wtSSorDSorTHWide = 3762
        wt3WOverPic = 3763
        wt5Wide1FF = 3764
        wt5Wide2FF = 3765
        wt5Wide1PF = 3766
        wt5Wide2PF = 3767
        wt3W3W = 3768
        wt3WPic3W = 3769
        wtLRake2W = 3770
        wtLRake3W = 3771
        wtScallopSplit = 3772
        wtRRake2W = 3773
        wtRRake3W = 3774
        wtPicPICSH = 3775
        wtPicSHPic = 3776
        wtPicSHSH = 3777
        wtSHPicPic = 3778
        wtSHPicSH = 3779
        wtSHPicPicSH = 3780
        wtSHPicPicPicSH = 3781
        wtDHPicPicDH = 3782
        wtDHPicPicPicDH = 3783
        wtAWnOver3LPic = 3784
        wtPicOver2W = 3785
        wt2WOver2W = 3786
        wt3WOver3W = 3787
        wtSHSHPic = 3788
        wtSHPic = 3789
        wtPicSH = 3790
        wtSHSHSH = 3791
        wt2WOverPic = 3792
        wt2SDLO = 3793
        wtPicOver2W_WOTrans = 3794
        wt4WideClass = 3795
        wt4WideClass1APF = 3796
        wt4WideClass2SDLOPF = 3797
        wt3WideClass = 3798
        wt3WideClass1SDLO = 3799
        wt3Partial2Sec = 3800
        wt1HexFix = 3801
        wt5WideOctBlock = 3802
        wt2HexToHalfBlock = 3803
        wtSHWHalfOct2 = 3804
        wtDHWHalfOct2 = 3805
        wt2WideHalfOct2Block = 3806
        wt4PSect1ACRL = 3807
        wt7PSect1ACRL = 3808
        wt3PSectSdlt = 3809
        wt4PowerBayDblHung2 = 3810
        wtBayDH_Ellipse = 3811
        wt4PowBayXOX2 = 3812
        wtCrdGar3U1X_3X = 3813
        wtBayXOX = 3814
        wtCrdGar3X1U_3X_4X = 3815
        wtBayOXO = 3816
        wtCrdGar4X1U_3X_4X = 3817
        wtBayXOXO = 3818
        wtBayXOXO34 = 3819
        wtBayOXXO = 3820
        wtVenet2HSill = 3821
        wtVenetian2HRound = 3822
        wtVenetian2HPatio = 3823
        wtVenet3HSill = 3824
        wtVenetian3HRound = 3825
        wtVenetian3HPatio = 3826
        wt5Blind = 3827
        wt12Blind = 3828
        wtPatio5Blinds = 3829
        wtPatioBlinds = 3830
        wt2PicBlindsV = 3831
        wtPlantationShutters = 3832
        wtPatioShutters = 3833
        wtSFDoorSidelite = 3834
        wtSFDoorSidelite1E = 3835
        wtSFDoorSidelite2E = 3836
        wtPicTransomG = 3837
        wtPicTransomGSDL = 3838
        wtSHPicG = 3839
        wtG3Wide = 3840
        wtDDSlideG = 3841
        wtG3WideDDSlide = 3842
        wtSliderPicBottom = 3843
        wtCasementPicTop = 3844
        wtCasementPicBottom = 3845
        wtSliderPicTop = 3846
        wtSHPicTop = 3847
        DLOBF = 3848
        DLOB = 3849
        DLOBDT = 3850
        DLOADTHLXL = 3851
        DLOADTHLXW = 3852
        DLOADTHLXWDT = 3853
        DLOADTHLXWW = 3854
        DLOADTHLXWWDT = 3855
        DLOATLB = 3856
        DLOATLBDT = 3857
        DLOATRB = 3858
        DLOATRBDT = 3859
        DLOCS1R = 3860
        DLOCS1L = 3861
        HorNonArchDual = 3862
        HorNonArchSingle = 3863
        HorNonArchSingleLeftSash = 3864
        HorNonArchSingleRightSash = 3865
        HorNonArchSingleFixed = 3866
        HorNonArchTriple = 3867
        HorNonArchDualRight = 3868
        HorNonArchDualLeft = 3869
        HorNonArchDualRightFixed = 3870
        HorNonArchDualLeftFixed = 3871
        HorInArchSingle = 3872
        HorInArchDual = 3873
        HorInArchTriple = 3874
        HorInArchDualSunburst = 3875
        HorInArchSingleLeftFixed = 3876
        HorInArchDualRightFixed = 3877
        HorInArchTripleRightFixed = 3878
        HorInArchSingleRightSash = 3879
        HorInArchDualRightSash = 3880
        HorInArchTripleRightSash = 3881
        PAW_PAIR = 3882
        PAW_PROVIA = 3883
        PAW_PROVIA_LIFESTYLE_SERIES = 3884
        PGW_PREMIER = 3885
        PGW_PLATINUM = 3886
        eDCO = 3887
        eAWN = 3888
        eAPA = 3889
        eFIX = 3890
        eGLI = 3891
        ePIC = 3892
        NFRC2DCrossCheck = 3893
        NFRC2DWorksheet = 3894
        ARCHED_TOP_HALF_CIRCLE = 3895
        IEWDWN1 = 3896
        IEWDFN1 = 3897
        IEWDBH1 = 3898
        IEWDUS1 = 3899
        IEWDUT1 = 3900
        AWDWN1 = 3901
        HWDWN1 = 3902
        HWDFN1 = 3903
        HWDDH1 = 3904
        PATDR1 = 3905
        PATDR2 = 3906
        TRANS = 3907
        GREENH = 3908
        AWDOB1 = 3909
        SQRTG1 = 3910
        PA = 3911
        DoorDouble = 3912
        DoorSingle = 3913
        DoorTwoPlusDivider = 3914
        CORNER_ROUND = 3915
        HALF_ROUND = 3916
        TRIANGLE_LOWER_ROUND_RIGHT = 3917
        TRIANGLE_LOWER_ROUND_LEFT = 3918
        TRIANGLE_UPPER_ROUND_RIGHT = 3919
        TRIANGLE_UPPER_ROUND_LEFT = 3920
        Picture_NoTransom = 3921
        HopperOB = 3922
        HopperIB = 3923
        BatchBay = 3924
        RatioUpArc = 3925
        RatioLeftArc = 3926
        RatioRightArc = 3927
        CircleTop = 3928
        CircleLeft = 3929
        CircleRight = 3930
        wtnDHSecRail_3032_1W = 3931
        wtnDHSecRail_2030_2W = 3932
        wtnSecRail_3032_2W_1Rail = 3933
        wtnSecRail_2032_2W_2Rail = 3934
        ''' <summary>
        ''' wtnSecRail_2032_2W_3Rail is 3935, the largest value in the enum and well within Integer.
        ''' The alias None follows it, and a member added after None without a value would take 1
        ''' and equal wtStandard. The wtnSecRail members here are separate from those at 375 to 378
        ''' and 395 to 398.
        ''' </summary>
        wtnSecRail_2032_2W_3Rail = 3935
#End Region

        ' Further names that the other parts use.
        None = wtUnknown
    End Enum

    ''' <summary>
    ''' Values 0 to 14 name requests and 21 to 27 name engine steps. The enum is Integer, so
    ''' CType(8, WorkControlTypes) or CType(20, WorkControlTypes) compiles and runs even though no
    ''' member holds 8 or 20. Enum.IsDefined is what separates such values from members.
    ''' </summary>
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
        ''' <summary>
        ''' wcDoEdit is 7, the last implicit value before the explicit 9.
        ''' </summary>
        wcDoEdit
        ''' <summary>
        ''' No member takes 8, and from here the values run 9 to 14.
        ''' </summary>
        wcDoDelete = 9
        wcDoCreate
        ''' <summary>
        ''' wcDefault is 11. A variable left unassigned holds 0, so it compares unequal to
        ''' wcDefault.
        ''' </summary>
        wcDefault
        wcNone
        wcDoPrintSave
        ''' <summary>
        ''' wcDoFileExport is 14, the last request value, and 15 to 20 are free before GetDLOs.
        ''' </summary>
        wcDoFileExport

        ''' <summary>
        ''' The drawing engine's own work steps, numbered from 20 upward. A name given as another
        ''' member is a caller's name for that step: loading and sizing a drawing (Production),
        ''' drawing it into its picture box (GetPicName), saving it to the export file
        ''' (SaveExport) and bar work (DoBar).
        ''' </summary>
        Production = wcDoAll
        ''' <summary>
        ''' GetDLOs is 21. Production, placed before it, takes wcDoAll's value, 0, so no member
        ''' takes 20, and GetDLOs gets 21 from its own explicit value.
        ''' </summary>
        GetDLOs = 21
        GetPicName = 22
        ''' <summary>
        ''' PreviewAll, OverrideSave and SetDrawName, at 23, 24 and 26, have no second name in this
        ''' enum.
        ''' </summary>
        PreviewAll = 23
        OverrideSave = 24
        SaveExport = 25
        SetDrawName = 26
        DoBar = 27
        ''' <summary>
        ''' Calculating resolves through Production to wcDoAll, 0, and Zoom_CurrentDetail below does
        ''' the same. Four names therefore share 0, and Enum.ToString on 0 may return any of them.
        ''' </summary>
        Calculating = Production
        ''' <summary>
        ''' Drawing and Work_CurrentDetail both resolve through GetPicName to 22, and Actions
        ''' resolves through SaveExport to 25.
        ''' </summary>
        Drawing = GetPicName
        Actions = SaveExport
        InteractiveControl = DoBar
        Zoom_CurrentDetail = Production
        Work_CurrentDetail = GetPicName
        ''' <summary>
        ''' wkBARSELECT, wkSETBAR, InteractiveControl and DoBar are all 27. Visual Basic runs only
        ''' the first matching Case, so in a Select Case that gives two of these their own Case
        ''' clauses, only the first clause runs for 27.
        ''' </summary>
        wkBARSELECT = DoBar
        wkSETBAR = DoBar
#End Region

    End Enum


End Namespace
