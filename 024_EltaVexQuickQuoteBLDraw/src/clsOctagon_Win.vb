' Resizes an octagon window drawing whose four corners are all cut. DXF_Anc_Ref reads the current
' window bounds and finds the outermost left, right, bottom and top lines. It then builds six
' anchors pairing points in the existing geometry with new positions, where DimA is the new right
' edge and DimB the new top. Resize passes them to the inherited ResizeAll with lists giving the
' anchors' horizontal and vertical order. One corner inset, from the smaller measured ratio times
' the smaller new dimension, is used at every corner so all cuts keep equal legs.
Option Explicit On

Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Friend Class clsOctagon_Win
    Inherits clsBase_Window

    Private Const MOD_NAME As String = "[clsOctagon_Win."

    Public Sub New()

    End Sub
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

        Dim wAnchor(5) As Anchor
        Dim vaXpos() As Integer
        Dim vaYpos() As Integer

        vaXpos = {0, 2, 3, 1}
        ' Anchors ordered by new X are 0, 2 (dPR), 3 (DimA - dPR) and 1 (DimA); by new Y they are
        ' 0, 4 (dPR), 5 (DimB - dPR) and 1 (DimB). Because dPR is min(DimA, DimB) times a ratio, a
        ' ratio under 0.5 keeps dPR under half of both dimensions and the order ascending.
        vaYpos = {0, 4, 5, 1}

        'Find the references
        DXF_Anc_Ref(llcX, llcY, urcX, urcY, DimA, DimB, wAnchor)

        'do the horizontal
        ResizeAll(wAnchor, vaXpos, vaYpos, Nothing, True)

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
                           wAnchor() As Anchor)

        'Purpose:   Find Anchors (Reference or Base Points) for PreScaled Entities
        '           and sets the  appropritate Reference Points
        'Inputs:    DimA    [in]    Desingnated set of dimensions (A,B,C,D,E,F) from gridlist
        '           DimB    [in]    - same -
        'Outputs:   wAnchor Array  [out ] Of anchor Minimum REF, Max  Offsets
        '***********************************************************************************

        On Error GoTo ErrorHandler

        Dim dPRAA As Double
        Dim dPRBA As Double
        Dim dPRA As Double
        Dim dPR As Double

        Dim LineVertLeft As DxfLine
        Dim LineVertRight As DxfLine
        Dim LineHorzBot As DxfLine
        Dim LineHorzTop As DxfLine

        Const NEW_LINE As String = vbNewLine

        '*************
        '   Main Code
        '*************

        LineVertLeft = Nothing
        LineVertRight = Nothing
        LineHorzBot = Nothing
        LineHorzTop = Nothing

        ' This call comes ahead of the line searches. They look for the outermost lines at llcX,
        ' urcX, llcY and urcY, and the ratios below divide by urcX - llcX and urcY - llcY.
        Call GetCurrentWindowDimensions(llcX, llcY, urcX, urcY)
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

        FindOutsideLine(
            llcY,
            MidevioLineTypes.Horizontal,
            0,
            LineHorzBot,
            0.05,
            True,
            True
        )

        FindOutsideLine(
            urcY,
            MidevioLineTypes.Horizontal,
            0,
            LineHorzTop,
            0.05,
            True,
            True
        )

        'get the horizontal ratio of the location of the opening
        dPRAA = (LineHorzBot.Start.X - llcX) / (urcX - llcX)
        'get the vertical ratio of the location of the opening
        dPRBA = (LineVertLeft.Start.Y - llcY) / (urcY - llcY)

        ' Keeps the smaller of the horizontal inset ratio (bottom line's start) and the vertical
        ' one (left line's start), so a single ratio drives every corner.
        If dPRAA < dPRBA Then
            dPRA = dPRAA
        Else
            dPRA = dPRBA
        End If

        ' Scaling the smaller new dimension gives the same absolute cut on all four corners.
        ' Example: a box of 0 to 40 by 0 to 60, with the bottom line starting at X 10 and the left
        ' line at Y 12, gives ratios 0.25 and 0.2. dPRA is then 0.2, and with DimA 50 and DimB 70,
        ' dPR is 10.
        If DimA > DimB Then
            dPR = DimB * dPRA
        Else
            dPR = DimA * dPRA
        End If

        'horizontal
        '****************************************************************************
        wAnchor(0).RefX = LineVertLeft.Start.X
        ' The lower-left anchor takes the left line's X and the bottom line's Y and maps them to
        ' the new origin.
        wAnchor(0).RefY = LineHorzBot.Start.Y
        wAnchor(0).NewRefX = 0
        wAnchor(0).NewRefY = 0

        ' The upper-right anchor takes the right line's X and the top line's Y and maps them to
        ' (DimA, DimB).
        wAnchor(1).RefX = LineVertRight.Start.X
        wAnchor(1).RefY = LineHorzTop.Start.Y
        wAnchor(1).NewRefX = DimA
        wAnchor(1).NewRefY = DimB

        '****************************************************************************
        wAnchor(2).RefX = LineHorzBot.Start.X
        wAnchor(2).RefY = wAnchor(0).RefY
        ' Anchors 2 and 3 sit dPR in from each new side on the bottom; in the example they land at
        ' X 10 and X 40.
        wAnchor(2).NewRefX = dPR
        wAnchor(2).NewRefY = 0

        wAnchor(3).RefX = LineHorzBot.End.X
        wAnchor(3).RefY = wAnchor(0).RefY
        wAnchor(3).NewRefX = wAnchor(1).NewRefX - dPR
        wAnchor(3).NewRefY = 0
        '
        'vertical
        wAnchor(4).RefX = wAnchor(0).RefX
        ' Anchors 4 and 5 use the left line's Start and End Y as its lower and upper ends; in the
        ' example they move to Y 10 and Y 60.
        wAnchor(4).RefY = LineVertLeft.Start.Y
        wAnchor(4).NewRefX = 0
        wAnchor(4).NewRefY = dPR

        wAnchor(5).RefX = wAnchor(0).RefX
        wAnchor(5).RefY = LineVertLeft.End.Y
        wAnchor(5).NewRefX = 0
        wAnchor(5).NewRefY = wAnchor(1).NewRefY - dPR

        Exit Sub

ErrorHandler:
        Dim sERR_MODULE As String
        ' Errors with Source BLDraw are relabelled with this module-qualified name; any other
        ' source is kept. The error is re-raised with its original number and description.
        If Err.Source = "BLDraw" Then
            sERR_MODULE = "[clsOctagon_Win.DXF_Anc_Ref]"
        Else
            sERR_MODULE = Err.Source
        End If
        Err.Raise(Err.Number, sERR_MODULE, Err.Description)
    End Sub


End Class
