''' <summary>
''' Remaps a drawing whose top is an outer arc. The lower-left corner maps to the origin, and the
''' lower line's right end, raised to the arc's highest point, maps to (DimA, DimC). Two left-edge
''' points map to heights DimB and DimD. Resize first fills in missing or coinciding DimB, DimC and
''' DimD for the two listed types. DXF_Anc_Ref then builds the anchors and puts the arc's old and
''' new geometry into m_vaOuterArcInfo, so it must run before ResizeAll receives that list.
''' </summary>
Friend Class clsNW_DHSec_Win
    Inherits clsBase_Window

    Const MOD_NAME As String = "[clsNW_DHSec_Win.cls."

    Private m_vaOuterArcInfo As List(Of OuterArcInfo)

    Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)

        Select Case g_WinType

            Case Interfaces.BLDraw.WindowTypes.bltNW_DHSecRev            '272
                ' Both types share these defaults. Example with DimA 30, DimB 40, DimC 0: DimC
                ' becomes 40, DimD 40 - 15 = 25 and DimB 20, and the later checks then change
                ' nothing.
                If DimC = 0 Then
                    DimC = DimB
                    DimD = DimC - DimA / 2
                    DimB = DimC / 2
                End If

                If DimD = 0 Then
                    DimD = DimC - DimA / 2
                ElseIf DimC = DimD Then
                    DimD = DimC * 0.85
                End If

                If DimC = DimB Then
                    DimB = DimC * 0.5
                End If

            Case Interfaces.BLDraw.WindowTypes.bltNW_DHSec               '270
                If DimC = 0 Then
                    DimC = DimB
                    DimD = DimC - DimA / 2
                    DimB = DimC / 2
                End If

                If DimD = 0 Then
                    DimD = DimC - DimA / 2
                ElseIf DimC = DimD Then
                    DimD = DimC * 0.85
                End If

                If DimC = DimB Then
                    DimB = DimC * 0.5
                End If

            Case Else

        End Select

        Dim vAnchors(3) As Anchor
        Dim vX() As Integer
        Dim vY() As Integer

        vX = {0, 1}
        ' Y order of anchors: 0 (bottom), 2 (target DimB), 3 (target DimD), 1 (target DimC at the
        ' arc).
        vY = {0, 2, 3, 1}

        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, vAnchors)

        ResizeAll(vAnchors, vX, vY, m_vaOuterArcInfo, True)

    End Sub

    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
        ' NOTE:  There is no casement for this window.

    End Sub

    Private Sub DXF_Anc_Ref(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, wAnchor() As Anchor)

        On Error GoTo PROC_ERR

        Dim tARC As OuterArcInfo
        Dim x As Double
        Dim y As Double
        Dim x1 As Double
        Dim y1 As Double
        Dim hArcvb As WW.Cad.Model.Entities.DxfArc
        Dim sngScaleFactor As Double
        Dim sngLStartX As Double
        Dim pFound As Integer
        Dim hOutsideArc_Upper As WW.Cad.Model.Entities.DxfArc = Nothing
        Dim vLowerLine As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim vLeftLine As WW.Cad.Model.Entities.DxfLine = Nothing

        ' Rebuilt on each call so ResizeAll sees only the arc found in the current drawing.
        m_vaOuterArcInfo = New List(Of OuterArcInfo)

        ' Outer left vertical and lower horizontal lines at llcX and llcY within 0.05; the lower
        ' line's two end X values then bound the arc search.
        Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, vLeftLine, 0.05, True, True)
        Call FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, vLowerLine, 0.05, True, True)

        Const ShrnDimF4 As String = "scdhrnd4042-1-cottage.dxf"
        Const ShrnDimF4rev As String = "scdhrnd4042-1-rev-cottage.dxf"

        Call FindOutsideArc(vLowerLine.Start.X, vLowerLine.End.X, hOutsideArc_Upper, 0.05, pFound)

        wAnchor(0).RefX = vLowerLine.Start.X
        wAnchor(0).RefY = vLeftLine.Start.Y
        wAnchor(0).NewRefX = 0.0#
        wAnchor(0).NewRefY = 0.0#

        wAnchor(1).RefX = vLowerLine.End.X
        ' Reference height is the found arc's highest point, so the apex maps to DimC.
        wAnchor(1).RefY = modMathUtils.ArcHighPoint(pFound)
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimC

        wAnchor(2).RefX = wAnchor(0).RefX
        ' File name, compared in lower case, sets how far up the DimB anchor sits: 56% for
        ' ShrnDimF4, 44% for ShrnDimF4rev, otherwise halfway.
        Select Case LCase$(IO.Path.GetFileName(g_oDXFReader.Filename))
            Case ShrnDimF4
                wAnchor(2).RefY = wAnchor(0).RefY + (wAnchor(1).RefY - wAnchor(0).RefY) * 0.56
            Case ShrnDimF4rev
                wAnchor(2).RefY = wAnchor(0).RefY + (wAnchor(1).RefY - wAnchor(0).RefY) * 0.44
            Case Else
                wAnchor(2).RefY = wAnchor(0).RefY + (wAnchor(1).RefY - wAnchor(0).RefY) * 0.5
        End Select
        wAnchor(2).NewRefX = 0
        wAnchor(2).NewRefY = DimB

        wAnchor(3).RefX = wAnchor(0).RefX
        wAnchor(3).RefY = vLeftLine.End.Y
        wAnchor(3).NewRefX = 0.0#
        wAnchor(3).NewRefY = DimD

        tARC = New OuterArcInfo
        ' Old centre and radius come from the found arc; EntityIndex ties the record to that
        ' entity.
        tARC.CenterX = CType(hOutsideArc_Upper, WW.Cad.Model.Entities.DxfCircle).Center.X
        tARC.CenterY = CType(hOutsideArc_Upper, WW.Cad.Model.Entities.DxfCircle).Center.Y
        tARC.NewCenterX = 0.0#
        tARC.NewCenterY = 0.0#
        tARC.EntityIndex = pFound
        tARC.NewRadius = 0.0#
        tARC.OldRadius = CType(hOutsideArc_Upper, WW.Cad.Model.Entities.DxfCircle).Radius

        ' The new arc passes the apex (DimA/2, DimC) and the left side top (0, DimD), with DimA
        ' and DimD passed first; DimA 30, DimC 40, DimD 25 give (15, 40) and (0, 25).
        x = 0
        y = DimD
        x1 = DimA * 0.5
        y1 = DimC
        sngScaleFactor = DimA
        sngLStartX = DimD

        hArcvb = ArcFrom3Points(sngScaleFactor, sngLStartX, x1, y1, x, y)

        ' The temporary arc only supplies the new radius and centre. It is released once
        ' they are read.
            tARC.NewRadius = hArcvb.Radius
            tARC.NewCenterX = hArcvb.Center.X
            tARC.NewCenterY = hArcvb.Center.Y
            If hArcvb IsNot Nothing Then DirectCast(hArcvb, IDisposable).Dispose()

        m_vaOuterArcInfo.Add(tARC)

PROC_EXIT:

        Exit Sub

PROC_ERR:

        Dim sMsg As String

        If Err.Source = "BLDraw" Then
            sMsg = MOD_NAME & "DXF_Anc_Ref]"
        Else
            sMsg = Err.Source
        End If

        Err.Raise(Err.Number, sMsg, Err.Description)
        Resume PROC_EXIT

    End Sub

End Class
