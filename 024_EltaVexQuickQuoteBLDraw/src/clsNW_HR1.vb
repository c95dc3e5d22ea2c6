''' <summary>
''' Remaps three drawing types, chosen by g_WinType, that each hold two concentric arcs: centred on
''' the base midpoint for HR, or on a bottom corner for QRL and QRR. Resize first reconciles DimD
''' with DimB and DimC. One builder then finds the outer straight lines and arcs, fills four
''' anchors, and writes two arc records into m_vaArcInfo, which ResizeByAnchorPoints consumes with
''' the anchors. Header extents are then reset to (0,0)-(DimA,DimB). For other window types no
''' builder runs, the anchor array stays empty and m_vaArcInfo is not rebuilt.
''' </summary>
Friend Class clsNW_HR1
    Inherits clsBase_Window

    Const MOD_NAME As String = "[clsNW_HR1."

    Const dTOL As Double = 0.005
    Const ANC_WIDTH As Double = 11
    Const ANC_HEIGHT As Double = 11

    Const HIGH As Boolean = True
    Const LOW As Boolean = False

    Private m_vaArcInfo As List(Of OuterArcInfo)


    Public Overrides Sub Resize(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)

        Dim vAnchors() As Anchor = {}

        ' Evaluated as (both nonzero) AndAlso (sum differs), so a DimC and DimD that do not add up
        ' to DimB make DimD be recomputed below.
        If DimC <> 0 And DimD <> 0 AndAlso DimC + DimD <> DimB Then
            DimD = 0
        End If

        ' Example with DimB 24: DimC 10 gives DimD 14, and DimC 0 gives 12. The builders read DimD
        ' but never DimC, so DimC matters only through this step.
        If DimD = 0 Then
            If DimC = 0 Then
                DimD = DimB * 0.5
            Else
                DimD = DimB - DimC
            End If
        End If

        Select Case g_WinType
            Case Interfaces.BLDraw.WindowTypes.bltNW_HR                  '120
                Call DXF_Anc_RefHR(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, vAnchors)

            Case Interfaces.BLDraw.WindowTypes.bltNW_QRL                 '124
                Call DXF_Anc_RefQRL(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, vAnchors)

            Case Interfaces.BLDraw.WindowTypes.bltNW_QRR                 '127
                Call DXF_Anc_RefQRR(llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, vAnchors)

        End Select

        ResizeByAnchorPoints(vAnchors, Me.m_vaArcInfo)

        ' Extents are set to the target rectangle, not measured from the resized entities.
        g_oDXFReader.Header.ExtMin = New WW.Math.Point3D(0, 0, 0)
        g_oDXFReader.Header.ExtMax = New WW.Math.Point3D(DimA, DimB, 0)

    End Sub

    Public Overrides Sub DrawCasement(dTrim As Double, llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, DimE As Double, DimF As Double, DimV As Object)
        ' NOTE: There is no casement for this window.

    End Sub

    ''' <summary>
    ''' Finds the lower horizontal line in each half of the box, split at the midpoint X, and maps
    ''' the four ends to 0, DimA/2 - DimD, DimA/2 + DimD and DimA on the base. Both arcs are
    ''' recentred on the base midpoint, the outer with radius DimA/2 and the inner with DimD.
    ''' Example with DimA 48, DimD 14: anchors at 0, 10, 38, 48 and radii 24 and 14, so each arc
    ''' meets line ends.
    ''' </summary>
    Private Sub DXF_Anc_RefHR(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, ByRef wAnchor() As Anchor)
        On Error GoTo PROC_ERR

        ' Rebuilt per call so only this drawing's arcs reach ResizeByAnchorPoints; ReDim hands
        ' four anchors back through the ByRef array.
        m_vaArcInfo = New List(Of OuterArcInfo)
        ReDim wAnchor(3)

        Dim pFound As Integer
        Dim tARCInfo As OuterArcInfo
        Dim tARCInfo2 As OuterArcInfo

        Dim hOutsideArc_Upper As WW.Cad.Model.Entities.DxfArc = Nothing
        Dim vLowerLine1 As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim vLowerLine2 As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim vOutsideArc_Lower As WW.Cad.Model.Entities.DxfArc = Nothing

        Call FindOutsideLineInBounds(llcY, MidevioLineTypes.Horizontal, llcX, (llcX + urcX) / 2, 0, vLowerLine1, 0.05)
        Call FindOutsideLineInBounds(llcY, MidevioLineTypes.Horizontal, (llcX + urcX) / 2, urcX, 0, vLowerLine2, 0.05)

        wAnchor(0).RefX = RndDbl(vLowerLine1.Start.X)
        wAnchor(0).RefY = RndDbl(vLowerLine1.Start.Y)
        wAnchor(0).NewRefX = 0.0#
        wAnchor(0).NewRefY = 0.0#

        wAnchor(1).RefX = RndDbl(vLowerLine1.End.X)
        ' Both ends take the start point's Y so the pair sits on one base height.
        wAnchor(1).RefY = RndDbl(vLowerLine1.Start.Y)
        wAnchor(1).NewRefX = DimA / 2 - DimD
        wAnchor(1).NewRefY = 0.0#

        wAnchor(2).RefX = RndDbl(vLowerLine2.Start.X)
        wAnchor(2).RefY = RndDbl(vLowerLine2.Start.Y)
        wAnchor(2).NewRefX = DimA / 2 + DimD
        wAnchor(2).NewRefY = 0.0#

        wAnchor(3).RefX = RndDbl(vLowerLine2.End.X)
        wAnchor(3).RefY = RndDbl(vLowerLine2.Start.Y)
        wAnchor(3).NewRefX = DimA
        wAnchor(3).NewRefY = 0.0#

        ' The outer arc is sought across the full span from the left line start to the right line
        ' end; pFound is copied into the record before the next search reuses it.
        Call FindOutsideArc(vLowerLine1.Start.X, vLowerLine2.End.X, hOutsideArc_Upper, 0.05, pFound)

        tARCInfo = New OuterArcInfo
        tARCInfo.CenterX = hOutsideArc_Upper.Center.X
        tARCInfo.CenterY = hOutsideArc_Upper.Center.Y
        tARCInfo.NewCenterX = 0.0#
        tARCInfo.NewCenterY = 0.0#
        tARCInfo.EntityIndex = pFound
        tARCInfo.NewRadius = 0.0#
        tARCInfo.OldRadius = hOutsideArc_Upper.Radius

        ' The inner arc lies between the inner ends of the two lines.
        Call FindOutsideArc(vLowerLine1.End.X, vLowerLine2.Start.X, vOutsideArc_Lower, 0.05, pFound)

        tARCInfo2 = New OuterArcInfo
        tARCInfo2.CenterX = vOutsideArc_Lower.Center.X
        tARCInfo2.CenterY = vOutsideArc_Lower.Center.Y
        tARCInfo2.NewCenterX = 0.0#
        tARCInfo2.NewCenterY = 0.0#
        tARCInfo2.EntityIndex = pFound
        tARCInfo2.NewRadius = 0.0#
        tARCInfo2.OldRadius = vOutsideArc_Lower.Radius

        tARCInfo.NewRadius = DimA / 2
        tARCInfo.NewCenterX = DimA / 2
        tARCInfo.NewCenterY = 0

        tARCInfo2.NewRadius = DimD
        tARCInfo2.NewCenterX = DimA / 2
        tARCInfo2.NewCenterY = 0

        m_vaArcInfo.Add(tARCInfo)
        m_vaArcInfo.Add(tARCInfo2)

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Dim sMsg As String
        ' Each builder rethrows the same way: a BLDraw source becomes this class and method tag,
        ' and other sources pass through.
        If Err.Source = "BLDraw" Then sMsg = MOD_NAME & "DXF_Anc_RefHR]" Else sMsg = Err.Source
        Err.Raise(Err.Number, sMsg, Err.Description)
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' vOutsideLine_Left holds the bottom horizontal line and vOutsideLine_Right the right vertical
    ''' line. Their ends map to (0,0), (DimA - DimD, 0), (DimA, DimD) and (DimA, DimB). Both arcs
    ''' are recentred on (DimA, 0), the outer with radius DimA and the inner with DimD. Example with
    ''' DimA 30, DimB 30, DimD 12: the bottom end at X 18 and the right start at Y 12 both lie 12
    ''' from that centre.
    ''' </summary>
    Private Sub DXF_Anc_RefQRL(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, ByRef wAnchor() As Anchor)
        On Error GoTo PROC_ERR

        m_vaArcInfo = New List(Of OuterArcInfo)
        ReDim wAnchor(3)

        Dim pFound As Integer
        Dim tARCInfo As OuterArcInfo
        Dim tARCInfo2 As OuterArcInfo

        Dim vOutsideLine_Left As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim vOutsideLine_Right As WW.Cad.Model.Entities.DxfLine = Nothing

        Dim vOutsideArc_Left As WW.Cad.Model.Entities.DxfArc
        Dim vOutsideArc_Right As WW.Cad.Model.Entities.DxfArc

        Call FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, vOutsideLine_Left, 0.05)
        Call FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, vOutsideLine_Right, 0.05)

        wAnchor(0).RefX = RndDbl(vOutsideLine_Left.Start.X)
        wAnchor(0).RefY = RndDbl(vOutsideLine_Left.Start.Y)
        wAnchor(0).NewRefX = 0.0#
        wAnchor(0).NewRefY = 0.0#

        wAnchor(1).RefX = RndDbl(vOutsideLine_Left.End.X)
        wAnchor(1).RefY = RndDbl(vOutsideLine_Left.Start.Y)
        wAnchor(1).NewRefX = DimA - DimD
        wAnchor(1).NewRefY = 0.0#

        wAnchor(2).RefX = RndDbl(vOutsideLine_Right.Start.X)
        wAnchor(2).RefY = RndDbl(vOutsideLine_Right.Start.Y)
        wAnchor(2).NewRefX = DimA
        wAnchor(2).NewRefY = DimD

        wAnchor(3).RefX = RndDbl(vOutsideLine_Right.Start.X)
        wAnchor(3).RefY = RndDbl(vOutsideLine_Right.End.Y)
        wAnchor(3).NewRefX = DimA
        wAnchor(3).NewRefY = DimB

        tARCInfo = New OuterArcInfo
        vOutsideArc_Left = Nothing

        Call FindOutsideArc(vOutsideLine_Left.Start.X, vOutsideLine_Right.Start.X, vOutsideArc_Left, 0.05, pFound)

        tARCInfo.CenterX = vOutsideArc_Left.Center.X
        tARCInfo.CenterY = vOutsideArc_Left.Center.Y
        tARCInfo.NewCenterX = 0.0#
        tARCInfo.NewCenterY = 0.0#
        tARCInfo.EntityIndex = pFound
        tARCInfo.NewRadius = 0.0#
        tARCInfo.OldRadius = vOutsideArc_Left.Radius

        tARCInfo2 = New OuterArcInfo
        vOutsideArc_Right = Nothing

        ' The inner arc is sought from the bottom line's end to the right line's X, after the
        ' outer search's pFound is already stored.
        Call FindOutsideArc(vOutsideLine_Left.End.X, vOutsideLine_Right.Start.X, vOutsideArc_Right, 0.05, pFound)

        tARCInfo2.CenterX = vOutsideArc_Right.Center.X
        tARCInfo2.CenterY = vOutsideArc_Right.Center.Y
        tARCInfo2.NewCenterX = 0.0#
        tARCInfo2.NewCenterY = 0.0#
        tARCInfo2.EntityIndex = pFound
        tARCInfo2.NewRadius = 0.0#
        tARCInfo2.OldRadius = vOutsideArc_Right.Radius

        tARCInfo.NewRadius = DimA
        tARCInfo.NewCenterX = DimA
        tARCInfo.NewCenterY = 0

        tARCInfo2.NewRadius = DimD
        tARCInfo2.NewCenterX = DimA
        tARCInfo2.NewCenterY = 0

        m_vaArcInfo.Add(tARCInfo)
        m_vaArcInfo.Add(tARCInfo2)

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Dim sMsg As String
        If Err.Source = "BLDraw" Then sMsg = MOD_NAME & "DXF_Anc_RefQRL]" Else sMsg = Err.Source
        Err.Raise(Err.Number, sMsg, Err.Description)
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Mirrors the QRL builder. The left vertical line (vOutsideLine_Left) maps its end to (0,
    ''' DimB) and its start to (0, DimD). The bottom line (vOutsideLine_Right) maps its start to
    ''' (DimD, 0) and its end to (DimA, 0). Both arcs are recentred on the origin with radii DimA
    ''' and DimD; with DimD 12, the inner arc joins (0, 12) and (12, 0).
    ''' </summary>
    Private Sub DXF_Anc_RefQRR(llcX As Double, llcY As Double, urcX As Double, urcY As Double, DimA As Double, DimB As Double, DimC As Double, DimD As Double, ByRef wAnchor() As Anchor)
        On Error GoTo PROC_ERR

        m_vaArcInfo = New List(Of OuterArcInfo)
        ReDim wAnchor(3)

        Dim pFound As Integer
        Dim tARCInfo As OuterArcInfo
        Dim tARCInfo2 As OuterArcInfo

        Dim vOutsideLine_Left As WW.Cad.Model.Entities.DxfLine = Nothing
        Dim vOutsideLine_Right As WW.Cad.Model.Entities.DxfLine = Nothing

        Dim vOutsideArc_Left As WW.Cad.Model.Entities.DxfArc
        Dim vOutsideArc_Right As WW.Cad.Model.Entities.DxfArc

        Call FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, vOutsideLine_Left, 0.05)
        Call FindOutsideLine(llcY, MidevioLineTypes.Horizontal, 0, vOutsideLine_Right, 0.05)

        wAnchor(0).RefX = RndDbl(vOutsideLine_Left.Start.X)
        wAnchor(0).RefY = RndDbl(vOutsideLine_Left.End.Y)
        wAnchor(0).NewRefX = 0.0#
        wAnchor(0).NewRefY = DimB

        wAnchor(1).RefX = RndDbl(vOutsideLine_Left.Start.X)
        wAnchor(1).RefY = RndDbl(vOutsideLine_Left.Start.Y)
        wAnchor(1).NewRefX = 0.0#
        wAnchor(1).NewRefY = DimD

        wAnchor(2).RefX = RndDbl(vOutsideLine_Right.Start.X)
        wAnchor(2).RefY = RndDbl(vOutsideLine_Right.Start.Y)
        wAnchor(2).NewRefX = DimD
        wAnchor(2).NewRefY = 0.0#

        wAnchor(3).RefX = RndDbl(vOutsideLine_Right.End.X)
        wAnchor(3).RefY = RndDbl(vOutsideLine_Right.Start.Y)
        wAnchor(3).NewRefX = DimA
        wAnchor(3).NewRefY = 0.0#

        tARCInfo = New OuterArcInfo
        vOutsideArc_Left = Nothing

        ' The outer search runs to the bottom line's far end, while the inner search below stops
        ' at its start.
        Call FindOutsideArc(vOutsideLine_Left.Start.X, vOutsideLine_Right.End.X, vOutsideArc_Left, 0.05, pFound)

        tARCInfo.CenterX = vOutsideArc_Left.Center.X
        tARCInfo.CenterY = vOutsideArc_Left.Center.Y
        tARCInfo.NewCenterX = 0.0#
        tARCInfo.NewCenterY = 0.0#
        tARCInfo.EntityIndex = pFound
        tARCInfo.NewRadius = 0.0#
        tARCInfo.OldRadius = vOutsideArc_Left.Radius

        tARCInfo2 = New OuterArcInfo
        vOutsideArc_Right = Nothing

        Call FindOutsideArc(vOutsideLine_Left.Start.X, vOutsideLine_Right.Start.X, vOutsideArc_Right, 0.05, pFound)

        tARCInfo2.CenterX = vOutsideArc_Right.Center.X
        tARCInfo2.CenterY = vOutsideArc_Right.Center.Y
        tARCInfo2.NewCenterX = 0.0#
        tARCInfo2.NewCenterY = 0.0#
        tARCInfo2.EntityIndex = pFound
        tARCInfo2.NewRadius = 0.0#
        tARCInfo2.OldRadius = vOutsideArc_Right.Radius

        tARCInfo.NewRadius = DimA
        tARCInfo.NewCenterX = 0
        tARCInfo.NewCenterY = 0

        tARCInfo2.NewRadius = DimD
        tARCInfo2.NewCenterX = 0
        tARCInfo2.NewCenterY = 0

        m_vaArcInfo.Add(tARCInfo)
        m_vaArcInfo.Add(tARCInfo2)

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Dim sMsg As String
        If Err.Source = "BLDraw" Then sMsg = MOD_NAME & "DXF_Anc_RefQRR]" Else sMsg = Err.Source
        Err.Raise(Err.Number, sMsg, Err.Description)
        Resume PROC_EXIT

    End Sub
End Class
