' Resizes an arch-topped window drawing by pairing reference points found in the current model
' with target positions built from the entered dimensions. Resize first sets DimB as the height of
' the sides and DimC as the height of the crown, then picks the anchor builder for g_WinType. Each
' builder fills the anchor array and the two index lists, and refills m_vaOuterArcInfo with the
' old and new geometry of the top arc. ResizeAll then takes all of these together, so a builder
' must run before it on every call.
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports VB = Microsoft.VisualBasic
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math

Friend Class clsOBHalfRnd_Win
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[" & NameOf(clsOBHalfRnd_Win) & "."

    ''' <summary>
    ''' Holds the top-arc record from the last anchor build. After a successful build it has one
    ''' OuterArcInfo; each build replaces it with a new list, and it is then handed to ResizeAll.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of modGlobalConstants.OuterArcInfo)

    Public Overrides Sub Resize(ByVal llcX As Double,
                       ByVal llcY As Double,
                       ByVal urcX As Double,
                       ByVal urcY As Double,
                       ByVal DimA As Double,
                       ByVal DimB As Double,
                       ByVal DimC As Double,
                       ByVal DimD As Double,
                       ByVal DimE As Double,
                       ByVal DimF As Double,
                       ByVal DimV As Object)
        ' These start empty; the default branch below, or the chosen builder through ByRef, ReDims
        ' them to the size that window type needs.
        Dim wAnchor() As Anchor = {}
        Dim vHorz() As Integer = {}
        Dim vVert() As Integer = {}

        ' With DimC left at 0, the given DimB becomes the crown and the sides drop by half the
        ' width. For example, DimA = 40 and DimB = 30 give DimC = 30 and DimB = 10, a rise of 20,
        ' which is the radius of a half circle 40 wide.
        If DimC = 0.0 Then
            DimC = DimB
            DimB = DimC - DimA / 2.0
        ElseIf DimC < DimB Then
            SwapValueM(DimB, DimC)
        ElseIf DimC = DimB Then
            DimB = DimC - DimA / 2.0
        End If

        ' The 1R, 2R and 3R builders size wAnchor, vVert and vHorz themselves through ByRef. Every
        ' other type uses the four-anchor layout set up here.
        Select Case g_WinType
            Case WindowTypes.gIs_OBHalfRnd_1R
                DXF_Anc_Ref_1R(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimE, wAnchor, vVert, vHorz)
            Case WindowTypes.gIs_OBHalfRnd_2R
                DXF_Anc_Ref_2R(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimE, wAnchor, vVert, vHorz)
            Case WindowTypes.gIs_OBHalfRnd_3R
                DXF_Anc_Ref_3R(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimE, wAnchor, vVert, vHorz)
            Case Else
                ' The four anchors are 0 at the lower left, 1 at the right edge at crown height, 2
                ' at the top of the left side and 3 at the bottom middle. vHorz lists them by
                ' target Y (0, DimB, DimC) and vVert by target X (0, DimA/2, DimA).
                ReDim wAnchor(3)
                ReDim vVert(2)
                ReDim vHorz(2)
                vHorz(0) = 0
                vHorz(1) = 2
                vHorz(2) = 1
                vVert(0) = 0
                vVert(1) = 3
                vVert(2) = 1
                ' wAnchor is passed ByVal but still shares this array, so the element values set
                ' inside reach ResizeAll. The four slots must already exist before this call.
                DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimE, wAnchor)
        End Select
        ' This runs after the builder, so m_vaOuterArcInfo holds the arc computed from the
        ' normalized DimA, DimB and DimC.
        ResizeAll(wAnchor, vVert, vHorz, m_vaOuterArcInfo, True)
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double,
                              ByVal llcX As Double,
                              ByVal llcY As Double,
                              ByVal urcX As Double,
                              ByVal urcY As Double,
                              ByVal DimA As Double,
                              ByVal DimB As Double,
                              ByVal DimC As Double,
                              ByVal DimD As Double,
                              ByVal DimE As Double,
                              ByVal DimF As Double,
                              ByVal dimV As Object)
        'incomplete procedure...don't call
    End Sub

    ''' <summary>
    ''' Fills the four anchors that Resize allocated and rebuilds the arc list. Each anchor pairs a
    ''' point in the current drawing (RefX, RefY) with its target (NewRefX, NewRefY) in a frame
    ''' whose origin is the lower-left corner.
    ''' </summary>
    Private Sub DXF_Anc_Ref(ByVal llcX As Double,
                            ByVal llcY As Double,
                            ByVal urcX As Double,
                            ByVal urcY As Double,
                            ByVal DimA As Double,
                            ByVal DimB As Double,
                            ByVal DimC As Double,
                            ByVal DimE As Double,
                            ByVal wAnchor() As Anchor)
        ' Any error jumps to ErrHandler, which raises it again, so a failed lookup stops Resize
        ' before ResizeAll runs.
        On Error GoTo ErrHandler

        Dim lArcEnt As Integer
        Dim sAngle As Double
        Dim eAngle As Double

        Dim dblCenX As Double
        Dim dblCenY As Double
        Dim dblRadius As Double

        Dim dblCenter As Double
        Dim dblHighY As Double
        Dim dblHighX As Double
        Dim dblLowY As Double
        Dim dblLowX As Double

        Dim oRtn As OuterArcInfo

        ' A fresh list is made on each call, so records from an earlier resize never remain.
        m_vaOuterArcInfo = New List(Of modGlobalConstants.OuterArcInfo)


        'Find the relevant model space line to use for reference
        Dim lineEntLL As DxfLine = Nothing
        Dim lineEntUR As DxfLine = Nothing

        ' lineEntLL and lineEntUR are taken from llcX and urcX with the Vertical type and a 0.05
        ' tolerance, and their Start.X values serve as the side positions below. Neither is
        ' checked for Nothing, so a missed lookup raises on the first member access and ends up in
        ' ErrHandler.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0.0, lineEntLL, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0.0, lineEntUR, 0.05, True, True)

        Dim m As String
        ' oDXFArc receives the arc that FindOutsideArc finds between the two side X values.
        ' lArcEnt receives its entity index, which ArcHighPoint and the arc record both reuse.
        Dim oDXFArc As WW.Cad.Model.Entities.DxfArc = Nothing

        'find the arc that passes through the points receive
        FindOutsideArc(lineEntLL.Start.X, lineEntUR.Start.X, oDXFArc, 0.05, lArcEnt, -99999999.99999, 99999999.99999, True, True)

        'Reset the anchors to the original location in the Casement
        wAnchor(0).RefX = lineEntLL.Start.X
        ' Anchor 0, the left line's start, is taken as the lower-left corner and maps to the
        ' origin.
        wAnchor(0).RefY = lineEntLL.Start.Y
        wAnchor(0).NewRefX = 0.0
        wAnchor(0).NewRefY = 0.0
        ' Anchor 1 pairs the right line's X with the arc's high Y and maps to (DimA, DimC), the
        ' full width at crown height.
        wAnchor(1).RefX = lineEntUR.Start.X
        wAnchor(1).RefY = ArcHighPoint(lArcEnt)
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC
        ' Anchor 2 is the left line's end, mapped to (0, DimB), the top of the side.
        wAnchor(2).RefX = wAnchor(0).RefX
        wAnchor(2).RefY = lineEntLL.End.Y
        wAnchor(2).NewRefX = 0.0
        wAnchor(2).NewRefY = DimB
        ' Anchor 3 is halfway between the two side X values on the bottom, mapped to (DimA/2, 0);
        ' DimA = 40 places it at 20.
        wAnchor(3).RefX = (wAnchor(0).RefX + wAnchor(1).RefX) / 2.0
        wAnchor(3).RefY = wAnchor(0).RefY
        wAnchor(3).NewRefX = DimA / 2.0
        wAnchor(3).NewRefY = 0.0

        ' The record keeps the found arc's centre, radius and entity index beside the new centre
        ' and radius. The new fields start at 0 and are then set from the computed arc.
        oRtn = New modGlobalConstants.OuterArcInfo
        oRtn.CenterX = oDXFArc.Center.X
        oRtn.CenterY = oDXFArc.Center.Y

        oRtn.NewCenterX = 0
        oRtn.NewCenterY = 0

        oRtn.EntityIndex = lArcEnt
        oRtn.NewRadius = 0.0
        oRtn.OldRadius = CType(oDXFArc, DxfCircle).Radius
        ' eAngle carries DimB and sAngle carries 0 into ArcFrom3Points.
        eAngle = DimB

        ' The new arc is given the right spring point (DimA, DimB) and the crown (DimA/2, DimC).
        ' With DimA = 40, DimB = 10 and DimC = 30 these are (40, 10) and (20, 30).
        dblCenX = DimA * 0.5
        dblCenY = DimC
        dblHighX = DimA
        dblHighY = DimB
        sAngle = 0.0

        ' Only the radius and centre coordinates are copied out as Double values, so disposing
        ' oNewArc at End Using leaves oRtn intact.
        Using oNewArc As DxfArc = ArcFrom3Points(dblHighX, dblHighY, dblCenX, dblCenY, sAngle, eAngle)
            oRtn.NewRadius = CType(oNewArc, DxfCircle).Radius
            oRtn.NewCenterX = oNewArc.Center.X
            oRtn.NewCenterY = oNewArc.Center.Y
        End Using
        m_vaOuterArcInfo.Add(oRtn)

        Exit Sub
' An error whose source is BLDraw gets this method's tag as its source; any other keeps its own.
' The number and description pass through unchanged.
ErrHandler:
        Dim sSource As String

        If Err.Source = "BLDraw" Then
            sSource = "[clsOBHalfRnd_Win.DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If

        Err.Raise(Err.Number,
                  sSource,
                  Err.Description, Nothing, Nothing)
        Resume

    End Sub

    ''' <summary>
    ''' Builds the five-anchor layout for the 1R type: the DXF_Anc_Ref layout plus one anchor on the
    ''' left side below the side top. The arrays are ByRef because they are ReDimmed here and the
    ''' caller must receive the new arrays.
    ''' </summary>
    Private Sub DXF_Anc_Ref_1R(ByVal llcX As Double,
                               ByVal llcY As Double,
                               ByVal urcX As Double,
                               ByVal urcY As Double,
                               ByVal DimA As Double,
                               ByVal DimB As Double,
                               ByVal DimC As Double,
                               ByVal DimE As Double,
                               ByRef wAnchor() As Anchor,
                               ByRef VertAnc() As Integer,
                               ByRef HorzAnc() As Integer)
        On Error GoTo ErrHandler

        Dim lArcEnt As Integer
        Dim sAngle As Double
        Dim eAngle As Double

        Dim dblCenX As Double
        Dim dblCenY As Double
        Dim dblRadius As Double

        Dim dblCenter As Double
        Dim dblHighY As Double
        Dim dblHighX As Double
        Dim dblLowY As Double
        Dim dblLowX As Double

        Dim oRtn As OuterArcInfo

        ' ReDim replaces the caller's arrays, so anything they held before is discarded.
        ReDim wAnchor(4)
        ReDim HorzAnc(3)
        ReDim VertAnc(2)

        ' HorzAnc orders anchors by target Y: 0 (0), 3 (DimE or 0.38 of DimC), 2 (DimB), 1 (DimC).
        ' VertAnc orders them by target X: 0 (0), 4 (DimA/2), 1 (DimA).
        HorzAnc(0) = 0
        HorzAnc(1) = 3
        HorzAnc(2) = 2
        HorzAnc(3) = 1
        VertAnc(0) = 0
        VertAnc(1) = 4
        VertAnc(2) = 1

        m_vaOuterArcInfo = New List(Of modGlobalConstants.OuterArcInfo)

        'Find the relevant model space line to use for reference
        Dim lineEntLL As DxfLine = Nothing
        Dim lineEntUR As DxfLine = Nothing
        Dim oDXFArc As WW.Cad.Model.Entities.DxfArc = Nothing

        ' These are the same side-line lookups as in DXF_Anc_Ref; a missing line raises into
        ' ErrHandler.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0.0, lineEntLL, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0.0, lineEntUR, 0.05, True, True)

        'find the arc that passes through the points receive
        Dim m As String

        FindOutsideArc(lineEntLL.Start.X, lineEntUR.Start.X, oDXFArc, 0.05, lArcEnt, -99999999.99999, 99999999.99999, True, True)

        'Reset the anchors to the original location in the Casement
        wAnchor(0).RefX = lineEntLL.Start.X
        wAnchor(0).RefY = lineEntLL.Start.Y
        wAnchor(0).NewRefX = 0.0
        wAnchor(0).NewRefY = 0.0
        wAnchor(1).RefX = lineEntUR.Start.X
        wAnchor(1).RefY = ArcHighPoint(lArcEnt)
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC
        wAnchor(2).RefX = wAnchor(0).RefX
        wAnchor(2).RefY = lineEntLL.End.Y
        wAnchor(2).NewRefX = 0.0
        wAnchor(2).NewRefY = DimB
        ' Anchor 3 sits on the left side at 0.38 of the arc high point's Y value.
        wAnchor(3).RefX = wAnchor(0).RefX
        wAnchor(3).RefY = wAnchor(1).RefY * 0.38
        wAnchor(3).NewRefX = 0.0
        ' A non-zero DimE sets this anchor's target height directly. A DimE of 0 falls back to the
        ' same 0.38 ratio of the crown, so DimC = 30 gives 11.4.
        If DimE = 0.0 Then
            wAnchor(3).NewRefY = DimC * 0.38
        Else
            wAnchor(3).NewRefY = DimE
        End If

        ' Anchor 4 is the bottom midpoint, the slot that anchor 3 holds in the four-anchor layout.
        wAnchor(4).RefX = (wAnchor(0).RefX + wAnchor(1).RefX) / 2.0
        wAnchor(4).RefY = wAnchor(0).RefY
        wAnchor(4).NewRefX = DimA / 2.0
        wAnchor(4).NewRefY = 0.0

        ' The arc record is built exactly as in DXF_Anc_Ref, from (DimA, DimB) and (DimA/2, DimC).
        oRtn = New modGlobalConstants.OuterArcInfo
        oRtn.CenterX = oDXFArc.Center.X
        oRtn.CenterY = oDXFArc.Center.Y

        oRtn.NewCenterX = 0
        oRtn.NewCenterY = 0

        oRtn.EntityIndex = lArcEnt
        oRtn.NewRadius = 0.0
        oRtn.OldRadius = CType(oDXFArc, DxfCircle).Radius
        eAngle = DimB

        dblCenX = DimA * 0.5
        dblCenY = DimC
        dblHighX = DimA
        dblHighY = DimB
        sAngle = 0.0

        Using oNewArc As DxfArc = ArcFrom3Points(dblHighX, dblHighY, dblCenX, dblCenY, sAngle, eAngle)
            oRtn.NewRadius = CType(oNewArc, DxfCircle).Radius
            oRtn.NewCenterX = oNewArc.Center.X
            oRtn.NewCenterY = oNewArc.Center.Y
        End Using
        m_vaOuterArcInfo.Add(oRtn)

        Exit Sub
' An error sourced from BLDraw is tagged with this method's name before it is raised again.
ErrHandler:
        Dim sSource As String

        If Err.Source = "BLDraw" Then
            sSource = "[clsOBHalfRnd_Win.DXF_Anc_Ref_1R]"
        Else
            sSource = Err.Source
        End If

        Err.Raise(Err.Number,
                  sSource,
                  Err.Description, Nothing, Nothing)
        Resume

    End Sub

    ''' <summary>
    ''' Builds the six-anchor layout for the 2R type, with two left-side anchors at 0.66 and 0.33 of
    ''' the arc high Y, between the bottom and the side top.
    ''' </summary>
    Private Sub DXF_Anc_Ref_2R(ByVal llcX As Double,
                    ByVal llcY As Double,
                    ByVal urcX As Double,
                    ByVal urcY As Double,
                    ByVal DimA As Double,
                    ByVal DimB As Double,
                    ByVal DimC As Double,
                    ByVal DimE As Double,
                    ByRef wAnchor() As Anchor,
                    ByRef VertAnc() As Integer,
                    ByRef HorzAnc() As Integer)
        On Error GoTo ErrHandler

        Dim lArcEnt As Integer
        Dim sAngle As Double
        Dim eAngle As Double

        Dim dblCenX As Double
        Dim dblCenY As Double
        Dim dblRadius As Double

        Dim dblCenter As Double
        Dim dblHighY As Double
        Dim dblHighX As Double
        Dim dblLowY As Double
        Dim dblLowX As Double

        Dim oRtn As OuterArcInfo

        ReDim wAnchor(5)
        ReDim HorzAnc(4)
        ReDim VertAnc(2)

        ' HorzAnc orders anchors by target Y: 0, 4, 3, 2 (DimB), 1 (DimC). VertAnc orders them by
        ' target X: 0, 5 (bottom middle), 1.
        HorzAnc(0) = 0
        HorzAnc(1) = 4
        HorzAnc(2) = 3
        HorzAnc(3) = 2
        HorzAnc(4) = 1
        VertAnc(0) = 0
        VertAnc(1) = 5
        VertAnc(2) = 1

        m_vaOuterArcInfo = New List(Of modGlobalConstants.OuterArcInfo)

        'Find the relevant model space line to use for reference
        Dim lineEntLL As DxfLine = Nothing
        Dim lineEntUR As DxfLine = Nothing
        Dim oDXFArc As WW.Cad.Model.Entities.DxfArc = Nothing


        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0.0, lineEntLL, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0.0, lineEntUR, 0.05, True, True)

        'find the arc that passes through the points receive
        Dim m As String

        FindOutsideArc(lineEntLL.Start.X, lineEntUR.Start.X, oDXFArc, 0.05, lArcEnt, -99999999.99999, 99999999.99999, True, True)

        'Reset the anchors to the original location in the Casement
        wAnchor(0).RefX = lineEntLL.Start.X
        wAnchor(0).RefY = lineEntLL.Start.Y
        wAnchor(0).NewRefX = 0.0
        wAnchor(0).NewRefY = 0.0
        wAnchor(1).RefX = lineEntUR.Start.X
        wAnchor(1).RefY = ArcHighPoint(lArcEnt)
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC
        wAnchor(2).RefX = wAnchor(0).RefX
        wAnchor(2).RefY = lineEntLL.End.Y
        wAnchor(2).NewRefX = 0.0
        wAnchor(2).NewRefY = DimB
        wAnchor(3).RefX = wAnchor(0).RefX
        wAnchor(3).RefY = wAnchor(1).RefY * 0.66
        wAnchor(3).NewRefX = 0.0
        ' With DimE set, the upper anchor goes to DimE and the lower one to half of it, so DimE =
        ' 20 gives 20 and 10. With DimE = 0 both follow DimC, so DimC = 30 gives 19.8 and 9.9.
        If DimE = 0.0 Then
            wAnchor(3).NewRefY = DimC * 0.66
        Else
            wAnchor(3).NewRefY = DimE
        End If
        wAnchor(4).RefX = wAnchor(0).RefX
        wAnchor(4).RefY = wAnchor(1).RefY * 0.33
        wAnchor(4).NewRefX = 0.0
        If DimE = 0 Then
            wAnchor(4).NewRefY = DimC * 0.33
        Else
            wAnchor(4).NewRefY = 0.5 * DimE
        End If
        ' The bottom midpoint moves to index 5 to make room for the two side anchors.
        wAnchor(5).RefX = (wAnchor(0).RefX + wAnchor(1).RefX) / 2.0
        wAnchor(5).RefY = wAnchor(0).RefY
        wAnchor(5).NewRefX = DimA / 2.0
        wAnchor(5).NewRefY = 0.0

        ' The arc record is built as in the other builders, from (DimA, DimB) and (DimA/2, DimC).
        oRtn = New modGlobalConstants.OuterArcInfo
        oRtn.CenterX = oDXFArc.Center.X
        oRtn.CenterY = oDXFArc.Center.Y

        oRtn.NewCenterX = 0
        oRtn.NewCenterY = 0

        oRtn.EntityIndex = lArcEnt
        oRtn.NewRadius = 0.0
        oRtn.OldRadius = CType(oDXFArc, DxfCircle).Radius
        eAngle = DimB

        dblCenX = DimA * 0.5
        dblCenY = DimC
        dblHighX = DimA
        dblHighY = DimB
        sAngle = 0.0

        Using oNewArc As DxfArc = ArcFrom3Points(dblHighX, dblHighY, dblCenX, dblCenY, sAngle, eAngle)
            oRtn.NewRadius = CType(oNewArc, DxfCircle).Radius
            oRtn.NewCenterX = oNewArc.Center.X
            oRtn.NewCenterY = oNewArc.Center.Y
        End Using
        m_vaOuterArcInfo.Add(oRtn)

        Exit Sub
ErrHandler:
        Dim sSource As String
        If Err.Source = "BLDraw" Then
            sSource = "[clsOBHalfRnd_Win.DXF_Anc_Ref_2R]"
        Else
            sSource = Err.Source
        End If

        Err.Raise(Err.Number,
                  sSource,
                  Err.Description, Nothing, Nothing)
        Resume

    End Sub

    ''' <summary>
    ''' Builds the seven-anchor layout for the 3R type, with three left-side anchors at 0.757, 0.526
    ''' and 0.295 of the arc high Y.
    ''' </summary>
    Private Sub DXF_Anc_Ref_3R(ByVal llcX As Double,
                             ByVal llcY As Double,
                             ByVal urcX As Double,
                             ByVal urcY As Double,
                             ByVal DimA As Double,
                             ByVal DimB As Double,
                             ByVal DimC As Double,
                             ByVal DimE As Double,
                             ByRef wAnchor() As Anchor,
                             ByRef VertAnc() As Integer,
                             ByRef HorzAnc() As Integer)
        On Error GoTo ErrHandler

        Dim lArcEnt As Integer
        Dim sAngle As Double
        Dim eAngle As Double

        Dim dblCenX As Double
        Dim dblCenY As Double
        Dim dblRadius As Double
        Dim dblCenter As Double
        Dim dblHighY As Double
        Dim dblHighX As Double
        Dim dblLowY As Double
        Dim dblLowX As Double

        Dim oRtn As OuterArcInfo

        ReDim wAnchor(6)
        ReDim HorzAnc(5)
        ReDim VertAnc(2)

        ' HorzAnc orders anchors by target Y: 0, 5, 4, 3, 2 (DimB), 1 (DimC). VertAnc orders them
        ' by target X: 0, 6 (bottom middle), 1.
        HorzAnc(0) = 0
        HorzAnc(1) = 5
        HorzAnc(2) = 4
        HorzAnc(3) = 3
        HorzAnc(4) = 2
        HorzAnc(5) = 1
        VertAnc(0) = 0
        VertAnc(1) = 6
        VertAnc(2) = 1

        m_vaOuterArcInfo = New List(Of modGlobalConstants.OuterArcInfo)

        'Find the relevant model space line to use for reference
        Dim lineEntLL As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim lineEntLR As DxfLine = Nothing
        Dim lineEntUR As DxfLine = Nothing

        Dim oDXFArc As WW.Cad.Model.Entities.DxfArc = Nothing

        ' Here the line found at llcX is held in lineEntUR and serves as the left side, and the
        ' one at urcX is held in lineEntLR as the right side. The anchors and the arc search read
        ' these two.
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0.0, lineEntUR, 0.05, True, True)
        FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0.0, lineEntLL, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0.0, lineEntLR, 0.05, True, True)

        'find the arc that passes through the points receive
        Dim m As String

        ' The arc search spans from the left side's X to the right side's X.
        FindOutsideArc(lineEntUR.Start.X, lineEntLR.Start.X, oDXFArc, 0.05, lArcEnt, -99999999.99999, 99999999.99999, True, True)

        'Reset the anchors to the original location in the Casement
        wAnchor(0).RefX = lineEntUR.Start.X
        wAnchor(0).RefY = lineEntUR.Start.Y
        wAnchor(0).NewRefX = 0.0
        wAnchor(0).NewRefY = 0.0
        wAnchor(1).RefX = lineEntLR.Start.X
        wAnchor(1).RefY = ArcHighPoint(lArcEnt)
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC
        wAnchor(2).RefX = wAnchor(0).RefX
        wAnchor(2).RefY = lineEntUR.End.Y
        wAnchor(2).NewRefX = 0.0
        wAnchor(2).NewRefY = DimB
        wAnchor(3).RefX = wAnchor(0).RefX
        wAnchor(3).RefY = wAnchor(1).RefY * 0.757
        wAnchor(3).NewRefX = 0.0
        ' With DimE = 0 the three targets are 0.757, 0.526 and 0.295 of DimC, so DimC = 30 gives
        ' 22.71, 15.78 and 8.85. Otherwise they are DimE, 0.66·DimE and 0.33·DimE, so DimE = 30
        ' gives 30, 19.8 and 9.9.
        If DimE = 0.0 Then
            wAnchor(3).NewRefY = DimC * 0.757
        Else
            wAnchor(3).NewRefY = DimE
        End If
        wAnchor(4).RefX = wAnchor(0).RefX
        wAnchor(4).RefY = wAnchor(1).RefY * 0.526
        wAnchor(4).NewRefX = 0.0
        If DimE = 0.0 Then
            wAnchor(4).NewRefY = DimC * 0.526
        Else
            wAnchor(4).NewRefY = 0.66 * DimE
        End If
        wAnchor(5).RefX = wAnchor(0).RefX
        wAnchor(5).RefY = wAnchor(1).RefY * 0.295
        wAnchor(5).NewRefX = 0.0
        If DimE = 0.0 Then
            wAnchor(5).NewRefY = DimC * 0.295
        Else
            wAnchor(5).NewRefY = 0.33 * DimE
        End If
        ' The bottom midpoint moves to index 6, after the three side anchors.
        wAnchor(6).RefX = (wAnchor(0).RefX + wAnchor(1).RefX) / 2.0
        wAnchor(6).RefY = wAnchor(0).RefY
        wAnchor(6).NewRefX = DimA / 2.0
        wAnchor(6).NewRefY = 0.0

        oRtn = New modGlobalConstants.OuterArcInfo
        oRtn.CenterX = oDXFArc.Center.X
        oRtn.CenterY = oDXFArc.Center.Y

        oRtn.NewCenterX = 0.0
        oRtn.NewCenterY = 0.0

        oRtn.EntityIndex = lArcEnt
        oRtn.NewRadius = 0.0
        oRtn.OldRadius = CType(oDXFArc, DxfCircle).Radius
        eAngle = DimB

        dblCenX = DimA * 0.5
        dblCenY = DimC
        dblHighX = DimA
        dblHighY = DimB
        sAngle = 0.0

        Using oNewArc As DxfArc = ArcFrom3Points(dblHighX, dblHighY, dblCenX, dblCenY, sAngle, eAngle)
            oRtn.NewRadius = CType(oNewArc, DxfCircle).Radius
            oRtn.NewCenterX = oNewArc.Center.X
            oRtn.NewCenterY = oNewArc.Center.Y
        End Using
        m_vaOuterArcInfo.Add(oRtn)

        Exit Sub
ErrHandler:
        Dim sSource As String
        If Err.Source = "BLDraw" Then
            sSource = "[clsOBHalfRnd_Win.DXF_Anc_Ref_3R]"
        Else
            sSource = Err.Source
        End If

        Err.Raise(Err.Number,
                  sSource,
                  Err.Description, Nothing, Nothing)
        Resume

    End Sub

End Class
