Option Explicit On

Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math

''' <summary>
''' Window whose top is one outer arc over two vertical sides. The arc's rise is rescaled together
''' with the width and side height.
''' </summary>
Friend Class clsOBSector_Win
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsOBSector_Win."
    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Maps the template onto a unit DimA wide, with sides DimB high and an arc peaking at DimC.
    ''' DimD to DimF and DimV are not read.
    ''' </summary>
    Public Overrides Sub Resize(
                                        llcX As Double,
                                        llcY As Double,
                                        urcX As Double,
                                        urcY As Double,
                                        DimA As Double,
                                        DimB As Double,
                                        DimC As Double,
                                        DimD As Double,
                                        DimE As Double,
                                        DimF As Double,
                                        DimV As Object)

        Dim wAnchor(2) As Anchor
        Dim vaXpos() As Integer
        Dim vaYpos() As Integer

        vaXpos = {0, 1}
        ' Anchor indices from bottom to top: lower left, top of the left side at DimB, then the
        ' arc high point at DimC. This order holds only because DimB is kept below DimC.
        vaYpos = {0, 2, 1}
        ' After this block DimB is below DimC whenever both are positive. If they were equal, the
        ' three arc points below would lie on one line. So the side height is cut to 90 percent of
        ' the rise: 40 and 40 become 36 and 40. When DimB is the larger, the two are swapped.
        If DimC = DimB Then
            'Assume that the full arc is the top
            DimB = DimC * 0.9
        ElseIf DimB > DimC Then
            'user chose to cut off the bottom instead of the top....
            SwapValue(DimB, DimC)
        End If
        'Find the references
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)

        'do the horizontal
        ResizeAll(wAnchor, vaXpos, vaYpos, m_vaOuterArcInfo, True)

    End Sub

    Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
    End Sub


    Private Sub DXF_Anc_Ref(
                            llcX As Double,
                            llcY As Double,
                            urcX As Double,
                            urcY As Double,
                            DimA As Double,
                            DimB As Double,
                            DimC As Double,
                            wAnchor() As Anchor)

        'Purpose:   Find Anchors (Reference or Base Points) for PreScaled Entities
        '           and also set the cutoff and scaling information
        '           of the outside arc. finds which
        '           frame arc is the outside arc and sets the  appropritate Reference Points
        'Inputs:    DimA    [in]    Desingnated set of dimensions (A,B,C,D,E,F) from gridlist
        '           DimB    [in]    - same -
        '           DimC    [in]    - same -
        'Outputs:   wAnchor Array  [out ] Of anchor Minimum REF, Max  Offsets
        '***********************************************************************************

        On Error GoTo ErrorHandler

        Dim ArcInfo As OuterArcInfo
        Dim dMidX As Double
        Dim dMidY As Double
        Dim dStartX As Double
        Dim dStartY As Double
        Dim dEndX As Double
        Dim dEndY As Double

        Dim NewArc As DxfArc = Nothing
        Dim OldArcIndex As Integer

        Dim LineVertLeft As DxfLine
        Dim LineVertRight As DxfLine

        Const NEW_LINE As String = vbNewLine

        '*************
        '   Main Code
        '*************

        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        LineVertLeft = Nothing
        LineVertRight = Nothing

        'Get the outside lines
        FindOutsideLine(
            llcX,
            MidevioLineTypes.Vertical,
            0,
            LineVertLeft,
            0.05,
            True,
            True
        )
        FindOutsideLine(
            urcX,
            MidevioLineTypes.Vertical,
            0,
            LineVertRight,
            0.05,
            True,
            True
        )

        'find the outside arc to use.  It is the largest one in
        '  in the body (non-grille) of the unit
        FindOutsideArc(
                            LineVertLeft.Start.X,
                            LineVertRight.Start.X,
                            NewArc,
                            0.05,
                            OldArcIndex,
                            -99999999.99999,
                            99999999.99999,
                            True,
                            True
                        )

        'Anchor(CtlIdxStart) - lower left    - bottom of VertLeft
        'Anchor(CtlIdxStart + 1) - upper right   - top of Rad and VertRight
        'Anchor(CtlIdxStart + 2) - upper left    - top of VertLeft
        '****************************************************************************
        wAnchor(0).RefX = LineVertLeft.Start.X
        ' Line direction is not assumed. The lower endpoint becomes the bottom anchor and the
        ' higher one becomes the top-of-side anchor.
        wAnchor(0).RefY = ComparisonFunctions.IfElse(LineVertLeft.Start.Y >
                            LineVertLeft.End.Y, LineVertLeft.End.Y,
                            LineVertLeft.Start.Y)
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        wAnchor(1).RefX = LineVertRight.Start.X
        ' The arc's highest point in the template maps to the full height DimC.
        wAnchor(1).RefY = ArcHighPoint(OldArcIndex)
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC

        wAnchor(2).RefX = wAnchor(0).RefX
        wAnchor(2).RefY = ComparisonFunctions.IfElse(LineVertLeft.Start.Y >
                            LineVertLeft.End.Y, LineVertLeft.Start.Y,
                            LineVertLeft.End.Y)
        wAnchor(2).NewRefX = 0
        wAnchor(2).NewRefY = DimB
        '****************************************************************************

        'fill in the cutoff/scale information fro this entity
        ArcInfo = New OuterArcInfo
        ' If the arc search leaves NewArc as Nothing, reading Center fails here and goes to the
        ' handler.
        ArcInfo.CenterX = CType(NewArc, DxfCircle).Center.X
        ArcInfo.CenterY = CType(NewArc, DxfCircle).Center.Y
        ArcInfo.NewCenterX = 0
        ArcInfo.NewCenterY = 0
        ArcInfo.EntityIndex = OldArcIndex
        ArcInfo.NewRadius = 0
        ArcInfo.OldRadius = CType(NewArc, DxfCircle).Radius

        'CALCULATE THE RADIUS and the CENTER from the three points of the new arc
        dStartX = 0
        ' The new arc passes through both side tops and the apex. Example: DimA 48, DimB 30, DimC
        ' 40 give a half-chord of 24 and a rise of 10. The radius is (24² + 10²) / (2 × 10) = 33.8
        ' and the center is (24, 6.2).
        dStartY = DimB
        dMidX = DimA * 0.5
        dMidY = DimC
        dEndX = DimA
        dEndY = DimB
        ' The temporary arc is read only for its radius and center, and Using disposes it.
        Using ScaledArc As DxfArc = ArcFrom3Points(dEndX, dEndY, dMidX, dMidY, dStartX, dStartY)
            ArcInfo.NewRadius = CType(ScaledArc, DxfCircle).Radius
            ArcInfo.NewCenterX = CType(ScaledArc, DxfCircle).Center.X
            ArcInfo.NewCenterY = CType(ScaledArc, DxfCircle).Center.Y
        End Using

        ' The list is recreated on every call, so after a successful call it holds just this one
        ' arc.
        m_vaOuterArcInfo.Add(ArcInfo)
        Exit Sub

ErrorHandler:
        Dim sERR_MODULE As String
        ' Errors from BLDraw get this method's name as their source. Any other source is kept, so
        ' the origin survives the re-raise.
        If Err.Source = "BLDraw" Then
            sERR_MODULE = "[clsOBSector_Win.DXF_Anc_Ref]"
        Else
            sERR_MODULE = Err.Source
        End If
        Err.Raise(Err.Number, sERR_MODULE, Err.Description)
    End Sub


End Class
