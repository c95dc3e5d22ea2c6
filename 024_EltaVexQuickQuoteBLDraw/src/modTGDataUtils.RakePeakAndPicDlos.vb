' Builds the shared g_aDLOArray for one layout of openings. The array gets one DLOEntities per
' opening, and each entry takes its Top, Bottom, Left and Right from fixed positions in the
' caller's line arrays. Each routine first puts the horizontal and vertical arrays through
' SortHorzDLOLines and SortVertDLOLines. The rake and peak routines also put the angle array
' through SortAngleDLOLines. Each routine then ReDims g_aDLOArray to its own fixed size, places a
' new DLOEntities in every slot and copies values by index. Since ReDim has no Preserve, each call
' discards whatever an earlier Build DLO routine left in g_aDLOArray, so the result must be read
' before the next routine runs.
Option Strict Off
Option Explicit On

Imports WW
Imports EltaVex.QuickQuote.DXFNative
Imports EltaVex.CAD.Support
Imports EltaVex.QuickQuote.Enumerations
Imports EltaVex.QuickQuote
Imports sim45 = EltaVex.CAD.simensions
Imports EltaVex.Dbg
Imports NLog
Imports EltaVex.Log.CallStack
Imports System.Runtime.CompilerServices
Imports Qt.Parts
Imports Qt.Parts.SpaceParts
Imports EltaVex.UI
Imports EltaVex.QuickQuote.DAL
Imports EltaVex.QuickQuote.BLDraw.Part
Imports EltaVex.QuickQuote.BLDraw.Parts

''' <summary>
''' All the old functionality that was in modUtils will eventually wind upwhere it is supposed to be :)
''' </summary>
''' <remarks></remarks>
Partial Friend Module modTGDataUtils

#Region " Build DLO "

    ''' <summary>
    ''' Fills five entries from ten horizontal and ten vertical values. Entry k takes Top from
    ''' avHorz(k), Bottom from avHorz(k+5), Left from avVert(2k) and Right from avVert(2k+1).
    ''' </summary>
    Private Sub BuildDLO_5Wide(avHorz() As Int32, avVert() As Int32)
        On Error GoTo ErrHandler

        ' Sorting comes first because every index below names a position in the sorted arrays. If
        ' these calls moved after the assignments, entries would pick up lines in the caller's
        ' order.
        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)

        ' An upper bound of 4 gives five slots. The old contents of the global array are dropped
        ' here.
        ReDim g_aDLOArray(4)

        ' Every slot gets a fresh DLOEntities, so the With blocks below always write into a new
        ' object and no values carry over from an earlier layout.
        For I = 0 To UBound(g_aDLOArray)
            g_aDLOArray(I) = New DLOEntities
        Next

        With g_aDLOArray(0)
            .Top = avHorz(0)
            .Bottom = avHorz(5)
            .Left = avVert(0)
            .Right = avVert(1)
        End With

        With g_aDLOArray(1)
            .Top = avHorz(1)
            .Bottom = avHorz(6)
            .Left = avVert(2)
            .Right = avVert(3)
        End With

        With g_aDLOArray(2)
            .Top = avHorz(2)
            .Bottom = avHorz(7)
            .Left = avVert(4)
            .Right = avVert(5)
        End With

        With g_aDLOArray(3)
            .Top = avHorz(3)
            .Bottom = avHorz(8)
            .Left = avVert(6)
            .Right = avVert(7)
        End With

        ' Worked example: entry 4 reads avHorz(4), avHorz(9), avVert(8) and avVert(9). These are
        ' the highest indices used, so both arrays need at least ten elements, or a subscript
        ' error jumps to ErrHandler.
        With g_aDLOArray(4)
            .Top = avHorz(4)
            .Bottom = avHorz(9)
            .Left = avVert(8)
            .Right = avVert(9)
        End With

        Exit Sub

' Every error lands here, including an index past the end of a short input array. When
' UnknownError accepts the number, the qualified routine name becomes Err.Source. The Select has
' only Case Else, so every error number goes to Raise_an_Error.
ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_5Wide"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number

        Case Else
            Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_5Wide")
        End Select

        ' This line runs only if Raise_an_Error returns without raising. Resume then runs the
        ' failing statement again rather than the one after it.
        Resume

    End Sub

    ''' <summary>
    ''' Two entries. Each Bottom comes from avHorz and each side pair from avVert. Each Top comes
    ''' from avAngle in the reverse of entry order, so entry 0 takes avAngle(1) and entry 1 takes
    ''' avAngle(0).
    ''' </summary>
    Private Sub BuildDLO_LeftRake2W(avHorz() As Int32, avVert() As Int32, avAngle() As Int32)
        On Error GoTo ErrHandler

        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)
        ' The angle array is sorted as well, because the Top values are chosen by their position
        ' in avAngle.
        SortAngleDLOLines(avAngle)

        ReDim g_aDLOArray(1)

        For I = 0 To UBound(g_aDLOArray)
            g_aDLOArray(I) = New DLOEntities
        Next

        ' Needs at least two angle values, two horizontal values and four vertical values, because
        ' the last reads are avAngle(1), avHorz(1) and avVert(3).
        With g_aDLOArray(0)
            .Top = avAngle(1)
            .Bottom = avHorz(0)
            .Left = avVert(0)
            .Right = avVert(1)
        End With

        With g_aDLOArray(1)
            .Top = avAngle(0)
            .Bottom = avHorz(1)
            .Left = avVert(2)
            .Right = avVert(3)
        End With

        Exit Sub

' Same handling as the other routines. Only the name passed as source and to Raise_an_Error
' differs.
ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_LeftRake2W"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number

        Case Else
            Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_LeftRake2W")
        End Select

        Resume

    End Sub

    ''' <summary>
    ''' Three entries with the angle index reversed. Entry k takes Top from avAngle(2-k), Bottom
    ''' from avHorz(k) and sides from avVert(2k) and avVert(2k+1).
    ''' </summary>
    Private Sub BuildDLO_LeftRake3W(avHorz() As Int32, avVert() As Int32, avAngle() As Int32)
        On Error GoTo ErrHandler

        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)
        SortAngleDLOLines(avAngle)

        ReDim g_aDLOArray(2)

        For I = 0 To UBound(g_aDLOArray)
            g_aDLOArray(I) = New DLOEntities
        Next

        ' Worked example: entry 0 gets avAngle(2) as Top, and entry 2 below gets avAngle(0). Three
        ' angles, three horizontal values and six vertical values must be present.
        With g_aDLOArray(0)
            .Top = avAngle(2)
            .Bottom = avHorz(0)
            .Left = avVert(0)
            .Right = avVert(1)
        End With

        With g_aDLOArray(1)
            .Top = avAngle(1)
            .Bottom = avHorz(1)
            .Left = avVert(2)
            .Right = avVert(3)
        End With

        With g_aDLOArray(2)
            .Top = avAngle(0)
            .Bottom = avHorz(2)
            .Left = avVert(4)
            .Right = avVert(5)
        End With

        Exit Sub

ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_LeftRake3W"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number

        Case Else
            Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_LeftRake3W")
        End Select

        Resume

    End Sub

    ''' <summary>
    ''' Matches BuildDLO_LeftRake2W except in the angle order. Here entry k takes avAngle(k), so
    ''' entry 0 gets avAngle(0).
    ''' </summary>
    Private Sub BuildDLO_RightRake2W(avHorz() As Int32, avVert() As Int32, avAngle() As Int32)
        On Error GoTo ErrHandler

        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)
        SortAngleDLOLines(avAngle)

        ReDim g_aDLOArray(1)

        For I = 0 To UBound(g_aDLOArray)
            g_aDLOArray(I) = New DLOEntities
        Next

        With g_aDLOArray(0)
            .Top = avAngle(0)
            .Bottom = avHorz(0)
            .Left = avVert(0)
            .Right = avVert(1)
        End With

        With g_aDLOArray(1)
            .Top = avAngle(1)
            .Bottom = avHorz(1)
            .Left = avVert(2)
            .Right = avVert(3)
        End With

        Exit Sub

ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_RightRake2W"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number

        Case Else
            Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_RightRake2W")
        End Select

        Resume

    End Sub

    ''' <summary>
    ''' Three entries in which every index follows the entry number. Entry k takes avAngle(k),
    ''' avHorz(k), avVert(2k) and avVert(2k+1).
    ''' </summary>
    Private Sub BuildDLO_RightRake3W(avHorz() As Int32, avVert() As Int32, avAngle() As Int32)
        On Error GoTo ErrHandler

        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)
        SortAngleDLOLines(avAngle)

        ReDim g_aDLOArray(2)

        For I = 0 To UBound(g_aDLOArray)
            g_aDLOArray(I) = New DLOEntities
        Next

        With g_aDLOArray(0)
            .Top = avAngle(0)
            .Bottom = avHorz(0)
            .Left = avVert(0)
            .Right = avVert(1)
        End With

        With g_aDLOArray(1)
            .Top = avAngle(1)
            .Bottom = avHorz(1)
            .Left = avVert(2)
            .Right = avVert(3)
        End With

        ' Worked example: entry 2 reads avAngle(2), avHorz(2), avVert(4) and avVert(5). These are
        ' the highest indices, so three angles and six vertical values are needed.
        With g_aDLOArray(2)
            .Top = avAngle(2)
            .Bottom = avHorz(2)
            .Left = avVert(4)
            .Right = avVert(5)
        End With

        Exit Sub

ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_RightRake3W"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number

        Case Else
            Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_RightRake3W")
        End Select

        Resume

    End Sub

    ''' <summary>
    ''' Three entries, but the angle array must hold four values. The middle entry takes two angled
    ''' tops and the outer entries one each.
    ''' </summary>
    Private Sub BuildDLO_Peak3W(avHorz() As Int32, avVert() As Int32, avAngle() As Int32)
        On Error GoTo ErrHandler

        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)
        SortAngleDLOLines(avAngle)

        ReDim g_aDLOArray(2)

        For I = 0 To UBound(g_aDLOArray)
            g_aDLOArray(I) = New DLOEntities
        Next

        ' The first entry's Top comes from avAngle(2), and the last entry's Top comes from
        ' avAngle(3), the highest index read.
        With g_aDLOArray(0)
            .Top = avAngle(2)
            .Bottom = avHorz(0)
            .Left = avVert(0)
            .Right = avVert(1)
        End With

        ' The middle entry uses the first two sorted angles: Top gets avAngle(0) and Top2 gets
        ' avAngle(1). This is the only place Top2 is assigned, so the other entries keep whatever
        ' value a new DLOEntities holds.
        With g_aDLOArray(1)
            .Top = avAngle(0)
            .Top2 = avAngle(1)
            .Bottom = avHorz(1)
            .Left = avVert(2)
            .Right = avVert(3)
        End With

        With g_aDLOArray(2)
            .Top = avAngle(3)
            .Bottom = avHorz(2)
            .Left = avVert(4)
            .Right = avVert(5)
        End With

        Exit Sub

ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_Peak3W"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number

        Case Else
            Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_Peak3W")
        End Select

        Resume

    End Sub

    ''' <summary>
    ''' Four entries from eight horizontal values and eight vertical values, each vertical pair
    ''' taken as (2n, 2n+1).
    ''' </summary>
    Private Sub BuildDLO_PicPicSH(avHorz() As Int32, avVert() As Int32)
        On Error GoTo ErrHandler

        ' '' '   '/2    '     '
        ' '' '  '     /3     '
        ' '' '  '     '      '
        ' '' '   '_1  /4     '
        '  /   '_      8'     '
        ' /    '     /       '
        ' / '  '    /7       '
        '  /2'_3,8 /    '  9  '
        ' / '  '  /     '     '
        ' /5'_6,/ / '_10'     '
        '  /  '/ / '1   '     '
        ' /   '     '    '  4 '
        ' /   '    5/    '    '
        '  7   '    /   2'    '
        ' /  '   6/  '    3   '
        ' / '_9/10   '    '    '
        '  /   '     '    '    '
        ' /   '  8  11 '_12 13 '

        SortHorzDLOLines(avHorz)
        ' Both arrays are sorted before any index is read. The entry numbers below do not follow
        ' the order of the vertical pairs.
        SortVertDLOLines(avVert)

        ReDim g_aDLOArray(3)

        For I = 0 To UBound(g_aDLOArray)
            g_aDLOArray(I) = New DLOEntities
        Next

        ' Entry 0 uses the second vertical pair, avVert(2) and avVert(3). Its horizontal values
        ' are five apart: avHorz(0) and avHorz(5).
        With g_aDLOArray(0)
            .Top = avHorz(0)
            .Bottom = avHorz(5)
            .Left = avVert(2)
            .Right = avVert(3)
        End With

        With g_aDLOArray(1)
            .Top = avHorz(1)
            .Bottom = avHorz(6)
            .Left = avVert(4)
            .Right = avVert(5)
        End With

        ' Entry 2 takes the first vertical pair, avVert(0) and avVert(1), and two consecutive
        ' horizontal values, avHorz(2) and avHorz(3). The other entries take horizontal pairs
        ' further apart.
        With g_aDLOArray(2)
            .Top = avHorz(2)
            .Bottom = avHorz(3)
            .Left = avVert(0)
            .Right = avVert(1)
        End With

        ' Entry 3 reads avHorz(7) and avVert(7), the highest indices here, so each array needs
        ' eight values.
        With g_aDLOArray(3)
            .Top = avHorz(4)
            .Bottom = avHorz(7)
            .Left = avVert(6)
            .Right = avVert(7)
        End With

        Exit Sub

ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_PicPicSH"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number

        Case Else
            Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_PicPicSH")
        End Select

        Resume

    End Sub

    ''' <summary>
    ''' Four entries from eight horizontal and eight vertical values. Only entry 0 matches
    ''' BuildDLO_PicPicSH, and the other three draw on a different mix of horizontal values.
    ''' </summary>
    Private Sub BuildDLO_PicSHPic(avHorz() As Int32, avVert() As Int32)
        On Error GoTo ErrHandler

        ' '' '   '/2     '    '
        ' '' '  '     /3    '
        ' '' '  '     '     '
        ' '' '   '_1  /4    '
        '  /   '_      8'    '
        ' /    '     /      '
        ' / '  '    /7      '
        '  /2'_3,8 /    '  9'
        ' / '  '  /     '    '
        ' /5'_6,/ / '_10'    '
        '  /  '/ / '1   '    '
        ' /   '     '    '  4'
        ' /   '    5/    '   '
        '  7   '    /   2'   '
        ' /  '   6/  '    3  '
        ' / '_9/10   '    '   '
        '  /   '     '    '   '
        ' /   '  8  11 '_12'13'

        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)

        ReDim g_aDLOArray(3)

        For I = 0 To UBound(g_aDLOArray)
            g_aDLOArray(I) = New DLOEntities
        Next

        With g_aDLOArray(0)
            .Top = avHorz(0)
            .Bottom = avHorz(5)
            .Left = avVert(2)
            .Right = avVert(3)
        End With

        ' Entry 1 takes the first vertical pair with avHorz(1) as Top and avHorz(3) as Bottom. In
        ' BuildDLO_PicPicSH, that vertical pair is used by entry 2 with avHorz(2) and avHorz(3).
        With g_aDLOArray(1)
            .Top = avHorz(1)
            .Bottom = avHorz(3)
            .Left = avVert(0)
            .Right = avVert(1)
        End With

        With g_aDLOArray(2)
            .Top = avHorz(4)
            .Bottom = avHorz(6)
            .Left = avVert(4)
            .Right = avVert(5)
        End With

        ' The last entry spans avHorz(2) to avHorz(7) with the fourth vertical pair, avVert(6) and
        ' avVert(7).
        With g_aDLOArray(3)
            .Top = avHorz(2)
            .Bottom = avHorz(7)
            .Left = avVert(6)
            .Right = avVert(7)
        End With

        Exit Sub

ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_PicSHPic"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number

        Case Else
            Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_PicSHPic")
        End Select

        Resume

    End Sub

    ''' <summary>
    ''' Five entries from ten horizontal and ten vertical values. Each entry uses one vertical pair,
    ''' but the entry numbers are not in pair order.
    ''' </summary>
    Private Sub BuildDLO_PicSHSH(avHorz() As Int32, avVert() As Int32)
        On Error GoTo ErrHandler

        ' '' '   '/2    '     '
        ' '' '  '     /3     '
        ' '' '  '     '      '
        ' '' '   '_1  /4     '
        '  /   '_      8'     '
        ' /    '     /       '
        ' / '  '    /7       '
        '  /2'_3,8 /    '  9'13
        ' / '  '  /     '     '
        ' /5'_6,/ / '_10'     '
        '  /  '/ / '1   '     '
        ' /   '     '    '  4 '
        ' /   '    5/    '    '
        '  7   '    /   2'    '
        ' /  '   6/  '    3   '
        ' / '_9/10   '    '    '
        '  /   '     '    '    '
        ' /   '  8  11 '_12    '
        '           14 '_15    '

        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)

        ReDim g_aDLOArray(4)

        For I = 0 To UBound(g_aDLOArray)
            g_aDLOArray(I) = New DLOEntities
        Next

        ' Worked example of the pair order: entry 0 takes avVert(4) and avVert(5), entry 1 takes
        ' avVert(0) and avVert(1), and entry 3 takes avVert(2) and avVert(3).
        With g_aDLOArray(0)
            .Top = avHorz(0)
            .Bottom = avHorz(7)
            .Left = avVert(4)
            .Right = avVert(5)
        End With

        With g_aDLOArray(1)
            .Top = avHorz(1)
            .Bottom = avHorz(3)
            .Left = avVert(0)
            .Right = avVert(1)
        End With

        With g_aDLOArray(2)
            .Top = avHorz(5)
            .Bottom = avHorz(8)
            .Left = avVert(6)
            .Right = avVert(7)
        End With

        ' Entries 1 and 3 take short horizontal spans, from avHorz(1) to avHorz(3) and from
        ' avHorz(2) to avHorz(4). The others span wider ranges, such as avHorz(0) to avHorz(7).
        With g_aDLOArray(3)
            .Top = avHorz(2)
            .Bottom = avHorz(4)
            .Left = avVert(2)
            .Right = avVert(3)
        End With

        ' Entry 4 reads avHorz(9) and avVert(9), so ten values of each are needed.
        With g_aDLOArray(4)
            .Top = avHorz(6)
            .Bottom = avHorz(9)
            .Left = avVert(8)
            .Right = avVert(9)
        End With

        Exit Sub

ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_PicSHSH"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number

        Case Else
            Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_PicSHSH")
        End Select

        Resume

    End Sub

    ''' <summary>
    ''' Four entries from eight horizontal and eight vertical values. Unlike BuildDLO_PicSHPic,
    ''' entry k here always takes the vertical pair avVert(2k) and avVert(2k+1).
    ''' </summary>
    Private Sub BuildDLO_SHPicPic(avHorz() As Int32, avVert() As Int32)
        On Error GoTo ErrHandler

        ' '' '   '/2    '     '
        ' '' '  '     /3     '
        ' '' '  '     '      '
        ' '' '   '_1  /4     '
        '  /   '_      8'     '
        ' /    '     /       '
        ' / '  '    /7       '
        '  /2'_3,8 /    '  9  '
        ' / '  '  /     '     '
        ' /5'_6,/ / '_10'     '
        '  /  '/ / '1   '     '
        ' /   '     '    '  4 '
        ' /   '    5/    '    '
        '  7   '    /   2'    '
        ' /  '   6/  '    3   '
        ' / '_9/10   '    '    '
        '  /   '     '    '    '
        ' /   '  8  11 '_12 13 '

        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)

        ReDim g_aDLOArray(3)

        For I = 0 To UBound(g_aDLOArray)
            g_aDLOArray(I) = New DLOEntities
        Next

        ' This is different from PicSHPic
        With g_aDLOArray(0)
            ' The horizontal pairs for entries 0 to 3 are (0,3), (4,5), (1,6) and (2,7).
            .Top = avHorz(0)
            .Bottom = avHorz(3)
            .Left = avVert(0)
            .Right = avVert(1)
        End With

        ' This is different from PicSHPic
        With g_aDLOArray(1)
            .Top = avHorz(4)
            .Bottom = avHorz(5)
            .Left = avVert(2)
            .Right = avVert(3)
        End With

        ' This is different from PicSHPic
        With g_aDLOArray(2)
            .Top = avHorz(1)
            .Bottom = avHorz(6)
            .Left = avVert(4)
            .Right = avVert(5)
        End With

        ' This entry is the same as entry 3 of BuildDLO_PicSHPic: avHorz(2) to avHorz(7) with
        ' avVert(6) and avVert(7).
        With g_aDLOArray(3)
            .Top = avHorz(2)
            .Bottom = avHorz(7)
            .Left = avVert(6)
            .Right = avVert(7)
        End With

        Exit Sub

ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SHPicPic"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number

        Case Else
            Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SHPicPic")
        End Select

        Resume

    End Sub

    ''' <summary>
    ''' Five entries from ten horizontal and ten vertical values.
    ''' </summary>
    Private Sub BuildDLO_SHPicSH(avHorz() As Int32, avVert() As Int32)
        On Error GoTo ErrHandler

        ' '' '   '/2    '     '
        ' '' '  '     /3     '
        ' '' '  '     '      '
        ' '' '   '_1  /4     '
        '  /   '_      8'     '
        ' /    '     /       '
        ' / '  '    /7       '
        '  /2'_3,8 /    '  9  '13
        ' / '  '  /     '     '
        ' /5'_6,/ / '_10'     '
        '  /  '/ / '1   '     '
        ' /   '     '    '  4 '
        ' /   '    5/    '    '
        '  7   '    /   2'    '
        ' /  '   6/  '    3   '
        ' / '_9/10   '    '    '
        '  /   '     '    '    '
        ' /   '  8  11 '_12    '
        '           14 '_15    '

        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)

        ReDim g_aDLOArray(4)

        For I = 0 To UBound(g_aDLOArray)
            g_aDLOArray(I) = New DLOEntities
        Next

        ' This is different from PicSHSH
        With g_aDLOArray(0)
            ' Entry 0 takes the first vertical pair with avHorz(0) and avHorz(3). Entry 1 takes
            ' the third vertical pair with avHorz(5) and avHorz(7).
            .Top = avHorz(0)
            .Bottom = avHorz(3)
            .Left = avVert(0)
            .Right = avVert(1)
        End With

        ' This is different from PicSHSH
        With g_aDLOArray(1)
            .Top = avHorz(5)
            .Bottom = avHorz(7)
            .Left = avVert(4)
            .Right = avVert(5)
        End With

        ' This is different from PicSHSH
        With g_aDLOArray(2)
            .Top = avHorz(1)
            .Bottom = avHorz(8)
            .Left = avVert(6)
            .Right = avVert(7)
        End With

        ' Entries 3 and 4 are the same as in BuildDLO_PicSHSH, so only entries 0 to 2 change the
        ' layout.
        With g_aDLOArray(3)
            .Top = avHorz(2)
            .Bottom = avHorz(4)
            .Left = avVert(2)
            .Right = avVert(3)
        End With

        With g_aDLOArray(4)
            .Top = avHorz(6)
            .Bottom = avHorz(9)
            .Left = avVert(8)
            .Right = avVert(9)
        End With

        Exit Sub

ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SHPicSH"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number

        Case Else
            Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SHPicSH")
        End Select

        Resume

    End Sub

    ''' <summary>
    ''' Two entries from only four horizontal and four vertical values. Each entry takes a
    ''' consecutive horizontal pair and a consecutive vertical pair.
    ''' </summary>
    Private Sub BuildDLO_AWOverPic(avHorz() As Int32, avVert() As Int32)
        On Error GoTo ErrHandler

        ' '' '   '/2    '     '
        ' '' '  '     /3     '
        ' '' '  '     '      '
        ' '' '   '_1  /4     '
        '  /   '_      8'     '
        ' /    '     /       '
        ' / '  '    /7       '
        '  /2'_3,8 /    '  9  '
        ' / '  '  /     '     '
        ' /5'_6,/ / '_10'     '
        '  /  '/ / '1   '     '
        ' /   '     '    '  4 '
        ' /   '    5/    '    '
        '  7   '    /   2'    '
        ' /  '   6/  '    3   '
        ' / '_9/10   '    '    '
        '  /   '     '    '    '
        ' /   '  8  11 '_12 13 '

        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)

        ReDim g_aDLOArray(1)

        For I = 0 To UBound(g_aDLOArray)
            g_aDLOArray(I) = New DLOEntities
        Next

        With g_aDLOArray(0)
            .Top = avHorz(0)
            .Bottom = avHorz(1)
            .Left = avVert(0)
            .Right = avVert(1)
        End With

        ' Entry 1 reads avHorz(2), avHorz(3), avVert(2) and avVert(3). Extra values beyond index 3
        ' are sorted but never read.
        With g_aDLOArray(1)
            .Top = avHorz(2)
            .Bottom = avHorz(3)
            .Left = avVert(2)
            .Right = avVert(3)
        End With

        Exit Sub

ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_AWOverPic"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number

        Case Else
            Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_AWOverPic")
        End Select

        Resume

    End Sub

    ''' <summary>
    ''' Six entries from twelve horizontal and twelve vertical values. Each vertical pair (2n, 2n+1)
    ''' goes to exactly one entry.
    ''' </summary>
    Private Sub BuildDLO_SHPicPicSH(avHorz() As Int32, avVert() As Int32)
        On Error GoTo ErrHandler

        ' Transom horz line is 3 and 11
        'Sidelite horz line is 7 and 15

        ' 0     1     2     3
        ' 4     5     6     7
        ' 8     9    10    11
        '12    13    14    15
        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)

        ReDim g_aDLOArray(5)

        For I = 0 To UBound(g_aDLOArray)
            g_aDLOArray(I) = New DLOEntities
        Next

        With g_aDLOArray(0)
            .Top = avHorz(2)
            .Bottom = avHorz(4)
            .Left = avVert(0)    '0
            .Right = avVert(1)    '1
        End With

        With g_aDLOArray(1)
            .Top = avHorz(6)
            .Bottom = avHorz(8)
            .Left = avVert(4)    '4
            .Right = avVert(5)    '5
        End With

        ' Entries 2 and 3 take their Top from the first sorted values, avHorz(0) and avHorz(1).
        ' They take their Bottom from the last sorted values, avHorz(10) and avHorz(11). The other
        ' four entries take pairs only two positions apart, such as avHorz(2) to avHorz(4).
        With g_aDLOArray(2)
            .Top = avHorz(0)    '0
            .Bottom = avHorz(10)    '10
            .Left = avVert(8)    '8
            .Right = avVert(9)    '9
        End With

        With g_aDLOArray(3)
            .Top = avHorz(1)
            .Bottom = avHorz(11)
            .Left = avVert(10)   '10
            .Right = avVert(11)  '11
        End With

        With g_aDLOArray(4)
            .Top = avHorz(3)
            .Bottom = avHorz(5)
            .Left = avVert(2)    '2
            .Right = avVert(3)    '3
        End With

        ' Entry 5 pairs avHorz(7) with avHorz(9), and avVert(6) with avVert(7).
        With g_aDLOArray(5)
            .Top = avHorz(7)
            .Bottom = avHorz(9)
            .Left = avVert(6)    '6
            .Right = avVert(7)    '7
        End With

        Exit Sub

ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SHPicPicSH"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number

        Case Else
            Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SHPicPicSH")
        End Select

        Resume

    End Sub

    ''' <summary>
    ''' Seven entries from fourteen horizontal and fourteen vertical values, extending
    ''' BuildDLO_SHPicPicSH by one entry with a wide span.
    ''' </summary>
    Private Sub BuildDLO_SHPicPicPicSH(avHorz() As Int32, avVert() As Int32)
        On Error GoTo ErrHandler

        ' Transom horz line is 4 and 12
        'Sidelite horz line is 8 and 20

        '  0     1     2     3
        '  4     5     6     7
        '  8     9    10    11
        ' 12    13    14    15
        ' 16    17    18    19
        ' 20    21    22    23
        SortHorzDLOLines(avHorz)
        SortVertDLOLines(avVert)

        ReDim g_aDLOArray(6)

        For I = 0 To UBound(g_aDLOArray)
            g_aDLOArray(I) = New DLOEntities
        Next

        With g_aDLOArray(0)
            .Top = avHorz(3)
            .Bottom = avHorz(5)
            .Left = avVert(0)    '0
            .Right = avVert(1)    '1
        End With

        With g_aDLOArray(1)
            .Top = avHorz(7)
            .Bottom = avHorz(9)
            .Left = avVert(4)    '4
            .Right = avVert(5)    '5
        End With

        ' Entries 2, 3 and 4 take Top from avHorz(k-2) and Bottom from avHorz(k+9). Worked
        ' example: entry 4 gets avHorz(2) and avHorz(13).
        With g_aDLOArray(2)
            .Top = avHorz(0)    '0
            .Bottom = avHorz(11)    '11
            .Left = avVert(8)   '8
            .Right = avVert(9)   '9
        End With

        With g_aDLOArray(3)
            .Top = avHorz(1)
            .Bottom = avHorz(12)
            .Left = avVert(10)
            .Right = avVert(11)
        End With

        With g_aDLOArray(4)
            .Top = avHorz(2)
            .Bottom = avHorz(13)    '13
            .Left = avVert(12)
            .Right = avVert(13)
        End With

        ' Entries 0, 1, 5 and 6 take horizontal pairs two apart: (3,5), (7,9), (4,6) and (8,10).
        With g_aDLOArray(5)
            .Top = avHorz(4)
            .Bottom = avHorz(6)
            .Left = avVert(2)
            .Right = avVert(3)
        End With

        With g_aDLOArray(6)
            .Top = avHorz(8)
            .Bottom = avHorz(10)
            .Left = avVert(6)
            .Right = avVert(7)
        End With

        Exit Sub

ErrHandler:
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SHPicPicPicSH"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number

        Case Else
            Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_SHPicPicPicSH")
        End Select

        ' As in the other routines, this line is reached only if Raise_an_Error returns, and it
        ' then runs the failing statement again.
        Resume

    End Sub

#End Region

End Module
