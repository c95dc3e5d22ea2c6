' Holds a keyed collection of document objects and builds drawing geometry directly into the
' shared DXF model held in g_oDXFReader. All line-drawing methods go through the CreateLine
' overloads. Each overload fills in a default and hands off to the next, until the last one builds
' the DxfLine, adds it to the model, gives it a handle and returns its entity index. Handle,
' arrow, door and handing symbols are made from these calls, mostly on the "HANDING" layer, and
' temporary arcs are also kept in m_tempEntityIndexes. CreateMetaFile renders a model to a PNG in
' the temp directory. Most members send runtime errors to HuntERR31, which may resume the failing
' statement.
Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Base
Imports WW.Cad.Model
Imports WW.Cad.Model.Tables
Imports WW.Cad.Model.Entities
Imports WW.Cad.Drawing
Imports WW.Cad.Drawing.GDI
Imports WW.Drawing

Imports WW.Math
Imports WW.Math.Geometry
Imports WW.Math.Interpolation
Imports WW.Cad.IO
Imports WW.Collections.Generic
Partial Friend Class clsDat_TGDocs
  Inherits KeyedCollection(Of String, clsDat_TGDoc)

  ''' <summary>
  ''' Num_Entities returns the model's entity count only while this flag is True; otherwise it
  ''' returns -1.
  ''' </summary>
  Dim m_bCurrentSetFlg As Boolean = False
  Dim m_aDLOLines(2) As Integer '(0,x) = verts, (1,x) = horz 2,x = offset
  ''' <summary>
  ''' Despite the "Indexes" names, these lists hold the DxfEntity objects themselves, grouped by bar
  ''' kind, not numeric positions.
  ''' </summary>
  Public m_horzFullBarIndexes As New List(Of DxfEntity)
  Public m_horzSegBarIndexes As New List(Of DxfEntity)
  Public m_vertFullBarIndexes As New List(Of DxfEntity)
  Public m_vertSegBarIndexes As New List(Of DxfEntity)
  Public m_offsetFullBarIndexes As New List(Of DxfEntity)
  Public m_offsetSegBarIndexes As New List(Of DxfEntity)
  Public m_arcBarIndexes As New List(Of DxfEntity)
  Public m_ellipseBarIndexes As New List(Of DxfEntity)
  Public m_circleBarIndexes As New List(Of DxfEntity)
  Public m_gothicBarIndexes As New List(Of DxfEntity)
  ''' <summary>
  ''' CreateTmpArc appends every arc it creates successfully here.
  ''' </summary>
  Public m_tempEntityIndexes As New List(Of DxfEntity)

  ''' <summary>
  ''' Each array starts empty (upper bound -1, Length 0), so loops such as the one in GetBarPartner
  ''' run zero times instead of failing on Nothing.
  ''' </summary>
  Public Sub New()
    m_vaDLOArray = New Integer(-1) {}
    m_vaVertDLO = New Integer(-1) {}
    m_vaHorzDLO = New Integer(-1) {}
    m_vaArcDLO = New Integer(-1) {}
    m_vaOffsetDLO = New Integer(-1) {}
    m_vaEllipseDLO = New Integer(-1) {}
    ReDim m_nPartnerArray(-1)
  End Sub

  ''' <summary>
  ''' Compares by reference, so only documents holding this exact PictureBox instance are detached.
  ''' </summary>
  Public Sub PurgePic(ByVal picRef As PictureBox)

    On Error GoTo ErrHandler

    For Each thing As clsDat_TGDoc In Me
      If thing.PicBox Is picRef Then
        thing.PicBox = Nothing
      End If

    Next thing

    ' The shared reader is dropped whether or not any document matched, so CreateLine and
    ' Num_Entities cannot read it until it is assigned again.
    g_oDXFReader = Nothing

    Exit Sub
ErrHandler:
    ' When ErrMustStop is True, Resume runs the failing statement again; otherwise ErrorIn logs
    ' the member name and its arguments. The same pattern closes the other handlers.
    If HuntERR31.ErrMustStop Then Resume
    Call HuntERR31.ErrorIn("clsDat_TGDocs.PurgePic(picRef)", picRef)

  End Sub

  Public ReadOnly Property Num_Entities() As Integer
    Get
      On Error GoTo ErrHandler

      ' Custom and Descriptive windows always report -1, whatever the flag says.
      If g_WinType = WindowTypes.Custom OrElse g_WinType = WindowTypes.Descriptive Then
        Return -1
      Else
        If m_bCurrentSetFlg = True Then
          Return g_oDXFReader.Entities.Count
        Else
          Return -1
        End If
      End If

      Exit Property
ErrHandler:
      If HuntERR31.ErrMustStop Then Resume
      Call HuntERR31.ErrorIn("clsDat_TGDocs.Num_Entities")

    End Get
  End Property


  ''' <summary>
  ''' Does a linear scan of the partner pairs and matches the entity by reference on either side. It
  ''' returns the other member of the first matching pair, or Nothing when no pair matches or the
  ''' array is empty.
  ''' </summary>
  Function GetBarPartner(ByVal entity As DxfEntity) As DxfEntity
    On Error GoTo ErrHandler
    Dim idx As Integer

    For idx = 0 To m_nPartnerArray.Length - 1
      With m_nPartnerArray(idx)
        If .Entity1 Is entity Then
          Return .Entity2
        ElseIf .Entity2 Is entity Then
          Return .Entity1
        End If
      End With
    Next idx

    Return Nothing

    Exit Function
ErrHandler:
    If HuntERR31.ErrMustStop Then Resume
    Call HuntERR31.ErrorIn("clsDat_TGDocs.GetBarPartner(entity)", entity)
  End Function

  Public ReadOnly Property Picture_H() As Double
    Get
      On Error GoTo ErrHandler

      ' Scales the stored drawing height by the global factor, for example 100 * 0.5 = 50;
      ' Picture_W below does the same for width.
      Return m_dDrawingSize_H * g_ScaleFactor

      Exit Property
ErrHandler:
      If HuntERR31.ErrMustStop Then Resume
      Call HuntERR31.ErrorIn("clsDat_TGDocs.Picture_H")
    End Get
  End Property

  Public ReadOnly Property Picture_W() As Double
    Get
      On Error GoTo ErrHandler

      Return m_dDrawingSize_W * g_ScaleFactor

      Exit Property
ErrHandler:
      If HuntERR31.ErrMustStop Then Resume
      Call HuntERR31.ErrorIn("clsDat_TGDocs.Picture_W")
    End Get
  End Property


  ''' <summary>
  ''' Draws a handle symbol 30 units above m_dY1: a three-sided bracket 2.75 wide and 9.5 tall, plus
  ''' a closed bar 6 by 1 centred on the bracket's height.
  ''' </summary>
  Public Sub CreateHandle(ByVal dXPos As Double, ByVal bLeft As Boolean, Optional ByVal bDrawHandle As Boolean = True)

    On Error GoTo Error_Handler

    ' With bDrawHandle False nothing is drawn at all.
    If bDrawHandle = False Then Exit Sub

    Dim dY1 As Double = m_dY1 + 30
    Dim dY_Top As Double = dY1 + 4.75
    Dim dY_Top2 As Double = dY_Top + 1

    ' For example, with dXPos = 10, m_dY1 = 0 and bLeft True, the bracket spans x 7.25..10 and y
    ' 30..39.5, open to the right. The bar spans x 8.625..14.625 and y 34.75..35.75.
    If bLeft = True Then
      CreateLine(dXPos - 2.75, dY1, dXPos, dY1, "HANDING")
      CreateLine(dXPos - 2.75, dY1, dXPos - 2.75, dY1 + 9.5, "HANDING")
      CreateLine(dXPos - 2.75, dY1 + 9.5, dXPos, dY1 + 9.5, "HANDING")

      Dim dStartX As Double = dXPos - 1.375
      Dim dEndX As Double = dStartX + 6

      CreateLine(dStartX, dY_Top, dEndX, dY_Top, "HANDING")
      CreateLine(dEndX, dY_Top, dEndX, dY_Top2, "HANDING")
      CreateLine(dEndX, dY_Top2, dStartX, dY_Top2, "HANDING")
      CreateLine(dStartX, dY_Top2, dStartX, dY_Top, "HANDING")
    Else
      CreateLine(dXPos, dY1, dXPos + 2.75, dY1, "HANDING")
      CreateLine(dXPos + 2.75, dY1, dXPos + 2.75, dY1 + 9.5, "HANDING")
      CreateLine(dXPos + 2.75, dY1 + 9.5, dXPos, dY1 + 9.5, "HANDING")

      Dim dStartX As Double = dXPos + 1.375
      Dim dEndX As Double = dStartX - 6

      CreateLine(dStartX, dY_Top, dEndX, dY_Top, "HANDING")
      CreateLine(dEndX, dY_Top, dEndX, dY_Top2, "HANDING")
      CreateLine(dEndX, dY_Top2, dStartX, dY_Top2, "HANDING")
      CreateLine(dStartX, dY_Top2, dStartX, dY_Top, "HANDING")
    End If

    Exit Sub
Error_Handler:
    If HuntERR31.ErrMustStop Then Resume
    Call HuntERR31.ErrorIn("clsDat_TGDocs.CreateHandle(dXPos,bLeft,bDrawHandle)", New Object() {dXPos, bLeft, bDrawHandle})

  End Sub

  ''' <summary>
  ''' This method has no On Error handler, so a failure here, such as theLines left as Nothing by
  ''' Load_Lines, passes to the caller as an exception.
  ''' </summary>
  Private Sub CreateCollectionOfHandingDLO(ByVal layerName As String)

    Dim theLines() As modTGLineUtils.TempEntityInfo = Nothing
    Load_Lines(theLines, layerName, Nothing)
    Dim i As Integer
    Dim lines(theLines.GetUpperBound(0)) As JWLine
    Dim theDlos As New JWDlos() 'collection
    For i = 0 To theLines.GetUpperBound(0)
      Dim j As New JWLine()
      j.X1 = theLines(i).X1
      j.X2 = theLines(i).X2
      j.Y1 = theLines(i).Y1
      j.Y2 = theLines(i).Y2
      j.MyLinetype = theLines(i).EntityType
      lines(i) = j
    Next

    ' Sorts the lines before grouping, so the line that seeds each DLO is always the first one
    ' left in the sorted order.
    SortFunctions.BubbleSortArray(lines, True)

    Dim ourList As New List(Of JWLine)(lines)
    Dim currDlo As JWDlo
    Dim nextpoint As JWPoint
    ' Greedy grouping: the first remaining line seeds a new DLO, and FindAttachedLines is given
    ' the rest of the list together with the seed's first endpoint.
    While ourList.Count > 0
      currDlo = New JWDlo()
      Dim nextline As JWLine = ourList(0)
      nextpoint = New JWPoint(nextline.X2, nextline.Y2, nextline.MyLinetype)
      currDlo.AddLine(nextline)
      ourList.RemoveAt(0)
      currDlo.FindAttachedLines(ourList, New JWPoint(nextline.X1, nextline.Y1, nextline.MyLinetype))
      Dim l As JWLine = currDlo.Lines.Item(currDlo.Lines.Count - 1)

      theDlos.AddDLO(currDlo)
    End While

    ' Copies the DLOs out, sorts them with JWDlo's own comparison, then re-adds them keyed 0..n-1
    ' in sorted order before publishing them globally.
    Dim temp(theDlos.Values.Count - 1) As JWDlo
    For i = 0 To theDlos.Count - 1
      temp(i) = theDlos.Item(i)
    Next i
    theDlos.Clear()
    Array.Sort(temp)

    For i = 0 To temp.GetUpperBound(0)
      theDlos.Add(i, temp(i))
    Next i

    g_JW_DLOS = theDlos
  End Sub


  ''' <summary>
  ''' Draws five lines: an apex at (cx, cy + h/4), two points a quarter width to either side and
  ''' half a width below joined by a crossbar, and two legs reaching another quarter width outward
  ''' and half a width lower.
  ''' </summary>
  Public Sub Create_ActiveDoorHanding(ByVal dCPx As Double, ByVal dCPy As Double, ByVal dWidth As Double, ByVal dHeight As Double)

    On Error GoTo Error_Handler

    ' For example, cx = 0, cy = 0, w = 40, h = 80 gives the apex (0,20), the crossbar
    ' (-10,0)-(10,0) and the leg ends (-20,-20) and (20,-20). Only the apex height depends on
    ' dHeight.
    Dim dX1 As Double = dCPx
    Dim dY1 As Double = dCPy + (dHeight / 4.0)
    Dim dX2 As Double = dCPx - (dWidth / 4.0)
    Dim dY2 As Double = dY1 - dWidth / 2.0

    Dim dX3 As Double = dCPx + dWidth / 4.0
    Dim dY3 As Double = dY2

    Dim dX4 As Double = dX2 - (dWidth / 4.0)
    Dim dY4 As Double = dY2 - dWidth / 2.0

    Dim dX5 As Double = dX3 + (dWidth / 4.0)
    Dim dY5 As Double = dY4

    CreateLine(dX1, dY1, dX2, dY2, "HANDING")
    CreateLine(dX1, dY1, dX3, dY3, "HANDING")
    CreateLine(dX2, dY2, dX3, dY3, "HANDING")
    CreateLine(dX2, dY2, dX4, dY4, "HANDING")
    CreateLine(dX3, dY3, dX5, dY5, "HANDING")

    Exit Sub
Error_Handler:
    If HuntERR31.ErrMustStop Then Resume
    Call HuntERR31.ErrorIn("clsDat_TGDocs.Create_ActiveDoorHanding(dCPx,dCPy,dWidth,dHeight)", New Object() {dCPx, dCPy, dWidth, dHeight})

  End Sub

  'this function draws an arrow with the CP somewhere in the middle instaed of on a point
  Public Sub Create_ArrowEx(ByVal dCPx As Double, ByVal dCPy As Double, ByVal dArrowWidth As Double, ByVal dArrowHeight As Double, ByVal iHand As Integer)

    On Error GoTo Error_Handler

    'node at stem, node at actual arrow point, node at from 1 node, node at from2 node
    Dim dX1 As Double
    Dim dY1 As Double

    Dim dX2 As Double
    Dim dY2 As Double

    Dim dX3 As Double
    Dim dY3 As Double

    Dim dX4 As Double
    Dim dY4 As Double

    Dim dX5 As Double
    Dim dY5 As Double

    Dim dX6 As Double
    Dim dY6 As Double

    Dim dX7 As Double
    Dim dY7 As Double


    ' The arrow's overall length is dArrowHeight, centred on the CP. The head is dArrowWidth
    ' across and its shaft is half that. If iHand matches none of the four constants, every point
    ' stays at (0,0) and seven zero-length lines are drawn.
    Select Case iHand

      Case ARROW_LEFT 'Left ARROW, pts start at stem and go CCW
        ' For example, Left with cx = 0, cy = 0, w = 8, h = 20 gives the tip (-10,0), the barbs
        ' (-6,-4) and (-6,4), the shaft corners (-6,-2) and (-6,2), and the tail (10,-2) and
        ' (10,2).
        dX1 = dCPx - (dArrowHeight / 2.0) : dY1 = dCPy
        dX2 = dX1 + (dArrowWidth / 2.0) : dY2 = dCPy - (dArrowWidth / 2.0)
        dX3 = dX2 : dY3 = dY2 + (dArrowWidth / 4.0)
        dX4 = dX2 : dY4 = dCPy + (dArrowWidth / 2.0)
        dX5 = dX2 : dY5 = dY4 - (dArrowWidth / 4.0)
        dX6 = dCPx + (dArrowHeight / 2.0) : dY6 = dY3
        dX7 = dX6 : dY7 = dY5

      Case ARROW_RIGHT 'Right ARROW, pts start at stem and go CCW
        dX1 = dCPx + (dArrowHeight / 2.0) : dY1 = dCPy
        dX2 = dX1 - (dArrowWidth / 2.0) : dY2 = dCPy + (dArrowWidth / 2.0)
        dX3 = dX2 : dY3 = dY2 - (dArrowWidth / 4.0)
        dX4 = dX2 : dY4 = dCPy - (dArrowWidth / 2.0)
        dX5 = dX2 : dY5 = dY4 + (dArrowWidth / 4.0)
        dX6 = dCPx - (dArrowHeight / 2.0) : dY6 = dY3
        dX7 = dX6 : dY7 = dY5

      Case ARROW_UP 'UP ARROW, pts start at stem and go CCW
        dX1 = dCPx : dY1 = dCPy + (dArrowHeight / 2.0)
        dX2 = dCPx - (dArrowWidth / 2.0) : dY2 = dY1 - (dArrowWidth / 2.0)
        dX3 = dX2 + (dArrowWidth / 4.0) : dY3 = dY2
        dX4 = dCPx + (dArrowWidth / 2.0) : dY4 = dY2
        dX5 = dX4 - (dArrowWidth / 4.0) : dY5 = dY2
        dX6 = dX3 : dY6 = dCPy - (dArrowHeight / 2.0)
        dX7 = dX5 : dY7 = dY6

      Case ARROW_DOWN 'DOWN ARROW, pts start at stem and go CCW
        dX1 = dCPx : dY1 = dCPy - (dArrowHeight / 2.0)
        dX2 = dCPx - (dArrowWidth / 2.0) : dY2 = dY1 + (dArrowWidth / 2.0)
        dX3 = dX2 + (dArrowWidth / 4.0) : dY3 = dY2
        dX4 = dCPx + (dArrowWidth / 2.0) : dY4 = dY2
        dX5 = dX4 - (dArrowWidth / 4.0) : dY5 = dY2
        dX6 = dX3 : dY6 = dCPy + (dArrowHeight / 2.0)
        dX7 = dX5 : dY7 = dY6

    End Select

    ' The outline is traced 1-2-3-6-7-5-4 and back to 1, which gives a closed seven-sided arrow.
    CreateLine(dX1, dY1, dX2, dY2, "HANDING")
    CreateLine(dX2, dY2, dX3, dY3, "HANDING")
    CreateLine(dX3, dY3, dX6, dY6, "HANDING")
    CreateLine(dX6, dY6, dX7, dY7, "HANDING")
    CreateLine(dX7, dY7, dX5, dY5, "HANDING")
    CreateLine(dX5, dY5, dX4, dY4, "HANDING")
    CreateLine(dX4, dY4, dX1, dY1, "HANDING")

    Exit Sub
Error_Handler:
    If HuntERR31.ErrMustStop Then Resume
    Call HuntERR31.ErrorIn("clsDat_TGDocs.Create_ArrowEx(dCPx,dCPy,dArrowWidth,dArrowHeight,iHand)", New Object() {dCPx, dCPy, dArrowWidth, dArrowHeight, iHand})

  End Sub


  Public Sub CreateHanding(ByVal dXPos As Double, ByVal dTop As Double, ByVal dBot As Double, ByVal dWidth As Double, ByVal iHand As modUtils.HandingDirections)

    On Error GoTo Error_Handler

    Dim dPenX As Double
    Dim dPenY As Double
    Dim dCPY As Double
    Dim dCPx As Double
    ' The handing marks are inset 2 units from the top and bottom, and dCPY is the midpoint
    ' between those inset limits.
    Dim dHanding_Top As Double = dTop - 2.0
    Dim dHanding_Bot As Double = dBot + 2.0

    dCPY = (dHanding_Top - dHanding_Bot) * 0.5 + dHanding_Bot
    dCPx = (dXPos + (dXPos + dWidth)) * 0.5

    ' Left and Right draw two dashed lines from 2 units outside dXPos, at the top and at the
    ' bottom, meeting at the far side. For example, dXPos = 0, dWidth = 20, dTop = 50, dBot = 10
    ' and Right give (2,48) and (2,12) to (18,30). Enum values with no Case draw nothing.
    Select Case iHand
      Case modUtils.HandingDirections.Left

        dPenX = dXPos - 2.0
        dPenY = dPenX

        dCPx = dXPos - dWidth + 2.0
        ' These lines go through the global g_cTGData instance, not through this object.
        g_cTGData.CreateLine(dPenX, dHanding_Top, dCPx, dCPY, "HANDING", "ACAD_ISO02W100")
        g_cTGData.CreateLine(dPenY, dHanding_Bot, dCPx, dCPY, "HANDING", "ACAD_ISO02W100")

      Case modUtils.HandingDirections.Right

        dPenX = dXPos + 2.0
        dPenY = dPenX

        dCPx = dXPos + dWidth - 2.0
        g_cTGData.CreateLine(dPenX, dHanding_Top, dCPx, dCPY, "HANDING", "ACAD_ISO02W100")
        g_cTGData.CreateLine(dPenY, dHanding_Bot, dCPx, dCPY, "HANDING", "ACAD_ISO02W100")

      ' The Solid variants use the same geometry but leave out the dashed linetype, so the
      ' five-argument overload gives them Continuous.
      Case modUtils.HandingDirections.LeftSolid
        dPenX = dXPos - 2.0
        dPenY = dPenX

        dCPx = dXPos - dWidth + 2.0
        g_cTGData.CreateLine(dPenX, dHanding_Top, dCPx, dCPY, "HANDING")
        g_cTGData.CreateLine(dPenY, dHanding_Bot, dCPx, dCPY, "HANDING")

      Case modUtils.HandingDirections.RightSolid
        dPenX = dXPos + 2.0
        dPenY = dPenX

        dCPx = dXPos + dWidth - 2.0
        g_cTGData.CreateLine(dPenX, dHanding_Top, dCPx, dCPY, "HANDING")
        g_cTGData.CreateLine(dPenY, dHanding_Bot, dCPx, dCPY, "HANDING")

      Case modUtils.HandingDirections.Up
        dPenX = dXPos + 2.0
        dPenY = dPenX

        dCPx = dXPos + dWidth - 2.0
        g_cTGData.CreateLine(dHanding_Bot, dPenY, dCPY, dCPx, "HANDING", "ACAD_ISO02W100")
        g_cTGData.CreateLine(dHanding_Top, dPenX, dCPY, dCPx, "HANDING", "ACAD_ISO02W100")

      ' Down draws two lines from the top, at dXPos + 2 and dXPos + dWidth - 2, that meet at the
      ' horizontal centre on the bottom limit; with the numbers above, (2,48) and (18,48) to
      ' (10,12).
      Case modUtils.HandingDirections.Down

        dPenX = dXPos + 2.0
        dPenY = dCPx

        g_cTGData.CreateLine(dPenX, dHanding_Top, dCPx, dHanding_Bot, "HANDING", "ACAD_ISO02W100")

        dPenX = dXPos + dWidth - 2.0
        g_cTGData.CreateLine(dPenX, dHanding_Top, dCPx, dHanding_Bot, "HANDING", "ACAD_ISO02W100")

    End Select

    Exit Sub
Error_Handler:
    If HuntERR31.ErrMustStop Then Resume
    Call HuntERR31.ErrorIn("clsDat_TGDocs.CreateHanding(dXPos,dTop,dBot,dWidth,iHand)", New Object() {dXPos, dTop, dBot, dWidth, iHand})

  End Sub

  Public Function CreateTmpArc(ByVal dSPx As Double, ByVal dSPy As Double, ByVal dEPx As Double, ByVal dEPy As Double, ByVal dArcRadius As Double, ByVal iToggle As Integer, Optional ByVal bUseUpperCP As Boolean = False) As Integer
    On Error GoTo Error_Handler
    Dim nArcIndex As Integer = -1
    ' If an error is logged and not resumed, execution falls out of the function, which then
    ' returns this -1.
    CreateTmpArc = -1
    Dim bToggle As Boolean
    ' iToggle 2 selects clockwise. Any other value, not just 1, leaves bToggle False, which is
    ' counter-clockwise.
    Select Case iToggle
      Case 2
        bToggle = True 'CW
      Case 1
        bToggle = False 'CCW
    End Select
    nArcIndex = CreateArc(dSPx, dSPy, dEPx, dEPy, dArcRadius, bToggle, False, bUseUpperCP)
    ' Only arcs that were created, with an index of 0 or more, are tracked as temporary entities.
    If nArcIndex >= 0 Then
      m_tempEntityIndexes.Add(g_oDXFReader.Entities(nArcIndex))
    End If
    Return nArcIndex
    Exit Function
Error_Handler:
    If HuntERR31.ErrMustStop Then Resume
    Call HuntERR31.ErrorIn("clsDat_TGDocs.CreateTmpArc(dSPx,dSPy,dEPx,dEPy,dArcRadius,iToggle,bUseUpperCP)", New Object() {dSPx, dSPy, dEPx, dEPy, dArcRadius, iToggle, bUseUpperCP})

  End Function

  Public Function CreateLine(ByVal dX1 As Double, ByVal dY1 As Double, ByVal dX2 As Double, ByVal dY2 As Double) As Integer
    On Error GoTo Error_Handler

    ' Lines without a layer go on BARLAYER with a continuous linetype.
    Return CreateLine(dX1, dY1, dX2, dY2, "BARLAYER", "Continuous")

    Exit Function
Error_Handler:
    If HuntERR31.ErrMustStop Then Resume
    Call HuntERR31.ErrorIn("clsDat_TGDocs.CreateLine(dX1,dY1,dX2,dY2)", New Object() {dX1, dY1, dX2, dY2})

  End Function
  Public Function CreateLine(ByVal dX1 As Double, ByVal dY1 As Double, ByVal dX2 As Double, ByVal dY2 As Double, ByVal layerName As String) As Integer
    On Error GoTo Error_Handler

    Return CreateLine(dX1, dY1, dX2, dY2, layerName, "Continuous")

    Exit Function
Error_Handler:
    If HuntERR31.ErrMustStop Then Resume
    Call HuntERR31.ErrorIn("clsDat_TGDocs.CreateLine(dX1,dY1,dX2,dY2,layerName)", New Object() {dX1, dY1, dX2, dY2, layerName})

  End Function
  Public Function CreateLine(ByVal dX1 As Double, ByVal dY1 As Double, ByVal dX2 As Double, ByVal dY2 As Double, ByVal layerName As String, ByVal lineTypeName As String) As Integer
    On Error GoTo Error_Handler
    ' Layer and linetype are looked up by name in the reader's tables before the object-based
    ' overloads run.
    Dim layer As DxfLayer = g_oDXFReader.Layers(layerName)
    Dim lineType As DxfLineType = g_oDXFReader.LineTypes(lineTypeName)
    Return CreateLine(dX1, dY1, dX2, dY2, layer, lineType)

    Exit Function
Error_Handler:
    If HuntERR31.ErrMustStop Then Resume
    Call HuntERR31.ErrorIn("clsDat_TGDocs.CreateLine(dX1,dY1,dX2,dY2,layerName,lineTypeName)", New Object() {dX1, dY1, dX2, dY2, layerName, lineTypeName})

  End Function
  Public Function CreateLine(ByVal dX1 As Double, ByVal dY1 As Double, ByVal dX2 As Double, ByVal dY2 As Double, ByVal layer As DxfLayer, ByVal linetype As WW.Cad.Model.Tables.DxfLineType) As Integer
    On Error GoTo Error_Handler
    ' Lines are black unless the caller passes a colour to the final overload.
    Dim color As EntityColor = EntityColors.Black
    Return CreateLine(dX1, dY1, dX2, dY2, layer, linetype, color)
    Exit Function
Error_Handler:
    If HuntERR31.ErrMustStop Then Resume
    Call HuntERR31.ErrorIn("clsDat_TGDocs.CreateLine(dX1,dY1,dX2,dY2,layer,linetype)", New Object() {dX1, dY1, dX2, dY2, layer, linetype})

  End Function
  Public Function CreateLine(ByVal dX1 As Double, ByVal dY1 As Double, ByVal dX2 As Double, ByVal dY2 As Double, ByVal layer As DxfLayer, ByVal lineType As WW.Cad.Model.Tables.DxfLineType, ByVal color As WW.Cad.Model.Entities.EntityColor) As Integer
    On Error GoTo Error_Handler

    Dim lwPlinLine As DxfLine
    Dim m_pointLine1 As Point2D = New Point2D(dX1, dY1)
    Dim m_pointLine2 As Point2D = New Point2D(dX2, dY2)
    lwPlinLine = New DxfLine(m_pointLine1, m_pointLine2)
    lwPlinLine.Layer = layer
    lwPlinLine.LineType = lineType
    lwPlinLine.Color = color
    ' The line is added first, so SetHandle can give it a handle within the model. IndexOf then
    ' looks the line up by reference in the entity list and returns its position.
    g_oDXFReader.Entities.Add(lwPlinLine)
    g_oDXFReader.SetHandle(lwPlinLine)
    Return g_oDXFReader.Entities.IndexOf(lwPlinLine)

    Exit Function
Error_Handler:
    If HuntERR31.ErrMustStop Then Resume
    Call HuntERR31.ErrorIn("clsDat_TGDocs.CreateLine(dX1,dY1,dX2,dY2,layer,linetype,color)", New Object() {dX1, dY1, dX2, dY2, layer, lineType, color})

  End Function


  Function CreateMetaFile(ByVal model As DxfModel, ByVal filepath As String, ByVal scale As Double) As String
    On Error GoTo Err_Handler

    ' Nothing is returned when the source file does not exist, the model is missing, the scale is
    ' not a positive valid number, or the model's extents are not valid. Only the file name of
    ' filepath is used after this check.
    If String.IsNullOrEmpty(filepath) OrElse Not IO.File.Exists(filepath) Then Return Nothing
    If model Is Nothing Then Return Nothing
    If Not IsValidNumber(scale) OrElse scale <= 0 Then Return Nothing
    If Not (IsValidNumber(model.Header.ExtMax.X) AndAlso IsValidNumber(model.Header.ExtMax.Y) AndAlso
            IsValidNumber(model.Header.ExtMin.X) AndAlso IsValidNumber(model.Header.ExtMin.Y)) Then Return Nothing

    Dim filename As String = System.IO.Path.GetFileName(filepath)

    Dim target As String = System.IO.Path.Combine(g_sTempDir, filename)

    SetWorldDisplay(False)

    Dim width As Double = 0
    Dim height As Double = 0
    ' The image goes to the temp directory under the source file's name, with the extension
    ' changed to .png.
    Dim path As String = System.IO.Path.ChangeExtension(target, ".png")
    Dim lineItem As IBLLineItem = g_clsLineItems.Item(g_sKeyName)
    Dim winType As WindowTypes = DrawingFunctions.GetWindowType(model)

    Dim zoomExtents As Boolean = False

    ' Descriptive windows take their size from the line item's DimensionA and DimensionB and
    ' always zoom to extents. Other windows use the model's extent box, and zoom only when SubLine
    ' is numeric and positive.
    If winType = WindowTypes.Descriptive Then
      width = lineItem.DimensionA
      height = lineItem.DimensionB
      zoomExtents = True
    Else
      With model.Header
        width = System.Math.Abs(.ExtMax.X - .ExtMin.X)
        height = System.Math.Abs(.ExtMax.Y - .ExtMin.Y)
      End With
      If IsNumeric(lineItem.SubLine) AndAlso CInt(lineItem.SubLine) > 0 Then zoomExtents = True
    End If

    Dim width_Pj As Integer
    Dim height_Pj As Integer

    DrawingFunctions.ActivateLayers(model, lineItem, winType)

    ' Scale becomes pixels per drawing unit at 96 DPI. For example, extents of 50 by 20 with scale
    ' 2 give 192 px per unit, for a 9600 x 3840 bitmap.
    scale *= 96

    ' When the width or height is not positive, no image is written, but the path is still
    ' returned.
    If IsValidNumber(width) AndAlso IsValidNumber(height) AndAlso width > 0 AndAlso height > 0 Then
      width_Pj = CInt(System.Math.Round(width * scale, 0, MidpointRounding.ToEven))
      height_Pj = CInt(System.Math.Round(height * scale, 0, MidpointRounding.ToEven))

      Using bmp As New System.Drawing.Bitmap(width_Pj, height_Pj, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
        ' The resolution matches the 96 used in the scale, so the pixel size and the DPI metadata
        ' agree.
        bmp.SetResolution(96, 96)

        DrawingFunctions.DrawToImage(model, bmp, New System.Drawing.RectangleF(0, 0, width_Pj, height_Pj), zoomExtents, scale)
        bmp.Save(path, System.Drawing.Imaging.ImageFormat.Png)
      End Using
    End If

    Return path
    Exit Function
Err_Handler:
    If HuntERR31.ErrMustStop Then Resume
    Call HuntERR31.ErrorIn("clsDat_TGDocs.CreateMetaFile(model,filepath,scale)", New Object() {model, filepath, scale})

  End Function


End Class
