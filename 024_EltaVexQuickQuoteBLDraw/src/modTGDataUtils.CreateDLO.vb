' Builds the shared g_aDLOArray of DLOEntities from the line, arc, circle, offset and ellipse
' entity indices held in g_cTGData, choosing a layout by g_WinType and then registering the count
' through AddDLO. Each DLOEntities slot gets integer indices into g_oDXFReader.Entities for its
' Left, Right, Top and Bottom bounds (and Left2, Top2, Right2, Bottom2 for some shapes), plus an
' ArcFlag or AngleFlag for the kind of entity that bounds it. Simple shapes are filled inline
' after the Sort*DLOLines helpers order cloned copies of the arrays; other shapes hand the arrays
' to a BuildDLO_*, Triangles, Pentoids, Trapezoids or SortDLOArray routine. Some layouts are
' further split by the horizontal-line count or by the loaded DXF file name. The result is the
' final length of g_aDLOArray, or zero when nothing was built.
Imports System.IO
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports WW.Math.Extensions

Partial Module modTGDataUtils

    ''' <summary>
    ''' Returns how many DLO slots were built. Each exit either returns g_aDLOArray.Length or
    ''' returns zero. The early exit when the line item is missing and the fall-through in Case Else
    ''' both leave the Integer result at 0, and so does a path whose layout assigns no slots.
    ''' </summary>
    Public Function CreateDLO() As Integer
        ' The unstructured handler covers the whole body. An index past the end of an input array
        ' (error 9) anywhere below is logged and execution resumes at the next statement. A slot
        ' can therefore keep some bounds unset when an array is shorter than its case expects.
        On Error GoTo Error_Handler

        Dim nHRValue As Integer
        Dim nEntity As Integer
        Dim nPrevRight As Integer
        Dim nHIndex As Integer
        Dim iObjSide As Integer
        Dim anVDLOArray() As Integer = Nothing
        ' ncSmallArray is later set to the vertical line count; the arch and rectangle group
        ' chooses between its 2, 4, 6 and 12 layouts from this value.
        Dim ncSmallArray As Integer
        Dim ncLargeArray As Integer
        Dim anArcDLOArray() As Integer
        Dim ncArcArray As Integer
        Dim anEllipseDLOArray() As Integer
        Dim ncEllipseArray As Integer
        Dim anHDLOArray() As Integer = Nothing
        Dim nNumLines As Integer
        Dim nXCoord As Double
        Dim nBotY As Double
        Dim nTopY As Double
        Dim nLeft As Double
        Dim anOffsetDLOArray() As Integer
        Dim ncOffsetArray As Integer
        Dim dR As Double
        Dim dL As Double
        Dim nDLO As Integer
        Dim cObjSide As String
        Dim cLine As String
        Dim cPrevBot As String
        Dim nCounter As Integer
        ' nVMAlloc is later set to the horizontal line count, not a vertical one. The 2-narrow,
        ' sector and angled groups branch on it.
        Dim nVMAlloc As Integer
        Dim nOffsetArray() As Integer = Nothing
        Dim anLargeDLOArray() As Integer
        Dim anDLOArray() As Integer = Nothing
        Dim ncCount As Integer
        Dim cBackwardsFlag As String

        ' Each local is reset here before use. The arrays that later receive Clone copies start as
        ' Nothing, so on paths that skip the cloning block they stay unset.
        anArcDLOArray = Nothing
        anOffsetDLOArray = Nothing
        anEllipseDLOArray = Nothing
        anLargeDLOArray = Nothing
        nVMAlloc = 0
        ncSmallArray = 0
        ncArcArray = 0
        ncOffsetArray = 0
        ncEllipseArray = 0
        ncLargeArray = 0
        nDLO = 0
        nCounter = 0
        nEntity = 0
        nNumLines = 0
        nPrevRight = 0
        nHIndex = 0
        nHRValue = 0
        nXCoord = 0
        nBotY = 0
        nLeft = 0
        nTopY = 0
        dR = 0
        dL = 0
        ncCount = 0
        cLine = ""
        cObjSide = ""
        cPrevBot = ""
        cBackwardsFlag = ""
        iObjSide = 0

        ' Returns before touching g_aDLOArray when there is no line item for g_sKeyName. The DLO
        ' array from the previous window stays as it was, and the function returns 0.
        If g_clsLineItems(g_sKeyName) Is Nothing Then
            Exit Function
        End If

        ' ReDim to -1 gives a zero-length array, the "no DLO" state. A branch below that assigns
        ' no slots (for example an unmatched count in a nested Select Case) ends with nDLO = 0,
        ' and AddDLO is not called.
        ReDim g_aDLOArray(-1)

        'get the # of glass lines
        anDLOArray = g_cTGData.DLOArray
        ' DLOArray only decides whether any building happens. Only its length is used, never its
        ' contents.
        If IsValidArray(anDLOArray) Then
            nNumLines = anDLOArray.Length
        Else
            nNumLines = 0
            ReDim g_aDLOArray(-1)
        End If

        ' With no DLO lines the whole Select Case is skipped, and the function returns the zero
        ' length set above.
        If nNumLines > 0 Then

            'set the number of lines in each array
            anVDLOArray = CType(g_cTGData.VertDLOArray.Clone(), Integer())
            ncSmallArray = anVDLOArray.Length
            anHDLOArray = CType(g_cTGData.HorzDLOArray.Clone(), Integer())
            ' The horizontal count goes into nVMAlloc. This is the value tested by the nested
            ' Select Case blocks further down.
            nVMAlloc = anHDLOArray.Length
            anArcDLOArray = CType(g_cTGData.ArcDLOArray.Clone(), Integer())
            ncArcArray = anArcDLOArray.Length
            ' The names are crossed here: anEllipseDLOArray is filled from CircleDLOArray, and
            ' anLargeDLOArray (used below) is filled from EllipseDLOArray.
            anEllipseDLOArray = CType(g_cTGData.CircleDLOArray.Clone(), Integer())
            ncEllipseArray = anEllipseDLOArray.Length
            anOffsetDLOArray = CType(g_cTGData.OffsetDLOArray.Clone(), Integer())
            ncOffsetArray = anOffsetDLOArray.Length
            anLargeDLOArray = CType(g_cTGData.EllipseDLOArray.Clone(), Integer())
            ncLargeArray = anLargeDLOArray.Length

            'Set up instructions for building DLO array
            Select Case g_WinType
                ' The single circle has one slot. Only Top is set, to the first circle entity with
                ' ArcFlag, and no side or bottom bound is assigned.
                Case WindowTypes.wtSingleCircle
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .ArcFlag = True
                        .Top = anEllipseDLOArray(0)
                    End With

                ' One slot, with the first arc on top and the first horizontal at the bottom. No
                ' sort is applied, so when several are present the entries taken are whichever
                ' g_cTGData lists first.
                Case WindowTypes.wtSHArch, WindowTypes.wtSHRound9H, WindowTypes.wtSHRound4
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .ArcFlag = True
                        .Top = anArcDLOArray(0)
                        .Bottom = anHDLOArray(0)
                    End With

                Case WindowTypes.wtSHLHRect, WindowTypes.wtSHRHRect, WindowTypes.wtSHLH7, WindowTypes.wtSHRH7, WindowTypes.wtCsmntRHRect, WindowTypes.wtCsmntLHRect
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        ' RH variants set only Right and LH variants set only Left, each from the
                        ' first vertical entry. The opposite side of the slot stays unassigned.
                        Select Case g_WinType
                            Case WindowTypes.wtSHRHRect, WindowTypes.wtCsmntRHRect, WindowTypes.wtSHRH7
                                .Right = anVDLOArray(0)
                            Case WindowTypes.wtSHLHRect, WindowTypes.wtCsmntLHRect, WindowTypes.wtSHLH7
                                .Left = anVDLOArray(0)
                        End Select
                        .ArcFlag = True
                        .Top = anArcDLOArray(0)
                        .Bottom = anHDLOArray(0)
                    End With

                ' After sorting, the first two verticals become the Left and Right of the single
                ' slot, with the first arc on top and the first horizontal at the bottom.
                Case WindowTypes.wt2CSmntFF, WindowTypes.wt2CSmntPF

                    SortVertDLOLines(anVDLOArray)
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left = anVDLOArray(0)
                        .Right = anVDLOArray(1)
                        .ArcFlag = True
                        .Top = anArcDLOArray(0)
                        .Bottom = anHDLOArray(0)
                    End With

                ' Two slots from the sorted arrays. Slot 0 gets only a Right (vertical 0) and slot
                ' 1 only a Left (vertical 1). Each slot takes the arc and horizontal at its own
                ' index.
                Case WindowTypes.wt3DHHRect
                    SortVertDLOLines(anVDLOArray)
                    SortHorzDLOLines(anHDLOArray)
                    SortArcDLOLines(anArcDLOArray)
                    ReDim g_aDLOArray(1)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        '******Transom sash****************
                        .Right = anVDLOArray(0)
                        .Top = anArcDLOArray(0)
                        .Bottom = anHDLOArray(0)
                        .ArcFlag = True
                    End With
                    g_aDLOArray(1) = New DLOEntities
                    With g_aDLOArray(1)
                        .Left = anVDLOArray(1)
                        .Top = anArcDLOArray(1)
                        .Bottom = anHDLOArray(1)
                        .ArcFlag = True
                    End With

                ' Three slots. Sorted verticals 0 to 3 go, in that order, to Right of slot 0, Left
                ' and Right of slot 1, and Left of slot 2. Arcs and horizontals 0, 1 and 2 go to
                ' slots 0, 1 and 2.
                Case WindowTypes.wt4DHHRect
                    SortVertDLOLines(anVDLOArray)
                    SortHorzDLOLines(anHDLOArray)
                    SortArcDLOLines(anArcDLOArray)
                    ReDim g_aDLOArray(2)
                    '******Transom sash****************
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .Right = anVDLOArray(0)
                        .Top = anArcDLOArray(0)
                        .Bottom = anHDLOArray(0)
                        .ArcFlag = True
                    End With
                    g_aDLOArray(1) = New DLOEntities
                    With g_aDLOArray(1)
                        .Left = anVDLOArray(1)
                        .Right = anVDLOArray(2)
                        .Top = anArcDLOArray(1)
                        .Bottom = anHDLOArray(1)
                        .ArcFlag = True
                    End With
                    g_aDLOArray(2) = New DLOEntities
                    With g_aDLOArray(2)
                        .Left = anVDLOArray(3)
                        .Top = anArcDLOArray(2)
                        .Bottom = anHDLOArray(2)
                        .ArcFlag = True
                    End With

                ' For this group the number of slots follows the vertical count: 2 gives one slot,
                ' 4 gives two, 6 gives three and 12 gives six. Any other count assigns nothing, so
                ' the array stays empty.
                Case WindowTypes.wtCsmntRHRound, WindowTypes.wtSHRound, WindowTypes.wtSHRound9F, WindowTypes.wtSHRound44F, WindowTypes.wtRectangular, WindowTypes.wt9SqSHFF, WindowTypes.wt9SqSHPF, WindowTypes.wtSHRoundPF, WindowTypes.wtSHRoundFF, WindowTypes.wtSHRound9S
                    'build arrays for single hung arch and single rect
                    '**************Special Conditions for Window Types OverRide these settings
                    SortVertDLOLines(anVDLOArray)
                    SortHorzDLOLines(anHDLOArray)
                    SortArcDLOLines(anArcDLOArray)
                    'Single sash windows
                    If ncSmallArray = 2 Then
                        ReDim g_aDLOArray(0)
                        g_aDLOArray(0) = New DLOEntities
                        With g_aDLOArray(0)
                            .Left = anVDLOArray(0)
                            .Right = anVDLOArray(1)
                            .Top = anArcDLOArray(0)
                            .Bottom = anHDLOArray(0)
                            .ArcFlag = True
                        End With
                        'double hung windows
                    ElseIf ncSmallArray = 4 Then
                        ReDim g_aDLOArray(1)
                        g_aDLOArray(0) = New DLOEntities
                        With g_aDLOArray(0)
                            .Left = anVDLOArray(0)
                            .Right = anVDLOArray(1)
                            .Top = anArcDLOArray(0)
                            .Bottom = anHDLOArray(0)
                            .ArcFlag = True
                        End With
                        g_aDLOArray(1) = New DLOEntities
                        With g_aDLOArray(1)
                            .Left = anVDLOArray(2)
                            .Right = anVDLOArray(3)
                            .Top = anArcDLOArray(1)
                            .Bottom = anHDLOArray(1)
                            .ArcFlag = True
                        End With
                        'windows w/transoms
                    ElseIf ncSmallArray = 6 Then
                        ReDim g_aDLOArray(2)
                        g_aDLOArray(0) = New DLOEntities
                        With g_aDLOArray(0)
                            .Left = anVDLOArray(0)
                            .Right = anVDLOArray(1)
                            .Top = anArcDLOArray(0)
                            .Bottom = anHDLOArray(0)
                            .ArcFlag = True
                        End With
                        g_aDLOArray(1) = New DLOEntities
                        With g_aDLOArray(1)
                            .Left = anVDLOArray(2)
                            .Right = anVDLOArray(3)
                            .Top = anArcDLOArray(1)
                            .Bottom = anHDLOArray(1)
                            .ArcFlag = True
                        End With
                        g_aDLOArray(2) = New DLOEntities
                        With g_aDLOArray(2)
                            .Left = anVDLOArray(4)
                            .Right = anVDLOArray(5)
                            .Top = anArcDLOArray(2)
                            .Bottom = anHDLOArray(2)
                            .ArcFlag = True
                        End With
                    ElseIf ncSmallArray = 12 Then
                        ReDim g_aDLOArray(5)

                        g_aDLOArray(0) = New DLOEntities
                        With g_aDLOArray(0)
                            .Left = anVDLOArray(0)
                            .Right = anVDLOArray(1)
                            .Top = anArcDLOArray(0)
                            .Bottom = anHDLOArray(0)
                            .ArcFlag = True
                        End With
                        g_aDLOArray(1) = New DLOEntities
                        With g_aDLOArray(1)
                            .Left = anVDLOArray(6)
                            .Right = anVDLOArray(7)
                            ' The top here is a horizontal line, not an arc, so ArcFlag is set
                            ' False for the odd slots.
                            .Top = anHDLOArray(3)
                            .Bottom = anHDLOArray(6)
                            .ArcFlag = False
                        End With
                        g_aDLOArray(2) = New DLOEntities
                        With g_aDLOArray(2)
                            .Left = anVDLOArray(2)
                            .Right = anVDLOArray(3)
                            .Top = anArcDLOArray(1)
                            .Bottom = anHDLOArray(1)
                            .ArcFlag = True
                        End With
                        g_aDLOArray(3) = New DLOEntities
                        With g_aDLOArray(3)
                            .Left = anVDLOArray(8)
                            .Right = anVDLOArray(9)
                            .Top = anHDLOArray(4)
                            .Bottom = anHDLOArray(7)
                            .ArcFlag = False
                        End With
                        g_aDLOArray(4) = New DLOEntities
                        With g_aDLOArray(4)
                            .Left = anVDLOArray(4)
                            .Right = anVDLOArray(5)
                            .Top = anArcDLOArray(2)
                            .Bottom = anHDLOArray(2)
                            .ArcFlag = True
                        End With
                        g_aDLOArray(5) = New DLOEntities
                        With g_aDLOArray(5)
                            .Left = anVDLOArray(10)
                            .Right = anVDLOArray(11)
                            .Top = anHDLOArray(5)
                            .Bottom = anHDLOArray(8)
                            .ArcFlag = False
                        End With
                    End If

                Case WindowTypes.wtQuad44FF, WindowTypes.wtQuadPF

                    ' The horizontal, vertical and offset arrays are passed unsorted. The slots in
                    ' g_aDLOArray after this call are what the length check at the end counts.
                    Triangles.BuildDlo(anHDLOArray, anVDLOArray, anOffsetDLOArray)

                ' One angled slot with Bottom from horizontal 0 and no Top. FF puts the vertical
                ' on the Left and the offset line on the Right, and PF mirrors this.
                Case WindowTypes.wtCsmntPF, WindowTypes.wtCsmntFF
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities

                    If g_WinType = WindowTypes.wtCsmntFF Then
                        g_aDLOArray(0).Left = anVDLOArray(0)
                        g_aDLOArray(0).Right = anOffsetDLOArray(0)
                    ElseIf g_WinType = WindowTypes.wtCsmntPF Then
                        g_aDLOArray(0).Right = anVDLOArray(0)
                        g_aDLOArray(0).Left = anOffsetDLOArray(0)
                    End If

                    With g_aDLOArray(0)
                        .AngleFlag = True
                        .Bottom = anHDLOArray(0)
                    End With

                ' Only the first two sorted offset lines are used, as Left2 and Top2. The primary
                ' Left, Right and Top stay unassigned; only Bottom is set from horizontal 0.
                Case WindowTypes.wtTrapq9FF
                    SortAngleDLOLines(anOffsetDLOArray)
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left2 = anOffsetDLOArray(0)
                        .Top2 = anOffsetDLOArray(1)
                        .AngleFlag = True
                        .Bottom = anHDLOArray(0)
                    End With

                ' Orders the two verticals by start X without calling SortVertDLOLines, so the
                ' line with the smaller X becomes Left. For example, start X values of 30 and 10
                ' are swapped, putting the X = 10 line at index 0. Only the first two entries are
                ' compared.
                Case WindowTypes.WtTrap1LH, WindowTypes.WtTrap1RH
                    If GetLineEntity(anVDLOArray(0)).Start.X > GetLineEntity(anVDLOArray(1)).Start.X Then
                        nEntity = anVDLOArray(0)
                        anVDLOArray(0) = anVDLOArray(1)
                        anVDLOArray(1) = nEntity
                    End If
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left = anVDLOArray(0)
                        .Right = anVDLOArray(1)
                        .Top = anOffsetDLOArray(0)
                        .Bottom = anHDLOArray(0)
                        .AngleFlag = True
                    End With

                Case WindowTypes.wtTrapLHFF, WindowTypes.wtTrapLHPF
                    SortVertDLOLines(anVDLOArray)
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left = anVDLOArray(0)
                        .Right = anOffsetDLOArray(0)
                        .Top = anHDLOArray(0)
                        .Bottom = anHDLOArray(1)
                        .AngleFlag = True
                    End With

                Case WindowTypes.wtTrapRHFF, WindowTypes.wtTrapRHPF
                    SortVertDLOLines(anVDLOArray)
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left = anOffsetDLOArray(0)
                        .Right = anVDLOArray(0)
                        .Top = anHDLOArray(0)
                        .Bottom = anHDLOArray(1)
                        .AngleFlag = True
                    End With

                Case WindowTypes.wtFF90, WindowTypes.wtPF90
                    SortVertDLOLines(anVDLOArray)
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)

                        '******Transom sash****************
                        .Top = anHDLOArray(0)
                        .Bottom = anOffsetDLOArray(0)

                        If g_WinType = WindowTypes.wtPF90 Then
                            .Left = anVDLOArray(1)
                            .Right = anVDLOArray(0)
                        Else
                            .Left = anVDLOArray(0)
                            .Right = anVDLOArray(1)
                        End If
                        .AngleFlag = True

                    End With

                ' Sets all eight bounds. This needs at least two verticals, two horizontals and
                ' four offset lines, with the sorted offsets taken as Left2, Top2, Bottom2 and
                ' Right2 in that order.
                Case WindowTypes.wtTrapezoidFF1
                    SortVertDLOLines(anVDLOArray)
                    SortHorzDLOLines(anHDLOArray)
                    SortAngleDLOLines(anOffsetDLOArray)
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left = anVDLOArray(0)
                        .Right = anVDLOArray(1)
                        .Top = anHDLOArray(0)
                        .Bottom = anHDLOArray(1)
                        .Left2 = anOffsetDLOArray(0)
                        .Top2 = anOffsetDLOArray(1)
                        .Bottom2 = anOffsetDLOArray(2)
                        .Right2 = anOffsetDLOArray(3)
                        .AngleFlag = True
                    End With

                ' Two sorted arcs form the top, as Top and Top2, between the two sorted verticals,
                ' with horizontal 0 at the bottom.
                Case WindowTypes.wtSHCirc9FF
                    SortVertDLOLines(anVDLOArray)
                    SortArcDLOLines(anArcDLOArray)
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left = anVDLOArray(0)
                        .Right = anVDLOArray(1)
                        .ArcFlag = True
                        .Top = anArcDLOArray(0)
                        .Top2 = anArcDLOArray(1)
                        .Bottom = anHDLOArray(0)
                    End With

                ' The same two-arc top as wtSHCirc9FF, but with no side bounds assigned.
                Case WindowTypes.wtSHCirc9P
                    SortArcDLOLines(anArcDLOArray)
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .ArcFlag = True
                        .Top = anArcDLOArray(0)
                        .Top2 = anArcDLOArray(1)
                        .Bottom = anHDLOArray(0)
                    End With

                ' Sides come from the two sorted verticals, and the four sorted offset lines fill
                ' the second bounds. Top and Bottom are not assigned.
                Case WindowTypes.wtTrapqLH
                    SortVertDLOLines(anVDLOArray)
                    SortAngleDLOLines(anOffsetDLOArray)
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left = anVDLOArray(0)
                        .Right = anVDLOArray(1)
                        .Left2 = anOffsetDLOArray(0)
                        .Top2 = anOffsetDLOArray(1)
                        .Bottom2 = anOffsetDLOArray(2)
                        .Right2 = anOffsetDLOArray(3)
                        .AngleFlag = True
                    End With

                Case WindowTypes.wtTrapq9RH, WindowTypes.wtTrapqFF
                    'Triangle window LH or RH
                    SortVertDLOLines(anVDLOArray)
                    SortAngleDLOLines(anOffsetDLOArray)
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)

                        '******Transom sash****************
                        .Top = anOffsetDLOArray(0)
                        .Bottom = anOffsetDLOArray(1)

                        If g_WinType = WindowTypes.wtTrapqFF Then
                            .Left = anVDLOArray(1)
                            .Right = anVDLOArray(0)
                        Else
                            .Left = anVDLOArray(0)
                            .Right = anVDLOArray(1)
                        End If
                        .AngleFlag = True
                    End With

                Case WindowTypes.wtFF90sect, WindowTypes.wtPF90sect
                    SortHorzDLOLines(anHDLOArray)
                    SortAngleDLOLines(anOffsetDLOArray)
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .Top = anHDLOArray(0)
                        .Bottom = anHDLOArray(1)
                        .Left = anOffsetDLOArray(0)
                        .Right = anOffsetDLOArray(1)
                        .AngleFlag = True
                    End With

                ' The horizontal, vertical and offset arrays go to Pentoids.BuildDlo unsorted;
                ' that routine is responsible for the slots.
                Case WindowTypes.wtGothicSect9F, WindowTypes.wtSquareSect9F
                    Pentoids.BuildDlo(anHDLOArray, anVDLOArray, anOffsetDLOArray)

                ' A rectangle from sorted verticals and horizontals plus one offset line. It is
                ' stored as Left2 for the LH variant and Top2 for the RH variant.
                Case WindowTypes.wtTrapz9PFLH, WindowTypes.wtTrapz9PFRH
                    SortVertDLOLines(anVDLOArray)
                    SortHorzDLOLines(anHDLOArray)
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left = anVDLOArray(0)
                        .Right = anVDLOArray(1)
                        .Top = anHDLOArray(0)
                        .Bottom = anHDLOArray(1)
                        .AngleFlag = True
                        If g_WinType = WindowTypes.wtTrapz9PFLH Then
                            .Left2 = anOffsetDLOArray(0)
                        ElseIf g_WinType = WindowTypes.wtTrapz9PFRH Then
                            .Top2 = anOffsetDLOArray(0)
                        End If
                    End With

                ' Sides from the two sorted verticals, the first two sorted offset lines as Left2
                ' and Top2, and horizontal 0 at the bottom.
                Case WindowTypes.wtTriangle7P, WindowTypes.wtGothicSect9P
                    'Triangle window LH or RH
                    SortVertDLOLines(anVDLOArray)
                    SortAngleDLOLines(anOffsetDLOArray)
                    ReDim g_aDLOArray(0)
                    g_aDLOArray(0) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left = anVDLOArray(0)
                        .Right = anVDLOArray(1)
                        .Left2 = anOffsetDLOArray(0)
                        .Top2 = anOffsetDLOArray(1)
                        .Bottom = anHDLOArray(0)
                        .AngleFlag = True
                    End With

                ' Six slots, alternating between the upper and lower row. Slot 0 uses horizontals
                ' 0 and 3 with verticals 0 and 1, and slot 1 uses horizontals 6 and 9 with
                ' verticals 6 and 7. Then slot 2 uses horizontals 1 and 4 with verticals 2 and 3.
                ' This needs twelve sorted horizontals and twelve sorted verticals. No flag is
                ' set, since all bounds are lines.
                Case WindowTypes.wt3Wide2High1 To WindowTypes.wt3Wide2High6, WindowTypes.wt3Wide2HBlock1 To WindowTypes.wt3Wide2HBlock14
                    SortHorzDLOLines(anHDLOArray)
                    SortVertDLOLines(anVDLOArray)
                    ReDim g_aDLOArray(5)
                    g_aDLOArray(0) = New DLOEntities
                    g_aDLOArray(1) = New DLOEntities
                    g_aDLOArray(2) = New DLOEntities
                    g_aDLOArray(3) = New DLOEntities
                    g_aDLOArray(4) = New DLOEntities
                    g_aDLOArray(5) = New DLOEntities
                    With g_aDLOArray(0)
                        .Top = anHDLOArray(0)
                        .Bottom = anHDLOArray(3)
                        .Left = anVDLOArray(0)
                        .Right = anVDLOArray(1)
                    End With
                    With g_aDLOArray(1)
                        .Top = anHDLOArray(6)
                        .Bottom = anHDLOArray(9)
                        .Left = anVDLOArray(6)
                        .Right = anVDLOArray(7)
                    End With
                    With g_aDLOArray(2)
                        .Top = anHDLOArray(1)
                        .Bottom = anHDLOArray(4)
                        .Left = anVDLOArray(2)
                        .Right = anVDLOArray(3)
                    End With
                    With g_aDLOArray(3)
                        .Top = anHDLOArray(7)
                        .Bottom = anHDLOArray(10)
                        .Left = anVDLOArray(8)
                        .Right = anVDLOArray(9)
                    End With
                    With g_aDLOArray(4)
                        .Top = anHDLOArray(2)
                        .Bottom = anHDLOArray(5)
                        .Left = anVDLOArray(4)
                        .Right = anVDLOArray(5)
                    End With
                    With g_aDLOArray(5)
                        .Top = anHDLOArray(8)
                        .Bottom = anHDLOArray(11)
                        .Left = anVDLOArray(10)
                        .Right = anVDLOArray(11)
                    End With

                ' Five slots, each mapped explicitly. Slot 2 spans horizontals 1 to 8 while slots
                ' 3 and 0 use shorter spans. The pairing is fixed by the sorted order, so these
                ' indices must change if the sort order or line count changes.
                Case WindowTypes.wt5Lite1 To WindowTypes.wt5Lite6, WindowTypes.wt5LiteBlock1 To WindowTypes.wt5LiteBlock21
                    SortVertDLOLines(anVDLOArray)
                    SortHorzDLOLines(anHDLOArray)
                    ReDim g_aDLOArray(4)
                    g_aDLOArray(0) = New DLOEntities
                    g_aDLOArray(1) = New DLOEntities
                    g_aDLOArray(2) = New DLOEntities
                    g_aDLOArray(3) = New DLOEntities
                    g_aDLOArray(4) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left = anVDLOArray(0)
                        .Right = anVDLOArray(1)
                        .Top = anHDLOArray(0)
                        .Bottom = anHDLOArray(3)
                    End With
                    With g_aDLOArray(1)
                        .Left = anVDLOArray(4)
                        .Right = anVDLOArray(5)
                        .Top = anHDLOArray(5)
                        .Bottom = anHDLOArray(7)
                    End With
                    With g_aDLOArray(2)
                        .Left = anVDLOArray(6)
                        .Right = anVDLOArray(7)
                        .Top = anHDLOArray(1)
                        .Bottom = anHDLOArray(8)
                    End With
                    With g_aDLOArray(3)
                        .Left = anVDLOArray(2)
                        .Right = anVDLOArray(3)
                        .Top = anHDLOArray(2)
                        .Bottom = anHDLOArray(4)
                    End With
                    With g_aDLOArray(4)
                        .Left = anVDLOArray(8)
                        .Right = anVDLOArray(9)
                        .Top = anHDLOArray(6)
                        .Bottom = anHDLOArray(9)
                    End With

                Case WindowTypes.wt2Narrow3HBlock1FF
                    'a 2 narrow 2 high window has been added to answer the geoment of one existing window a rectangular with a cirular arc top sash and a rectangular fixed bottom swash
                    'the first array represents the top arc ,outside dlo line
                    'the other is the long vertical lines 
                    SortVertDLOLines(anVDLOArray)
                    SortHorzDLOLines(anHDLOArray)

                    ' Only a count of three horizontals is handled. Slot 0 is arched and bounded
                    ' below by horizontal 0; slot 1 is rectangular between horizontals 1 and 2.
                    ' Any other count leaves the array empty.
                    Select Case nVMAlloc
                        Case 3
                            ReDim g_aDLOArray(1)
                            g_aDLOArray(0) = New DLOEntities
                            g_aDLOArray(1) = New DLOEntities
                            With g_aDLOArray(0)
                                .Left = anVDLOArray(0)
                                .Right = anVDLOArray(1)
                                .Bottom = anHDLOArray(0)
                                .Top = anArcDLOArray(0)
                                .ArcFlag = True
                            End With
                            With g_aDLOArray(1)
                                .Left = anVDLOArray(2)
                                .Right = anVDLOArray(3)
                                .Bottom = anHDLOArray(2)
                                .Top = anHDLOArray(1)
                            End With
                    End Select

                ' The same layout as wt2Narrow3HBlock1FF, and likewise built only when exactly
                ' three horizontals are present.
                Case WindowTypes.wtSHSector, WindowTypes.wtDHSector
                    SortVertDLOLines(anVDLOArray)
                    SortHorzDLOLines(anHDLOArray)

                    Select Case nVMAlloc
                        Case 3
                            ReDim g_aDLOArray(1)
                            g_aDLOArray(0) = New DLOEntities
                            g_aDLOArray(1) = New DLOEntities
                            With g_aDLOArray(0)
                                .Left = anVDLOArray(0)
                                .Right = anVDLOArray(1)
                                .Bottom = anHDLOArray(0)
                                .Top = anArcDLOArray(0)
                                .ArcFlag = True
                            End With
                            With g_aDLOArray(1)
                                .Left = anVDLOArray(2)
                                .Right = anVDLOArray(3)
                                .Top = anHDLOArray(1)
                                .Bottom = anHDLOArray(2)
                            End With
                    End Select

                Case WindowTypes.wtRHSectors, WindowTypes.wtLHSectors
                    ' This builder and BuildDLO_RHLH_2Sectors get the arrays unsorted.
                    ' g_aDLOArray.Length is read after the Select, so whatever a builder leaves in
                    ' g_aDLOArray is what gets counted and passed to AddDLO.
                    BuildDLO_RHLH_Sectors(anHDLOArray, anVDLOArray, anArcDLOArray)

                Case WindowTypes.wtRH2Sectors, WindowTypes.wtLH2Sectors
                    BuildDLO_RHLH_2Sectors(anHDLOArray, anVDLOArray, anArcDLOArray)

                Case WindowTypes.wt2CSmntLH7, WindowTypes.wt2CSmntRH7, WindowTypes.wtSHRHAng, WindowTypes.wtDHRHAng, WindowTypes.wtSHFFAng, WindowTypes.wtIsoSHLHQuadFF To WindowTypes.wtIsoSHLHQuadPF, WindowTypes.wtDHFFAng, WindowTypes.wtSHPFAng, WindowTypes.wtDHPFAng, WindowTypes.wtSHLHAng, WindowTypes.wtIsoDHLHQuadFF, WindowTypes.wtDHLHAng, WindowTypes.wtArchDH7RH, WindowTypes.wtArchSH7RH, WindowTypes.wtArchDH7LH, WindowTypes.wtArchSH7LH

                    ' Horizontal counts of 4, 8, 12 and 16 give 2, 4, 6 and 8 slots. nOffsetArray
                    ' is sized to four entries per slot. Any other count assigns nothing.
                    Select Case nVMAlloc
                        Case 4
                            ' ReDim nOffsetArray(7) gives eight elements, four for each of the two
                            ' slots.
                            ReDim nOffsetArray(7)
                            ReDim g_aDLOArray(1)
                            g_aDLOArray(0) = New DLOEntities
                            g_aDLOArray(1) = New DLOEntities

                            ' Path.GetFileName drops the directory and LCase makes the match
                            ' case-insensitive, so only the bare file name of the loaded drawing
                            ' selects an override layout.
                            Select Case LCase(System.IO.Path.GetFileName(g_oDXFReader.Filename))
                                Case "2apf.dxf"
                                    ' For this file the sorted arrays are used directly: slot k
                                    ' takes horizontals 2k and 2k+1 and verticals 2k and 2k+1.
                                    SortHorzDLOLines(anHDLOArray)
                                    SortVertDLOLines(anVDLOArray)
                                    With g_aDLOArray(0)
                                        .Top = anHDLOArray(0)
                                        .Bottom = anHDLOArray(1)
                                        .Left = anVDLOArray(0)
                                        .Right = anVDLOArray(1)
                                    End With
                                    With g_aDLOArray(1)
                                        .Top = anHDLOArray(2)
                                        .Bottom = anHDLOArray(3)
                                        .Left = anVDLOArray(2)
                                        .Right = anVDLOArray(3)
                                    End With
                                Case Else
                                    ' Once Build_DH_Array and Sort_DH_Pointers have worked on
                                    ' nOffsetArray, it is read as consecutive groups of four:
                                    ' Left, Right, Top and Bottom for slot 0 at indices 0 to 3,
                                    ' slot 1 at 4 to 7, and so on.
                                    Build_DH_Array(anVDLOArray, anHDLOArray, nOffsetArray)
                                    Sort_DH_Pointers(nOffsetArray)
                                    With g_aDLOArray(0)
                                        .Left = nOffsetArray(0)
                                        .Right = nOffsetArray(1)
                                        .Top = nOffsetArray(2)
                                        .Bottom = nOffsetArray(3)
                                    End With
                                    With g_aDLOArray(1)
                                        .Left = nOffsetArray(4)
                                        .Right = nOffsetArray(5)
                                        .Top = nOffsetArray(6)
                                        .Bottom = nOffsetArray(7)
                                    End With
                            End Select

                        ' Eight horizontals give four slots; nOffsetArray(15) holds sixteen
                        ' entries for them.
                        Case 8
                            ReDim nOffsetArray(15)
                            ReDim g_aDLOArray(3)

                            g_aDLOArray(0) = New DLOEntities
                            g_aDLOArray(1) = New DLOEntities
                            g_aDLOArray(2) = New DLOEntities
                            g_aDLOArray(3) = New DLOEntities

                            Select Case LCase(System.IO.Path.GetFileName(g_oDXFReader.Filename))
                                ' Both file names share one layout. Slot 0 uses horizontals 0 and
                                ' 2 with verticals 0 and 1, and slot 1 uses horizontals 4 and 6
                                ' with verticals 4 and 5. Slot 2 uses horizontals 1 and 3 with
                                ' verticals 2 and 3, and slot 3 uses horizontals 5 and 7 with
                                ' verticals 6 and 7.
                                Case "4appff.dxf", "4appfp.dxf"
                                    SortHorzDLOLines(anHDLOArray)
                                    SortVertDLOLines(anVDLOArray)
                                    With g_aDLOArray(0)
                                        .Top = anHDLOArray(0)
                                        .Bottom = anHDLOArray(2)
                                        .Left = anVDLOArray(0)
                                        .Right = anVDLOArray(1)
                                    End With
                                    With g_aDLOArray(1)
                                        .Top = anHDLOArray(4)
                                        .Bottom = anHDLOArray(6)
                                        .Left = anVDLOArray(4)
                                        .Right = anVDLOArray(5)
                                    End With
                                    With g_aDLOArray(2)
                                        .Top = anHDLOArray(1)
                                        .Bottom = anHDLOArray(3)
                                        .Left = anVDLOArray(2)
                                        .Right = anVDLOArray(3)
                                    End With
                                    With g_aDLOArray(3)
                                        .Top = anHDLOArray(5)
                                        .Bottom = anHDLOArray(7)
                                        .Left = anVDLOArray(6)
                                        .Right = anVDLOArray(7)
                                    End With
                                ' This differs from the layout above only in slots 1 and 3. Slot 1
                                ' uses horizontals 5 and 7 with verticals 6 and 7, and slot 3 uses
                                ' horizontals 4 and 6 with verticals 4 and 5.
                                Case "4apppf.dxf"
                                    SortHorzDLOLines(anHDLOArray)
                                    SortVertDLOLines(anVDLOArray)
                                    With g_aDLOArray(0)
                                        .Top = anHDLOArray(0)
                                        .Bottom = anHDLOArray(2)
                                        .Left = anVDLOArray(0)
                                        .Right = anVDLOArray(1)
                                    End With
                                    With g_aDLOArray(1)
                                        .Top = anHDLOArray(5)
                                        .Bottom = anHDLOArray(7)
                                        .Left = anVDLOArray(6)
                                        .Right = anVDLOArray(7)
                                    End With
                                    With g_aDLOArray(2)
                                        .Top = anHDLOArray(1)
                                        .Bottom = anHDLOArray(3)
                                        .Left = anVDLOArray(2)
                                        .Right = anVDLOArray(3)
                                    End With
                                    With g_aDLOArray(3)
                                        .Top = anHDLOArray(4)
                                        .Bottom = anHDLOArray(6)
                                        .Left = anVDLOArray(4)
                                        .Right = anVDLOArray(5)
                                    End With
                                Case Else
                                    ' The same group-of-four reading of nOffsetArray as in the
                                    ' 4-line case, extended to four slots.
                                    Build_DH_Array(anVDLOArray, anHDLOArray, nOffsetArray)
                                    Sort_DH_Pointers(nOffsetArray)
                                    With g_aDLOArray(0)
                                        .Left = nOffsetArray(0)
                                        .Right = nOffsetArray(1)
                                        .Top = nOffsetArray(2)
                                        .Bottom = nOffsetArray(3)
                                    End With
                                    With g_aDLOArray(1)
                                        .Left = nOffsetArray(4)
                                        .Right = nOffsetArray(5)
                                        .Top = nOffsetArray(6)
                                        .Bottom = nOffsetArray(7)
                                    End With
                                    With g_aDLOArray(2)
                                        .Left = nOffsetArray(8)
                                        .Right = nOffsetArray(9)
                                        .Top = nOffsetArray(10)
                                        .Bottom = nOffsetArray(11)
                                    End With
                                    With g_aDLOArray(3)
                                        .Left = nOffsetArray(12)
                                        .Right = nOffsetArray(13)
                                        .Top = nOffsetArray(14)
                                        .Bottom = nOffsetArray(15)
                                    End With
                            End Select

                        Case 12

                            ' Twelve horizontals give six slots. No file name override applies at
                            ' this count, so the Build_DH_Array path is always taken.
                            ReDim nOffsetArray(23)
                            ReDim g_aDLOArray(5)
                            g_aDLOArray(0) = New DLOEntities
                            g_aDLOArray(1) = New DLOEntities
                            g_aDLOArray(2) = New DLOEntities
                            g_aDLOArray(3) = New DLOEntities
                            g_aDLOArray(4) = New DLOEntities
                            g_aDLOArray(5) = New DLOEntities
                            Build_DH_Array(anVDLOArray, anHDLOArray, nOffsetArray)
                            Sort_DH_Pointers(nOffsetArray)
                            With g_aDLOArray(0)
                                .Left = nOffsetArray(0)
                                .Right = nOffsetArray(1)
                                .Top = nOffsetArray(2)
                                .Bottom = nOffsetArray(3)
                            End With
                            With g_aDLOArray(1)
                                .Left = nOffsetArray(4)
                                .Right = nOffsetArray(5)
                                .Top = nOffsetArray(6)
                                .Bottom = nOffsetArray(7)
                            End With
                            With g_aDLOArray(2)
                                .Left = nOffsetArray(8)
                                .Right = nOffsetArray(9)
                                .Top = nOffsetArray(10)
                                .Bottom = nOffsetArray(11)
                            End With
                            With g_aDLOArray(3)
                                .Left = nOffsetArray(12)
                                .Right = nOffsetArray(13)
                                .Top = nOffsetArray(14)
                                .Bottom = nOffsetArray(15)
                            End With
                            With g_aDLOArray(4)
                                .Left = nOffsetArray(16)
                                .Right = nOffsetArray(17)
                                .Top = nOffsetArray(18)
                                .Bottom = nOffsetArray(19)
                            End With
                            With g_aDLOArray(5)
                                .Left = nOffsetArray(20)
                                .Right = nOffsetArray(21)
                                .Top = nOffsetArray(22)
                                .Bottom = nOffsetArray(23)
                            End With

                        Case 16
                            ' Sixteen horizontals give eight slots, read from nOffsetArray in
                            ' groups of four as above.
                            ReDim nOffsetArray(31)
                            ReDim g_aDLOArray(7)
                            g_aDLOArray(0) = New DLOEntities
                            g_aDLOArray(1) = New DLOEntities
                            g_aDLOArray(2) = New DLOEntities
                            g_aDLOArray(3) = New DLOEntities
                            g_aDLOArray(4) = New DLOEntities
                            g_aDLOArray(5) = New DLOEntities
                            g_aDLOArray(6) = New DLOEntities
                            g_aDLOArray(7) = New DLOEntities
                            Build_DH_Array(anVDLOArray, anHDLOArray, nOffsetArray)
                            Sort_DH_Pointers(nOffsetArray)
                            With g_aDLOArray(0)
                                .Left = nOffsetArray(0)
                                .Right = nOffsetArray(1)
                                .Top = nOffsetArray(2)
                                .Bottom = nOffsetArray(3)
                            End With
                            With g_aDLOArray(1)
                                .Left = nOffsetArray(4)
                                .Right = nOffsetArray(5)
                                .Top = nOffsetArray(6)
                                .Bottom = nOffsetArray(7)
                            End With
                            With g_aDLOArray(2)
                                .Left = nOffsetArray(8)
                                .Right = nOffsetArray(9)
                                .Top = nOffsetArray(10)
                                .Bottom = nOffsetArray(11)
                            End With
                            With g_aDLOArray(3)
                                .Left = nOffsetArray(12)
                                .Right = nOffsetArray(13)
                                .Top = nOffsetArray(14)
                                .Bottom = nOffsetArray(15)
                            End With
                            With g_aDLOArray(4)
                                .Left = nOffsetArray(16)
                                .Right = nOffsetArray(17)
                                .Top = nOffsetArray(18)
                                .Bottom = nOffsetArray(19)
                            End With
                            With g_aDLOArray(5)
                                .Left = nOffsetArray(20)
                                .Right = nOffsetArray(21)
                                .Top = nOffsetArray(22)
                                .Bottom = nOffsetArray(23)
                            End With
                            With g_aDLOArray(6)
                                .Left = nOffsetArray(24)
                                .Right = nOffsetArray(25)
                                .Top = nOffsetArray(26)
                                .Bottom = nOffsetArray(27)
                            End With
                            With g_aDLOArray(7)
                                .Left = nOffsetArray(28)
                                .Right = nOffsetArray(29)
                                .Top = nOffsetArray(30)
                                .Bottom = nOffsetArray(31)
                            End With
                    End Select

                Case WindowTypes.wtEllipse, WindowTypes.wtHalfEllipse, WindowTypes.wt2Large1AFF, WindowTypes.wt2Large1Circle, WindowTypes.wt2Large1Gothic, WindowTypes.wt2Large1APF, WindowTypes.wt2Large1QV, WindowTypes.wt3Large1Circle, WindowTypes.wt3Large1Gothic, WindowTypes.wt3Large1PF, WindowTypes.wtSHEllipse, WindowTypes.wtDHEllipse
                    ' The arc, horizontal and vertical arrays are passed, along with the clone of
                    ' EllipseDLOArray. The clone taken from CircleDLOArray is not passed to this
                    ' builder.
                    BuildDLO_Ellipse(anArcDLOArray, anHDLOArray, anVDLOArray, anLargeDLOArray)

                Case WindowTypes.wtSHRound2CRL

                    ' This and the builders that follow get the arrays unsorted, in the order they
                    ' were cloned. Each builder is passed only the kinds of entity it uses.
                    BuildDLO_DHSingleHalfRnd(anHDLOArray, anVDLOArray, anArcDLOArray)

                Case WindowTypes.wtCSmnt1HRnd
                    BuildDLO_CsmtSingleHalfRnd(anHDLOArray, anVDLOArray, anArcDLOArray)

                Case WindowTypes.wtCSmnt1QRnd, WindowTypes.wtSHCSmnt1QRnd

                    BuildDLO_CsmtSingleQtrRnd(anHDLOArray, anVDLOArray, anArcDLOArray)

                Case WindowTypes.wtCsmt2Round
                    ' Note the argument order: this and several following builders take the arc
                    ' array first, then horizontals and verticals, unlike the horizontal-first
                    ' builders above.
                    BuildDLO_2CsmtHalfRnd(anArcDLOArray, anHDLOArray, anVDLOArray)

                Case WindowTypes.wtSHRound2HH
                    BuildDLO_DH2HalfRnd(anArcDLOArray, anHDLOArray, anVDLOArray)

                Case WindowTypes.wt3class
                    BuildDLO_3Awning(anArcDLOArray, anHDLOArray, anVDLOArray)

                Case WindowTypes.wt3PickAwn

                    BuildDLO_3PAwning(anArcDLOArray, anHDLOArray, anVDLOArray)

                Case WindowTypes.wtCWPentagon
                    ' The pentagon and hexagon builders are the only ones here that receive all
                    ' four kinds: arcs, horizontals, verticals and offset lines.
                    BuildDLO_CWPentagon(anArcDLOArray, anHDLOArray, anVDLOArray, anOffsetDLOArray)

                Case WindowTypes.wtCWHexagon
                    BuildDLO_CWHexagon(anArcDLOArray, anHDLOArray, anVDLOArray, anOffsetDLOArray)

                Case WindowTypes.wtSWOctagonTop
                    BuildDLO_SWOctagonTop(anHDLOArray, anVDLOArray, anOffsetDLOArray)

                Case WindowTypes.wtSH2Sectors
                    BuildDLO_DH2Sector(anArcDLOArray, anHDLOArray, anVDLOArray)

                Case WindowTypes.wtGar1HRnd, WindowTypes.wtGar1Gothic, WindowTypes.wtGar1Arch, WindowTypes.wtGarble1ArchSashUp, WindowTypes.wtGarble1ArchSash3U

                    ' All five single-wide variants share one builder, so any per-variant
                    ' difference must be handled inside BuildDLO_SecRail_1W.
                    BuildDLO_SecRail_1W(anHDLOArray, anVDLOArray, anArcDLOArray)

                Case WindowTypes.wtGar2HRnd, WindowTypes.wtGar2Gothic, WindowTypes.wtGarble2ArchSashXO, WindowTypes.wtGarble2ArchSash3U3X, WindowTypes.wtGarble2ArchSashOX
                    'Build the DLO for Secondary Rails Room Voy Rectangular to 
                    'arched windows
                    BuildDLO_SecRail_2W(anHDLOArray, anVDLOArray, anArcDLOArray)

                Case WindowTypes.wtGar3HRnd
                    'Build the DLO for Secondary Rails Room Voy Rectangular to 
                    'arched windows
                    BuildDLO_SecRail_3W(anHDLOArray, anVDLOArray, anArcDLOArray)

                Case WindowTypes.wtCrdSHArch, WindowTypes.wtCrdSH, WindowTypes.wtCrdSHSDL, WindowTypes.wtCrdDH, WindowTypes.wtCrdDH3X, WindowTypes.wtCrdDH1X, WindowTypes.wtCrdDHGar, WindowTypes.wtCrdDHArch, WindowTypes.wtCrdCasement, WindowTypes.wtCrdCsmntSDL

                    ' Ten card variants share this builder, which receives the offset lines as
                    ' well as the arcs.
                    BuildDLO_InvertedRadius(anHDLOArray, anVDLOArray, anOffsetDLOArray, anArcDLOArray)

                Case WindowTypes.wtSHSDLWTrans, WindowTypes.wtDHWTrans

                    '*********SectionTrans****************
                    BuildDLO_DoubleSliderWTransom(anHDLOArray, anVDLOArray)

                Case WindowTypes.wtHalfSDLOverTrans

                    '*********SectionTrans****************
                    BuildDLO_HalfSliderOverTransom(anHDLOArray, anVDLOArray)

                Case WindowTypes.wtDoorHalfRndCsmnts

                    '*********SectionTrans****************
                    BuildDLO_RadiusDoorTransom(anHDLOArray, anVDLOArray, anArcDLOArray)

                Case WindowTypes.wtDH2SecTrips
                    BuildDLO_DH3Sector(anArcDLOArray, anHDLOArray, anVDLOArray)

                Case WindowTypes.wtSHWTrans
                    '*********SectionTrans****************
                    BuildDLO_SingleHungWTransom(anHDLOArray, anVDLOArray)

                Case WindowTypes.wtSH2CWTrans
                    '*********SectionTrans****************
                    BuildDLO_TwinSingleHungWTransom(anHDLOArray, anVDLOArray)

                Case WindowTypes.wt2SDLO1SHWTr
                    BuildDLO_2VentSingleHungWTransom(anHDLOArray, anVDLOArray)

                Case WindowTypes.wt2SDLO1SWTr
                    BuildDLO_2VentSliderWTransom(anHDLOArray, anVDLOArray)

                Case WindowTypes.wt2SDLO1HRnd
                    BuildDLO_2WSliderWHalfRnd(anHDLOArray, anVDLOArray, anArcDLOArray)

                Case WindowTypes.wtPicOver3W
                    BuildDLO_PicOver3W(anHDLOArray, anVDLOArray)

                Case WindowTypes.wt3Stack, WindowTypes.wtSSorDSorTHWide
                    BuildDLO_3High(anHDLOArray, anVDLOArray)

                Case WindowTypes.wt3WOverPic
                    BuildDLO_3WOverPic(anHDLOArray, anVDLOArray)

                Case WindowTypes.wt5Wide1FF, WindowTypes.wt5Wide2FF, WindowTypes.wt5Wide1PF, WindowTypes.wt5Wide2PF
                    ' All four 5-wide variants, FF and PF alike, share one builder.
                    BuildDLO_5Wide(anHDLOArray, anVDLOArray)

                Case WindowTypes.wt3W3W
                    BuildDLO_3W3W(anHDLOArray, anVDLOArray)

                Case WindowTypes.wt3WPic3W
                    BuildDLO_3WPic3W(anHDLOArray, anVDLOArray)

                Case WindowTypes.wtLRake2W
                    BuildDLO_LeftRake2W(anHDLOArray, anVDLOArray, anOffsetDLOArray)

                Case WindowTypes.wtLRake3W
                    BuildDLO_LeftRake3W(anHDLOArray, anVDLOArray, anOffsetDLOArray)

                Case WindowTypes.wtScallopSplit
                    BuildDLO_Peak3W(anHDLOArray, anVDLOArray, anOffsetDLOArray)

                Case WindowTypes.wtRRake2W
                    BuildDLO_RightRake2W(anHDLOArray, anVDLOArray, anOffsetDLOArray)

                Case WindowTypes.wtRRake3W
                    BuildDLO_RightRake3W(anHDLOArray, anVDLOArray, anOffsetDLOArray)

                Case WindowTypes.wtPicPICSH '9303 picture with picture and 1-singlehung sash to right
                    BuildDLO_PicPicSH(anHDLOArray, anVDLOArray)

                Case WindowTypes.wtPicSHPic
                    BuildDLO_PicSHPic(anHDLOArray, anVDLOArray)
                Case WindowTypes.wtPicSHSH
                    BuildDLO_PicSHSH(anHDLOArray, anVDLOArray)
                Case WindowTypes.wtSHPicPic
                    BuildDLO_SHPicPic(anHDLOArray, anVDLOArray)
                Case WindowTypes.wtSHPicSH
                    BuildDLO_SHPicSH(anHDLOArray, anVDLOArray)

                Case WindowTypes.wtSHPicPicSH
                    BuildDLO_SHPicPicSH(anHDLOArray, anVDLOArray)
                Case WindowTypes.wtSHPicPicPicSH
                    BuildDLO_SHPicPicPicSH(anHDLOArray, anVDLOArray)
                Case WindowTypes.wtDHPicPicDH
                    BuildDLO_DHPicPicDH(anHDLOArray, anVDLOArray)
                Case WindowTypes.wtDHPicPicPicDH
                    BuildDLO_DHPicPicPicDH(anHDLOArray, anVDLOArray)
                Case WindowTypes.wtAWnOver3LPic
                    BuildDLO_AWOverPic(anHDLOArray, anVDLOArray)

                Case WindowTypes.wtPicOver2W
                    BuildDLO_PicOver2W(anHDLOArray, anVDLOArray)
                Case WindowTypes.wt2WOver2W
                    BuildDLO_2WOver2W(anHDLOArray, anVDLOArray)
                Case WindowTypes.wt3WOver3W
                    BuildDLO_3WOver3W(anHDLOArray, anVDLOArray)
                Case WindowTypes.wtSHSHPic
                    BuildDLO_SHSHPic(anHDLOArray, anVDLOArray)
                Case WindowTypes.wtSHPic
                    BuildDLO_SHPic(anHDLOArray, anVDLOArray)
                Case WindowTypes.wtPicSH
                    BuildDLO_PicSH(anHDLOArray, anVDLOArray)
                Case WindowTypes.wtSHSHSH
                    BuildDLO_SHSHSH(anHDLOArray, anVDLOArray)

                Case WindowTypes.wt2WOverPic
                    BuildDLO_2WOverPic(anHDLOArray, anVDLOArray)

                Case WindowTypes.wt2SDLO
                    BuildDLO_2SectionComboSldr(anHDLOArray, anVDLOArray)

                Case WindowTypes.wtPicOver2W_WOTrans
                    BuildDLO_PicOver4W(anHDLOArray, anVDLOArray)

                Case WindowTypes.wt4WideClass, WindowTypes.wt4WideClass1APF, WindowTypes.wt4WideClass2SDLOPF
                    BuildDLO_4W(anHDLOArray, anVDLOArray)

                Case WindowTypes.wt3WideClass, WindowTypes.wt3WideClass1SDLO
                    BuildDLO_3W(anHDLOArray, anVDLOArray)

                Case WindowTypes.wt3Partial2Sec
                    BuildDLO_3W_FixedWindowW_HalfRndTransom(anHDLOArray, anVDLOArray, anArcDLOArray)

                Case WindowTypes.wt1HexFix, WindowTypes.wt5WideOctBlock, WindowTypes.wt2HexToHalfBlock, WindowTypes.wtSHWHalfOct2, WindowTypes.wtDHWHalfOct2, WindowTypes.wt2WideHalfOct2Block

                    ' The hexagon, octagon and half-octagon shapes go through Trapezoids.BuildDlo
                    ' with horizontal, vertical and offset lines.
                    Trapezoids.BuildDlo(anHDLOArray, anVDLOArray, anOffsetDLOArray)

                Case WindowTypes.wt4PSect1ACRL

                    BuildDLO_Sdlt4PArchSdlt(anHDLOArray, anVDLOArray, anArcDLOArray)

                Case WindowTypes.wt7PSect1ACRL
                    BuildDLO_Sdlt8PCtrArchSdlt(anHDLOArray, anVDLOArray, anArcDLOArray)

                Case WindowTypes.wt3PSectSdlt
                    BuildDLO_Sdlt3PSdlt(anHDLOArray, anVDLOArray, anArcDLOArray)

                Case WindowTypes.wt4PowerBayDblHung2, WindowTypes.wtBayDH_Ellipse
                    ' SortDLOArray gets the horizontal count and a side value that depends on the
                    ' window type. The value is 1 here, 2 for the XOX group, 3 for the OXO group,
                    ' and 4 for both XOXO groups.
                    iObjSide = 1
                    SortDLOArray(anHDLOArray, anVDLOArray, nVMAlloc, anArcDLOArray, iObjSide)

                Case WindowTypes.wt4PowBayXOX2, WindowTypes.wtCrdGar3U1X_3X, WindowTypes.wtBayXOX
                    iObjSide = 2
                    SortDLOArray(anHDLOArray, anVDLOArray, nVMAlloc, anArcDLOArray, iObjSide)

                Case WindowTypes.wtCrdGar3X1U_3X_4X, WindowTypes.wtBayOXO
                    iObjSide = 3
                    SortDLOArray(anHDLOArray, anVDLOArray, nVMAlloc, anArcDLOArray, iObjSide)

                Case WindowTypes.wtCrdGar4X1U_3X_4X, WindowTypes.wtBayXOXO
                    iObjSide = 4
                    SortDLOArray(anHDLOArray, anVDLOArray, nVMAlloc, anArcDLOArray, iObjSide)

                Case WindowTypes.wtBayXOXO34 To WindowTypes.wtBayOXXO
                    iObjSide = 4
                    SortDLOArray(anHDLOArray, anVDLOArray, nVMAlloc, anArcDLOArray, iObjSide)

                Case WindowTypes.wtVenet2HSill To WindowTypes.wtVenetian2HRound, WindowTypes.wtVenetian2HPatio
                    ' The venetian, blind, shutter, sidelite and transom types below pass Nothing
                    ' for arcs and 0 for the side value. They differ only in which WindowTypes
                    ' values reach this call.
                    SortDLOArray(anHDLOArray, anVDLOArray, nVMAlloc, Nothing, 0)

                Case WindowTypes.wtVenet3HSill To WindowTypes.wtVenetian3HRound, WindowTypes.wtVenetian3HPatio
                    SortDLOArray(anHDLOArray, anVDLOArray, nVMAlloc, Nothing, 0)

                Case WindowTypes.wt5Blind To WindowTypes.wt12Blind, WindowTypes.wtPatio5Blinds, WindowTypes.wtPatioBlinds
                    SortDLOArray(anHDLOArray, anVDLOArray, nVMAlloc, Nothing, 0)

                Case WindowTypes.wt2PicBlindsV To WindowTypes.wtPlantationShutters, WindowTypes.wtPatioShutters

                    SortDLOArray(anHDLOArray, anVDLOArray, nVMAlloc, Nothing, 0)

                Case WindowTypes.wtSFDoorSidelite

                    SortDLOArray(anHDLOArray, anVDLOArray, nVMAlloc, Nothing, 0)

                Case WindowTypes.wtSFDoorSidelite1E, WindowTypes.wtSFDoorSidelite2E
                    SortDLOArray(anHDLOArray, anVDLOArray, nVMAlloc, Nothing, 0)

                Case WindowTypes.wtPicTransomG
                    SortDLOArray(anHDLOArray, anVDLOArray, nVMAlloc, Nothing, 0)

                Case WindowTypes.wtPicTransomGSDL
                    SortDLOArray(anHDLOArray, anVDLOArray, nVMAlloc, Nothing, 0)

                Case WindowTypes.wtSHPicG, WindowTypes.wtG3Wide
                    ' Three slots. Slot 0 uses horizontals 0 and 1, slot 1 horizontals 2 and 4,
                    ' and slot 2 horizontals 3 and 5, each with its own sorted vertical pair.
                    SortVertDLOLines(anVDLOArray)
                    SortHorzDLOLines(anHDLOArray)
                    ReDim g_aDLOArray(2)
                    g_aDLOArray(0) = New DLOEntities
                    g_aDLOArray(1) = New DLOEntities
                    g_aDLOArray(2) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left = anVDLOArray(0)
                        .Right = anVDLOArray(1)
                        .Top = anHDLOArray(0)
                        .Bottom = anHDLOArray(1)
                    End With
                    With g_aDLOArray(1)
                        .Left = anVDLOArray(2)
                        .Right = anVDLOArray(3)
                        .Top = anHDLOArray(2)
                        .Bottom = anHDLOArray(4)
                    End With
                    With g_aDLOArray(2)
                        .Left = anVDLOArray(4)
                        .Right = anVDLOArray(5)
                        .Top = anHDLOArray(3)
                        .Bottom = anHDLOArray(5)
                    End With
                Case WindowTypes.wtDDSlideG, WindowTypes.wtG3WideDDSlide
                    ' Four slots. Slot 0 is bounded by horizontals 0 and 1. Slots 1 to 3 take tops
                    ' from horizontals 2 to 4 and bottoms from horizontals 5 to 7, pairing k with
                    ' k+3.
                    SortVertDLOLines(anVDLOArray)
                    SortHorzDLOLines(anHDLOArray)
                    ReDim g_aDLOArray(3)
                    g_aDLOArray(0) = New DLOEntities
                    g_aDLOArray(1) = New DLOEntities
                    g_aDLOArray(2) = New DLOEntities
                    g_aDLOArray(3) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left = anVDLOArray(0)
                        .Right = anVDLOArray(1)
                        .Top = anHDLOArray(0)
                        .Bottom = anHDLOArray(1)
                    End With
                    With g_aDLOArray(1)
                        .Left = anVDLOArray(2)
                        .Right = anVDLOArray(3)
                        .Top = anHDLOArray(2)
                        .Bottom = anHDLOArray(5)
                    End With
                    With g_aDLOArray(2)
                        .Left = anVDLOArray(4)
                        .Right = anVDLOArray(5)
                        .Top = anHDLOArray(3)
                        .Bottom = anHDLOArray(6)
                    End With
                    With g_aDLOArray(3)
                        .Left = anVDLOArray(6)
                        .Right = anVDLOArray(7)
                        .Top = anHDLOArray(4)
                        .Bottom = anHDLOArray(7)
                    End With
                Case WindowTypes.wtSliderPicBottom
                    ' Three slots, not in left-to-right order. Slot 1 uses verticals 4 and 5 with
                    ' horizontals 4 and 5. Slot 2 uses verticals 2 and 3 with horizontals 1 and 3.
                    SortVertDLOLines(anVDLOArray)
                    SortHorzDLOLines(anHDLOArray)
                    ReDim g_aDLOArray(2)
                    g_aDLOArray(0) = New DLOEntities
                    g_aDLOArray(1) = New DLOEntities
                    g_aDLOArray(2) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left = anVDLOArray(0)
                        .Right = anVDLOArray(1)
                        .Top = anHDLOArray(0)
                        .Bottom = anHDLOArray(2)
                    End With
                    With g_aDLOArray(1)
                        .Left = anVDLOArray(4)
                        .Right = anVDLOArray(5)
                        .Top = anHDLOArray(4)
                        .Bottom = anHDLOArray(5)
                    End With
                    With g_aDLOArray(2)
                        .Left = anVDLOArray(2)
                        .Right = anVDLOArray(3)
                        .Top = anHDLOArray(1)
                        .Bottom = anHDLOArray(3)
                    End With
                Case WindowTypes.wtCasementPicTop, WindowTypes.wtCasementPicBottom
                    ' The slots are created before the sort, which does not affect the result
                    ' because only the sorted copies are read afterwards. Slot k takes verticals
                    ' 2k and 2k+1 and horizontals 2k and 2k+1.
                    ReDim g_aDLOArray(1)
                    g_aDLOArray(0) = New DLOEntities
                    g_aDLOArray(1) = New DLOEntities
                    SortVertDLOLines(anVDLOArray)
                    SortHorzDLOLines(anHDLOArray)
                    With g_aDLOArray(0)
                        .Left = anVDLOArray(0)
                        .Right = anVDLOArray(1)
                        .Top = anHDLOArray(0)
                        .Bottom = anHDLOArray(1)
                    End With
                    With g_aDLOArray(1)
                        .Left = anVDLOArray(2)
                        .Right = anVDLOArray(3)
                        .Top = anHDLOArray(2)
                        .Bottom = anHDLOArray(3)
                    End With
                Case WindowTypes.wtSliderPicTop
                    ' The same two-slot pairing as the casement case above.
                    SortVertDLOLines(anVDLOArray)
                    SortHorzDLOLines(anHDLOArray)
                    ReDim g_aDLOArray(1)
                    g_aDLOArray(0) = New DLOEntities
                    g_aDLOArray(1) = New DLOEntities
                    With g_aDLOArray(0)
                        .Left = anVDLOArray(0)
                        .Right = anVDLOArray(1)
                        .Top = anHDLOArray(0)
                        .Bottom = anHDLOArray(1)
                    End With
                    With g_aDLOArray(1)
                        .Left = anVDLOArray(2)
                        .Right = anVDLOArray(3)
                        .Top = anHDLOArray(2)
                        .Bottom = anHDLOArray(3)
                    End With
                Case WindowTypes.wtSHPicTop
                    ReDim g_aDLOArray(3)
                    g_aDLOArray(0) = New DLOEntities
                    g_aDLOArray(1) = New DLOEntities
                    g_aDLOArray(2) = New DLOEntities
                    g_aDLOArray(3) = New DLOEntities
                    SortVertDLOLines(anVDLOArray)
                    SortHorzDLOLines(anHDLOArray)

                    ' The three file-name layouts agree on slots 0 and 2 and differ only in how
                    ' verticals 4 to 7 and horizontals 4 to 7 are split between slots 1 and 3.
                    Select Case LCase(System.IO.Path.GetFileName(g_oDXFReader.Filename))
                        ' Slot 1 gets verticals 4 and 5 with horizontals 5 and 6; slot 3 gets
                        ' verticals 6 and 7 with horizontals 4 and 7.
                        Case "coawn2ap.dxf"
                            With g_aDLOArray(0)
                                .Left = anVDLOArray(0)
                                .Right = anVDLOArray(1)
                                .Top = anHDLOArray(0)
                                .Bottom = anHDLOArray(2)
                            End With
                            With g_aDLOArray(1)
                                .Left = anVDLOArray(4)
                                .Right = anVDLOArray(5)
                                .Top = anHDLOArray(5)
                                .Bottom = anHDLOArray(6)
                            End With
                            With g_aDLOArray(2)
                                .Left = anVDLOArray(2)
                                .Right = anVDLOArray(3)
                                .Top = anHDLOArray(1)
                                .Bottom = anHDLOArray(3)
                            End With
                            With g_aDLOArray(3)
                                .Left = anVDLOArray(6)
                                .Right = anVDLOArray(7)
                                .Top = anHDLOArray(4)
                                .Bottom = anHDLOArray(7)
                            End With
                        ' The vertical pairs of slots 1 and 3 are the reverse of "coawn2ap.dxf":
                        ' slot 1 takes verticals 6 and 7 with horizontals 4 and 7.
                        Case "coawn2pa.dxf"
                            With g_aDLOArray(0)
                                .Left = anVDLOArray(0)
                                .Right = anVDLOArray(1)
                                .Top = anHDLOArray(0)
                                .Bottom = anHDLOArray(2)
                            End With
                            With g_aDLOArray(1)
                                .Left = anVDLOArray(6)
                                .Right = anVDLOArray(7)
                                .Top = anHDLOArray(4)
                                .Bottom = anHDLOArray(7)
                            End With
                            With g_aDLOArray(2)
                                .Left = anVDLOArray(2)
                                .Right = anVDLOArray(3)
                                .Top = anHDLOArray(1)
                                .Bottom = anHDLOArray(3)
                            End With
                            With g_aDLOArray(3)
                                .Left = anVDLOArray(4)
                                .Right = anVDLOArray(5)
                                .Top = anHDLOArray(5)
                                .Bottom = anHDLOArray(6)
                            End With
                        ' Slot 1 gets verticals 4 and 5 with horizontals 4 and 6; slot 3 gets
                        ' verticals 6 and 7 with horizontals 5 and 7.
                        Case Else
                            With g_aDLOArray(0)
                                .Left = anVDLOArray(0)
                                .Right = anVDLOArray(1)
                                .Top = anHDLOArray(0)
                                .Bottom = anHDLOArray(2)
                            End With
                            With g_aDLOArray(1)
                                .Left = anVDLOArray(4)
                                .Right = anVDLOArray(5)
                                .Top = anHDLOArray(4)
                                .Bottom = anHDLOArray(6)
                            End With
                            With g_aDLOArray(2)
                                .Left = anVDLOArray(2)
                                .Right = anVDLOArray(3)
                                .Top = anHDLOArray(1)
                                .Bottom = anHDLOArray(3)
                            End With
                            With g_aDLOArray(3)
                                .Left = anVDLOArray(6)
                                .Right = anVDLOArray(7)
                                .Top = anHDLOArray(5)
                                .Bottom = anHDLOArray(7)
                            End With
                    End Select

                ' Any window type not listed above is classified by its line counts. More than one
                ' vertical with no offsets and no arcs is rectangular. More than one vertical with
                ' arcs but no offsets is an arch. Anything else builds no DLO.
                Case Else

                    SortHorzDLOLines(anHDLOArray)
                    SortVertDLOLines(anVDLOArray)

                    If ncSmallArray > 1 AndAlso ncOffsetArray = 0 AndAlso ncArcArray = 0 Then
                        'rectangular window
                        BuildDLO_Rectangular(anHDLOArray, anVDLOArray)
                    ElseIf ncSmallArray > 1 AndAlso ncOffsetArray = 0 AndAlso ncArcArray > 0 Then
                        'arch window
                        nNumLines = CInt(anVDLOArray.Length / 2)
                        ' One slot per vertical pair. For example, six verticals give three slots,
                        ' indexed 0 to 2.
                        ReDim g_aDLOArray(nNumLines - 1)
                        For nCounter = 0 To nNumLines - 1
                            g_aDLOArray(nCounter) = New DLOEntities
                        Next

                        ' Names are cleared first so that keys left from earlier use cannot be
                        ' matched as "V1" in the second pass.
                        ClearEntityNames()

                        ' 65 is the character code of "A". Chr(ncCount) gives the letter prefix of
                        ' each stored name, and ncCount - 65 gives the slot that letter refers to.
                        ncCount = 65
                        Dim VerL1 As DxfLine = Nothing
                        Dim VerL2 As DxfLine = Nothing
                        ' Verticals are taken two at a time, index nCounter and nCounter + 1.
                        For nCounter = 0 To anVDLOArray.Length - 1 Step 2

                            'How to find out if this is an arch with the ARC
                            'at the top of the DLO.  The method used is to
                            'store the two entities into a vertical array where
                            'there is a common X coordinate.  If there is a 
                            'nCount at the end of the loop, then the two nCount
                            'vertical lines were stored in the geArchArray.
                            VerL1 = GetLineEntity(anVDLOArray(nCounter))
                            ' The same-X test that follows uses CompareDbl, like the matches
                            ' further down. Two lines whose X differs only by rounding are
                            ' therefore taken as sharing one X.
                            VerL2 = GetLineEntity(anVDLOArray(nCounter + 1))

                            'GET first vertical line.
                            If CompareDbl(VerL1.Start.X, VerL2.Start.X) Then
                                'this is the vertical of arch
                                'the two lines are the same X coord, so store 
                                'these entities
                                nPrevRight = nPrevRight + 1
                                ' A counter past 2 starts a new pair of slots. With three same-X
                                ' pairs in a row: the first names lines "AV1" and "BV1" and sets
                                ' Left of slots 0 and 1. The second names "AV2" and "BV2" and sets
                                ' their Right. The third moves ncCount to 67 and names "CV1" and
                                ' "DV1" for slots 2 and 3.
                                If nPrevRight > 2 Then
                                    nNumLines = nNumLines + 1
                                    ncCount = ncCount + 2
                                    nPrevRight = 1
                                End If
                                ' The suffix "V1" or "V2" records whether this pair is the first
                                ' or second seen for the current two slots. Only "V1" lines are
                                ' picked up in the second pass.
                                cPrevBot = "V" & CStr(nPrevRight)
                                StoreEntityName(VerL1, Chr(ncCount) & cPrevBot)
                                With g_aDLOArray(ncCount - 65)
                                    If nPrevRight = 1 Then
                                        .Left = anVDLOArray(nCounter)
                                    Else
                                        .Right = anVDLOArray(nCounter)
                                    End If

                                End With
                                StoreEntityName(VerL2, Chr(ncCount + 1) & cPrevBot)
                                With g_aDLOArray(ncCount - 65 + 1)
                                    If nPrevRight = 1 Then
                                        .Left = anVDLOArray(nCounter + 1)
                                    Else
                                        .Right = anVDLOArray(nCounter + 1)
                                    End If
                                End With
                            Else
                                ' When the pair does not share an X, the two lines are the Left
                                ' and Right of one slot under a single letter, for example "AV1"
                                ' and "AV2" for slot 0.
                                StoreEntityName(VerL1, Chr(ncCount) & "V1")
                                StoreEntityName(VerL2, Chr(ncCount) & "V2")
                                With g_aDLOArray(ncCount - 65)
                                    .Left = anVDLOArray(nCounter)
                                    .Right = anVDLOArray(nCounter + 1)
                                End With
                                ' A non-shared pair fills its slot completely, so the letter, and
                                ' with it the slot index, moves on by one.
                                ncCount = ncCount + 1
                            End If
                        Next

                        'for the DLO array to be filled with the proper horizontal lines
                        'and the arc lines the top and bottom of the 
                        'vertical array locations need to be found with respect
                        'to the horiz DLO.
                        nPrevRight = 0
                        ' The second pass uses nHIndex as the next slot to get a Bottom and reuses
                        ' nPrevRight as the next slot to get a Top. Both fill in the order matches
                        ' are found.
                        nHIndex = 0
                        nXCoord = 0
                        For nCounter = 0 To anVDLOArray.Length - 1
                            cLine = GetEntityInfoString(anVDLOArray(nCounter), EntityInfoTypes.EntityKey)
                            ' Mid from position 2 drops the letter prefix, so a key such as "CV1"
                            ' matches Case "V1". Any other key, including "V2", is skipped.
                            Select Case Mid(cLine, 2)
                                'if this is the 1st of the vertical pair
                                Case "V1"
                                    VerL1 = GetLineEntity(anVDLOArray(nCounter))
                                    ' The bottom is the horizontal whose start point matches the
                                    ' start of this V1 line in both Y and X, compared with
                                    ' CompareDbl.
                                    nBotY = VerL1.Start.Y
                                    nXCoord = VerL1.Start.X
                                    For nEntity = 0 To anHDLOArray.Length - 1
                                        VerL2 = GetLineEntity(anHDLOArray(nEntity))
                                        nTopY = VerL2.Start.Y
                                        nLeft = VerL2.Start.X
                                        If CompareDbl(nBotY, nTopY) AndAlso CompareDbl(nXCoord, nLeft) Then
                                            ' Bottoms are assigned to slots in the order they are
                                            ' found, not by the letter in the key. The letter from
                                            ' the key is used only to name the matched horizontal
                                            ' "H1".
                                            g_aDLOArray(nHIndex).Bottom = anHDLOArray(nEntity)
                                            nHIndex = nHIndex + 1
                                            cObjSide = Mid(cLine, 1, 1)
                                            StoreEntityName(VerL2, cObjSide & "H1")
                                        End If
                                    Next
                                    With VerL1
                                        ' The top match compares the vertical's end Y with each
                                        ' horizontal's end Y, while still requiring the same start
                                        ' X.
                                        nTopY = .End.Y
                                        nXCoord = .Start.X
                                    End With
                                    For nEntity = 0 To anHDLOArray.Length - 1
                                        VerL2 = GetLineEntity(anHDLOArray(nEntity))
                                        With VerL2
                                            nBotY = .End.Y
                                            nLeft = .Start.X
                                        End With
                                        If CompareDbl(nTopY, nBotY) AndAlso CompareDbl(nXCoord, nLeft) Then
                                            ' A matched top is a straight line, so ArcFlag is
                                            ' cleared. The arc loop below may then replace it.
                                            With g_aDLOArray(nPrevRight)
                                                .Top = anHDLOArray(nEntity)
                                                .ArcFlag = False
                                            End With
                                            nPrevRight = nPrevRight + 1
                                            cObjSide = Mid(cLine, 1, 1)
                                            StoreEntityName(VerL2, cObjSide & "H2")
                                        End If
                                    Next

                                    ' Arc k becomes Top of slot k with ArcFlag set, replacing any
                                    ' horizontal top found above, and is named with the letter
                                    ' Chr(65 + k), such as "AA1" and "BA1". The loop runs again
                                    ' for every V1 line, repeating the same assignments.
                                    If ncArcArray > 0 Then
                                        nHRValue = 0
                                        For nEntity = 0 To anArcDLOArray.Length - 1
                                            ncCount = 65
                                            cObjSide = Chr(ncCount + nHRValue)
                                            With g_aDLOArray(nHRValue)
                                                .Top = anArcDLOArray(nEntity)
                                                .ArcFlag = True
                                            End With
                                            nHRValue = nHRValue + 1
                                            ' Indexing g_oDXFReader.Entities with the array value
                                            ' shows that these DLO integers are entity indices in
                                            ' the loaded drawing.
                                            StoreEntityName(g_oDXFReader.Entities(anArcDLOArray(nEntity)), cObjSide & "A1")
                                        Next
                                    End If
                            End Select
                        Next
                        'clear the names in the arrar because the loop looks for duplicates
                        ClearEntityNames()
                    Else
                        'initialize the array for no DLO in LOAD_TG
                        ReDim g_aDLOArray(-1)
                        ' With no usable layout the array is emptied and zero is returned
                        ' directly, so AddDLO is not called.
                        CreateDLO = 0
                        Exit Function
                    End If
            End Select
        End If
        ' The count is taken from whatever g_aDLOArray holds now, whether it was filled inline
        ' above or by a delegated builder.
        nDLO = g_aDLOArray.Length

        If nDLO > 0 Then
            ' AddDLO is called only with a positive count.
            Call AddDLO(nDLO)
        End If
        Return nDLO

GracefulExit:
        Exit Function
Error_Handler:
        ' UnknownError decides whether the source is overwritten with this method's name before
        ' the error is logged or raised.
        If UnknownError(Err.Number) Then
            gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.CreateDLO"
            Err.Source = gsErrSource
        End If
        Select Case Err.Number
            ' Error 9 is Visual Basic's "subscript out of range", the number given to an index
            ' outside an array's bounds. It is logged, and Resume Next continues at the statement
            ' after the one that failed, leaving that bound unset.
            Case 9
                goLogger.LogError("EltaVex.QuickQuote.Drawing.modTGDataUtils.CreateDLO")
                Resume Next
            Case Else
                ' Any other error goes to Raise_an_Error. If that routine returns instead of
                ' throwing, the bare Resume below runs the failing statement again.
                Call Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.CreateDLO")
        End Select
        Resume
    End Function

End Module
