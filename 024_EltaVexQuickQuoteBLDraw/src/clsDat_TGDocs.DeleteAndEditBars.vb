' Manages the bar and temporary-line entities of the shared DXF drawing `g_oDXFReader` and renders
' that drawing into each document's picture box. Bars are tracked in typed entity lists and in
' partner pairs. Selection is shown by colour: red means selected and blue means normal, and the
' delete, deselect, edit and query methods all rely on that convention. `EntityDataSetup`
' normalises every line and solid and collects the DLO-layer indexes. It also sets
' `m_bCurrentSetFlg`, which gates what `DLOArray` and `HorzDLOArray` return. `DrawDXF` then paints
' the current drawing state into the keyed document's picture box.
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports WW.Math.Extensions

Partial Friend Class clsDat_TGDocs : Inherits ObjectModel.KeyedCollection(Of String, clsDat_TGDoc)

#Region "Delete/Deselect"

    ''' <summary>
    ''' Walks the list backwards so that `RemoveAt(i)` does not shift entries still to be visited.
    ''' Each matched entity is removed both from the drawing and from the list. A colour equal to
    ''' `EntityColor.None` matches every entity; any other colour removes only entities of exactly
    ''' that colour and leaves the rest in the list.
    ''' </summary>
    Private Sub RemoveBarIndexes(lst As List(Of DxfEntity), Optional color As EntityColor = Nothing)

        On Error GoTo ProcErr
        Dim en As DxfEntity
        For i As Integer = lst.Count - 1 To 0 Step -1
            en = lst(i)
            If color = EntityColor.None OrElse color = en.Color Then
                g_oDXFReader.Entities.Remove(en)
                lst.RemoveAt(i)
            End If
        Next
        ' With the match-all colour the loop has already emptied the list, and `Clear` guarantees
        ' it ends empty.
        If color = EntityColor.None Then
            lst.Clear()
        End If

        Exit Sub
ProcErr:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.RemoveBarIndexes(lst,color)", New Object() {lst, color})
    End Sub


    ''' <summary>
    ''' Chooses one of four modes. `removeAllBars` wipes every tracked list and all partner pairs.
    ''' The default `Integer.MinValue` removes only the red (selected) entities. A value of -1
    ''' removes only the temporary entities. Any other valid index deletes that single entity.
    ''' Returns `True` only when the end is reached; the I-beam-only and A-frame window types exit
    ''' early with the default `False`.
    ''' </summary>
    Public Function DeleteBar(Optional removeAllBars As Boolean = False,
                              Optional barIndexToRemove As Integer = Integer.MinValue) As Boolean

        Dim selectedBarPartners As BarPartners()
        Dim ctr As Integer
        Dim selectedEntity As DxfEntity

        On Error GoTo ProcErr
        If g_WinType = WindowTypes.ibeamOnly OrElse g_WinType = WindowTypes.aframe Then Exit Function

        If removeAllBars Then 'NEW
            RemoveBarIndexes(m_arcBarIndexes)
            RemoveBarIndexes(m_ellipseBarIndexes)
            RemoveBarIndexes(m_circleBarIndexes)
            RemoveBarIndexes(m_gothicBarIndexes)
            RemoveBarIndexes(m_horzFullBarIndexes)
            RemoveBarIndexes(m_horzSegBarIndexes)
            RemoveBarIndexes(m_offsetFullBarIndexes)
            RemoveBarIndexes(m_offsetSegBarIndexes)
            RemoveBarIndexes(m_vertFullBarIndexes)
            RemoveBarIndexes(m_vertSegBarIndexes)
            RemoveBarIndexes(m_tempEntityIndexes)
            ' An array declared with upper bound -1 is empty, so no partner pairs survive a full
            ' wipe.
            ReDim m_nPartnerArray(-1)
        ElseIf barIndexToRemove = Integer.MinValue Then 'OLD
            RemoveBarIndexes(m_arcBarIndexes, EntityColors.Red)
            RemoveBarIndexes(m_ellipseBarIndexes, EntityColors.Red)
            RemoveBarIndexes(m_circleBarIndexes, EntityColors.Red)
            RemoveBarIndexes(m_gothicBarIndexes, EntityColors.Red)
            RemoveBarIndexes(m_horzFullBarIndexes, EntityColors.Red)
            RemoveBarIndexes(m_horzSegBarIndexes, EntityColors.Red)
            RemoveBarIndexes(m_offsetFullBarIndexes, EntityColors.Red)
            RemoveBarIndexes(m_offsetSegBarIndexes, EntityColors.Red)
            RemoveBarIndexes(m_vertFullBarIndexes, EntityColors.Red)
            RemoveBarIndexes(m_vertSegBarIndexes, EntityColors.Red)
            RemoveBarIndexes(m_tempEntityIndexes, EntityColors.Red)

            'delete selected arcs from barpartner array
            If m_arcBarIndexes.Count > 0 Then
                ' Rebuilds the partner array keeping only pairs whose two entities are both still
                ' in the arc list. The loop runs backwards, so the kept pairs end up in reverse
                ' order. Example: pairs A, B and C where B's second arc was red and removed gives
                ' the new array C, A.
                ReDim selectedBarPartners(-1)
                ctr = 0

                For i As Integer = m_nPartnerArray.Length - 1 To 0 Step -1
                    If m_arcBarIndexes.Contains(m_nPartnerArray(i).Entity1) AndAlso m_arcBarIndexes.Contains(m_nPartnerArray(i).Entity2) Then
                        ReDim Preserve selectedBarPartners(ctr)
                        selectedBarPartners(ctr).Entity1 = m_nPartnerArray(i).Entity1
                        selectedBarPartners(ctr).Entity2 = m_nPartnerArray(i).Entity2
                        ctr += 1
                    End If
                Next

                m_nPartnerArray = selectedBarPartners
            Else
                ' With no arcs left, no pair can survive, so the partner array is simply emptied.
                ReDim m_nPartnerArray(-1)
            End If
        ElseIf barIndexToRemove = -1 Then 'temp entityIndexes
            ' -1 is the marker for the temporary lines added by `DrawTempLine`, whatever their
            ' colour.
            RemoveBarIndexes(m_tempEntityIndexes)
        ElseIf ValidPointer(barIndexToRemove) Then 'delete index
            ' The entity is fetched by index before anything is removed, because `RemoveAt` at the
            ' end shifts the later indexes. It is then dropped from every typed list, since the
            ' caller's index does not say which list holds it.
            selectedEntity = g_oDXFReader.Entities(barIndexToRemove)

            m_arcBarIndexes.Remove(selectedEntity)
            m_ellipseBarIndexes.Remove(selectedEntity)
            m_circleBarIndexes.Remove(selectedEntity)
            m_gothicBarIndexes.Remove(selectedEntity)
            m_horzFullBarIndexes.Remove(selectedEntity)
            m_horzSegBarIndexes.Remove(selectedEntity)
            m_offsetFullBarIndexes.Remove(selectedEntity)
            m_offsetSegBarIndexes.Remove(selectedEntity)
            m_vertFullBarIndexes.Remove(selectedEntity)
            m_vertSegBarIndexes.Remove(selectedEntity)
            m_tempEntityIndexes.Remove(selectedEntity)

            'delete selected arcs from barpartner array
            ReDim selectedBarPartners(-1)
            ctr = 0

            For i As Integer = m_nPartnerArray.Length - 1 To 0 Step -1
                If m_arcBarIndexes.Contains(m_nPartnerArray(i).Entity1) AndAlso m_arcBarIndexes.Contains(m_nPartnerArray(i).Entity2) Then
                    ReDim Preserve selectedBarPartners(ctr)
                    selectedBarPartners(ctr).Entity1 = m_nPartnerArray(i).Entity1
                    selectedBarPartners(ctr).Entity2 = m_nPartnerArray(i).Entity2
                    ctr += 1
                End If
            Next

            m_nPartnerArray = selectedBarPartners

            ' Removal from the drawing happens last, after the lists and partner pairs no longer
            ' refer to the entity.
            g_oDXFReader.Entities.RemoveAt(barIndexToRemove)
        End If

        DeleteBar = True

        Exit Function
ProcErr:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.DeleteBar(bDoAll,vSpecific)", New Object() {removeAllBars, barIndexToRemove})
    End Function


    ''' <summary>
    ''' Restores red (selected) entities to blue. -1 resets every red entity in the drawing; a valid
    ''' index sets that one entity to blue whatever its current colour. An invalid index does
    ''' nothing but still returns `True`.
    ''' </summary>
    Public Function DeselectBar(barIndex As Integer) As Boolean

        On Error GoTo ProcErr
        If g_WinType = WindowTypes.ibeamOnly OrElse g_WinType = WindowTypes.aframe Then Exit Function

        If g_oDXFReader Is Nothing OrElse g_oDXFReader.Entities.Count = 0 Then Exit Function

        If barIndex = -1 Then        'Reset All Bars to normal color
            For Each en As DxfEntity In g_oDXFReader.Entities
                If en.Color = EntityColors.Red Then
                    en.Color = EntityColors.Blue
                End If
            Next
        ElseIf ValidPointer(barIndex) Then
            g_oDXFReader.Entities(barIndex).Color = EntityColors.Blue
        End If

        ' Returning here keeps control from falling into the error handler below.
        Return True
ProcErr:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.DeselectBar(barIndex)", New Object() {barIndex})
    End Function

#End Region


#Region "Draw/Edit"

    ''' <summary>
    ''' Returns `Nothing` until `EntityDataSetup` has set `m_bCurrentSetFlg`; after that it returns
    ''' the DLO-layer entity indexes collected there.
    ''' </summary>
    Public ReadOnly Property DLOArray() As Integer()
        Get
            If Not m_bCurrentSetFlg Then Return Nothing

            Return m_vaDLOArray
        End Get
    End Property

    ''' <summary>
    ''' Layers are activated for the line item before the `Nothing` check, so the layer step runs
    ''' even for an unknown key. Drawing only proceeds when the key names both a line item and a
    ''' document that has a picture box.
    ''' </summary>
    Public Sub DrawDXF(Optional key As String = "", Optional bSaveFile As Boolean = False)

        On Error GoTo ProcErr
        Dim oBLLineItem As Interfaces.BLDraw.IBLLineItem
        Dim oDocs As clsDat_TGDoc 'Corresponding docs entry for key given
        Dim oImg As Bitmap
        Dim oPicBox As PictureBox

        oBLLineItem = g_clsLineItems(key)

        'Activate the needed layers for the current style/shape
        DrawingFunctions.ActivateLayers(g_oDXFReader, oBLLineItem, g_WinType)

        If Not oBLLineItem Is Nothing Then 'redraw image on form

            oDocs = Nothing

            If Count <= 0 OrElse Not Contains(key) Then Exit Sub

            oDocs = Item(key)

            'Draw Image
            If oDocs.PicBox Is Nothing Then Exit Sub

            oPicBox = oDocs.PicBox

            ' `Bitmap` rejects zero width or height, so a collapsed or minimised picture box skips
            ' drawing entirely.
            If oPicBox.ClientSize.Width = 0 OrElse oPicBox.ClientSize.Height = 0 Then Exit Sub

            oImg = New Bitmap(oPicBox.ClientSize.Width, oPicBox.ClientSize.Height)

            DrawingFunctions.DrawToImage(g_oDXFReader, oImg)
            oPicBox.Image = oImg

            If bSaveFile Then
                ' The copy goes to the temp directory under the document's original file name, so
                ' repeated saves overwrite the same file.
                DrawingFunctions.SaveDxf(g_oDXFReader, IO.Path.Combine(g_sTempDir, IO.Path.GetFileName(oDocs.FileLoadName)))
            End If
        End If

        Exit Sub
ProcErr:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.DrawDXF(key,bSaveFile)", New Object() {key, bSaveFile})
    End Sub

    ''' <summary>
    ''' Adds one line to the drawing and returns its entity index, which can later be passed to
    ''' `DeleteBar` or `EditBar`. The default draws a red bar-layer line; `bLine` draws a cyan line
    ''' on the GLASS layer. Returns -1 if an error occurs before the index is found.
    ''' </summary>
    Public Function DrawTempLine(dX1 As Double, dY1 As Double, dX2 As Double, dY2 As Double, Optional bLine As Boolean = False) As Integer

        On Error GoTo ProcErr
        DrawTempLine = -1
        Dim tCol As EntityColor
        Dim tLay As String

        If Not bLine Then
            tCol = EntityColors.Red
            tLay = "BARLAYER"
        Else
            tCol = EntityColors.Cyan
            tLay = "GLASS"
        End If

        ' Coordinates pass through the same `SetupLineValues` step that `EntityDataSetup` applies
        ' to existing lines, keeping new and loaded lines consistent.
        SetupLineValues(dX1, dY1, dX2, dY2)

        Dim newLine As New DxfLine(New Point2D(dX1, dY1), New Point2D(dX2, dY2))
        Dim newIndex As Integer

        newLine.Layer = g_oDXFReader.Layers.Item(tLay)
        newLine.Color = tCol

        g_oDXFReader.Entities.Add(newLine)
        ' A handle is assigned only after the line is in the entity collection, and the index is
        ' then read back from that collection.
        g_oDXFReader.SetHandle(newLine)
        newIndex = g_oDXFReader.Entities.IndexOf(newLine)

        ' Tracking the line here is what lets `DeleteBar(barIndexToRemove:=-1)` remove every
        ' temporary line at once.
        m_tempEntityIndexes.Add(newLine)

        Return newIndex
ProcErr:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.DrawTempLine(dX1,dY1,dX2,dY2,bLine)", New Object() {dX1, dY1, dX2, dY2, bLine})

    End Function

    ''' <summary>
    ''' Moves a straight bar so that it is centred on the given coordinate and keeps
    ''' `g_dCurrentBarSize` as its thickness. Returns `False` for an invalid index or a non-solid
    ''' entity.
    ''' </summary>
    Public Function EditBar(nBarIndex As Integer, dX As Double, dY As Double) As Boolean

        On Error GoTo ProcErr
        If Not ValidPointer(nBarIndex) Then Return False

        Dim oSolid As DxfSolid

        oSolid = GetSolidEntity(nBarIndex)

        If oSolid Is Nothing Then Exit Function

        ' A solid counts as horizontal when points 0 and 1 share a Y and points 2 and 3 share a Y.
        ' Example: with dY = 10 and bar size 2, the top edge goes to 11 and the bottom edge to 9,
        ' while every X is kept.
        If oSolid.Points(0).Y = oSolid.Points(1).Y AndAlso
               oSolid.Points(2).Y = oSolid.Points(3).Y Then 'Horizontal Bar

            oSolid.Points(0) = New Point3D(oSolid.Points(0).X, dY + g_dCurrentBarSize / 2, 0)
            oSolid.Points(1) = New Point3D(oSolid.Points(1).X, dY + g_dCurrentBarSize / 2, 0)
            oSolid.Points(2) = New Point3D(oSolid.Points(2).X, dY - g_dCurrentBarSize / 2, 0)
            oSolid.Points(3) = New Point3D(oSolid.Points(3).X, dY - g_dCurrentBarSize / 2, 0)

        ElseIf oSolid.Points(0).X = oSolid.Points(1).X AndAlso
               oSolid.Points(2).X = oSolid.Points(3).X Then 'Vertical Bar

            oSolid.Points(0) = New Point3D(dX + g_dCurrentBarSize / 2, oSolid.Points(0).Y, 0)
            oSolid.Points(1) = New Point3D(dX + g_dCurrentBarSize / 2, oSolid.Points(1).Y, 0)
            oSolid.Points(2) = New Point3D(dX - g_dCurrentBarSize / 2, oSolid.Points(2).Y, 0)
            oSolid.Points(3) = New Point3D(dX - g_dCurrentBarSize / 2, oSolid.Points(3).Y, 0)

        End If

        ' An edited bar that was selected is deselected, and `LoadBarInfo` runs only in that case.
        If oSolid.Color = EntityColors.Red Then
            oSolid.Color = EntityColors.Blue

            LoadBarInfo(nBarIndex)
        End If

        Return True
ProcErr:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.EditBar(nBarIndex,dX,dY)", New Object() {nBarIndex, dX, dY})
    End Function


    ''' <summary>
    ''' Every line and solid is passed through its `Setup` routine and written back with Z forced to
    ''' 0. The indexes of DLO-layer entities are collected on the way. Nothing happens when the
    ''' drawing is empty or the window type is I-beam-only or A-frame.
    ''' </summary>
    Private Sub EntityDataSetup()

        On Error GoTo ProcErr
        If g_WinType = WindowTypes.ibeamOnly OrElse g_WinType = WindowTypes.aframe Then Exit Sub

        If g_oDXFReader.Entities.Count <= 0 Then Exit Sub

        Dim bRailToSave As Boolean
        Dim oEntity As DxfEntity
        Dim dX1 As Double = 0
        Dim dX2 As Double
        Dim dX3 As Double
        Dim dX4 As Double
        Dim dY1 As Double = 0
        Dim dY2 As Double
        Dim dY3 As Double
        Dim dY4 As Double
        Dim i As Integer
        Dim nEntity As Integer
        Dim vRails As Object
        Dim oline As DxfLine
        Dim oSolid As DxfSolid
        Dim vaDLO() As TempEntityInfo 'UDT array of temp line and barpartners

        ReDim m_vaDLOArray(-1)

        i = 0
        nEntity = 0

        For nEntity = 0 To g_oDXFReader.Entities.Count - 1
            oEntity = g_oDXFReader.Entities(nEntity)
            Select Case oEntity.EntityType
                Case "LINE"
                    oline = oEntity
                    dX1 = oline.Start.X
                    dY1 = oline.Start.Y
                    dX2 = oline.End.X
                    dY2 = oline.End.Y

                    SetupLineValues(dX1, dY1, dX2, dY2)

                    oline.Start = New Point3D(dX1, dY1, 0)
                    oline.End = New Point3D(dX2, dY2, 0)

                Case "SOLID"
                    oSolid = oEntity
                    dX1 = oSolid.Points(0).X
                    dY1 = oSolid.Points(0).Y
                    dX2 = oSolid.Points(1).X
                    dY2 = oSolid.Points(1).Y
                    dX3 = oSolid.Points(2).X
                    dY3 = oSolid.Points(2).Y
                    dX4 = oSolid.Points(3).X
                    dY4 = oSolid.Points(3).Y

                    SetupSolidValues(dX1, dY1, dX2, dY2, dX3, dY3, dX4, dY4)

                    oSolid.Points(0) = New Point3D(dX1, dY1, 0)
                    oSolid.Points(1) = New Point3D(dX2, dY2, 0)
                    oSolid.Points(2) = New Point3D(dX3, dY3, 0)
                    oSolid.Points(3) = New Point3D(dX4, dY4, 0)

            End Select

            ' `m_vaDLOArray` grows by one slot for each DLO entity, so its order follows entity
            ' order in the drawing.
            If oEntity.Layer IsNot Nothing AndAlso oEntity.Layer.Name = "DLO" Then
                ReDim Preserve m_vaDLOArray(i)
                m_vaDLOArray(i) = nEntity
                i += 1
            End If
        Next nEntity

        'set up DLO coords
        If i > 0 Then

            vRails = Nothing

            'if the rails were previously stored for the calculation, then don't recalculate again.
            vRails = g_clsLineItems(g_sKeyName).RailArray

            ' The first element of the stored rail array acts as a flag. Virtual DLOs are rebuilt
            ' only when no rail array exists or that flag is `False`.
            If vRails Is Nothing Then
                bRailToSave = True
            ElseIf Not CBool(CType(vRails, Object())(0)) Then
                bRailToSave = True
            End If

            If bRailToSave Then
                'Virtual DLO's
                Call Load_Lines(vaDLO, Nothing)
                If Not (vaDLO) Is Nothing Then m_vaVirtualDLOArray = vaDLO
                If m_vaVirtualDLOArray IsNot Nothing Then Call PopulateDLOsXCoords(m_vaVirtualDLOArray)
            End If

            ' If no DLO entity was found, `ProcessDLO` is not called and `m_bDLOFlg` keeps
            ' whatever value it already had.
            m_bDLOFlg = ProcessDLO()
        End If

        ' `m_bCurrentSetFlg` is only ever set to `True` here and never cleared, so once set, the
        ' DLO property getters keep returning data.
        If m_bDLOFlg Then
            m_bCurrentSetFlg = True
        End If

        Exit Sub
ProcErr:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.EntityDataSetup")

    End Sub

    ''' <summary>
    ''' Converts a picture-box pixel position, passed by reference, into drawing units. Y is flipped
    ''' because screen Y grows downward. Example: box height 400, scale 2, click (100, 300) gives
    ''' (50, 50).
    ''' </summary>
    Public Function GetPoint(ByRef sngX As Single, ByRef sngY As Single) As Boolean

        On Error GoTo ProcErr
        sngX = sngX / g_ScaleFactor
        sngY = (moPictureBox.ClientSize.Height - sngY) / g_ScaleFactor

        GetPoint = True

        Exit Function
ProcErr:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.GetPoint(sngX,sngY)", New Object() {sngX, sngY})
    End Function

    ''' <summary>
    ''' Gated by `m_bCurrentSetFlg` in the same way as `DLOArray`.
    ''' </summary>
    Public ReadOnly Property HorzDLOArray() As Integer()
        Get
            If m_bCurrentSetFlg Then
                HorzDLOArray = m_vaHorzDLO
            Else
                HorzDLOArray = Nothing
            End If
        End Get
    End Property

#End Region


    ''' <summary>
    ''' A bar counts as selected exactly when its colour is red; an invalid index gives `False`.
    ''' </summary>
    Public Function IsBarSelected(nBarIndex As Integer) As Boolean

        On Error GoTo ProcErr
        If Not ValidPointer(nBarIndex) Then
            Return False
        Else
            With g_oDXFReader.Entities(nBarIndex)
                Return .Color = EntityColors.Red
            End With
        End If
ProcErr:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.IsBarSelected(nBarIndex)", New Object() {nBarIndex})
    End Function

    ''' <summary>
    ''' Returns `Nothing` for an empty or unknown key instead of letting the base collection throw.
    ''' `DrawDXF` relies on this lookup.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(key As String) As clsDat_TGDoc
        Get
            On Error GoTo ProcErr
            If String.IsNullOrEmpty(key) OrElse Not Contains(key) Then Return Nothing
            Return MyBase.Item(key)
ProcErr:
            If ErrMustStop() Then Resume
            ErrorIn("clsDat_TGDocs.Item(key)", key)

        End Get
    End Property

    ''' <summary>
    ''' An index outside 0 to `Count - 1` returns `Nothing` instead of raising the base collection's
    ''' range error.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(index As Integer) As clsDat_TGDoc
        Get
            On Error GoTo ProcErr
            If index < 0 OrElse index >= Count Then Return Nothing

            Return MyBase.Item(index)
ProcErr:
            If ErrMustStop() Then Resume
            ErrorIn("clsDat_TGDocs.Item(index)", index)
        End Get
    End Property


End Class
