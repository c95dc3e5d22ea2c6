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

End Module
