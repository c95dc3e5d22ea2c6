' Hosts an editor for a mull line item, drawing its sublines as PictureBoxes on a gridded panel.
' Drawings come from the shared BLDraw manager, and nested mull sublines appear as child boxes
' inside their parent's box. ReDoDrawings rebuilds the layout in a fixed order:
' InitializeDrawings, PositionDrawings, CreateStuds, SaveDrawingPositions, then
' AdjustPictureBoxesTowardsUpperLeft. Mouse drags and arrow-key nudges move boxes, CheckDrop
' pushes them off overlaps and TrySnapPictureBox snaps them to nearby edges. Pixel places are
' turned into scaled positions (Y measured up from the panel bottom) and written back to the line
' items and stud pocket attributes, and IsMullValid checks that layout. InitializeObject must run
' before LineItem is set, because the refresh paths use the lists it creates.
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.Enumerations

''' <summary>
''' Keeps two picture lists: m_pictures holds the top-level boxes on uxPicturesPanel (sublines and
''' studs) and m_subPictures holds boxes nested inside a mull subline's box. The MyPictureData
''' object in each box's Tag links the box back to its detail and line item, or marks it as a stud.
''' </summary>
Friend Class ctlMullBuilder

    Private Const SCALE_FACTOR As Integer = 48 '12= current default when i first wrote this was 3/4 of an inch per foot --- 48= 1/4 of an inch per foot
    ''' <summary>
    ''' Depth limit for CheckDrop's recursion, counted in m_checkDropCount; a call made past this
    ''' depth returns at once without moving anything.
    ''' </summary>
    Private Const CHECK_DROP_MAX As Integer = 10
    ''' <summary>
    ''' Converted with ColorTranslator.FromOle to give the back color that marks the selected
    ''' subline in SelectSubLineItem.
    ''' </summary>
    Private Const TOOL_TIP_COLOR As Integer = &H80000018
    Private Const STUD_NAME As String = "stud"

    'variables needed to move and view picture boxes
    Private m_initMousePoint As Point
    Private m_finalMousePoint As Point
    ''' <summary>
    ''' Drag delta since mouse-down. Both points are in the dragged box's own client coordinates.
    ''' </summary>
    Private m_offsetX As Integer
    Private m_offsetY As Integer
    ''' <summary>
    ''' Index into m_pictures of the box last pressed. Arrow-key nudges, drags and the Delete key
    ''' all act on this box.
    ''' </summary>
    Private m_activeIndex As Integer

    ''' <summary>
    ''' Current nesting depth of CheckDrop calls: one is added on entry and one taken off on exit.
    ''' </summary>
    Private m_checkDropCount As Integer
    ''' <summary>
    ''' Stud widths and the total stud count, filled by CreateStuds from MullSubLines. MullHasGaps
    ''' and StudsArePositioned read them, so those checks reflect the last ReDoDrawings.
    ''' </summary>
    Private m_studHzWidth As Double
    Private m_studVtWidth As Double
    ''' <summary>
    ''' Multiplier from scaled measurements to pixels, set to m_rulerInchesPerPixel in
    ''' InitializeObject. While it is zero, SaveDrawingPositions writes nothing.
    ''' </summary>
    Private m_factor As Double
    Private m_studNumber As Integer

    ''' <summary>
    ''' Pixels per scaled unit as used by the converters: with 2, a scaled 30 becomes 60 pixels.
    ''' m_rulerStep is twelve times that (24 pixels). It is both the grid spacing and the margin
    ''' that layouts are pushed to from the panel's top-left.
    ''' </summary>
    Private m_rulerInchesPerPixel As Integer = 2
    Private m_rulerStep As Integer = m_rulerInchesPerPixel * 12
    Private m_gridColorPen As Pen

    Private m_picDrawMouseDownX As Integer
    Private m_picDrawMouseDownY As Integer
    ''' <summary>
    ''' The mull line item being edited. Its MullSubLines supply the boxes, and it receives their
    ''' positions and stud pocket values.
    ''' </summary>
    Private m_lineitem As ILineItem = Nothing
    Private m_quote As IQuote = Nothing
    Private m_catalog As Interfaces.CatalogManager.ICatalog = Nothing
    ''' <summary>
    ''' Maps quote details to line items. LoadDrawingIntoPicBox gives no child box to a nested
    ''' subline whose detail has no entry here.
    ''' </summary>
    Private m_lineitems As Dictionary(Of IDetail, ILineItem) = Nothing
    ''' <summary>
    ''' Result of the last IsMullValid run.
    ''' </summary>
    Private m_mullIsValid As Boolean

    Public Event Verified(ByVal sender As Object, ByVal e As VerifiedEventArgs)
    Public Event AddNewSubLine(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SubLineSelected(ByVal sender As Object, ByVal e As SubLineSelectedEventArgs)
    Public Event EditSubLine(ByVal sender As Object, ByVal e As EditSubLineEventArgs)
    Public Event DeleteSubLine(ByVal sender As Object, ByVal e As DeleteSubLineEventArgs)
    Public Event RightMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event SubLineMoved(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' One renderer shared by every box. For each box, callers set BackColor and, if needed,
    ''' SetImageSize, then call RefreshDrawing and then read Image. These steps must stay in that
    ''' order or one box could receive another's settings.
    ''' </summary>
    Private m_bldrawManager As IBLDrawManager = MyQuickQuoteContainerProperty.QQContainer.BLDrawManager
    Private m_pictures As List(Of PictureBox)
    Private m_subPictures As List(Of PictureBox)
    ''' <summary>
    ''' While True, SaveDrawingPositions leaves stored positions untouched, so placing boxes during
    ''' loading doesn't overwrite them.
    ''' </summary>
    Private m_isLoading As Boolean = False
    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger
    ''' <summary>
    ''' The box that received the last MouseDown. MouseMove drags only this box, and MouseUp clears
    ''' it.
    ''' </summary>
    Private m_referencePicBox As PictureBox

    ''' <summary>
    ''' Turns on double-buffered user painting and repaint-on-resize for the control. It also
    ''' creates the dotted pen used for the grid, which ctlMullBuilder_Disposed releases.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)

        m_gridColorPen = New Pen(SystemColors.WindowFrame, 1)
        m_gridColorPen.DashStyle = Drawing2D.DashStyle.Dot
    End Sub

    ''' <summary>
    ''' Setting a line item only re-renders the existing boxes through RefreshAll; it does not
    ''' create or place boxes, which is ReDoDrawings' job. RefreshAll walks the lists made by
    ''' InitializeObject, so that method must run first.
    ''' </summary>
    Public WriteOnly Property LineItem() As ILineItem
        Set(ByVal value As ILineItem)
            ' Errors jump to ErrorHandler, which retries the statement when ErrMustStop returns
            ' True and otherwise passes the method name and its arguments to ErrorIn. Most methods
            ' here follow this same pattern.
            On Error GoTo ErrorHandler
            m_lineitem = value
            RefreshAll()
            Exit Property

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("ctlMullBuilder.LineItem(value)", value, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Set by the caller around loading; see m_isLoading for its effect on saving.
    ''' </summary>
    Public Property IsLoading() As Boolean
        Get
            Return m_isLoading
        End Get
        Set(ByVal value As Boolean)
            m_isLoading = value
        End Set
    End Property

    ''' <summary>
    ''' Creates empty picture lists and fixes the scale: with the default of 2, m_rulerStep is 24
    ''' and m_factor is 2. It then binds the BLDraw manager to the quote. It must be called before
    ''' LineItem is set or ReDoDrawings runs.
    ''' </summary>
    Public Sub InitializeObject(ByVal catalog As Interfaces.CatalogManager.ICatalog, ByVal quote As IQuote, ByVal lineitems As Dictionary(Of IDetail, ILineItem))
        On Error GoTo ErrorHandler
        m_pictures = New List(Of PictureBox)
        m_subPictures = New List(Of PictureBox)

        m_catalog = catalog
        m_quote = quote
        m_lineitems = lineitems
        m_rulerStep = m_rulerInchesPerPixel * 12
        m_factor = m_rulerInchesPerPixel
        m_bldrawManager.Reset(m_quote)

        Application.DoEvents()

        RefreshButtonState()
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.InitializeObject(catalog,quote,lineitems)", New Object() {catalog, quote, lineitems}, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Unbinds the BLDraw manager from any quote and drops it, together with the quote and line
    ''' item. An error is logged, and Resume Next carries on with the next release step so the rest
    ''' still runs.
    ''' </summary>
    Public Sub KillIt()
        On Error GoTo ErrorHandler
        If m_bldrawManager IsNot Nothing Then
            m_bldrawManager.Reset( _
                CType(Nothing, IQuote))
            m_bldrawManager = Nothing
        End If
        m_lineitem = Nothing
        m_quote = Nothing
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.KillIt", Nothing, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrSaveToLogger()
        Resume Next
    End Sub

    ''' <summary>
    ''' Moves the active box by m_rulerInchesPerPixel pixels per key press, which is one scaled unit
    ''' at the default scale. It does this only when DrawingsCanBeMovedByUser; any other key sets
    ''' picBox to Nothing so nothing further happens.
    ''' </summary>
    Private Sub ProcessArrowKeys(ByVal key As System.Windows.Forms.Keys)
        Dim picBox As PictureBox

        On Error GoTo ErrorHandler
        If Me.DrawingsCanBeMovedByUser Then
            ' m_activeIndex comes from the last mouse-down. If IndexOf found no box it holds -1,
            ' the list access raises an error, and control goes to ErrorHandler.
            picBox = m_pictures(m_activeIndex)
            If picBox IsNot Nothing Then
                Select Case key
                    Case Keys.Left
                        picBox.Left -= m_rulerInchesPerPixel
                    Case Keys.Right
                        picBox.Left += m_rulerInchesPerPixel
                    Case Keys.Up
                        picBox.Top -= m_rulerInchesPerPixel
                    Case Keys.Down
                        picBox.Top += m_rulerInchesPerPixel
                    Case Else
                        picBox = Nothing
                End Select
            End If

            If picBox IsNot Nothing Then
                ' After the nudge, CheckDrop pushes the box off any overlap. The timer is switched
                ' off and on to restart its countdown, so a run of key presses ends in a single
                ' save and redraw in tmrRefreshAfterNudge_Tick.
                Me.CheckDrop(picBox)
                Me.tmrRefreshAfterNudge.Enabled = False
                Me.tmrRefreshAfterNudge.Enabled = True
            End If
        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.ProcessKeyDown(key)", key, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Wires a top-level box's click, focus and mouse handlers, then adds it to both the panel and
    ''' m_pictures. The order of m_pictures drives CheckDrop's search, flow layout, stud numbering
    ''' and gap naming. Nothing is added before InitializeObject has created the list.
    ''' </summary>
    Private Sub AddDrawing(ByVal pb As PictureBox)
        If m_pictures IsNot Nothing Then
            AddHandler pb.Click, AddressOf OnPictureBoxClick
            AddHandler pb.DoubleClick, AddressOf OnPictureBoxDoubleClick
            AddHandler pb.GotFocus, AddressOf OnPictureBoxGotFocus

            AddHandler pb.MouseDown, AddressOf OnPictureBoxMouseDown
            AddHandler pb.MouseMove, AddressOf OnPictureBoxMouseMove
            AddHandler pb.MouseUp, AddressOf OnPictureBoxMouseUp

            Me.uxPicturesPanel.Controls.Add(pb)
            m_pictures.Add(pb)
        End If
    End Sub

    ''' <summary>
    ''' Takes every box off the panel and unhooks the handlers that AddDrawing and
    ''' LoadDrawingIntoPicBox attached. It then disposes each image and box and empties both lists.
    ''' </summary>
    Private Sub ClearDrawings()
        Dim pb As PictureBox
        Dim subPb As PictureBox

        If m_pictures IsNot Nothing Then
            Application.DoEvents()

            Me.uxPicturesPanel.Controls.Clear()

            For Each pb In m_pictures
                RemoveHandler pb.Click, AddressOf OnPictureBoxClick
                RemoveHandler pb.DoubleClick, AddressOf OnPictureBoxDoubleClick
                RemoveHandler pb.GotFocus, AddressOf OnPictureBoxGotFocus

                RemoveHandler pb.MouseDown, AddressOf OnPictureBoxMouseDown
                RemoveHandler pb.MouseMove, AddressOf OnPictureBoxMouseMove
                RemoveHandler pb.MouseUp, AddressOf OnPictureBoxMouseUp

                ' Nested subline boxes are children of this box. Clearing the children here
                ' detaches them before the loop over m_subPictures disposes them.
                pb.Controls.Clear()
                If pb.Image IsNot Nothing Then
                    pb.Image.Dispose()
                    pb.Image = Nothing
                End If
                pb.Tag = Nothing
                pb.Dispose()
            Next
            m_pictures.Clear()

            For Each subPb In m_subPictures
                RemoveHandler subPb.Click, AddressOf OnPictureBoxClick
                RemoveHandler subPb.DoubleClick, AddressOf OnPictureBoxDoubleClick
                RemoveHandler subPb.GotFocus, AddressOf OnPictureBoxGotFocus

                RemoveHandler subPb.MouseDown, AddressOf OnSubLinePictureBoxMouseDown
                RemoveHandler subPb.MouseMove, AddressOf OnSubLinePictureBoxMouseMove
                RemoveHandler subPb.MouseUp, AddressOf OnSubLinePictureBoxMouseUp

                If subPb.Image IsNot Nothing Then
                    subPb.Image.Dispose()
                    subPb.Image = Nothing
                End If
                subPb.Tag = Nothing

                subPb.Dispose()
            Next
            m_subPictures.Clear()

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the top-level boxes from m_lineitem.MullSubLines. It skips placeholders,
    ''' SkipDrawing entries and sublines whose GenericGroupID finds no product group. Boxes start
    ''' hidden at 36 by 36 and autosize to their drawing; PositionDrawings later places them and
    ''' makes them visible.
    ''' </summary>
    Private Sub InitializeDrawings()
        Dim subPb As PictureBox
        Dim detail As IDetail
        Dim catpg As IProductGroup
        Dim count As Integer
        Dim subLineItem As ILineItem

        On Error GoTo ErrorHandler
        ' Resetting the manager to Nothing and then to m_quote rebinds it to the quote before the
        ' old boxes are cleared and new drawings are rendered.
        m_bldrawManager.Reset(CType(Nothing, IQuote))
        ClearDrawings()
        m_bldrawManager.Reset(m_quote)

        count = 0

        For Each subLineItem In m_lineitem.MullSubLines
            If ProductGroups.IsPlaceholder(subLineItem) Then
                Continue For
            End If
            If m_catalog.SpecialRules.SkipDrawing(subLineItem) Then
                Continue For
            End If
            ' The detail is looked up by LineItemID. The Tag then pairs it with the line item for
            ' every later handler.
            detail = m_quote.Details().Item(subLineItem.LineItemID)
            catpg = m_catalog.FindProductGroup(subLineItem.GenericGroupID, Nothing)
            If Not catpg Is Nothing Then
                subPb = New PictureBox
                subPb.SetBounds(0, 0, 36, 36, BoundsSpecified.Size)
                subPb.BackColor = System.Drawing.SystemColors.Window
                subPb.SizeMode = PictureBoxSizeMode.AutoSize

                subPb.BorderStyle = BorderStyle.None
                subPb.Tag = New MyPictureData(detail, subLineItem)
                subPb.Visible = False

                Me.AddDrawing(subPb)

                ' The drawing is rendered now so the box has its final size before
                ' PositionDrawings lays it out.
                LoadDrawingIntoPicBox(subPb)
                count += 1
            End If
        Next

        ' Tooltips are built once every box exists. MullHasGaps later reads subline names from
        ' them.
        RefreshPictureBoxToolTips()
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.InitializeDrawings", Nothing, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Places each top-level box. Studs are only pulled back to non-negative coordinates. Mull
    ''' sublines first lay out their own children. Boxes with a saved position go there, and the
    ''' rest are flowed in rows. After that, overlaps are resolved and the whole set is shifted so
    ''' nothing sits above or left of the m_rulerStep margin.
    ''' </summary>
    Private Sub PositionDrawings()
        Dim startingY As Integer
        Dim startingX As Integer
        Dim tmpBottom As Integer
        Dim yDiff As Integer
        Dim xDiff As Integer
        Dim newY As Integer
        Dim fudgeX As Integer
        Dim fudgeY As Integer

        Dim picBox As PictureBox
        Dim subPb As PictureBox
        Dim myPb As MyPictureData
        Dim lineitem As ILineItem
        Dim posPt As Point

        On Error GoTo ErrorHandler

        startingX = 0
        tmpBottom = 0
        startingY = 0
        yDiff = 0
        xDiff = 0
        newY = 0

        lineitem = Nothing
        subPb = Nothing
        picBox = Nothing
        myPb = Nothing

        ' Edge tolerance handed to CheckDrop. fudgeY drops to 0 once any box has been grown by a
        ' pixel further down.
        fudgeX = 2
        fudgeY = 2

        If m_lineitem IsNot Nothing AndAlso m_lineitem.MullSubLines IsNot Nothing AndAlso m_lineitem.MullSubLines.Count > 0 Then
            ' True when JSysDriverCollection is empty, the same condition under which users may
            ' move boxes. Overlaps are resolved below only in that case.
            Dim bDrivers As Boolean = (m_lineitem.MullSubLines.JSysDriverCollection.Count = 0)

            startingX = 0
            tmpBottom = 0
            startingY = 6

            For Each picBox In m_pictures
                myPb = DirectCast(picBox.Tag, MyPictureData)

                ' Studs keep their place and are only pulled back to 0 when they lie off the top
                ' or left.
                If myPb.IsStud Then
                    If picBox.Left < 0 Then
                        picBox.Left = 0
                    End If
                    If picBox.Top < 0 Then
                        picBox.Top = 0
                    End If
                Else
                    lineitem = myPb.LineItem

                    If lineitem.IsMull Then
                        PositionSubDrawings(picBox, lineitem)
                    End If

                    ' When the edited item is itself a mull subline, positions are used as given.
                    ' Left is the scaled X in pixels, and Top is the scaled Y in pixels minus the
                    ' box height, with no flip against the panel height.
                    If m_lineitem.IsMullSublineItem Then
                        Dim tmpLineitem As ILineItem = myPb.LineItem

                        picBox.Left = ConvertScaledMeasurementToControlMeasurement(tmpLineitem.PositionX)
                        picBox.Top = ConvertScaledMeasurementToControlMeasurement(tmpLineitem.PositionY) - picBox.Height
                        tmpLineitem = Nothing
                    Else
                        ' X and Y both at or below zero mean no saved position, so the box is
                        ' flowed: boxes go left to right from x 0 at y 6. When the next box would
                        ' pass the panel's client width, the row wraps to the lowest Bottom so
                        ' far. Example: with a panel 300 wide and boxes 120 wide, lefts are 0 and
                        ' 120, and the third box wraps to x 0.
                        If lineitem.PositionX <= 0 AndAlso lineitem.PositionY <= 0 Then
                            If startingY < 0 Then
                                If startingX = 0 Then
                                    startingY = 6
                                Else
                                    startingY = tmpBottom
                                End If
                                startingX = 0
                            Else
                                If startingX + picBox.Width > Me.uxPicturesPanel.ClientRectangle.Width Then
                                    startingX = 0
                                    startingY = tmpBottom
                                End If
                            End If

                            posPt.X = startingX
                            posPt.Y = startingY
                        Else
                            ' A saved position is flipped from bottom-up scaled values to a pixel
                            ' Top; see GetPictureBoxPositionFromScaledPosition.
                            posPt = GetPictureBoxPositionFromScaledPosition(myPb.LineItem.PositionX, myPb.LineItem.PositionY)
                        End If

                        picBox.Left = posPt.X
                        picBox.Top = posPt.Y
                    End If

                End If

                ' startingX and tmpBottom advance for every box, studs and positioned boxes
                ' included. Flowed boxes therefore follow whatever came before them in m_pictures.
                startingX += picBox.Width

                If picBox.Bottom > tmpBottom Then
                    tmpBottom = picBox.Bottom
                End If

                ' If the drawing height has a fraction and exceeds half the box height, the box
                ' grows one pixel so integer rounding doesn't shrink it. Later CheckDrop calls
                ' then use no vertical tolerance. Example: height 40.5 on an 80-pixel box gives 40
                ' < 40.5, so the box becomes 81 pixels.
                Dim lineitemHeight As Double = myPb.LineItem.GetHeight(IMullValidationRules.MeasurementUnits.Drawing)
                If lineitemHeight Mod 1 > 0 Then
                    If picBox.Height / 2 < lineitemHeight Then
                        'NOTE: This will prevent the mullParent from DOWNSIZING the drawing AS THE INTEGER ROUNDING
                        '      Will loose a pixel if we don't round up
                        picBox.Height += 1
                        fudgeY = 0
                    End If
                End If

                picBox.Visible = True

            Next

            ' Overlaps are resolved only after every box is placed, so each CheckDrop call sees
            ' the final neighbours.
            For Each subPb In m_pictures
                If bDrivers Then
                    CheckDrop(subPb, fudgeX, fudgeY)
                End If
            Next

            '---------------------------------------------------------------------------------------------
            'This code will handle the translations if either Y or X is less than 0. 
            '---------------------------------------------------------------------------------------------
            For Each subPb In m_pictures
                ' Whenever a box's Top is below m_rulerStep, every box moves down by the
                ' difference, which keeps the relative layout. Example: a Top of 10 with a step of
                ' 24 moves all boxes 14 pixels down. The log fires for any Top under the step, not
                ' only negative ones. The loop below does the same for Left.
                yDiff = m_rulerStep - subPb.Top
                If yDiff > 0 Then
                    m_logger.Error("One or more subline items have negative Top values.  Moving them down: {0}", yDiff)
                    For Each picBox In m_pictures
                        picBox.Top += yDiff
                    Next
                End If
            Next

            For Each subPb In m_pictures
                xDiff = m_rulerStep - subPb.Left
                If xDiff > 0 Then
                    m_logger.Error("One or more subline items have negative Left values.  Moving them right: {0}", xDiff)
                    For Each picBox In m_pictures
                        picBox.Left += xDiff
                    Next
                End If
            Next
        End If
        ' Me.Refresh is the Refresh defined in this class, so only uxPicturesPanel is repainted.
        Me.Refresh()
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.PositionDrawings", Nothing, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Lays out the children of one mull box and fits the box around them. Children take their
    ''' scaled positions in pixels, then all shift so the leftmost and topmost sit at 0, and the
    ''' parent is sized to their bounding box. Example: lefts of -10 and 50 with width 60 give minX
    ''' -10 and maxX 110, a shift of +10 and a parent width of 120.
    ''' </summary>
    Private Sub PositionSubDrawings(ByVal parentPicBox As PictureBox, ByVal lineitem As ILineItem)
        Dim xDiff As Integer
        Dim yDiff As Integer
        Dim minX As Integer
        Dim minY As Integer
        Dim subPb As PictureBox
        Dim subLineLi As ILineItem
        Dim subPicBox As PictureBox
        Dim maxX As Integer
        Dim maxY As Integer

        On Error GoTo ErrorHandler
        ' m_subPictures holds the children of every mull box, so each loop here filters by Parent.
        For Each subPb In m_subPictures
            If subPb.Parent Is parentPicBox Then
                subLineLi = (CType(subPb.Tag, MyPictureData)).LineItem
                If subLineLi IsNot Nothing Then
                    subPb.Left = ConvertScaledMeasurementToControlMeasurement(subLineLi.PositionX)
                    subPb.Top = ConvertScaledMeasurementToControlMeasurement(subLineLi.PositionY) - subPb.Height
                End If
            End If
        Next

        'Compute the new BoundsSpecified
        minX = 9999999
        maxX = -9999999
        minY = 9999999
        maxY = -9999999
        For Each subPicBox In m_subPictures
            'Get the min and max X AND Y values to resize the parentPicBox of the sublines
            If subPicBox.Parent Is parentPicBox Then
                If subPicBox.Left < minX Then
                    minX = subPicBox.Left
                End If
                If subPicBox.Right > maxX Then
                    maxX = subPicBox.Right
                End If
                If subPicBox.Top < minY Then
                    minY = subPicBox.Top
                End If
                If subPicBox.Bottom > maxY Then
                    maxY = subPicBox.Bottom
                End If
            End If
        Next
        xDiff = -minX
        yDiff = -minY

        For Each subPb In m_subPictures
            If subPb.Parent Is parentPicBox Then
                subPb.Left = subPb.Left + xDiff
                subPb.Top = subPb.Top + yDiff
            End If
        Next
        ' When no child belongs to this parent, maxX keeps its start value and the parent keeps
        ' its size.
        If maxX <> -9999999 Then
            parentPicBox.SetBounds(0, 0, maxX - minX, maxY - minY, BoundsSpecified.Size)
        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.PositionSubDrawings(parentPicBox,lineitem)", New Object() {parentPicBox, lineitem}, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Writes each top-level box's position back in scaled units: studs into their MyPictureData,
    ''' and line items that have MIDEVIOAttributes into PositionX and PositionY. Stud pockets are
    ''' then written through SaveStudPocketInfo. Nothing is written while loading, or while m_factor
    ''' is still 0 because InitializeObject hasn't run.
    ''' </summary>
    Private Sub SaveDrawingPositions()
        Dim idx As Integer
        Dim pb As PictureBox
        Dim myPb As MyPictureData
        Dim pt As PointF

        On Error GoTo ErrorHandler
        If Me.m_isLoading Then
            'Don't save anything - we are in the loading code and it is getting positioned
        ElseIf m_factor = 0 Then
            Exit Sub
        Else
            For idx = 0 To m_pictures.Count - 1
                pb = m_pictures(idx)
                myPb = DirectCast(pb.Tag, MyPictureData)
                pt = GetScaledPictureBoxPosition(pb)
                If myPb.IsStud Then
                    myPb.StudPositionX = pt.X
                    myPb.StudPositionY = pt.Y
                ElseIf myPb.LineItem.MIDEVIOAttributes IsNot Nothing Then
                    With myPb.LineItem
                        .PositionX = pt.X
                        .PositionY = pt.Y
                    End With
                End If
            Next

            ' Stud pockets are written from the positions just stored in the stud Tags, so this
            ' call must follow the loop.
            Me.SaveStudPocketInfo()
        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.SaveDrawingPositions", Nothing, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' For a non-mull detail this just renders the box. For a mull detail it walks the quote's
    ''' sublines of that mull and gives each a child box inside picBox. It reuses a child whose Tag
    ''' detail has the same ItemKey, otherwise creates an 18 by 18 autosizing box, and then renders
    ''' each child.
    ''' </summary>
    Private Sub LoadDrawingIntoPicBox(ByVal picBox As PictureBox)
        Dim subDetails As List(Of IDetail)
        Dim detail As IDetail
        Dim lineitem As ILineItem
        Dim subLineItem As ILineItem
        Dim subPb As PictureBox

        On Error GoTo ErrorHandler
        If picBox Is Nothing Then
        Else
            Dim myPb As MyPictureData = DirectCast(picBox.Tag, MyPictureData)
            detail = myPb.Detail
            lineitem = myPb.LineItem

            If detail.IsMull Then
                Dim subDetail As IDetail
                subDetails = m_quote.Details().GetMullSubLinesByMullParent(detail)
                subLineItem = Nothing

                For Each subDetail In subDetails
                    ' Sublines marked SkipDrawing get no child box.
                    If m_catalog.SpecialRules.SkipDrawing(subDetail) Then Continue For

                    'first see if the subitem is already present before creating a new one
                    subLineItem = Nothing
                    subPb = Nothing

                    If picBox.Controls.Count > 0 Then
                        Dim c As Control

                        For Each c In picBox.Controls
                            If TypeOf (c) Is PictureBox Then
                                Dim SubPicBox As PictureBox = CType(c, PictureBox)
                                Dim mydetail As MyPictureData = CType(SubPicBox.Tag, MyPictureData)
                                If mydetail.Detail.ItemKey = subDetail.ItemKey Then
                                    subPb = SubPicBox
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                    If subPb Is Nothing Then
                        subPb = New PictureBox
                        subPb.SetBounds(0, 0, 18, 18, BoundsSpecified.Size)
                        subPb.BackColor = System.Drawing.SystemColors.Window
                        subPb.SizeMode = PictureBoxSizeMode.AutoSize

                        subPb.BorderStyle = BorderStyle.None
                        ' The detail is fetched from the quote by ItemKey and used as the key into
                        ' m_lineitems. If no line item matches, the subline gets no box and
                        ' nothing is attached.
                        detail = m_quote.Details().Item(subDetail.ItemKey)

                        m_lineitems.TryGetValue(detail, subLineItem)

                        If subLineItem Is Nothing Then
                            'We'll skip this one!
                            Continue For
                        End If

                        subPb.Tag = New MyPictureData(detail, subLineItem)
                        subPb.Visible = True

                        ' Children get their own mouse handlers that forward to the parent box, so
                        ' pressing on a child selects and drags the whole mull.
                        AddHandler subPb.Click, AddressOf OnPictureBoxClick
                        AddHandler subPb.DoubleClick, AddressOf OnPictureBoxDoubleClick
                        AddHandler subPb.GotFocus, AddressOf OnPictureBoxGotFocus

                        AddHandler subPb.MouseDown, AddressOf OnSubLinePictureBoxMouseDown
                        AddHandler subPb.MouseMove, AddressOf OnSubLinePictureBoxMouseMove
                        AddHandler subPb.MouseUp, AddressOf OnSubLinePictureBoxMouseUp

                        picBox.Controls.Add(subPb)
                        m_subPictures.Add(subPb)
                    End If

                    ' Each child is rendered, then raised above its siblings inside picBox.
                    Me.RefreshDrawing(subPb)
                    subPb.BringToFront()

                    subPb.Refresh()

                Next

            Else
                Me.RefreshDrawing(picBox)
            End If

        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.LoadDrawingIntoPicBox(picBox)", picBox, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Moves the active box by the distance the mouse has travelled since mouse-down. x and y are
    ''' in the box's own client coordinates, and the box moves with the mouse, so the mouse-down
    ''' point stays a fixed reference. Example: pressing at (10,5) and moving to (25,5) adds 15 to
    ''' Left. Left and Top are clamped at 0 before any overlap handling.
    ''' </summary>
    Private Sub MovePictureBoxes(ByVal x As Integer, ByVal y As Integer, ByVal needToCheckDrop As Boolean)
        Dim picBox As PictureBox
        Dim left As Integer
        Dim top As Integer

        On Error GoTo ErrorHandler
        'Compute the new X and Y coordinates of the dragged Picture
        'both during mousemove and mouseup and make sure that
        'the destination is within the ClientRectangle area
        m_finalMousePoint.X = x
        m_finalMousePoint.Y = y
        m_offsetX = m_finalMousePoint.X - m_initMousePoint.X
        m_offsetY = m_finalMousePoint.Y - m_initMousePoint.Y

        picBox = m_pictures(m_activeIndex)
        left = picBox.Left + m_offsetX
        top = picBox.Top + m_offsetY
        If left < 0 Then
            left = 0
        End If
        If top < 0 Then
            top = 0
        End If

        picBox.SetBounds(left, top, 0, 0, BoundsSpecified.Location)

        ' Runs only on mouse-up and only when JSysDriverCollection is empty. The depth counter is
        ' reset, overlaps are pushed apart, and then the box snaps to nearby edges if
        ' TrySnapPictureBox finds any.
        If needToCheckDrop Then
            If m_lineitem.MullSubLines.JSysDriverCollection.Count = 0 Then
                m_checkDropCount = 0
                Me.CheckDrop(picBox)

                Dim dest As New Point
                If TrySnapPictureBox(picBox, m_pictures, dest) Then
                    picBox.SetBounds(dest.X, dest.Y, 0, 0, BoundsSpecified.Location)
                End If
            End If
        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.MovePictureBoxes(X,Y,needToCheckDrop)", New Object() {x, y, needToCheckDrop}, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Looks for other boxes within 15 pixels of each edge and returns True with a snapped position
    ''' when any is found. Vertically, a box whose Bottom is near this Top puts this box directly
    ''' under it; failing that, a box whose Top is near this Bottom puts it directly above.
    ''' Horizontal snapping works the same way with Left and Right.
    ''' </summary>
    Public Shared Function TrySnapPictureBox(ByVal pictureBox As PictureBox, ByVal pictureBoxes As List(Of PictureBox), ByRef destination As Point) As Boolean
        Dim myControl As PictureBox = pictureBox
        Dim myLeft As Double = myControl.Left
        Dim myRight As Double = myControl.Right
        Dim myBottom As Double = myControl.Bottom
        Dim myTop As Double = myControl.Top
        Dim ptLimit As Short = 15
        Dim didSnap As Boolean = False
        Dim direction As DirectionFlags

        Dim topControl As PictureBox
        Dim bottomControl As PictureBox
        Dim leftControl As PictureBox
        Dim rightControl As PictureBox

        Dim rightAligned As PictureBox
        Dim leftAligned As PictureBox
        Dim topAligned As PictureBox
        Dim bottomAligned As PictureBox

        ' Boxes are compared by Handle to skip the box itself. Each query needs overlap on the
        ' other axis and keeps only the closest match.
        topControl = (From pb In pictureBoxes Where pb.Handle <> myControl.Handle AndAlso Math.Abs(pb.Bottom - myTop) < ptLimit AndAlso pb.Left <= myRight AndAlso pb.Right >= myLeft Order By Math.Abs(myTop - pb.Bottom)).FirstOrDefault
        bottomControl = (From pb In pictureBoxes Where pb.Handle <> myControl.Handle AndAlso Math.Abs(myBottom - pb.Top) < ptLimit AndAlso pb.Left <= myRight AndAlso pb.Right >= myLeft Order By Math.Abs(myBottom - pb.Top)).FirstOrDefault
        ' leftControl is a box whose Left is near this box's Right, so this box goes flush against
        ' its left side. rightControl is the mirror case.
        leftControl = (From pb In pictureBoxes Where pb.Handle <> myControl.Handle AndAlso Math.Abs(pb.Left - myRight) < ptLimit AndAlso pb.Bottom >= myTop AndAlso pb.Top <= myBottom Order By Math.Abs(myRight - pb.Left)).FirstOrDefault
        rightControl = (From pb In pictureBoxes Where pb.Handle <> myControl.Handle AndAlso Math.Abs(myLeft - pb.Right) < ptLimit AndAlso pb.Bottom >= myTop AndAlso pb.Top <= myBottom Order By Math.Abs(myLeft - pb.Right)).FirstOrDefault

        ' Example: this Top is 103, and a box overlapping horizontally has its Bottom at 100. The
        ' distance of 3 is under 15, so destination.Y becomes 100 and direction becomes Up.
        If topControl IsNot Nothing Then
            direction = DirectionFlags.Up
            destination.Y = topControl.Bottom
        ElseIf bottomControl IsNot Nothing Then
            direction = DirectionFlags.Down
            destination.Y = bottomControl.Top - myControl.Height
        End If

        ' When both a vertical and a horizontal neighbour are found, the flags are combined with
        ' Xor. The alignment pass below runs only when direction equals one single flag.
        If leftControl IsNot Nothing Then
            If direction = 0 Then
                direction = DirectionFlags.Left
            Else
                direction = direction Xor DirectionFlags.Left
            End If
            destination.X = leftControl.Left - myControl.Width
        ElseIf rightControl IsNot Nothing Then
            If direction = 0 Then
                direction = DirectionFlags.Right
            Else
                direction = direction Xor DirectionFlags.Right
            End If
            destination.X = rightControl.Right
        End If

        ' After a purely vertical snap, the box also lines up its Left with a box whose Left is
        ' within 15 pixels, or else its Right with a matching Right. A purely horizontal snap
        ' lines up Top or Bottom in the same way.
        If direction = DirectionFlags.Down OrElse direction = DirectionFlags.Up Then
            rightAligned = (From pb In pictureBoxes Where pb.Handle <> myControl.Handle AndAlso Math.Abs(pb.Right - myRight) < ptLimit Order By Math.Abs(pb.Right - myRight)).FirstOrDefault
            leftAligned = (From pb In pictureBoxes Where pb.Handle <> myControl.Handle AndAlso Math.Abs(pb.Left - myLeft) < ptLimit Order By Math.Abs(pb.Left - myLeft)).FirstOrDefault

            If leftAligned IsNot Nothing Then
                destination.X = leftAligned.Left
            ElseIf rightAligned IsNot Nothing Then
                destination.X = rightAligned.Right - myControl.Width
            End If
        ElseIf direction = DirectionFlags.Right OrElse direction = DirectionFlags.Left Then
            topAligned = (From pb In pictureBoxes Where pb.Handle <> myControl.Handle AndAlso Math.Abs(pb.Top - myTop) < ptLimit Order By Math.Abs(pb.Top - myTop)).FirstOrDefault
            bottomAligned = (From pb In pictureBoxes Where pb.Handle <> myControl.Handle AndAlso Math.Abs(pb.Bottom - myBottom) < ptLimit Order By Math.Abs(pb.Bottom - myBottom)).FirstOrDefault

            If topAligned IsNot Nothing Then
                destination.Y = topAligned.Top
            ElseIf bottomAligned IsNot Nothing Then
                destination.Y = bottomAligned.Bottom - myControl.Height
            End If
        End If
        ' Callers pass a new Point, so an axis that was never set is still 0 here and takes the
        ' box's current value. A snap target of exactly 0 is handled the same way.
        If destination.Y = 0 Then
            destination.Y = CInt(myTop)
        End If
        If destination.X = 0 Then
            destination.X = CInt(myLeft)
        End If

        If direction <> 0 Then
            didSnap = True
        End If
        Return didSnap
    End Function

    ''' <summary>
    ''' Re-renders every child box and then every top-level box from their current details, and
    ''' updates the toolbar buttons. The size description is refreshed even when no line item is
    ''' set.
    ''' </summary>
    Private Sub RefreshAll()
        On Error GoTo ErrorHandler
        If m_lineitem IsNot Nothing Then
            m_subPictures.ForEach(AddressOf RefreshDrawing)
            m_pictures.ForEach(AddressOf RefreshDrawing)

            Me.RefreshButtonState()
        End If

        Me.RefreshMeasurementDescription()
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.RefreshAll", Nothing, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Replaces a box's image with a fresh render of its detail, disposing the old image first.
    ''' Mull details get no image of their own, since their child boxes carry the drawings.
    ''' </summary>
    Private Sub GetDrawingFromBLDraw(ByVal detail As IDetail, ByVal picBox As PictureBox)
        Dim width As Double
        Dim height As Double
        Dim ext As String

        On Error GoTo ErrorHandler
        'NOTE: Whenever this is called it means we are refreshing the base image of the drawing
        If picBox Is Nothing Then
        ElseIf picBox.Image Is Nothing Then
        Else
            picBox.Image.Dispose()
            picBox.Image = Nothing
        End If

        If Not detail Is Nothing AndAlso Not picBox Is Nothing AndAlso Not detail.IsMull Then
            ' The manager paints with the box's back color, so the highlight set by
            ' SelectSubLineItem appears in the rendered image.
            m_bldrawManager.BackColor = picBox.BackColor
            If Not String.IsNullOrEmpty(detail.BLDrawName) Then
                ext = IO.Path.GetExtension(detail.BLDrawName)
                ' For image-file names (gif, jpg, wmf, bmp, png) and N/A, the box is sized from
                ' the detail's BL dimensions and the image is stretched. Width comes from
                ' BLDimensionA and height from BLDimensionB, each times m_rulerInchesPerPixel.
                ' Example: A of 30 and B of 48 give a 60 by 96 box and an image size of 58 by 94.
                ' Val reads only a leading number, so a non-numeric value gives 0 and no resize.
                Select Case True
                    Case String.Equals(ext, ".gif", StringComparison.OrdinalIgnoreCase), _
                        String.Equals(ext, ".jpg", StringComparison.OrdinalIgnoreCase), _
                        String.Equals(ext, ".wmf", StringComparison.OrdinalIgnoreCase), _
                        String.Equals(ext, ".bmp", StringComparison.OrdinalIgnoreCase), _
                        String.Equals(ext, ".png", StringComparison.OrdinalIgnoreCase), _
                        String.Equals(detail.BLDrawName, "N/A", StringComparison.OrdinalIgnoreCase)
                        height = Val(detail.BLDimensionA)
                        width = Val(detail.BLDimensionB)

                        If height > 0 AndAlso width > 0 Then
                            picBox.SizeMode = PictureBoxSizeMode.StretchImage

                            picBox.SetBounds(0, 0, CInt(height) * m_rulerInchesPerPixel, CInt(width) * m_rulerInchesPerPixel, BoundsSpecified.Size)

                            m_bldrawManager.SetImageSize(picBox.ClientRectangle.Width - 2, picBox.ClientRectangle.Height - 2)

                        End If
                    Case Else
                        'Default
                End Select

            End If

            ' Every non-mull detail is rendered whatever its file type; only the sizing step above
            ' depends on the extension.
            m_bldrawManager.RefreshDrawing(detail, True, False)
            picBox.Image = m_bldrawManager.Image
            ' An AutoSize box takes the drawing's size at once, before the units are placed by it.
            If picBox.SizeMode = PictureBoxSizeMode.AutoSize AndAlso picBox.Image IsNot Nothing Then picBox.Size = picBox.Image.Size

        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.GetDrawingFromBLDraw(detail,picBox)", New Object() {detail, picBox}, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Studs, and boxes whose Tag has no detail, keep their current image and are only raised and
    ''' repainted.
    ''' </summary>
    Private Sub RefreshDrawing(ByVal picBox As PictureBox)
        On Error GoTo ErrorHandler
        If picBox Is Nothing Then
        Else
            Dim myPb As MyPictureData = CType(picBox.Tag, MyPictureData)
            If myPb.IsStud Then
            Else
                Dim detail As IDetail = myPb.Detail
                If detail Is Nothing Then
                Else
                    GetDrawingFromBLDraw(detail, picBox)
                End If
            End If

            picBox.BringToFront()
            picBox.Refresh()

        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.RefreshDrawing(picBox)", picBox, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Uses the default tolerance of 2 pixels per edge.
    ''' </summary>
    Private Sub CheckDrop(ByVal picBox As PictureBox)
        CheckDrop(picBox, 2, 2)
    End Sub

    ''' <summary>
    ''' Pushes a box out of the first non-stud box it overlaps, then calls itself again until no
    ''' overlap is left or the depth limit is hit. The box's edges are pulled in by the tolerance
    ''' amounts, so boxes that merely touch don't count as overlapping. Stud boxes are neither moved
    ''' nor treated as obstacles.
    ''' </summary>
    Private Sub CheckDrop(ByVal picBox As PictureBox, ByVal horzFudgeAmount As Integer, ByVal vertFudgeAmount As Integer)
        Dim top As Integer = 0
        Dim bottom As Integer = 0
        Dim left As Integer = 0
        Dim right As Integer = 0

        Dim refLeft As Integer = 0
        Dim refTop As Integer = 0
        Dim refRight As Integer = 0
        Dim refBottom As Integer = 0
        Dim refWidth As Integer = 0
        Dim refHeight As Integer = 0

        Dim myLeft As Integer
        Dim myTop As Integer
        Dim horzDist As Single = 0
        Dim vertDist As Single = 0
        Dim subPb As PictureBox
        Dim myPb As MyPictureData
        Dim bFoundOne As Boolean
        Dim index As Integer

        On Error GoTo ErrorHandler
        bFoundOne = False
        subPb = Nothing
        myPb = CType(picBox.Tag, MyPictureData)

        myTop = 0
        myLeft = 0

        ' Every entry counts toward CHECK_DROP_MAX, and the early return takes its count off
        ' again, just as the normal exit does.
        m_checkDropCount += 1

        ' was between 4 and 10, now doing 10
        If m_checkDropCount > CHECK_DROP_MAX Then
            m_checkDropCount -= 1
            Exit Sub
        End If

        left = picBox.Left + horzFudgeAmount
        top = picBox.Top + vertFudgeAmount

        right = picBox.Right - horzFudgeAmount
        bottom = picBox.Bottom - vertFudgeAmount

        If myPb.IsStud Then
        Else
            For index = 0 To m_pictures.Count - 1
                subPb = m_pictures.Item(index)
                Dim subPbPd As MyPictureData = CType(subPb.Tag, MyPictureData)
                If picBox Is subPb OrElse subPbPd.IsStud Then
                    'do nothing this is this very current picBox
                Else
                    refLeft = subPb.Left
                    refTop = subPb.Top
                    refRight = subPb.Right
                    refBottom = subPb.Bottom

                    refWidth = subPb.Width
                    refHeight = subPb.Height
                    ' Each branch tests one corner of the shrunk box against a reference box, and
                    ' the push goes along the axis with the smaller overlap relative to the
                    ' reference's size. Example: the reference spans 100 to 160 both ways and the
                    ' top-left corner is at (150,110). horzDist is 10/60 = 0.17 and vertDist is
                    ' 50/60 = 0.83, so Left becomes 160. Because 110 is above the reference's
                    ' middle at 130, Top aligns to 100.
                    If left >= refLeft AndAlso left <= refRight AndAlso top >= refTop AndAlso top <= refBottom Then
                        'top left
                        horzDist = (refRight - left) / refWidth
                        vertDist = (refBottom - top) / refHeight
                        If horzDist < vertDist Then
                            myLeft = refRight
                            If top < refTop + refHeight / 2 Then
                                myTop = refTop
                            Else
                                myTop = refBottom - picBox.Height
                            End If
                        Else
                            myTop = refBottom
                            If left < refLeft + refWidth / 2 Then
                                myLeft = refLeft
                            Else
                                myLeft = refRight - picBox.Width
                            End If
                        End If
                        bFoundOne = True
                        Exit For

                    ElseIf right >= refLeft AndAlso right <= refRight AndAlso top >= refTop AndAlso top <= refBottom Then
                        'top right
                        horzDist = (right - refLeft) / refWidth
                        vertDist = (refBottom - top) / refHeight
                        If horzDist < vertDist Then
                            myLeft = refLeft - picBox.Width
                            If top < refTop + refHeight / 2 Then
                                myTop = refTop
                            Else
                                myTop = refBottom - picBox.Height
                            End If
                        Else
                            myTop = refBottom
                            If right < refLeft + refWidth / 2 Then
                                myLeft = refLeft
                            Else
                                myLeft = refRight - picBox.Width
                            End If
                        End If
                        bFoundOne = True
                        Exit For

                    ElseIf left >= refLeft AndAlso left <= refRight AndAlso bottom >= refTop AndAlso bottom <= refBottom Then
                        'bottom left
                        horzDist = (refRight - left) / refWidth
                        vertDist = (bottom - refTop) / refHeight
                        If horzDist < vertDist Then
                            myLeft = refRight
                            If bottom < refTop + refHeight / 2 Then
                                myTop = refTop
                            Else
                                myTop = refBottom - picBox.Height
                            End If
                        Else
                            myTop = refTop - picBox.Height
                            If left < refLeft + refWidth / 2 Then
                                myLeft = refLeft
                            Else
                                myLeft = refRight - picBox.Width
                            End If
                        End If
                        bFoundOne = True
                        Exit For

                    ElseIf right >= refLeft AndAlso right <= refRight AndAlso bottom >= refTop AndAlso bottom <= refBottom Then
                        'bottom right
                        horzDist = (right - refLeft) / refWidth
                        vertDist = (bottom - refTop) / refHeight
                        If horzDist < vertDist Then
                            myLeft = refLeft - picBox.Width
                            If bottom < refTop + refHeight / 2 Then
                                myTop = refTop
                            Else
                                myTop = refBottom - picBox.Height
                            End If
                        Else
                            myTop = refTop - picBox.Height
                            If right < refLeft + refWidth / 2 Then
                                myLeft = refLeft
                            Else
                                myLeft = refRight - picBox.Width
                            End If
                        End If
                        bFoundOne = True
                        Exit For
                    End If

                End If
            Next
            ' Coordinates pushed below 0 are clamped. Every box is then re-checked, because the
            ' clamped spot can overlap something else.
            If bFoundOne = True Then
                Dim throttle As Boolean = False
                If myLeft < 0 Then
                    myLeft = 0
                    throttle = True
                End If
                If myTop < 0 Then
                    myTop = 0
                    throttle = True
                End If
                picBox.SetBounds(myLeft, myTop, 0, 0, BoundsSpecified.Location)
                ' The moved box is checked again, since its new place may overlap another box;
                ' m_checkDropCount bounds how deep this goes.
                CheckDrop(picBox, horzFudgeAmount, vertFudgeAmount)

                If throttle Then
                    For Each subPb In m_pictures
                        CheckDrop(subPb, horzFudgeAmount, vertFudgeAmount)
                    Next
                End If
            End If
            picBox.BringToFront()
            picBox.Refresh()
        End If
        m_checkDropCount -= 1
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.CheckDrop(picBox)", picBox, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#Region "events routines"

    ''' <summary>
    ''' Returns whether the mull's layout passes every check and keeps the result in m_mullIsValid.
    ''' Replacement orders pass at once. Otherwise positions are saved first so the checks see the
    ''' current layout. Unless ibQuiet is set, failures and any MullSubLines warnings are shown in
    ''' task dialogs.
    ''' </summary>
    Public Function IsMullValid(ByVal ibQuiet As Boolean) As Boolean
        On Error GoTo ErrorHandler
        Dim processValidation As Boolean
        Dim bResult As Boolean
        Dim errMsg As String = String.Empty
        Dim errMsgHdr As String = String.Empty
        Dim mullattribute As IAttribute
        Dim msi As IMullSubLineCollection
        Dim mbiIcon As MsgBoxStyle

        If m_quote.IsReplacementOrder Then
            m_mullIsValid = True
            bResult = True
        Else
            m_mullIsValid = False

            bResult = False
            processValidation = True

            SaveDrawingPositions()
            DrawingFunctions.SetLineitemDrawingInfo(m_lineitem)

            ' Select Case True takes the first case that holds, so a later check runs only when
            ' the earlier ones pass. MullHasGaps and StudsArePositioned fill errMsg and errMsgHdr
            ' themselves, and the StudsArePositioned case simply leaves bResult False. An empty
            ' mull, or visible attributes without values, skips the error dialog and goes straight
            ' to warnings.
            Select Case True
                Case m_lineitem.MullSubLines.Count = 0
                    processValidation = False
                ' A mull with fewer than two sublines fails here unless the catalog's SpecialRules
                ' permit a single subline.
                Case m_lineitem.MullSubLines.Count < 2 AndAlso Not m_catalog.SpecialRules.SingleSublineMullPermitted(m_lineitem)
                    errMsg = String.Format(My.Resources.I18nCtlMullBuilder.AtLeastTwoUnitsMustExistBeforeThisMullCanBeVerified, _
                        vbCrLf)
                    errMsgHdr = My.Resources.I18nCtlMullBuilder.LessThan2Units

                Case Not m_lineitem.VisibleAttributesHaveValues
                    processValidation = False

                Case MullHasGaps(errMsg, errMsgHdr)
                    'This will be handled in the MullHasGaps function
                Case Not StudsArePositioned(errMsg, errMsgHdr)

                Case Else
                    bResult = True
                    bResult = m_lineitem.MullSubLines.IsValid(False)    ' The call to GetMullDishValue initially failed in here.

            End Select

            ' On success, the toolbar shows the MIDEVIOMullHeight and MIDEVIOMullWidth values when
            ' those attributes exist.
            If bResult Then
                m_mullIsValid = True
                mullattribute = Nothing
                With m_lineitem.MIDEVIOAttributes
                    If .TryGetValue("MIDEVIOMullHeight", mullattribute) Then
                        uxMullHeightToolStripLabel.Text = String.Format(My.Resources.I18nCtlMullBuilder.Height, mullattribute.Value)
                    End If
                    If .TryGetValue("MIDEVIOMullWidth", mullattribute) Then
                        uxMullWidthToolStripLabel.Text = String.Format(My.Resources.I18nCtlMullBuilder.Width, mullattribute.Value)
                    End If
                End With
            Else
                If processValidation Then
                    'proceed to validation
                Else
                    GoTo displayMessageOrExit
                End If

' Also the resume point for ErrorHandler, so mapped errors get the same header and dialog
' handling. An empty message falls back to MullValidationErrors and then to a generic text. A
' header supplied by a check is wrapped in the MullValidationError format.
NextLevel:
                'Check the mullsubline error messages:
                If String.IsNullOrEmpty(errMsg) Then
                    errMsg = m_lineitem.MullSubLines.MullValidationErrors
                    If String.IsNullOrEmpty(errMsg) Then
                        errMsg = String.Format("{0}{1}{2}", My.Resources.I18nCtlMullBuilder.NotAValidUnit, vbCrLf, _
                            My.Resources.I18nCtlMullBuilder.PleaseCheckTheValidationRulesForThisTypeOfUnitForMoreInformation)
                    End If
                End If

                If String.IsNullOrEmpty(errMsgHdr) Then
                    errMsgHdr = My.Resources.I18nCtlMullBuilder.ValidationError
                Else
                    errMsgHdr = String.Format(My.Resources.I18nCtlMullBuilder.MullValidationError, _
                        errMsgHdr)
                End If

                If Not ibQuiet Then
                    Global.CustomControls.TaskDialog.TaskDialog.Show(errMsg, MsgBoxStyle.Exclamation, errMsgHdr)
                End If

            End If

' Warnings from MullSubLines are shown even after a successful check, with a default caption when
' none is given.
displayMessageOrExit:
            If ibQuiet Then
                'No warning messages to display
            Else
                msi = m_lineitem.MullSubLines

                errMsg = msi.WarningMessage
                errMsgHdr = msi.WarningMessageCaption
                mbiIcon = msi.WarningMessageIcon
                msi = Nothing

                If String.IsNullOrEmpty(errMsg) Then
                    'do nothing
                Else
                    If String.IsNullOrEmpty(errMsgHdr) Then
                        errMsgHdr = My.Resources.I18nCtlMullBuilder.ValidationWarning
                    End If

                    Global.CustomControls.TaskDialog.TaskDialog.Show(errMsg, mbiIcon, errMsgHdr)
                End If
            End If

        End If

        ' Tooltips are rebuilt on every run, and a failed run resets the size labels to unknown.
        RefreshPictureBoxToolTips()

        If Not m_mullIsValid Then
            uxMullHeightToolStripLabel.Text = My.Resources.I18nCtlMullBuilder.HeightUnknown 'NOTE: Compare with RefreshMeasurementDescription()
            uxMullWidthToolStripLabel.Text = My.Resources.I18nCtlMullBuilder.WidthUnknown    'NOTE: Compare with RefreshMeasurementDescription()
        End If
        Me.uxPicturesPanel.Refresh()

        Return m_mullIsValid

' The error is preserved around logging so Err still holds it afterwards, and the mull is marked
' invalid. The error number selects a resource message, with any other number falling back to
' Err.Description, and execution resumes at NextLevel to report it.
ErrorHandler:
        ErrPreserve()
        If ErrMustStop() Then Resume
        ErrSaveToLogger()
        m_mullIsValid = False
        ErrRestore()
        Select Case Err.Number
            Case -2147217480
                errMsg = My.Resources.I18nCtlMullBuilder.OneOrMoreOfTheSublineItemsForThisUnitAreNotInTheCorrectPosition
                Resume NextLevel

            Case -2147217479
                errMsg = My.Resources.I18nCtlMullBuilder.ThePatternYouHaveChosenDoesNotVerifyWithTheLayoutOfTheSublineItems
                Resume NextLevel

            Case -2147216498
                errMsg = My.Resources.I18nCtlMullBuilder.ThereAreOneOrMoreGapsBetweenTheSublineItemsMakeSureThatAllTheSublineItemsAreTouching
                Resume NextLevel

            Case -2147216497
                errMsg = My.Resources.I18nCtlMullBuilder.TheLayoutOfTheSublineItemsDoesNotMatchUpWithThePatternSelected
                Resume NextLevel

            Case -2147216496
                errMsg = My.Resources.I18nCtlMullBuilder.TheHeightsOfOneOrMoreSublineItemsInThisUnitAreUneven
                Resume NextLevel

            Case -2147216495
                errMsg = My.Resources.I18nCtlMullBuilder.TheWidthsOfOneOrMoreSublineItemsInThisUnitAreUneven
                Resume NextLevel

            Case -2147216493
                errMsg = My.Resources.I18nCtlMullBuilder.ThereAreTooManySublineItemsInOneOrMoreRowsForThisUnit
                Resume NextLevel

            Case -2147216499, -2147216500, -2147216497, -2147216496, -2147216498
                errMsg = Err.Description
                Resume NextLevel
            Case Else
                errMsg = Err.Description
                Resume NextLevel
        End Select
        Resume
    End Function

    ''' <summary>
    ''' Opens the mull rules dialog modally over the parent form for the current line item.
    ''' </summary>
    Private Sub uxMullRulesToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxMullRulesToolStripButton.Click
        On Error GoTo ErrorHandler
        If m_lineitem IsNot Nothing Then

            Using fmrMullRules As New FMullRules
                fmrMullRules.InitializeObject(m_catalog, m_lineitem, String.Empty)
                fmrMullRules.ShowDialog(Me.ParentForm)
            End Using
        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.uxMullRulesToolStripButton_Click(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Runs a full, non-quiet verification and raises Verified with the result. Errors are handled
    ''' with EA_NORERAISE and HandleError, like the other UI handlers.
    ''' </summary>
    Private Sub uxVerifyMullToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxVerifyMullToolStripButton.Click
        On Error GoTo ErrorHandler
        Cursor.Current = Cursors.WaitCursor

        RaiseEvent Verified(Me, New VerifiedEventArgs(IsMullValid(False)))

        Cursor.Current = Cursors.Default
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.uxVerifyMullToolStripButton_Click(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' A click selects the subline, raises SubLineSelected and takes focus back to this control so
    ''' that arrow keys and Delete reach ctlMullBuilder_KeyUp. Clicks on studs do nothing.
    ''' </summary>
    Private Sub OnPictureBoxClick(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error GoTo ErrorHandler
        Dim pb As PictureBox = CType(sender, PictureBox)
        Dim myPb As MyPictureData = CType(pb.Tag, MyPictureData)
        If myPb.IsStud Then
        Else
            Dim lineitemid As String = myPb.LineItem.LineItemID

            Me.SelectSubLineItem(lineitemid)

            RaiseEvent SubLineSelected(Me, New SubLineSelectedEventArgs(lineitemid))
            Me.Focus()
        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.OnPictureBoxClick(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Highlights the top-level box whose line item has the given ID and sets every other box back
    ''' to the window color. A box is re-rendered only when its color changes, because the BLDraw
    ''' image is painted with the box's back color.
    ''' </summary>
    Public Sub SelectSubLineItem(ByVal isLineItemID As String)
        Dim ctr As Integer
        Dim pb As PictureBox
        Dim myPb As MyPictureData

        On Error GoTo ErrorHandler
        For ctr = 0 To m_pictures.Count - 1
            pb = m_pictures.Item(ctr)
            myPb = CType(pb.Tag, MyPictureData)

            If Not myPb.IsStud AndAlso myPb.LineItem.LineItemID = isLineItemID Then
                pb.BackColor = System.Drawing.ColorTranslator.FromOle(TOOL_TIP_COLOR)
                Me.RefreshDrawing(pb)
            Else
                If pb.BackColor = SystemColors.Window Then
                    'do nothing
                Else
                    pb.BackColor = SystemColors.Window
                    Me.RefreshDrawing(pb)
                End If
            End If
        Next
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.SelectSubLineItem(isLineItemID)", isLineItemID, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' A double-click on a non-stud box raises EditSubLine with that subline's ID.
    ''' </summary>
    Private Sub OnPictureBoxDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error GoTo ErrorHandler
        Dim pb As PictureBox = CType(sender, PictureBox)
        Dim myPb As MyPictureData = CType(pb.Tag, MyPictureData)

        If myPb.IsStud Then
        Else
            RaiseEvent EditSubLine(Me, New EditSubLineEventArgs(myPb.LineItem.LineItemID))
        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.OnPictureBoxDoubleClick(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Focus landing on a box selects its subline, just as a click does.
    ''' </summary>
    Private Sub OnPictureBoxGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error GoTo ErrorHandler
        Dim pb As PictureBox = CType(sender, PictureBox)
        Dim myPb As MyPictureData = CType(pb.Tag, MyPictureData)
        Me.SelectSubLineItem(myPb.LineItem.LineItemID)
        RaiseEvent SubLineSelected(Me, New SubLineSelectedEventArgs(myPb.LineItem.LineItemID))
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.OnPictureBoxGotFocus(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Clicking empty panel space takes focus so that key handling works.
    ''' </summary>
    Private Sub uxPicturesPanel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxPicturesPanel.Click
        Me.Focus()
    End Sub

    ''' <summary>
    ''' A double-click on empty panel space raises AddNewSubLine.
    ''' </summary>
    Private Sub uxPicturesPanel_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxPicturesPanel.DoubleClick
        On Error GoTo ErrorHandler
        RaiseEvent AddNewSubLine(Me, Nothing)
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.uxPicturesPanel_DoubleClick(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Fires once after the last nudge: it stops itself, saves positions, re-renders and raises
    ''' SubLineMoved.
    ''' </summary>
    Private Sub tmrRefreshAfterNudge_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrRefreshAfterNudge.Tick
        On Error GoTo ErrorHandler
        tmrRefreshAfterNudge.Enabled = False
        SaveDrawingPositions()
        RefreshDrawings()
        RaiseEvent SubLineMoved(Me, Nothing)
        Cursor.Current = Cursors.Default
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.tmrRefreshAfterNudge_Timer(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Adds one box per horizontal and per vertical stud of MullSubLines, after the subline boxes.
    ''' Default places are just right of and below the existing drawings, and stored EPCHStud{n} and
    ''' EPCVStud{n} X and Y attributes override them. A stud's type is recorded only in its tooltip
    ''' text, which SaveStudPocketInfo and StudsArePositioned compare against the same resources.
    ''' </summary>
    Private Sub CreateStuds()
        Dim idx As Integer
        Dim StudNo As Integer
        Dim StudX As Double
        Dim StudY As Double
        Dim StudAttr As IAttribute
        Dim StudW As Integer
        Dim StudL As Integer
        Dim studLeft As Integer
        Dim studTop As Integer
        Dim p As Integer
        Dim q As Integer
        Dim pb As PictureBox
        Dim pt As Point

        On Error GoTo ErrorHandler
        m_studHzWidth = 0
        m_studVtWidth = 0
        m_studNumber = 0

        With m_lineitem.MullSubLines
            m_studNumber = .QtyOfHorizontalStuds + .QtyOfVerticalStuds
            m_studHzWidth = .WidthOfHorizontalStuds
            m_studVtWidth = .WidthOfVerticalStuds
        End With

        ' p and q start at m_rulerStep pixels. When drawings exist they become the rightmost Right
        ' and the lowest Bottom, converted to scaled units plus 6, with q measured from the panel
        ' bottom. Example: a rightmost Right of 300 at factor 2 gives p = 156.
        p = m_rulerStep
        q = m_rulerStep

        If m_pictures.Count > 0 Then
            'NOTE:The increment of 6 is to make the stud locations convert correctly - right now the
            '     quote file only shows studs for a sub line item template - not attached to single units.
            For idx = 0 To m_pictures.Count - 1
                pb = m_pictures.Item(idx)
                If p < pb.Right Then
                    p = pb.Right
                End If
                If q < pb.Bottom Then
                    q = pb.Bottom
                End If
            Next
            p = CInt(ConvertControlMeasurementToScaledMeasurement(p)) + 6
            q = CInt(ConvertControlMeasurementToScaledMeasurement(Me.uxPicturesPanel.ClientRectangle.Height - q)) + 6
        End If

        ' Horizontal studs are 120 scaled units wide and as tall as the stud width, with a minimum
        ' of 2. At the default scale that is 240 pixels by at least 4.
        If Me.m_studHzWidth > 0 Then
            StudW = ConvertScaledMeasurementToControlMeasurement(120)
            If Me.m_studHzWidth >= 2 Then
                StudL = ConvertScaledMeasurementToControlMeasurement(Me.m_studHzWidth)
            Else
                StudL = ConvertScaledMeasurementToControlMeasurement(2)
            End If
            For StudNo = 1 To m_lineitem.MullSubLines.QtyOfHorizontalStuds
                pb = New PictureBox
                pb.BackColor = System.Drawing.SystemColors.Window
                pb.BorderStyle = BorderStyle.FixedSingle
                pb.SizeMode = PictureBoxSizeMode.Normal

                ' The default X is 12, and studs stack from q with 3 units between them. Example:
                ' width 4 and q 20 give Y 20 for stud 1 and 27 for stud 2.
                StudX = 12
                StudY = (q + ((StudNo - 1) * (3 + m_studHzWidth)))
                ' Attribute values, when present, replace the defaults; ConvertValueToDecimalValue
                ' turns the response string into a number.
                StudAttr = m_lineitem.MIDEVIOAttributes(String.Format("EPCHStud{0}X", StudNo))
                If StudAttr IsNot Nothing Then
                    StudX = ConversionFunctions.ConvertValueToDecimalValue(StudAttr.ResponseStringValue)
                End If
                StudAttr = m_lineitem.MIDEVIOAttributes(String.Format("EPCHStud{0}Y", StudNo))
                If StudAttr IsNot Nothing Then
                    StudY = ConversionFunctions.ConvertValueToDecimalValue(StudAttr.ResponseStringValue)
                End If
                pt = GetPictureBoxPositionFromScaledPosition(StudX, StudY)
                studLeft = pt.X
                studTop = pt.Y

                pb.SetBounds(studLeft, studTop, StudW, StudL)
                ToolTip1.SetToolTip(pb, My.Resources.I18nCtlMullBuilder.HorizontalStudPocketSpread)

                ' The Tag keeps the stud's scaled position. SaveDrawingPositions later overwrites
                ' it from the box's actual place.
                pb.Tag = New MyPictureData(CSng(StudX), CSng(StudY))
                AddDrawing(pb)

            Next
        End If

        ' Vertical studs swap the sizes: as wide as the stud width (minimum 2) and 120 units tall.
        ' They line up rightward from p with 3 units between them. The default Y is 12 units under
        ' the panel's scaled height, which gives a Top of 24 pixels at the default scale.
        If Me.m_studVtWidth > 0 Then
            If Me.m_studVtWidth >= 2 Then
                StudW = ConvertScaledMeasurementToControlMeasurement(Me.m_studVtWidth)
            Else
                StudW = ConvertScaledMeasurementToControlMeasurement(2)
            End If
            StudL = ConvertScaledMeasurementToControlMeasurement(120)

            For StudNo = 1 To m_lineitem.MullSubLines.QtyOfVerticalStuds
                pb = New PictureBox
                pb.BackColor = System.Drawing.SystemColors.Window
                pb.BorderStyle = BorderStyle.FixedSingle
                pb.SizeMode = PictureBoxSizeMode.Normal

                StudX = (p + ((StudNo - 1) * (3 + m_studVtWidth)))
                StudY = ConvertControlMeasurementToScaledMeasurement(Me.uxPicturesPanel.ClientRectangle.Height) - 12

                StudAttr = m_lineitem.MIDEVIOAttributes(String.Format("EPCVStud{0}X", StudNo))
                If StudAttr IsNot Nothing Then
                    StudX = ConversionFunctions.ConvertValueToDecimalValue(StudAttr.ResponseStringValue)
                End If
                StudAttr = m_lineitem.MIDEVIOAttributes(String.Format("EPCVStud{0}Y", StudNo))
                If StudAttr IsNot Nothing Then
                    StudY = ConversionFunctions.ConvertValueToDecimalValue(StudAttr.ResponseStringValue)
                End If
                pt = GetPictureBoxPositionFromScaledPosition(StudX, StudY)
                studLeft = pt.X
                studTop = pt.Y

                pb.SetBounds(studLeft, studTop, StudW, StudL)
                ToolTip1.SetToolTip(pb, My.Resources.I18nCtlMullBuilder.VerticalStudPocketSpread)

                pb.Tag = New MyPictureData(CSng(StudX), CSng(StudY))

                AddDrawing(pb)
            Next
        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.CreateStuds", Nothing, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Makes the pressed box both the drag reference and the active box, and selects its subline. A
    ''' right press raises RightMouseDown with the point translated into uxPicturesPanel
    ''' coordinates, matching a right press on the empty panel. A left press records the start point
    ''' for MovePictureBoxes when moving is allowed.
    ''' </summary>
    Private Sub OnPictureBoxMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error GoTo ErrorHandler
        'This event is handling all mouseDown events on the PictureBoxes
        'They are the ones hosting the other PictureBoxes

        m_referencePicBox = CType(sender, PictureBox)

        Dim pb As PictureBox = CType(sender, PictureBox)
        m_activeIndex = m_pictures.IndexOf(pb)
        Dim myPb As MyPictureData = CType(pb.Tag, MyPictureData)
        Dim p As Point

        If myPb.IsStud Then
        Else
            Dim lineitemid As String = myPb.LineItem.LineItemID
            Me.SelectSubLineItem(lineitemid)

            RaiseEvent SubLineSelected(Me, New SubLineSelectedEventArgs(lineitemid))
        End If

        If e.Button = MouseButtons.Right Then
            p = pb.PointToScreen(New Point(e.X, e.Y))
            p = uxPicturesPanel.PointToClient(p)
            RaiseEvent RightMouseDown(Me, New MouseEventArgs(MouseButtons.Right, e.Clicks, p.X, p.Y, e.Delta))

        Else
            'We are OK to move the elements if the script does not already control the placement
            If Me.DrawingsCanBeMovedByUser Then
                'Record the initial mouse down coordinate for later use
                m_initMousePoint.X = e.X
                m_initMousePoint.Y = e.Y
            End If
        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.OnPictureBoxMouseDown(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Moves only the box pressed last, and only while the left button is held. No overlap handling
    ''' happens here, but drawing info is updated on every move.
    ''' </summary>
    Private Sub OnPictureBoxMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error GoTo ErrorHandler
        'Perform sender move if this is the reference picturebox
        If m_referencePicBox Is Nothing OrElse Not sender Is m_referencePicBox Then
            'ignore
        Else
            If Me.DrawingsCanBeMovedByUser Then
                If e.Button = MouseButtons.Left Then
                    Me.MovePictureBoxes(e.X, e.Y, False)
                    DrawingFunctions.SetLineitemDrawingInfo(m_lineitem)
                End If
            End If
        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.OnPictureBoxMouseMove(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Ends the drag: the final move resolves overlaps and snaps, and then positions are saved. The
    ''' reference is cleared first, so later moves without a new press are ignored.
    ''' </summary>
    Private Sub OnPictureBoxMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error GoTo ErrorHandler
        m_referencePicBox = Nothing

        If Me.DrawingsCanBeMovedByUser Then

            If e.Button = MouseButtons.Left Then

                Me.MovePictureBoxes(e.X, e.Y, True)

                SaveDrawingPositions()

            End If

        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.OnPictureBoxMouseUp(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

    ''' <summary>
    ''' Releases the boxes, the grid pen and the manager's quote binding. Failures while clearing or
    ''' resetting are swallowed so disposal completes.
    ''' </summary>
    Private Sub ctlMullBuilder_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            Me.ClearDrawings()
        Catch
        End Try

        If m_gridColorPen IsNot Nothing Then
            m_gridColorPen.Dispose()
            m_gridColorPen = Nothing
        End If

        If m_bldrawManager IsNot Nothing Then
            Try
                m_bldrawManager.Reset(CType(Nothing, IQuote))
            Catch
            End Try
        End If
        m_lineitem = Nothing
        m_quote = Nothing
    End Sub

    ''' <summary>
    ''' Arrow keys nudge the active box, and Delete raises DeleteSubLine when the active box is not
    ''' a stud. Acting on key-up means a held key gives a single step.
    ''' </summary>
    Private Sub ctlMullBuilder_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Dim picBox As PictureBox
        Dim myPb As MyPictureData

        On Error GoTo ErrorHandler
        Select Case e.KeyCode
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                Me.ProcessArrowKeys(e.KeyCode)
                e.Handled = True
            Case Keys.Delete
                picBox = m_pictures(m_activeIndex)
                If picBox Is Nothing Then
                Else
                    myPb = CType(picBox.Tag, MyPictureData)
                    If myPb Is Nothing OrElse myPb.IsStud Then
                        'Do nothing
                    Else
                        RaiseEvent DeleteSubLine(Me, New DeleteSubLineEventArgs(myPb.LineItem.LineItemID))
                        e.Handled = True
                    End If
                End If
            Case Else
                'Do nothing
        End Select
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.KeyDown(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Marks the arrows and Delete as input keys so they reach KeyUp instead of moving focus to
    ''' another control.
    ''' </summary>
    Private Sub ctlMullBuilder_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
        On Error GoTo ErrorHandler
        Select Case e.KeyCode
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Delete
                e.IsInputKey = True

            Case Else

        End Select
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.PreviewKeyDown(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Rewrites the line item's stud pocket attributes from the stud boxes. Studs are numbered per
    ''' type, as told by their tooltip, in m_pictures order, so the first horizontal stud becomes
    ''' EPCHStud1. A stud with any other tooltip is logged and skipped.
    ''' </summary>
    Private Sub SaveStudPocketInfo()
        Dim idx As Integer
        Dim pb As PictureBox
        Dim myPb As MyPictureData
        Dim tt As String
        Dim propName As String
        Dim studCounter As Integer
        Dim rowCounter As Integer

        On Error GoTo ErrorHandler
        studCounter = 0
        rowCounter = 0

        ' Only indexes 1 to 10 of each prefix are cleared before rewriting, so stored entries
        ' above 10 stay as they were.
        For idx = 1 To 10
            m_lineitem.ClearStudPocketInfo("EPCHStud" & CStr(idx))
            m_lineitem.ClearStudPocketInfo("EPCVStud" & CStr(idx))
        Next

        For idx = 0 To m_pictures.Count - 1
            pb = m_pictures(idx)
            myPb = DirectCast(pb.Tag, MyPictureData)
            If myPb.IsStud Then
                tt = ToolTip1.GetToolTip(pb)
                propName = String.Empty
                If String.Equals(tt, My.Resources.I18nCtlMullBuilder.HorizontalStudPocketSpread) Then
                    studCounter += 1
                    propName = "EPCHStud" & CStr(studCounter)
                ElseIf String.Equals(tt, My.Resources.I18nCtlMullBuilder.VerticalStudPocketSpread) Then
                    rowCounter += 1
                    propName = "EPCVStud" & CStr(rowCounter)
                Else
                    m_logger.Error(My.Resources.I18nCtlMullBuilder.UnknownStudType_0_, tt)
                End If

                If Not String.IsNullOrEmpty(propName) Then
                    m_lineitem.SetStudPocketInfo(propName, myPb.StudPositionX, myPb.StudPositionY)
                End If

            End If
        Next
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.SaveStudPocketInfo", Nothing, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds each subline's tooltip from its MullPosition and GenericDescription, plus its
    ''' MIDEVIOSku or, if there is no SKU, its bookcode. The tooltip is cleared first, so the text
    ''' starts empty. Example: MullPosition A, description Window and SKU 123 give " (A) :Window
    ''' (SKU-123)". MullHasGaps uses the part before the colon, here "(A)", as the subline's name.
    ''' </summary>
    Private Sub RefreshPictureBoxToolTips()
        Dim attr As IAttribute
        Dim idx As Integer
        Dim pb As PictureBox
        Dim pbData As MyPictureData
        Dim lineitem As ILineItem
        Dim tt As String
        Dim bFoundSKU As Boolean

        On Error GoTo ErrorHandler
        For idx = 0 To m_pictures.Count - 1
            pb = m_pictures(idx)
            pbData = DirectCast(pb.Tag, MyPictureData)
            bFoundSKU = False

            If pbData.IsStud Then
                'do nothing
            Else
                ToolTip1.SetToolTip(pb, String.Empty)
                lineitem = pbData.LineItem
                tt = ToolTip1.GetToolTip(pb)

                If Not String.IsNullOrEmpty(lineitem.MullPosition) Then
                    tt = String.Format("{0} ({1})", tt, lineitem.MullPosition)
                End If

                If Not String.IsNullOrEmpty(tt) Then
                    tt = String.Format("{0} :", tt)
                End If
                tt = String.Format("{0}{1}", tt, lineitem.GenericDescription)

                If lineitem.MIDEVIOAttributes IsNot Nothing Then
                    attr = lineitem.MIDEVIOAttributes.Item("MIDEVIOSku")
                End If

                If attr IsNot Nothing Then
                    If Not String.IsNullOrEmpty(attr.ResponseStringValue) Then
                        bFoundSKU = True
                        tt = String.Format("{0} (SKU-{1})", tt, attr.ResponseStringValue)
                    End If
                End If
                attr = Nothing

                If Not bFoundSKU Then

                    If lineitem.MIDEVIOAttributes IsNot Nothing Then
                        attr = lineitem.MIDEVIOAttributes.Item("bookcode")
                    End If

                    If attr IsNot Nothing Then
                        If Not String.IsNullOrEmpty(attr.ResponseStringValue) Then
                            tt = String.Format("{0} ({1})", tt, attr.ResponseStringValue)
                        End If
                    End If
                    attr = Nothing

                End If

                lineitem = Nothing

                ToolTip1.SetToolTip(pb, tt)

            End If
        Next
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.RefreshPictureBoxToolTips", Nothing, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Re-renders every box and repaints the panel without moving anything; ReDoDrawings is the
    ''' full rebuild.
    ''' </summary>
    Public Sub RefreshDrawings()
        On Error GoTo ErrorHandler
        RefreshAll()
        Me.uxPicturesPanel.Refresh()
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.RefreshDrawings", Nothing, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Repaints only uxPicturesPanel; every Me.Refresh call in this class lands here.
    ''' </summary>
    Public Sub Refresh()
        On Error GoTo ErrorHandler
        Me.uxPicturesPanel.Refresh()
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.Refresh", Nothing, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Full rebuild, and the order matters. Positions are first set from MullSubLines and the
    ''' drawing info updated. Then boxes are rebuilt and placed, studs are added once subline boxes
    ''' exist, positions are saved, and the set is shifted toward the top-left margin. Because
    ''' saving happens before that shift, stored values exclude it until the next save.
    ''' </summary>
    Public Sub ReDoDrawings()
        On Error GoTo ErrorHandler
        If m_lineitem IsNot Nothing Then
            ' Panel layout is suspended during the rebuild and resumed afterwards with an
            ' immediate layout pass.
            Me.uxPicturesPanel.SuspendLayout()

            m_lineitem.MullSubLines.SetXYPositionsBasedOnTitan()

            If m_lineitem IsNot Nothing AndAlso m_lineitem.MullSubLines IsNot Nothing AndAlso m_lineitem.MullSubLines.Count > 0 Then
                DrawingFunctions.SetLineitemDrawingInfo(m_lineitem)
                BLDrawingFunctions.UpdateDrawingInfo(m_lineitem, m_quote)
            End If

            Me.InitializeDrawings()
            Me.PositionDrawings()

            If m_pictures.Count > 0 Then
                Me.CreateStuds()
            End If

            Me.SaveDrawingPositions()
            Me.AdjustPictureBoxesTowardsUpperLeft()

            If m_lineitem IsNot Nothing AndAlso m_lineitem.MullSubLines IsNot Nothing AndAlso m_lineitem.MullSubLines.Count > 0 Then
                'Update all info so we can un-flag 
                DrawingFunctions.SetLineitemDrawingInfo(m_lineitem)
            End If

            Me.uxPicturesPanel.ResumeLayout(True)

        End If

        Me.RefreshDrawings()

        Me.RefreshButtonState()
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.ReDoDrawings", Nothing, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#Region "MyPictureData class"
    ''' <summary>
    ''' Tag object for every box: either a subline (detail plus line item) or a stud (scaled
    ''' position only, with Detail and LineItem left as Nothing). Callers check IsStud before using
    ''' LineItem.
    ''' </summary>
    Private NotInheritable Class MyPictureData
        Private m_detail As IDetail
        Private m_lineitem As ILineItem
        Private m_isStud As Boolean
        Private m_studPositionX As Single
        Private m_studPositionY As Single

        Public ReadOnly Property Detail() As IDetail
            Get
                Return m_detail
            End Get
        End Property

        Public ReadOnly Property LineItem() As ILineItem
            Get
                Return m_lineitem
            End Get
        End Property

        Public ReadOnly Property IsStud() As Boolean
            Get
                Return m_isStud
            End Get
        End Property

        ''' <summary>
        ''' Stud position in scaled units, updated by SaveDrawingPositions and read by
        ''' SaveStudPocketInfo.
        ''' </summary>
        Public Property StudPositionX() As Single
            Get
                Return m_studPositionX
            End Get
            Set(ByVal Value As Single)
                m_studPositionX = Value
            End Set
        End Property

        Public Property StudPositionY() As Single
            Get
                Return m_studPositionY
            End Get
            Set(ByVal Value As Single)
                m_studPositionY = Value
            End Set
        End Property

        Public Sub New(ByVal detail As IDetail, ByVal lineitem As ILineItem)
            m_detail = detail
            m_lineitem = lineitem
            m_isStud = False
        End Sub

        Public Sub New(ByVal studPositionX As Single, ByVal studPositionY As Single)
            m_detail = Nothing
            m_lineitem = Nothing
            m_isStud = True
            m_studPositionX = studPositionX
            m_studPositionY = studPositionY

        End Sub

    End Class
#End Region

    ''' <summary>
    ''' Event data for DeleteSubLine, carrying the ID of the subline chosen with the Delete key.
    ''' </summary>
    Public NotInheritable Class DeleteSubLineEventArgs
        Inherits EventArgs

        Private msLineItemID As String

        Public Sub New(ByVal lineitemid As String)
            msLineItemID = lineitemid
        End Sub

        Public ReadOnly Property LineItemID() As String
            Get
                Return msLineItemID
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event data for EditSubLine, carrying the ID of the double-clicked subline.
    ''' </summary>
    Public NotInheritable Class EditSubLineEventArgs
        Inherits EventArgs

        Private msLineItemID As String

        Public Sub New(ByVal lineitemid As String)
            msLineItemID = lineitemid
        End Sub

        Public ReadOnly Property LineItemID() As String
            Get
                Return msLineItemID
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event data for SubLineSelected, raised on click, focus and mouse-down.
    ''' </summary>
    Public NotInheritable Class SubLineSelectedEventArgs
        Inherits EventArgs

        Private msLineItemID As String

        Public Sub New(ByVal lineitemid As String)
            msLineItemID = lineitemid
        End Sub

        Public ReadOnly Property LineItemID() As String
            Get
                Return msLineItemID
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Event data for Verified, carrying the result of IsMullValid.
    ''' </summary>
    Public NotInheritable Class VerifiedEventArgs
        Inherits EventArgs

        Private mbMullIsValid As Boolean

        Public Sub New(ByVal mullisvalid As Boolean)
            mbMullIsValid = mullisvalid
        End Sub

        Public Property MullIsValid() As Boolean
            Get
                Return mbMullIsValid
            End Get
            Set(ByVal value As Boolean)
                mbMullIsValid = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Shows or hides the refresh button, which runs ReDoDrawings.
    ''' </summary>
    Public Property DebugOn() As Boolean
        Get
            Return Me.uxRefreshToolStripButton.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.uxRefreshToolStripButton.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Moving is allowed only when there is a line item with MullSubLines and its
    ''' JSysDriverCollection is empty. If this check itself raises an error, the result is True.
    ''' </summary>
    Private Function DrawingsCanBeMovedByUser() As Boolean
        On Error GoTo ErrorHandler
        If m_lineitem Is Nothing Then
            DrawingsCanBeMovedByUser = False
        ElseIf m_lineitem.MullSubLines Is Nothing Then
            DrawingsCanBeMovedByUser = False
        ElseIf m_lineitem.MullSubLines.JSysDriverCollection.Count > 0 Then
            DrawingsCanBeMovedByUser = False
        Else
            DrawingsCanBeMovedByUser = True
        End If
ExitFunction:
        Exit Function

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.DrawingsCanBeMovedByUser", Nothing, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrSaveToLogger()
        DrawingsCanBeMovedByUser = True
        Resume ExitFunction
    End Function

    ''' <summary>
    ''' Returns True when some subline box has no other subline box close enough on any side, and
    ''' fills the message with two subline names. Studs are ignored, both as the box tested and as
    ''' neighbours. The result depends on the stud fields filled by CreateStuds.
    ''' </summary>
    Private Function MullHasGaps(ByRef message As String, ByRef messageHeader As String) As Boolean
        Dim bFoundGap As Boolean
        Dim idx As Integer
        Dim ptLimit As Integer

        Dim leftDistance As Integer
        Dim rightDistance As Integer
        Dim topDistance As Integer
        Dim bottomDistance As Integer

        Dim myLeftX As Integer
        Dim myLeftY As Integer
        Dim myRightX As Integer
        Dim myRightY As Integer

        Dim refLeftX As Integer
        Dim refLeftY As Integer
        Dim refRightX As Integer
        Dim refRightY As Integer

        Dim leftOffset As Integer
        Dim topOffset As Integer

        Dim picBox As PictureBox
        Dim refPB As PictureBox

        Dim myPb As MyPictureData
        Dim refPbD As MyPictureData

        Dim myPbToolTip As String
        Dim refPbToolTip As String

        Dim myTitle As String
        Dim refTitle As String

        Dim index As Integer
        Dim swap As String

        Dim myInx As Integer
        Dim refInx As Integer

        Dim hspc As Double
        Dim vspc As Double
        Dim allowedGap As Double

        On Error GoTo ErrorHandler
        ' The tolerance starts at 12 pixels. With studs it becomes the stud width in pixels,
        ' horizontal first, with widths under 2 raised to 2. Without studs, a positive
        ' AllowedGapDistance replaces it. Example: a horizontal stud width of 3 at factor 2 gives
        ' 6 pixels.
        ptLimit = 12
        bFoundGap = False
        myTitle = String.Empty
        refTitle = String.Empty

        If m_studHzWidth < 2 AndAlso m_studHzWidth > 0 Then
            hspc = 2
        Else
            hspc = m_studHzWidth
        End If

        If m_studVtWidth < 2 AndAlso m_studVtWidth > 0 Then
            vspc = 2
        Else
            vspc = m_studVtWidth
        End If

        If m_studNumber > 0 Then
            If m_studHzWidth > 0 Then
                ptLimit = ConvertScaledMeasurementToControlMeasurement(hspc)
            ElseIf m_studVtWidth > 0 Then
                ptLimit = ConvertScaledMeasurementToControlMeasurement(vspc)
            End If
        Else
            allowedGap = m_lineitem.MullSubLines.AllowedGapDistance
            If allowedGap > 0 Then
                ptLimit = ConvertScaledMeasurementToControlMeasurement(allowedGap)
            End If
        End If

        'NOTE: This is measured in inches
        leftOffset = ConvertScaledMeasurementToControlMeasurement(vspc)
        ' Each box's edges are pushed out by the stud widths: vertical studs widen it left and
        ' right, horizontal studs grow it up and down. A stud-sized space therefore counts as
        ' touching.
        topOffset = ConvertScaledMeasurementToControlMeasurement(hspc)

        For idx = 0 To m_pictures.Count - 1
            picBox = m_pictures(idx)
            myPb = DirectCast(picBox.Tag, MyPictureData)
            If myPb.IsStud Then
                'exit here
            Else
                myLeftX = picBox.Left - leftOffset
                myRightX = picBox.Right + leftOffset

                myLeftY = picBox.Top - topOffset
                myRightY = picBox.Bottom + topOffset
                For index = 0 To m_pictures.Count - 1
                    refPB = m_pictures(index)
                    refPbD = DirectCast(refPB.Tag, MyPictureData)
                    If idx = index OrElse refPbD.IsStud Then
                        'do nothing this is this very current picBox
                    Else
                        refLeftX = refPB.Left
                        refRightX = refPB.Right

                        refLeftY = refPB.Top
                        refRightY = refPB.Bottom

                        ' A neighbour counts when the distance between facing edges is within the
                        ' tolerance and the spans overlap on the other axis. Example with no studs
                        ' and a tolerance of 12: a Right of 200 against a Left of 205, overlapping
                        ' vertically, gives a distance of 5, so there is no gap.
                        leftDistance = Math.Abs(myLeftX - refRightX)
                        rightDistance = Math.Abs(myRightX - refLeftX)
                        topDistance = Math.Abs(myLeftY - refRightY)
                        bottomDistance = Math.Abs(myRightY - refLeftY)

                        If leftDistance <= ptLimit AndAlso Not (refRightY < myLeftY Or refLeftY > myRightY) Then
                            bFoundGap = False
                            Exit For
                        ElseIf rightDistance <= ptLimit AndAlso Not (refRightY < myLeftY Or refLeftY > myRightY) Then
                            bFoundGap = False
                            Exit For
                        ElseIf topDistance <= ptLimit AndAlso Not (refRightX < myLeftX Or refLeftX > myRightX) Then
                            bFoundGap = False
                            Exit For
                        ElseIf bottomDistance <= ptLimit AndAlso Not (refRightX < myLeftX Or refLeftX > myRightX) Then
                            bFoundGap = False
                            Exit For
                        Else
                            ' This reference isn't adjacent, so the gap stays flagged unless a
                            ' later reference is. Names are taken from the tooltip text before its
                            ' colon, or from the 1-based list position when there is no colon.
                            myPbToolTip = ToolTip1.GetToolTip(picBox)
                            refPbToolTip = ToolTip1.GetToolTip(refPB)
                            myInx = InStr(1, myPbToolTip, ":")
                            If myInx = 0 Then
                                myTitle = CStr(idx + 1)
                            Else
                                myTitle = Trim(Strings.Left(myPbToolTip, myInx - 1))
                            End If
                            refInx = InStr(1, refPbToolTip, ":")
                            If refInx = 0 Then
                                refTitle = CStr(index + 1)
                            Else
                                refTitle = Trim(Strings.Left(refPbToolTip, refInx - 1))
                            End If

                            ' When the two names differ they are swapped, so the message names the
                            ' reference first.
                            If Not String.Equals(myTitle, refTitle, StringComparison.OrdinalIgnoreCase) Then
                                swap = myTitle
                                myTitle = refTitle
                                refTitle = swap
                            End If

                            bFoundGap = True
                        End If

                    End If
                Next

                If bFoundGap = True Then
                    Exit For
                End If

            End If
        Next

        If bFoundGap Then
            message = String.Format(My.Resources.I18nCtlMullBuilder.ThereIsAGapBetweenSublineItems_0_And_1_, myTitle, refTitle)
            messageHeader = My.Resources.I18nCtlMullBuilder.GapFound
        End If

        Return bFoundGap

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.MullHasGaps(message,messageHeader)", New Object() {message, messageHeader}, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns False when any stud lacks subline boxes on both of its sides. The stud's type comes
    ''' from its tooltip. A horizontal stud needs subline boxes around it vertically, and a vertical
    ''' stud needs them around it horizontally.
    ''' </summary>
    Private Function StudsArePositioned(ByRef message As String, ByRef messageHeader As String) As Boolean
        Dim bGoodToDrawStuds As Boolean
        Dim subPb As PictureBox
        Dim idx As Integer
        Dim refIndx As Integer
        Dim gotAbove As Boolean
        Dim gotBelow As Boolean
        Dim gotRight As Boolean
        Dim gotLeft As Boolean

        Dim myPb As MyPictureData
        Dim subPb2 As PictureBox
        Dim myPb2 As MyPictureData

        Dim myTop As Single
        Dim myBottom As Single
        Dim myLeft As Single
        Dim myRight As Single

        Dim refLeft As Single
        Dim refTop As Single
        Dim refRight As Single
        Dim refBottom As Single

        Dim tt As String

        On Error GoTo ErrorHandler
        bGoodToDrawStuds = True

        If m_studNumber > 0 Then
            For idx = 0 To m_pictures.Count - 1
                'Find a stud
                subPb = m_pictures(idx)
                myPb = DirectCast(subPb.Tag, MyPictureData)
                If myPb.IsStud Then
                    gotAbove = False
                    gotBelow = False
                    gotLeft = False
                    gotRight = False
                    myLeft = subPb.Left
                    myTop = subPb.Top
                    myRight = subPb.Right
                    myBottom = subPb.Bottom
                    tt = ToolTip1.GetToolTip(subPb)
                    If tt.Equals(My.Resources.I18nCtlMullBuilder.HorizontalStudPocketSpread) Then
                        'spacers stay above and below
                        For refIndx = 0 To m_pictures.Count - 1
                            subPb2 = m_pictures(refIndx)
                            myPb2 = DirectCast(subPb2.Tag, MyPictureData)
                            If Not myPb2.IsStud Then
                                refLeft = subPb2.Left
                                refTop = subPb2.Top
                                refRight = subPb2.Right
                                refBottom = subPb2.Bottom
                                ' Only subline boxes whose Left or Right falls within the stud's
                                ' span, give or take 2 pixels, count. gotAbove is set by a box
                                ' whose Bottom is at least 2 below the stud's Top; failing that,
                                ' gotBelow is set by one whose Top is at least 2 above its Bottom.
                                ' Both flags must be set for the stud to pass.
                                If refLeft >= myLeft - 2 AndAlso refLeft <= myRight + 2 Then
                                    'item to left
                                ElseIf refRight >= myLeft - 2 AndAlso refRight <= myRight + 2 Then
                                    'item to right
                                Else
                                    Continue For
                                End If

                                If refBottom >= myTop + 2 Then
                                    gotAbove = True
                                ElseIf refTop <= myBottom - 2 Then
                                    gotBelow = True
                                End If
                            End If
                        Next
                        'NOTE: Since the spacers only run one unit must be neighbored below or above in order to not throw an issue
                        If gotAbove AndAlso gotBelow Then
                            'do nothing good to go
                        Else
                            bGoodToDrawStuds = False
                        End If
                    ElseIf tt.Equals(My.Resources.I18nCtlMullBuilder.VerticalStudPocketSpread) Then
                        'spacers stay on sides
                        For refIndx = 0 To m_pictures.Count - 1
                            subPb2 = m_pictures(refIndx)
                            myPb2 = DirectCast(subPb2.Tag, MyPictureData)
                            If Not myPb2.IsStud Then
                                refLeft = subPb2.Left
                                refTop = subPb2.Top
                                refRight = subPb2.Right
                                refBottom = subPb2.Bottom
                                ' Same test turned sideways: boxes whose Top or Bottom falls
                                ' within the stud's vertical span count. They set gotRight when
                                ' their Left is at or past the stud's Right minus 2, or gotLeft
                                ' when their Right is at or before its Left plus 2.
                                If refTop >= myTop - 2 AndAlso refTop <= myBottom + 2 Then
                                    'one above
                                ElseIf refBottom >= myTop - 2 AndAlso refBottom <= myBottom + 2 Then
                                    'one below
                                Else
                                    Continue For
                                End If
                                If refLeft >= myRight - 2 Then
                                    gotRight = True
                                ElseIf refRight <= myLeft + 2 Then
                                    gotLeft = True
                                End If
                            End If
                        Next
                        If gotRight AndAlso gotLeft Then
                            'do nothing good to go
                        Else
                            bGoodToDrawStuds = False
                        End If
                    End If
                End If
                If bGoodToDrawStuds = False Then
                    Exit For
                End If
            Next

        End If

        If bGoodToDrawStuds = False Then
            message = My.Resources.I18nCtlMullBuilder.OneOrMoreStudsAreNotPositionedCorrectlyYouWillNeedToCorrectlyPositionAllStudsToProceed
            messageHeader = My.Resources.I18nCtlMullBuilder.IncorrectStudPositioning

        End If

        Return bGoodToDrawStuds

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.StudsArePositioned(message,messageHeader)", New Object() {message, messageHeader}, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns False when a subline, or a subline of a nested mull, names a BLDrawName file that
    ''' doesn't exist while its group is found in the catalog. The message names the last such item.
    ''' The check is skipped entirely when the catalog config disables subline editing.
    ''' </summary>
    Private Function SublinesHaveDrawings(ByRef osMessage As String, ByRef osMessageHeader As String) As Boolean
        Dim bGoodDrawings As Boolean
        Dim detail As IDetail
        Dim catpg As IProductGroup
        Dim childLi As ILineItem
        Dim sublineItem As ILineItem

        On Error GoTo ErrorHandler
        bGoodDrawings = True
        If Not m_catalog.CatalogConfig.DisableSublineEdit Then

            For Each childLi In m_lineitem.MullSubLines
                If childLi.IsMull Then
                    For Each sublineItem In childLi.MullSubLines
                        detail = m_quote.Details().Item(sublineItem.LineItemID)
                        If Not System.IO.File.Exists(detail.BLDrawName) Then
                            catpg = m_catalog.FindProductGroup(sublineItem.GenericGroupID, Nothing)
                            If Not catpg Is Nothing Then
                                bGoodDrawings = False
                                osMessage = String.Format(My.Resources.I18nCtlMullBuilder.The_0_CannotBeUsedAsSublineBecauseItHasNoDrawingPleaseRemoveThisItem, sublineItem.GenericDescription)
                                osMessageHeader = MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyLongName
                            End If
                        End If
                    Next
                Else
                    detail = m_quote.Details().Item(childLi.LineItemID)
                    If Not System.IO.File.Exists(detail.BLDrawName) Then
                        catpg = m_catalog.FindProductGroup(childLi.GenericGroupID, Nothing)
                        If Not catpg Is Nothing Then
                            bGoodDrawings = False
                            osMessage = String.Format(My.Resources.I18nCtlMullBuilder.The_0_CannotBeUsedAsSublineBecauseItHasNoDrawingPleaseRemoveThisItem, childLi.GenericDescription)
                            osMessageHeader = MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyLongName
                        End If
                    End If
                End If
            Next

        End If
        Return bGoodDrawings

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.SublinesHaveDrawings(osMessage,osMessageHeader)", New Object() {osMessage, osMessageHeader}, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' A right press on empty panel space raises RightMouseDown with the panel's own coordinates.
    ''' </summary>
    Private Sub uxPicturesPanel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles uxPicturesPanel.MouseDown
        On Error GoTo ErrorHandler
        If e.Button = MouseButtons.Right Then
            RaiseEvent RightMouseDown(Me, e)
        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.uxPicturesPanel_MouseDown(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Clears the panel to the window color and draws the dotted grid every m_rulerStep pixels (24
    ''' by default), the same spacing used as the layout margin.
    ''' </summary>
    Private Sub uxPicturesPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles uxPicturesPanel.Paint
        Dim drawWidth As Integer
        Dim drawHeight As Integer
        Dim x As Integer
        Dim y As Integer

        On Error GoTo ErrorHandler
        drawWidth = uxPicturesPanel.ClientRectangle.Width
        drawHeight = uxPicturesPanel.ClientRectangle.Height

        e.Graphics.Clear(SystemColors.Window) 'This basically resets the graphics

        'Draw the grid
        For x = 0 To drawWidth Step m_rulerStep
            e.Graphics.DrawLine(m_gridColorPen, x, drawHeight, x, 0)
        Next

        For y = 0 To drawHeight Step m_rulerStep
            e.Graphics.DrawLine(m_gridColorPen, 0, y, drawWidth, y)
        Next
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.uxPicturesPanel_Paint(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxRefreshToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxRefreshToolStripButton.Click
        On Error GoTo ErrorHandler
        Me.ReDoDrawings()
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.uxRefreshToolStripButton_Click(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#Region "New area for functionality - measurement descriptions, command buttons, etc"

    ''' <summary>
    ''' Shows the label, with the catalog's description as its tooltip, only when both a catalog and
    ''' a line item exist and the description is not empty.
    ''' </summary>
    Private Sub RefreshMeasurementDescription()
        On Error GoTo ErrorHandler
        Dim descr As String = Nothing

        If m_catalog IsNot Nothing AndAlso m_lineitem IsNot Nothing Then
            descr = m_catalog.GetMeasurementDescriptionForMullScreen(m_lineitem)
        End If

        If Not String.IsNullOrEmpty(descr) Then
            Me.uxSizeDescriptionToolStripLabel.ToolTipText = descr
            Me.uxSizeDescriptionToolStripLabel.Visible = True
        Else
            Me.uxSizeDescriptionToolStripLabel.Visible = False
        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.RefreshMeasurementDescription", Nothing, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The rules button shows when MullSubLines exists and is enabled when it has rules. The verify
    ''' button shows when the catalog's SpecialRules allow it, and is enabled under the same
    ''' two-subline rule that IsMullValid applies.
    ''' </summary>
    Private Sub RefreshButtonState()
        On Error GoTo ErrorHandler
        Dim bIsValid As Boolean = True

        Select Case True
            Case m_lineitem Is Nothing
                Me.uxMullRulesToolStripButton.Visible = False
            Case m_lineitem.MullSubLines Is Nothing
                Me.uxMullRulesToolStripButton.Visible = False
            Case Else
                Me.uxMullRulesToolStripButton.Visible = True
                Me.uxMullRulesToolStripButton.Enabled = (m_lineitem.MullSubLines.GetMullRules.Count > 0)
        End Select

        Select Case True
            Case m_catalog Is Nothing
                bIsValid = False
            Case m_lineitem Is Nothing
                bIsValid = False
            Case Else
                bIsValid = m_catalog.SpecialRules.ShowMullVerifyButton(m_lineitem)
        End Select
        Me.uxVerifyMullToolStripButton.Visible = bIsValid

        If bIsValid Then

            Select Case True
                Case m_lineitem.MullSubLines Is Nothing
                    Me.uxVerifyMullToolStripButton.Enabled = False
                Case m_lineitem.MullSubLines.Count < 2 AndAlso Not m_catalog.SpecialRules.SingleSublineMullPermitted(m_lineitem)
                    Me.uxVerifyMullToolStripButton.Enabled = False
                Case Else
                    Me.uxVerifyMullToolStripButton.Enabled = True
            End Select

        End If
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.RefreshButtonState", Nothing, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region

    ''' <summary>
    ''' Scrolling invalidates the panel so the grid is repainted for the new view.
    ''' </summary>
    Private Sub uxPicturesPanel_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles uxPicturesPanel.Scroll
        Me.uxPicturesPanel.Invalidate(False)
    End Sub

    ''' <summary>
    ''' A child box translates the mouse point into its parent box's coordinates and passes the
    ''' parent as sender. The parent is therefore what gets selected and dragged.
    ''' </summary>
    Private Sub OnSubLinePictureBoxMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error GoTo ErrorHandler
        Dim subPb As PictureBox = CType(sender, PictureBox)
        Dim parentPb As PictureBox = CType(subPb.Parent, PictureBox)
        Dim p As Point

        p = subPb.PointToScreen(New Point(e.X, e.Y))
        p = parentPb.PointToClient(p)

        Me.OnPictureBoxMouseDown(parentPb, New MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta))
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.OnSubLinePictureBoxMouseDown(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Same forwarding for moves, so MouseMove sees the parent as the drag reference.
    ''' </summary>
    Private Sub OnSubLinePictureBoxMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error GoTo ErrorHandler
        Dim subPb As PictureBox = CType(sender, PictureBox)
        Dim parentPb As PictureBox = CType(subPb.Parent, PictureBox)
        Dim p As Point

        p = subPb.PointToScreen(New Point(e.X, e.Y))
        p = parentPb.PointToClient(p)

        Me.OnPictureBoxMouseMove(parentPb, New MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta))
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.OnSubLinePictureBoxMouseMove(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Same forwarding for releases, which ends the parent's drag and saves positions.
    ''' </summary>
    Private Sub OnSubLinePictureBoxMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error GoTo ErrorHandler
        Dim subPb As PictureBox = CType(sender, PictureBox)
        Dim parentPb As PictureBox = CType(subPb.Parent, PictureBox)
        Dim p As Point

        p = subPb.PointToScreen(New Point(e.X, e.Y))
        p = parentPb.PointToClient(p)

        Me.OnPictureBoxMouseUp(parentPb, New MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta))
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.OnSubLinePictureBoxMouseUp(sender,e)", New Object() {sender, e}, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Turns a box's pixel place into scaled units, with Y measured up from the panel bottom to the
    ''' box's Top. Example: panel height 400, Left 60 and Top 300 at factor 2 give (30, 50). A box
    ''' of Nothing gives (0, 0).
    ''' </summary>
    Private Function GetScaledPictureBoxPosition(ByVal pb As PictureBox) As PointF
        Dim pt As PointF
        On Error GoTo ErrorHandler
        If pb Is Nothing Then
            pt.X = 0
            pt.Y = 0
        Else
            pt.X = CSng(ConvertControlMeasurementToScaledMeasurement(pb.Left))
            pt.Y = CSng(ConvertControlMeasurementToScaledMeasurement(Me.uxPicturesPanel.ClientRectangle.Height - pb.Top))
        End If
        Return pt

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.GetScaledPictureBoxPosition(pb)", pb, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Inverse of GetScaledPictureBoxPosition: (30, 50) with a panel height of 400 gives Left 60
    ''' and Top 300.
    ''' </summary>
    Private Function GetPictureBoxPositionFromScaledPosition(ByVal x As Double, ByVal y As Double) As Point
        Dim pt As Point
        On Error GoTo ErrorHandler
        pt.X = ConvertScaledMeasurementToControlMeasurement(x)
        pt.Y = Me.uxPicturesPanel.ClientRectangle.Height - ConvertScaledMeasurementToControlMeasurement(y)
        Return pt

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.GetPictureBoxPositionFromScaledPosition(x,y)", New Object() {x, y}, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' CInt rounds to the nearest whole pixel, and halves go to the even number. Example: 30.3 at
    ''' factor 2 is 60.6, giving 61, while 30.25 gives 60.5, which becomes 60.
    ''' </summary>
    Private Function ConvertScaledMeasurementToControlMeasurement(ByVal scaledPos As Double) As Integer
        Return CInt(scaledPos * m_factor)
    End Function

    ''' <summary>
    ''' The result is rounded to 4 decimal places. SaveDrawingPositions checks m_factor for zero
    ''' before it reaches this division.
    ''' </summary>
    Private Function ConvertControlMeasurementToScaledMeasurement(ByVal controlPos As Integer) As Double
        Return Math.Round(controlPos / m_factor, 4)
    End Function

    ''' <summary>
    ''' Shifts every box together so that the smallest Left and the smallest Top both equal
    ''' m_rulerStep. Example: a smallest Left of 70 and Top of 10 with a step of 24 move everything
    ''' 46 pixels left and 14 pixels down.
    ''' </summary>
    Private Sub AdjustPictureBoxesTowardsUpperLeft()
        Dim xAdj As Integer
        Dim yAdj As Integer
        Dim pb As PictureBox

        On Error GoTo ErrorHandler
        Dim left As Integer = Integer.MaxValue
        Dim top As Integer = Integer.MaxValue

        For Each pb In m_pictures
            If pb.Left < left Then
                left = pb.Left
            End If
            If pb.Top < top Then
                top = pb.Top
            End If
        Next

        xAdj = m_rulerStep - left
        yAdj = m_rulerStep - top

        For Each pb In m_pictures
            pb.SetBounds(pb.Left + xAdj, pb.Top + yAdj, 0, 0, BoundsSpecified.Location)
        Next
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("ctlMullBuilder.AdjustPictureBoxesTowardsUpperLeft", Nothing, ENUM_ERROR_ACTION.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
