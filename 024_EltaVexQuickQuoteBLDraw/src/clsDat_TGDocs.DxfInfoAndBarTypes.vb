' Keeps a keyed collection of drawing documents, each found by its KeyName, and works on the
' shared DXF model held in g_oDXFReader. SaveDXFInfo copies a model and its extent-based size into
' the matching item. LoadDXFInfo hands that model back after adding the bar layer and dashed line
' type, or, when no item exists, builds an empty model sized from the line item's dimensions.
' Other methods read g_oDXFReader to switch on layers for a section view, record glass-layer
' entity indexes, count DLO lines, draw border lines and tell which bar set an entity belongs to.
' Most methods use an On Error GoTo handler that resumes the failing line when ErrMustStop returns
' True, and otherwise reports through ErrorIn with the method name.
Imports System.Collections.ObjectModel
Imports System.IO
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Shared
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model.Tables
Imports WW.Math

Partial Class clsDat_TGDocs : Inherits KeyedCollection(Of String, clsDat_TGDoc)

    ''' <summary>
    ''' Enables just those layers that are named in m_vSection_Layer and carry at least one entity,
    ''' then writes the model to sectmp.dxf in g_sTempDir. With no section layer array it returns
    ''' before any layer is touched.
    ''' </summary>
    Public Sub Show_Section_Info()
        On Error GoTo ERROR_HANDLER

        Dim bLayerOn As Boolean, i, j As Integer
        Dim sLayerName As String
        Dim objLayer As DxfLayer
        Dim objEntity As DxfEntity
        Dim llLayer As DxfLayer

        If m_vSection_Layer Is Nothing Then
            Exit Sub
        Else
            ' j holds the name count, so the inner loop runs t from 0 to j - 1. An empty array
            ' gives j = 0, and no layer is enabled.
            j = m_vSection_Layer.Length()
        End If
        '---------------------------------------------------------------------
        'let's set all layer to off first...
        '---------------------------------------------------------------------
        For Each objLayer In g_oDXFReader.Layers
            ' Every layer is disabled first, so layers missing from the section list stay off in
            ' the saved file.
            objLayer.Enabled = False
        Next

        For i = 0 To g_oDXFReader.Entities.Count - 1
            objEntity = g_oDXFReader.Entities(i)
            ' StripNulls is applied to the entity's layer name before it is compared with the
            ' section names.
            sLayerName = StringFunctions.StripNulls(objEntity.Layer.Name)
            bLayerOn = False
            For t As Integer = 0 To j - 1
                ' The match against the section list ignores case.
                If String.Equals(m_vSection_Layer(t), sLayerName, StringComparison.OrdinalIgnoreCase) Then
                    bLayerOn = True
                    Exit For
                End If
            Next
            ' GLASS and ENUMERATION stay off even when they are listed.
            If bLayerOn And sLayerName <> "GLASS" And sLayerName <> "ENUMERATION" Then
                ' The matching layer is enabled once for every entity on it, so a layer with many
                ' entities is set repeatedly, with the same result.
                For Each llLayer In g_oDXFReader.Layers
                    If llLayer.Name = sLayerName Then
                        llLayer.Enabled = True
                    End If
                Next
            End If
        Next

        ' The saved file carries the layer states set above, and g_oDXFReader keeps them
        ' afterwards as well.
        DrawingFunctions.SaveDxf(g_oDXFReader, Path.Combine(g_sTempDir, "sectmp.dxf"))

        Exit Sub
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.Show_Section_Info")

    End Sub

    ''' <summary>
    ''' Collects, in model order, the index of every entity on layer GLASS and gives the same array
    ''' to objDraw.GlassLines and m_nGlassLine. The GLASS layer itself is disabled first.
    ''' </summary>
    Private Sub StoreGlassLine(objDraw As clsDat_TGDoc)
        On Error GoTo ERROR_HANDLER

        Dim j, z As Integer
        ' Starts as an empty array, so a model with no GLASS entities yields a zero-length array
        ' rather than Nothing.
        Dim vLine() As Integer = {}
        For Each objLayer As DxfLayer In g_oDXFReader.Layers
            If objLayer.Name = "GLASS" Then
                objLayer.Enabled = False
            End If
        Next

        ' j is the last filled slot, and starting at -1 makes the first ReDim Preserve create one
        ' element. For example, GLASS entities at indexes 3 and 7 give {3, 7}.
        j = -1
        z = g_oDXFReader.Entities.Count

        For i As Integer = 0 To z - 1
            Dim dxfEntity As DxfEntity = g_oDXFReader.Entities(i)
            ' Entities without a layer are skipped rather than dereferenced.
            If dxfEntity.Layer IsNot Nothing AndAlso dxfEntity.Layer.Name = "GLASS" Then
                j += 1
                ReDim Preserve vLine(j)
                vLine(j) = i
            End If
            dxfEntity = Nothing
        Next
        objDraw.GlassLines = vLine
        Erase m_nGlassLine
        ' Both fields now refer to the same array object.
        m_nGlassLine = vLine
        Exit Sub

ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.StoreGlassLine(objDraw)", objDraw)
    End Sub


    ''' <summary>
    ''' Returns False as soon as any entity in g_oDXFReader is green, and True otherwise, including
    ''' for an empty entity list.
    ''' </summary>
    Private Function No_Casement() As Boolean
        On Error GoTo ERROR_HANDLER

        Dim i As Integer

        With g_oDXFReader.Entities
            For i = 0 To .Count() - 1
                If CType(.Item(i), DxfEntity).Color = EntityColors.Green Then
                    No_Casement = False
                    Exit Function
                End If
            Next
            No_Casement = True
        End With

        Exit Function
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.No_Casement")

    End Function
    ''' <summary>
    ''' Draws a bottom edge and a right edge with DrawTempLine. With m_dX1 = 0, m_dY1 = 0, width 10
    ''' and height 5, the first line runs from (0, -0.75) to (10.75, -0.75), and the second runs
    ''' from (10.75, -0.75) up to (10.75, 4.25).
    ''' </summary>
    Private Sub SetBorder()
        On Error GoTo ERROR_HANDLER

        DrawTempLine(m_dX1, m_dY1 - 0.75, m_dX1 + m_dDrawingSize_W + 0.75, m_dY1 - 0.75, True)
        DrawTempLine(m_dX1 + m_dDrawingSize_W + 0.75, m_dY1 - 0.75, m_dX1 + m_dDrawingSize_W + 0.75, m_dY1 - 0.75 + m_dDrawingSize_H, True)

        Exit Sub
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.SetBorder")

    End Sub
    ''' <summary>
    ''' Counts the DLO-layer entities by type and sets g_nTG_DLOCount from the line count alone, at
    ''' four lines per unit: 4, 8, 12 and 16 lines give 1, 2, 3 and 4.
    ''' </summary>
    Private Sub DLO_Count()
        On Error GoTo ERROR_HANDLER

        Dim line, arc, ellipse, circle As Integer

        ' An empty model leaves g_nTG_DLOCount unchanged.
        If g_oDXFReader.Entities.Count <= 0 Then Exit Sub

        line = 0 : arc = 0 : ellipse = 0 : circle = 0
        For i As Integer = 0 To g_oDXFReader.Entities.Count - 1
            Dim objEntity As DxfEntity = g_oDXFReader.Entities(i)
            Dim dxfEntityLayerName As String = objEntity.Layer.Name
            If String.IsNullOrEmpty(dxfEntityLayerName) Then dxfEntityLayerName = Nothing
            If dxfEntityLayerName = "DLO" Then
                Select Case objEntity.EntityType
                    Case Is = "LINE" : line += 1
                    Case Is = "ARC" : arc += 1
                    Case Is = "ELLIPSE" : ellipse += 1
                    Case Is = "CIRCLE" : circle += 1
                End Select
            End If
        Next

        ' Any other line count, such as 0 or 20, leaves g_nTG_DLOCount as it was.
        If line = 16 Then
            g_nTG_DLOCount = 4
        ElseIf line = 12 Then
            g_nTG_DLOCount = 3
        ElseIf line = 8 Then
            g_nTG_DLOCount = 2
        ElseIf line = 4 Then
            g_nTG_DLOCount = 1
        End If
        Exit Sub
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.DLO_Count")
    End Sub

    ''' <summary>
    ''' Normalizes a model. LINE, ARC, CIRCLE, SOLID and ELLIPSE entities are coloured by layer:
    ''' black for 0, DLO, HANDING and HAND_*, cyan for GLASS, and blue for BARLAYER. TEXT and MTEXT
    ''' move to a black ENUMERATION layer, and every other entity type is removed.
    ''' </summary>
    Private Shared Sub CleanDXF(model As DxfModel)
        On Error GoTo ERROR_HANDLER

        Dim layerENUM As DxfLayer = AddLayer(model, "ENUMERATION", Colors.Black, model.LineTypes("Continuous"), False)
        ' Walking backwards lets Remove delete the current entity without shifting the indexes
        ' still to be visited.
        For i = model.Entities.Count() - 1 To 0 Step -1
            Dim dxfEntity As DxfEntity = model.Entities(i)
            Select Case dxfEntity.EntityType
                Case "LINE", "ARC", "CIRCLE", "SOLID", "ELLIPSE"
                    Dim dxfLayer As DxfLayer = dxfEntity.Layer
                    ' Select Case True runs only the first branch that matches, and entities on
                    ' any other layer keep their colour.
                    Select Case True
                        Case String.Equals(dxfLayer.Name, "0", StringComparison.OrdinalIgnoreCase)
                            dxfEntity.Color = EntityColors.Black
                        Case String.Equals(dxfLayer.Name, "DLO", StringComparison.OrdinalIgnoreCase)
                            dxfEntity.Color = EntityColors.Black
                        Case String.Equals(dxfLayer.Name, "GLASS", StringComparison.OrdinalIgnoreCase)
                            dxfEntity.Color = EntityColors.Cyan
                        Case String.Equals(dxfLayer.Name, "BARLAYER", StringComparison.OrdinalIgnoreCase)
                            dxfEntity.Color = EntityColors.Blue
                        Case String.Equals(dxfLayer.Name, "HANDING", StringComparison.OrdinalIgnoreCase), dxfLayer.Name.StartsWith("HAND_", StringComparison.OrdinalIgnoreCase)
                            dxfEntity.Color = EntityColors.Black
                    End Select
                Case "TEXT", "MTEXT"
                    dxfEntity.Color = EntityColors.Black
                    dxfEntity.Layer = layerENUM
                Case Else
                    model.Entities.Remove(dxfEntity)
            End Select
        Next
        Exit Sub
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.CleanDXF(model)", model)

    End Sub

    ''' <summary>
    ''' Stores the model with scale 1 and its corner at the extent minimum, with width and height
    ''' taken as absolute extent differences. For example, ExtMin (2, 3) and ExtMax (12, 8) give
    ''' CornerX 2, CornerY 3, width 10 and height 5.
    ''' </summary>
    Public Sub SaveDXFInfo(key As String, ByRef oDXFReader As DxfModel)

        On Error GoTo ERROR_HANDLER

        Dim objDraw As clsDat_TGDoc

        If String.IsNullOrEmpty(key) = False AndAlso Me.Count > 0 Then
            objDraw = Me.Item(key)
            If objDraw IsNot Nothing Then
                objDraw.Model = oDXFReader
                objDraw.ScaleX = 1
                objDraw.ScaleY = 1
                objDraw.CornerX = oDXFReader.Header.ExtMin.X
                objDraw.CornerY = oDXFReader.Header.ExtMin.Y
                objDraw.DrawingHeight = Math.Abs(oDXFReader.Header.ExtMax.Y - oDXFReader.Header.ExtMin.Y)
                objDraw.DrawingWidth = Math.Abs(oDXFReader.Header.ExtMax.X - oDXFReader.Header.ExtMin.X)
            End If
        End If

        Exit Sub
ERROR_HANDLER:
        If ErrMustStop() Then Resume

        ErrorIn("clsDat_TGDocs.SaveDXFInfo(key,oDXFReader)", New Object() {key, oDXFReader})

    End Sub

    ''' <summary>
    ''' Sets oDXFReader by reference. It is left untouched for an empty key, an empty collection, or
    ''' a missing item whose line item lacks positive DimensionA and DimensionB.
    ''' </summary>
    Public Sub LoadDXFInfo(key As String, ByRef oDXFReader As DxfModel)
        On Error GoTo ERROR_HANDLER

        If String.IsNullOrEmpty(key) = False AndAlso Me.Count > 0 Then
            Dim objDraw As clsDat_TGDoc = Nothing
            If Me.Contains(key) Then objDraw = Me.Item(key)
            If objDraw IsNot Nothing Then
                oDXFReader = objDraw.Model

                ' The bar layer and the dashed line type are added on every load, after the stored
                ' model is handed back.
                AddBarLayer(oDXFReader)
                AddLineType_DASHED(oDXFReader)
            Else
                'Check to see if this line item has a BLDraw
                Dim li As IBLLineItem = g_clsLineItems(key)
                If li IsNot Nothing AndAlso li.DimensionA > 0 AndAlso li.DimensionB > 0 Then
                    ' As a fallback, builds a blank Dxf15 model whose extents span (0, 0) to
                    ' (DimensionA, DimensionB). For example, 36 by 48 gives extents that
                    ' SaveDXFInfo would turn into width 36 and height 48.
                    oDXFReader = New DxfModel(DxfVersion.Dxf15)
                    oDXFReader.Header.ExtMin = New Point3D(0, 0, 0)
                    oDXFReader.Header.ExtMax = New Point3D(li.DimensionA, li.DimensionB, 0)
                End If
            End If
            objDraw = Nothing
        End If

        Exit Sub
ERROR_HANDLER:
        If ErrMustStop() Then Resume

        ErrorIn("clsDat_TGDocs.LoadDXFInfo(key,oDXFReader)", New Object() {key, oDXFReader})
    End Sub
    ''' <summary>
    ''' Each item's key is its KeyName, so KeyedCollection refuses a second item with the same
    ''' KeyName.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(item As clsDat_TGDoc) As String
        Return item.KeyName
    End Function

    ''' <summary>
    ''' Returns WK_UNKNOWN when ValidPointer rejects the index. Otherwise it looks up the entity and
    ''' returns the type of the first bar set that contains it.
    ''' </summary>
    Public Function GetBarType(entityIndex As Integer) As BarWorkTypes
        On Error GoTo ERROR_HANDLER

        If Not ValidPointer(entityIndex) Then Return BarWorkTypes.WK_UNKNOWN

        Dim ent As DxfEntity
        ent = g_oDXFReader.Entities(entityIndex)

        ' The sets are tested in this order, so an entity held in several sets gets the first
        ' matching type.
        Select Case True
            Case m_horzFullBarIndexes.Contains(ent) : Return BarWorkTypes.WK_HFBAR
            Case m_horzSegBarIndexes.Contains(ent) : Return BarWorkTypes.WK_HSBAR
            Case m_vertFullBarIndexes.Contains(ent) : Return BarWorkTypes.WK_VFBAR
            Case m_vertSegBarIndexes.Contains(ent) : Return BarWorkTypes.WK_VSBAR
            Case m_offsetFullBarIndexes.Contains(ent) : Return BarWorkTypes.WK_OFFSET_FULLBAR
            Case m_offsetSegBarIndexes.Contains(ent) : Return BarWorkTypes.WK_OFFSET_SEGBAR
            Case m_arcBarIndexes.Contains(ent) : Return BarWorkTypes.WK_ARC
            Case m_ellipseBarIndexes.Contains(ent) : Return BarWorkTypes.WK_ELLIPSE
            Case m_circleBarIndexes.Contains(ent) : Return BarWorkTypes.WK_CIRCLE
            Case m_gothicBarIndexes.Contains(ent) : Return BarWorkTypes.WK_GOTHIC
            Case Else
                Return BarWorkTypes.WK_UNKNOWN
        End Select


        Exit Function
ERROR_HANDLER:
        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.GetBarType(entityIndex)", entityIndex)
    End Function

    ''' <summary>
    ''' Refuses a horizontal mirror for vertical full bars and a vertical mirror for horizontal full
    ''' bars. Every other combination returns True.
    ''' </summary>
    Public Function CanMirrorBar(entityIndex As Integer, mirrorType As BarWorkTypes) As Boolean
        On Error GoTo ERROR_HANDLER

        Dim ent As DxfEntity
        ent = g_oDXFReader.Entities(entityIndex)

        If mirrorType = BarWorkTypes.WK_HORIZMIRROR AndAlso
            Me.m_vertFullBarIndexes.Contains(ent) Then
            Return False
        End If

        If mirrorType = BarWorkTypes.WK_VERTMIRROR AndAlso
            Me.m_horzFullBarIndexes.Contains(ent) Then
            Return False
        End If

        Return True

        Exit Function
ERROR_HANDLER:

        If ErrMustStop() Then Resume

        ErrorIn("clsDat_TGDocs.CanMirrorBar(entityIndex,mirrorType)", New Object() {entityIndex, mirrorType})
    End Function

    ''' <summary>
    ''' Each Is helper fetches the entity at the index and tests its membership in a single bar set,
    ''' with no index check of its own.
    ''' </summary>
    Public Function IsHorzFullBar(entityIndex As Integer) As Boolean
        Dim ent As DxfEntity = g_oDXFReader.Entities(entityIndex)
        Return m_horzFullBarIndexes.Contains(ent)
    End Function

    Public Function IsHorzSegmentBar(entityIndex As Integer) As Boolean
        Dim ent As DxfEntity = g_oDXFReader.Entities(entityIndex)
        Return m_horzSegBarIndexes.Contains(ent)
    End Function

    Public Function IsVertFullBar(entityIndex As Integer) As Boolean
        Dim ent As DxfEntity = g_oDXFReader.Entities(entityIndex)
        Return m_vertFullBarIndexes.Contains(ent)
    End Function

    Public Function IsVertSegmentBar(entityIndex As Integer) As Boolean
        Dim ent As DxfEntity = g_oDXFReader.Entities(entityIndex)
        Return m_vertSegBarIndexes.Contains(ent)
    End Function

    Public Function IsOffsetFullBar(entityIndex As Integer) As Boolean
        Dim ent As DxfEntity = g_oDXFReader.Entities(entityIndex)
        Return m_offsetFullBarIndexes.Contains(ent)
    End Function

    Public Function IsOffsetSegmentBar(entityIndex As Integer) As Boolean
        Dim ent As DxfEntity = g_oDXFReader.Entities(entityIndex)
        Return m_offsetSegBarIndexes.Contains(ent)
    End Function

    Public Function IsArcFullBar(entityIndex As Integer) As Boolean
        Dim ent As DxfEntity = g_oDXFReader.Entities(entityIndex)
        Return m_arcBarIndexes.Contains(ent)
    End Function

    Public Function IsArcSegmentBar(entityIndex As Integer) As Boolean
        Dim ent As DxfEntity = g_oDXFReader.Entities(entityIndex)
        Return m_ellipseBarIndexes.Contains(ent)
    End Function

    Public Function IsCircleBar(entityIndex As Integer) As Boolean
        Dim ent As DxfEntity = g_oDXFReader.Entities(entityIndex)
        Return m_circleBarIndexes.Contains(ent)
    End Function
End Class
