' Saves the active DXF drawing and manages the bars drawn on its BARLAYER: it sorts them into
' shape lists, pairs curved halves, selects them and counts them. It also finds which DLO region
' holds a point and loads one document's settings into the working state. All of this runs on
' shared state: the drawing in g_oDXFReader, the current line item picked by g_sKeyName, the
' window type g_WinType, and the member bar lists. SetWorkingDoc sets the key and window type that
' SaveFile and the drawing routines read. InitializeCustomBarHandles fills the lists that
' SelectAllBars colours. An entity's colour is its selection state: Red means selected and Blue
' means unselected. Each routine's error label calls ErrMustStop, and when that returns True,
' Resume retries the failing statement; otherwise ErrorIn receives the routine name and its
' arguments.
Imports System.Collections.ObjectModel
Imports WW.Cad.Model.Entities
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Partial Friend Class clsDat_TGDocs
    Inherits KeyedCollection(Of String, clsDat_TGDoc)

    '==============================================================================
    Public Function SaveFile(ByVal filePath As String, Optional ByVal vPrint As Boolean = False) As String

        ' Returns either the path actually written or an error text, so callers get a message
        ' instead of an exception.
        On Error GoTo ERROR_TGDocsSAVE

        Dim vCheck As Boolean
        Dim oEntity As DxfEntity
        Dim sPath As String

        ' A blank or whitespace-only path fails at once, before the drawing is touched.
        If (String.IsNullOrEmpty(Trim$(filePath))) Then
            Return "Unknown Error During File Save"
        End If

        sPath = System.IO.Path.GetDirectoryName(filePath)

        ' Files in a catalog folder are never overwritten. A normal save is refused, but a print
        ' save is redirected to g_sTempDir under the same file name, for example
        ' "C:\Catalog\A.dxf" becomes g_sTempDir\A.dxf.
        If IsCatalogFolder(sPath) Then
            If Not vPrint Then Return "File is Write Protected"

            filePath = System.IO.Path.Combine(g_sTempDir, System.IO.Path.GetFileName(filePath))
        End If

        ' vCheck is set to the opposite of the print flag and is not read again in this routine.
        vCheck = Not vPrint

        Dim ln = g_clsLineItems(g_sKeyName)

        ' Layer visibility is set from the current line item and window type before writing, so
        ' the saved file reflects them.
        DrawingFunctions.ActivateLayers(g_oDXFReader, ln, g_WinType)

        ' For any real window type, every TEXT and MTEXT entity is moved to one unit inside the
        ' drawing's lower-left extent (ExtMin + 1 on X and Y) before the save.
        If g_WinType <> WindowTypes.swNone Then
            For Each oEntity In g_oDXFReader.Entities
                Select Case oEntity.EntityType
                    Case "TEXT"
                        Dim oText As DxfText = oEntity
                        oText.AlignmentPoint1 = New WW.Math.Point3D(g_oDXFReader.Header.ExtMin.X + 1, g_oDXFReader.Header.ExtMin.Y + 1, 0)
                        oText.AlignmentPoint2 = New WW.Math.Point3D(1, 1, 0)
                        oText = Nothing

                    Case "MTEXT"
                        Dim oText As DxfMText = oEntity
                        oText.InsertionPoint = New WW.Math.Point3D(g_oDXFReader.Header.ExtMin.X + 1, g_oDXFReader.Header.ExtMin.Y + 1, 0)
                        oText.XAxis = New WW.Math.Vector3D(1, 1, 0)
                        oText = Nothing

                End Select

            Next

        End If

        ' Errors from SaveDxf are caught inline rather than by the error label, so a failed write
        ' returns the error text and not the path.
        On Error Resume Next
        Call DrawingFunctions.SaveDxf(g_oDXFReader, filePath)

        If Err.Number <> 0 Then
            SaveFile = "Unknown Error During File Save"
        Else
            SaveFile = filePath
        End If

        ' The label handler is restored only for symmetry, because the function exits on the next
        ' line.
        On Error GoTo ERROR_TGDocsSAVE

        Exit Function

ERROR_TGDocsSAVE:

        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.SaveFile(sFileName,vPrint)", New Object() {filePath, vPrint})

    End Function
    '==============================================================================
    Private Sub SelectBarIndexes(ByVal lst As List(Of DxfEntity))

        ' Only the colour changes; the list and the drawing's entity order stay the same.
        On Error GoTo ERROR_TGDocsSelectBarIndexes

        Dim oEntity As DxfEntity

        For Each oEntity In lst
            oEntity.Color = EntityColors.Red

        Next

        Exit Sub

ERROR_TGDocsSelectBarIndexes:

        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.SelectBarIndexes(lst)", lst)

    End Sub
    '==============================================================================
    Public Function SelectAllBars() As Boolean

        On Error GoTo ERROR_SelectAllBars

        ' Every bar list, including the temporary entities, is turned Red. The order of the calls
        ' does not matter because each one only sets a colour. The lists are empty until
        ' InitializeCustomBarHandles fills them, except for m_tempEntityIndexes, which is filled
        ' elsewhere.
        SelectBarIndexes(m_arcBarIndexes)
        SelectBarIndexes(m_ellipseBarIndexes)
        SelectBarIndexes(m_circleBarIndexes)
        SelectBarIndexes(m_gothicBarIndexes)
        SelectBarIndexes(m_horzFullBarIndexes)
        SelectBarIndexes(m_horzSegBarIndexes)
        SelectBarIndexes(m_offsetFullBarIndexes)
        SelectBarIndexes(m_offsetSegBarIndexes)
        SelectBarIndexes(m_vertFullBarIndexes)
        SelectBarIndexes(m_vertSegBarIndexes)
        SelectBarIndexes(m_tempEntityIndexes)

        GoTo EXIT_SelectAllBars

ERROR_SelectAllBars:

        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.SelectAllBars")
EXIT_SelectAllBars:

    End Function
    '==============================================================================
    Public Function SelectBar(ByVal mouseX As Single, ByVal mouseY As Single, ByVal multiSelect As Boolean, ByVal keepSelected As Boolean) As Integer
        'if multiSelect then control is down
        'if keepSelected then the window keeps the array of selected bars after the mouse click
        Dim index As Integer
        ' tempEnt keeps its default of 0 unless the single-select branch sets it to the index of
        ' the last entity.
        Dim oEntity As DxfEntity, mx As Single, my As Single, tempEnt As Integer

        On Error GoTo ERROR_SelectBar
        'Deselect any previously selected bars to avoid a selection confusion
        If multiSelect = False Then
            ' A plain click (no multi-select) first clears all previous selections through
            ' DeselectBar(-1) and resets the selected flag.
            DeselectBar(-1)
            m_bBarSelected = False
            tempEnt = g_oDXFReader.Entities.Count - 1
        End If

        ' With keepSelected, no hit test is done; bar info is loaded for tempEnt and that index is
        ' returned.
        If keepSelected = True Then
            LoadBarInfo(tempEnt)
            Return tempEnt
        End If

        mx = mouseX
        my = mouseY

        ' The copies mx and my are passed to GetPoint before FindClosestEntity searches BARLAYER
        ' with them; mouseX and mouseY stay as received.
        GetPoint(mx, my)

        index = FindClosestEntity(mx, my, "BARLAYER")

        ' If no entity is close enough, the bar info is cleared and -1 is returned.
        If ValidPointer(index) = False Then
            m_vBarInfo = Nothing
            Return -1
        End If

        Dim ent1 As DxfEntity
        oEntity = g_oDXFReader.Entities.Item(index)

        ' A click toggles the colour: Blue becomes Red (selected) and Red becomes Blue. An entity
        ' of any other colour is left as it is but is still reported as the current bar.
        Select Case oEntity.EntityType
            ' Curved bars are drawn in two halves, so the partner half found by GetBarPartner is
            ' recoloured too. This keeps both halves in the same selection state.
            Case "ELLIPSE", "CIRCLE", "ARC"
                If oEntity.Color = EntityColors.Blue Then
                    oEntity.Color = EntityColors.Red
                    ent1 = GetBarPartner(oEntity)
                    If ent1 IsNot Nothing Then
                        ent1.Color = EntityColors.Red
                    End If
                    m_bBarSelected = True
                ElseIf oEntity.Color = EntityColors.Red Then
                    oEntity.Color = EntityColors.Blue
                    Dim ent2 As DxfEntity = GetBarPartner(oEntity)
                    If ent2 IsNot Nothing Then
                        ent2.Color = EntityColors.Blue
                    End If
                    m_bBarSelected = False
                End If
            ' Solid bars are single entities and have no partner.
            Case "SOLID"
                If oEntity.Color = EntityColors.Blue Then
                    oEntity.Color = EntityColors.Red
                    m_bBarSelected = True
                ElseIf oEntity.Color = EntityColors.Red Then
                    oEntity.Color = EntityColors.Blue
                    m_bBarSelected = False
                End If
            ' Any other kind of entity on the layer is not a bar, so the bar info is cleared and
            ' -1 is returned.
            Case Else
                m_vBarInfo = Nothing
                Return -1
        End Select


        ' The clicked entity becomes the current bar in g_lCurrentBar, whichever way its colour
        ' was toggled.
        LoadBarInfo(index)
        g_lCurrentBar = index

        Return index

ERROR_SelectBar:

        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.SelectBar(mouseX,mouseY,multiSelect,keepSelected)", {mouseX, mouseY, multiSelect, keepSelected})

    End Function
    '==============================================================================
    Public Function GetDloIndexByPoint(ByVal x As Double, ByVal y As Double) As Integer

        Dim lngDLO As Integer

        Dim dblDloTop As Double, dblDloBot As Double
        Dim dblDloLeft As Double, dblDloRite As Double

        On Error GoTo ERROR_GetDloIndexByPoint

        ' With no DLO data, -1 is returned without scanning.
        If g_DLOData.Count = 0 Then Return -1

        For lngDLO = 0 To g_DLOData.Count - 1

            ' Only the bottom, top, left and right extents are needed, so every other output of
            ' GetDloExtents is passed as Nothing. These four sit in positions 11 to 14, and
            ' InitializeCustomBarHandles uses the same positions.
            Call GetDloExtents(lngDLO,
                Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                dblDloBot, dblDloTop, dblDloLeft, dblDloRite,
                Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

            ' The first DLO whose rectangle contains the point, edges included, wins. The point
            ' must lie between the left and right values and between the top and bottom values as
            ' GetDloExtents reports them.
            If x >= dblDloLeft AndAlso x <= dblDloRite AndAlso y >= dblDloTop AndAlso y <= dblDloBot Then
                Return lngDLO
            End If

        Next

        Return -1

        Exit Function

ERROR_GetDloIndexByPoint:

        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.GetDloIndexByPoint(x,y)", New Object() {x, y})

    End Function
    '==============================================================================

    '==============================================================================
    Public Sub InitializeCustomBarHandles()

        ' These hold the extents of the DLO that contains the current solid. From the argument
        ' positions, Y2 is the bottom, Y1 the top, X1 the left and X2 the right.
        Dim dblDloSz_X1 As Double, dblDloSz_X2 As Double, dblDloSz_Y1 As Double, dblDloSz_Y2 As Double

        On Error GoTo TG_ERROR_InitializeCustomBarHandles

        ' All shape lists are rebuilt from scratch, so calling this again after the drawing
        ' changes does not create duplicates. m_tempEntityIndexes is not cleared here.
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

        Dim i As Integer
        Dim e As DxfEntity
        Dim barx As Double, bary As Double
        Dim dloNdx As Integer
        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double, x3 As Double, y3 As Double, x4 As Double, y4 As Double

        For i = 0 To g_oDXFReader.Entities.Count - 1
            e = g_oDXFReader.Entities.Item(i)

            ' An entity with no layer cannot be on BARLAYER, so it is skipped.
            If e.Layer Is Nothing Then Continue For

            If e.Layer.Name = "BARLAYER" Then
                Select Case e.EntityType
                    Case "CIRCLE" : m_circleBarIndexes.Add(e)
                    Case "ARC" : m_arcBarIndexes.Add(e)
                    Case "ELLIPSE" : m_ellipseBarIndexes.Add(e)
                    Case "SOLID"
                        Dim sld As DxfSolid = e
                        x1 = sld.Points(0).X
                        y1 = sld.Points(0).Y
                        x2 = sld.Points(1).X
                        y2 = sld.Points(1).Y
                        x3 = sld.Points(2).X
                        y3 = sld.Points(2).Y
                        x4 = sld.Points(3).X
                        y4 = sld.Points(3).Y

                        ' SetupSolidValues is given the four corners before they are used.
                        Call SetupSolidValues(x1, y1, x2, y2, x3, y3, x4, y4)

                        ' The bar's centre is the midpoint of corners 1 and 4, and it decides
                        ' which DLO the bar belongs to. For example, corners (0,10) and (40,12)
                        ' give the centre (20,11).
                        barx = (x1 + x4) / 2
                        bary = (y1 + y4) / 2

                        dloNdx = GetDloIndexByPoint(barx, bary)

                        Call GetDloExtents(dloNdx,
                                           Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                           dblDloSz_Y2, dblDloSz_Y1, dblDloSz_X1, dblDloSz_X2,
                                           Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

                        'if solid is horz...
                        If CompareEQ(y1, y2, 0.5) AndAlso CompareEQ(x1, x3, 0.5) Then
                            If CompareEQ(x1, dblDloSz_X1, 1) AndAlso CompareEQ(x2, dblDloSz_X2, 1) Then
                                m_horzFullBarIndexes.Add(e)
                            Else
                                m_horzSegBarIndexes.Add(e)
                            End If

                        ElseIf CompareEQ(y1, y3, 0.5) AndAlso CompareEQ(x1, x2, 0.5) Then
                            If CompareEQ(y1, dblDloSz_Y2, 1) AndAlso CompareEQ(y2, dblDloSz_Y1, 1) Then
                                m_vertFullBarIndexes.Add(e)
                            Else
                                m_vertSegBarIndexes.Add(e)
                            End If

                        Else
                            m_offsetFullBarIndexes.Add(e)
                        End If
                End Select
            End If
        Next

        ' Exactly two arcs are paired directly, with no geometry check. With any other count,
        ' every ordered pair j≠k is compared, so a matching pair is saved twice, once as (j,k) and
        ' once as (k,j).
        If m_arcBarIndexes.Count > 0 Then
            If m_arcBarIndexes.Count = 2 Then
                SaveBarPartnership(m_arcBarIndexes(0), m_arcBarIndexes(1))

            Else
                Dim j As Integer, k As Integer, arcj As DxfArc, arck As DxfArc
                Dim j_px As Double, j_py As Double, j_rad As Double, k_px As Double, k_py As Double, k_rad As Double

                For j = 0 To m_arcBarIndexes.Count - 1
                    For k = 0 To m_arcBarIndexes.Count - 1
                        If j <> k Then
                            arcj = m_arcBarIndexes(j)
                            j_px = arcj.Center.X : j_py = arcj.Center.Y
                            j_rad = arcj.Radius

                            arck = m_arcBarIndexes(k)
                            k_px = arck.Center.X : k_py = arck.Center.Y
                            k_rad = arck.Radius

                            ' Arcs match when their centres agree within 2 on X and 0.05 on Y and
                            ' their radii agree within 2.
                            If CompareEQ(j_px, k_px, 2) AndAlso CompareEQ(j_py, k_py, 0.05) AndAlso CompareEQ(j_rad, k_rad, 2) Then
                                SaveBarPartnership(arcj, arck)
                            End If
                        End If
                    Next
                Next
            End If
        End If

        ' Circles are paired the same way as arcs, but the X tolerance on the centre is 1 instead
        ' of 2. Ellipses are collected but never paired here.
        If m_circleBarIndexes.Count > 0 Then
            If m_circleBarIndexes.Count = 2 Then
                SaveBarPartnership(m_circleBarIndexes(0), m_circleBarIndexes(1))

            Else
                Dim j As Integer, k As Integer, cj As DxfCircle, ck As DxfCircle
                Dim j_px As Double, j_py As Double, j_rad As Double, k_px As Double, k_py As Double, k_rad As Double

                For j = 0 To m_circleBarIndexes.Count - 1
                    For k = 0 To m_circleBarIndexes.Count - 1
                        If j <> k Then
                            cj = m_circleBarIndexes(j)
                            j_px = cj.Center.X : j_py = cj.Center.Y
                            j_rad = cj.Radius

                            ck = m_circleBarIndexes(k)
                            k_px = ck.Center.X : k_py = ck.Center.Y
                            k_rad = ck.Radius

                            If CompareEQ(j_px, k_px, 1) AndAlso CompareEQ(j_py, k_py, 0.05) AndAlso CompareEQ(j_rad, k_rad, 2) Then
                                SaveBarPartnership(cj, ck)
                            End If
                        End If
                    Next
                Next
            End If
        End If

        Exit Sub

TG_ERROR_InitializeCustomBarHandles:

        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.InitializeCustomBarHandles")

    End Sub
    '==============================================================================
    Public ReadOnly Property BarCount() As Integer
        Get
            On Error GoTo COUNT_ERROR

            ' The running total is a Double so that half bars can add up. For example, two arcs
            ' and one solid give 0.5 + 0.5 + 1 = 2.
            Dim entCount As Double = 0
            Dim i As Integer
            Dim ent As DxfEntity

            For i = 0 To g_oDXFReader.Entities.Count - 1
                ent = g_oDXFReader.Entities.Item(i)

                ' Every entity in the drawing is counted, whatever its layer.
                Select Case ent.EntityType
                    Case "ELLIPSE", "CIRCLE", "ARC"
                        'Count circles and arcs as 1/2 bar
                        entCount = entCount + 0.5
                    Case "SOLID"
                        entCount = entCount + 1
                End Select
            Next

            ' CInt rounds a .5 total to the nearest even integer. So one arc plus two solids (2.5)
            ' returns 2, and one arc plus three solids (3.5) returns 4.
            Return CInt(entCount)

            Exit Property

COUNT_ERROR:

            If ErrMustStop() Then Resume
            ErrorIn("clsDat_TGDocs.BarCount")

        End Get
    End Property
    '==============================================================================
    Private Function GetSelectedEntityCount() As Integer

        On Error GoTo ERROR_GetSelectedEntityCount

        Dim i As Integer
        Dim ent As DxfEntity, tmp As Integer = 0

        For i = 0 To g_oDXFReader.Entities.Count - 1
            ent = g_oDXFReader.Entities.Item(i)

            ' Only Red bar-type entities count as selected. Each curved half counts separately
            ' here, so one selected arc pair adds 2, while BarCount counts the same pair as 1.
            If ent.Color = EntityColors.Red Then
                Select Case ent.EntityType
                    Case "SOLID", "ARC", "CIRCLE", "ELLIPSE"
                        tmp += 1
                End Select
            End If

            ent = Nothing
        Next

        Return tmp

        Exit Function

ERROR_GetSelectedEntityCount:

        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.GetSelectedEntityCount")

    End Function
    '==============================================================================
    Public ReadOnly Property SelectedCount() As Integer
        Get
            Return GetSelectedEntityCount()
        End Get
    End Property
    '==============================================================================
    Public Sub SetWorkingDoc(ByVal key As String)

        On Error GoTo TG_ERROR_SetWorkingDoc

        Dim oTGDoc As clsDat_TGDoc

        ' KeyedCollection.Item throws when the key is missing, so that case reaches the error
        ' label; the Nothing check catches a stored null entry.
        oTGDoc = Me.Item(key)

        If oTGDoc Is Nothing Then Exit Sub

        ' The document's picture box, size, corner and line identifiers are copied into the shared
        ' working state that the drawing and save routines read.
        moPictureBox = oTGDoc.PicBox
        m_dDrawingSize_W = oTGDoc.DrawingWidth
        m_dDrawingSize_H = oTGDoc.DrawingHeight
        g_sLineNumber = oTGDoc.LineNumber
        g_sSubLineNumber = oTGDoc.SubLineNumber
        m_dCornerX = oTGDoc.CornerX
        m_dCornerY = oTGDoc.CornerY

        g_sKeyName = oTGDoc.KeyName
        g_sLineNumber = oTGDoc.LineNumber
        g_sSubLineNumber = oTGDoc.SubLineNumber
        g_WinType = oTGDoc.WinType

        Dim ln = g_clsLineItems(g_sKeyName)

        ' Val reads only the leading number of LiteSpecs, so "1.5 in" gives 1.5 and text with no
        ' leading number gives 0.
        g_dCurrentBarSize = CDbl(Val(ln.LiteSpecs))

        If String.IsNullOrEmpty(ln.MetaFile) Then
            g_bBarWork = True
        Else
            g_bBarWork = False
        End If

        ' The final rule for g_bBarWork is this: when LiteType contains neither "Special" nor
        ' "UnEven" (ignoring case), it is True only if BarExists finds no bar; for Special or
        ' UnEven lites it is always True.
        If InStr(1, ln.LiteType, "Special", CompareMethod.Text) = 0 AndAlso InStr(1, ln.LiteType, "UnEven", CompareMethod.Text) = 0 Then
            If BarExists() Then
                g_bBarWork = False
            Else
                g_bBarWork = True
            End If
        Else
            g_bBarWork = True
        End If

        ' A blank drawing name, or "MULL" in any case, stops here, before entity setup and the
        ' sectional display.
        If String.IsNullOrEmpty(ln.DrawName) OrElse String.Equals(ln.DrawName, "MULL", StringComparison.OrdinalIgnoreCase) Then
            Exit Sub
        End If

        EntityDataSetup()

        ' BarExists is called again after EntityDataSetup, and its result is not used.
        BarExists()
        If g_bShowSectional Then
            Show_Section_Info()
        End If


        Exit Sub

TG_ERROR_SetWorkingDoc:

        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.SetWorkingDoc(key)", key)

    End Sub
    '==============================================================================
    Public Sub SetWorldDisplay(ByVal bSetBorder As Boolean)

        On Error GoTo ERROR_SetWorldDisplay

        ' With no drawing loaded, the extents and picture box are left unchanged.
        If (g_oDXFReader Is Nothing) Then Exit Sub

        ' Fit the DXF in the window

        m_dX1 = g_oDXFReader.Header.ExtMin.X
        m_dY1 = g_oDXFReader.Header.ExtMin.Y
        m_dX2 = g_oDXFReader.Header.ExtMax.X
        m_dY2 = g_oDXFReader.Header.ExtMax.Y

        ' Inverted extents, where max is less than min on either axis, cannot describe a drawing,
        ' so the current window dimensions are used instead.
        If (m_dX2 < m_dX1 OrElse m_dY2 < m_dY1) Then
            GetCurrentWindowDimensions(m_dX1, m_dY1, m_dX2, m_dY2)
        End If

        ' The width and height are rounded to 6 decimal places.
        m_dDrawingSize_W = RndDbl(m_dX2 - m_dX1, 6)            ' 6 DECIMAL PLACES
        m_dDrawingSize_H = RndDbl(m_dY2 - m_dY1, 6)

        If bSetBorder Then SetBorder()

        If g_bShowSectional Then
            Show_Section_Info()
        End If

        ' The picture box is resized only for a real window type. Its size is the picture
        ' dimension rounded half away from zero plus one pixel, so a width of 199.5 gives 201.
        If moPictureBox IsNot Nothing AndAlso g_WinType <> 0 Then
            moPictureBox.Width = CInt(Math.Round(Picture_W, 0, MidpointRounding.AwayFromZero)) + 1
            moPictureBox.Height = CInt(Math.Round(Picture_H, 0, MidpointRounding.AwayFromZero)) + 1
        End If


        Exit Sub

ERROR_SetWorldDisplay:

        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.SetWorldDisplay(bSetBorder)", bSetBorder)

    End Sub
    '==============================================================================
    Private Function SortArray(ByVal vArray(,) As Double) As Boolean

        On Error GoTo ERROR_SortArray

        Dim lngCntr As Integer
        Dim lngCntrA As Integer
        Dim lngN As Integer
        Dim vTemp(1) As Double

        SortArray = False

        ' Column i holds a pair: row 0 is the payload and row 1 is the sort key. Arrays are
        ' reference types, so even though the array is passed ByVal, the caller's array is sorted
        ' in place.
        lngN = UBound(vArray, 2)

        ' This is a bubble sort in ascending order of row 1 that swaps whole columns. Each pass
        ' shrinks lngN by one. For example, the columns (a,5),(b,3),(c,4) end up as
        ' (b,3),(c,4),(a,5).
        For lngCntr = 0 To lngN
            For lngCntrA = 0 To lngN - 1
                If vArray(1, lngCntrA) > vArray(1, lngCntrA + 1) Then
                    vTemp(0) = vArray(0, lngCntrA)
                    vTemp(1) = vArray(1, lngCntrA)
                    vArray(0, lngCntrA) = vArray(0, lngCntrA + 1)
                    vArray(1, lngCntrA) = vArray(1, lngCntrA + 1)
                    vArray(0, lngCntrA + 1) = vTemp(0)
                    vArray(1, lngCntrA + 1) = vTemp(1)
                End If
            Next
            lngN = lngN - 1
        Next

        vTemp = Nothing

        ' True means the sort ran without raising an error.
        SortArray = True

        Exit Function

ERROR_SortArray:

        If ErrMustStop() Then Resume
        ErrorIn("clsDat_TGDocs.SortArray(vArray)", vArray)

    End Function
    '==============================================================================

    '==============================================================================
    Public ReadOnly Property VertDLOArray() As Integer()
        Get
            ' The vertical DLO array is returned only when m_bCurrentSetFlg is set; otherwise the
            ' property returns Nothing.
            Return If(m_bCurrentSetFlg, m_vaVertDLO, Nothing)
        End Get
    End Property
    '==============================================================================

    '==============================================================================
    Public ReadOnly Property WinType() As WindowTypes
        Get
            ' This is the window type that SetWorkingDoc loaded from the active document.
            Return g_WinType
        End Get
    End Property
    '==============================================================================
    Public ReadOnly Property X1() As Double
        Get
            ' The four extent properties return the drawing bounds last set by SetWorldDisplay,
            ' from the DXF header or from the window fallback.
            Return m_dX1
        End Get
    End Property
    '==============================================================================
    Public ReadOnly Property X2() As Double
        Get
            Return m_dX2
        End Get
    End Property
    '==============================================================================
    Public ReadOnly Property Y1() As Double
        Get
            Return m_dY1
        End Get
    End Property
    '==============================================================================
    Public ReadOnly Property Y2() As Double
        Get
            Return m_dY2
        End Get
    End Property
    '==============================================================================
End Class
