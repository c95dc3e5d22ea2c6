Namespace Interfaces.BLDraw
	''' <summary>
	''' Every member has an explicit number, so inserting a member does not shift the others.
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
	End Enum

	''' <summary>
	''' Each corner code appears twice, with a v suffix for 0 to 3 and with an h suffix for 4 to 7.
	''' </summary>
	Public Enum CornerTypes As Integer
		ctBLv = 0
		ctBRv = 1
		ctTLv = 2
		ctTRv = 3
		ctTLh = 4
		ctTRh = 5
		ctBLh = 6
		ctBRh = 7
	End Enum

	''' <summary>
	''' The numbers have gaps after 6, 17 and 26. Code must use the named members rather than loop
	''' from 0 upward.
	''' </summary>
	Public Enum EntityInfoTypes As Integer
		Pointer = 0
		EntityType = 1
		LayerName = 2
		EntityName = 3
		Color = 4
		Handle = 5
		Visible = 6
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
	End Enum

	Public Enum FacingTypes As Integer
		None = 0
		Left = 1
		Right = 2
	End Enum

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
	End Enum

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
	End Enum
End Namespace
