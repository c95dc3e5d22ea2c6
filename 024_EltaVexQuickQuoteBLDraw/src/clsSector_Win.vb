' Rescales a sector window, a flat base spanned by a single arc, to base width DimA and rise DimB.
' DXF_Anc_Ref finds the base line and the arc above it, sets two anchors at the base start and the
' arc's top, and stores the old and new arc geometry in m_vaOuterArcInfo. Resize then passes the
' anchors and the list to modUtils.ResizeAll. The list is valid only after DXF_Anc_Ref has run on
' that resize.
Imports System.Collections.Generic
Imports WW.Cad.Model.Entities
Imports WW.Math

Friend Class clsSector_Win

    Inherits clsBase_Window

    'Standard Sector
    'Tag         	 = Standard Sector
    'Script         = Stdsctr
    'Handle         = no
    'Dynamic        = yes

    Private Const MOD_NAME As String = "[clsSector_Win."

    ''' <summary>
    ''' Recreated on each DXF_Anc_Ref call, it holds one entry for the base arc.
    ''' </summary>
    Private m_vaOuterArcInfo As List(Of modGlobalConstants.OuterArcInfo)

    Public Overrides Sub Resize(llcX As Double,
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
        Dim wAnchor(1) As modBLDGlobals.Anchor

        ' Both lists hold only anchors 0 and 1, so no intermediate point fixes either direction.
        Dim wFromAnchor() As Integer = {0, 1}
        Dim wToAnchor() As Integer = {0, 1}

        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)

        modUtils.ResizeAll(wAnchor, wFromAnchor, wToAnchor, m_vaOuterArcInfo, True)
    End Sub 'Resize
    Public Overrides Sub DrawCasement(dTrim As Double,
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

    End Sub 'DrawCasement

    Private Sub DXF_Anc_Ref(llcX As Double,
                            llcY As Double,
                            urcX As Double,
                            urcY As Double,
                            DimA As Double,
                            DimB As Double,
                            wAnchor() As modBLDGlobals.Anchor)

        Dim wOuterArcIndex As Integer

        On Error GoTo ErrHandler

        m_vaOuterArcInfo = New List(Of modGlobalConstants.OuterArcInfo)

        Dim vArcInfo As modGlobalConstants.OuterArcInfo

        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim x3 As Double
        Dim y3 As Double

        Dim wOuterLine As DxfLine
        Dim wOuterArc As DxfArc = Nothing
        wOuterLine = Nothing

        Call modUtils.FindOutsideLine(llcY, modBLDGlobals.MidevioLineTypes.Horizontal, 0, wOuterLine, 0.05, True, True)

        x1 = wOuterLine.Start.X
        x3 = wOuterLine.End.X
        ' The base line's end X values pass through SwapValueM before they serve as the arc search
        ' span and as the X values of anchors 0 and 1.
        modTGDataUtils.SwapValueM(x1, x3)

        Call modUtils.FindOutsideArc(x1, x3, wOuterArc, 0.05, wOuterArcIndex, -99999999.99999, 99999999.99999, True, True)

        wAnchor(0).RefX = x1
        wAnchor(0).RefY = wOuterLine.Start.Y
        wAnchor(0).NewRefX = 0#
        wAnchor(0).NewRefY = 0#

        wAnchor(1).RefX = x3
        ' Anchor 1 pairs the base end X with the old arc top from ArcHighPoint and maps to (DimA,
        ' DimB).
        wAnchor(1).RefY = ArcHighPoint(wOuterArcIndex)
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimB

        'Outer Arc
        vArcInfo = New modGlobalConstants.OuterArcInfo
        vArcInfo.CenterX = wOuterArc.Center.X
        vArcInfo.CenterY = wOuterArc.Center.Y
        vArcInfo.NewCenterX = 0#
        vArcInfo.NewCenterY = 0#
        vArcInfo.EntityIndex = wOuterArcIndex
        vArcInfo.NewRadius = 0#
        vArcInfo.OldRadius = wOuterArc.Radius
        ' x1 and x3 are reused here for the new arc points, after their old values have been
        ' stored in the anchors.
        x3 = 0#
        y3 = 0#
        ' The new arc passes through both base ends and the apex at mid-width. DimA 40 and DimB 10
        ' give (40,0), (20,10) and (0,0), which yield centre (20,-15) and radius 25.
        x2 = DimA * 0.5
        y2 = DimB
        x1 = DimA
        y1 = 0#

        ' Values are copied before Using disposes the temporary arc. The zero placeholders set
        ' above are overwritten here unless ArcFrom3Points throws.
        Using wArc As DxfArc = modEntityUtils.ArcFrom3Points(x1, y1, x2, y2, x3, y3)
            vArcInfo.NewRadius = wArc.Radius
            vArcInfo.NewCenterX = wArc.Center.X
            vArcInfo.NewCenterY = wArc.Center.Y
        End Using

        m_vaOuterArcInfo.Add(vArcInfo)

        Exit Sub

' Every error is raised again, but only errors whose source is BLDraw get this class and procedure
' as their source.
ErrHandler:
        Const sProcName As String = "DXF_Anc_Ref"
        Dim sSource As String

        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & sProcName & "]"
        Else
            sSource = Err.Source
        End If

        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub 'DXF_Anc_Ref
End Class
