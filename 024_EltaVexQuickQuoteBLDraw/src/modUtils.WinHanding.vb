' Draws the handing marks and direction arrows for the current line item's window from the eight
' handing codes stored on that item. WinHanding reads the codes, rewrites some of them for
' particular window types, and then either hands everything to DoSpecial_Handing or picks a
' drawing path by g_WinType. Each path pairs a handing slot with the g_DLOData entry at the same
' index, or with a fixed entry. It reads that entry's left, right, top and bottom entity pointers,
' measures the opening, and calls g_cTGData.CreateHanding. Arrow codes go through DrawArrow, and
' active-sash codes also go through DrawActiveHanding. Both helpers size their mark from the same
' opening centre and the smaller of its width and height.
Option Explicit On
Option Strict On

Imports EltaVex.QuickQuote.Interfaces.BLDraw

Partial Friend Module modUtils

#Region "Handing"

    ''' <summary>
    ''' Reads the shared globals g_clsLineItems, g_sKeyName, g_WinType, g_DLOCount and g_DLOData,
    ''' which must be filled in before this is called. Its results go only through g_cTGData. Any
    ''' error is raised again with the same number and description.
    ''' </summary>
    Public Sub WinHanding()

        ' Used as the error source only when the caught error's source is "BLDraw"; other sources
        ' pass through unchanged.
        Const SUB_NAME As String = "modUtils.WinHanding]"
        On Error GoTo ERROR_HANDLER

        ' Eight slots, indexes 0 to 7, one per handing property, so slot i lines up with
        ' g_DLOData(i) in the per-opening loops below.
        Dim iaHanding(7) As String
        Dim i As Integer
        Dim oDLO As clsDat_DLO
        Dim idFrmX As Double
        Dim idFrmY As Double
        Dim isTitle As String
        Dim iiIHPtr As Integer
        Dim iiEntPtr As Integer
        Dim idClrX As Double
        Dim idWidth As Double
        Dim bIsArc As Boolean
        Dim bSpecial As Boolean

        '------------------------------------------------------------------------
        ' called from FuncCalls.
        ' if orientation is up or down, draw line/arrow
        '------------------------------------------------------------------------

        bIsArc = False
        bSpecial = False

        ' The copy is taken from the line item named by g_sKeyName, so the edits below change only
        ' this local array and never the stored handing.
        With g_clsLineItems(g_sKeyName)
            iaHanding(0) = .Handing1
            iaHanding(1) = .Handing2
            iaHanding(2) = .Handing3
            iaHanding(3) = .Handing4
            iaHanding(4) = .Handing5
            iaHanding(5) = .Handing6
            iaHanding(6) = .Handing7
            iaHanding(7) = .Handing8
        End With

        '---- HARD-CODE KLUDGES --------------------------------
        '---- SELMA / ALUMA -------------------------------------------------------
        If g_WinType = 202 OrElse g_WinType = 706 Then
            ' The copies apply only when exactly eight openings exist. "DA","UA" in slots 0 and 1
            ' is mirrored into slots 6 and 7, and an empty slot 0 with "UA" in slot 1 sets only
            ' slot 7.
            If g_DLOCount = 8 Then
                If iaHanding(0) = "DA" AndAlso iaHanding(1) = "UA" Then
                    iaHanding(6) = "DA"
                    iaHanding(7) = "UA"
                ElseIf String.IsNullOrEmpty(iaHanding(0)) AndAlso iaHanding(1) = "UA" Then
                    iaHanding(7) = "UA"
                End If
            End If
        ElseIf g_WinType = DrawingFunctions.TYP_922_SLIDING_PATIO_DOOR AndAlso g_DLOCount = 4 Then
            'Swap the R and L arrows
            Dim tmp As String = iaHanding(1)
            iaHanding(1) = iaHanding(2)
            iaHanding(2) = tmp
        ElseIf g_WinType = 1426 OrElse g_WinType = 1428 Then
            'Hierarchy conflict resolution
            iaHanding(6) = iaHanding(1)
        End If

        ' check for special handing specified in combos
        For i = 0 To 7
            ' special matches both 'SP1', and 'T Power Users can force'
            Select Case True
                ' The comparison ignores case, so "sp1" and "Sp1" also count as special.
                Case String.Equals(iaHanding(i), "SP1", StringComparison.OrdinalIgnoreCase)
                    bSpecial = True
                ' Any code containing a comma is treated as special, whatever else it holds.
                Case -1 <> iaHanding(i).IndexOf(","c)
                    bSpecial = True
            End Select
        Next i

        ' SPECIAL WAS OVER POWERING SLIDERS.
        If bSpecial Then
            DoSpecial_Handing()
        Else
            ' The type is converted to Integer once. Cases are tried in order, and any type not
            ' listed falls to Case Else.
            Select Case CInt(g_WinType)
                Case DrawingFunctions.TYP_408_COMMERCIAL_DOOR, DrawingFunctions.TYP_922_SLIDING_PATIO_DOOR
                    Comm_Door_Handing()

                ' Ranges and single values can be mixed in one Case. Types 296 to 299, 280 to 287
                ' and 225 to 227 share this path with the three named constants.
                Case DrawingFunctions.TYP_5_CLAD_DBL_HUNG, DrawingFunctions.TYP_4_CLAD_CASEMENT, DrawingFunctions.TYP_3_CLAD_AWNING, 296 To 299, 280 To 287, 227, 226, 225
                    '----- Notes :
                    '   The selma and new selma slider windows have 6 dlo's and thus is handled in this
                    '   routine

                    For iiIHPtr = 0 To iaHanding.Length - 1
                        ' Each g_DLOData(iiIHPtr)
                        oDLO = g_DLOData(iiIHPtr)

                        ' Each g_DLOData(iiIHPtr)
                        If Not oDLO Is Nothing Then

                            Select Case iaHanding(iiIHPtr)
                                ' "L" anchors the mark on the opening's right edge and points it
                                ' left across the full width. For example, with the right line at
                                ' X 40 and the left line at X 10, idClrX is 40 and idWidth is 30.
                                Case "L"
                                    iiEntPtr = oDLO.ptr_Right
                                    Dim lineEntity = GetLineEntity(iiEntPtr)

                                    idClrX = lineEntity.Start.X
                                    idFrmY = lineEntity.End.Y
                                    idFrmX = lineEntity.Start.Y
                                    iiEntPtr = oDLO.ptr_Left
                                    idWidth = Math.Abs(idClrX - GetLineEntity(iiEntPtr).Start.X)

                                    ' Handing takes the middle Y and moves it in the X direction.
                                    g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Left)

                                ' Mirror of "L": anchored on the left edge's X and pointed right,
                                ' with the width measured to the right edge's X.
                                Case "R"
                                    iiEntPtr = oDLO.ptr_Left
                                    Dim lineEntity = GetLineEntity(iiEntPtr)
                                    idClrX = lineEntity.Start.X
                                    idFrmY = lineEntity.End.Y
                                    idFrmX = lineEntity.Start.Y
                                    iiEntPtr = oDLO.ptr_Right
                                    idWidth = Math.Abs(GetLineEntity(iiEntPtr).Start.X - idClrX)

                                    ' Handing takes the middle Y and moves it in the X direction.
                                    g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Right)

                                ' "O" measures vertically. The top line's start Y is held in
                                ' idClrX only long enough to get the height, then it is replaced
                                ' by the bottom line's Y. With the top at Y 50 and the bottom at Y
                                ' 10, idWidth is 40 and idClrX is 10, and the mark is drawn
                                ' pointing up.
                                Case "O"
                                    iiEntPtr = oDLO.ptr_Top
                                    Dim lineEntity = GetLineEntity(iiEntPtr)
                                    idFrmX = lineEntity.Start.X
                                    ' The top line's end X is passed in the idFrmY argument
                                    ' position.
                                    idFrmY = lineEntity.End.X
                                    idClrX = lineEntity.Start.Y
                                    iiEntPtr = oDLO.ptr_Bottom
                                    idWidth = Math.Abs(idClrX - GetLineEntity(iiEntPtr).Start.Y)
                                    idClrX = GetLineEntity(iiEntPtr).Start.Y

                                    ' don't like the way the width is assigned but this works
                                    ' we get to use the height of the entity , idWidth and it
                                    ' will put the clear at one side of the screen and the far
                                    ' x coordinate( idfrm Y )
                                    g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Up)

                                ' All four arrow codes go to DrawArrow, which centres the arrow in
                                ' this opening.
                                Case "UA", "DA", "LA", "RA"
                                    DrawArrow(iiIHPtr, iaHanding(iiIHPtr))
                            End Select
                        End If
                    Next iiIHPtr

                ' Only slot 0 is read here, and both the left and right marks are drawn on opening
                ' 1, not opening 0.
                Case Is = 1053
                    Select Case iaHanding(0)
                        Case "L"
                            iiEntPtr = g_DLOData(1).ptr_Right
                            Dim lineEntity = GetLineEntity(iiEntPtr)
                            idClrX = lineEntity.Start.X
                            idFrmY = lineEntity.End.Y
                            idFrmX = lineEntity.Start.Y
                            iiEntPtr = g_DLOData(1).ptr_Left
                            idWidth = Math.Abs(idClrX - GetLineEntity(iiEntPtr).Start.X)
                            g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Left)

                        Case "R"
                            iiEntPtr = g_DLOData(1).ptr_Left
                            Dim lineEntity = GetLineEntity(iiEntPtr)
                            idClrX = lineEntity.Start.X
                            idFrmY = lineEntity.End.Y
                            idFrmX = lineEntity.Start.Y
                            iiEntPtr = g_DLOData(1).ptr_Right
                            idWidth = Math.Abs(idClrX - GetLineEntity(iiEntPtr).Start.X)
                            g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Right)

                        Case "UA", "DA", "LA", "RA"
                            DrawArrow(iiIHPtr, iaHanding(iiIHPtr))
                    End Select

                ' Same per-opening loop as the clad types above, kept as a separate case for type
                ' 705.
                Case Is = 705
                    For iiIHPtr = 0 To iaHanding.Length - 1
                        ' Each g_DLOData(iiIHPtr)
                        oDLO = g_DLOData(iiIHPtr)

                        ' Each g_DLOData(iiIHPtr)
                        If Not oDLO Is Nothing Then
                            Select Case iaHanding(iiIHPtr)
                                Case "L"
                                    iiEntPtr = oDLO.ptr_Right
                                    Dim lineEntity = GetLineEntity(iiEntPtr)

                                    idClrX = lineEntity.Start.X
                                    idFrmY = lineEntity.End.Y
                                    idFrmX = lineEntity.Start.Y
                                    iiEntPtr = oDLO.ptr_Left
                                    idWidth = Math.Abs(idClrX - GetLineEntity(iiEntPtr).Start.X)

                                    ' Handing takes the middle Y and moves it in the X direction.
                                    g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Left)

                                Case "R"
                                    iiEntPtr = oDLO.ptr_Left
                                    Dim lineEntity = GetLineEntity(iiEntPtr)
                                    idClrX = lineEntity.Start.X
                                    idFrmY = lineEntity.End.Y
                                    idFrmX = lineEntity.Start.Y
                                    iiEntPtr = oDLO.ptr_Right
                                    idWidth = Math.Abs(GetLineEntity(iiEntPtr).Start.X - idClrX)

                                    ' Handing takes the middle Y and moves it in the X direction.
                                    g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Right)

                                Case "O"
                                    iiEntPtr = oDLO.ptr_Top
                                    Dim lineEntity = GetLineEntity(iiEntPtr)
                                    idFrmX = lineEntity.Start.X
                                    idFrmY = lineEntity.End.X
                                    idClrX = lineEntity.Start.Y
                                    iiEntPtr = oDLO.ptr_Bottom
                                    idWidth = Math.Abs(idClrX - GetLineEntity(iiEntPtr).Start.Y)
                                    idClrX = GetLineEntity(iiEntPtr).Start.Y

                                    ' don't like the way the width is assigned but this works
                                    ' we get to use the height of the entity , idWidth and it
                                    ' will put the clear at one side of the screen and the far
                                    ' x coordinate( idfrm Y )
                                    g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Up)

                                Case "UA", "DA", "LA", "RA"
                                    DrawArrow(iiIHPtr, iaHanding(iiIHPtr))
                            End Select
                        End If
                    Next iiIHPtr
                Case Else

                    ' An "S" in slot 4 switches to a fixed layout driven by slot 0 alone; the
                    ' other slots are not drawn in this branch.
                    If iaHanding(4) = "S" Then

                        ' "R" draws a left-pointing mark on opening 2, anchored at its right edge.
                        If iaHanding(0) = "R" Then
                            iiEntPtr = g_DLOData(2).ptr_Right
                            Dim lineEntity = GetLineEntity(iiEntPtr)
                            idClrX = lineEntity.Start.X
                            idFrmY = lineEntity.End.Y
                            idFrmX = lineEntity.Start.Y
                            iiEntPtr = g_DLOData(2).ptr_Left
                            idWidth = Math.Abs(idClrX - GetLineEntity(iiEntPtr).Start.X)
                            g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Left)
                        ElseIf iaHanding(0) = "L" Then
                            iiEntPtr = g_DLOData(1).ptr_Left
                            Dim lineEntity = GetLineEntity(iiEntPtr)
                            idClrX = lineEntity.Start.X
                            idFrmY = lineEntity.End.Y
                            idFrmX = lineEntity.Start.Y
                            iiEntPtr = g_DLOData(1).ptr_Right
                            idWidth = Math.Abs(GetLineEntity(iiEntPtr).Start.X - idClrX)
                            g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Right)
                        ElseIf iaHanding(0) = "O" Then
                            iiEntPtr = g_DLOData(3).ptr_Right
                            Dim lineEntity = GetLineEntity(iiEntPtr)
                            idClrX = lineEntity.Start.X
                            idFrmY = lineEntity.End.Y
                            idFrmX = lineEntity.Start.Y
                            iiEntPtr = g_DLOData(3).ptr_Left
                            ' No Math.Abs is applied here, so the width keeps its sign: right X
                            ' minus left X.
                            idWidth = idClrX - GetLineEntity(iiEntPtr).Start.X
                            g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Left)
                            iiEntPtr = g_DLOData(1).ptr_Left
                            lineEntity = GetLineEntity(iiEntPtr)
                            idClrX = lineEntity.Start.X
                            idFrmY = lineEntity.End.Y
                            idFrmX = lineEntity.Start.Y
                            iiEntPtr = g_DLOData(1).ptr_Right
                            idWidth = Math.Abs(GetLineEntity(iiEntPtr).Start.X - idClrX)
                            g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Right)
                        End If

                    Else

                        ' General per-opening loop. Unlike the clad loop, it also accepts the
                        ' solid variants and the active-sash codes.
                        For iiIHPtr = 0 To iaHanding.Length - 1
                            ' Each g_DLOData(iiIHPtr)
                            oDLO = g_DLOData(iiIHPtr)

                            ' Each g_DLOData(iiIHPtr)
                            If Not oDLO Is Nothing Then

                                Select Case iaHanding(iiIHPtr)
                                    ' "L" and "LS" share the same geometry and differ only in the
                                    ' direction passed, Left or LeftSolid.
                                    Case "L", "LS"
                                        iiEntPtr = oDLO.ptr_Right
                                        Dim lineEntity = GetLineEntity(iiEntPtr)
                                        idClrX = lineEntity.Start.X
                                        idFrmY = lineEntity.End.Y
                                        idFrmX = lineEntity.Start.Y
                                        iiEntPtr = oDLO.ptr_Left
                                        idWidth = Math.Abs(idClrX - GetLineEntity(iiEntPtr).Start.X)

                                        If iaHanding(iiIHPtr) = "L" Then
                                            g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Left)
                                        Else
                                            g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.LeftSolid)
                                        End If

                                    ' "R" and "RS" share the same geometry and differ only in the
                                    ' direction passed, Right or RightSolid.
                                    Case "R", "RS"
                                        iiEntPtr = oDLO.ptr_Left
                                        Dim lineEntity = GetLineEntity(iiEntPtr)
                                        idClrX = lineEntity.Start.X
                                        idFrmY = lineEntity.End.Y
                                        idFrmX = lineEntity.Start.Y
                                        iiEntPtr = oDLO.ptr_Right
                                        idWidth = Math.Abs(GetLineEntity(iiEntPtr).Start.X - idClrX)

                                        If iaHanding(iiIHPtr) = "R" Then
                                            g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Right)
                                        Else
                                            g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.RightSolid)
                                        End If

                                    Case "O"

                                        ' Uses entity-info lookups instead of line start and end
                                        ' points, so the top can be an arc as well as a line.
                                        iiEntPtr = oDLO.ptr_Top
                                        idFrmX = GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.LowerLeftX_Start)
                                        idFrmY = GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.MiddleX_Start)

                                        If 0 = StrComp(GetEntityInfoString(iiEntPtr, EntityInfoTypes.EntityType), "ARC", vbTextCompare) Then 'Must be a Bottom arc
                                            ' For an arc, the starting height is its lower-left Y
                                            ' plus its radius. With a lower-left Y of 40, a radius
                                            ' of 10 and a bottom at Y 5, the width becomes 45.
                                            idWidth = GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.LowerLeftY_Start) + GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.Radius)
                                            bIsArc = True
                                        Else
                                            idWidth = GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.LowerLeftY_Start)
                                            bIsArc = False
                                        End If

                                        iiEntPtr = oDLO.ptr_Bottom

                                        ' When the top is an arc, the frame X values are taken
                                        ' from the bottom entity instead of the top.
                                        If bIsArc Then
                                            idFrmX = GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.LowerLeftX_Start)
                                            idFrmY = GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.MiddleX_Start)
                                        End If
                                        idClrX = GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.LowerLeftY_Start)
                                        ' The absolute value keeps the width positive whichever of
                                        ' the top or bottom Y is larger.
                                        idWidth = Math.Abs(idWidth - idClrX)

                                        ' don't like the way the width is assigned but this works
                                        ' we get to use the height of the entity , idWidth and it
                                        ' will put the clear at one side of the screen and the far
                                        ' x coordinate( idfrm Y )
                                        g_cTGData.CreateHanding(idClrX, idFrmY, idFrmX, idWidth, HandingDirections.Up)

                                    Case "UA", "DA", "LA", "RA"
                                        DrawArrow(iiIHPtr, iaHanding(iiIHPtr))

                                    Case Else

                                        ' Handle passed pivot active arrows.
                                        Select Case iaHanding(iiIHPtr)
                                            ' These codes draw an arrow in the opening first, then
                                            ' an active mark over it. DrawArrow maps the two names
                                            ' to the left and right directions.
                                            Case "ACTIVELEFTARROW", "ACTIVERIGHTARROW"
                                                ' Draw the X.
                                                DrawArrow(iiIHPtr, iaHanding(iiIHPtr))

                                                ' Draw the handing.
                                                DrawActiveHanding(iiIHPtr, True, False)

                                            ' The X, middle Y and lower-left Y of the right edge
                                            ' are passed in the first three arguments, in a
                                            ' different variable order from the "L" branch.
                                            ' DrawActiveHanding is then called with no arrow,
                                            ' measuring from g_DLOData.
                                            Case "LACT"
                                                iiEntPtr = oDLO.ptr_Right
                                                idFrmX = GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.LowerLeftX_Start)
                                                idFrmY = GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.MiddleY_Start)
                                                idClrX = GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.LowerLeftY_Start)

                                                idWidth = Math.Abs(idFrmX - GetEntityInfoDouble(oDLO.ptr_Left, EntityInfoTypes.LowerLeftX_Start))
                                                g_cTGData.CreateHanding(idFrmX, idFrmY, idClrX, idWidth, HandingDirections.Left)
                                                DrawActiveHanding(iiIHPtr)

                                            ' Mirror of "LACT": anchored on the left edge and
                                            ' measured to the right edge's X.
                                            Case "RACT"
                                                iiEntPtr = oDLO.ptr_Left
                                                idFrmX = GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.LowerLeftX_Start)
                                                idFrmY = GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.MiddleY_Start)
                                                idClrX = GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.LowerLeftY_Start)

                                                iiEntPtr = oDLO.ptr_Right

                                                idWidth = Math.Abs(GetEntityInfoDouble(iiEntPtr, EntityInfoTypes.LowerLeftX_Start) - idFrmX)
                                                g_cTGData.CreateHanding(idFrmX, idFrmY, idClrX, idWidth, HandingDirections.Right)
                                                DrawActiveHanding(iiIHPtr)
                                        End Select
                                End Select
                            End If
                        Next iiIHPtr
                    End If
            End Select
        End If

        Exit Sub
ERROR_HANDLER:
        ' Errors whose source is "BLDraw" are relabelled with this routine's name, so the caller
        ' can see where they came from.
        If Err.Source = "BLDraw" Then
            isTitle = SUB_NAME
        Else
            isTitle = Err.Source
        End If
        Err.Raise(Err.Number, isTitle, Err.Description)

    End Sub

    ''' <summary>
    ''' Short form used by the "LACT" and "RACT" branches: no arrow, with geometry taken from
    ''' g_DLOData.
    ''' </summary>
    Private Sub DrawActiveHanding(ByVal dloIndex As Integer)
        DrawActiveHanding(dloIndex, False, False)
    End Sub

    ''' <summary>
    ''' Draws the active-sash mark centred in one opening. When useHandingDLO is True, the size and
    ''' centre come from g_JW_DLOS. Otherwise they are measured from the g_DLOData entity pointers
    ''' at the same index.
    ''' </summary>
    Private Sub DrawActiveHanding(ByVal iiDLOIndex As Integer, ByVal bWithArrow As Boolean, ByVal useHandingDLO As Boolean)

        ' added to provide active handing and arrow on windows with active slide sash
        On Error GoTo ERROR_HANDLER

        Dim idFrmX As Double
        Dim idFrmY As Double
        Dim idEntSz As Double
        Dim idArwSz As Double
        Dim idWidth As Double
        Dim idHeight As Double
        Dim midY As Double
        Dim midX As Double

        If useHandingDLO Then
            With g_JW_DLOS(iiDLOIndex)
                idWidth = .DLOWidth
                idHeight = .DLOHeight
                midY = .MidY
                midX = .MidX
            End With
        Else
            With g_DLOData(iiDLOIndex)
                ' midX and midY briefly hold the left and right edge X values. Their difference
                ' gives the width, and their average then becomes midX. With edges at 10 and 40,
                ' the width is 30 and midX is 25.
                midX = GetEntityInfoDouble(.ptr_Left, EntityInfoTypes.LowerLeftX_Start)
                midY = GetEntityInfoDouble(.ptr_Right, EntityInfoTypes.LowerLeftX_Start)
                idWidth = Math.Abs(midX - midY)
                midX = (midX + midY) * 0.5

                ' An arc top is measured at its high point so that the height covers the full
                ' curve, not only the arc's lower-left corner.
                If g_oDXFReader.Entities(.ptr_Top).EntityType = "ARC" Then
                    midY = ArcHighPoint(.ptr_Top)
                Else
                    midY = GetEntityInfoDouble(.ptr_Top, EntityInfoTypes.LowerLeftY_Start)
                End If

                ' idFrmX is reused to hold the bottom Y. With the top at 60 and the bottom at 10,
                ' the height is 50 and midY is 35.
                idFrmX = GetEntityInfoDouble(.ptr_Bottom, EntityInfoTypes.LowerLeftY_Start)
                idHeight = Math.Abs(midY - idFrmX)
                midY = (midY + idFrmX) * 0.5
            End With
        End If

        ' The mark is sized to 60 percent of the smaller dimension, so it fits both ways. A 30 by
        ' 50 opening gives 18, and the arrow part is 75 percent of that, 13.5.
        If idWidth < idHeight Then
            idEntSz = idWidth * 0.6
        Else
            idEntSz = idHeight * 0.6
        End If

        idArwSz = idEntSz * 0.75

        ' When an arrow is also drawn, the Y and both sizes passed are half the computed values.
        ' For the example above, that is midY 17.5, arrow 6.75 and mark 9. The X is passed
        ' unchanged.
        If bWithArrow Then
            g_cTGData.Create_ActiveDoorHanding((midX), (midY / 2), (idArwSz / 2), (idEntSz / 2))
        Else
            g_cTGData.Create_ActiveDoorHanding((midX), (midY), (idArwSz), (idEntSz))
        End If
        Exit Sub

ERROR_HANDLER:
        ' If HuntERR31.ErrMustStop returns True, Resume runs the failing statement again.
        ' Otherwise the error is reported together with the opening index.
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("modUtils.DrawActiveHanding(iiDLOIndex)", iiDLOIndex)
    End Sub

    ''' <summary>
    ''' Draws one direction arrow centred in the given opening. Unknown codes return at once without
    ''' drawing or raising.
    ''' </summary>
    Private Sub DrawArrow(ByVal iiDLOIndex As Integer, ByVal isArrowType As String)

        ' added to provide active handing and arrow on windows with active slide sash

        Const SUB_NAME As String = "DrawArrow"
        Dim idFrmX As Double
        Dim idFrmY As Double
        Dim idEntSz As Double
        Dim idArwSz As Double
        Dim idArwDr As Integer
        Dim idWidth As Double
        Dim idHeight As Double
        Dim idOtherY As Double
        Dim isTitle As String
        Dim isTopType As String

        On Error GoTo ERROR_HANDLER

        ' "ACTIVERIGHTARROW" and "ACTIVELEFTARROW" share directions with "RA" and "LA", so
        ' active-sash callers get the same arrow.
        Select Case isArrowType
            Case "RA", "ACTIVERIGHTARROW"
                idArwDr = ARROW_RIGHT

            Case "LA", "ACTIVELEFTARROW"
                idArwDr = ARROW_LEFT

            Case "UA"
                idArwDr = ARROW_UP

            Case "DA"
                idArwDr = ARROW_DOWN
            Case Else
                idArwDr = ARROW_NONE
        End Select

        If idArwDr = ARROW_NONE Then Exit Sub

        With g_DLOData(iiDLOIndex)

            ' idFrmX and idFrmY first hold the left and right edge X values; the width comes from
            ' their difference and the centre X from their average.
            idFrmX = GetEntityInfoDouble(.ptr_Left, EntityInfoTypes.LowerLeftX_Start)
            idFrmY = GetEntityInfoDouble(.ptr_Right, EntityInfoTypes.LowerLeftX_Start)
            idWidth = Math.Abs(idFrmX - idFrmY)
            idFrmX = (idFrmX + idFrmY) * 0.5

            isTopType = GetEntityInfoString(.ptr_Top, EntityInfoTypes.EntityType)
            ' Unlike DrawActiveHanding, the type test here ignores case, and for an arc it uses
            ' the arc's start and end Y instead of its high point.
            If 0 = StrComp(isTopType, "ARC", vbTextCompare) Then
                idFrmY = StartArcY(.ptr_Top)
                idOtherY = EndArcY(.ptr_Top)
                ' After SwapValueM, the value left in idFrmY is used as the top Y; idOtherY is
                ' then reused for the bottom line.
                SwapValueM(idFrmY, idOtherY)
            Else
                idFrmY = GetEntityInfoDouble(.ptr_Top, EntityInfoTypes.LowerLeftY_Start)
            End If
            idOtherY = GetEntityInfoDouble(.ptr_Bottom, EntityInfoTypes.LowerLeftY_Start)
            idHeight = Math.Abs(idFrmY - idOtherY)
            idFrmY = (idFrmY + idOtherY) * 0.5
        End With

        ' Same sizing rule as DrawActiveHanding: 60 percent of the smaller of width and height,
        ' with the arrow at 75 percent of that.
        If idWidth < idHeight Then
            idEntSz = idWidth * 0.6
        Else
            idEntSz = idHeight * 0.6
        End If

        idArwSz = idEntSz * 0.75

        g_cTGData.Create_ArrowEx(idFrmX, idFrmY, idArwSz, idEntSz, idArwDr)

        Exit Sub

ERROR_HANDLER:
        ' Same relabelling as WinHanding: a "BLDraw" source is replaced with this routine's name
        ' before the error is raised again.
        If Err.Source = "BLDraw" Then
            isTitle = SUB_NAME
        Else
            isTitle = Err.Source
        End If
        Err.Raise(Err.Number, isTitle, Err.Description)
    End Sub

#End Region

End Module
