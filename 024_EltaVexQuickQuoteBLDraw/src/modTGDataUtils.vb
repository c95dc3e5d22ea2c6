Imports WW.Cad.Model.Entities

Friend Partial Module modTGDataUtils

    Private Const kmsModuleName As String = "modTGDataUtils."

    Private m_vaDLOsXCoords() As XCoords

    Public ReadOnly Property DLOsXCoords() As XCoords()
        Get
            Return m_vaDLOsXCoords
        End Get
    End Property

    ''' <summary>
    ''' Copies each record of g_aDLOArray into g_DLOData in array order. The caller gets the
    ''' record count back through lDLOCount, including zero when the array is empty.
    ''' </summary>
    Private Sub AddDLO(ByRef lDLOCount As Integer)
        On Error GoTo ErrorHandler
        Dim stTmpDLO As modGlobalConstants.DLOEntities
        Dim lTop As Integer
        Dim lTop2 As Integer
        Dim lBottom As Integer
        Dim lBottom2 As Integer
        Dim lLeft As Integer
        Dim lLeft2 As Integer
        Dim lRight As Integer
        Dim lIndex As Integer
        Dim lRight2 As Integer
        Dim bArcFlag As Boolean
        Dim bAngleFlag As Boolean
        Dim bEllipseFlag As Boolean
        ' A Nothing array fails here and goes to the error handler before any record is added.
        lDLOCount = modGlobalConstants.g_aDLOArray.Length
        If lDLOCount > 0 Then
            For lIndex = 0 To lDLOCount - 1
                stTmpDLO = modGlobalConstants.g_aDLOArray(lIndex)
                lTop = stTmpDLO.Top
                lTop2 = stTmpDLO.Top2
                lBottom = stTmpDLO.Bottom
                lBottom2 = stTmpDLO.Bottom2
                lLeft = stTmpDLO.Left
                lLeft2 = stTmpDLO.Left2
                lRight = stTmpDLO.Right
                lRight2 = stTmpDLO.Right2
                bArcFlag = stTmpDLO.ArcFlag
                bAngleFlag = stTmpDLO.AngleFlag
                bEllipseFlag = stTmpDLO.EllipseFlag
                stTmpDLO = Nothing
                ' The store is created on first use only. Records from earlier calls stay, and
                ' new ones are added after them.
                If modBLDGlobals.g_DLOData Is Nothing Then
                    modBLDGlobals.g_DLOData = New clsDat_DLOs()
                End If

                ' The builders below never set the second-edge fields, AngleFlag or
                ' EllipseFlag, so those values reach the store as the record defaults.
                modBLDGlobals.g_DLOData.Add(lTop, lTop2, lBottom, lBottom2, lLeft, lLeft2, lRight, lRight2, bArcFlag, bAngleFlag, bEllipseFlag)
            Next
        End If

        Exit Sub

ErrorHandler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.AddDLO"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
            Case Else
                ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.AddDLO")
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Only entities on the "DLO" layer are read, and only when bToggle is False. DirectCast
    ''' throws if an entity's type does not match its EntityType string.
    ''' </summary>
    Public Sub ArrayList(Optional ByVal bToggle As Boolean = False)
        Dim p_bTRUE As Boolean = True
        On Error GoTo ErrorHandler
        Dim lCount As Integer
        Dim sLayerName As String
        Dim oBaseEntity As DxfEntity
        Dim oLine As DxfLine
        Dim oArc As DxfArc
        Dim oCircle As DxfCircle
        Dim oElli As DxfEllipse
        If Not bToggle Then
            For lCount = 0 To modBLDGlobals.g_oDXFReader.Entities.Count - 1
                oBaseEntity = modBLDGlobals.g_oDXFReader.Entities(lCount)
                sLayerName = oBaseEntity.Layer.Name
                If sLayerName = "DLO" Then
                    Select Case oBaseEntity.EntityType
                        Case "LINE"
                            oLine = DirectCast(oBaseEntity, DxfLine)
                        Case "ARC"
                            oArc = DirectCast(oBaseEntity, DxfArc)
                        Case "CIRCLE"
                            oCircle = DirectCast(oBaseEntity, DxfCircle)
                        Case "ELLIPSE"
                            oElli = DirectCast(oBaseEntity, DxfEllipse)
                    End Select
                End If
            Next
        ElseIf bToggle = p_bTRUE Then
        End If

        Exit Sub

ErrorHandler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.ArrayList"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
            Case Else
                ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.ArrayList")
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Builds an arched upper opening above a rectangular lower one. Needs at least 4 vertical,
    ''' 3 horizontal and 1 arc value; shorter arrays fail on the index and go to the error
    ''' handler.
    ''' </summary>
    Private Sub BuildDLO_RHLH_Sectors(ByVal aTmpHorz() As Integer, ByVal aTmpVert() As Integer, ByVal aTmpArc() As Integer)
        On Error GoTo ErrorHandler
        ' The fixed indexes below depend on the order these sorts produce.
        SortVertDLOLines(aTmpVert)
        SortHorzDLOLines(aTmpHorz)
        ' Replaces any earlier records with exactly two.
        modGlobalConstants.g_aDLOArray = New modGlobalConstants.DLOEntities(1) {New modGlobalConstants.DLOEntities(), New modGlobalConstants.DLOEntities()}

        ' Row 1
        With modGlobalConstants.g_aDLOArray(0)
            .Top = aTmpArc(0)
            .Bottom = aTmpHorz(0)
            .Left = aTmpVert(0)
            .Right = aTmpVert(1)
            .ArcFlag = True
        End With

        ' Row 2
        With modGlobalConstants.g_aDLOArray(1)
            ' The lower opening has a straight top taken from a horizontal line, so ArcFlag
            ' keeps its default.
            .Top = aTmpHorz(1)
            .Bottom = aTmpHorz(2)
            .Left = aTmpVert(2)
            .Right = aTmpVert(3)
        End With

        Exit Sub

ErrorHandler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_RHLH_Sectors"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
            Case Else
                ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_RHLH_Sectors")
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Builds two side-by-side arched openings. Needs at least 4 vertical, 2 horizontal and 2
    ''' arc values.
    ''' </summary>
    Private Sub BuildDLO_RHLH_2Sectors(ByVal aTmpHorz() As Integer, ByVal aTmpVert() As Integer, ByVal aTmpArc() As Integer)
        On Error GoTo ErrorHandler
        SortVertDLOLines(aTmpVert)
        SortHorzDLOLines(aTmpHorz)
        ' The arcs are sorted too, so arc 0 pairs with verticals 0 and 1, and arc 1 with
        ' verticals 2 and 3.
        SortArcDLOLines(aTmpArc)
        modGlobalConstants.g_aDLOArray = New modGlobalConstants.DLOEntities(1) {New modGlobalConstants.DLOEntities(), New modGlobalConstants.DLOEntities()}

        ' DLO #1
        With modGlobalConstants.g_aDLOArray(0)
            .Top = aTmpArc(0)
            .Bottom = aTmpHorz(0)
            .Left = aTmpVert(0)
            .Right = aTmpVert(1)
            .ArcFlag = True
        End With

        ' DLO #2
        With modGlobalConstants.g_aDLOArray(1)
            .Top = aTmpArc(1)
            .Bottom = aTmpHorz(1)
            .Left = aTmpVert(2)
            .Right = aTmpVert(3)
            .ArcFlag = True
        End With

        Exit Sub

ErrorHandler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_RHLH_2Sectors"
            Err.Source = ErrorCodes.gsErrSource
        End If

        Select Case Err.Number
            Case Else
                ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.modTGDataUtils.BuildDLO_RHLH_2Sectors")
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' The left and right X of one opening.
    ''' </summary>
    Public Structure XCoords
        Public Left As Double
        Public Right As Double
    End Structure

    ''' <summary>
    ''' Reads a number the way the quote stores it: in the current culture, else with a point for
    ''' the decimal sign. Empty or unreadable text gives 0.
    ''' </summary>
    Public Function StringToDoubleI18N(ByVal value As String) As Double
        Dim result As Double
        If String.IsNullOrEmpty(value) Then Return 0.0#
        If Double.TryParse(value, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, result) Then Return result
        If Double.TryParse(value.Replace(","c, "."c), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, result) Then Return result
        Return 0.0#
    End Function

    ''' <summary>
    ''' Pairs upright lines into openings: each line, taken left to right, is the left side of an
    ''' opening whose right side is the next unused upright to its right that shares part of its
    ''' height. Each pair comes back as left index, right index, bottom Y and top Y.
    ''' </summary>
    Private Function PairUprights(ByVal x() As Double, ByVal yLow() As Double, ByVal yHigh() As Double) As List(Of Double())
        Dim order As List(Of Integer) = Enumerable.Range(0, x.Length).OrderBy(Function(i) x(i)).ThenBy(Function(i) yLow(i)).ToList()
        Dim used(x.Length - 1) As Boolean
        Dim pairs As New List(Of Double())
        For a As Integer = 0 To order.Count - 1
            Dim l As Integer = order(a)
            If used(l) Then Continue For
            For b As Integer = a + 1 To order.Count - 1
                Dim r As Integer = order(b)
                If used(r) OrElse x(r) <= x(l) + 0.001 Then Continue For
                Dim lo As Double = Math.Max(yLow(l), yLow(r))
                Dim hi As Double = Math.Min(yHigh(l), yHigh(r))
                If hi - lo > 0.001 Then
                    used(l) = True
                    used(r) = True
                    pairs.Add(New Double() {l, r, lo, hi})
                    Exit For
                End If
            Next
        Next
        Return pairs
    End Function

    ''' <summary>
    ''' Fills DLOsXCoords with the left and right X of each opening among the DLO layer's lines
    ''' (as Load_Lines gives them), in the order of the openings' left sides.
    ''' </summary>
    Public Sub PopulateDLOsXCoords(ByVal vaDLO() As modTGLineUtils.TempEntityInfo)
        Dim uprights As List(Of modTGLineUtils.TempEntityInfo) = New List(Of modTGLineUtils.TempEntityInfo)
        If vaDLO IsNot Nothing Then uprights = vaDLO.Where(Function(l) l.EntityType = "LINE" AndAlso Math.Abs(l.X1 - l.X2) < 0.001).ToList()
        Dim pairs As List(Of Double()) = PairUprights(uprights.Select(Function(l) l.X1).ToArray(),
                                                      uprights.Select(Function(l) Math.Min(l.Y1, l.Y2)).ToArray(),
                                                      uprights.Select(Function(l) Math.Max(l.Y1, l.Y2)).ToArray())
        m_vaDLOsXCoords = pairs.Select(Function(p) New XCoords With {.Left = uprights(CInt(p(0))).X1, .Right = uprights(CInt(p(1))).X1}).ToArray()
    End Sub

    ''' <summary>
    ''' Builds g_aDLOArray for units whose openings stand side by side or stacked in columns:
    ''' each pair of uprights (see PairUprights) makes one opening, whose top and bottom are the
    ''' horizontal lines nearest the pair's shared top and bottom across its middle. Where no
    ''' horizontal line closes the top, the arc over the opening's middle does, and the opening
    ''' is marked as arched.
    ''' </summary>
    Private Sub BuildDLO_Columns(ByVal avHorz() As Integer, ByVal avVert() As Integer, Optional ByVal avArc() As Integer = Nothing)
        Dim verts() As DxfLine = If(avVert, New Integer() {}).Select(Function(i) GetLineEntity(i)).ToArray()
        Dim pairs As List(Of Double()) = PairUprights(verts.Select(Function(l) l.Start.X).ToArray(),
                                                      verts.Select(Function(l) Math.Min(l.Start.Y, l.End.Y)).ToArray(),
                                                      verts.Select(Function(l) Math.Max(l.Start.Y, l.End.Y)).ToArray())
        Dim dlos As New List(Of DLOEntities)
        For Each p As Double() In pairs
            Dim dlo As New DLOEntities
            dlo.Left = avVert(CInt(p(0)))
            dlo.Right = avVert(CInt(p(1)))
            Dim xMid As Double = (verts(CInt(p(0))).Start.X + verts(CInt(p(1))).Start.X) / 2
            dlo.Bottom = NearestHorzAcross(avHorz, xMid, p(2))
            dlo.Top = NearestHorzAcross(avHorz, xMid, p(3))
            If dlo.Top < 0 AndAlso avArc IsNot Nothing Then
                For Each arcIndex As Integer In avArc
                    Dim arc As DxfArc = TryCast(g_oDXFReader.Entities(arcIndex), DxfArc)
                    If arc IsNot Nothing AndAlso Math.Abs(arc.Center.X - xMid) < arc.Radius AndAlso arc.Center.Y < p(3) + 0.001 Then
                        dlo.Top = arcIndex
                        dlo.ArcFlag = True
                        Exit For
                    End If
                Next
            End If
            dlos.Add(dlo)
        Next
        g_aDLOArray = dlos.ToArray()
    End Sub

    ''' <summary>
    ''' The horizontal line that crosses xMid at Y within 0.05 of y, or -1.
    ''' </summary>
    Private Function NearestHorzAcross(ByVal avHorz() As Integer, ByVal xMid As Double, ByVal y As Double) As Integer
        If avHorz Is Nothing Then Return -1
        For Each index As Integer In avHorz
            Dim line As DxfLine = GetLineEntity(index)
            If Math.Min(line.Start.X, line.End.X) <= xMid AndAlso Math.Max(line.Start.X, line.End.X) >= xMid AndAlso Math.Abs(line.Start.Y - y) <= 0.05 Then Return index
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Builds the openings of the bay, blind, shutter and sidelite units from their lines. The
    ''' openings come from the lines' places alone (see BuildDLO_Columns), so the count of
    ''' horizontals and the side of the bay are not needed to tell them apart.
    ''' </summary>
    Private Sub SortDLOArray(ByVal avHorz() As Integer, ByVal avVert() As Integer, ByVal horzCount As Integer, ByVal avArc() As Integer, ByVal objectSide As Integer)
        BuildDLO_Columns(avHorz, avVert, avArc)
    End Sub

    ' The units below stand in columns, a sash or a picture each; the sidelite arches have an arc
    ' over their middle openings.
    Private Sub BuildDLO_SHSHPic(ByVal avHorz() As Integer, ByVal avVert() As Integer)
        BuildDLO_Columns(avHorz, avVert)
    End Sub

    Private Sub BuildDLO_SHPic(ByVal avHorz() As Integer, ByVal avVert() As Integer)
        BuildDLO_Columns(avHorz, avVert)
    End Sub

    Private Sub BuildDLO_PicSH(ByVal avHorz() As Integer, ByVal avVert() As Integer)
        BuildDLO_Columns(avHorz, avVert)
    End Sub

    Private Sub BuildDLO_SHSHSH(ByVal avHorz() As Integer, ByVal avVert() As Integer)
        BuildDLO_Columns(avHorz, avVert)
    End Sub

    Private Sub BuildDLO_DHPicPicDH(ByVal avHorz() As Integer, ByVal avVert() As Integer)
        BuildDLO_Columns(avHorz, avVert)
    End Sub

    Private Sub BuildDLO_DHPicPicPicDH(ByVal avHorz() As Integer, ByVal avVert() As Integer)
        BuildDLO_Columns(avHorz, avVert)
    End Sub

    Private Sub BuildDLO_Sdlt4PArchSdlt(ByVal avHorz() As Integer, ByVal avVert() As Integer, ByVal avArc() As Integer)
        BuildDLO_Columns(avHorz, avVert, avArc)
    End Sub

    Private Sub BuildDLO_Sdlt8PCtrArchSdlt(ByVal avHorz() As Integer, ByVal avVert() As Integer, ByVal avArc() As Integer)
        BuildDLO_Columns(avHorz, avVert, avArc)
    End Sub

    Private Sub BuildDLO_Sdlt3PSdlt(ByVal avHorz() As Integer, ByVal avVert() As Integer, ByVal avArc() As Integer)
        BuildDLO_Columns(avHorz, avVert, avArc)
    End Sub

End Module
