' Integer-backed enumerations of bar work types, corners, entity-info codes, facing, grille
' patterns and hub types used by the drawing interfaces. BarWorkTypes is what
' IBLBusDrawingLogic.StartWork, EditBar and StandardBars take and GetBarType returns, and
' EntityInfoTypes selects the value GetEntityInfo returns. Each enum lists its own numbers first,
' then a long set of further names. Many of those names equal an earlier member, so several names
' often share one number. Code that stores, compares or switches on these values sees only the
' number, which makes the shared names interchangeable and leaves unused numbers without a name.
Namespace Interfaces.BLDraw
	''' <summary>
	''' Members 0 to 31 are the enum's own numbers. 0 is bwNone, which is also what an unset
	''' BarWorkTypes variable holds.
	''' </summary>
	Public Enum BarWorkTypes As Integer
		bwNone = 0
		bwHorzFull = 1
		bwVertFull = 2
		bwHorzSeg = 3
		bwVertSeg = 4
		bwArc = 5
		bwArcSeg = 6
		bwOffset = 7
		bwOffSetSeg = 8
		bwCircle = 9
		bwElliptical = 10
		bwSelectBar = 11
		bwPrairie = 12
		bwGothic = 13
		bwDiamond = 14
		bwRadius = 15
		bwStandard = 16
		bwEdit = 17
		bwReSize = 18
		bwDelete = 19
		bwDefault = 20
		bwBreak = 21
		bwCenter = 22
		bwCenterHorz = 23
		bwCenterVert = 24
		bwMirror = 25
		bwMirrorHorz = 26
		bwMirrorVert = 27
		bwJoinBars = 28
		bwMove = 29
		bwMoveHorz = 30
		bwMoveVert = 31
		''' <summary>
		''' Names the drawing engine (024, 005, 010) uses. A name given as another member stands for it;
		''' the others take their own numbers from 100 upward, in the order the engine first names them.
		''' </summary>
		WorkType_Default = 100
		''' <summary>
		''' After WorkType_Default the own numbers rise but leave gaps: 119, 120, 217 and 220 to
		''' 223, among others, are never assigned. A raw integer such as 119 converted to
		''' BarWorkTypes therefore has no name, and Enum.IsDefined reports False for it.
		''' </summary>
		WorkType_SubtractionVolume = 101
		WorkType_IntersectionVolume = 102
		WorkType_BarSideSurroundSupport = 103
		BF = 104
		BOD = 105
		BF_COMMON_DOG_LEG = 106
		BF_HORIZONTAL = 107
		BF_VERTICAL = 108
		BarFrame_Top = 109
		BarFrame_Bottom = 110
		BorderFrames = 111
		bwtBorderGlass = 112
		bwtTopBarsOnSide = 113
		wt_SASHDepth = 114
		TopHalfBars = 115
		HVABar = 116
		FullBar = 117
		SpecialBar = 118
		''' <summary>
		''' BreakVert is 3 and BreakHorz is 4, the numbers of bwHorzSeg and bwVertSeg, so a value of
		''' 3 matches BreakVert and bwHorzSeg alike in any comparison.
		''' </summary>
		BreakVert = bwHorzSeg
		BreakHorz = bwVertSeg
		Horz = 121
		Vert = 122
		BarWorkFullLH = 123
		BarWorkHor = 124
		BarWorkVert = 125
		BarWorkGsicArcStckr = 126
		Piece = 127
		HorzMul = 128
		VertMul = 129
		Offset = bwOffset
		BAR = 130
		SIDELITE = 131
		TG_LEFT = 132
		TG_DOWN = 133
		btBLRightLeft = 134
		btHorizontal = 135
		btVertical = 136
		btNone = 137
		btDiamond = 138
		btDiamondPS = 139
		btUser = 140
		btArc = 141
		btMirrorBarTop = 142
		btMirrorBarLeft = 143
		btStdDiamond = 144
		btStdPrairie = 145
		btStdGothic = 146
		btStdOther = 147
		btStdDefault = 148
		HorizRule = 149
		VertRule = 150
		ArcSegment = 151
		AngleRule = 152
		LineSeg = 153
		''' <summary>
		''' ArcSeg and Circle equal bwArcSeg (6) and bwCircle (9). In a Select Case, a Case for one
		''' of a pair placed after a Case for the other can never be reached.
		''' </summary>
		ArcSeg = bwArcSeg
		Circle = bwCircle
		FullArc = 154
		Rider = 155
		BAR_SPLIT_UP_DOWN = 156
		BAR_SPLIT = 157
		BAR_UP_DOWN = 158
		BAR_LEFT_RIGHT = 159
		bwVertical = 160
		Spoke = 161
		SectorHorizontal = 162
		HorizontalArc = 163
		Horizontal = 164
		VBar = 165
		SecSpokeL2 = 166
		DoubleVBar = 167
		bwSawCutsEndSpkPMA = 168
		bwSawCuts = 169
		wbDefault = 170
		Arcbar_ArcLite = 171
		Arcbar_Verticallite = 172
		bwHVA = 173
		bwHVB = 174
		bwCircleRadial = 175
		BAR_BACK = 176
		BAR_MIDDLE = 177
		BAR_ANGLE_LEFT = 178
		wt_Rect = 179
		wt_Left = 180
		wt_Hub = 181
		wt_VertHub_SashBar = 182
		wt_VertHub = 183
		wtType1 = 184
		wtType3 = 185
		wtType2 = 186
		wtType4 = 187
		wtType7 = 188
		wtType8 = 189
		wtType5 = 190
		wtType6 = 191
		wtType20 = 192
		wtType9 = 193
		eHorizonal = 194
		eVertical = 195
		eHandiAccessVerticalMullion = 196
		BLDrawBarWork_RIGHT_CLIENT_STOP = 197
		BW_6CWV = 198
		BW_CVB = 199
		BW_CHB = 200
		BW_VCBUN = 201
		Vertical = bwVertical
		bw_radial = 202
		CenterChop = 203
		binUserRadius = 204
		binArcBars = 205
		binMirror = 206
		binSegHorizontal = 207
		binSegVertical = 208
		binArcTop = 209
		binArcLeft = 210
		Region = 211
		Both = 212
		Angled = 213
		Jamb = 214
		Mirror_Top_Bottom = 215
		Mirror_Left_Right = 216
		''' <summary>
		''' The value 0 has four names: bwNone, NotSet, None and [New]. Enum.ToString on it returns
		''' one of them with no guarantee which, so log or persist the number rather than the name.
		''' </summary>
		NotSet = bwNone
		Break = bwBreak
		Center = bwCenter
		Recreate_Existing_Bar = 218
		Complex_Bar = 219
		''' <summary>
		''' Aliases can chain. Full_Bar_Width is BarWorkHor (124) and FULLHORBAR later names
		''' Full_Bar_Width, so all three are 124, and changing BarWorkHor's number moves all of them
		''' together.
		''' </summary>
		Full_Bar_Height = BarWorkVert
		Full_Bar_Width = BarWorkHor
		Grill_Height = binSegVertical
		Grill_Width = binSegHorizontal
		Arc_Width = 224
		Arc_Height = 225
		Super_Offset_Arc_Width = binArcBars
		Super_Offset_Arc_Height = 227
		Special_Shape_Panel = binUserRadius
		Cut_Custom_Grill = 229
		Include_Bar_2 = bwSelectBar
		Join = 231
		BWT_OverlayVarRed = 232
		BWT_OverlaySashCustomerRed = 233
		BWT_OverlayVarBlue = 234
		BWT_Full_Hor_Bar = 235
		BWT_Seg_Hor_Bar = 236
		BWT_Full_Vert_Bar = 237
		BWT_Seg_Vert_Bar = 238
		BWT_Full_Offset_Bar = 239
		BWT_Seg_Offset_Bar = 240
		eBarVerticalOffset = 241
		eBarHorizonalOffset = 242
		eBarHorizonal = 243
		eBarVertical = 244
		WK_UNKNOWN = 245
		WK_HFBAR = 246
		WK_HSBAR = 247
		WK_VFBAR = 248
		WK_VSBAR = 249
		WK_OFFSET_FULLBAR = 250
		WK_OFFSET_SEGBAR = 251
		WK_ARC = 252
		WK_ELLIPSE = 253
		WK_CIRCLE = 254
		WK_GOTHIC = 255
		WK_HORIZMIRROR = 256
		WK_VERTMIRROR = 257
		None = bwNone
		HorzBar = 258
		VertBar = 259
		HorzRdrBar = 260
		VertRdrBar = 261
		OffsetBar = 262
		BreakBar = 263
		ArcBar = 264
		CirBar = 265
		DraggedArc = 266
		DrgOffsetBar = 267
		JoinBar = Join
		MirrorXBar = 269
		MirrorYBar = 270
		CenterBar = 271
		DraggedBar = 272
		SelectBar = bwSelectBar
		FULLHORBAR = Full_Bar_Width
		SEGHORBAR = Grill_Width
		FULLVERTICALBAR = Full_Bar_Height
		SEGVERTICALBAR = Grill_Height
		BAROFFSET = Arc_Width
		BAROFFSETSEG = Arc_Height
		BARARC = Super_Offset_Arc_Width
		BARCIRCLE = Super_Offset_Arc_Height
		''' <summary>
		''' The brackets let the keyword New serve as a member name.
		''' </summary>
		[New] = bwNone
		bwtGlass = 281
		Radius = bwRadius
		Diamond = bwDiamond
		Gothic = bwGothic
		''' <summary>
		''' Square at 282 is the highest number here. A new member needs a number not yet used, or
		''' it silently becomes another name for the member that already holds that number.
		''' </summary>
		Square = 282
	End Enum

	''' <summary>
	''' There are eight base corners, 0 to 7, and every other name is an alias of one of them,
	''' except eEE and eWE at 100 and 101.
	''' </summary>
	Public Enum CornerTypes As Integer
		''' <summary>
		''' ctBLv is 0, so an unset CornerTypes variable reads as ctBLv, BL, crtLowerLeft,
		''' BottomLeft or eSW.
		''' </summary>
		ctBLv = 0
		ctBRv = 1
		ctTLv = 2
		ctTRv = 3
		ctTLh = 4
		ctTRh = 5
		ctBLh = 6
		ctBRh = 7
		''' <summary>
		''' Names the drawing engine (024, 005, 010) uses. A name given as another member stands for it;
		''' the others take their own numbers from 100 upward, in the order the engine first names them.
		''' </summary>
		TL = ctTLv
		crtUpperLeft = ctTLv
		cnrTL = ctTLv
		TopLeft = ctTLv
		UL = ctTLv
		eNW = ctTLv
		TR = ctTRv
		crtUpperRight = ctTRv
		cnrTR = ctTRv
		TopRight = ctTRv
		UR = ctTRv
		eNE = ctTRv
		BL = ctBLv
		crtLowerLeft = ctBLv
		BottomLeft = ctBLv
		eSW = ctBLv
		BR = ctBRv
		crtLowerRight = ctBRv
		BottomRight = ctBRv
		eSE = ctBRv
		tl_Horz = ctTLh
		crtUpperLeftHorz = ctTLh
		eWN = ctTLh
		tr_Horz = ctTRh
		crtUpperRightHorz = ctTRh
		eEN = ctTRh
		bl_Horz = ctBLh
		crtLowerLeftHorz = ctBLh
		br_Horz = ctBRh
		crtLowerRightHorz = ctBRh
		''' <summary>
		''' eEE and eWE are the only own numbers beyond 7, and no other member shares 100 or 101.
		''' </summary>
		eEE = 100
		eWE = 101
	End Enum

	''' <summary>
	''' These are the codes passed as infoType to IBLBusDrawingLogic.GetEntityInfo, which returns a
	''' Double for the entity at entityIndex. The base codes sit in groups 0 to 6, 10 to 17, 20 to
	''' 26 and 40, leaving gaps such as 7 to 9 unnamed.
	''' </summary>
	Public Enum EntityInfoTypes As Integer
		Pointer = 0
		EntityType = 1
		LayerName = 2
		EntityName = 3
		Color = 4
		Handle = 5
		Visible = 6
		''' <summary>
		''' X1 to Y4 give four points as X and Y pairs, codes 10 to 17. StartX, EndX, Start2X and
		''' End2X, with their Y partners, alias them in that order.
		''' </summary>
		X1 = 10
		Y1 = 11
		X2 = 12
		Y2 = 13
		X3 = 14
		Y3 = 15
		X4 = 16
		Y4 = 17
		CenterX = 20
		CenterY = 21
		Radius = 22
		StartAngle = 23
		EndAngle = 24
		MajorAxis = 25
		MinorAxis = 26
		Text = 40
		''' <summary>
		''' Names the drawing engine (024, 005, 010) uses. A name given as another member stands for it;
		''' the others take their own numbers from 100 upward, in the order the engine first names them.
		''' </summary>
		EntityIndex = Pointer
		EntityLayer = LayerName
		EntityColor = Color
		EntityHandle = Handle
		StartX = X1
		StartY = Y1
		EndX = X2
		EndY = Y2
		Start2X = X3
		Start2Y = Y3
		End2X = X4
		End2Y = Y4
		CenterPointX = CenterX
		CenterPointY = CenterY
		CircleX = CenterX
		CircleY = CenterY
		''' <summary>
		''' XRadius, YRadius and MinorAxisFactor are own numbers 27 to 29, placed among the aliases.
		''' </summary>
		XRadius = 27
		YRadius = 28
		MinorAxisFactor = 29
		Type = EntityType
		EI_ENTITY_TYPE = EntityType
		eitEntityType = EntityType
		EntityKey = Handle
		''' <summary>
		''' Aliases can chain here too: XValue names StartX, which names X1, so XValue, Location_X
		''' and solidX0 all pass 10 to GetEntityInfo.
		''' </summary>
		XValue = StartX
		Location_X = StartX
		LowerLeftX_Start = StartX
		PtrP1X = StartX
		lineX0 = StartX
		EnityStartPosX = StartX
		eiLineStartPointX = StartX
		entX1 = StartX
		np1_x = StartX
		solidX0 = StartX
		YStart = StartY
		LowerLeftY_Start = StartY
		PtrP1Y = StartY
		lineY0 = StartY
		EntityStartPosY = StartY
		eiLineStartPointY = StartY
		itStartPointY = StartY
		ei_StartPtY = StartY
		ENT_StartY = StartY
		entY1 = StartY
		rise_bottom = StartY
		Bottom_of_Entity = StartY
		solidY0 = StartY
		itEndX = EndX
		PtrP2X = EndX
		eiLineEndPointX = EndX
		EntityEndPosX = EndX
		MiddleX_Start = EndX
		np2_x = EndX
		solidX1 = EndX
		itEndY = EndY
		itEndPointY = EndY
		ENT_EndY = EndY
		entityinfo_EndY = EndY
		INFO_ENDY = EndY
		eiLineEndPointY = EndY
		EntityEndPosY = EndY
		PtrP2Y = EndY
		entY2 = EndY
		Top_of_Entity = EndY
		rise_top = EndY
		MiddleY_Start = EndY
		eiEntityY = EndY
		lineYHt = EndY
		solidY1 = EndY
		''' <summary>
		''' solidY2 and solidY3 are Start2Y (15) and End2Y (17), while solidY1 is EndY (13).
		''' </summary>
		solidY2 = Start2Y
		solidY3 = End2Y
		itCenterX = CenterX
		ENT_CenterX = CenterX
		ei_CtrPtX = CenterX
		eiArcCenterX = CenterX
		ei_CtrPtACutOut = CenterX
		CParam0 = CenterX
		itCenterY = CenterY
		ENT_CenterY = CenterY
		ei_CtrPtY = CenterY
		eiArcCenterY = CenterY
		center_top = CenterY
		CParam1 = CenterY
		itRadius = Radius
		rad = Radius
		ENT_Radius = Radius
		entR = Radius
		eiArcRadius = Radius
		INFO_RADIUS = Radius
		EntityInfoRadius = Radius
		CParam2 = Radius
		''' <summary>
		''' height is an alias of Radius, so asking for height returns the same value as Radius,
		''' code 22.
		''' </summary>
		height = Radius
		SecondaryRadius = MajorAxis
		BeginAngle = StartAngle
		CParam3 = StartAngle
		CParam4 = EndAngle
	End Enum

	''' <summary>
	''' None is 0 and is the default. ftLeft and ftRight are only aliases of Left (1) and Right (2),
	''' so no member holds 10 or more.
	''' </summary>
	Public Enum FacingTypes As Integer
		None = 0
		Left = 1
		Right = 2
		''' <summary>
		''' Names the drawing engine (024, 005, 010) uses. A name given as another member stands for it;
		''' the others take their own numbers from 10 upward, in the order the engine first names them.
		''' </summary>
		ftLeft = Left
		ftRight = Right
	End Enum

	''' <summary>
	''' Starburst is 0, so an unset GrillePatterns variable reads as Starburst, not as an empty
	''' pattern. The own numbers run from 0 to 18 and then from 100 upward.
	''' </summary>
	Public Enum GrillePatterns As Integer
		Starburst = 0
		Sunburst = 1
		Internal = 2
		SpokesOnly = 3
		HubsOnly = 4
		SectorOnly = 5
		UseLitesWideInfo = 6
		SunburstSector = 7
		OutsideGrill = 8
		OutsideSectGrill = 9
		ExtSectorSunGrill = 10
		SectorSunGrill = 11
		SpokeOnlySect = 12
		SpokeOSSect = 13
		SpokeGrillOBSect = 14
		SectorStarGrillOnly = 15
		CircularHubInEllipse = 16
		SpecialOutsideSectGrillForSummitLP08 = 17
		SpokesOnlyFromCorner = 18
		''' <summary>
		''' Names the drawing engine (024, 005, 010) uses. A name given as another member stands for it;
		''' the others take their own numbers from 100 upward, in the order the engine first names them.
		''' </summary>
		GrilleSegHorz = 100
		GrilleSectVert = 101
		GrilleArchSplitVertDownUp = 102
		grilleRadial = 103
		GrilleVert = 104
		GrilleHorz = 105
		GrilleOnSpot = 106
		GrilleSunburst = 107
		GrillePie = 108
		GrilleArchSplitToBottom = 109
		GrilleSectVertSplit = 110
		GrilleExtSegSpokes = 111
		GrilleSegSpokes = 112
		GrilleCircle = 113
		GrilleArchSplitToDown = 114
		GrilleCurvVert = 115
		GrilleExtSunSpokes = 116
		GrilleRect = 117
		GrilleVertBars = 118
		gpConcave = 119
		gpRadial = 120
		gpOpenBottom = 121
		gpPaneEq = 122
		gpPermuted_Asterisk = 123
		gpPermuted_VerticalSpokes = 124
		gpPermuted_Radial_Spoke = 125
		gpPermuted_HorizontalSpoke = 126
		gpPermuted_Radial_Spoke2 = 127
		gpPermuted_Horizontol_VJogs = 128
		gpPermuted_NorthSouthBars = 129
		Variation_3 = 130
		gpSeg_SubDiv_Horz = 131
		gpOA_SubDiv_Horz = 132
		gpHub_Back_Horizontal = 133
		gpHub_Front_Horizontal = 134
		gpHub_Front_Prime_Horizontal = 135
		gpHub_Back_Sector_Horizontal = 136
		gpHub_Front_Sect = 137
		gpSeg_SectV = 138
		gpSeg_Sect = 139
		gpSpoke = 140
		gpHub_Sector = 141
		''' <summary>
		''' Sector aliases SectorOnly (5) and Radial aliases gpRadial (120), so each of those
		''' numbers has two names.
		''' </summary>
		Sector = SectorOnly
		gpSunSect_Back_Horz = 142
		gpSunSect_Pri_Horz = 143
		gpOA_Sect = 144
		gpSect_OneHorz = 145
		Radial = gpRadial
		Custom = 146
		''' <summary>
		''' GrillePatterns.Square is 147 while BarWorkTypes.Square is 282. Converting one enum to
		''' the other through Integer keeps the number, not the meaning of the name.
		''' </summary>
		Square = 147
		Star = 148
	End Enum

	''' <summary>
	''' Radius is 0 and None is 6, so an unset HubTypes variable reads as Radius rather than None.
	''' </summary>
	Public Enum HubTypes As Integer
		Radius = 0
		DistanceToDLO = 1
		Percentage = 2
		AngleOfSpoke = 3
		CenterSpoke = 4
		SolidHubPercentage = 5
		None = 6
		SolidHubRadius = 7
		ThirdXHalfY = 8
		RadiusAtBottom = 9
		PercentageAtBottom = 10
		''' <summary>
		''' Names the drawing engine (024, 005, 010) uses. A name given as another member stands for it;
		''' the others take their own numbers from 100 upward, in the order the engine first names them.
		''' </summary>
		Round = 100
		''' <summary>
		''' htRound shares 100 with Round, and the own numbers then run from 101 to 112 with no
		''' gaps.
		''' </summary>
		htRound = Round
		Flat = 101
		htSolid = 102
		htReeded = 103
		htTrapazoid = 104
		htRectangle = 105
		htOval = 106
		htArched = 107
		Stars = 108
		Stars1 = 109
		Curves = 110
		CurvesPCT = 111
		Hub = 112
	End Enum
End Namespace
