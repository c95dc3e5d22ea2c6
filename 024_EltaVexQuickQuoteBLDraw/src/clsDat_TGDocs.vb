' Turns rail and panel options for a glazed unit into extra drawing lines, and keeps the drawing
' state for a keyed collection of clsDat_TGDoc documents. Do_Rails is the entry point: it reads a
' loosely typed option array, builds the shared parent and virtual DLO table for the current
' window type, loads the layer lines, and measures the layer's bottom, top and bottom distance. It
' then raises DLO bottoms for a bottom, left or right rail, draws lock rail lines, additional
' DLOs, cross-buck panels and vertical panel sections with stile lines, and finishes by storing
' the changed lines, sorting the table and calling EntityDataSetup. The table must be built before
' the drawing steps, and PopulateDLOsXCoords must run before the cross-buck loop reads
' m_vaDLOXCoords.
Option Strict Off
Option Explicit On

Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Partial Friend Class clsDat_TGDocs
    Inherits KeyedCollection(Of String, clsDat_TGDoc)

    Private Const kmsModuleName As String = "clsDat_TGDocs."

    Private m_nGlassLine() As Integer
    Private m_vBarInfo() As Object
    Private m_bBarSelected As Boolean
    Private m_bSizeChanged As Boolean
    Private m_iTmpPickBoxSize As Integer
    Private m_vaDLOArray() As Integer
    Private m_vaVertDLO() As Integer
    Private m_vaHorzDLO() As Integer
    Private m_vaArcDLO() As Integer
    Private m_vaCircleDLO() As Integer
    Private m_vaOffsetDLO() As Integer
    Private m_vaEllipseDLO() As Integer
    Private m_bDLOFlg As Boolean
    Private m_sAngleSet As String
    Private m_dX1 As Double
    Private m_dY1 As Double
    Private m_dX2 As Double
    Private m_dY2 As Double
    Private m_fMouseX As Single
    Private m_fMouseY As Single
    Private m_dDrawingSize_W As Double
    Private m_dDrawingSize_H As Double
    Private moPictureBox As System.Windows.Forms.PictureBox
    Private m_RatioValue As Double
    Private m_lArcCount As Integer
    Private m_lSArcCount As Integer
    Private m_SelectedCount As Integer

    ''' <summary>
    ''' Distance below a rail's top edge at which panels start: each rail's panel offset is its top
    ''' minus this value.
    ''' </summary>
    Private Const panelWidth As Double = 4.625
    Private m_nPartnerArray() As BarPartners
    Private m_lPartnerCount As Integer
    Private m_nTotalPartners As Integer
    Private m_iDLOLineCount As Integer
    Private m_WorkingWindow As clsBase_Window
    Private m_bGlassLine As Boolean
    Private m_dCornerX As Double
    Private m_dCornerY As Double
    Private m_vDLOSkip() As Integer

    ''' <summary>
    ''' Filled only through the write-only Section_Layer property.
    ''' </summary>
    Private m_vSection_Layer() As String

    ''' <summary>
    ''' Receives the layer lines after Do_Rails has changed them, just before EntityDataSetup runs.
    ''' </summary>
    Private m_vaVirtualDLOArray() As modTGLineUtils.TempEntityInfo
    ''' <summary>
    ''' Left and right X of each DLO, read with the same index as m_parentAndVirtualDLOs in the
    ''' cross-buck loop, so the two arrays must list DLOs in the same order.
    ''' </summary>
    Private m_vaDLOXCoords() As modTGDataUtils.XCoords
    ''' <summary>
    ''' Shared by every instance: Do_Rails resets it to Nothing, rebuilds it from g_WinType and
    ''' sorts it at the end, so one instance's call replaces what another built.
    ''' </summary>
    Friend Shared m_parentAndVirtualDLOs() As ParentAndVirtualDLOs

    ReadOnly Property DrawingWidth() As Double
        Get
            DrawingWidth = m_dDrawingSize_W
        End Get
    End Property

    ReadOnly Property DrawingHeight() As Double
        Get
            DrawingHeight = m_dDrawingSize_H
        End Get
    End Property

    WriteOnly Property Section_Layer() As String()
        Set(ByVal value As String())
            m_vSection_Layer = value
        End Set
    End Property

    ''' <summary>
    ''' Clears each document's picture box and the collection's own, then empties the bar index
    ''' lists and the temp entity index list so nothing from the previous drawing stays selectable.
    ''' </summary>
    Sub BLDocInit()
        Dim TGDoc As clsDat_TGDoc

        For Each TGDoc In Me
            TGDoc.PicBox = Nothing
        Next

        Me.moPictureBox = Nothing

        m_horzFullBarIndexes.Clear()
        m_horzSegBarIndexes.Clear()
        m_vertFullBarIndexes.Clear()
        m_vertSegBarIndexes.Clear()
        m_offsetFullBarIndexes.Clear()
        m_offsetSegBarIndexes.Clear()
        m_arcBarIndexes.Clear()
        m_ellipseBarIndexes.Clear()
        m_circleBarIndexes.Clear()
        m_gothicBarIndexes.Clear()

        m_tempEntityIndexes.Clear()
    End Sub

    ReadOnly Property CornerX() As Double
        Get
            CornerX = m_dCornerX
        End Get
    End Property

    ReadOnly Property CornerY() As Double
        Get
            CornerY = m_dCornerY
        End Get
    End Property

    ReadOnly Property SectionNames() As Object
        Get
            ' Returns an empty string on every call.
            SectionNames = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' After this call DLOLineArray returns Nothing until the line array is filled again.
    ''' </summary>
    Sub ResetDLOLineArray()
        m_aDLOLines = Nothing
        m_iDLOLineCount = 0
    End Sub

    ReadOnly Property DLOLineArray() As Object
        Get
            DLOLineArray = m_aDLOLines
        End Get
    End Property

    ''' <summary>
    ''' railInfo layout as read here: 0 turns rails on, 1 holds the door adjustment height, 4 is the
    ''' bottom rail flag, 5 is the 10-inch bottom option, 6 and 7 are further flags, 11 and 12 hold
    ''' the left and right rail heights as text, 13 is the panel style code, and 14 to 16 are the
    ''' center rail entries passed to Do_SideliteRails.
    ''' </summary>
    Private Sub Do_Rails(ByVal railInfo() As Object)
        Dim bAddBDLO As [Boolean]
        Dim bCrossBuck As [Boolean]
        Dim bBottomDLOCheck As [Boolean]
        Dim bLeftRail As [Boolean]
        Dim dBottomOfLeftRail As Double
        Dim bRightRail As [Boolean]
        Dim dBottomOfRightRail As Double
        Dim bCenterRail As [Boolean]
        Dim vDrawingDLo() As modTGLineUtils.TempEntityInfo
        Dim dRailOffset As Double
        Dim dLeftRailOffset As Double
        Dim dBottomRailOffset As Double
        Dim bAL As [Boolean]
        Dim bCR As [Boolean]
        Dim bAR As [Boolean]
        Dim dAL As [Boolean]
        Dim dBR As [Boolean]
        Dim bBL As [Boolean]
        Dim bCL As [Boolean]
        Dim lType As UnitTypes
        Dim dRailHeight As Double

        On Error GoTo ErrorHandler
        Dim vOriginalDLo() As modTGLineUtils.TempEntityInfo
        ' Cleared first, so each early return below leaves the shared table as Nothing unless a
        ' later branch rebuilds it.
        m_parentAndVirtualDLOs = Nothing

        If modBLDGlobals.g_clsLineItems(modBLDGlobals.g_sKeyName).DimensionF = 1 Then
            Return
        End If

        If g_oDXFReader.Header.UserShort1 = 1 Then
            Return
        End If

        modBLDGlobals.g_bVirtualRailDLO = Nothing

        ' At least ten entries are needed: a shorter array raises an index error in the loop below
        ' and goes to ErrorHandler.
        If railInfo Is Nothing OrElse railInfo.Length = 0 Then Return

        'convert string values to boolean
        Dim x As Integer
        ' Entries 0 and 2 to 9 that arrive as text become Boolean: "True" in any case gives True
        ' and any other text gives False. Entry 1 is skipped because it holds a number, and
        ' entries already of another type are left as they are.
        For x = 0 To 9
            If x <> 1 Then
                If VarType(railInfo(x)) = VariantType.String Then
                    If 0 = StrComp(CType(railInfo(x), String), "True", CompareMethod.Text) Then
                        railInfo(x) = True
                    Else
                        railInfo(x) = False
                    End If
                End If
            End If
        Next

        ' With rails, the 10-inch option and flag 6 all off, only the parent table is built and
        ' nothing is drawn. With rails off but flag 5 or 6 on, the sub exits and the table stays
        ' Nothing.
        If CType(railInfo(0), Boolean) = False AndAlso _
            CType(railInfo(5), Boolean) = False AndAlso _
            CType(railInfo(6), Boolean) = False Then

            m_parentAndVirtualDLOs = SetupParentAndVirtualDlos()
            Exit Sub
        Else
            If CType(railInfo(0), Boolean) = False Then Exit Sub
        End If

        Dim lLastIndex As Integer
        ' Entries 11 to 16 are optional and are read only when the array reaches them, so older,
        ' shorter arrays keep working.
        lLastIndex = railInfo.Length - 1

        ' A non-empty entry means a left rail, and the same text is parsed as the rail height when
        ' that rail is drawn.
        If lLastIndex >= 11 Then bLeftRail = _
            Not (String.IsNullOrEmpty(CType(railInfo(11), String)))

        If lLastIndex >= 12 Then bRightRail = _
            Not (String.IsNullOrEmpty(CType(railInfo(12), String)))

        If lLastIndex >= 13 Then
            ' "A" and "L" also turn on the left and right stile flags when those rails are
            ' present.
            Select Case CType(railInfo(13), String)
                Case "A"
                    bAL = True
                    If bLeftRail Then
                        bCL = True
                    End If
                    If bRightRail Then
                        bCR = True
                    End If
                Case "B"
                    bBL = True
                Case "CrossBuck"
                    bCrossBuck = True
                Case "L"
                    bAR = True
                    If bLeftRail Then
                        bCL = True
                    End If
                    If bRightRail Then
                        bCR = True
                    End If
            End Select
        End If

        If lLastIndex >= 14 Then _
            bCenterRail = Not (String.IsNullOrEmpty(CType(railInfo(14), String)))
        If lLastIndex >= 15 Then _
            dAL = Not (String.IsNullOrEmpty(CType(railInfo(15), String)))
        If lLastIndex >= 16 Then _
            dBR = Not (String.IsNullOrEmpty(CType(railInfo(16), String)))

        ' The table is rebuilt here, before any lines are loaded or drawn.
        m_parentAndVirtualDLOs = SetupParentAndVirtualDlos()

        ' Load_Lines is given both arrays, and every later step works on vOriginalDLo as the
        ' layer's DLO lines and on vDrawingDLo as the drawing lines.
        Load_Lines(vOriginalDLo, vDrawingDLo)

        Dim dBottomOfLayer As Double
        ' Lowest Y1 in the layer. This is the reference that every rail height below is added to.
        dBottomOfLayer = FindBottomOfLayer(vOriginalDLo)

        Dim dTopOfLayer As Double
        dTopOfLayer = FindTopOfLayer(vOriginalDLo)

        Dim dZeroDistance As Double
        ' Height of the short line that touches the layer bottom, or 0 when none does. Rail
        ' heights are reduced by this amount because it is already drawn.
        dZeroDistance = FindBottomDistance(vDrawingDLo, dBottomOfLayer)

        Dim dBottomQuantity As Double
        ' Amount still needed to reach 10 inches above the layer bottom; for example, a bottom
        ' distance of 2.5 gives 7.5.
        dBottomQuantity = 10 - dZeroDistance

        PopulateDLOsXCoords(vOriginalDLo)
        ' Stored after PopulateDLOsXCoords so the cross-buck loop reads coordinates for this
        ' layer.
        m_vaDLOXCoords = DLOsXCoords

        Dim dDoorAdjustment As Double
        dDoorAdjustment = 0
        ' A missing or empty entry 1 leaves the adjustment at 0. Non-numeric text fails the Double
        ' conversion and goes to ErrorHandler.
        If Not railInfo(1) Is Nothing AndAlso Not String.IsNullOrEmpty(railInfo(1).ToString) Then
            dDoorAdjustment = CType(railInfo(1), Double)
        End If

        ' A center rail hands all the work to Do_SideliteRails and takes precedence over the
        ' door-only 10-inch rail, which needs both flag 5 and flag 7.
        If bCenterRail Then
            Do_SideliteRails(railInfo, vOriginalDLo, vDrawingDLo, _
                bCenterRail, dAL, dBR, dZeroDistance, dBottomOfLayer)
        ElseIf CType(railInfo(5), Boolean) = True AndAlso _
            CType(railInfo(7), Boolean) = True Then
            lType = UnitTypes.Door

            Do_10InchBottomRail(vOriginalDLo, vDrawingDLo, dBottomQuantity, _
                                dZeroDistance, dBottomOfLayer, lType, dDoorAdjustment)
        End If

        ' add a sideDLO and do the 10 bottom rail if needed
        lType = UnitTypes.Sidelite

        ' From here on, every rail, DLO and panel call uses the Sidelite type. The 10-inch rail is
        ' drawn here only when there is no bottom rail, because the bottom rail branch adds its
        ' own.
        If CType(railInfo(5), Boolean) = True AndAlso _
            CType(railInfo(4), Boolean) = False Then
            Do_10InchBottomRail(vOriginalDLo, vDrawingDLo, dBottomQuantity, _
                                dZeroDistance, dBottomOfLayer, lType, dDoorAdjustment)
        End If

        Dim dBottomOfBottomRail As Double
        ' Bottom rail height comes from the door adjustment. For example, an adjustment of 8 with
        ' a bottom distance of 2.5 gives 8 + 2.3125 - 2.5 = 7.8125, so the rail top lies 7.8125
        ' above the layer bottom.
        If CType(railInfo(4), Boolean) = True Then ' bottom rail
            dRailHeight = dDoorAdjustment
            dBottomQuantity = (dRailHeight + 2.3125) - dZeroDistance
            ModifyDrawingBottom(vOriginalDLo, dBottomOfLayer, dBottomQuantity, "DLO", lType)
            DrawLockRailLines(vOriginalDLo, dBottomOfLayer + dBottomQuantity, "0", lType)

            dBottomOfBottomRail = dBottomOfLayer + dBottomQuantity

            'do the additional DLO for the top of the bottom rail
            If CType(railInfo(5), Boolean) = True AndAlso bLeftRail = False Then
                ' With the 10-inch option and no left rail, the 10-inch routine draws the DLO
                ' above the rail; otherwise a plain additional DLO starts at the rail top.
                Do_10InchBottomRail(vOriginalDLo, vDrawingDLo, dBottomQuantity, _
                                            dZeroDistance, dBottomOfLayer, lType, dDoorAdjustment)
            Else
                DrawAdditionalDLO(vOriginalDLo, dBottomOfLayer, _
                    dBottomOfBottomRail, "DLO", True, _
                    lType, dDoorAdjustment, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            End If

            ' The panel offset sits panelWidth below the rail top; with the 7.8125 example it is
            ' 7.8125 - 4.625 = 3.1875 above the layer bottom.
            dBottomRailOffset = dBottomOfBottomRail - panelWidth
            ' dRailOffset keeps the lowest panel offset of all rails drawn. When there is no
            ' bottom rail the first left or right rail sets it, and later rails only replace it
            ' when their offset is lower.
            dRailOffset = dBottomRailOffset
            ' Cross-buck panels are drawn only for table entries that are both doors and original
            ' DLOs, between that DLO's left and right X. If the window type matched no case, the
            ' table is Nothing and UBound raises an error that goes to ErrorHandler.
            If bCrossBuck Then
                For lIndex As Integer = 0 To UBound(m_parentAndVirtualDLOs)
                    bAddBDLO = (m_parentAndVirtualDLOs(lIndex).DloType = UnitTypes.Door)
                    bBottomDLOCheck = (m_parentAndVirtualDLOs(lIndex).IsOriginalDLO = True)


                    If bAddBDLO = True Then
                        If bBottomDLOCheck = True Then
                            Dim dLeftOfDoor As Double
                            Dim dRightOfDoor As Double

                            dLeftOfDoor = m_vaDLOXCoords(lIndex).Left
                            dRightOfDoor = m_vaDLOXCoords(lIndex).Right
                            Draw_CrossBuckPanels(dLeftOfDoor, dRightOfDoor, _
                            dBottomRailOffset, dBottomOfLayer, panelWidth, _
                            dZeroDistance, _
                            CType(railInfo(5), Boolean))
                        End If
                    End If
                Next
            End If
        End If


        ' left rail
        If bLeftRail Then
            ' Same height formula as the bottom rail, but the height is parsed from the text in
            ' entry 11; text that isn't numeric goes to ErrorHandler.
            dRailHeight = CType(railInfo(11), Double)
            dBottomQuantity = (dRailHeight + 2.3125) - dZeroDistance
            ModifyDrawingBottom(vOriginalDLo, dBottomOfLayer, dBottomQuantity, "DLO", lType)
            DrawLockRailLines(vOriginalDLo, dBottomOfLayer + dBottomQuantity, "0", lType)

            ' do the additional DLO for the top of the rail
            If CType(railInfo(5), Boolean) = True AndAlso bRightRail = False Then
                ' With the 10-inch option, the 10-inch routine is used only when no right rail
                ' follows; otherwise a plain additional DLO is drawn from the rail top.
                Do_10InchBottomRail(vOriginalDLo, vDrawingDLo, dBottomQuantity, _
                                    dZeroDistance, dBottomOfLayer, lType, dDoorAdjustment)
            Else

                DrawAdditionalDLO(vOriginalDLo, dBottomOfLayer, _
                                    dBottomOfLayer + dBottomQuantity, "DLO", True, _
                                    lType, dDoorAdjustment, Nothing, Nothing, Nothing, _
                                    Nothing, Nothing, Nothing)
            End If

            dBottomOfLeftRail = dBottomOfLayer + dBottomQuantity
            dLeftRailOffset = (dBottomOfLayer + dBottomQuantity) - panelWidth
            ' dLeftRailOffset is also the upper limit of the right stile section drawn further
            ' down.
            If CType(railInfo(4), Boolean) = False OrElse dLeftRailOffset < dRailOffset Then
                dRailOffset = dLeftRailOffset
            End If
        End If

        ' right rail
        If bRightRail Then
            dRailHeight = CType(railInfo(12), Double)
            dBottomQuantity = (dRailHeight + 2.3125) - dZeroDistance
            ModifyDrawingBottom(vOriginalDLo, dBottomOfLayer, dBottomQuantity, "DLO", lType)
            DrawLockRailLines(vOriginalDLo, dBottomOfLayer + dBottomQuantity, "0", lType)

            ' do the additional DLO for the top of the rail
            If CType(railInfo(5), Boolean) = True Then
                ' Unlike the left rail, the right rail uses the 10-inch routine whenever flag 5 is
                ' set, with no check on the other rails.
                Do_10InchBottomRail(vOriginalDLo, vDrawingDLo, dBottomQuantity, _
                                    dZeroDistance, dBottomOfLayer, lType, dDoorAdjustment)
            Else
                DrawAdditionalDLO(vOriginalDLo, dBottomOfLayer, _
                    dBottomOfLayer + dBottomQuantity, "DLO", True, _
                    lType, dDoorAdjustment, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            End If

            dBottomOfRightRail = (dBottomOfLayer + dBottomQuantity)
            ' The right rail sets the offset when neither a bottom nor a left rail did, and
            ' otherwise only when its own offset is lower.
            If (CType(railInfo(4), Boolean) = False AndAlso bLeftRail = False) OrElse _
                ((dBottomOfRightRail - panelWidth) < dRailOffset) Then
                dRailOffset = dBottomOfRightRail - panelWidth
            End If
        End If


        ' Panel sections are drawn only for styles "A", "B" and "L". "B" adds no stile sections of
        ' its own and only reaches the bottom section.
        If bAL OrElse bBL OrElse bAR = True Then
            Dim dSectionTops As New List(Of Double)
            Dim dSectionLefts As New List(Of Double)

            Dim dTopOfPanels As Double

            ' With the 10-inch option the panels start at the 10-inch line; for example, a bottom
            ' distance of 2.5 puts it 7.5 above the layer bottom. Without the option they start at
            ' the layer bottom.
            If CType(railInfo(5), Boolean) = True Then
                dTopOfPanels = (dBottomOfLayer + (10 - dZeroDistance))
            Else
                dTopOfPanels = dBottomOfLayer
            End If

            If bAL = True Then
                ' Style "A" fills from the bottom rail top to the layer top; with no bottom rail,
                ' dBottomOfBottomRail is still 0.
                DrawVerticalPanels(vOriginalDLo, dBottomOfBottomRail, dTopOfLayer, "0", lType)
                Dim dOverallLine As Double

                Dim dOverallRight As New List(Of Double)
                Dim dOverallLeft As New List(Of Double)


                Dim lNoDivisionCount As Integer

                ' ModifyDrawingEdge fills the section lists and the overall lists. The same two
                ' section lists are passed to every later ModifyDrawingEdge call in this block, so
                ' each loop reads whatever those calls leave in them.
                ModifyDrawingEdge(vOriginalDLo, dTopOfLayer, dBottomOfBottomRail, "DLO", lType, _
                                    dSectionTops, dSectionLefts, _
                                    dOverallRight, dOverallLeft, dOverallLine, lNoDivisionCount)

                Dim lSection As Integer
                For lSection = 0 To dSectionTops.Count - 1
                    ' When overall left values exist, they and the overall right values are
                    ' indexed by lSection, so both lists need at least as many entries as
                    ' dSectionTops; those sections get a top arc instead of straight stile lines.
                    If dOverallLeft.Count > 0 Then

                        DrawAdditionalDLO(vOriginalDLo, dBottomOfBottomRail, _
                        dTopOfLayer, "DLO", False, lType, dDoorAdjustment, _
                        dSectionTops(lSection), _
                        dSectionLefts(lSection), dOverallLeft(lSection), dOverallLine, _
                        dOverallRight(lSection), lNoDivisionCount)

                        DrawStileTopArcAndBottomLine(dSectionLefts(lSection), dBottomOfBottomRail, dTopOfLayer, _
                        dOverallLeft(lSection), "0", dOverallLine, lNoDivisionCount)

                    Else
                        DrawAdditionalDLO(vOriginalDLo, dBottomOfBottomRail, _
                        dTopOfLayer, "DLO", False, lType, dDoorAdjustment, _
                        dSectionTops(lSection), _
                        dSectionLefts(lSection), Nothing, Nothing, Nothing, Nothing)

                        DrawStileLines(dSectionLefts(lSection), dTopOfLayer, dBottomOfBottomRail, "0")
                    End If
                Next
            End If

            ' The right stile section runs from the right rail top up to the left rail's panel
            ' offset. bCR is set only for styles "A" and "L" when a right rail exists.
            If bCR = True Then
                DrawVerticalPanels(vOriginalDLo, dBottomOfRightRail, dLeftRailOffset, "0", lType)

                ModifyDrawingEdge(vOriginalDLo, dLeftRailOffset, dBottomOfRightRail, "DLO", lType, _
                    dSectionTops, dSectionLefts, Nothing, Nothing, 0, 0)

                Dim lSection As Integer
                For lSection = 0 To dSectionTops.Count - 1
                    DrawAdditionalDLO(vOriginalDLo, dBottomOfRightRail, dLeftRailOffset, _
                    "DLO", False, lType, dDoorAdjustment, dSectionTops(lSection), _
                    dSectionLefts(lSection), Nothing, Nothing, Nothing, Nothing)

                    DrawStileLines(dSectionLefts(lSection), dLeftRailOffset, dBottomOfRightRail, "0")
                Next
            End If

            ' The left stile section runs from the left rail top up to the bottom rail's panel
            ' offset, which is 0 when there is no bottom rail.
            If bCL = True Then
                DrawVerticalPanels(vOriginalDLo, dBottomOfLeftRail, dBottomRailOffset, "0", lType)

                ModifyDrawingEdge(vOriginalDLo, dBottomRailOffset, dBottomOfLeftRail, _
                    "DLO", lType, dSectionTops, dSectionLefts, Nothing, Nothing, 0, 0)

                Dim lSection As Integer
                For lSection = 0 To dSectionTops.Count - 1
                    DrawAdditionalDLO(vOriginalDLo, dBottomOfLeftRail, dBottomRailOffset, _
                    "DLO", False, lType, dDoorAdjustment, dSectionTops(lSection), _
                    dSectionLefts(lSection), Nothing, Nothing, Nothing, Nothing)

                    DrawStileLines(dSectionLefts(lSection), dBottomRailOffset, dBottomOfLeftRail, "0")
                Next
            End If

            'bottom
            DrawVerticalPanels(vOriginalDLo, dTopOfPanels, (dBottomOfLayer + dBottomQuantity) - panelWidth, "0", lType)
            ' The panel call just above takes its upper limit from dBottomQuantity of the last
            ' rail handled, while this edge change and the stile lines below use dRailOffset, the
            ' lowest panel offset of all rails.
            ModifyDrawingEdge(vOriginalDLo, dRailOffset, dTopOfPanels, "DLO", lType, _
                dSectionTops, dSectionLefts, Nothing, Nothing, 0, 0)

            Dim lIndex As Integer
            For lIndex = 0 To dSectionTops.Count - 1
                DrawAdditionalDLO(vOriginalDLo, dTopOfPanels, dRailOffset, _
                               "DLO", False, lType, dDoorAdjustment, dSectionTops(lIndex), _
                               dSectionLefts(lIndex), Nothing, Nothing, Nothing, Nothing)
                DrawStileLines(dSectionLefts(lIndex), dRailOffset, dTopOfPanels, "0")
            Next
        End If


        ' Array.Sort needs the table entries to be comparable, and a Nothing table raises an error
        ' here. EntityDataSetup runs last so it sees the stored lines and the sorted table.
        m_vaVirtualDLOArray = vOriginalDLo
        Array.Sort(m_parentAndVirtualDLOs)
        EntityDataSetup()

        Exit Sub

ErrorHandler:
        ' ErrMustStop decides whether to retry the failing statement; otherwise ErrorIn reports
        ' the error together with the option array.
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.Do_Rails(vRailInfo)", railInfo, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds one entry per DLO for the current window type, each marked as door or sidelite, with
    ''' its first, fifth and sixth constructor arguments equal to its array position.
    ''' </summary>
    Private Function SetupParentAndVirtualDlos() As ParentAndVirtualDLOs()

        'Function used to set up the virtualDlos used to draw in the rail lines.

        On Error GoTo ErrorHandler
        Dim piNumVirtualDLos As Integer
        piNumVirtualDLos = 0
        Dim parentDlos() As ParentAndVirtualDLOs = Nothing
        Dim parentAndVirtualDLO As ParentAndVirtualDLOs

        Select Case g_WinType

            Case WindowTypes.g_PSEG, WindowTypes.g_XOX, WindowTypes.g_Arch_XOX_PSEG_36
                piNumVirtualDLos = 1
                ReDim parentDlos(piNumVirtualDLos - 1)

                parentAndVirtualDLO = New ParentAndVirtualDLOs(0, UnitTypes.Door, True, _
                                                               0, 0, 0, True)
                parentDlos.SetValue(parentAndVirtualDLO, 0)

            Case WindowTypes.g_OXX, WindowTypes.g_OXO, WindowTypes.g_OXXO
                piNumVirtualDLos = 2
                ReDim parentDlos(piNumVirtualDLos - 1)

                parentAndVirtualDLO = New ParentAndVirtualDLOs(0, UnitTypes.Sidelite, True, _
                                                               0, 0, 0, True)
                parentDlos.SetValue(parentAndVirtualDLO, 0)
                parentAndVirtualDLO = New ParentAndVirtualDLOs(1, UnitTypes.Door, True, _
                                                               0, 1, 1, True)
                parentDlos.SetValue(parentAndVirtualDLO, 1)

            Case WindowTypes.g_XXO, WindowTypes.g_OXO_25, WindowTypes.g_XOO_25
                piNumVirtualDLos = 2
                ReDim parentDlos(piNumVirtualDLos - 1)

                parentAndVirtualDLO = New ParentAndVirtualDLOs(0, UnitTypes.Door, True, _
                                                               0, 0, 0, True)
                parentDlos.SetValue(parentAndVirtualDLO, 0)
                parentAndVirtualDLO = New ParentAndVirtualDLOs(1, UnitTypes.Sidelite, True, _
                                                               0, 1, 1, True)
                parentDlos.SetValue(parentAndVirtualDLO, 1)

            Case WindowTypes.g_OOX, WindowTypes.g_OOX_25, WindowTypes.g_OXXO_25
                piNumVirtualDLos = 3
                ReDim parentDlos(piNumVirtualDLos - 1)

                parentAndVirtualDLO = New ParentAndVirtualDLOs(0, UnitTypes.Sidelite, True, _
                                                               0, 0, 0, True)
                parentDlos.SetValue(parentAndVirtualDLO, 0)
                parentAndVirtualDLO = New ParentAndVirtualDLOs(1, UnitTypes.Door, True, _
                                                               0, 1, 1, True)
                parentDlos.SetValue(parentAndVirtualDLO, 1)
                parentAndVirtualDLO = New ParentAndVirtualDLOs(2, UnitTypes.Sidelite, True, _
                                                               0, 2, 2, True)
                parentDlos.SetValue(parentAndVirtualDLO, 2)

            Case WindowTypes.g_XXX_313025, WindowTypes.g_XXXX, WindowTypes.g_XXXX_500, WindowTypes.g_Arch_XXX_36313025
                piNumVirtualDLos = 2
                ReDim parentDlos(piNumVirtualDLos - 1)

                parentAndVirtualDLO = New ParentAndVirtualDLOs(0, UnitTypes.Door, True, _
                                                               0, 0, 0, True)
                parentDlos.SetValue(parentAndVirtualDLO, 0)
                parentAndVirtualDLO = New ParentAndVirtualDLOs(1, UnitTypes.Door, True, _
                                                               0, 1, 1, True)
                parentDlos.SetValue(parentAndVirtualDLO, 1)

            Case WindowTypes.g_XOOX, WindowTypes.g_XOOX_25, WindowTypes.g_XOOX_21, WindowTypes.g_XOOX_SL_15, WindowTypes.g_XOOX_SL_10, WindowTypes.g_XOOX_SL_8
                piNumVirtualDLos = 4
                ReDim parentDlos(piNumVirtualDLos - 1)

                parentAndVirtualDLO = New ParentAndVirtualDLOs(0, UnitTypes.Sidelite, True, _
                                                               0, 0, 0, True)
                parentDlos.SetValue(parentAndVirtualDLO, 0)
                parentAndVirtualDLO = New ParentAndVirtualDLOs(1, UnitTypes.Door, True, _
                                                               0, 1, 1, True)
                parentDlos.SetValue(parentAndVirtualDLO, 1)
                parentAndVirtualDLO = New ParentAndVirtualDLOs(2, UnitTypes.Door, True, _
                                                               0, 2, 2, True)
                parentDlos.SetValue(parentAndVirtualDLO, 2)
                parentAndVirtualDLO = New ParentAndVirtualDLOs(3, UnitTypes.Sidelite, True, _
                                                               0, 3, 3, True)
                parentDlos.SetValue(parentAndVirtualDLO, 3)

            Case WindowTypes.g_XXXO, WindowTypes.g_XXXO_313025
                piNumVirtualDLos = 3
                ReDim parentDlos(piNumVirtualDLos - 1)

                parentAndVirtualDLO = New ParentAndVirtualDLOs(0, UnitTypes.Door, True, _
                                                               0, 0, 0, True)
                parentDlos.SetValue(parentAndVirtualDLO, 0)
                parentAndVirtualDLO = New ParentAndVirtualDLOs(1, UnitTypes.Door, True, _
                                                               0, 1, 1, True)
                parentDlos.SetValue(parentAndVirtualDLO, 1)
                parentAndVirtualDLO = New ParentAndVirtualDLOs(2, UnitTypes.Door, True, _
                                                               0, 2, 2, True)
                parentDlos.SetValue(parentAndVirtualDLO, 2)

            Case WindowTypes.g_XXXXXX, WindowTypes.g_XXXXXX_SL_25
                piNumVirtualDLos = 4
                ReDim parentDlos(piNumVirtualDLos - 1)

                parentAndVirtualDLO = New ParentAndVirtualDLOs(0, UnitTypes.Door, True, _
                                                               0, 0, 0, True)
                parentDlos.SetValue(parentAndVirtualDLO, 0)
                parentAndVirtualDLO = New ParentAndVirtualDLOs(1, UnitTypes.Door, True, _
                                                               0, 1, 1, True)
                parentDlos.SetValue(parentAndVirtualDLO, 1)
                parentAndVirtualDLO = New ParentAndVirtualDLOs(2, UnitTypes.Door, True, _
                                                               0, 2, 2, True)
                parentDlos.SetValue(parentAndVirtualDLO, 2)
                parentAndVirtualDLO = New ParentAndVirtualDLOs(3, UnitTypes.Door, True, _
                                                               0, 3, 3, True)
                parentDlos.SetValue(parentAndVirtualDLO, 3)
        End Select

        ' Any window type not listed above returns Nothing, and callers then hold a Nothing table.
        Return parentDlos

ErrorHandler:
        If ErrMustStop() Then Resume
        ' After ErrorIn reports, the function ends and returns Nothing.
        ErrorIn("clsDat_TGDocs.SetupParentAndVirtualDlos", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Each line's four coordinates are handed to SetupLineValues so the later Y comparisons can
    ''' treat X1 and Y1 as the lower-left end.
    ''' </summary>
    Private Sub OrderXAndYValues(ByVal vLayer() As modTGLineUtils.TempEntityInfo)

        'sub used to make sure that X1 and Y1 contain the X1 and Y1 coordinates that 
        'represent the bottom left corner of the line and x2 and y2 represent the top
        'right corner of the line.
        On Error GoTo ErrorHandler

        Dim x As Integer

        For x = 0 To vLayer.Length - 1
            SetupLineValues(vLayer(x).X1, vLayer(x).Y1, vLayer(x).X2, vLayer(x).Y2)
        Next x

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.OrderXAndYValues(vLayer)", vLayer, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns the height of the first line that is under 10 units tall and has either end within
    ''' 0.05 of dDLOBottom. For example, a line from Y 100 to 102.5 with a bottom of 100 gives 2.5.
    ''' Returns 0 when no line matches.
    ''' </summary>
    Private Function FindBottomDistance(ByVal vZero() As modTGLineUtils.TempEntityInfo, _
                                        ByVal dDLOBottom As Double) As Double


        'function used to find the bottom quantity of a layer.

        On Error GoTo ErrorHandler

        Dim x As Integer

        For x = 0 To vZero.Length - 1
            With vZero(x)
                If Math.Abs(.Y2 - .Y1) < 10 Then
                    If Math.Abs(.Y1 - dDLOBottom) < 0.05 OrElse _
                        Math.Abs(.Y2 - dDLOBottom) < 0.05 Then
                        Return Math.Abs(.Y2 - .Y1)
                    End If
                End If
            End With
        Next x
        Return 0

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.FindBottomDistance(vOther,dDLOBottom)", New Object() {vZero, dDLOBottom}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub ModifyZeroConnectingLines(ByVal vZero() As modTGLineUtils.TempEntityInfo, _
                                          ByVal dTargetMeasurement As Double, ByVal dBottomAdd As Double)

        'Sub used to modify the bottom horizontal lines that connect the DLOs in a layer.

        On Error GoTo ErrorHandler

        ' Ordering first lets the loop treat Y1 as the bottom and X1 to X2 as left to right.
        OrderXAndYValues(vZero)

        Dim dX1 As Double
        Dim dY1 As Double
        Dim dX2 As Double
        Dim dY2 As Double

        Dim x As Integer
        For x = 0 To vZero.Length - 1

            dX1 = vZero(x).X1
            dY1 = vZero(x).Y1
            dX2 = vZero(x).X2
            dY2 = vZero(x).Y2

            ' Uses the same 10-unit limit as FindBottomDistance, with 10 as the third argument to
            ' CompareEQ, to pick the short connecting lines.
            If CompareEQ(dY2, dY1, 10) = True Then
                If CompareEQ(dY1, dTargetMeasurement, 0.05) OrElse _
                    CompareEQ(dY2, dTargetMeasurement, 0.05) Then

                    ' New lines span from target - (10 - dBottomAdd) to target + dBottomAdd. For
                    ' example, a target of 100 with dBottomAdd 7.5 gives 97.5 to 107.5.
                    DrawLRLines(vZero(x).EntityIndex, dX1, dX2, _
                                dTargetMeasurement - (10 - dBottomAdd), _
                                         dTargetMeasurement + dBottomAdd, "0")
                End If
            End If
        Next x

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.ModifyZeroConnectingLines(vZero,dTargetMeasurement,dBottomAdd)", _
                New Object() {vZero, dTargetMeasurement, dBottomAdd}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns the smallest Y1 in the layer, comparing only Y1 of each line. An empty array returns
    ''' the starting value of 999999.
    ''' </summary>
    Private Function FindBottomOfLayer(ByVal vLayer() As modTGLineUtils.TempEntityInfo) As Double

        'function used to find the top of the bottom DLO in the layer.
        On Error GoTo ErrorHandler

        Dim dTopOfLayer As Double
        dTopOfLayer = 999999
        Dim x As Integer
        For x = 0 To vLayer.Length - 1

            If vLayer(x).Y1 < dTopOfLayer Then
                dTopOfLayer = vLayer(x).Y1
            End If
        Next x

        Return dTopOfLayer

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.FindBottomOfLayer(vLayer)", vLayer, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns the largest Y1 in the layer. The search starts at 0, so an empty array, or one whose
    ''' Y1 values are all below zero, returns 0.
    ''' </summary>
    Private Function FindTopOfLayer(ByVal vLayer() As modTGLineUtils.TempEntityInfo) As Double

        'function used to find the top of the top DLO in the layer.
        On Error GoTo ErrorHandler

        Dim dTopOfLayer As Double
        dTopOfLayer = 0

        Dim x As Integer

        For x = 0 To vLayer.Length - 1

            If vLayer(x).Y1 > dTopOfLayer Then
                dTopOfLayer = vLayer(x).Y1
            End If
        Next x
        Return dTopOfLayer

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.FindTopOfLayer(vLayer)", vLayer, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

End Class
