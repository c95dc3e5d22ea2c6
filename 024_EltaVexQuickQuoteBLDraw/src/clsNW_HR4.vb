' Maps a four-to-one hopper window drawing onto new dimensions. Resize first settles DimD from
' DimB and DimC. DXF_Anc_RefHR4 then finds the template's base lines, radial lines and two arcs,
' and pairs each found point with a target point. ResizeByAnchorPoints moves the drawing from
' those anchors and from the arc list held in m_vaArcInfo, and Resize then sets the header
' extents. The target shape is two arcs centered at (DimA/2, 0), of radius DimA/2 outside and DimD
' inside, crossed by lines at 135, 90 and 45 degrees.
Option Strict Off
Option Explicit On

Imports EltaVex.CAD.XML
Imports EltaVex.Tools
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model.Entities
Imports WW.Math

Friend Class clsNW_HR4
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsNW_HR4."

    ''' <summary>
    ''' Arc records built by DXF_Anc_RefHR4 and read by ResizeByAnchorPoints; the list is replaced
    ''' on each anchor pass.
    ''' </summary>
    Private m_vaArcInfo As List(Of OuterArcInfo)

    Public Overrides Sub Resize( _
                    ByVal llcX As Double, _
                    ByVal llcY As Double, _
                    ByVal urcX As Double, _
                    ByVal urcY As Double, _
                    ByVal DimA As Double, _
                    ByVal DimB As Double, _
                    ByVal DimC As Double, _
                    ByVal DimD As Double, _
                    ByVal DimE As Double, _
                    ByVal DimF As Double, _
                    ByVal DimV As Object _
    )
        '--------------------------------------------------------------------- For Anchor Referencing
        Dim wAnchor() As Anchor
        ' Starts as a zero-length array, so any window type other than the hopper case reaches
        ' ResizeByAnchorPoints with no anchors rather than with Nothing.
        wAnchor = New Anchor(-1) {}

        ' A DimC and DimD pair is kept only when the two add up to DimB; otherwise DimD is dropped
        ' and rebuilt below. Example: DimB 40, DimC 15 and DimD 30 sum to 45, so DimD becomes 40 -
        ' 15 = 25.
        If DimC <> 0 And DimD <> 0 Then
            If DimC + DimD <> DimB Then
                DimD = 0
            End If
        End If
        ' With no DimC either, DimD is half of DimB, so DimB 40 gives DimD 20. DimD becomes the
        ' inner arc radius in the anchor pass.
        If DimD = 0 Then
            '--------------------------------------------------------------------- No DimD then Default it Based on DimC
            If DimC = 0 Then
                '------------------------------------------------------------------ SO DimC is 0 also. Default both
                DimD = DimB * 0.5
            Else
                DimD = DimB - DimC
            End If
        End If

        ' Only the hopper window type builds anchors; for any other value wAnchor stays empty and
        ' m_vaArcInfo keeps whatever an earlier call left in it.
        Select Case g_WinType
            Case WindowTypes.NW_HOPPER_RATIO_4_TO_1
                DXF_Anc_RefHR4(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, wAnchor)
        End Select

        ' Must run after DXF_Anc_RefHR4, because it reads the anchors and the arc list that pass
        ' fills.
        Call ResizeByAnchorPoints(wAnchor, m_vaArcInfo)

        ' set extents
        g_oDXFReader.Header.ExtMin = New Point3D(0, 0, 0)
        ' Extents come from DimA and DimB directly, not from the moved entities.
        g_oDXFReader.Header.ExtMax = New Point3D(DimA, DimB, 0)

    End Sub

    Public Overrides Sub DrawCasement( _
                    ByVal dTrim As Double, _
                    ByVal llcX As Double, _
                    ByVal llcY As Double, _
                    ByVal urcX As Double, _
                    ByVal urcY As Double, _
                    ByVal DimA As Double, _
                    ByVal DimB As Double, _
                    ByVal DimC As Double, _
                    ByVal DimD As Double, _
                    ByVal DimE As Double, _
                    ByVal DimF As Double, _
                    ByVal DimV As Object _
    )

        Return
    End Sub

    ''' <summary>
    ''' wAnchor is ByRef because it is re-dimensioned here; with ByVal, the caller would keep its
    ''' empty array. Lines are searched separately in the left and right halves of the box, split at
    ''' (llcX + urcX) / 2.
    ''' </summary>
    Private Sub DXF_Anc_RefHR4( _
        ByVal llcX As Double, _
        ByVal llcY As Double, _
        ByVal urcX As Double, _
        ByVal urcY As Double, _
        ByVal DimA As Double, _
        ByVal DimB As Double, _
        ByVal DimC As Double, _
        ByVal DimD As Double, _
        ByRef wAnchor() As Anchor _
    )

        ' Any runtime error in the lookups or member accesses below jumps to L0 and is re-raised.
        On Error GoTo L0

        m_vaArcInfo = New List(Of OuterArcInfo)

        ReDim wAnchor(9)

        Dim wArcInfo1, wArcInfo2 As OuterArcInfo

        Dim wIndex As Integer
        Dim wArc1 As DxfArc

        Dim wLine8, wLine1 As DxfLine
        Dim wLine2 As DxfLine = Nothing
        Dim wLine4 As DxfLine
        Dim wLine5 As DxfLine = Nothing

        Dim wArc2 As DxfArc = Nothing

        wLine1 = Nothing
        wLine4 = Nothing

        wArc1 = Nothing
        wLine8 = Nothing

        ' wLine1 and wLine4 are the horizontal base segments at llcY in the left and right halves;
        ' wLine8 is the vertical line at the middle X.
        Call FindOutsideLineInBounds(llcY, MidevioLineTypes.Horizontal, llcX, (llcX + urcX) / 2, 0, wLine1, 0.05, True, True)
        Call FindOutsideLineInBounds(llcY, MidevioLineTypes.Horizontal, (llcX + urcX) / 2, urcX, 0, wLine4, 0.05, True, True)
        Call FindOutsideLine((llcX + urcX) / 2, MidevioLineTypes.Vertical, 0, wLine8, 0.05, True, True)

        ' The longest offset line in each half gives a slanted edge: wLine2 on the left, wLine5 on
        ' the right.
        wIndex = FindLongestOffsetLine(llcX, llcY, (llcX + urcX) / 2, urcY)

        wLine2 = GetLineEntity(wIndex)
        wIndex = FindLongestOffsetLine((llcX + urcX) / 2, llcY, urcX, urcY)
        wLine5 = GetLineEntity(wIndex)

        wAnchor(0).RefX = RndDbl(wLine1.Start.X, 6)
        wAnchor(0).RefY = RndDbl(wLine1.Start.Y, 6)
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        wAnchor(1).RefX = RndDbl(wLine1.End.X, 6)
        wAnchor(1).RefY = RndDbl(wLine1.Start.Y, 6)
        ' The inner end of the left base lies on the inner arc: DimA 100 and DimD 20 give X 30.
        wAnchor(1).NewRefX = DimA / 2 - DimD
        wAnchor(1).NewRefY = 0

        wAnchor(2).RefX = RndDbl(wLine2.Start.X, 6)
        wAnchor(2).RefY = RndDbl(wLine2.Start.Y, 6)
        ' 2.356194490192345 radians is 135 degrees. With DimA 100 this puts the outer end at about
        ' (14.64, 35.36), on the outer arc of radius 50.
        wAnchor(2).NewRefX = DimA / 2 + Math.Cos(2.356194490192345) * (DimA / 2)
        wAnchor(2).NewRefY = Math.Sin(2.356194490192345) * (DimA / 2)

        wAnchor(3).RefX = RndDbl(wLine2.End.X, 6)
        wAnchor(3).RefY = RndDbl(wLine2.End.Y, 6)
        ' Same direction at radius DimD: DimA 100 and DimD 20 give about (35.86, 14.14).
        wAnchor(3).NewRefX = DimA / 2 + Math.Cos(2.356194490192345) * DimD
        wAnchor(3).NewRefY = Math.Sin(2.356194490192345) * DimD

        wAnchor(4).RefX = RndDbl(wLine8.Start.X, 6)
        ' The vertical line's End maps to the top of the outer arc at (DimA/2, DimA/2), and its
        ' Start, in anchor 5, maps to (DimA/2, DimD).
        wAnchor(4).RefY = RndDbl(wLine8.End.Y, 6)
        wAnchor(4).NewRefX = DimA / 2 + Math.Cos(NinetyDegreesInRadians) * (DimA / 2)
        wAnchor(4).NewRefY = Math.Sin(NinetyDegreesInRadians) * (DimA / 2)

        wAnchor(5).RefX = RndDbl(wLine8.Start.X, 6)
        wAnchor(5).RefY = RndDbl(wLine8.Start.Y, 6)
        wAnchor(5).NewRefX = DimA / 2 + Math.Cos(NinetyDegreesInRadians) * DimD
        wAnchor(5).NewRefY = Math.Sin(NinetyDegreesInRadians) * DimD

        wAnchor(6).RefX = RndDbl(wLine5.End.X, 6)
        wAnchor(6).RefY = RndDbl(wLine5.End.Y, 6)
        ' 0.7853981633974483 radians is 45 degrees, which mirrors anchors 2 and 3 on the right.
        ' With DimA 100 the outer end is at about (85.36, 35.36).
        wAnchor(6).NewRefX = DimA / 2 + Math.Cos(0.7853981633974483) * (DimA / 2)
        wAnchor(6).NewRefY = Math.Sin(0.7853981633974483) * (DimA / 2)

        wAnchor(7).RefX = RndDbl(wLine5.Start.X, 6)
        wAnchor(7).RefY = RndDbl(wLine5.Start.Y, 6)
        wAnchor(7).NewRefX = DimA / 2 + Math.Cos(0.7853981633974483) * DimD
        wAnchor(7).NewRefY = Math.Sin(0.7853981633974483) * DimD

        wAnchor(8).RefX = RndDbl(wLine4.Start.X, 6)
        wAnchor(8).RefY = RndDbl(wLine4.Start.Y, 6)
        ' The right base runs from the inner arc at DimA/2 + DimD out to the far corner at DimA.
        wAnchor(8).NewRefX = DimA / 2 + DimD
        wAnchor(8).NewRefY = 0

        wAnchor(9).RefX = RndDbl(wLine4.End.X, 6)
        wAnchor(9).RefY = RndDbl(wLine4.End.Y, 6)
        wAnchor(9).NewRefX = DimA
        wAnchor(9).NewRefY = 0

        '------------------------------------------------------------------------ Do Bottom Left Arc Info
        Call FindOutsideArc(wLine1.Start.X, wLine4.End.X, wArc2, 0.05, wIndex, -99999999.99999, 99999999.99999, True, True)
        ' Clears every field before filling. EntityIndex takes whatever wIndex holds after the arc
        ' search above, not the line index found earlier.
        wArcInfo1 = Nothing
        wArcInfo1.CenterX = wArc2.Center.X
        wArcInfo1.CenterY = wArc2.Center.Y
        wArcInfo1.NewCenterX = 0
        wArcInfo1.NewCenterY = 0
        wArcInfo1.EntityIndex = wIndex
        wArcInfo1.NewRadius = 0
        wArcInfo1.OldRadius = wArc2.Radius

        '------------------------------------------------------------------------ Do Bottom Right Arc Info
        Call FindOutsideArc(wLine1.End.X, wLine4.Start.X, wArc1, 0.05, wIndex, -99999999.99999, 99999999.99999, True, True)
        ' wArc1 is searched between the inner base ends, wLine1.End.X to wLine4.Start.X, while
        ' wArc2 spanned the full base.
        wArcInfo2 = Nothing
        wArcInfo2.CenterX = wArc1.Center.X
        wArcInfo2.CenterY = wArc1.Center.Y
        wArcInfo2.NewCenterX = 0
        wArcInfo2.NewCenterY = 0
        wArcInfo2.EntityIndex = wIndex
        wArcInfo2.NewRadius = 0
        wArcInfo2.OldRadius = wArc1.Radius

        ' Both arcs share the new center (DimA/2, 0). With DimA 100 and DimD 20 the radii become
        ' 50 and 20.
        wArcInfo1.NewRadius = DimA / 2
        wArcInfo1.NewCenterX = DimA / 2
        wArcInfo1.NewCenterY = 0

        wArcInfo2.NewRadius = DimD
        wArcInfo2.NewCenterX = DimA / 2
        wArcInfo2.NewCenterY = 0

        m_vaArcInfo.Add(wArcInfo1)
        m_vaArcInfo.Add(wArcInfo2)

        Return
' Errors whose source is "BLDraw" get this class and method name; errors from any other source
' keep their source when re-raised.
L0:
        Dim MyName As String
        If Err.Source = "BLDraw" Then
            MyName = MOD_NAME & "DXF_Anc_RefHR4]"
        Else
            MyName = Err.Source
        End If
        Err.Raise(Err.Number, MyName, Err.Description)
        Resume
    End Sub
End Class
