' Resizes a window elevation drawing to new overall dimensions by mapping reference points of the
' current drawing onto target coordinates. Resize switches on g_WinType and forwards DimA to DimF
' to one private routine; a type with no Case is left alone. Each routine reads the current
' corners with GetCurrentWindowDimensions, sends anchor ref(0) to (0, 0) and ref(1) to (DimA,
' DimB), and adds interior anchors at fixed fractions of the old width or height. It then passes
' the array to ResizeAll with two index lists that order the anchors by X and by Y. Rake and peak
' routines also read frame line ends through FindOutsideLine.
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports EltaVex.QuickQuote


''' <summary>
''' Window shape handler built on clsBase_Window. Its Resize override picks one private routine per
''' window type. The helpers it calls, GetCurrentWindowDimensions, ResizeAll and FindOutsideLine,
''' supply the current extents, take the finished anchors and locate frame lines. Many routines
''' replace a zero DimC or DimD with a default share of DimA or DimB before building anchors, so a
''' zero argument never reaches ResizeAll there.
''' </summary>
Friend Class CTaldarix
    Inherits clsBase_Window
    Const MOD_NAME As String = "[CTaldarix."


    ''' <summary>
    ''' Builds four anchors: the two corners, a left edge point at 42 percent of the current height
    ''' that moves to height DimD, and a top edge point at mid width that moves to x DimC. No
    ''' defaults are applied, so a zero DimC or DimD sends its anchor onto the left or bottom edge.
    ''' Example: old corners (0,0)-(100,50), DimA 80, DimB 60, DimC 40, DimD 25 move ref(2) from
    ''' (0,21) to (0,25) and ref(3) from (50,50) to (40,60).
    ''' </summary>
    Private Sub ResizeWW2WOverPic(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        ' Index 0 is the lower left corner, 1 the upper right, and higher indices are interior
        ' points. Each entry pairs RefX/RefY in current drawing coordinates with NewRefX/NewRefY
        ' in the new size, measured from a new lower left at (0, 0). The fields are set on the
        ' array elements directly with no New, so Anchor is a structure and unset entries hold
        ' zeros.
        Dim ref(3) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        ' lID lists anchors by increasing RefX, left corner to right corner, and pID lists them by
        ' increasing RefY, bottom to top. Both start with 0 and end with 1. An interior anchor
        ' goes in the list for the axis it moves along: ref(3), at mid width on the top edge, is
        ' in lID, and ref(2), on the left edge, is in pID.
        lID = {0, 3, 1}
        pID = {0, 2, 1}

        ' Fills refX1..refY2 with the current lower left and upper right corners. Every RefX/RefY
        ' below is derived from them, so this call must come before the anchors are built.
        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1    'Move2W (per DIMD)
        ' With refY1 10 and refY2 110 this puts the height split at 52, a little below the middle.
        ref(2).RefY = refY1 + (refY2 - refY1) * 0.42
        ref(2).NewRefX = 0
        ref(2).NewRefY = DimD


        ref(3).RefX = refX1 + (refX2 - refX1) * 0.5        'move 2W across
        ref(3).RefY = refY2
        ref(3).NewRefX = DimC
        ref(3).NewRefY = DimB

        ' Indices in lID and pID refer to entries of ref. Adding an anchor therefore means adding
        ' its index to the list for its axis at the right place in position order.
        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        ' An error whose source is BLDraw is re-raised with this routine's bracketed name as its
        ' source. Any other source is kept, so an error passing up through several routines keeps
        ' the first name it was given. Number and description pass through unchanged.
        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWW2WOverPic]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Moves the left edge point at half height to DimC. It also moves two bottom edge points, at
    ''' one third and two thirds of the old width, to DimD and DimA minus DimD, which keeps the
    ''' bottom split symmetric. Example: DimA 90, DimB 60, DimC 0, DimD 0 give DimC 30 and DimD 30,
    ''' so ref(3) lands at x 30 and ref(4) at x 60, three equal 30-wide bays.
    ''' </summary>
    Private Sub ResizeWWPicOver3W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double
        Const sPROC As String = "ResizeWWPicOver3W"
        Dim ref(4) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        ' Bottom edge anchors 3 and 4 sit between the corners in increasing X order.
        lID = {0, 3, 4, 1}
        pID = {0, 2, 1}

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)
        ' Defaults are applied before any anchor reads DimC or DimD. Any 0 passed in is replaced,
        ' so neither split can be placed exactly on an edge by this routine.
        If DimC = 0 Then
            DimC = DimB / 2
        End If
        If DimD = 0 Then
            DimD = DimA / 3
        End If


        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1    'Move2W (per DIMC)
        ref(2).RefY = refY1 + (refY2 - refY1) / 2
        ref(2).NewRefX = 0
        ref(2).NewRefY = DimC


        ' RefY is refY1, so this anchor lies on the bottom edge; its new Y of 0 keeps it there.
        ref(3).RefX = refX1 + (refX2 - refX1) / 3         'move 3W in per DIMD (rel to refX1)
        ref(3).RefY = refY1
        ref(3).NewRefX = DimD
        ref(3).NewRefY = 0

        ' Measured back from the right corner. With refX1 0 and refX2 120 this RefX is 80, the
        ' mirror of ref(3) at 40.
        ref(4).RefX = refX2 - (refX2 - refX1) / 3         'move 3W - rel to refX2
        ref(4).RefY = refY1
        ref(4).NewRefX = DimA - DimD
        ref(4).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWPicOver3W]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Same layout as the three-bay routine, but with one bottom split at mid width that moves to
    ''' DimD. A zero DimC defaults to half of DimB and a zero DimD to half of DimA. Example: DimA
    ''' 80, DimB 50 with both zero put the split at x 40 and the left edge point at y 25, so the
    ''' default layout scales evenly.
    ''' </summary>
    Private Sub ResizeWWPicOver2W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(3) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 3, 1}
        pID = {0, 2, 1}

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)
        If DimC = 0 Then
            DimC = DimB / 2
        End If
        If DimD = 0 Then
            DimD = DimA / 2
        End If

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1    'Move2W (per DIMC)
        ref(2).RefY = refY1 + (refY2 - refY1) / 2
        ref(2).NewRefX = 0
        ref(2).NewRefY = DimC


        ' RefY refY1 and NewRefY 0 keep this split on the bottom edge while its X moves to DimD.
        ref(3).RefX = refX1 + (refX2 - refX1) / 2     'move 2W in per DIMD
        ref(3).RefY = refY1
        ref(3).NewRefX = DimD
        ref(3).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWPicOver2W]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Places the vertical splits on the top edge instead of the bottom. ref(3) and ref(4) start at
    ''' one third and two thirds of the old width on refY2 and move to (DimD, DimB) and (DimA -
    ''' DimD, DimB). ref(2), at half height on the left edge, moves to DimC. No defaults are
    ''' applied. Example: DimA 90, DimD 30 give top splits at 30 and 60.
    ''' </summary>
    Private Sub ResizeWW3WOver3W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(4) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 3, 4, 1}
        pID = {0, 2, 1}

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1    'Move2W (per DIMC)
        ref(2).RefY = refY1 + (refY2 - refY1) * 0.5
        ref(2).NewRefX = 0
        ref(2).NewRefY = DimC

        ref(3).RefX = refX1 + (refX2 - refX1) / 3        'move 2W in per DIMD (rel to refX1)
        ref(3).RefY = refY2
        ref(3).NewRefX = DimD
        ref(3).NewRefY = DimB

        ' Counted back from refX2, so the two top splits mirror each other about the centre both
        ' before and after the move.
        ref(4).RefX = refX2 - (refX2 - refX1) / 3      'move 2W - rel to refX2
        ref(4).RefY = refY2
        ref(4).NewRefX = DimA - DimD
        ref(4).NewRefY = DimB

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWW3WOver3W]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Two-by-two split: the left edge point at half height moves to DimD and the top edge point at
    ''' half width moves to DimC, with no defaults. Here DimD sets a height and DimC a width.
    ''' Example: DimA 60, DimB 40, DimC 30, DimD 20 keep both splits centred.
    ''' </summary>
    Private Sub ResizeWW2WOver2W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(3) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 3, 1}
        pID = {0, 2, 1}

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1    'Move2W (per DIMD)
        ref(2).RefY = refY1 + (refY2 - refY1) * 0.5
        ref(2).NewRefX = 0
        ref(2).NewRefY = DimD


        ref(3).RefX = refX1 + (refX2 - refX1) * 0.5        'move 2W in per DIMC
        ref(3).RefY = refY2
        ref(3).NewRefX = DimC
        ref(3).NewRefY = DimB

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWW2WOver2W]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Moves two left edge points, at one third and two thirds of the old height, to DimD and DimC.
    ''' lID holds only the corners, so horizontal positions come from the corners alone. A zero DimC
    ''' becomes two thirds of DimB and a zero DimD one third. Example: DimB 90 with both zero gives
    ''' heights 30 and 60.
    ''' </summary>
    Private Sub ResizeWWPicOverSH(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(3) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 1}
        ' In RefY order, ref(2) at one third of the height comes before ref(3) at two thirds. This
        ' matches increasing new height only while DimD stays at or below DimC.
        pID = {0, 2, 3, 1}

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        If DimC = 0 Then
            DimC = DimB * (2 / 3)
        End If
        If DimD = 0 Then
            DimD = DimB * (1 / 3)
        End If


        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1    'Move2W (per DIMD)
        ref(2).RefY = refY1 + (refY2 - refY1) / 3
        ref(2).NewRefX = 0
        ref(2).NewRefY = DimD


        ref(3).RefX = refX1         'move 2W in per DIMC
        ref(3).RefY = refY2 - (refY2 - refY1) / 3
        ref(3).NewRefX = 0
        ref(3).NewRefY = DimC

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWPicOverSH]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Sets one interior anchor: the left edge point at half height, which moves to DimC. A zero
    ''' DimC defaults to half of DimB. lID holds just the corners, so widths come from the corners
    ''' alone. Example: DimB 70 with DimC 0 puts the split at 35.
    ''' </summary>
    Private Sub ResizeWWAWOverPic(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(3) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 1}
        pID = {0, 2, 1}

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        If DimC = 0 Then
            DimC = DimB * (0.5)
        End If
        If DimD = 0 Then
            DimD = DimB * 0.5
        End If


        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1    'Move2W (per DIMC)
        ref(2).RefY = refY1 + (refY2 - refY1) / 2
        ref(2).NewRefX = 0
        ref(2).NewRefY = DimC

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWAWOverPic]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Three bottom edge splits, at a quarter, half and three quarters of the old width, move to
    ''' DimD, DimD plus DimC and DimA minus DimC. Example: DimA 100 with DimC 25 and DimD 25 gives
    ''' 25, 50, 75; DimC 20 and DimD 30 give 30, 50, 80. The splits rise left to right only while
    ''' DimD + DimC stays below DimA - DimC. No defaults are filled in.
    ''' </summary>
    Private Sub ResizeWWPic3W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo L0


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Const sPROC As String = "ResizeWWPic3W"
        Dim ref(4) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        ' lID runs from the left corner through ref(2), ref(3) and ref(4) at increasing fractions
        ' of the width to the right corner. pID holds only the corners, so heights scale between
        ' them.
        lID = {0, 2, 3, 4, 1}
        pID = {0, 1}

        'll=0  ur =1
        'ref1 = pic=2w  ref2=4w ref3=2W ref4=pic2W
        'var A = pic +2W  varB = Total  VarC =2W 
        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1 + (refX2 - refX1) * 0.25          'move 4W
        ref(2).RefY = refY1
        ref(2).NewRefX = DimD
        ref(2).NewRefY = 0

        ref(3).RefX = refX1 + (refX2 - refX1) * 0.5          'move 2W
        ref(3).RefY = refY1
        ref(3).NewRefX = DimD + DimC
        ref(3).NewRefY = 0

        ref(4).RefX = refX1 + (refX2 - refX1) * 0.75            'move 4W
        ref(4).RefY = refY1
        ref(4).NewRefX = DimA - DimC
        ref(4).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

' When ErrMustStop returns True, Resume re-runs the statement that failed. Otherwise ErrorIn
' receives this routine's signature text and its six arguments as an object array.
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("CTaldarix.ResizeWWPic3W(DimA,DimB,DimC,DimD,DimE,DimF)", New Object() {DimA, DimB, DimC, DimD, DimE, DimF}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Each bottom split keeps its share of the width: anchors at 25, 48, 66 and 83 percent of the
    ''' old width move to the same percentages of DimA. The result is a proportional horizontal
    ''' scale, and DimC and DimD are not read. Example: old width 0-200 and DimA 300 move ref(3)
    ''' from 96 to 144.
    ''' </summary>
    Private Sub ResizeWWPicPic3W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(5) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 4, 5, 1}
        pID = {0, 1}

        'll=0  ur =1
        'ref1 = pic=2w  ref2=4w ref3=2W ref4=pic2W
        'var A = pic +2W  var B = totod
        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1 + (refX2 - refX1) * 0.25            'move 2W rel refx1
        ref(2).RefY = refY1
        ref(2).NewRefX = DimA * 0.25
        ref(2).NewRefY = 0


        ref(3).RefX = refX1 + (refX2 - refX1) * 0.48          'move 4W 
        ref(3).RefY = refY1
        ref(3).NewRefX = DimA * 0.48
        ref(3).NewRefY = 0


        ref(4).RefX = refX1 + (refX2 - refX1) * 0.66           'move 2W
        ref(4).RefY = refY1
        ref(4).NewRefX = DimA * 0.66
        ref(4).NewRefY = 0


        ref(5).RefX = refX1 + (refX2 - refX1) * 0.83
        ref(5).RefY = refY1
        ref(5).NewRefX = DimA * 0.83
        ref(5).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWPicPic3W]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Two bottom splits, at 33 and 66 percent of the old width, move to DimC and to DimC plus
    ''' DimD. A zero DimD becomes DimA minus twice DimC, which places the second split DimC in from
    ''' the right. Example: DimA 90, DimC 25 give DimD 40 and splits at 25 and 65. If DimC exceeds
    ''' half of DimA, the default DimD goes negative and the second split lands left of the first.
    ''' </summary>
    Private Sub ResizeWWPic2W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo L0


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Const sPROC As String = "ResizeWWPic2W"
        Dim ref(3) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 1}
        pID = {0, 1}

        'll=0  ur =1
        'ref1 = pic=2w  ref2=2W
        'var A = pic +2W  var B = totod
        If DimD = 0 Then
            ' Uses only the arguments, so it can run before the window extents are read.
            DimD = DimA - DimC * 2
        End If
        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)


        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1 + (refX2 - refX1) * 0.33          'move 2W
        ref(2).RefY = refY1
        ref(2).NewRefX = DimC
        ref(2).NewRefY = 0


        ref(3).RefX = refX1 + (refX2 - refX1) * 0.66          'move 4W
        ref(3).RefY = refY1
        ref(3).NewRefX = DimC + DimD
        ref(3).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("CTaldarix.ResizeWWPic2W(DimA,DimB,DimC,DimD,DimE,DimF)", New Object() {DimA, DimB, DimC, DimD, DimE, DimF}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Proportional like ResizeWWPicPic3W, but with splits at 21, 40, 60 and 79 percent, each moved
    ''' to the same fraction of DimA; DimC and DimD play no part. Example: DimA 150 places them at
    ''' 31.5, 60, 90 and 118.5.
    ''' </summary>
    Private Sub ResizeWWPic3WPic(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(5) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 4, 5, 1}
        pID = {0, 1}

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1 + (refX2 - refX1) * 0.21
        ref(2).RefY = refY1
        ref(2).NewRefX = DimA * 0.21
        ref(2).NewRefY = 0

        ref(3).RefX = refX1 + (refX2 - refX1) * 0.4
        ref(3).RefY = refY1
        ref(3).NewRefX = DimA * 0.4
        ref(3).NewRefY = 0

        ref(4).RefX = refX1 + (refX2 - refX1) * 0.6
        ref(4).RefY = refY1
        ref(4).NewRefX = DimA * 0.6
        ref(4).NewRefY = 0

        ref(5).RefX = refX1 + (refX2 - refX1) * 0.79
        ref(5).RefY = refY1
        ref(5).NewRefX = DimA * 0.79
        ref(5).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWPic3WPic]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Four bottom splits at fifths of the old width move to DimC, DimD, DimA minus DimD, and that
    ''' value plus DimC. This gives two outer bays DimC wide, mirrored about the centre. Example:
    ''' DimA 100, DimC 20, DimD 40 give 20, 40, 60, 80.
    ''' </summary>
    Private Sub ResizeWW2WPic2W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(5) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 4, 5, 1}
        pID = {0, 1}

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1 + (refX2 - refX1) * 0.2
        ref(2).RefY = refY1
        ref(2).NewRefX = DimC
        ref(2).NewRefY = 0

        ref(3).RefX = refX1 + (refX2 - refX1) * 0.4
        ref(3).RefY = refY1
        ref(3).NewRefX = DimD
        ref(3).NewRefY = 0

        ref(4).RefX = refX1 + (refX2 - refX1) * 0.6
        ref(4).RefY = refY1
        ref(4).NewRefX = DimA - DimD
        ref(4).NewRefY = 0

        ref(5).RefX = refX1 + (refX2 - refX1) * 0.8
        ref(5).RefY = refY1
        ' Reads ref(4).NewRefX, so it must stay after the line that sets ref(4). The value equals
        ' DimA - DimD + DimC.
        ref(5).NewRefX = ref(4).NewRefX + DimC
        ref(5).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWW2WPic2W]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Splits at quarter, half and three-quarter width move to DimC, DimD - DimC and DimD, so the
    ''' last two sit DimC apart and end at DimD. Everything from DimD to DimA forms the final
    ''' region. Example: DimC 20, DimD 60 give 20, 40, 60. A DimD below twice DimC puts ref(3) left
    ''' of ref(2).
    ''' </summary>
    Private Sub ResizeWW3WPic(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo L0


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(4) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 4, 1}
        pID = {0, 1}

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1 + (refX2 - refX1) * 0.25
        ref(2).RefY = refY1
        ref(2).NewRefX = DimC
        ref(2).NewRefY = 0

        ref(3).RefX = refX1 + (refX2 - refX1) * 0.5
        ref(3).RefY = refY1
        ref(3).NewRefX = DimD - DimC
        ref(3).NewRefY = 0

        ref(4).RefX = refX1 + (refX2 - refX1) * 0.75
        ref(4).RefY = refY1
        ref(4).NewRefX = DimD
        ref(4).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("CTaldarix.ResizeWW3WPic(DimA,DimB,DimC,DimD,DimE,DimF)", New Object() {DimA, DimB, DimC, DimD, DimE, DimF}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Proportional scale with splits at 20, 40, 60 and 80 percent, each moved to that fraction of
    ''' DimA; DimC and DimD are not read. Example: DimA 250 places them at 50, 100, 150, 200.
    ''' </summary>
    Private Sub ResizeWW3WPicPic(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(5) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 4, 5, 1}
        pID = {0, 1}

        'll=0  ur =1
        'ref1 = pic=2w  ref2=4w ref3=2W ref4=pic2W
        'var A = pic +2W  varB = Total  VarC =2W 
        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1 + (refX2 - refX1) * 0.2          'move 2W rel refx1
        ref(2).RefY = refY1
        ref(2).NewRefX = DimA * 0.2
        ref(2).NewRefY = 0

        ref(3).RefX = refX1 + (refX2 - refX1) * 0.4             'move 4W 
        ref(3).RefY = refY1
        ref(3).NewRefX = DimA * 0.4
        ref(3).NewRefY = 0

        ref(4).RefX = refX1 + (refX2 - refX1) * 0.6             'move 2W
        ref(4).RefY = refY1
        ref(4).NewRefX = DimA * 0.6
        ref(4).NewRefY = 0

        ref(5).RefX = refX1 + (refX2 - refX1) * 0.8
        ref(5).RefY = refY1
        ref(5).NewRefX = DimA * 0.8
        ref(5).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWW3WPicPic]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Splits at quarter, half and three-quarter width move to DimC, DimD and DimC + DimD, so the
    ''' first bay and the third bay are both DimC wide. Example: DimA 100, DimC 25, DimD 50 give 25,
    ''' 50, 75. No defaults are applied, so a zero DimC puts ref(2) onto the left edge.
    ''' </summary>
    Private Sub ResizeWW2W2W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo L0


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Const sPROC As String = "ResizeWW2W2W"
        Dim ref(4) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 4, 1}
        pID = {0, 1}

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1 + (refX2 - refX1) * 0.25            '2W rel refx1
        ref(2).RefY = refY1
        ref(2).NewRefX = DimC
        ref(2).NewRefY = 0

        ref(3).RefX = refX1 + (refX2 - refX1) * 0.5               '2W rel refx1
        ref(3).RefY = refY1
        ref(3).NewRefX = DimD
        ref(3).NewRefY = 0

        ref(4).RefX = refX1 + (refX2 - refX1) * 0.75              '2W rel refx1
        ref(4).RefY = refY1
        ref(4).NewRefX = DimC + DimD
        ref(4).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("CTaldarix.ResizeWW2W2W(DimA,DimB,DimC,DimD,DimE,DimF)", New Object() {DimA, DimB, DimC, DimD, DimE, DimF}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Two bottom splits, at 33 and 66 percent of the old width, move to DimC and DimD, both
    ''' measured from the left edge. The last bay takes whatever remains up to DimA. Example: DimA
    ''' 90, DimC 30, DimD 60 give three 30-wide bays.
    ''' </summary>
    Private Sub ResizeWW2WPic(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo L0


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Const sPROC As String = "ResizeWW2WPic"
        Dim ref(3) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 1}
        pID = {0, 1}

        'll=0  ur =1
        'ref1 = pic=2w  ref2=4w ref3=2W ref4=pic2W
        'var A = pic +2W  var B = totod
        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1 + (refX2 - refX1) * 0.33         'scale 2W from rel 0
        ref(2).RefY = refY1
        ref(2).NewRefX = DimC
        ref(2).NewRefY = 0

        ref(3).RefX = refX1 + (refX2 - refX1) * 0.66         'scale 2W from rel 0
        ref(3).RefY = refY1
        ref(3).NewRefX = DimD
        ref(3).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("CTaldarix.ResizeWW2WPic(DimA,DimB,DimC,DimD,DimE,DimF)", New Object() {DimA, DimB, DimC, DimD, DimE, DimF}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Five bottom splits at about sixths of the old width move to DimC, DimD - DimC, DimD, DimD +
    ''' DimC and DimA - DimC. DimD is the middle split, and the bays beside it and the two outer
    ''' bays are DimC wide. Example: DimA 120, DimC 20, DimD 60 give 20, 40, 60, 80, 100.
    ''' </summary>
    Private Sub ResizeWW3W3W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(6) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 4, 5, 6, 1}
        pID = {0, 1}

        'll=0  ur =1
        'ref1 = pic=2w  ref2=4w ref3=2W ref4=pic2W
        'var A = pic +2W  var B = totod
        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1 + (refX2 - refX1) * 0.17          'move 2W 1/6 rel refx1
        ref(2).RefY = refY1
        ref(2).NewRefX = DimC
        ref(2).NewRefY = 0

        ref(3).RefX = refX1 + (refX2 - refX1) * 0.33           'move 4W 2/6 rel refx1
        ref(3).RefY = refY1
        ref(3).NewRefX = DimD - DimC
        ref(3).NewRefY = 0

        ref(4).RefX = refX1 + (refX2 - refX1) * 0.5           'move 2W 3/6 rel refx1
        ref(4).RefY = refY1
        ref(4).NewRefX = DimD
        ref(4).NewRefY = 0

        ref(5).RefX = refX1 + (refX2 - refX1) * 0.67           '2W rel to  4/6 refx1
        ref(5).RefY = refY1
        ref(5).NewRefX = DimD + DimC
        ref(5).NewRefY = 0

        ref(6).RefX = refX1 + (refX2 - refX1) * 0.83           '2W rel to  5/6  refx1
        ref(6).RefY = refY1
        ref(6).NewRefX = DimA - DimC
        ref(6).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWW3W3W]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Six bottom splits at about sevenths of the old width move to DimC, DimD - DimC, DimD, DimA -
    ''' DimD, that value plus DimC, and DimA - DimC. This mirrors a left group ending at DimD with a
    ''' right group starting at DimA - DimD. Example: DimA 140, DimC 20, DimD 60 give 20, 40, 60,
    ''' 80, 100, 120.
    ''' </summary>
    Private Sub ResizeWW3WPic3W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError

        ' Zero DimD becomes 33 percent of DimA, set before the extents are read since it needs
        ' only the arguments.
        If DimD = 0 Then
            DimD = DimA * 0.33
        End If


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(7) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 4, 5, 6, 7, 1}
        pID = {0, 1}

        'ref1 = pic=2w  
        'var A = pic +2W  var B = total


        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1 + (refX2 - refX1) * 0.14          'move 2W rel refx1 2/14
        ref(2).RefY = refY1
        ref(2).NewRefX = DimC
        ref(2).NewRefY = 0

        ref(3).RefX = refX1 + (refX2 - refX1) * 0.28          '2W rel refx1 4/14
        ref(3).RefY = refY1
        ref(3).NewRefX = DimD - DimC
        ref(3).NewRefY = 0

        ref(4).RefX = refX1 + (refX2 - refX1) * 0.42          '2W rel refx1 6/14
        ref(4).RefY = refY1
        ref(4).NewRefX = DimD
        ref(4).NewRefY = 0

        ref(5).RefX = refX1 + (refX2 - refX1) * 0.58          '2W rel refx1 8/14
        ref(5).RefY = refY1
        ref(5).NewRefX = DimA - DimD
        ref(5).NewRefY = 0

        ref(6).RefX = refX1 + (refX2 - refX1) * 0.72         '2w rel since ref5 10/14
        ref(6).RefY = refY1
        ' Depends on ref(5) having been set just above; the value equals DimA - DimD + DimC.
        ref(6).NewRefX = ref(5).NewRefX + DimC
        ref(6).NewRefY = 0

        ref(7).RefX = refX1 + (refX2 - refX1) * 0.86         '2W rel refx1 12/14
        ref(7).RefY = refY1
        ref(7).NewRefX = DimA - DimC
        ref(7).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWW3WPic3W]"
        Else
            sProcName = Err.Source

        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' FindOutsideLine supplies a vertical line found from the left edge refX1. The Y where that
    ''' line ends becomes ref(2), which moves to height DimC on the new left edge. ref(3) is the
    ''' midpoint between that point and the upper right corner; it moves to the midpoint between (0,
    ''' DimC) and (DimA, DimB). A zero DimC becomes three fifths of DimB. Example: DimA 100, DimB
    ''' 80, DimC 0 give DimC 48 and a new ref(3) of (50, 64).
    ''' </summary>
    Private Sub ResizeWWLeftRake2W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError

        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(3) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        Dim FrameLine As DxfLine
        lID = {0, 3, 1}
        ' In height order: the bottom corner, the frame line end, the midpoint above it, then the
        ' top corner.
        pID = {0, 2, 3, 1}

        If DimC = 0 Then
            DimC = DimB * (3 / 5)
        End If


        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)
        ' Cleared before the search. If FindOutsideLine leaves it Nothing, reading FrameLine.End
        ' below raises, and the handler reports the error.
        FrameLine = Nothing
        FindOutsideLine(refX1, MidevioLineTypes.Vertical, 0, FrameLine, 0.05, True, True)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1     'refx1, leftmost side, no x scaling
        ref(2).RefY = FrameLine.End.Y
        ref(2).NewRefX = 0
        ref(2).NewRefY = DimC

        ref(3).RefX = refX1 + (refX2 - refX1) * 0.5
        ' Halfway up from the frame line end to refY2, paired with halfway across, so the point
        ' lies on the straight line from the frame end to the upper right corner.
        ref(3).RefY = FrameLine.End.Y + (refY2 - FrameLine.End.Y) * 0.5
        ref(3).NewRefX = DimA * 0.5
        ref(3).NewRefY = DimC + (DimB - DimC) * 0.5


        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWLeftRake2W]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Same as the two-bay rake, but with two points on the line from the left frame end to the
    ''' upper right corner, at one third and two thirds along it. Each maps to the matching third of
    ''' the line from (0, DimC) to (DimA, DimB). Example: DimA 90, DimB 60, DimC 0 give DimC 36, a
    ''' new ref(3) of (30, 44) and a new ref(4) of (60, 52).
    ''' </summary>
    Private Sub ResizeWWLeftRake3W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError

        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(4) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        Dim FrameLine As DxfLine
        lID = {0, 3, 4, 1}
        pID = {0, 2, 3, 4, 1}

        If DimC = 0 Then
            DimC = DimB * (3 / 5)
        End If


        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)
        FrameLine = Nothing
        ' Must follow GetCurrentWindowDimensions because it starts from refX1. A FrameLine left as
        ' Nothing makes the End reads below raise into the handler.
        FindOutsideLine(refX1, MidevioLineTypes.Vertical, 0, FrameLine, 0.05, True, True)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1     'refx1, leftmost side, no x scaling
        ref(2).RefY = FrameLine.End.Y
        ref(2).NewRefX = 0
        ref(2).NewRefY = DimC

        ref(3).RefX = refX1 + (refX2 - refX1) * (1 / 3)
        ref(3).RefY = FrameLine.End.Y + (refY2 - FrameLine.End.Y) * (1 / 3)
        ref(3).NewRefX = DimA * (1 / 3)
        ref(3).NewRefY = DimC + (DimB - DimC) * (1 / 3)

        ref(4).RefX = refX1 + (refX2 - refX1) * (2 / 3)
        ref(4).RefY = FrameLine.End.Y + (refY2 - FrameLine.End.Y) * (2 / 3)
        ref(4).NewRefX = DimA * (2 / 3)
        ref(4).NewRefY = DimC + (DimB - DimC) * (2 / 3)

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWLeftRake3W]"
        Else
            sProcName = Err.Source

        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Reads frame line ends at both the left and the right edge. ref(2) and ref(6) take those ends
    ''' to heights DimC and DimD on the new left and right edges. ref(4) takes the top edge at mid
    ''' width to (DimA / 2, DimB). ref(3) and ref(5) move to the matching points. Example: DimA 120,
    ''' DimB 80 with both zero give heights 60, 70, 80, 70, 60 at x 0, 40, 60, 80, 120.
    ''' </summary>
    Private Sub ResizeWWPeak3W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError

        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(6) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        Dim Frame1Line As DxfLine, Frame2Line As DxfLine
        ' lID holds the three interior points in left-to-right order. pID holds only the left
        ' frame end and ref(3) between the corners, so ref(6) is in neither list and ref(4) and
        ' ref(5) appear only in lID.
        lID = {0, 3, 4, 5, 1}
        pID = {0, 2, 3, 1}

        Const sPROC As String = "ResizeWWPeak3W"

        Frame1Line = Nothing
        Frame2Line = Nothing

        ' A zero DimC or DimD defaults to three quarters of DimB, which puts both sides at the
        ' same height.
        If DimC = 0 Then
            DimC = DimB * (3 / 4)
        End If
        If DimD = 0 Then
            DimD = DimB * (3 / 4)
        End If


        'll=0  ur =1
        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)
        ' Both searches start from the extents just read, so they must follow
        ' GetCurrentWindowDimensions.
        FindOutsideLine(refX1, MidevioLineTypes.Vertical, 0, Frame1Line, 0.05, True, True)
        FindOutsideLine(refX2, MidevioLineTypes.Vertical, 0, Frame2Line, 0.05, True, True)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1                 'refx1, leftmost side, no x scaling
        ref(2).RefY = Frame1Line.End.Y
        ref(2).NewRefX = 0
        ref(2).NewRefY = DimC

        ref(3).RefX = refX1 + (refX2 - refX1) * (1 / 3)
        ' Halfway from the left frame end up to the top, placed one third across; the new point
        ' keeps the same halfway share between DimC and DimB.
        ref(3).RefY = Frame1Line.End.Y + (refY2 - Frame1Line.End.Y) * 0.5
        ref(3).NewRefX = DimA * (1 / 3)
        ref(3).NewRefY = DimC + (DimB - DimC) / 2

        ref(4).RefX = refX1 + (refX2 - refX1) * 0.5
        ref(4).RefY = refY2
        ref(4).NewRefX = DimA / 2
        ref(4).NewRefY = DimB

        ref(5).RefX = refX1 + (refX2 - refX1) * (2 / 3)
        ref(5).RefY = Frame2Line.End.Y + (refY2 - Frame2Line.End.Y) * 0.5
        ref(5).NewRefX = DimA * (2 / 3)
        ref(5).NewRefY = DimD + (DimB - DimD) * 0.5

        ref(6).RefX = refX2
        ref(6).RefY = Frame2Line.End.Y
        ref(6).NewRefX = DimA
        ref(6).NewRefY = DimD

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWPeak3W]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)

        Resume
    End Sub

    ''' <summary>
    ''' Reads the frame line from the right edge refX2 and maps the Y where it ends to height DimC.
    ''' The point halfway between that height and the top, at mid width, maps to halfway between
    ''' DimC and DimB at DimA / 2. A zero DimC becomes three fifths of DimB. Example: DimA 100, DimB
    ''' 80 give DimC 48 and a mid point at (50, 64).
    ''' </summary>
    Private Sub ResizeWWRightRake2W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError

        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(3) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        Dim FrameLine As DxfLine
        lID = {0, 3, 1}
        pID = {0, 2, 3, 1}


        FrameLine = Nothing
        If DimC = 0 Then
            DimC = DimB * (3 / 5)
        End If


        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)    'll0  ur1
        ' Searches from refX2, so it must come after the extents are filled.
        FindOutsideLine(refX2, MidevioLineTypes.Vertical, 0, FrameLine, 0.05, True, True)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1         'refx1, leftmost side, no x scaling
        ref(2).RefY = FrameLine.End.Y
        ref(2).NewRefX = 0
        ref(2).NewRefY = DimC

        ref(3).RefX = refX1 + (refX2 - refX1) * 0.5
        ref(3).RefY = FrameLine.End.Y + (refY2 - FrameLine.End.Y) * 0.5
        ref(3).NewRefX = DimA * 0.5
        ref(3).NewRefY = DimC + (DimB - DimC) * 0.5

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWRightRake2W]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Mirror of the three-bay left rake. The frame line is read at refX2. The point one third
    ''' across sits two thirds of the way up from the frame end to the top, and the point two thirds
    ''' across sits one third up. Each maps to the matching share between DimC and DimB. Example:
    ''' DimA 90, DimB 60, DimC 0 give DimC 36, a new ref(3) of (30, 52) and a new ref(4) of (60,
    ''' 44).
    ''' </summary>
    Private Sub ResizeWWRightRake3W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError

        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(4) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        Dim FrameLine As DxfLine
        lID = {0, 3, 4, 1}
        ' Height order puts ref(4), one third up, below ref(3), two thirds up, so pID reads 0, 2,
        ' 4, 3, 1.
        pID = {0, 2, 4, 3, 1}


        FrameLine = Nothing
        If DimC = 0 Then
            DimC = DimB * (3 / 5)
        End If


        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)
        FindOutsideLine(refX2, MidevioLineTypes.Vertical, 0, FrameLine, 0.05, True, True)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX2           'refx2, rightmost side, no x scaling
        ref(2).RefY = FrameLine.End.Y
        ref(2).NewRefX = 0
        ref(2).NewRefY = DimC

        ref(3).RefX = refX1 + (refX2 - refX1) * (1 / 3)
        ref(3).RefY = FrameLine.End.Y + (refY2 - FrameLine.End.Y) * (2 / 3)
        ref(3).NewRefX = DimA * (1 / 3)
        ref(3).NewRefY = DimC + (DimB - DimC) * (2 / 3)

        ref(4).RefX = refX1 + (refX2 - refX1) * (2 / 3)
        ref(4).RefY = FrameLine.End.Y + (refY2 - FrameLine.End.Y) * (1 / 3)
        ref(4).NewRefX = DimA * (2 / 3)
        ref(4).NewRefY = DimC + (DimB - DimC) * (1 / 3)

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWRightRake3W]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' ref(2), on the bottom edge at half width, moves to DimD, and ref(3), on the left edge at
    ''' half height, moves to DimC. A zero DimC becomes half of DimB and a zero DimD half of DimA,
    ''' so a default call keeps both splits centred. Example: DimA 80, DimB 60 with both zero give a
    ''' width split at 40 and a height split at 30.
    ''' </summary>
    Private Sub ResizeWWSHPic2W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(3) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 1}                 'SH
        pID = {0, 3, 1}

        If DimC = 0 Then
            DimC = DimB * (2 / 4)
        End If
        If DimD = 0 Then
            DimD = DimA * 0.5
        End If

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB


        ' Built from ref(0) and ref(1) rather than refX1/refX2, so the corner anchors must be
        ' filled before this line.
        ref(2).RefX = ref(0).RefX + (ref(1).RefX - ref(0).RefX) / 2     'moverel refx0   2W in per DIMD
        ref(2).RefY = ref(0).RefY
        ref(2).NewRefX = DimD
        ref(2).NewRefY = 0


        ref(3).RefX = ref(0).RefX     'move2W in rel to refx0 per DIMC
        ref(3).RefY = ref(0).RefY + (ref(1).RefY - ref(0).RefY) / 2
        ref(3).NewRefX = 0
        ref(3).NewRefY = DimC

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWSHPic2W]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Two bottom splits, at one third and two thirds of the old width, move symmetrically to DimD
    ''' and DimA - DimD. The left edge point at half height moves to DimC. A zero DimC becomes half
    ''' of DimB and a zero DimD 33 percent of DimA. Example: DimA 90, DimB 60 with both zero give
    ''' DimD 29.7, splits at 29.7 and 60.3, and a height split at 30. Resize routes six window types
    ''' here.
    ''' </summary>
    Private Sub ResizeWWSHPic3W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError

        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(4) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 1}                 'SH
        pID = {0, 4, 1}

        If DimC = 0 Then
            DimC = DimB * (2 / 4)
        End If
        If DimD = 0 Then
            DimD = DimA * 0.33
        End If

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB


        ref(2).RefX = ref(0).RefX + (ref(1).RefX - ref(0).RefX) * (1 / 3)     'moverel refx0   2W in per DIMD  move 2W
        ref(2).RefY = ref(0).RefY
        ref(2).NewRefX = DimD
        ref(2).NewRefY = 0


        ' Counted back from the right corner, so it mirrors ref(2) before the move, as DimA - DimD
        ' mirrors DimD after it.
        ref(3).RefX = ref(1).RefX - (ref(1).RefX - ref(0).RefX) * (1 / 3)      'move2W  in rel to refx0 per DIMD
        ref(3).RefY = ref(0).RefY
        ref(3).NewRefX = DimA - DimD
        ref(3).NewRefY = 0


        ref(4).RefX = ref(0).RefX     'move2W in rel to refx0 per DIMC
        ref(4).RefY = ref(0).RefY + (ref(1).RefY - ref(0).RefY) / 2
        ref(4).NewRefX = 0
        ref(4).NewRefY = DimC

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWSHPic3W]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Same shape as ResizeWWSHPic3W, but the old splits sit at 36 and 64 percent of the width and
    ''' a zero DimD defaults to a third of DimA. With defaults, the outer bays end at a different
    ''' share of the width than they started with. Example: old width 100 and DimA 90 with DimD 0
    ''' move the split at 36 to 30 and the one at 64 to 60.
    ''' </summary>
    Private Sub ResizeWWSHPicSH(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(4) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 1}                 'SH
        pID = {0, 4, 1}

        If DimC = 0 Then
            DimC = DimB * (2 / 4)
        End If
        If DimD = 0 Then
            DimD = DimA * (1 / 3)
        End If

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB


        ref(2).RefX = ref(0).RefX + (ref(1).RefX - ref(0).RefX) * (0.36)     'moverel refx0   2W in per DIMD  move 2W
        ref(2).RefY = ref(0).RefY
        ref(2).NewRefX = DimD
        ref(2).NewRefY = 0


        ref(3).RefX = ref(1).RefX - (ref(1).RefX - ref(0).RefX) * (0.36)      'move2W  in rel to refx0 per DIMD
        ref(3).RefY = ref(0).RefY
        ref(3).NewRefX = DimA - DimD
        ref(3).NewRefY = 0


        ref(4).RefX = ref(0).RefX     'move2W in rel to refx0 per DIMC
        ref(4).RefY = ref(0).RefY + (ref(1).RefY - ref(0).RefY) / 2
        ref(4).NewRefX = 0
        ref(4).NewRefY = DimC


        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWSHPicSH]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Three bottom splits, at quarter, half and three-quarter width, move to DimD, DimA / 2 and
    ''' DimA - DimD. The centre split stays centred and the outer bays are DimD wide. The left edge
    ''' point at half height moves to DimC. A zero DimC becomes half of DimB and a zero DimD a
    ''' quarter of DimA. Example: DimA 120 with DimD 0 gives 30, 60, 90.
    ''' </summary>
    Private Sub ResizeWWSHPicPicSH(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError

        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(5) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 4, 1}                 'SH
        pID = {0, 5, 1}

        If DimC = 0 Then
            DimC = DimB * (2 / 4)
        End If
        If DimD = 0 Then
            DimD = DimA * (1 / 4)
        End If

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB


        ref(2).RefX = ref(0).RefX + (ref(1).RefX - ref(0).RefX) * (1 / 4)       'moverel refx0   2W in per DIMD  move 2W
        ref(2).RefY = ref(0).RefY
        ref(2).NewRefX = DimD
        ref(2).NewRefY = 0


        ref(3).RefX = ref(0).RefX + (ref(1).RefX - ref(0).RefX) * (2 / 4)       'moverel refx0   2W in per DIMD  move 2W
        ref(3).RefY = ref(0).RefY
        ref(3).NewRefX = DimA / 2
        ref(3).NewRefY = 0


        ref(4).RefX = ref(1).RefX - (ref(1).RefX - ref(0).RefX) * (1 / 4)
        ref(4).RefY = ref(0).RefY
        ref(4).NewRefX = DimA - DimD
        ref(4).NewRefY = 0


        ref(5).RefX = ref(0).RefX     'move2W in rel to refx0 per DIMC
        ref(5).RefY = ref(0).RefY + (ref(1).RefY - ref(0).RefY) / 2
        ref(5).NewRefX = 0
        ref(5).NewRefY = DimC


        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWSHPicPicSH]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Four bottom splits at fifths of the old width. The outer two move DimD in from each side,
    ''' and the middle two split the span between them into three equal parts of width eVar. The
    ''' left edge point at half height moves to DimC. A zero DimC becomes half of DimB and a zero
    ''' DimD a fifth of DimA.
    ''' </summary>
    Private Sub ResizeWWSHPicPicPicSH(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double
        Dim eVar As Double
        Dim ref(6) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 4, 5, 1}                 'SH
        pID = {0, 6, 1}

        If DimC = 0 Then
            DimC = DimB * (2 / 4)
        End If
        If DimD = 0 Then
            DimD = DimA * (1 / 5)  '2W in
        End If

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = ref(0).RefX + (ref(1).RefX - ref(0).RefX) * (1 / 5)       'moverel refx0   2W in per DIMD  move 2W
        ref(2).RefY = ref(0).RefY
        ref(2).NewRefX = DimD
        ref(2).NewRefY = 0


        ' Width of each of the three middle bays. Example: DimA 100, DimD 20 give (100 - 40) / 3 =
        ' 20, so the splits land at 20, 40, 60, 80. A DimD above half of DimA makes eVar negative.
        eVar = (DimA - (DimD * 2)) / 3

        ref(3).RefX = ref(0).RefX + (ref(1).RefX - ref(0).RefX) * (2 / 5)       'moverel refx0   move 4W
        ref(3).RefY = ref(0).RefY
        ref(3).NewRefX = DimD + (eVar)
        ref(3).NewRefY = 0


        ref(4).RefX = ref(1).RefX - (ref(1).RefX - ref(0).RefX) * (2 / 5)
        ref(4).RefY = ref(0).RefY
        ref(4).NewRefX = DimD + (2 * eVar)
        ref(4).NewRefY = 0


        ref(5).RefX = ref(1).RefX - (ref(1).RefX - ref(0).RefX) * (1 / 5)   '2W in
        ref(5).RefY = ref(0).RefY
        ref(5).NewRefX = DimA - DimD
        ref(5).NewRefY = 0


        ref(6).RefX = ref(0).RefX
        ref(6).RefY = ref(0).RefY + (ref(1).RefY - ref(0).RefY) / 2   'move2W in rel to refx0 per DIMC
        ref(6).NewRefX = 0
        ref(6).NewRefY = DimC


        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWSHPicPicPicSH]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Two bottom splits, at 23 and 77 percent of the old width, move to the same shares of DimA.
    ''' Widths therefore scale in proportion, and only the corners set the heights. Example: DimA
    ''' 200 places them at 46 and 154.
    ''' </summary>
    Private Sub ResizeSdlt3PSdlt(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(3) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 1}                     'PicBot
        pID = {0, 1}

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = ref(0).RefX + (ref(1).RefX - ref(0).RefX) * (23 / 100)       'sdlt over 1.5W
        ref(2).RefY = ref(0).RefY
        ref(2).NewRefX = DimA * (23 / 100)
        ref(2).NewRefY = 0


        ref(3).RefX = ref(0).RefX + (ref(1).RefX - ref(0).RefX) * (77 / 100)       'sdlt other 1.5W
        ref(3).RefY = ref(0).RefY
        ref(3).NewRefX = DimA * (77 / 100)
        ref(3).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeSdlt3PSdlt]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Same anchors and percentages as ResizeSdlt3PSdlt; Resize sends a different window type here.
    ''' </summary>
    Private Sub ResizeSdlt4PArchSdlt(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(3) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 1}                     'PicBot
        pID = {0, 1}

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = ref(0).RefX + (ref(1).RefX - ref(0).RefX) * (23 / 100)       'sdlt over 1.5W
        ref(2).RefY = ref(0).RefY
        ref(2).NewRefX = DimA * (23 / 100)
        ref(2).NewRefY = 0


        ref(3).RefX = ref(0).RefX + (ref(1).RefX - ref(0).RefX) * (77 / 100)       'sdlt other 1.5W
        ref(3).RefY = ref(0).RefY
        ref(3).NewRefX = DimA * (77 / 100)
        ref(3).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeSdlt4PArchSdlt]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Proportional like the other two sidelight routines, but with splits at 22 and 78 percent.
    ''' Example: DimA 200 places them at 44 and 156.
    ''' </summary>
    Private Sub ResizeSdlt8PCtrArchSdlt(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError


        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(3) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 1}                     'PicBot
        pID = {0, 1}

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = ref(0).RefX + (ref(1).RefX - ref(0).RefX) * (22 / 100)       'sdlt over 1.5W
        ref(2).RefY = ref(0).RefY
        ref(2).NewRefX = DimA * (22 / 100)
        ref(2).NewRefY = 0


        ref(3).RefX = ref(0).RefX + (ref(1).RefX - ref(0).RefX) * (78 / 100)       'sdlt other 1.5W
        ref(3).RefY = ref(0).RefY
        ref(3).NewRefX = DimA * (78 / 100)
        ref(3).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeSdlt8PCtrArchSdlt]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    ''' <summary>
    ''' Three bottom splits, at 29, 57 and 78 percent of the old width, move to DimC, DimA - DimC
    ''' and DimA - DimC + DimD. Example: DimA 100 with both zero give DimC 33 and DimD 16.5, so the
    ''' splits land at 33, 67 and 83.5.
    ''' </summary>
    Private Sub ResizePicPic2W(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo err_ProcError
        Const sPROC As String = "ResizePicPic2W"


        ' A zero DimC becomes 33 percent of DimA. The DimD default that follows reads the result,
        ' so this block must stay first.
        If DimC = 0 Then
            DimC = DimA * 0.33
        End If
        If DimD = 0 Then
            DimD = DimC * 0.5
        End If

        Dim refX1 As Double, refY1 As Double, refX2 As Double, refY2 As Double

        Dim ref(4) As Anchor
        Dim lID() As Integer
        Dim pID() As Integer
        lID = {0, 2, 3, 4, 1}
        pID = {0, 1}

        GetCurrentWindowDimensions(refX1, refY1, refX2, refY2)

        ref(0).RefX = refX1 'll
        ref(0).RefY = refY1
        ref(0).NewRefX = 0
        ref(0).NewRefY = 0

        ref(1).RefX = refX2   'ur
        ref(1).RefY = refY2
        ref(1).NewRefX = DimA
        ref(1).NewRefY = DimB

        ref(2).RefX = refX1 + (refX2 - refX1) * (29 / 100)
        ref(2).RefY = refY1
        ref(2).NewRefX = DimC
        ref(2).NewRefY = 0

        ref(3).RefX = refX1 + (refX2 - refX1) * (57 / 100)          'move 2w //4W
        ref(3).RefY = refY1
        ref(3).NewRefX = DimA - DimC
        ref(3).NewRefY = 0

        ref(4).RefX = refX1 + (refX2 - refX1) * (78 / 100)          'W
        ref(4).RefY = refY1
        ref(4).NewRefX = DimA - DimC + DimD
        ref(4).NewRefY = 0

        ResizeAll(ref, lID, pID, Nothing, True)

        Exit Sub

err_ProcError:
        Dim sProcName As String

        If Err.Source = "BLDraw" Then
            sProcName = "[CTaldarix.ResizeWWPicPic2W]"
        Else
            sProcName = Err.Source
        End If

        Err.Raise(Err.Number, sProcName, Err.Description)
    End Sub

    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

    End Sub

    ''' <summary>
    ''' Dispatches on g_WinType, which is set outside this routine, to the matching private routine.
    ''' Only DimA through DimF are forwarded; the corner arguments and DimV appear only in the error
    ''' report. Several types share one routine, and routine names do not always follow the type
    ''' names (LegacyPic3W4W goes to ResizeWW3W3W), so check the Case list before changing a
    ''' routine. A type with no Case does nothing.
    ''' </summary>
    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)

        On Error GoTo L0
        Const sPROC As String = "clsBase_Window_Resize"


        Select Case g_WinType

            Case Interfaces.BLDraw.WindowTypes.WWPicOver3W,
                 Interfaces.BLDraw.WindowTypes.LegacyPicOver3W
                ResizeWWPicOver3W(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.WWPicOver2W
                ResizeWWPicOver2W(DimA, DimB, DimC, DimD, DimE, DimF)


            Case Interfaces.BLDraw.WindowTypes.WWPicOverSH,
                 Interfaces.BLDraw.WindowTypes.LegacyPicOverSH
                ResizeWWPicOverSH(DimA, DimB, DimC, DimD, DimE, DimF)


            Case Interfaces.BLDraw.WindowTypes.LegacyPicPic3W
                ResizeWWPicPic3W(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.LegacyPic3WPic
                ResizeWWPic3WPic(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.LegacyPic2W2W
                ResizeWW2WPic2W(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.LegacyPic3W3W
                ResizeWW3WPicPic(DimA, DimB, DimC, DimD, DimE, DimF)


            Case Interfaces.BLDraw.WindowTypes.LegacyPic3W4W
                ResizeWW3W3W(DimA, DimB, DimC, DimD, DimE, DimF)


            Case Interfaces.BLDraw.WindowTypes.LegacyPic3W3WPic
                ResizeWW3WPic3W(DimA, DimB, DimC, DimD, DimE, DimF)


            Case Interfaces.BLDraw.WindowTypes.LegacyLeftRake2W
                ResizeWWLeftRake2W(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.LegacyLeftRake3W
                ResizeWWLeftRake3W(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.LegacyPeak3W
                ResizeWWPeak3W(DimA, DimB, DimC, DimD, DimE, DimF)


            Case Interfaces.BLDraw.WindowTypes.LegacyRightRake2W
                ResizeWWRightRake2W(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.LegacyRightRake3W
                ResizeWWRightRake3W(DimA, DimB, DimC, DimD, DimE, DimF)


            ' Six window types share the three-bay routine with symmetric bottom splits at DimD
            ' and DimA - DimD.
            Case Interfaces.BLDraw.WindowTypes.WWSH3WSHPicRect,
                 Interfaces.BLDraw.WindowTypes.WWSHPic,
                 Interfaces.BLDraw.WindowTypes.WWSHPic3W,
                 Interfaces.BLDraw.WindowTypes.WWSHSHPicRect,
                 Interfaces.BLDraw.WindowTypes.LegacySHPic3W,
                 Interfaces.BLDraw.WindowTypes.LegacySHSHPic

                ResizeWWSHPic3W(DimA, DimB, DimC, DimD, DimE, DimF)


            Case Interfaces.BLDraw.WindowTypes.LegacySHPic2W,
                 Interfaces.BLDraw.WindowTypes.WWSHPic2W
                ResizeWWSHPic2W(DimA, DimB, DimC, DimD, DimE, DimF)
            ' WWPic2W3W is routed to the routine that places its vertical split on the top edge.
            Case Interfaces.BLDraw.WindowTypes.WWPic2W3W

                ResizeWW2WOverPic(DimA, DimB, DimC, DimD, DimE, DimF)


            Case Interfaces.BLDraw.WindowTypes.LegacySHSH
                ResizeWWSHPicSH(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.LegacySHPicSH,
                 Interfaces.BLDraw.WindowTypes.WWSHPicSH
                ResizeWWSHPicPicSH(DimA, DimB, DimC, DimD, DimE, DimF)


            Case Interfaces.BLDraw.WindowTypes.LegacySHPicPicSH,
                 Interfaces.BLDraw.WindowTypes.WWSHPicPicSH
                ResizeWWSHPicPicPicSH(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.LegacyAWPic
                ResizeWWAWOverPic(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.WW2w2w
                ResizeWW2WOver2W(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.LegacyPic3W
                ResizeWW3WOver3W(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.WW2w2w2W
                ResizeWW2W2W(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.WWPic2W2W
                ResizeWW2WPic(DimA, DimB, DimC, DimD, DimE, DimF)
            Case Interfaces.BLDraw.WindowTypes.WWPic2W
                ResizeWWPic2W(DimA, DimB, DimC, DimD, DimE, DimF)
            Case Interfaces.BLDraw.WindowTypes.LegacyPic3WPic2W
                ResizeWW3WPic(DimA, DimB, DimC, DimD, DimE, DimF)
            Case Interfaces.BLDraw.WindowTypes.LegacyPicPic3W2W
                ResizeWWPic3W(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.LegacySdlt3P4PArchSdlt
                ResizeSdlt4PArchSdlt(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.LegacySdlt3P8PCtrArchSdlt
                ResizeSdlt8PCtrArchSdlt(DimA, DimB, DimC, DimD, DimE, DimF)

            Case Interfaces.BLDraw.WindowTypes.LegacySdlt3P
                ResizeSdlt3PSdlt(DimA, DimB, DimC, DimD, DimE, DimF)
            Case Interfaces.BLDraw.WindowTypes.WWPicPic2W
                ResizePicPic2W(DimA, DimB, DimC, DimD, DimE, DimF)

        End Select


        Exit Sub
L0:
        ' Errors re-raised by the private routines arrive here. ErrMustStop chooses between
        ' retrying with Resume and handing the signature text and all eleven arguments to ErrorIn.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("CTaldarix.clsBase_Window_Resize(llcX,llcY,urcX,urcY,DimA,DimB,DimC,DimD,DimE,DimF,DimV)", New Object() {llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, DimF, DimV}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub


    ''' <summary>
    ''' Only calls the base constructor; this class sets no state of its own.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
End Class
