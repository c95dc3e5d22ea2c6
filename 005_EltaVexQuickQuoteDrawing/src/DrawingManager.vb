Imports System.Drawing
Imports System.Windows.Forms
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports NLog
Imports EltaVex.QuickQuote.BLDraw

''' <summary>
''' Draws quote line items into one private picture box through a bldraw object; its members are
''' reachable only through IBLDrawManager.
''' </summary>
Public Class DrawingManager
	Implements IBLDrawManager

#Region "CONSTANTS AND DATA STRUCTURES"

    ' PRINT SCALES
    Private Const gc_PrintScaleFitToPage As String = "Fit to page"
    Private Const gc_PrintScaleOneSixteenth As String = "Scale: 1/16'' = 1'"
    Private Const gc_PrintScaleOneEighth As String = "Scale: 1/8'' = 1'"
    Private Const gc_PrintScaleOneFourth As String = "Scale: 1/4'' = 1'"
    Private Const gc_PrintScaleOneHalf As String = "Scale: 1/2'' = 1'"
    Private Const gc_PrintScaleStandard As String = "Standard Scale"
    Private Const gc_PrintScaleThreeInch As String = "Scale: 3'' = 1'"
    Private Const gc_PrintScaleSixInch As String = "Scale: 6'' = 1'"

    'dimension representations
    Private Const ONE_16TH As Single = 0.0625
    Private Const ONE_10TH As Single = 0.1
    Private Const ONE_8TH As Single = 0.125
    Private Const ONE_QTR As Single = 0.25
    Private Const ONE_HALF As Single = 0.5
#End Region

#Region "DECLARATIONS"
    Private m_bldraw As IBLBusDrawingLogic
    ''' <summary>
    ''' Set by DrawBLDrawing and CreateDxfFile; GetMaxHeight and SetDisplayScale read it.
    ''' </summary>
    Private m_winType As WindowTypes
    Private m_baseWidth As Integer
    Private m_baseHeight As Integer
    Private m_tempFolder As String
    Private m_backcolor As System.Drawing.Color
    ''' <summary>
    ''' The only picture box; it is never replaced, and Image returns whatever it currently shows.
    ''' </summary>
    Private m_picDraw As New PictureBox
#End Region

#Region "CONSTRUCTOR"
    ''' <summary>
    ''' The starting size becomes the base size until SetImageSize replaces it.
    ''' </summary>
    Public Sub New()
        Me.m_picDraw.Size = New Size(257, 249)
        Me.m_bldraw = New clsBus_DrawingLogic()

        m_baseWidth = Me.m_picDraw.Width
        m_baseHeight = Me.m_picDraw.Height
    End Sub

#End Region

#Region "IBLDrawManager INTERFACE MEMBERS"

    Private Property BackColor As Color Implements IBLDrawManager.BackColor
        Get
            Return m_backcolor
        End Get
        Set(value As Color)
            m_backcolor = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the window type of the last drawing, or the enum's zero value when there is no
    ''' bldraw object or nothing has set it.
    ''' </summary>
    Private ReadOnly Property CurrentDrawingEnumeration As WindowTypes Implements IBLDrawManager.CurrentDrawingEnumeration
        Get
            If Me.m_bldraw IsNot Nothing Then
                Return Me.m_winType
            End If
            Return Nothing

        End Get
    End Property

    Private ReadOnly Property Image As Image Implements IBLDrawManager.Image
        Get
            Return Me.m_picDraw.Image
        End Get
    End Property

    ''' <summary>
    ''' Nothing is ignored. Re-adding a key replaces the earlier entry because of the Remove below.
    ''' For "MULL" details the caller's own BLSubLine is set to "0", and that change stays on the
    ''' detail.
    ''' </summary>
    Private Sub AddDetail(detail As IDetail) Implements IBLDrawManager.AddDetail

        On Error GoTo ErrSection

        If detail Is Nothing Then
            Exit Sub
        End If

        'the bus layer object will balk if any detail has been previously
        'added to the collection. Therefore, we want to clear the collection
        'of any info that has previously been added to that collection.
        'So, we first check for and remove any data that's in the collection
        'for the detail we're about to add.
        m_bldraw.LineItems.Remove(detail.ItemKey)

        'There is a problem in the VB6 revision of bldraw that causes
        '"line mulls" (multiple detail parts NOT separated by a space) to
        'result in a separate metafile being created for each mull
        'subline. So, as a work around, we'll just start with mullsub
        'zero for line mulls.
        If detail.BLDrawName = "MULL" Then
            detail.BLSubLine = "0"
        End If

        'use line item collection properties to create a line item
        m_bldraw.LineItems.LineID = detail.ItemKey

        With detail
            ' Arguments are positional; the literal "0" and the four "" values must stay in their
            ' slots.
            m_bldraw.LineItems.AddJW(
                .BLQuoteNumber,
                .BLQuoteLine,
                .BLSubLine,
                .BLLocation,
                .BLQuoteRef,
                .BLDrawName,
                .BLDrawFlag,
                .BLROFlag,
                .BLGlazing,
                .BLLiteType,
                .BLLiteSpec,
                .BLSmrType,
                .BLSmrSpec,
                .BLMullPosition,
                .BLDimensionA,
                .BLDimensionB,
                .BLDimensionC,
                .BLDimensionD,
                .BLDimensionE,
                .BLDimensionF,
                .BLDimensionV,
                .BLTotalLites,
                .BLModifyDim,
                .BLLitesWideA,
                .BLLitesWideB,
                .BLLitesWideC,
                .BLLitesWideD,
                .BLLitesWideE,
                .BLLitesWideF,
                .BLLitesHighA,
                .BLLitesHighB,
                .BLLitesHighC,
                .BLLitesHighD,
                .BLLitesHighE,
                .BLLitesHighF,
                .BLSmrWideA,
                .BLSmrWideB,
                .BLSmrWideC,
                .BLSmrWideD,
                .BLSmrHighA,
                .BLSmrHighB,
                .BLSmrHighC,
                .BLSmrHighD,
                .BLHanding1,
                .BLHanding2,
                .BLHanding3,
                .BLHanding4,
                .BLHanding5,
                .BLHanding6,
                .BLHanding7,
                .BLHanding8,
                "0",
                .BLMetaFile, .Quantity,
                .BLRadiusLitesInfo,
                .BLRailArray,
                "",
                "",
                "",
                ""
            )
        End With

        Exit Sub

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.AddDetail(detail)", detail, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Function DetailExists(irDetail As Interfaces.OrderEngine.IDetail) As Boolean
        On Error GoTo ErrSection

        'see if line item collection has line item that corresponds to the specified detail.
        With Me.m_bldraw.LineItems
            ' The lookup is made with LineID set to the detail's key; the previous LineID is
            ' restored before either return, so callers keep their current line.
            Dim sOriginalID As String = .LineID
            .LineID = irDetail.ItemKey

            Dim myLineItem = .Item("")

            .LineID = sOriginalID

            If myLineItem Is Nothing Then
                Return False
            End If
        End With

        Return True

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.DetailExists(irDetail)", irDetail, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' True only when BLDrawName is the path of an existing file with one of these five extensions.
    ''' Select Case compares text per Option Compare, so under the default Binary setting ".JPG" or
    ''' ".jpeg" return False and the item goes to bldraw instead.
    ''' </summary>
    Private Function DetailHasBitmapImage(ByRef irDetail As Interfaces.OrderEngine.IDetail) As Boolean
        On Error GoTo ErrSection

        Dim oneString As String

        If System.IO.File.Exists(irDetail.BLDrawName) Then
            oneString = System.IO.Path.GetExtension(irDetail.BLDrawName)
        Else
            oneString = Nothing
        End If

        'send graphics files to picbox directly
        Select Case oneString
            Case ".gif"
                'pic will be rotated if too wide
                Return True
            Case ".jpg"
                'pic will be rotated if too wide
                Return True
            Case ".wmf"
                Return True
            Case ".bmp"
                Return True
            Case ".png"
                Return True
            Case Else
                Return False
        End Select

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.DetailHasBitmapImage(irDetail)", irDetail, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub DrawBLDrawing(irDetail As Interfaces.OrderEngine.IDetail, ibIsMullSubline As Boolean, ibPreserveAspectRatioOfImages As Boolean)
        On Error GoTo ErrSection

        'first time through variable indicating error in drawing
        Dim lbDrawError As Boolean = True

        ' The bitmap branch resizes the box through ClientSize, so it is put back to the base size
        ' first; without this each refresh would scale from the previous picture's width.
        Me.m_picDraw.Image = Nothing
        Me.m_picDraw.Height = Me.m_baseHeight
        Me.m_picDraw.Width = Me.m_baseWidth


        'initialize window type
        Me.m_winType = Nothing

        'exit function if passed item doesn't have a drawing
        If String.IsNullOrEmpty(irDetail.BLDrawName) OrElse String.Equals(irDetail.BLDrawName, "N/A", StringComparison.OrdinalIgnoreCase) Then
        Else
            Dim liPicWidth As Integer

            If DetailHasBitmapImage(irDetail) Then
                Me.m_picDraw.Visible = True
                ' Images loaded with FromFile keep their file open until disposed, so the source
                ' file stays locked while it is shown.
                Me.m_picDraw.Image = System.Drawing.Bitmap.FromFile(irDetail.BLDrawName)

                'adjust image width based on ratio between current and base picture boxes
                If ibPreserveAspectRatioOfImages Then
                    ' Width follows the image's own proportions: with base height 249, an 800×400
                    ' picture gives a box 498 wide. The other branch keeps the base proportions,
                    ' 249 × 257/249 = 257 with the default size.
                    liPicWidth = CInt(Me.m_picDraw.Height * (Me.m_picDraw.Image.Width / Me.m_picDraw.Image.Height))
                Else
                    liPicWidth = CInt(Me.m_picDraw.Height * (m_baseWidth / m_baseHeight))
                End If

                Me.m_picDraw.ClientSize = New Size(liPicWidth, Me.m_picDraw.Height)
                Me.m_picDraw.SizeMode = PictureBoxSizeMode.StretchImage

                lbDrawError = False
            Else
                Me.m_picDraw.Visible = True
                'set up and call bldraw
                Me.m_picDraw.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal

                'be sure to set the picturebox reference in the demo.
                With Me.m_bldraw
                    .PictureBoxRef = Me.m_picDraw

                    'set item key and load the line item collection
                    .LineItems.LineID = irDetail.ItemKey

                    .LineNumber = ""
                    .SubLineNumber = ""

                    'set drawing settings from preferences
                    'NOTE: these are needed by bldraw and should be set in the calling project
                    .DisplayFileFlag = True

                End With

                'get type of window in current drawing
                Me.m_winType = m_bldraw.GetWinType(irDetail.BLDrawName)

                'parts of mull lines need to be drawn double the size
                If ibIsMullSubline Then
                    Me.m_bldraw.ScaleFactor = 2
                Else
                    ' SetDisplayScale reads m_winType and the box size, so it must stay after
                    ' GetWinType and after the size reset above.
                    Me.m_bldraw.ScaleFactor = SetDisplayScale(irDetail)
                End If

                Dim sKey As String = irDetail.ItemKey

                'IMPORTANT NOTE: Do not set bldraw LineItemCollection to empty, as this
                '                Will prevent bldraw from drawing door/window sizes properly 

                'the bldraw needs a quick drawing first in order to draw the specified
                'view showing doors and their sizes. To do this it uses the nwitemid
                'property.
                Me.m_bldraw.NWItemID = sKey

                'First start work on calculation...
                Me.m_bldraw.StartWork(sKey, WorkControlTypes.Calculating, BarWorkTypes.None)

                '...then on drawing.
                Me.m_bldraw.SetWorkingDrawing(sKey)

                'Now start work on calculation and drawing in order to display on-screen...
                Me.m_bldraw.NWItemID = sKey
                ' PictureBoxRef and NWItemID are set again before the drawing pass, in the same
                ' order as before the calculating pass.
                Me.m_bldraw.PictureBoxRef = Me.m_picDraw

                Me.m_bldraw.StartWork(sKey, WorkControlTypes.Drawing, BarWorkTypes.None)

                '...then on drawing.
                Me.m_bldraw.SetWorkingDrawing(sKey)

                'if we get here then the drawing is presumed successful.
                'Therefore we won't draw the "no drawing available" image.
                lbDrawError = False
            End If



        End If        'if there is a BLDraw drawing for this item


        ' lbDrawError stays True only when the name is empty or "N/A"; both drawing branches clear
        ' it. Mull sublines get a blank box instead of the notice.
        If lbDrawError Then
            If ibIsMullSubline = False Then
                DrawNoDrawingMessage()
            End If
        End If

        Exit Sub

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.DrawBLDrawing(irDetail)", irDetail, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The bitmap and the text rectangle are both 250×100 so the text centres in the bitmap;
    ''' CenterImage then shows it unscaled in the middle of whatever size the box has.
    ''' </summary>
    Private Sub DrawNoDrawingMessage()
        On Error GoTo ErrSection

        Me.m_picDraw.Visible = True
        Me.m_picDraw.SizeMode = PictureBoxSizeMode.CenterImage

        'create a bitmap of specified width and height
        Dim oBitmap As New Bitmap(250, 100)
        Dim sF As New StringFormat
        sF.Alignment = StringAlignment.Center
        sF.LineAlignment = StringAlignment.Center
        Dim sImageLabel As String = "No drawing file available" &
            Environment.NewLine & "for this product."

        'draw the message in the bitmap
        Using oGraphics As Graphics = Graphics.FromImage(oBitmap)
            oGraphics.Clear(SystemColors.Window)
            Using f As New Font("Tahoma", 10, FontStyle.Regular)
                oGraphics.DrawString(sImageLabel, f, Brushes.Black, New Rectangle(0, 0, 250, 100), sF)
            End Using
        End Using

        'display bitmap in picbox
        Me.m_picDraw.Image = oBitmap

        Exit Sub

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.DrawNoDrawingMessage", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The listed types take B (patio doors take D); all others take the largest of B, C and D. Val
    ''' turns text that doesn't start with a number into 0. m_winType must be set before this is
    ''' called.
    ''' </summary>
    Private Function GetMaxHeight(irDetail As Interfaces.OrderEngine.IDetail) As Double
        On Error GoTo ErrSection

        Dim oneSng As Double          'holding pt for dim comparison
        Dim sngCntrPt2B As Double     'holding pt for dim comparison
        Dim sngCntrPt2C As Double     'holding pt for dim comparison
        Dim sngCntrPt2D As Double     'holding pt for dim comparison

        With irDetail
            sngCntrPt2B = Val(.BLDimensionB)
            sngCntrPt2C = Val(.BLDimensionC)
            sngCntrPt2D = Val(.BLDimensionD)
        End With

        Select Case m_winType
            Case 200 To 216, 225 To 264, 280 To 297, 310 To 359, 370, 371, 372, 373
                oneSng = sngCntrPt2B
            Case WindowTypes.IEWDWN1, WindowTypes.IEWDFN1, WindowTypes.IEWDBH1, WindowTypes.IEWDUS1, WindowTypes.IEWDUT1, WindowTypes.AWDWN1
                oneSng = sngCntrPt2B
            Case WindowTypes.HWDWN1, WindowTypes.HWDFN1 To WindowTypes.HWDDH1
                oneSng = sngCntrPt2B
            Case WindowTypes.PATDR1, WindowTypes.PATDR2
                oneSng = sngCntrPt2D
            Case WindowTypes.TRANS
                oneSng = sngCntrPt2B
            Case WindowTypes.GREENH, WindowTypes.SLIDER
                oneSng = sngCntrPt2B
            Case Else
                If sngCntrPt2B >= sngCntrPt2C And sngCntrPt2B >= sngCntrPt2D Then
                    oneSng = sngCntrPt2B
                End If
                If sngCntrPt2C >= sngCntrPt2B And sngCntrPt2C >= sngCntrPt2D Then
                    oneSng = sngCntrPt2C
                End If
                If sngCntrPt2D >= sngCntrPt2B And sngCntrPt2D >= sngCntrPt2C Then
                    oneSng = sngCntrPt2D
                End If
        End Select

        Return oneSng

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.GetMaxHeight(irDetail)", irDetail, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns False only when the first eight entries match this sequence exactly. AndAlso stops
    ''' at the first mismatch, so an array shorter than eight raises IndexOutOfRangeException only
    ''' if its leading entries all match, and with no error handler here it reaches the caller.
    ''' </summary>
    Private Function IS_Block_Array_Valid(ByVal sTmp() As String) As Boolean
        ' END of Block
        If sTmp(0) = "0" AndAlso
       sTmp(1) = "BLOCK" AndAlso
       sTmp(2) = "2" AndAlso
       sTmp(3) = "DOT" AndAlso
       sTmp(4) = "3" AndAlso
       sTmp(5) = "DOT" AndAlso
       sTmp(6) = "8" AndAlso
       sTmp(7) = "ENUMERATION" Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns the smaller of box/width and box/height so the whole product fits: a 36-wide,
    ''' 60-high item in a 257×249 box gives 7.14 and 4.15, and 4.15 is used.
    ''' </summary>
    Private Function SetDisplayScale(irDetail As Interfaces.OrderEngine.IDetail) As Double
        On Error GoTo ErrSection

        Dim sngMaxHt As Double     'holding pt for dim comparison

        Dim sngMaxWid As Double          'holding pt for dim comparison
        Dim PicWinWid As Double           'reference for window
        Dim PicWinHt As Double          'reference for window
        Dim ReductFctWid As Double        'proportion of DrawBox to width of Window
        Dim ReductFctHt As Double         'proportion of DrawBox to hyt of Window

        sngMaxWid = Val(irDetail.BLDimensionA)
        sngMaxHt = GetMaxHeight(irDetail)

        ' A zero or non-numeric size returns the fixed factor 2, the same as mull sublines,
        ' instead of an infinite ratio.
        If sngMaxHt = 0 OrElse sngMaxWid = 0 Then
            Return 2
        End If

        'DrawBox Picture Window dimensions
        Select Case Me.m_winType
            ' These two types measure the area inside the border; the rest use the outer size.
            ' Both are equal for a box without a border.
            Case WindowTypes.AWDOB1, WindowTypes.SQRTG1
                PicWinHt = Me.m_picDraw.ClientSize.Height
                PicWinWid = Me.m_picDraw.ClientSize.Width
            Case Else
                PicWinHt = Me.m_picDraw.Height
                PicWinWid = Me.m_picDraw.Width
        End Select

        'Need ratio for window size to height
        ' determine scale factor
        ReductFctWid = PicWinWid / sngMaxWid
        ReductFctHt = PicWinHt / sngMaxHt

        If ReductFctWid <= ReductFctHt Then
            Return ReductFctWid ' reduction factor width determines scale
        End If

        Return ReductFctHt  'reduction factor height determine scale

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.SetDisplayScale(irDetail)", irDetail, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Function IBLDrawManager_CreateDxfFile(irDetail As IDetail, isDrawingsFolder As String) As String Implements IBLDrawManager.CreateDxfFile
        'create a dxf file in the drawings tempfolder using the detail's drawing filename
        Return Me.CreateDxfFile(irDetail, isDrawingsFolder, True)
    End Function

    ''' <summary>
    ''' BLDrawName is used as-is when that file exists; otherwise its file name is looked for in
    ''' drawingsFolder. Returns Nothing when neither exists or there is no bldraw object,
    ''' String.Empty when calculation fails, and the path on success.
    ''' </summary>
    Private Function CreateDxfFile(detail As IDetail, drawingsFolder As String, drawToImage As Boolean) As String
        On Error GoTo ErrSection

        If Me.m_bldraw Is Nothing Then
            Return Nothing
        End If

        Dim dxfFilePath As String = Nothing

        If Not String.IsNullOrEmpty(detail.BLDrawName) Then
            If Not System.IO.File.Exists(detail.BLDrawName) Then
                dxfFilePath = System.IO.Path.Combine(drawingsFolder, System.IO.Path.GetFileName(detail.BLDrawName))

                If Not System.IO.File.Exists(dxfFilePath) Then
                    dxfFilePath = Nothing
                End If

            Else
                dxfFilePath = detail.BLDrawName
            End If
        End If

        If String.IsNullOrEmpty(dxfFilePath) Then
            Return dxfFilePath
        End If

        Me.m_winType = Me.m_bldraw.GetWinType(detail.BLDrawName)

        ' The box size is saved and restored around the bldraw passes so the export leaves the
        ' on-screen size as it was. Exports always use ScaleFactor 12, whatever the display scale.
        Dim liPicHgt As Integer = Me.m_picDraw.Height
        Dim liPicWid As Integer = Me.m_picDraw.Width

        'remember that this file CAN optionally be drawn to the image in the display picturebox.
        'If we don't want this to happen then set the pictureboxref property to nothing
        Me.m_bldraw.ScaleFactor = 12
        ' Cleared first so a call with drawToImage False never draws into a box left from an
        ' earlier call. After such a call PictureBoxRef stays Nothing until DrawBLDrawing sets it
        ' again.
        Me.m_bldraw.PictureBoxRef = Nothing
        If drawToImage Then
            Me.m_bldraw.PictureBoxRef = Me.m_picDraw
        End If

        'set the current line item for the bldraw object to create drawing from
        Me.m_bldraw.NWItemID = detail.ItemKey
        With Me.m_bldraw.LineItems
            .LineID = detail.ItemKey
            ' The detail must already be in LineItems, loaded by AddDetail or Reset; its DrawName
            ' is overwritten with the resolved path.
            .Item(detail.ItemKey).DrawName = dxfFilePath
        End With

        Me.m_bldraw.DisplayFileFlag = True
        'if DisplayFileFlag = True, then calculate and draw otherwise just calculate.

        If Not Me.m_bldraw.StartWork(detail.ItemKey, WorkControlTypes.Calculating, BarWorkTypes.None) Then
            Return String.Empty
        End If

        Me.m_bldraw.StartWork(detail.ItemKey, WorkControlTypes.Drawing, BarWorkTypes.None)

        Me.m_picDraw.Width = liPicWid
        Me.m_picDraw.Height = liPicHgt

        Return dxfFilePath

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.IBLDrawManager_CreateDxfFile(detail,drawingsFolder,drawToImage)", New Object() {detail, drawingsFolder, drawToImage}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Passes drawToImage False so the displayed picture is not redrawn. Any exception is logged at
    ''' Trace level and Nothing is returned; File.Exists is False for Nothing or "", so a missing
    ''' DXF also ends in Nothing.
    ''' </summary>
    Private Function IBLDrawManager_CreateMetaFile(detail As IDetail, drawingsFolder As String, scale As Double) As String Implements IBLDrawManager.CreateMetaFile
        Try
            'save the current drawing as a dxf file, load it into bldraw, and save it as a wmf file.
            'if we are successful then return the path to the image.
            Dim dxfPath As String = Me.CreateDxfFile(detail, drawingsFolder, False)
            If System.IO.File.Exists(dxfPath) Then
                Return Me.m_bldraw.CreateMetaFile(dxfPath, scale)
            End If
        Catch ex As Exception
            Dim logger = LogManager.GetCurrentClassLogger()

            logger.Trace(Environment.NewLine & "BEGIN DRAWING ERROR" & System.Environment.NewLine)
            logger.Trace("An exception occurred while attempting to create a metafile for the current line item: " & System.Environment.NewLine & ex.ToString)
            logger.Trace("END   DRAWING ERROR" & System.Environment.NewLine)

        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Only A (width) and B (height) are checked; Val gives 0 for blank or non-numeric text, which
    ''' counts as invalid, while negative values pass.
    ''' </summary>
    Private Function IBLDrawManager_IsDrawingInfoValid(irDetail As Interfaces.OrderEngine.IDetail) As Boolean Implements IBLDrawManager.IsDrawingInfoValid
        On Error GoTo ErrSection

        Dim lbIsValid As Boolean = True

        'dimension a represents width and dimension b represents height. 
        'Therefore, a width and height of 0 is invalid.
        If Val(irDetail.BLDimensionA) = 0 OrElse Val(irDetail.BLDimensionB) = 0 Then
            lbIsValid = False
        End If

        Return lbIsValid

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.IBLDrawManager_IsDrawingInfoValid(irDetail)", irDetail, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub IBLDrawManager_RefreshDrawing(irDetail As Interfaces.OrderEngine.IDetail, ibIsMullSubline As Boolean, ibPreserveAspectRatioOfImages As Boolean) Implements IBLDrawManager.RefreshDrawing
        ' Static locals in an instance method are kept per instance, so this flag makes a nested
        ' call on the same manager return without drawing; Finally clears it even when drawing
        ' throws.
        Static bdrawstarted As Boolean

        Try
            If bdrawstarted Then
                Exit Sub
            End If
            bdrawstarted = True

            'determine if this detail has enough information to draw the image
            Dim lbHasSufficientInformation As Boolean = False

            ' A detail not in LineItems always gets the notice, or nothing for a mull subline.
            If Me.DetailExists(irDetail) Then
                ' An empty or "N/A" name still counts as sufficient so DrawBLDrawing shows its own
                ' notice. An item number alone is enough; only without one are the dimensions
                ' checked.
                If String.IsNullOrEmpty(irDetail.BLDrawName) OrElse StrComp(irDetail.BLDrawName, "N/A", CompareMethod.Text) = 0 Then
                    lbHasSufficientInformation = True
                ElseIf Not String.IsNullOrEmpty(irDetail.ItemNumber) Then
                    lbHasSufficientInformation = True
                ElseIf IsNumeric(irDetail.BLDimensionA) AndAlso IsNumeric(irDetail.BLDimensionB) Then
                    If irDetail.BLDimensionA > 0 AndAlso irDetail.BLDimensionB > 0 Then
                        lbHasSufficientInformation = True
                    End If
                End If
            End If

            Me.m_picDraw.Image = Nothing
            If lbHasSufficientInformation Then
                DrawBLDrawing(irDetail, ibIsMullSubline, ibPreserveAspectRatioOfImages)
            Else
                If ibIsMullSubline = False Then
                    DrawNoDrawingMessage()
                End If
            End If
        Catch ex As Exception
            Dim logger = LogManager.GetCurrentClassLogger()
            logger.Trace(Environment.NewLine & "BEGIN DRAWING ERROR" & Environment.NewLine)
            logger.Trace("An exception occurred while attempting to draw the current line item, of type: " & Environment.NewLine & ex.ToString)
            logger.Trace("END   DRAWING ERROR" & Environment.NewLine)
            ' Unlike the normal path, the notice is shown here even for mull sublines.
            DrawNoDrawingMessage()
        Finally
            bdrawstarted = False
        End Try

    End Sub

    ''' <summary>
    ''' Clears bldraw without reloading any details.
    ''' </summary>
    Private Sub IBLDrawManager_Reset() Implements IBLDrawManager.Reset
        Me.IBLDrawManager_Reset(Nothing)
    End Sub

    Private Sub IBLDrawManager_Reset(quote As IQuote) Implements IBLDrawManager.Reset
        On Error GoTo ErrSection

        If Me.m_bldraw Is Nothing Then
            Exit Sub
        End If

        Me.m_bldraw.Clear()
        Me.m_bldraw.ClearData()
        Me.m_bldraw.BLDocInit()

        'NOTE: We do NOT want to dispose of the current picturebox.
        '      It is also used to create the bldraw image in the drawing dialog,
        '      which will dispose of the picturebox on a disposal of the drawing dialog.
        m_bldraw.PictureBoxRef = Nothing

        ' Initialize doc information
        Me.m_bldraw.LineItems.Clear()

        ' Each detail goes through AddDetail, which removes its key first, so a repeated ItemKey
        ' leaves only the last detail.
        If Not quote Is Nothing Then
            'Read the details to load the collection

            For Each oneDetail As IDetail In quote.Details
                Me.AddDetail(oneDetail)
            Next oneDetail
        End If

        Exit Sub

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.IBLDrawManager_Reset(quote)", quote, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub IBLDrawManager_SaveDxfFileAs(irDetail As Interfaces.OrderEngine.IDetail, isFilePath As String, isApplicationDataFolder As String) Implements IBLDrawManager.SaveDxfFileAs

        On Error GoTo ErrSection
        If irDetail Is Nothing Or String.IsNullOrEmpty(isFilePath) Then
            Exit Sub
        End If

        ' If a refresh is already running, this call returns at once and the export uses whatever
        ' bldraw last held.
        Me.IBLDrawManager_RefreshDrawing(irDetail, False, True)

        'due to a happenstance in bldraw, the isfilepath value will be crimped to
        '33 characters before being used. Therefore we set (this invalid) exportfile
        'property to "" to force bldraw to no longer use this path.
        Me.m_bldraw.ExportFile = isFilePath
        Me.m_bldraw.StartWork(irDetail.ItemKey, WorkControlTypes.Actions, BarWorkTypes.None)
        Me.m_bldraw.ExportFile = ""

        Dim sSavePath As String = Me.m_bldraw.SaveFile

        Exit Sub

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.IBLDrawManager_SaveDxfFileAs(irDetail,isFilePath,isApplicationDataFolder)", New Object() {irDetail, isFilePath, isApplicationDataFolder}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub IBLDrawManager_SetCatalogDrawingFolders(asDrawingFolders() As String) Implements IBLDrawManager.SetCatalogDrawingFolders
        On Error GoTo ErrSection

        If Not Me.m_bldraw Is Nothing And UBound(asDrawingFolders) >= 0 Then
            ' The folders are copied into a new array, so later changes to the caller's array
            ' don't reach bldraw. An empty array has UBound -1 and is skipped.
            Dim lsArray(UBound(asDrawingFolders)) As String

            For liCount As Integer = 0 To UBound(asDrawingFolders)
                lsArray(liCount) = asDrawingFolders(liCount)
            Next
            Me.m_bldraw.SetDrawingFolders(lsArray)
        End If

        Exit Sub

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.IBLDrawManager_SetCatalogDrawingFolders(asDrawingFolders)", asDrawingFolders, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' These become the base size that DrawBLDrawing restores on every refresh.
    ''' </summary>
    Private Sub IBLDrawManager_SetImageSize(width As Integer, height As Integer) Implements IBLDrawManager.SetImageSize
        On Error GoTo ErrSection

        m_baseWidth = width
        m_baseHeight = height
        Me.m_picDraw.ClientSize = New Size(width, height)

        Exit Sub

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.IBLDrawManager_SetImageSize(width,height)", New Object() {width, height}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub IBLDrawManager_SetTemporaryFolder(isTempFolder As String) Implements IBLDrawManager.SetTemporaryFolder
        m_tempFolder = isTempFolder
        m_bldraw.TempDir = isTempFolder
    End Sub

    Private Function IBLDrawManager_GetBarEditor(quote As IQuote, detail As IDetail, lineitem As ILineItem, exportFolder As String) As IBEBarEditorEngine Implements IBLDrawManager.GetBarEditor
        On Error GoTo ErrSection

        ' The editor receives the same bldraw reference this manager draws with.
        Return New QuickQuote.BLDraw.BarEditor.BarEditorEngine(exportFolder, Me.m_bldraw, quote, detail, lineitem)

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.IBLDrawManager_GetBarEditor(quote,detail,lineitem,exportFolder)", New Object() {quote, detail, lineitem, exportFolder}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Function IBLDrawManager_StitchPicture(isTempFolder As String, scale As Double, mullWidth As Double, mullHeight As Double,
                                         topY As Double, leftX As Double, afPictureX() As Double, afPictureY() As Double,
                                         afPictureWidth() As Double, afPictureHeight() As Double, asFileNames() As String) As String Implements IBLDrawManager.StitchPicture

        On Error GoTo ErrSection

        Dim sngX As Double = 0        'holding val for image x pos
        Dim sngY As Double = 0        'holding val for image y pos
        Dim sngImageWid As Double = 0       'holding val for image width
        Dim sngImageHt As Double = 0       'holding val for image height
        Dim sngMullWid As Double = 0       'holding val for mull width
        Dim sngMullHt As Double = 0       'holding val for mull height

        Dim dblRelativeTopX As Double = 0        'holding val for image left pos
        Dim dblRelativeTopY As Double = 0        'holding val for image top pos
        Dim twipsPerInch As Double = 0
        Dim ii As Integer = 0
        Dim destFile As String
        Dim pic As PictureBox = Nothing

        Const fourDecimal = 4
        Const zeroDecimal = 0

        twipsPerInch = 0
        sngImageWid = 0
        sngImageHt = 0


        ' A zero or negative mull size returns String.Empty rather than Nothing.
        If mullHeight <= 0 OrElse mullWidth <= 0 Then
            Return String.Empty
        End If

        ' twipsPerInch is scale × 96, so scale 0.5 gives 48 units per inch and a 36-inch mull
        ' becomes 1728 units wide.
        twipsPerInch = scale * 96

        ' The output name is fixed, so each call overwrites the previous MULL.PNG in the given
        ' folder.
        destFile = IO.Path.Combine(isTempFolder, "MULL.PNG")

        'metafile will be an image of the mull just like the BLDraw VIew option shows on screen
        Dim roundedMullHeight As Double = Math.Round(mullHeight * twipsPerInch, fourDecimal, MidpointRounding.AwayFromZero)

        Using mmfile As New MetafileMerger(CInt(Math.Round(mullWidth * twipsPerInch, zeroDecimal, MidpointRounding.AwayFromZero)), CInt(Math.Round(mullHeight * twipsPerInch, zeroDecimal, MidpointRounding.AwayFromZero)))
            Dim resolvedFileName As String = Nothing
            ' Every picture array is read with the same ii, so each must be at least as long as
            ' asFileNames. Empty names are skipped without shifting the index, which keeps
            ' positions paired with their files.
            For ii = 0 To asFileNames.Length - 1
                resolvedFileName = asFileNames(ii)
                If Not String.IsNullOrEmpty(resolvedFileName) Then
                    'Places each picture
                    sngImageWid = afPictureWidth(ii) * twipsPerInch 'Image width at proper scale
                    sngImageHt = afPictureHeight(ii) * twipsPerInch 'Image height at proper scale
                    dblRelativeTopX = (afPictureX(ii) - leftX) * twipsPerInch
                    dblRelativeTopY = (afPictureY(ii) - topY) * twipsPerInch
                    ' The offset from topY is counted up from the canvas bottom, so the picture's
                    ' lower edge sits (Y - topY) above it. With scale 1 and a 100-inch mull (9600
                    ' tall), a picture 20 above topY and 30 high gets a top of 9600 - 1920 - 2880
                    ' = 4800.
                    dblRelativeTopY = roundedMullHeight - dblRelativeTopY - sngImageHt

                    ' A picture that would start above the canvas is moved down to the top edge
                    ' rather than cropped; X has no such clamp.
                    If dblRelativeTopY < 0 Then
                        dblRelativeTopY = 0
                    End If

                    mmfile.AddImage(resolvedFileName, New RectangleF(CSng(dblRelativeTopX), CSng(dblRelativeTopY), CSng(sngImageWid), CSng(sngImageHt)))
                End If
            Next ii

            mmfile.Save(destFile)
        End Using


        Return destFile

ErrSection:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DrawingManager.IBLDrawManager_StitchPicture(isTempFolder,scale,mullWidth,mullHeight,topY,leftX,afPictureX,afPictureY,afPictureWidth,afPictureHeight,asFileNames)", New Object() {isTempFolder, scale, mullWidth, mullHeight, topY, leftX, afPictureX, afPictureY, afPictureWidth, afPictureHeight, asFileNames}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

#End Region
End Class
