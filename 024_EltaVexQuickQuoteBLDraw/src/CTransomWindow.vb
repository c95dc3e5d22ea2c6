' Rescales the drawing of a single-hung patio window with a transom by building anchors, each
' pairing a point of the current drawing (RefX, RefY) with the coordinate it should move to
' (NewRefX, NewRefY). Resize picks one of three FormatAnchors routines from g_WinType and passes
' their output to ResizeAll. Each routine reads the frame corners through
' GetCurrentWindowDimensions and replaces zero dimensions with fixed fractions of the overall
' size. Each also returns two index lists that order the anchors along each axis. DrawCasement
' does nothing for this class.
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Friend Class CTransomWindow
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[CTransomWindow."

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
    End Sub

    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)
        ' The arrays start empty; if g_WinType matches no case they stay empty and ResizeAll still
        ' receives them.
        Dim aAnchor(-1) As Anchor
        Dim aiHorzAnc(-1) As Integer
        Dim aiVertAnc(-1) As Integer

        Select Case g_WinType
            Case WindowTypes.ciPatio_SingleHungWindow_with_Transom
                FormatAnchors_SingleHungWTransom(DimA, DimB, DimC, DimD, aAnchor, aiHorzAnc, aiVertAnc)
            Case WindowTypes.ciPatio_TwinSingleHungWindow_with_Transom
                FormatAnchors_TwinSingleHungWTransom(DimA, DimB, DimC, DimD, aAnchor, aiHorzAnc, aiVertAnc)
            Case WindowTypes.ciPatio_2Vent_SingleHungWindow_with_Transom
                FormatAnchors_2VentSingleHungWTransom(DimA, DimB, DimC, DimD, DimE, aAnchor, aiHorzAnc, aiVertAnc)
        End Select

        ' The vertical index list is passed before the horizontal one here, the reverse of the
        ' order used by the FormatAnchors routines.
        ResizeAll(aAnchor, aiVertAnc, aiHorzAnc, Nothing, True)
    End Sub

    ''' <summary>
    ''' Builds four anchors: both frame corners plus two points on the left edge at fixed fractions
    ''' of the reference height.
    ''' </summary>
    Private Sub FormatAnchors_SingleHungWTransom(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByRef aAnchor() As Anchor, ByRef aiHorzAnc() As Integer, ByRef aiVertAnc() As Integer)
        Dim R As Double, D As Double, T As Double, L As Double

        On Error GoTo ERROR_HANDLER

        ReDim aAnchor(3)

        'Load Anchors      

        'Original height ratio was 0.36 and 0.73. Now the Dimensions are passed and depend on the Configurator's window manipulation 
        GetCurrentWindowDimensions(L, D, R, T)

        ' DimC and DimD are ByVal, so these defaults stay local. A zero means "use the default",
        ' so with DimB = 100 they become 36 and 73.
        If DimC = 0 Then DimC = DimB * 0.36
        If DimD = 0 Then DimD = DimB * 0.73
        '3 anchors at the left side of frame
        '[1]
        With aAnchor(0)
            ' Anchor 0 pins the lower-left reference corner (L, D) to the origin of the new
            ' layout.
            .RefX = L
            .RefY = D
            .NewRefX = 0
            .NewRefY = 0
        End With
        '[2]
        With aAnchor(1)
            ' Anchor 1 sends the upper-right corner (R, T) to (DimA, DimB), which sets the overall
            ' new width and height.
            .RefX = R
            .RefY = T
            .NewRefX = DimA
            .NewRefY = DimB
        End With
        '[3]
        With aAnchor(2)
            .RefX = aAnchor(0).RefX
            ' The reference Y lies 36% of the way from bottom to top; with D = 0 and T = 200 it is
            ' 72. X stays on the left edge.
            .RefY = aAnchor(0).RefY + (aAnchor(1).RefY - aAnchor(0).RefY) * 0.36
            .NewRefX = 0
            .NewRefY = DimD
        End With
        '[4]
        With aAnchor(3)
            .RefX = aAnchor(0).RefX
            .RefY = aAnchor(0).RefY + (aAnchor(1).RefY - aAnchor(0).RefY) * 0.73
            .NewRefX = 0
            .NewRefY = DimC
        End With

        ' Lists anchors by reference height from bottom to top (0, the 36% point, the 73% point,
        ' 1), assuming T is above D.
        aiHorzAnc = New Integer() {0, 2, 3, 1}
        ' Only the two corners order the X axis, because every other anchor sits at the left edge.
        aiVertAnc = New Integer() {0, 1}

        Exit Sub

ERROR_HANDLER:
        Dim sSource As String

        ' Errors raised under the source "BLDraw" are relabelled with this module's tag; any other
        ' source is passed through unchanged.
        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If

        ' Re-raises the error with its original number and description, so callers see the failure
        ' rather than a partial anchor set.
        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    ''' <summary>
    ''' Same scheme as the single-hung routine, but with 40% and 80% height splits and a fifth
    ''' anchor at the bottom centre for the twin's middle division.
    ''' </summary>
    Private Sub FormatAnchors_TwinSingleHungWTransom(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByRef aAnchor() As Anchor, ByRef aiHorzAnc() As Integer, ByRef aiVertAnc() As Integer)
        Dim R As Double, D As Double, T As Double, L As Double

        On Error GoTo ERROR_HANDLER

        ReDim aAnchor(4)

        'Load Anchors      

        'Original screen vertical manipulation height ratio was 0.4 and 0.8.
        'Now the Dimensions are passed and depend on the Configurator's window manipulation
        GetCurrentWindowDimensions(L, D, R, T)

        ' With DimB = 120 and both zero, DimC becomes 48 and DimD becomes 96.
        If DimC = 0 Then DimC = DimB * 0.4
        If DimD = 0 Then DimD = DimB * 0.8
        '3 anchors at the left side of frame

        '[1]
        With aAnchor(0)
            .RefX = L
            .RefY = D
            .NewRefX = 0
            .NewRefY = 0
        End With

        '[2]
        With aAnchor(1)
            .RefX = R
            .RefY = T
            .NewRefX = DimA
            .NewRefY = DimB
        End With
        '[3]
        With aAnchor(2)
            .RefX = aAnchor(0).RefX
            .RefY = aAnchor(0).RefY + (aAnchor(1).RefY - aAnchor(0).RefY) * 0.4
            .NewRefX = 0
            .NewRefY = DimD
        End With
        '[4]
        With aAnchor(3)
            .RefX = aAnchor(0).RefX
            .RefY = aAnchor(0).RefY + (aAnchor(1).RefY - aAnchor(0).RefY) * 0.8
            .NewRefX = 0
            .NewRefY = DimC
        End With
        With aAnchor(4)
            ' Halfway between L and R on the bottom edge. It maps to half the new width, so with
            ' DimA = 60 it lands at X = 30.
            .RefX = aAnchor(0).RefX + (aAnchor(1).RefX - aAnchor(0).RefX) * 0.5
            .RefY = aAnchor(0).RefY
            .NewRefX = DimA * 0.5
            .NewRefY = 0
        End With

        aiHorzAnc = New Integer() {0, 2, 3, 1}
        ' The middle anchor sits between the two corners on the X axis.
        aiVertAnc = New Integer() {0, 4, 1}
        Exit Sub

ERROR_HANDLER:
        Dim sSource As String

        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If

        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

    ''' <summary>
    ''' Adds two bottom-edge anchors at 20% and 80% of the reference width. They map to DimE from
    ''' the left and DimE from the right of the new width.
    ''' </summary>
    Private Sub FormatAnchors_2VentSingleHungWTransom(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByRef aAnchor() As Anchor, ByRef aiHorzAnc() As Integer, ByRef aiVertAnc() As Integer)
        Dim R As Double, D As Double, T As Double, L As Double

        On Error GoTo ERROR_HANDLER

        'Root anchor and one additional for ea layout
        ReDim aAnchor(5)

        'Load Anchors      

        'Original screen vertical manipulation height ratio was 0.4 and 0.8.
        'Now the Dimensions are passed and depend on the Configurator's window manipulation
        GetCurrentWindowDimensions(L, D, R, T)

        If DimC = 0 Then DimC = DimB * 0.4
        If DimD = 0 Then DimD = DimB * 0.8
        ' With DimA = 50 and DimE = 0, DimE becomes 10, so the two vent anchors land at X = 10 and
        ' X = 40.
        If DimE = 0 Then DimE = DimA * 0.2

        '3 anchors at the left side of frame

        '[1]
        With aAnchor(0)
            .RefX = L
            .RefY = D
            .NewRefX = 0
            .NewRefY = 0
        End With
        '[2]
        With aAnchor(1)
            .RefX = R
            .RefY = T
            .NewRefX = DimA
            .NewRefY = DimB
        End With
        '[3]
        With aAnchor(2)
            .RefX = aAnchor(0).RefX
            .RefY = aAnchor(0).RefY + (aAnchor(1).RefY - aAnchor(0).RefY) * 0.4
            .NewRefX = 0
            .NewRefY = DimD
        End With
        '[4]
        With aAnchor(3)
            .RefX = aAnchor(0).RefX
            .RefY = aAnchor(0).RefY + (aAnchor(1).RefY - aAnchor(0).RefY) * 0.8
            .NewRefX = 0
            .NewRefY = DimC
        End With

        With aAnchor(4)
            .RefX = aAnchor(0).RefX + (aAnchor(1).RefX - aAnchor(0).RefX) * 0.2
            .RefY = aAnchor(0).RefY
            .NewRefX = DimE
            .NewRefY = 0
        End With

        With aAnchor(5)
            .RefX = aAnchor(0).RefX + (aAnchor(1).RefX - aAnchor(0).RefX) * 0.8
            .RefY = aAnchor(0).RefY
            ' Measuring from the right edge keeps the two vent anchors symmetric for any DimA.
            .NewRefX = DimA - DimE
            .NewRefY = 0
        End With

        aiHorzAnc = New Integer() {0, 2, 3, 1}
        ' X order runs left corner, the 20% anchor, the 80% anchor, then the right corner.
        aiVertAnc = New Integer() {0, 4, 5, 1}

        Exit Sub

ERROR_HANDLER:
        Dim sSource As String

        If Err.Source = "BLDraw" Then
            sSource = MOD_NAME & "DXF_Anc_Ref]"
        Else
            sSource = Err.Source
        End If

        Err.Raise(Err.Number, sSource, Err.Description)
    End Sub

End Class
