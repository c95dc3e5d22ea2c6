Imports EltaVex.Drawing
Imports NLog
Imports EltaVex.QuickQuote.HuntERR31


Public Module QQDrawFunctions

    'used to log errors
    Private mLogger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Draws the xml to a MetaFile
    ''' </summary>
    ''' <param name="filePath">Where to save the MetaFile</param>
    ''' <param name="xml">XML to draw, converted to a string</param>
    ''' <param name="scaleFactor">Scale to use when drawing (draws in Inches unless changed in drawing info)</param>
    ''' <returns>True if the drawing succeeded, false otherwise</returns>
    ''' <remarks>
    ''' This function could accept an ibasepart or ipart and make the call to create
    ''' the xml for that part. This could be helpful in places where the call will 
    ''' be made from more than one place and may need some more error checking.
    ''' </remarks>
    Public Function DrawXmlToMetaFile(filePath As String, xml As String, scaleFactor As Single) As Boolean

        ' Any runtime error jumps to EH, which logs the current drawingStep.
        On Error GoTo EH

        ' Set before each call so the log names the step that failed.
        Dim drawingStep As String
        Dim returnValue As Boolean = False

        ' Null or empty xml skips all drawing and returns False without logging.
        If Not String.IsNullOrEmpty(xml) Then
            drawingStep = "Creating DrawingInfo"
            Dim drawingInfo As DrawingInfoBase = XmlDrawingInfo.XmlDrawingInfo.CreateDrawingInfo(xml)
            drawingStep = "Creating DrawingFactory"

            Dim drawingFactory As New EltaVex.Drawing.DrawingFactory
            drawingStep = "Creating Drawing"
            Dim drawing As EltaVex.Drawing.Drawing = drawingFactory.CreateDrawing(drawingInfo)

            ' scaleFactor is per inch, so millimeter drawings multiply by 25.4, e.g. 0.5
            ' becomes 12.7.
            If drawingInfo.DrawingUnit = MeasurementUnits.Millimeters Then
                drawingStep = "Translating the scaling to millimeters"
                scaleFactor = CType((scaleFactor * 25.4), Single)
            End If

            drawingStep = "Creating DrawingSurface"
            Using drawingSurface As New DrawImplMetaFile(filePath, scaleFactor)
                ' OpenDrawing and CloseDrawing come from IDraw; Draw must run between them.
                With CType(drawingSurface, IDraw)
                    drawingStep = "Opening Drawing"
                    .OpenDrawing()
                    drawingStep = "Drawing on surface"
                    drawing.Draw(drawingSurface)
                    drawingStep = "Closing Drawing"
                    .CloseDrawing()
                End With
            End Using

            drawing = Nothing
            drawingFactory = Nothing
            drawingInfo = Nothing

            returnValue = True
        End If

        ' Returning here keeps the normal path out of the handler.
        Return returnValue

EH:
        ' When ErrMustStop is True, Resume reruns the failing statement; otherwise the
        ' function ends returning False.
        If (HuntERR31.HuntERR31.ErrMustStop()) Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("QQDrawFunctions.DrawXmlToMetaFile(filePath,xml,scaleFactor)", New Object() {filePath, xml, scaleFactor}, HuntERR31.HuntERR31.EA_NORERAISE, Nothing, "drawingStep", drawingStep, Nothing)
    End Function

    ''' <summary>
    ''' Draws the xml to a Picture Box
    ''' </summary>
    ''' <param name="irPicBox">Control to draw into</param>
    ''' <param name="isXML">XML to draw, converted to a string</param>
    Public Function DrawXmlToPictureBox(irPicBox As Windows.Forms.PictureBox, isXML As String) As Boolean

        On Error GoTo EH

        Dim sStep As String
        Dim bReturn As Boolean

        bReturn = False

        ' Null or empty xml leaves the picture box untouched and returns False.
        If Not String.IsNullOrEmpty(isXML) Then
            sStep = "Creating DrawingInfo"
            Dim drawingInfo As DrawingInfoBase = XmlDrawingInfo.XmlDrawingInfo.CreateDrawingInfo(isXML)
            sStep = "Creating DrawingFactory"
            Dim drawingFactory As New EltaVex.Drawing.DrawingFactory
            sStep = "Creating Drawing"
            Dim drawing As EltaVex.Drawing.Drawing = drawingFactory.CreateDrawing(drawingInfo)

            Dim dScale As Double
            Dim rClient As System.Drawing.Rectangle
            sStep = "Computing drawing scale factor"
            ' Fit by the client's shorter side, e.g. 400x200 client with drawing height 50
            ' gives scale 4.
            rClient = irPicBox.ClientRectangle
            If rClient.Height < rClient.Width Then
                dScale = rClient.Height / drawingInfo.Height
            Else
                dScale = rClient.Width / drawingInfo.Width
            End If

            ' One pixel is added to each dimension so rounding cannot clip the edge, e.g.
            ' 12.3*4=49.2 gives 50; a zero-sized client gives a 1x1 bitmap.
            Dim oldImage As System.Drawing.Image = irPicBox.Image
            irPicBox.Image = New System.Drawing.Bitmap(CType(drawing.Width * dScale, Integer) + 1, CType(drawing.Height * dScale, Integer) + 1)
            If oldImage IsNot Nothing Then oldImage.Dispose()
            sStep = "Creating DrawingSurface"
            Dim drawingSurface As New DrawImplPicBox
            sStep = "Initializing DrawingSurface"
            drawingSurface.InitializeObject(irPicBox)
            sStep = "Get IDraw interface from DrawingSurface"
            With CType(drawingSurface, IDraw)
                sStep = "Opening Drawing"
                .OpenDrawing()
                sStep = "Drawing on surface"
                drawing.Draw(drawingSurface)
                sStep = "Closing Drawing"
                .CloseDrawing()
            End With

            drawingSurface = Nothing
            drawing = Nothing
            drawingFactory = Nothing
            drawingInfo = Nothing

            bReturn = True
        End If

        Return bReturn

EH:
        ' Bad drawing data returns False without logging or retrying.
        If TypeOf Err.GetException Is DataFormatException Then
            Return False
        ElseIf TypeOf Err.GetException Is EltaVex.Drawing.Exception Then
            Return False
        End If
        If (HuntERR31.HuntERR31.ErrMustStop()) Then Resume
        Call HuntERR31.HuntERR31.ErrorIn("QQDrawFunctions.DrawXmlToMetaFile(irPicBox,isXML)", New Object() {irPicBox, isXML}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, "sStep", sStep, Nothing)
    End Function

End Module
