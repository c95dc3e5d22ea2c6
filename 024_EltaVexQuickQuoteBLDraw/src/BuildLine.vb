' Holds a sortable record of a DLO's index, type, parent and virtual index, and a window class
' that stretches and builds DLO outlines for inverted pentoid windows. Resize first fills in
' missing DimB, DimC or DimD values, then dispatches on the global g_WinType to a left- or
' right-opening stretch routine. Each stretch routine reads the current window extents and finds
' the outside lines through FindOutsideLine. It then maps four old reference points to new
' coordinates and passes them, with two anchor index lists, to ResizeAll. BuildDlo sorts the line
' index arrays, replaces the global g_aDLOArray with one entry and assigns its sides by g_WinType.
Imports WW.Math
Imports WW.Cad.Model.Entities
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.DrawingEngine

''' <summary>
''' Class to hold the info for the parent dlo and virtual dlos
'''</summary>
''' <remarks></remarks>
Friend Class ParentAndVirtualDLOs
    Implements IComparable(Of ParentAndVirtualDLOs)

    Private m_dloIndex As Integer
    Private m_dloType As clsDat_TGDocs.UnitTypes
    Private m_isOriginalDlo As Boolean
    Private m_numberOfSubDlos As Integer
    Private m_parentDloIndex As Integer
    ''' <summary>
    ''' Sole sort key: CompareTo reads only this field, so records with equal virtual indexes tie
    ''' even when every other field differs.
    ''' </summary>
    Private m_virtualDloIndex As Integer
    Private m_isTopDlo As Boolean

    Public Sub New(ByVal dloIndex As Integer,
                   ByVal dloType As clsDat_TGDocs.UnitTypes,
                   ByVal isOriginalDlo As Boolean,
                   ByVal numberOfSubDlos As Integer,
                   ByVal parentDloIndex As Integer,
                   ByVal virtualDloIndex As Integer,
                   ByVal isTopDlo As Boolean)

        Me.m_dloIndex = dloIndex
        Me.m_dloType = dloType
        Me.m_isOriginalDlo = isOriginalDlo
        Me.m_numberOfSubDlos = numberOfSubDlos
        Me.m_parentDloIndex = parentDloIndex
        Me.m_virtualDloIndex = virtualDloIndex
        Me.m_isTopDlo = isTopDlo
    End Sub

    Public Property DloIndex() As Integer
        Get
            Return m_dloIndex
        End Get
        Set
            m_dloIndex = Value
        End Set
    End Property

    Public Property DloType() As clsDat_TGDocs.UnitTypes
        Get
            Return m_dloType
        End Get
        Set
            m_dloType = Value
        End Set
    End Property

    Public Property IsOriginalDLO() As Boolean
        Get
            Return m_isOriginalDlo
        End Get
        Set
            m_isOriginalDlo = Value
        End Set
    End Property

    Public Property NumberOfSubDlos() As Integer
        Get
            Return m_numberOfSubDlos
        End Get
        Set
            m_numberOfSubDlos = Value
        End Set
    End Property

    Public Property ParentDloIndex() As Integer
        Get
            Return m_parentDloIndex
        End Get
        Set
            m_parentDloIndex = Value
        End Set
    End Property

    Public Property VirtualDloIndex() As Integer
        Get
            Return m_virtualDloIndex
        End Get
        Set
            m_virtualDloIndex = Value
        End Set
    End Property

    Public Property IsTopDLO() As Boolean
        Get
            Return m_isTopDlo
        End Get
        Set
            m_isTopDlo = Value
        End Set
    End Property

    ''' <summary>
    ''' Only VirtualDloIndex is compared. A different record with an equal index compares as 0,
    ''' and a Nothing argument always sorts before this one.
    ''' </summary>
    Public Function CompareTo(ByVal other As ParentAndVirtualDLOs) As Integer Implements IComparable(Of ParentAndVirtualDLOs).CompareTo

        Dim otherVdloIndex As Integer
        Dim thisVdloIndex = Me.m_virtualDloIndex

        If other Is Nothing Then
            Return 1
        End If
        ' Reference check only; a distinct record with the same index still reaches the numeric
        ' comparison below and yields 0 there.
        If other Is Me Then
            Return 0
        End If
        otherVdloIndex = other.VirtualDloIndex
        If thisVdloIndex > otherVdloIndex Then
            Return 1
        End If
        ' Example: this index 3 against other 5 gives -1, 5 against 3 gives 1 (returned above), 4
        ' against 4 gives 0.
        Return If(thisVdloIndex < otherVdloIndex, -1, 0)
    End Function

End Class

''' <summary>
''' This class contains all entities necessary to draw Pentoids
''' </summary>
''' <remarks></remarks>
Friend Class Pentoids
    Inherits clsBase_Window

    Public Sub New()
    End Sub

    Public Overrides Sub DrawCasement(ByVal trim As Double,
                                      ByVal llcX As Double,
                                      ByVal llcY As Double,
                                      ByVal urcX As Double,
                                      ByVal urcY As Double,
                                      ByVal DimA As Double,
                                      ByVal DimB As Double,
                                      ByVal DimC As Double,
                                      ByVal DimD As Double,
                                      ByVal DimE As Double,
                                      ByVal DimF As Double,
                                      ByVal DimV As Object)

    End Sub

    Public Overrides Sub Resize(ByVal llcX As Double,
                                ByVal llcY As Double,
                                ByVal urcX As Double,
                                ByVal urcY As Double,
                                ByVal DimA As Double,
                                ByVal DimB As Double,
                                ByVal DimC As Double,
                                ByVal DimD As Double,
                                ByVal DimE As Double,
                                ByVal DimF As Double,
                                ByVal DimV As Object)

        ' IMPORTANT NOTE: Pentoid dimensions not like other dimensions. Listed below:
        ' Top Leg height = (Total height - first dimension)
        ' Bottom Frame = length of Bottom Frame
        ' Angle Left = length of left angle component (if <90 it is positive, if >90 it is negative)
        ' Angle Right = length of right angle component (if <90 it is positive, if >90 it is negative)
        ' Total Height = Total height of Pentoid Window. (To measure important note above, measure from bottom of window to the leg. Just as in HOLE(RO)
        ' Total Length = Total length of Pentoid Window.

        On Error GoTo ErrorHandler
        ' Both zero marks input where the old second value was really the total height, so it is
        ' moved into DimD before B and C are derived. Example: A=40, B=30 gives D=30, B=22.5 and
        ' C=40-(30-22.5)=32.5; A=20, B=30 gives D=30, C=15 and B=30-(20-15)=25.
        If DimC = 0 AndAlso DimD = 0 Then
            ' Assign values for older orders that did not contain correct variables
            DimD = DimB
            If DimA > DimB Then
                DimB = DimD * 0.75
                DimC = DimA - (DimD - DimB)
            Else
                DimC = DimA * 0.75
                DimB = DimD - (DimA - DimC)
            End If
        ElseIf DimC = 0 AndAlso DimB <> 0 AndAlso DimD <> 0 Then
            DimC = DimA - (DimD - DimB)
        End If

        ' Window types other than the two inverted pentoids are ignored, so the window is left as
        ' it is.
        Select Case g_WinType
            Case WindowTypes.gkWinInvtdPentaLeft
                ResizeInvertedPentoidLeft(DimA, DimB, DimC, DimD, DimE, DimF)
            Case WindowTypes.gkWinInvtdPentaRight
                ResizeInvertedPentoidRight(DimA, DimB, DimC, DimD, DimE, DimF)
            Case Else
        End Select

        ' Needed so the normal path does not fall into the handler below.
        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume re-runs the statement that failed. Otherwise
        ' ErrorIn is called with the method name and the argument values.
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("Pentoids.Resize(llcX,llcY,urcX,urcY,DimA,DimB,DimC,DimD,DimE,DimF,DimV)", New Object() {llcX, llcY, urcX, urcY, DimA, DimB, DimC, DimD, DimE, DimF, DimV})
    End Sub

    ''' <summary>
    ''' Stretch logic for Inverted Pentoids
    ''' </summary>
    ''' <param name="DimA">First dimension</param>
    ''' <param name="DimB">Second dimension</param>
    ''' <param name="DimC">Total angle length</param>
    ''' <param name="DimD">Total height</param>
    ''' <param name="DimE">Total width</param>
    ''' <param name="DimF">Operator</param>
    ''' <remarks>Inverted Pentoid Opening Left (Resize 1815)</remarks>
    Private Sub ResizeInvertedPentoidLeft(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo ErrorHandler
        Dim currentLlcX As Double = 0
        Dim currentLlcY As Double = 0
        Dim lineBottom As DxfLine = Nothing
        Dim lineLeft As DxfLine = Nothing
        Dim lineRight As DxfLine = Nothing
        Dim lineTop As DxfLine = Nothing
        Dim currentUrcX As Double = 0
        Dim currentUrcY As Double = 0
        Dim vert() As Integer = {0, 3, 1}
        Dim horz() As Integer = {0, 2, 1}
        Dim findWhat As MidevioLineTypes
        Dim anchList(3) As Anchor

        ' Results come back through the ByRef arguments as the current lower-left and upper-right
        ' corners.
        GetCurrentWindowDimensions(currentLlcX, currentLlcY, currentUrcX, currentUrcY)
        findWhat = MidevioLineTypes.Vertical
        FindOutsideLine(currentUrcX, findWhat, 0.0, lineRight)
        findWhat = MidevioLineTypes.Vertical
        FindOutsideLine(currentLlcX, findWhat, 0.0, lineLeft)
        findWhat = MidevioLineTypes.Horizontal
        ' The top and bottom lines are searched at the Y values of the left line's two ends, so
        ' the left line must be found first. If it was not found, reading .Start raises an error
        ' that goes to the handler.
        FindOutsideLine(lineLeft.Start.Y, findWhat, 0.0, lineTop)
        findWhat = MidevioLineTypes.Horizontal
        FindOutsideLine(lineLeft.End.Y, findWhat, 0.0, lineBottom)

        ' Pins the current lower-left corner to the new origin.
        With anchList(0)
            .RefX = currentLlcX
            .RefY = currentLlcY
            .NewRefX = 0.0
            .NewRefY = 0.0
        End With

        ' The upper-right corner moves to the full new width DimA and height DimD.
        With anchList(1)
            .RefX = currentUrcX
            .RefY = currentUrcY
            .NewRefX = DimA
            .NewRefY = DimD
        End With

        ' The X where the top line ends, taken at the bottom edge, moves to DimC. Example: with
        ' C=32.5 that point lands 32.5 from the left.
        With anchList(2)
            .RefX = lineTop.End.X
            .RefY = currentLlcY
            .NewRefX = DimC
            .NewRefY = 0.0
        End With

        ' The Y where the right line starts moves to DimD-DimB. Example: D=30, B=22.5 puts it at
        ' 7.5.
        With anchList(3)
            .RefX = currentUrcX
            .RefY = lineRight.Start.Y
            .NewRefX = DimA
            .NewRefY = DimD - DimB
        End With

        ' horz lists anchors 0, 2 and 1, whose new X values 0, DimC and DimA ascend when
        ' 0<DimC<DimA. vert lists anchors 0, 3 and 1, whose new Y values 0, DimD-DimB and DimD
        ' ascend when 0<DimB<DimD.
        ResizeAll(anchList, horz, vert)
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("Pentoids.ResizeInvertedPentoidLeft(DimA,DimB,DimC,DimD,DimE,DimF)", New Object() {DimA, DimB, DimC, DimD, DimE, DimF})
    End Sub

    ''' <summary>
    ''' Stretch logic for Inverted Pentoids
    ''' </summary>
    ''' <param name="DimA">First dimension</param>
    ''' <param name="DimB">Second dimension</param>
    ''' <param name="DimC">Total angle length</param>
    ''' <param name="DimD">Total height</param>
    ''' <param name="DimE">Total width</param>
    ''' <param name="DimF">Operator</param>
    ''' <remarks>Inverted Pentoid Opening Right (Resize 1814)</remarks>
    Private Sub ResizeInvertedPentoidRight(ByVal DimA As Double, ByVal DimB As Double, ByVal DimC As Double, ByVal DimD As Double, ByVal DimE As Double, ByVal DimF As Double)

        On Error GoTo ErrorHandler
        Dim currentLlcX As Double = 0
        Dim currentLlcY As Double = 0
        Dim lineBottom As DxfLine = Nothing
        Dim lineLeft As DxfLine = Nothing
        Dim lineRight As DxfLine = Nothing
        Dim lineTop As DxfLine = Nothing
        Dim currentUrcX As Double = 0
        Dim currentUrcY As Double = 0
        Dim vert() As Integer = {0, 3, 1}
        Dim horz() As Integer = {0, 2, 1}
        Dim findWhat As MidevioLineTypes
        Dim anchList(3) As Anchor

        GetCurrentWindowDimensions(currentLlcX, currentLlcY, currentUrcX, currentUrcY)
        findWhat = MidevioLineTypes.Vertical
        FindOutsideLine(currentUrcX, findWhat, 0.0, lineRight)
        findWhat = MidevioLineTypes.Horizontal
        ' Here the top line is found from the right line's start Y, so the right line must be
        ' located before it.
        FindOutsideLine(lineRight.Start.Y, findWhat, 0.0, lineTop)
        findWhat = MidevioLineTypes.Vertical
        FindOutsideLine(currentLlcX, findWhat, 0.0, lineLeft)
        findWhat = MidevioLineTypes.Horizontal
        FindOutsideLine(lineLeft.End.Y, findWhat, 0.0, lineBottom)

        With anchList(0)
            .RefX = currentLlcX
            .RefY = currentLlcY
            .NewRefX = 0.0
            .NewRefY = 0.0
        End With

        With anchList(1)
            .RefX = currentUrcX
            .RefY = currentUrcY
            .NewRefX = DimA
            .NewRefY = DimD
        End With

        ' Mirrors the left routine: the top line's start X moves to DimA-DimC. Example: A=40,
        ' C=32.5 gives 7.5.
        With anchList(2)
            .RefX = lineTop.Start.X
            .RefY = currentLlcY
            .NewRefX = DimA - DimC
            .NewRefY = 0.0
        End With

        ' The angle break sits on the left side here, so the left line's start Y moves to
        ' DimD-DimB at X=0.
        With anchList(3)
            .RefX = currentLlcX
            .RefY = lineLeft.Start.Y
            .NewRefX = 0.0
            .NewRefY = DimD - DimB
        End With

        ' Same ordering rule as the left routine: X values 0, DimA-DimC and DimA, and Y values 0,
        ' DimD-DimB and DimD, ascend when the dimensions are positive and C and B stay below A and
        ' D.
        ResizeAll(anchList, horz, vert)
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("Pentoids.ResizeInvertedPentoidRight(DimA,DimB,DimC,DimD,DimE,DimF)", New Object() {DimA, DimB, DimC, DimD, DimE, DimF})
    End Sub

    ''' <summary>
    ''' horz and vert need at least two entries and offset at least one; a shorter array raises an
    ''' index error that the handler reports.
    ''' </summary>
    Public Shared Sub BuildDlo(ByVal horz() As Integer, ByVal vert() As Integer, ByVal offset() As Integer)

        On Error GoTo ErrorHandler
        Dim dlos As DLOEntities

        SortHorzDLOLines(horz)
        SortVertDLOLines(vert)
        SortAngleDLOLines(offset)
        ' Any earlier DLO entries are dropped, leaving exactly one entry for the cases below to
        ' fill.
        g_aDLOArray = {New DLOEntities()}
        Select Case g_WinType
            Case WindowTypes.gkWinInvtdPentaLeft
                dlos = g_aDLOArray(0)
                With dlos
                    ' For the left-opening shape the second sorted vertical becomes Left and the
                    ' first becomes Right, the reverse of the right-opening case.
                    .Left = vert(1)
                    .Right = vert(0)
                    .Top = horz(0)
                    .Bottom = horz(1)
                    ' The first sorted angle line is stored as Bottom2, and AngleFlag marks the
                    ' entry as having an angled side.
                    .Bottom2 = offset(0)
                    .AngleFlag = True
                End With
            Case WindowTypes.gkWinInvtdPentaRight
                dlos = g_aDLOArray(0)
                With dlos
                    .Left = vert(0)
                    .Right = vert(1)
                    .Top = horz(0)
                    .Bottom = horz(1)
                    .Bottom2 = offset(0)
                    .AngleFlag = True
                End With
            ' Other window types keep the single default entry with no lines assigned.
            Case Else
        End Select

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("Pentoids.BuildDlo(horz,vert,offset)", New Object() {horz, vert, offset})
    End Sub
End Class
