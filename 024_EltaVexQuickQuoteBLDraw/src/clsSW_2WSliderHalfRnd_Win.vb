' Rescales a half-round-top slider drawing, with straight sides rising to a springline under a top
' arc, to width DimA and total height DimB. Resize defaults the springline height DimC.
' DXF_Anc_Ref then locates the existing side line, base line and top arc, builds six anchors, and
' records the old and new arc geometry in m_vaOuterArcInfo. Resize passes the anchors and that
' list to modUtils.ResizeAll, so DXF_Anc_Ref must run first on every resize.
Imports System.Collections.Generic
Imports WW.Cad.Model.Entities
Imports WW.Math

Friend Class clsSW_2WSliderHalfRnd_Win

    Inherits clsBase_Window

    'Tag            = Double Hung Round
    'Script         = Rnd4Reg
    'Handle         = no
    'Dynamic        = yes

    Private Const MOD_NAME As String = "[clsSW_2WSliderHalfRnd_Win."

    ''' <summary>
    ''' Rebuilt on each DXF_Anc_Ref call, so it holds only the one arc entry for the current resize.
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
        Dim wAnchor(5) As modBLDGlobals.Anchor

        Dim wFromAnchor() As Integer = {0, 2, 1}
        Dim wToAnchor() As Integer = {0, 3, 4, 5, 1}

        ' The default springline leaves room for a semicircle of radius DimA/2 below the top: DimA
        ' 36 and DimB 48 give DimC 30.
        If DimC = 0 Then DimC = DimB - DimA * 0.5

        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, wAnchor)

        ' The lists are passed in this order so that the second argument again holds the X-spaced
        ' anchors 0, 3, 4, 5, 1 and the third holds the Y-fixing anchors 0, 2, 1, matching the
        ' other window classes.
        modUtils.ResizeAll(wAnchor, wToAnchor, wFromAnchor, m_vaOuterArcInfo, True)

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
                            DimC As Double,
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

        Dim wL As DxfLine
        Dim wOuterLine As DxfLine
        Dim wOuterArc As DxfArc = Nothing
        wOuterLine = Nothing
        wL = Nothing

        Call modUtils.FindOutsideLine(llcX, modBLDGlobals.MidevioLineTypes.Vertical, 0, wOuterLine, 0.05, True, True)
        Call modUtils.FindOutsideLine(llcY, modBLDGlobals.MidevioLineTypes.Horizontal, 0, wL, 0.05, True, True)
        ' The arc search is limited to the X span of the horizontal line just found. If either
        ' line lookup leaves its variable Nothing, reading Start throws, and the handler re-raises
        ' the error.
        Call modUtils.FindOutsideArc(wL.Start.X, wL.End.X, wOuterArc, 0.05, wOuterArcIndex, -99999999.99999, 99999999.99999, True, True)

        wAnchor(0).RefX = wL.Start.X
        wAnchor(0).RefY = wOuterLine.Start.Y
        wAnchor(0).NewRefX = 0.0#
        wAnchor(0).NewRefY = 0.0#

        wAnchor(1).RefX = wL.End.X
        ' The old top height is the value ArcHighPoint returns for the found arc's index, and it
        ' maps to DimB.
        wAnchor(1).RefY = ArcHighPoint(wOuterArcIndex)
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimB

        wAnchor(2).RefX = wAnchor(0).RefX
        ' The vertical line's End.Y serves as the old springline and maps to DimC.
        wAnchor(2).RefY = wOuterLine.End.Y
        wAnchor(2).NewRefX = 0.0#
        wAnchor(2).NewRefY = DimC

        wAnchor(3).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.25
        wAnchor(3).RefY = wAnchor(0).RefY
        wAnchor(3).NewRefX = DimA * 0.25
        wAnchor(3).NewRefY = 0

        wAnchor(4).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.5
        wAnchor(4).RefY = wAnchor(0).RefY
        wAnchor(4).NewRefX = DimA * 0.5
        wAnchor(4).NewRefY = 0

        wAnchor(5).RefX = wAnchor(0).RefX + (wAnchor(1).RefX - wAnchor(0).RefX) * 0.75
        wAnchor(5).RefY = wAnchor(0).RefY
        wAnchor(5).NewRefX = DimA * 0.75
        wAnchor(5).NewRefY = 0

        'Outer Arc
        vArcInfo = New modGlobalConstants.OuterArcInfo
        vArcInfo.CenterX = wOuterArc.Center.X
        vArcInfo.CenterY = wOuterArc.Center.Y
        vArcInfo.NewCenterX = 0#
        vArcInfo.NewCenterY = 0#
        vArcInfo.EntityIndex = wOuterArcIndex
        vArcInfo.NewRadius = 0#
        vArcInfo.OldRadius = wOuterArc.Radius
        ' The new arc runs through both springline ends and the top centre. With DimA 36, DimB 48
        ' and DimC 30, the points are (36,30), (18,48) and (0,30), which give centre (18,30) and
        ' radius 18.
        x3 = 0
        y3 = DimC
        x2 = DimA * 0.5
        y2 = DimB
        x1 = DimA
        y1 = DimC

        ' Radius and centre are copied out before Using disposes the temporary arc.
        Using wArc As DxfArc = modEntityUtils.ArcFrom3Points(x1, y1, x2, y2, x3, y3)
            vArcInfo.NewRadius = wArc.Radius
            vArcInfo.NewCenterX = wArc.Center.X
            vArcInfo.NewCenterY = wArc.Center.Y
        End Using

        m_vaOuterArcInfo.Add(vArcInfo)

        Exit Sub

' Errors whose source is BLDraw get this class and procedure as their source. Other errors keep
' their source, and the number and description pass through unchanged.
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
