' Resizes a rail door or picture window drawing by pinning anchor points on the existing geometry
' and giving each one the coordinate it should take at the new size. Resize picks a builder by
' g_WinType. Each builder finds the vertical outside lines at the left and right edges and anchors
' their corners. It then adds three anchors at the quarter points across the bottom and one anchor
' per rail up the left side, and returns two index lists that order those anchors. Resize hands
' the anchors and both lists to ResizeAll.
Option Strict On
Option Explicit On

Imports WW.Cad.Model.Entities
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Friend Class clsDoorWRails
    Inherits clsBase_Window

#Region " Member Variables "

    Private Const MOD_NAME As String = "[clsDoorWRails."

#End Region

#Region " NEEDED Base Class Sub's/Functions "

    ''' <summary>
    ''' Empty override, so a casement draw requested through the base class has no effect for these
    ''' window types.
    ''' </summary>
    Public Overrides Sub DrawCasement(ByVal dTrim As Double, ByVal llcX As Double, ByVal llcY As Double,
                                      ByVal urcX As Double, ByVal urcY As Double, ByVal DimA As Double,
                                      ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double,
                                      ByVal DimE As Double, ByVal DimF As Double, ByVal DimV As Object)


    End Sub

    ''' <summary>
    ''' Only DimA, DimB and DimE reach the anchor builders; the other sizes and DimV are not read
    ''' here.
    ''' </summary>
    Public Overrides Sub Resize(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double,
                                ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double,
                                ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double,
                                ByVal DimF As Double, ByVal DimV As Object)

        On Error GoTo ErrHandler
        ' The arrays start empty, so a g_WinType that matches no Case leaves all three arrays
        ' empty when they reach ResizeAll.
        Dim Anc() As Anchor = {}
        Dim VertAnc() As Integer = {}
        Dim HorzAnc() As Integer = {}
        Dim sSource As String

        Select Case g_WinType
            Case WindowTypes.j3W_1RailPicture
                ' The builders declare their last two parameters as VertAnc then HorzAnc. Passing
                ' HorzAnc then VertAnc here puts the bottom list {0, 2, 3, 4, 1} into the local
                ' HorzAnc and the left-side rail list into the local VertAnc.
                DXF_Anc_Ref_1Rail(llcX, llcY, urcX, urcY, DimA, DimB, DimE, Anc, HorzAnc, VertAnc)
            Case WindowTypes.j3W_2RailPicture
                DXF_Anc_Ref_2Rail(llcX, llcY, urcX, urcY, DimA, DimB, DimE, Anc, HorzAnc, VertAnc)
            Case WindowTypes.j3W_3RailPicture
                DXF_Anc_Ref_3Rail(llcX, llcY, urcX, urcY, DimA, DimB, DimE, Anc, HorzAnc, VertAnc)
            ' The barn door rail types reuse the picture-window builders that have the same rail
            ' count.
            Case WindowTypes.jCPSBarnDr1Rail
                DXF_Anc_Ref_1Rail(llcX, llcY, urcX, urcY, DimA, DimB, DimE, Anc, HorzAnc, VertAnc)
            Case WindowTypes.jCPSBarnDr2Rail
                DXF_Anc_Ref_2Rail(llcX, llcY, urcX, urcY, DimA, DimB, DimE, Anc, HorzAnc, VertAnc)
            Case WindowTypes.jCPSBarnDr3Rail
                DXF_Anc_Ref_3Rail(llcX, llcY, urcX, urcY, DimA, DimB, DimE, Anc, HorzAnc, VertAnc)
        End Select
        ' HorzAnc goes in the second slot, so ResizeAll receives the bottom list {0, 2, 3, 4, 1}
        ' in the same position the other door classes use for their X-spaced list.
        ResizeAll(Anc, HorzAnc, VertAnc, Nothing, True)
        Exit Sub

ErrHandler:
        'General Error
        If (Err.Source = "BLDraw") Then
            sSource = "[clsDoorWRails.clsBase_Window_Resize]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
        Resume

    End Sub

#End Region


    Private Sub DXF_Anc_Ref_1Rail(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double,
                    ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double,
                    ByVal DimE As Double, ByRef Anc() As Anchor, ByRef VertAnc() As Integer, ByRef HorzAnc() As Integer)

        On Error GoTo ErrHandler
        ' Six anchors: 0 and 1 are the frame corners, 2 to 4 are the quarter points along the
        ' bottom, and 5 is the rail.
        ReDim Anc(5)
        Dim sSource As String
        ' The first list orders the bottom anchors from left to right; the second runs bottom,
        ' rail, top up the left side.
        VertAnc = {0, 2, 3, 4, 1}
        HorzAnc = {0, 5, 1}
        Dim RefSideLineBottom As DxfLine = Nothing
        Dim RefSideLineTop As DxfLine = Nothing

        'Find Side Lines
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, RefSideLineBottom, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, RefSideLineTop, 0.05, True, True)

        ' If either search leaves its line as Nothing, reading Start here raises an error, which
        ' ErrHandler re-raises.
        Anc(0).RefX = RefSideLineBottom.Start.X
        Anc(0).RefY = RefSideLineBottom.Start.Y
        Anc(0).NewRefX = 0
        Anc(0).NewRefY = 0

        ' The top corner takes its X from the start of the right line and its Y from that line's
        ' End point, and this pair is mapped to the new size (DimA, DimB).
        Anc(1).RefX = RefSideLineTop.Start.X
        Anc(1).RefY = RefSideLineTop.End.Y
        Anc(1).NewRefX = DimA
        Anc(1).NewRefY = DimB

        ' The quarter points scale with the width: with the old X running from 10 to 50 and DimA
        ' 36, Anc(2) moves from 20 to 9.
        Anc(2).RefX = Anc(0).RefX + ((Anc(1).RefX - Anc(0).RefX) * 0.25)
        Anc(2).RefY = Anc(0).RefY
        Anc(2).NewRefX = DimA * 0.25
        Anc(2).NewRefY = 0

        Anc(3).RefX = Anc(0).RefX + ((Anc(1).RefX - Anc(0).RefX) * 0.5)
        Anc(3).RefY = Anc(0).RefY
        Anc(3).NewRefX = DimA * 0.5
        Anc(3).NewRefY = 0

        Anc(4).RefX = Anc(0).RefX + ((Anc(1).RefX - Anc(0).RefX) * 0.75)
        Anc(4).RefY = Anc(0).RefY
        Anc(4).NewRefX = DimA * 0.75
        Anc(4).NewRefY = 0

        Anc(5).RefX = Anc(0).RefX
        ' The rail sits 40 percent up the old height. Its new Y is 40 percent of DimB when DimE is
        ' exactly zero; any other DimE is used as an absolute height. For example, DimB 80 with
        ' DimE 0 gives 32, and DimE 30 gives 30.
        Anc(5).RefY = Anc(0).RefY + ((Anc(1).RefY - Anc(0).RefY) * 0.4)
        Anc(5).NewRefX = 0
        If DimE = 0 Then
            Anc(5).NewRefY = DimB * 0.4
        Else
            Anc(5).NewRefY = DimE
        End If
        Exit Sub

ErrHandler:
        'General Error
        If (Err.Source = "BLDraw") Then
            sSource = "[clsDoorWRails.DXF_Anc_Ref_1Rail]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
        Resume

    End Sub

    Private Sub DXF_Anc_Ref_2Rail(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double,
                    ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double, ByVal DimE As Double,
                    ByRef Anc() As Anchor, ByRef VertAnc() As Integer, ByRef HorzAnc() As Integer)

        On Error GoTo ErrHandler
        ' Seven anchors: the two corners, three bottom quarter points, and the lower and upper
        ' rails at 5 and 6.
        ReDim Anc(6)
        Dim sSource As String
        VertAnc = {0, 2, 3, 4, 1}
        ' The left-side list runs bottom, lower rail, upper rail, top.
        HorzAnc = {0, 5, 6, 1}
        Dim RefSideLineBottom As DxfLine = Nothing
        Dim RefSideLineTop As DxfLine = Nothing

        'Find Side Lines
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, RefSideLineBottom, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, RefSideLineTop, 0.05, True, True)

        Anc(0).RefX = RefSideLineBottom.Start.X
        Anc(0).RefY = RefSideLineBottom.Start.Y
        Anc(0).NewRefX = 0
        Anc(0).NewRefY = 0

        ' Here the top corner's X comes from the End point of the right line, where the one-rail
        ' and three-rail builders read its Start point.
        Anc(1).RefX = RefSideLineTop.End.X
        Anc(1).RefY = RefSideLineTop.End.Y
        Anc(1).NewRefX = DimA
        Anc(1).NewRefY = DimB

        Anc(2).RefX = Anc(0).RefX + ((Anc(1).RefX - Anc(0).RefX) * 0.25)
        Anc(2).RefY = Anc(0).RefY
        Anc(2).NewRefX = DimA * 0.25
        Anc(2).NewRefY = 0

        Anc(3).RefX = Anc(0).RefX + ((Anc(1).RefX - Anc(0).RefX) * 0.5)
        Anc(3).RefY = Anc(0).RefY
        Anc(3).NewRefX = DimA * 0.5
        Anc(3).NewRefY = 0

        Anc(4).RefX = Anc(0).RefX + ((Anc(1).RefX - Anc(0).RefX) * 0.75)
        Anc(4).RefY = Anc(0).RefY
        Anc(4).NewRefX = DimA * 0.75
        Anc(4).NewRefY = 0

        Anc(5).RefX = Anc(0).RefX
        ' The rails default to thirds of the height, so with DimE 0 and DimB 90 they land at about
        ' 30 and 60.
        Anc(5).RefY = Anc(0).RefY + ((Anc(1).RefY - Anc(0).RefY) * 0.3333)
        Anc(5).NewRefX = 0
        ' A non-zero DimE puts the upper rail at DimE and the lower rail at half of it, so DimE 40
        ' gives 20 and 40.
        If DimE = 0 Then
            Anc(5).NewRefY = DimB * 0.3333
        Else
            Anc(5).NewRefY = 0.5 * DimE               '.5 if the Rail Measure is Confirmed to be from the Centerline
        End If

        Anc(6).RefX = Anc(0).RefX
        Anc(6).RefY = Anc(0).RefY + ((Anc(1).RefY - Anc(0).RefY) * 0.6667)
        Anc(6).NewRefX = 0
        If DimE = 0 Then
            Anc(6).NewRefY = DimB * 0.6667
        Else
            Anc(6).NewRefY = DimE
        End If
        Exit Sub

ErrHandler:
        'General Error
        If (Err.Source = "BLDraw") Then
            sSource = "[clsDoorWRails.DXF_Anc_Ref_2Rail]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
        Resume

    End Sub

    Private Sub DXF_Anc_Ref_3Rail(ByVal llcX As Double, ByVal llcY As Double, ByVal urcX As Double,
                                  ByVal urcY As Double, ByVal DimA As Double, ByVal DimB As Double,
                                  ByVal DimE As Double, ByRef Anc() As Anchor, ByRef VertAnc() As Integer, ByRef HorzAnc() As Integer)

        On Error GoTo ErrHandler
        ' Eight anchors: the two corners, three bottom quarter points, and three rails at 5, 6 and
        ' 7.
        ReDim Anc(7)
        Dim sSource As String
        VertAnc = {0, 2, 3, 4, 1}
        HorzAnc = {0, 5, 6, 7, 1}
        Dim RefSideLineBottom As DxfLine = Nothing
        Dim RefSideLineTop As DxfLine = Nothing

        'Find Side Lines
        FindOutsideLine(llcX, MidevioLineTypes.Vertical, 0, RefSideLineBottom, 0.05, True, True)
        FindOutsideLine(urcX, MidevioLineTypes.Vertical, 0, RefSideLineTop, 0.05, True, True)

        Anc(0).RefX = RefSideLineBottom.Start.X
        Anc(0).RefY = RefSideLineBottom.Start.Y
        Anc(0).NewRefX = 0
        Anc(0).NewRefY = 0

        Anc(1).RefX = RefSideLineTop.Start.X
        Anc(1).RefY = RefSideLineTop.End.Y
        Anc(1).NewRefX = DimA
        Anc(1).NewRefY = DimB

        Anc(2).RefX = Anc(0).RefX + ((Anc(1).RefX - Anc(0).RefX) * 0.25)
        Anc(2).RefY = Anc(0).RefY
        Anc(2).NewRefX = DimA * 0.25
        Anc(2).NewRefY = 0

        Anc(3).RefX = Anc(0).RefX + (Anc(1).RefX - Anc(0).RefX) * 0.5
        Anc(3).RefY = Anc(0).RefY
        Anc(3).NewRefX = DimA * 0.5
        Anc(3).NewRefY = 0

        Anc(4).RefX = Anc(0).RefX + ((Anc(1).RefX - Anc(0).RefX) * 0.75)
        Anc(4).RefY = Anc(0).RefY
        Anc(4).NewRefX = DimA * 0.75
        Anc(4).NewRefY = 0

        Anc(5).RefX = Anc(0).RefX
        ' The rails default to quarters of the height, so DimB 80 places them at 20, 40 and 60.
        Anc(5).RefY = Anc(0).RefY + ((Anc(1).RefY - Anc(0).RefY) * 0.25)
        Anc(5).NewRefX = 0
        ' A non-zero DimE places the rails at 0.33, 0.66 and 1 times DimE, so DimE 60 gives 19.8,
        ' 39.6 and 60.
        If DimE = 0 Then
            Anc(5).NewRefY = DimB * 0.25
        Else
            Anc(5).NewRefY = 0.33 * DimE
        End If

        Anc(6).RefX = Anc(0).RefX
        Anc(6).RefY = Anc(0).RefY + ((Anc(1).RefY - Anc(0).RefY) * 0.5)
        Anc(6).NewRefX = 0
        If DimE = 0 Then
            Anc(6).NewRefY = DimB * 0.5
        Else
            Anc(6).NewRefY = 0.66 * DimE
        End If

        Anc(7).RefX = Anc(0).RefX
        Anc(7).RefY = Anc(0).RefY + ((Anc(1).RefY - Anc(0).RefY) * 0.75)
        Anc(7).NewRefX = 0
        If DimE = 0 Then
            Anc(7).NewRefY = DimB * 0.75
        Else
            Anc(7).NewRefY = DimE
        End If
        Exit Sub

ErrHandler:
        'General Error
        If (Err.Source = "BLDraw") Then
            sSource = "[clsDoorWRails.DXF_Anc_Ref_3Rail]"
        Else
            sSource = Err.Source
        End If
        Err.Raise(Err.Number, sSource, Err.Description)
        Resume

    End Sub

End Class
