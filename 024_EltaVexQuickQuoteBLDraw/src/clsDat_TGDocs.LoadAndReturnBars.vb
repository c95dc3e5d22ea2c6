' Loads a DXF drawing into the shared g_oDXFReader model and answers bar and DLO queries against
' it by entity index, as part of a string-keyed collection of clsDat_TGDoc documents. LoadDXF has
' to run first: it loads or reuses the model, classifies the window type, records the angle
' setting and drawing extents, and adds the layers and line type that later work relies on.
' ProcessDLO then sorts the indices in m_vaDLOArray into vertical, horizontal, offset, arc, circle
' and ellipse lists. LoadSelectedBars, LoadBarInfo and the Return functions read bars (SOLID, ARC,
' CIRCLE and ELLIPSE entities) from that same global model, so every index they take or return
' refers to whichever drawing was loaded last. Each procedure with an On Error handler passes
' errors to HuntERR31.
Imports System.Collections.ObjectModel
Imports WW.Cad.IO
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model.Tables
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Partial Friend Class clsDat_TGDocs
    Inherits KeyedCollection(Of String, clsDat_TGDoc)


    ''' <summary>
    ''' Fills m_vBarInfo as a ten-slot array. Slot 0 holds the index passed in, slot 1 the entity
    ''' type and slot 9 the handle, while slots 2 to 8 are laid out differently for solids, circles
    ''' or arcs, and ellipses. Entity types other than these leave slots 2 to 9 empty.
    ''' </summary>
    Private Sub LoadBarInfo(ByVal nBarIndex As Integer)

        On Error GoTo ProcError

        Dim nThisPartner As Integer
        Dim nBarPartner As ULong
        Dim dBarX1 As Double
        Dim dBarY1 As Double
        Dim dBarX2 As Double
        Dim dBarY2 As Double

        Dim dEntityRadius As Double
        Dim dBarPartnerEntityRadius As Double

        Dim oEntity As DxfEntity
        Dim oSolid As DxfSolid
        Dim oTmpPt As WW.Math.Point3D

        ' Index zero is treated as "no bar": m_vBarInfo becomes Nothing rather than describing
        ' entity 0, so readers must check for Nothing before indexing it.
        If nBarIndex = 0 Then
            m_vBarInfo = Nothing
            Exit Sub
        End If

        'reset
        m_vBarInfo = New Object(9) {}

        oEntity = g_oDXFReader.Entities(nBarIndex)
        m_vBarInfo(0) = nBarIndex
        m_vBarInfo(1) = oEntity.EntityType

        Select Case oEntity.EntityType
            Case "SOLID"
                oSolid = GetSolidEntity(nBarIndex)

                ' X1 comes from point 0, and X2 from the first of points 1, 2 and 3 whose rounded
                ' X differs from it. For a bar with points (0,0), (100,0), (0,2), (100,2), point 1
                ' already differs, so X2 is 100.
                oTmpPt = oSolid.Points(0)
                dBarX1 = RndDbl(oTmpPt.X, 4)
                oTmpPt = oSolid.Points(1)
                dBarX2 = RndDbl(oTmpPt.X, 4)
                If dBarX1 = dBarX2 Then
                    oTmpPt = oSolid.Points(2)
                    dBarX2 = RndDbl(oTmpPt.X, 4)
                End If
                If dBarX1 = dBarX2 Then
                    oTmpPt = oSolid.Points(3)
                    dBarX2 = RndDbl(oTmpPt.X, 4)
                End If

                ' The same search runs for Y. In the example, points 0 and 1 share Y = 0, so point
                ' 2 supplies Y2 = 2, and the pair becomes the opposite corners (0,0) and (100,2).
                oTmpPt = oSolid.Points(0)
                dBarY1 = RndDbl(oTmpPt.Y, 4)
                oTmpPt = oSolid.Points(1)
                dBarY2 = RndDbl(oTmpPt.Y, 4)
                If dBarY1 = dBarY2 Then
                    oTmpPt = oSolid.Points(2)
                    dBarY2 = RndDbl(oTmpPt.Y, 4)
                End If
                If dBarY1 = dBarY2 Then
                    oTmpPt = oSolid.Points(3)
                    dBarY2 = RndDbl(oTmpPt.Y, 4)
                End If

                ' X and Y are swapped together so the two values still describe one corner each.
                ' The result has X1 <= X2, or Y1 <= Y2 when X is not reversed. Example:
                ' (5,0),(1,2) becomes (1,2),(5,0).
                If dBarX1 > dBarX2 Then
                    SwapValue(dBarX1, dBarX2)
                    SwapValue(dBarY1, dBarY2)
                ElseIf dBarY1 > dBarY2 Then
                    SwapValue(dBarY1, dBarY2)
                    SwapValue(dBarX1, dBarX2)
                End If

                ' Solid layout: slots 2 to 5 hold the corners, slot 7 the layer name, and slots 6
                ' and 8 are zero.
                m_vBarInfo(2) = dBarX1
                m_vBarInfo(3) = dBarY1
                m_vBarInfo(4) = dBarX2
                m_vBarInfo(5) = dBarY2
                m_vBarInfo(6) = 0
                m_vBarInfo(7) = oSolid.Layer.Name
                m_vBarInfo(8) = 0
                m_vBarInfo(9) = oSolid.Handle

            Case "CIRCLE", "ARC"
                m_vBarInfo(9) = oEntity.Handle

                ' Arcs and circles come in pairs. GetBarPartner finds the other member, and
                ' IndexOf turns it back into an entity index.
                nThisPartner = g_oDXFReader.Entities.IndexOf(GetBarPartner(oEntity))

                'make sure that the base bar index is the bigger bar
                dEntityRadius = RndDbl(GetEntityInfoDouble(nBarIndex, EntityInfoTypes.Radius), 4)
                dBarPartnerEntityRadius = RndDbl(GetEntityInfoDouble(nThisPartner, EntityInfoTypes.Radius), 4)

                ' Only a strictly larger radius keeps the passed entity as the geometry source.
                ' With radii 15 and 12.5 the passed entity is used, while equal radii use the
                ' partner.
                If dEntityRadius > dBarPartnerEntityRadius Then nThisPartner = nBarIndex

                ' Circle and arc layout: slots 2 to 6 hold the centre, radius and angles of the
                ' chosen entity. The layer name in slot 7 and the handle in slot 9 always come
                ' from the passed entity, even when the geometry comes from the partner.
                m_vBarInfo(0) = nBarIndex
                m_vBarInfo(1) = oEntity.EntityType
                m_vBarInfo(2) = RndDbl(GetEntityInfoDouble(nThisPartner, EntityInfoTypes.X1), 4)
                m_vBarInfo(3) = RndDbl(GetEntityInfoDouble(nThisPartner, EntityInfoTypes.Y1), 4)
                m_vBarInfo(4) = RndDbl(GetEntityInfoDouble(nThisPartner, EntityInfoTypes.Radius), 4)
                m_vBarInfo(5) = RndDbl(GetEntityInfoDouble(nThisPartner, EntityInfoTypes.BeginAngle), 4)
                m_vBarInfo(6) = RndDbl(GetEntityInfoDouble(nThisPartner, EntityInfoTypes.EndAngle), 4)
                m_vBarInfo(7) = oEntity.Layer.Name
                m_vBarInfo(8) = 0
                m_vBarInfo(9) = oEntity.Handle

                nBarIndex = nThisPartner

            Case "ELLIPSE"
                m_vBarInfo(9) = oEntity.Handle

                ' Ellipses are paired the same way, but the larger member is chosen by
                ' SecondaryRadius instead of Radius.
                nThisPartner = g_oDXFReader.Entities.IndexOf(GetBarPartner(oEntity))

                'make sure that the base bar index is the bigger bar
                dEntityRadius = RndDbl(GetEntityInfoDouble(nBarIndex, EntityInfoTypes.SecondaryRadius), 4)
                dBarPartnerEntityRadius = RndDbl(GetEntityInfoDouble(nThisPartner, EntityInfoTypes.SecondaryRadius), 4)

                If dEntityRadius > dBarPartnerEntityRadius Then nThisPartner = nBarIndex

                ' Ellipse layout shifts the fields: slot 7 holds the end angle and the layer name
                ' moves to slot 8. Code that reads m_vBarInfo must branch on slot 1 before using
                ' slots 5 to 8.
                m_vBarInfo(0) = nBarIndex
                m_vBarInfo(1) = oEntity.EntityType
                m_vBarInfo(2) = RndDbl(GetEntityInfoDouble(nThisPartner, EntityInfoTypes.CenterX), 4)
                m_vBarInfo(3) = RndDbl(GetEntityInfoDouble(nThisPartner, EntityInfoTypes.CenterY), 4)
                m_vBarInfo(4) = RndDbl(GetEntityInfoDouble(nThisPartner, EntityInfoTypes.SecondaryRadius), 4)
                m_vBarInfo(5) = RndDbl(GetEntityInfoDouble(nThisPartner, EntityInfoTypes.MinorAxisFactor), 4)
                m_vBarInfo(6) = RndDbl(GetEntityInfoDouble(nThisPartner, EntityInfoTypes.BeginAngle), 4)
                m_vBarInfo(7) = RndDbl(GetEntityInfoDouble(nThisPartner, EntityInfoTypes.EndAngle), 4)
                m_vBarInfo(8) = oEntity.Layer.Name
                m_vBarInfo(9) = oEntity.Handle

                nBarIndex = nThisPartner

        End Select


        Exit Sub
ProcError:
        ' When ErrMustStop returns True, Resume re-executes the statement that raised the error.
        ' Otherwise ErrorIn reports the procedure name and its arguments, and execution leaves the
        ' procedure.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("clsDat_TGDocs.LoadBarInfo(nBarIndex)", New Object() {nBarIndex}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    Private Sub LoadDXF(ByVal doc As clsDat_TGDoc)

        ' LoadDXF has no error handler, so if reading the file throws, g_WinType is left as
        ' eFalseWindow.
        g_WinType = WindowTypes.eFalseWindow 'for failure trapping
        ' A model already attached to the document is used instead of reading FileLoadName again.
        If doc.Model Is Nothing Then
            g_oDXFReader = DxfReader.Read(doc.FileLoadName)
        Else
            g_oDXFReader = doc.Model
        End If

        ' The sectional flag forces eSecRail and skips window classification.
        If g_bShowSectional = True Then
            g_WinType = WindowTypes.eSecRail
        Else
            g_WinType = DrawingFunctions.GetWindowType(g_oDXFReader)
        End If


        ' CleanDXF runs only on drawings classified as a window. A false window is still given the
        ' extents, layer and line type below.
        If g_WinType <> WindowTypes.eFalseWindow Then
            CleanDXF(g_oDXFReader)
        End If

        Dim pBase As String
        ' The angle base is read as text and the angular direction as an integer, and both are
        ' combined into m_sAngleSet.
        pBase = CType(g_oDXFReader.Header.AngleBase, String)
        Dim pDir As String
        pDir = (CType(g_oDXFReader.Header.AngularDirection, Integer)).ToString
        If Not String.IsNullOrEmpty(pBase) AndAlso Not String.IsNullOrEmpty(pDir) Then

            ' Only the first character of the base decides the normalised value, so "90" and "9.5"
            ' both become "90.0". Any other first character, such as a minus sign, leaves the text
            ' unchanged.
            Dim firstDigit As String = Left(pBase, 1)
            Select Case firstDigit
                Case "0"
                    pBase = "0.0"
                Case "9"
                    pBase = "90.0"
                Case "1"
                    pBase = "180.0"
                Case "2"
                    pBase = "270.0"
            End Select

            ' The format is base, dash, direction, for example "90.0-0". If the base text is
            ' empty, m_sAngleSet keeps whatever value it had before.
            m_sAngleSet = pBase & "-" & pDir
        End If


        Dim oLayer As DxfLayer
        ' The drawing extents from the header give the corner and the size. Example: ExtMin (10,5)
        ' and ExtMax (110,65) produce the corner (10,5), width 100 and height 60.
        m_dX1 = g_oDXFReader.Header.ExtMin.X
        m_dY1 = g_oDXFReader.Header.ExtMin.Y
        m_dX2 = g_oDXFReader.Header.ExtMax.X
        m_dY2 = g_oDXFReader.Header.ExtMax.Y

        m_dCornerX = m_dX1
        m_dCornerY = m_dY1
        m_dDrawingSize_W = RndDbl(m_dX2 - m_dX1, 6)
        m_dDrawingSize_H = RndDbl(m_dY2 - m_dY1, 6)

        'get an ORIGINAL_DLOS layer in the drawing if not already present. This is used for holding the original DLOS
        If Not g_oDXFReader.Layers.Contains("ORIGINAL_DLOS") Then
            oLayer = New DxfLayer
            oLayer.Name = "ORIGINAL_DLOS"
            oLayer.Enabled = False
            g_oDXFReader.Layers.Add(oLayer)
        End If


        ' These additions run on every load, including false windows and models reused from the
        ' document.
        AddLineType_DASHED(g_oDXFReader)
        AddBarLayer(g_oDXFReader)
        AddHandingLayer(g_oDXFReader)

    End Sub

    ''' <summary>
    ''' Returns the entity indices of the bars marked red. Each solid counts once, and each arc or
    ''' circle pair counts once by its smaller member. Returns Nothing when no bar is found.
    ''' </summary>
    Private Function LoadSelectedBars() As Integer()
        On Error GoTo ProcError


        Dim bAns As Boolean

        Dim dEntityX1 As Double
        Dim dSelectedEntityX1 As Double
        Dim nPartnerBarIndex As Integer
        Dim vaSelectedBars() As Integer
        Dim nSolidCount As Integer

        Dim oEntity As DxfEntity

        Dim nBarHandle As ULong
        Dim nCircleCount As Integer

        Dim nIndx As Integer 'loop counter

        For nIndx = 0 To g_oDXFReader.Entities.Count - 1
            oEntity = g_oDXFReader.Entities(nIndx)
            ' Red colour is the selection marker. Handles and types of other colours are ignored.
            If oEntity.Color = EntityColors.Red Then
                nBarHandle = oEntity.Handle

                Select Case oEntity.EntityType
                    Case "SOLID"
                        ' The array grows by one slot per hit, so its length always equals
                        ' nSolidCount.
                        ReDim Preserve vaSelectedBars(nSolidCount)
                        vaSelectedBars(nSolidCount) = nIndx
                        nSolidCount = nSolidCount + 1
                        bAns = True

                    Case "ARC", "CIRCLE"

                        ' Red arcs and circles are counted across the whole scan, and every second
                        ' one is skipped as the partner of the one before. This relies on both
                        ' members of a pair being red and lying next to each other in that count.
                        nCircleCount = nCircleCount + 1

                        If nCircleCount = 2 Then
                            nCircleCount = 0
                            GoTo next_loop
                        End If

                        '  get the index of the partner circle
                        nPartnerBarIndex = g_oDXFReader.Entities.IndexOf(GetBarPartner(oEntity))

                        ' When no partner is found, nothing is stored, but nCircleCount has still
                        ' advanced, so the next red arc or circle is skipped.
                        If nPartnerBarIndex <> -1 Then

                            dEntityX1 = RndDbl(GetEntityInfoDouble(nPartnerBarIndex, EntityInfoTypes.Radius), 4)
                            dSelectedEntityX1 = RndDbl(GetEntityInfoDouble(nIndx, EntityInfoTypes.Radius), 4)

                            ReDim Preserve vaSelectedBars(nSolidCount)
                            ' The stored index belongs to the smaller rounded radius. With this
                            ' entity at 12.5 and its partner at 15, nIndx is stored; on a tie the
                            ' partner's index is stored.
                            If dEntityX1 > dSelectedEntityX1 Then
                                vaSelectedBars(nSolidCount) = nIndx
                            Else
                                vaSelectedBars(nSolidCount) = nPartnerBarIndex
                            End If

                            nSolidCount = nSolidCount + 1
                            bAns = True
                        End If
                    Case Else
                        'don't do anything
                End Select

            End If
next_loop:
        Next

        If bAns Then
            LoadSelectedBars = vaSelectedBars
        Else
            LoadSelectedBars = Nothing
        End If

        Exit Function
ProcError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("clsDat_TGDocs.LoadSelectedBars", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    Public Property MouseX() As Single
        Set(ByVal nValue As Single)
            m_fMouseX = nValue
        End Set
        Get
            MouseX = m_fMouseX
        End Get
    End Property

    Public Property MouseY() As Single
        Set(ByVal nValue As Single)
            m_fMouseY = nValue
        End Set
        Get
            MouseY = m_fMouseY
        End Get
    End Property

    ''' <summary>
    ''' m_vaOffsetDLO is filled by ProcessDLO with the lines that are neither vertical nor
    ''' horizontal.
    ''' </summary>
    Public ReadOnly Property OffsetDLOArray() As Integer()
        Get
            'if the selected drawing is not active then clear them out.
            'note: ANY selected entity is in a drawing that is NOT active for display
            If m_bCurrentSetFlg = True Then
                OffsetDLOArray = m_vaOffsetDLO
            Else
                OffsetDLOArray = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Sorts the entity indices in m_vaDLOArray into six lists by entity type and, for lines, by
    ''' direction. Returns True once the lists are built, or False (the default) when m_vaDLOArray
    ''' is empty and the lists are left untouched.
    ''' </summary>
    Private Function ProcessDLO() As Boolean
        On Error GoTo ProcError


        Dim nX1 As Double, nX2 As Double
        Dim nY1 As Double, nY2 As Double

        Dim nFndPtr As Integer
        Dim nLoopCounter As Integer
        Dim nMaxLoopCntr As Integer
        Dim nMaxLoopCntrV As Integer
        Dim bAns As Boolean = False

        Dim oEntity As DxfEntity
        Dim oLine As DxfLine

        Dim nVerticalDLOCount As Integer
        Dim nHorizontalDLOCount As Integer
        Dim nArcDLOCount As Integer
        Dim nOffsetDLOCount As Integer
        Dim nCircleDLOCount As Integer
        Dim nEllipseDLOCount As Integer

        nMaxLoopCntr = m_vaDLOArray.Length - 1

        'returns IF there are no DLOS!
        If nMaxLoopCntr > -1 Then
            ' The virtual entries overwrite the original indices only when both arrays have the
            ' same length. Otherwise m_vaDLOArray is used as it stands.
            If m_vaVirtualDLOArray IsNot Nothing Then
                nMaxLoopCntrV = m_vaVirtualDLOArray.Length - 1

                'Sync virtual array with original
                If nMaxLoopCntrV = nMaxLoopCntr Then
                    For nLoopCounter = 0 To nMaxLoopCntr
                        m_vaDLOArray(nLoopCounter) = m_vaVirtualDLOArray(nLoopCounter).EntityIndex
                    Next
                End If
            End If


            ' The lists are reset to zero-length arrays rather than Nothing, so after a successful
            ' run callers can read Length without a null check.
            m_vaVertDLO = New Integer() {}
            m_vaHorzDLO = New Integer() {}
            m_vaArcDLO = New Integer() {}
            m_vaOffsetDLO = New Integer() {}
            m_vaCircleDLO = New Integer() {}
            m_vaEllipseDLO = New Integer() {}

            nVerticalDLOCount = 0
            nHorizontalDLOCount = 0
            nArcDLOCount = 0
            nOffsetDLOCount = 0
            nCircleDLOCount = 0
            nEllipseDLOCount = 0

            For nLoopCounter = 0 To m_vaDLOArray.Length - 1
                nFndPtr = m_vaDLOArray(nLoopCounter)

                ' Indices that fail ValidPointer are skipped without notice, and so are entity
                ' types other than the four handled.
                If ValidPointer(nFndPtr) Then
                    oEntity = g_oDXFReader.Entities(nFndPtr)

                    Select Case oEntity.EntityType
                        Case "LINE"
                            oLine = CType(oEntity, DxfLine)

                            ' The coordinates are rounded to 8 decimals and then compared with a
                            ' 0.1 tolerance. X is tested first, so a line that passes both tests,
                            ' such as a very short one, is filed as vertical. Example: (2.0,0) to
                            ' (2.05,30) is vertical.
                            nX1 = RndDbl(oLine.Start.X, 8)
                            nX2 = RndDbl(oLine.End.X, 8)
                            nY1 = RndDbl(oLine.Start.Y, 8)
                            nY2 = RndDbl(oLine.End.Y, 8)

                            If CompareEQ(nX1, nX2, 0.1) Then
                                'vertical DLO
                                ReDim Preserve m_vaVertDLO(nVerticalDLOCount)
                                m_vaVertDLO(nVerticalDLOCount) = nFndPtr
                                nVerticalDLOCount = nVerticalDLOCount + 1
                            ElseIf CompareEQ(nY1, nY2, 0.1) Then
                                ReDim Preserve m_vaHorzDLO(nHorizontalDLOCount)
                                m_vaHorzDLO(nHorizontalDLOCount) = nFndPtr
                                nHorizontalDLOCount = nHorizontalDLOCount + 1
                            Else
                                ' Lines that pass neither test are sloped and go to the offset
                                ' list that OffsetDLOArray exposes.
                                ReDim Preserve m_vaOffsetDLO(nOffsetDLOCount)
                                m_vaOffsetDLO(nOffsetDLOCount) = nFndPtr
                                nOffsetDLOCount = nOffsetDLOCount + 1
                            End If

                        Case "ARC"
                            ReDim Preserve m_vaArcDLO(nArcDLOCount)
                            m_vaArcDLO(nArcDLOCount) = nFndPtr
                            nArcDLOCount = nArcDLOCount + 1

                        Case "CIRCLE"

                            ReDim Preserve m_vaCircleDLO(nCircleDLOCount)
                            m_vaCircleDLO(nCircleDLOCount) = nFndPtr
                            nCircleDLOCount = nCircleDLOCount + 1


                        Case "ELLIPSE"

                            ReDim Preserve m_vaEllipseDLO(nEllipseDLOCount)
                            m_vaEllipseDLO(nEllipseDLOCount) = nFndPtr
                            nEllipseDLOCount = nEllipseDLOCount + 1


                    End Select

                End If
            Next

            Return True

        End If

        Exit Function
ProcError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("clsDat_TGDocs.ProcessDLO", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    Public ReadOnly Property RatioValue() As Double
        Get
            Return m_RatioValue
        End Get
    End Property

    ''' <summary>
    ''' An empty or Nothing key, or one that is not in the collection, is ignored, so the base
    ''' Remove never sees a Nothing key.
    ''' </summary>
    Public Overloads Sub Remove(ByVal key As String)
        On Error GoTo ProcError

        If Not String.IsNullOrEmpty(key) AndAlso Contains(key) Then
            MyBase.Remove(key)
        End If

        Exit Sub
ProcError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("clsDat_TGDocs.Remove(key)", key, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' An index outside 0 to Count - 1 is ignored instead of reaching RemoveAt, which would throw.
    ''' </summary>
    Public Overloads Sub Remove(ByVal index As Integer)
        On Error GoTo ProcError

        If index >= 0 AndAlso index < Me.Count Then
            Me.RemoveAt(index)
        End If

        Exit Sub
ProcError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("clsDat_TGDocs.Remove(index)", index, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Collects the indices of every other SOLID that Do2BarsIntersect reports as crossing the bar
    ''' at nBarIndex, in drawing order. Returns Nothing when none intersect.
    ''' </summary>
    Public Function ReturnBarArray(ByVal nBarIndex As Integer, ByVal nBarType As Integer) As Integer()
        On Error GoTo ProcError

        Dim oEntity As DxfEntity
        Dim vaFillArray() As Integer = Nothing
        Dim nArrayPtr As Integer = 0

        Select Case GetBarType(nBarIndex)
            Case BarWorkTypes.eBarVerticalOffset
            Case BarWorkTypes.eBarHorizonalOffset
        End Select

        'scan the coll of SOLID's and build an array of what intersects with the nBarIndex bar
        Dim nLoopCounter As Integer
        For nLoopCounter = 0 To g_oDXFReader.Entities.Count - 1

            oEntity = g_oDXFReader.Entities(nLoopCounter)
            ' The bar itself and entities that are not solids are never compared.
            If oEntity.EntityType = "SOLID" AndAlso nBarIndex <> nLoopCounter Then

                Select Case GetBarType(nLoopCounter)
                    Case BarWorkTypes.eBarVerticalOffset
                    Case BarWorkTypes.eBarHorizonalOffset
                End Select

                If Do2BarsIntersect(g_oDXFReader.Entities(nBarIndex), g_oDXFReader.Entities(nLoopCounter)) Then
                    ReDim Preserve vaFillArray(nArrayPtr)
                    vaFillArray(nArrayPtr) = nLoopCounter
                    nArrayPtr = nArrayPtr + 1
                End If
            End If
        Next

        Return vaFillArray
        Exit Function
ProcError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("clsDat_TGDocs.ReturnBarArray(nBarIndex,nBarType)", New Object() {nBarIndex, nBarType}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Classifies one entity as a bar direction. An invalid index, an empty type or an unsupported
    ''' type returns 0.
    ''' </summary>
    Public Function ReturnBarType(ByVal nBarIndex As Integer) As BarWorkTypes
        On Error GoTo ProcError

        If Not ValidPointer(nBarIndex) Then
            Return 0
        End If

        Dim oEntity As DxfEntity
        Dim oSolid As DxfSolid

        oEntity = g_oDXFReader.Entities(nBarIndex)

        Select Case oEntity.EntityType
            Case ""
                ReturnBarType = 0
            Case "SOLID"
                'extract the values from the solid
                oSolid = CType(oEntity, DxfSolid)

                ' In a DXF SOLID, points 0–1 and points 2–3 are opposite edges. A bar (0,0),
                ' (100,0), (0,2), (100,2) therefore has equal Y on both edges and is horizontal.
                ' The horizontal test runs first.
                If CompareDbl(oSolid.Points(0).Y, oSolid.Points(1).Y) AndAlso _
                        CompareDbl(oSolid.Points(2).Y, oSolid.Points(3).Y) Then
                    Return BarWorkTypes.eBarHorizonal
                ElseIf CompareDbl(oSolid.Points(0).X, oSolid.Points(1).X) AndAlso _
                        CompareDbl(oSolid.Points(2).X, oSolid.Points(3).X) Then
                    Return BarWorkTypes.eBarVertical
                Else
                    ' Solids with neither edge pair aligned, and all curved bars, are classified
                    ' by GetBarType.
                    Return GetBarType(nBarIndex)
                End If

            Case "CIRCLE", "ARC", "ELLIPSE"
                Return GetBarType(nBarIndex)

            Case Else
                Return 0
        End Select

        Exit Function
ProcError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("clsDat_TGDocs.ReturnBarType(nBarIndex)", New Object() {nBarIndex}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Returns the indices of the solids that belong to the requested direction, in drawing order,
    ''' or Nothing when none match.
    ''' </summary>
    Public Function ReturnBarTypes(ByVal nBarType As BarWorkTypes) As Integer()
        On Error GoTo ProcError

        Dim vaFillArray() As Integer = Nothing
        Dim nArrayPtr As Integer = 0
        Dim oEntity As DxfEntity = Nothing
        'scan the coll of SOLID's and build an array of the bars that run in the passed direction
        Dim nLoopCounter As Integer
        For nLoopCounter = 0 To g_oDXFReader.Entities.Count - 1
            oEntity = g_oDXFReader.Entities(nLoopCounter)
            If oEntity.EntityType = "SOLID" Then
                ' Only eBarVertical and eBarHorizonal match anything. Any other value returns
                ' Nothing.
                Select Case nBarType
                    Case BarWorkTypes.eBarVertical

                        ' Membership is tested on the entity object itself. Offset bars, full or
                        ' segmented, are returned for both directions.
                        If m_vertFullBarIndexes.Contains(oEntity) OrElse _
                       m_vertSegBarIndexes.Contains(oEntity) OrElse _
                       m_offsetFullBarIndexes.Contains(oEntity) OrElse _
                       m_offsetSegBarIndexes.Contains(oEntity) Then

                            ReDim Preserve vaFillArray(nArrayPtr)
                            vaFillArray(nArrayPtr) = nLoopCounter
                            nArrayPtr = nArrayPtr + 1

                        End If

                    Case BarWorkTypes.eBarHorizonal
                        If m_horzFullBarIndexes.Contains(oEntity) OrElse _
                       m_horzSegBarIndexes.Contains(oEntity) OrElse _
                       m_offsetFullBarIndexes.Contains(oEntity) OrElse _
                       m_offsetSegBarIndexes.Contains(oEntity) Then

                            ReDim Preserve vaFillArray(nArrayPtr)
                            vaFillArray(nArrayPtr) = nLoopCounter
                            nArrayPtr = nArrayPtr + 1

                        End If

                End Select

            End If
        Next
        Return vaFillArray

        Exit Function
ProcError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("clsDat_TGDocs.ReturnBarTypes(nBarType)", New Object() {nBarType}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

End Class
