' Runs the bar editor dialog: a panel painted with a scaled grid and rulers hosts a picture box
' that the shared drawing engine goBLDraw renders into, and the form turns mouse, keyboard,
' toolbar and menu input into engine calls that select, drag, nudge, draw, mirror, join, break,
' center and delete bars. Load computes m_scale first, then InitializeDrawings creates the picture
' box and hands it and the scale to goDrawingSupport, and only then is the form sized around that
' box. The checked toolbar buttons decide what a mouse-up does: straight bars are placed at once,
' while offset, arc and circle bars first collect two clicks in g_vPointsArray through
' CountClicks. The selected bar is tracked in m_selectedEntityInfo and m_lCurrBar, shared by the
' drag, nudge and action paths, and edits set the DirtyFlag of the line item named by g_sCurrLine,
' which the mouse-down handler refreshes.
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.MathFunctions
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions
Imports EltaVex.QuickQuote.UIManager.HelpFunctions
Imports EltaVex.QuickQuote.UIManager.FormFunctions
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports CustomControls.TaskDialog
''' <summary>
''' Holds no drawing model of its own: every bar operation is delegated to the global goBLDraw and
''' to helpers such as UpdateBarPosition, DrawBarIcon, DrawBars, DrawPointBars and SelectCurrentBar,
''' while the form keeps only UI state such as mouse positions, click counts, nudge steps, the scale
''' and the selected bar.
''' </summary>
Friend Class FBarEditorMain
    ''' <summary>
    ''' Prefixed to each routine name handed to ErrorIn, so an error report names both this form and
    ''' the routine that failed.
    ''' </summary>
    Private Const kmsModuleName As String = "FBarEditorMain."

    '/// holds the current bar during edit ops
    Private m_lCurrBar As Int32

    ''' <summary>
    ''' Pixel position of the last mouse-down on the picture box; MouseMove compares the pointer
    ''' against it to decide whether the user is dragging a bar.
    ''' </summary>
    Private mnMouseDownX As Int32
    Private mnMouseDownY As Int32

    ''' <summary>
    ''' Number of points stored so far in g_vPointsArray for an offset, arc or circle bar; the
    ''' mouse-up handler draws the shape once it exceeds 1 and then resets it, as does every change
    ''' of drawing tool.
    ''' </summary>
    Private m_iClickCount As Int32

    ''' <summary>
    ''' Arrow-key steps waiting to be applied; KeyDown adds or subtracts 1 and NudgeSelectedBar
    ''' turns each step into 0.0625 drawing units and then sets both back to 0, so they never carry
    ''' over between key presses.
    ''' </summary>
    Private mnNudgeVertical As Int32
    Private mnNudgeHorizontal As Int32

    ''' <summary>
    ''' Pixel position of the last mouse-up; NudgeSelectedBar starts from this point, so a nudge
    ''' keeps the coordinate on the axis it does not move.
    ''' </summary>
    Private mnMouseUpX As Int32
    Private mnMouseUpY As Int32

    '/// holds the current selected bar's info
    Private m_selectedEntityInfo() As Object

    ' used to draw in the form one time while redimensioning the form
    Private m_gridTextFont As Font
    ''' <summary>
    ''' Grid lines use the Control system color so they stay faint against the Window background,
    ''' while ruler ticks use WindowText; both pens are built once in the constructor and released
    ''' in the Disposed handler.
    ''' </summary>
    Private m_gridColorPen As Pen
    Private m_rulerColorPen As Pen
    ''' <summary>
    ''' Custom cursors read from embedded resources: cross1 is shown when the offset, arc or circle
    ''' tool is chosen, cross2 after the first point is clicked, and the default cursor after the
    ''' second.
    ''' </summary>
    Private m_cross1Cursor As Cursor
    Private m_cross2Cursor As Cursor
    Private m_cross3Cursor As Cursor

    'scale to fit the drawing into form
    Private m_scale As Double

    'this is the distance in pixels that text is from the left side of the window
    Private Const TEXT_DISTANCE As Int32 = 40

    ''' <summary>
    ''' Declared WithEvents so that each time InitializeDrawings assigns a new PictureBox, the
    ''' m_picDraw_* handlers below are attached to it automatically, and detached from the old
    ''' instance.
    ''' </summary>
    Private WithEvents m_picDraw As PictureBox

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Builds the form and the GDI objects used by the panel's grid painting, and loads the three
    ''' cursors before any paint or mouse event can need them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Loads color pen for grid
        SetStyle(ControlStyles.ResizeRedraw, True)
        ' These styles apply to the form itself; together they make it paint in one
        ' double-buffered pass, and ResizeRedraw above forces a full repaint after every resize
        ' instead of only the newly exposed area.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        ' One-pixel pens; they are kept as fields rather than created in each Paint call because
        ' painting runs again on every resize.
        m_gridColorPen = New Pen(SystemColors.Control, 1)
        m_gridColorPen.DashStyle = Drawing2D.DashStyle.Solid
        m_rulerColorPen = New Pen(SystemColors.WindowText, 1)
        m_rulerColorPen.DashStyle = Drawing2D.DashStyle.Solid


        ' Font for the "Grid = 1"" legend drawn near the bottom of the panel, TEXT_DISTANCE pixels
        ' above its lower edge.
        m_gridTextFont = New Font("Arial", 10, FontStyle.Regular)

        'add any initialization after the InitializeComponent() call
        Using ms As New IO.MemoryStream(My.Resources.Cross1)
            ' Each resource is wrapped in a MemoryStream only long enough to build its cursor; the
            ' Using block disposes the stream as soon as the cursor exists.
            m_cross1Cursor = New Cursor(ms)
        End Using
        Using ms As New IO.MemoryStream(My.Resources.Cross2)
            m_cross2Cursor = New Cursor(ms)
        End Using
        Using ms As New IO.MemoryStream(My.Resources.Cross3)
            m_cross3Cursor = New Cursor(ms)
        End Using
    End Sub

    ''' <summary>
    ''' Releases the picture box, cursors, pens and font; each field is null-checked and then set to
    ''' Nothing, so a second pass through this code does nothing.
    ''' </summary>
    Private Sub FBarEditorMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If m_picDraw IsNot Nothing Then
            m_picDraw.Dispose()
            m_picDraw = Nothing
        End If
        If m_cross1Cursor IsNot Nothing Then
            m_cross1Cursor.Dispose()
            m_cross1Cursor = Nothing
        End If
        If m_cross2Cursor IsNot Nothing Then
            m_cross2Cursor.Dispose()
            m_cross2Cursor = Nothing
        End If
        If m_cross3Cursor IsNot Nothing Then
            m_cross3Cursor.Dispose()
            m_cross3Cursor = Nothing
        End If
        If m_gridColorPen IsNot Nothing Then
            m_gridColorPen.Dispose()
            m_gridColorPen = Nothing
        End If
        If m_rulerColorPen IsNot Nothing Then
            m_rulerColorPen.Dispose()
            m_rulerColorPen = Nothing
        End If
        If m_gridTextFont IsNot Nothing Then
            m_gridTextFont.Dispose()
            m_gridTextFont = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Draws the Grid layout for the bar editor
    ''' </summary>
    ''' <param name="sender">The Sender</param>
    ''' <param name="e">The Painting Event</param>
    ''' <remarks></remarks>
    Private Sub uxPicturePanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles uxPicturePanel.Paint
        ' Paints a ruler-and-grid backdrop: one line every m_scale pixels from pixel 12 on both
        ' axes, with ruler ticks along the top and left edges. Example: width 612 and m_scale 20
        ' give (612 - 12) / 20 = 30, so 31 vertical lines at x = 12, 32, ..., 612.
        e.Graphics.Clear(SystemColors.Window)
        Dim y As Single
        Dim gridheight As Int32
        Dim gridWidth As Int32
        Dim enddrawY As Single
        Dim yStep As Int32

        Dim x As Single
        Dim enddrawX As Single
        Dim xStep As Int32

        Dim scalepix As Int32 = CType(m_scale, Int32)
        Dim offset As Int32

        ' ClientRectangle is in client coordinates, so its Top and Left are 0; offset and
        ' gridWidth therefore hold 0 and the grid origin sits at pixel 12.
        Dim clientRectWidth As Int32 = uxPicturePanel.ClientRectangle.Width
        gridheight = uxPicturePanel.ClientRectangle.Height


        offset = uxPicturePanel.ClientRectangle.Top

        ' Grid lines begin 12 pixels in from the top and left, leaving that strip for the ruler
        ' ticks drawn from the very edge.
        Dim toppan As Single = CType(offset + 12, Single)
        enddrawY = offset + gridheight

        gridWidth = uxPicturePanel.ClientRectangle.Left

        Dim offsetx As Single = CType(gridWidth + 12, Single)

        enddrawX = gridWidth + clientRectWidth

        'Draw vertical grid lines
        Dim grid As Int32 = 0
        ' The count of line intervals that fit; CType from Double to Int32 rounds to the nearest
        ' whole number (halves to even) instead of truncating, so the last line can fall slightly
        ' past the visible edge.
        xStep = CType((clientRectWidth - 12) / m_scale, Int32)
        For lineIndex As Int32 = 0 To xStep
            If grid Mod 12 = 0 Then
                yStep = 12
            ElseIf grid Mod 6 = 0 Then
                yStep = 9
            Else
                yStep = 5
            End If

            ' Each position is computed as lineIndex times m_scale instead of adding m_scale in a
            ' loop, so rounding does not build up across many lines when the scale is fractional.
            x = CType(12 + (lineIndex * m_scale), Single)
            e.Graphics.DrawLine(m_gridColorPen, x, toppan, x, enddrawY)
            ' The ruler tick is drawn in the darker pen from the top edge downward, over the faint
            ' grid line at the same x.
            e.Graphics.DrawLine(m_rulerColorPen, x, offset, x, offset + yStep)
            grid += 1
        Next lineIndex

        'Draw horizonal lines
        grid = 0
        ' Same scheme for the horizontal lines, now bounded by the panel height; xStep is reused
        ' here as the row count.
        xStep = CType((gridheight - 12) / m_scale, Int32)
        For lineIndex As Int32 = 0 To xStep
            If grid Mod 12 = 0 Then
                yStep = 12
            ElseIf grid Mod 6 = 0 Then
                yStep = 9
            Else
                yStep = 5
            End If

            y = CType(12 + (lineIndex * m_scale), Single)
            e.Graphics.DrawLine(m_gridColorPen, offsetx, y, enddrawX, y)
            ' Row ticks start at the left edge and extend yStep pixels to the right.
            e.Graphics.DrawLine(m_rulerColorPen, gridWidth, y, gridWidth + yStep, y)
            grid += 1
        Next lineIndex

        'Draw text
        e.Graphics.DrawString("Grid = 1""", m_gridTextFont, Brushes.Red, 12, offset + gridheight - TEXT_DISTANCE)
    End Sub

    ''' <summary>
    ''' Arrow keys nudge the selected bar: Left and Right change the horizontal step by 1 and Up and
    ''' Down change the vertical step, with Up adding and Down subtracting, and each key applies its
    ''' step at once through NudgeSelectedBar.
    ''' </summary>
    Private Sub FBarEditorMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        On Error GoTo ErrHandler
        Select Case e.KeyCode
            Case Keys.Left
                mnNudgeHorizontal = mnNudgeHorizontal - 1
                NudgeSelectedBar()

            Case Keys.Right
                mnNudgeHorizontal = mnNudgeHorizontal + 1
                NudgeSelectedBar()

            Case Keys.Up
                mnNudgeVertical = mnNudgeVertical + 1
                NudgeSelectedBar()

            Case Keys.Down
                mnNudgeVertical = mnNudgeVertical - 1
                NudgeSelectedBar()

        End Select
        Exit Sub
' When ErrMustStop returns True, Resume re-runs the statement that failed; otherwise the error
' goes to ErrorIn with EA_NORERAISE and HandleError is called here. The event handlers in this
' form follow this pattern, while the helper routines pass EA_DEFAULT and do not call HandleError.
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Moves the single selected bar by the pending nudge steps and then reselects it and refreshes
    ''' the status bar; with no selection or several selected bars it only clears the steps.
    ''' </summary>
    Private Sub NudgeSelectedBar()
        On Error GoTo ErrHandler


        ' Copy to all openings is turned off for a nudge, as it is when a drag is committed in the
        ' mouse-up handler.
        goBLDraw.CopyDLO = False

        Dim xpos As Single = mnMouseUpX
        Dim ypos As Single = mnMouseUpY

        ' The last mouse-up pixels go through MouseLocation, the same call the mouse-up handler
        ' uses to turn pixels into drawing coordinates, before xpos and ypos are used as a target
        ' point.
        Call goBLDraw.MouseLocation(xpos, ypos)

        ' The selected count and the length of the selection array are both checked, so the move
        ' runs only when exactly one bar is selected.
        If goBLDraw.SelectedCount = 1 Then
            Dim lBarsSelected() As Int32
            lBarsSelected = goBLDraw.BarsSelectedArray
            If Not lBarsSelected Is Nothing Then
                If lBarsSelected.Length = 1 Then

                    Dim lBarInfo() As Object
                    lBarInfo = goBLDraw.BarInfo()
                    ' A vertical step wins over a horizontal one. Example: BarInfo(3) = 10 and
                    ' BarInfo(5) = 12 with one Up press give ypos = 11 + 0.0625 = 11.0625, while
                    ' xpos keeps the converted mouse-up value.
                    If Not mnNudgeVertical = 0 Then
                        'Horizontal bar mouse position 
                        'ypos = (bartop + barbottom) / 2
                        ypos = CSng(((CDbl(lBarInfo(5)) + CDbl(lBarInfo(3))) / 2) + (mnNudgeVertical * 0.0625))
                    Else
                        'vertical bar mouse position
                        'xpos =  (barleft + barright) / 2
                        xpos = CSng(((CDbl(lBarInfo(4)) + CDbl(lBarInfo(2))) / 2) + (mnNudgeHorizontal * 0.0625))
                    End If

                    ' The bar number comes from the selection array, not from
                    ' m_selectedEntityInfo, which may still hold an older bar's info.
                    m_lCurrBar = lBarsSelected(0)
                    ' The form's stored bar info, the bar number and the target point are handed
                    ' to UpdateBarPosition, and the picture box is repainted at once so the moved
                    ' bar shows before it is reselected.
                    UpdateBarPosition(m_picDraw, m_selectedEntityInfo, m_lCurrBar, xpos, ypos)
                    m_picDraw.Refresh()

                    ' Setting the engine back to bar-select work with no bar work type comes
                    ' before SelectCurrentBar, the same order used after a mouse-up.
                    goBLDraw.StartWork("", WorkControlTypes.wkBARSELECT, BarWorkTypes.NONE)
                    'We need to select the current bar
                    Call SelectCurrentBar(m_selectedEntityInfo)
                    'now update the status panel for the selected bar
                    UpdateStatusPanelForSelectedBar()
                End If
            End If
        End If

        ' The steps are cleared on every path, so presses made while nothing or several bars were
        ' selected do not pile up and jump the bar later.
        mnNudgeHorizontal = 0
        mnNudgeVertical = 0


        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "NudgeSelectedBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Maps a slot number to a status label: 1 and 2 are the X and Y position labels, 4 the bar
    ''' count, 7 the other label, 5 and 8 the mode label. Slots 5 and 8 ignore msgText: 8 shows
    ''' "Copy DLO On" only while the copy-to-all-openings box is checked, and any other number
    ''' changes nothing.
    ''' </summary>
    Private Sub UpdateStatusPanel(ByVal index As Int32, Optional ByVal msgText As String = "")
        On Error GoTo ErrHandler
        Select Case index
            Case 1
                uxStatusXPositionToolStripStatusLabel.Text = msgText
            Case 2
                uxStatusYPositionToolStripStatusLabel.Text = msgText
            Case 4
                uxStatusBarCountToolStripStatusLabel.Text = msgText
            Case 5
                uxStatusModeToolStripStatusLabel.Text = "Edit Bar"
            Case 8
                If uxCopyToAllOpeningsCheckBox.Checked Then
                    uxStatusModeToolStripStatusLabel.Text = "Copy DLO On"
                Else
                    uxStatusModeToolStripStatusLabel.Text = "Edit Bar"
                End If
            Case 7
                uxStatusOtherToolStripStatusLabel.Text = msgText

        End Select
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "UpdateStatusPanel(index,msgText)", New Object() {index, msgText}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Writes the selected bar's distances into the X label as one text. With anything other than
    ''' exactly one selected bar the label is cleared and nothing else happens.
    ''' </summary>
    Private Sub UpdateStatusPanelForSelectedBar()
        On Error GoTo ErrHandler

        If goBLDraw.SelectedCount <> 1 Then
            UpdateStatusPanel(1, String.Empty)
            Exit Sub
        End If

        Dim lBarsSelected() As Int32
        lBarsSelected = goBLDraw.BarsSelectedArray
        If Not lBarsSelected Is Nothing Then
            If lBarsSelected.Length > 0 Then
                Dim bar As Int32
                Dim barindex As Int32

                ' Although only one bar can reach this loop, each pass reads the bar's position,
                ' writes its text and reselects through the engine, so the label ends up showing
                ' the last bar in the array.
                For barindex = 0 To lBarsSelected.Length - 1
                    bar = lBarsSelected(barindex)

                    Dim lBarInfo() As Object

                    lBarInfo = CType(goBLDraw.BarPosition(bar), Object())
                    ' BarPosition element 2 rounded to 3 decimals picks the wording: 0 gives the
                    ' top and bottom distances from elements 3 and 5, anything else the left and
                    ' right distances from elements 2 and 4; e.g. 0.0004 rounds to 0 and selects
                    ' top and bottom.
                    If (RoundIt(CDbl(lBarInfo(2)), 3) = 0) Then
                        UpdateStatusPanel(1, String.Format("{0} from Top,  {1} from Bottom  ", ConvertStringCoords(CDbl(lBarInfo(3))), ConvertStringCoords(CDbl(lBarInfo(5)))))
                    Else
                        UpdateStatusPanel(1, String.Format("{0} from Left,  {1} from Right  ", ConvertStringCoords(CDbl(lBarInfo(2))), ConvertStringCoords(CDbl(lBarInfo(4)))))
                    End If

                    ' Each reading is followed by a reset to bar-select work and a reselect, so
                    ' the bar keeps its selection after BarPosition has been queried.
                    goBLDraw.StartWork("", WorkControlTypes.wkBARSELECT, BarWorkTypes.NONE)
                    'We need to select the current bar
                    Call SelectCurrentBar(m_selectedEntityInfo)
                Next

            End If
        End If
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "UpdateStatusPanelForSelectedBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Shortcuts that act once per key release: Shift+A selects every bar and Delete removes the
    ''' selection; arrow keys are handled on key-down so they repeat while held.
    ''' </summary>
    Private Sub FBarEditorMain_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp

        On Error GoTo ErrHandler
        If e.KeyCode = Keys.A AndAlso e.Shift Then
            SelectAllBars()
        ElseIf e.KeyCode = Keys.Delete Then
            DeleteSelectedBars()
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "KeyUp(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' After selecting everything the count is shown, and if any bar exists every item on the
    ''' actions toolbar is disabled except Delete, since the other actions need one or a limited set
    ''' of bars.
    ''' </summary>
    Private Sub SelectAllBars()
        On Error GoTo ErrHandler
        goBLDraw.SelectAllBars()
        Dim SelectCount As Int32
        SelectCount = goBLDraw.SelectedCount
        UpdateStatusPanel(4, String.Format("#Bars = {0}", SelectCount))

        If SelectCount > 0 Then
            DisableAllToolBarButtons(uxBarActionsToolStrip)
            uxDeleteBarToolStripButton.Enabled = True

        End If
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "SelectAllBars", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Does nothing when no bar is selected. Otherwise the engine deletes the selection, the
    ''' buttons are recomputed for the now smaller selection, the other status label is cleared, the
    ''' drawing is repainted and the current line item is flagged as changed.
    ''' </summary>
    Private Sub DeleteSelectedBars()
        On Error GoTo ErrHandler
        Dim SelectCount As Int32

        SelectCount = goBLDraw.SelectedCount

        If SelectCount > 0 Then
            Call goBLDraw.DeleteBar()
            RefreshControls()
            SelectCount = goBLDraw.SelectedCount
            UpdateStatusPanel(7, Nothing)
            m_picDraw.Refresh()
            ' g_sCurrLine is the line number the mouse-down handler last read from the engine, so
            ' the flag goes to the drawing the user last clicked in.
            goBLDraw.LineItems(g_sCurrLine).DirtyFlag = True

        End If
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "DeleteSelectedBars", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Disables every item on the given strip, whatever its type, then repaints the strip so the
    ''' greyed state shows at once.
    ''' </summary>
    Private Sub DisableAllToolBarButtons(ByVal toolbar As ToolStrip)
        On Error GoTo ErrHandler
        Dim s As ToolStripItem
        For Each s In toolbar.Items
            s.Enabled = False
        Next
        toolbar.Refresh()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "DisableAllToolBarButtons(toolbar)", toolbar, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Enables the action buttons from the selected count: Break and Center need exactly 1, Join
    ''' needs 2 or more, Mirror and Delete need at least 1. Example: 2 selected enables Join, both
    ''' Mirrors and Delete and disables Break and Center.
    ''' </summary>
    Private Sub RefreshControls()
        On Error GoTo ErrHandler
        Dim SelectedCount As Int32
        Dim lBarInfo() As Object

        '/// update the actions toolstrip
        SelectedCount = goBLDraw.SelectedCount
        uxBreakBarToolStripButton.Enabled = (SelectedCount = 1)
        uxJoinBarToolStripButton.Enabled = (SelectedCount > 1)
        uxMirrorHorizontallyToolStripButton.Enabled = (SelectedCount > 0)
        uxMirrorVerticallyToolStripButton.Enabled = (SelectedCount > 0)
        uxCenterBarToolStripButton.Enabled = (SelectedCount = 1)
        uxDeleteBarToolStripButton.Enabled = (SelectedCount > 0)

        ' m_selectedEntityInfo is replaced only when exactly one bar is selected and the engine
        ' returns info; with none or many selected it keeps its earlier value.
        lBarInfo = goBLDraw.BarInfo()
        If Not lBarInfo Is Nothing Then
            If SelectedCount = 1 Then
                m_selectedEntityInfo = lBarInfo
            End If
        End If

        ' All seven drawing tool buttons are enabled on every call, including the ones
        ' OnBarLengthToolStripButtonClick or OnBarStyleToolStripButtonClick had disabled.
        uxDrawArcToolStripButton.Enabled = True
        uxDrawCircleToolStripButton.Enabled = True
        uxDrawVerticalBarToolStripButton.Enabled = True
        uxDrawHorizontalBarToolStripButton.Enabled = True
        uxDrawOffsetBarToolStripButton.Enabled = True
        uxDrawFullBarToolStripButton.Enabled = True
        uxDrawSegmentBarToolStripButton.Enabled = True

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "RefreshControls", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Prepares the dialog in a fixed order: shared flags and status text, then the scale, then the
    ''' picture box built with that scale, and last the window size, which depends on the box's
    ''' final size.
    ''' </summary>
    Private Sub FBarEditorMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        ' Global flags shared with other parts of the program are set before any drawing work
        ' starts, and the drawing support object is given the current quote.
        g_bQuit = True

        goDrawingSupport.QuoteInfo = goQuote

        If Owner IsNot Nothing Then
            Icon = Owner.Icon
        End If
        Text = "Quick Quote Quick Draw "

        g_bFirstTimeMain = True
        g_bFirstTimeTools = True
        g_bFirstTimeSpecs = True
        g_bMainCaptionActive = False
        g_bToolsCaptionActive = False
        g_bSpecsCaptionActive = False

        UpdateStatusPanel(5, "")
        ' InitializeScale must run before InitializeDrawings, because InitializeDrawings passes
        ' m_scale to RefreshBLDraw.
        InitializeScale(goDetail)

        InitializeDrawings()

        ' Only the location is set, leaving the size chosen when the drawing was built; putting
        ' the box at 12,12 lines its origin up with the first grid line the panel paints.
        m_picDraw.SetBounds(12, 12, 0, 0, BoundsSpecified.Location)

        'Sets window form for the correct height, width

        Dim windowWidth As Int32 = m_picDraw.Width + uxControlPanel.Width + 20
        ' Width is the picture box plus the control panel plus a 20-pixel gap, plus the border and
        ' caption width (Width minus ClientSize.Width) and a 12-pixel margin; e.g. 600 + 200 + 20
        ' + 16 + 12 = 848.
        Dim maximumwidth As Int32 = windowWidth + (Me.Width - ClientSize.Width) + 12

        ' Height adds a 20-pixel top, the non-client height, a 12-pixel margin, the status strip
        ' and TEXT_DISTANCE for the grid legend, and then the taller of the picture box and the
        ' control panel.
        Dim windowHeight As Int32 = 20 + (Me.Height - ClientSize.Height) + 12 + uxStatusStrip.Height + TEXT_DISTANCE

        If m_picDraw.Height < uxControlPanel.Height Then
            windowHeight += uxControlPanel.Height
        Else
            windowHeight += m_picDraw.Height
        End If

        ' Only the size is applied; the form is then centered with CenterForm.
        SetBounds(0, 0, maximumwidth, windowHeight, BoundsSpecified.Size)
        StartPosition = FormStartPosition.CenterParent
        CenterForm(Me)
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Builds the picture box the engine draws into for the current line item. It returns quietly
    ''' if the line item, quote or detail is missing, and no box is created when the line item has
    ''' sub lines.
    ''' </summary>
    Private Sub InitializeDrawings()
        On Error GoTo ErrHandler

        If goLineItem Is Nothing Then Exit Sub
        If goQuote Is Nothing Then Exit Sub
        If goDetail Is Nothing Then Exit Sub

        ' The old box is removed first, so calling this again replaces the drawing instead of
        ' stacking picture boxes in the panel.
        Call DestroyPicBoxes()


        If goLineItem.MullSubLines Is Nothing Then
            m_picDraw = New PictureBox
            m_picDraw.Enabled = True
            m_picDraw.Visible = True
            ' The Tag keeps the line item ID; the mouse-down handler passes it to
            ' SetWorkingDrawing to make this drawing the engine's working drawing.
            m_picDraw.Tag = (goLineItem.LineItemID)

            uxPicturePanel.Controls.Add(m_picDraw)

            ' The box is registered with drawing support before the line ID and the redraw at
            ' m_scale, and the engine's copy-to-all-openings flag is then matched to the check
            ' box.
            goDrawingSupport.WorkForm(m_picDraw)

            goDrawingSupport.CurrentLineID = goLineItem.LineItemID
            goDrawingSupport.RefreshBLDraw(goDetail, m_scale, True)
            goBLDraw.CopyDLO = uxCopyToAllOpeningsCheckBox.Checked
        End If

        ' Runs even when no box was created, so the buttons always match the engine's selection
        ' after this call.
        RefreshControls()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "InitializeDrawings", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Removes the picture box from the panel before disposing it, so the panel never keeps a
    ''' disposed child, and clears the field so later Nothing checks see it is gone.
    ''' </summary>
    Private Sub DestroyPicBoxes()
        On Error GoTo ErrHandler
        If m_picDraw IsNot Nothing Then
            If uxPicturePanel.Controls.Contains(m_picDraw) Then uxPicturePanel.Controls.Remove(m_picDraw)
            m_picDraw.Dispose()
            m_picDraw = Nothing
        End If
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "DestroyPicBoxes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub uxCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCancelButton.Click
        ' Each button sets the dialog result and then closes the form, so the caller can tell OK
        ' from Cancel.
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub uxOkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxOkButton.Click
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Menu items are enabled just before the Edit menu opens: Delete Selected follows the toolbar
    ''' Delete button, and the rest need at least one bar, with Unselect All also needing a
    ''' selection.
    ''' </summary>
    Private Sub uxEditToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxEditToolStripMenuItem.DropDownOpening
        On Error GoTo ErrHandler
        uxEditDeleteSelectedBarsToolStripMenuItem.Enabled = uxDeleteBarToolStripButton.Enabled

        If goBLDraw.BarCount > 0 Then
            uxEditDeleteAllBarsToolStripMenuItem.Enabled = True
            uxEditSelectAllBarsToolStripMenuItem.Enabled = True
            uxEditUnSelectAllBarsToolStripMenuItem.Enabled = goBLDraw.SelectedCount > 0
        Else
            uxEditDeleteAllBarsToolStripMenuItem.Enabled = False
            uxEditSelectAllBarsToolStripMenuItem.Enabled = False
            uxEditUnSelectAllBarsToolStripMenuItem.Enabled = False
        End If
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxEditToolStripMenuItem_DropDownOpening(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Delete All reuses the selected-bars path by first selecting every bar in the engine.
    ''' </summary>
    Private Sub uxEditDeleteAllBarsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxEditDeleteAllBarsToolStripMenuItem.Click
        On Error GoTo ErrHandler
        goBLDraw.SelectAllBars()
        DeleteSelectedBars()
        m_picDraw.Refresh()
        RefreshControls()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxEditDeleteAllBarsToolStripMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    Private Sub uxEditDeleteSelectedBarsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxEditDeleteSelectedBarsToolStripMenuItem.Click
        On Error GoTo ErrHandler
        DeleteSelectedBars()
        m_picDraw.Refresh()
        RefreshControls()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxEditDeleteSelectedBarsToolStripMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    Private Sub uxEditSelectAllBarsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxEditSelectAllBarsToolStripMenuItem.Click
        On Error GoTo ErrHandler
        goBLDraw.SelectAllBars()
        m_picDraw.Refresh()
        RefreshControls()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxEditSelectAllBarsToolStripMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    Private Sub uxEditUnSelectAllBarsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxEditUnSelectAllBarsToolStripMenuItem.Click
        On Error GoTo ErrHandler
        ' Calling DeselectBar with -1 is how this form clears the whole selection; the Standards
        ' dialogs and tool changes below use the same call.
        goBLDraw.DeselectBar(-1)
        m_picDraw.Refresh()
        RefreshControls()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxEditUnSelectAllBarsToolStripMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    Private Sub uxViewRefreshToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxViewRefreshToolStripMenuItem.Click
        On Error GoTo ErrHandler
        ' Hands the engine the current picture box again and restarts bar-select work, which is
        ' all the View Refresh command does.
        goBLDraw.PictureBoxRef = m_picDraw
        goBLDraw.StartWork("", WorkControlTypes.wkBARSELECT, BarWorkTypes.NONE)
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxViewRefreshToolStripMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    Private Sub uxHelpContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxHelpContentsToolStripMenuItem.Click
        On Error GoTo ErrHandler
        ' Both help commands open the same help file, one on its finder page and one on its index.
        ShowHelp(Me, HelpTypes.HELP_FINDER, "QuickDraw.HLP")
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxHelpContentsToolStripMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub
    Private Sub uxHelpIndexToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxHelpIndexToolStripMenuItem.Click
        On Error GoTo ErrHandler
        ShowHelp(Me, HelpTypes.HELP_INDEX, "QuickDraw.HLP")
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxHelpIndexToolStripMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    Private Sub uxStandardsToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxStandardsToolStripMenuItem.DropDownOpening
        On Error GoTo ErrHandler
        ' The Radius standard is offered only when the opening is one of the seven rounded window
        ' types listed here.
        Select Case goBLDraw.WinEnum
            Case WindowTypes.CORNER_ROUND, WindowTypes.HALF_ROUND, WindowTypes.QUARTER_ROUND, WindowTypes.TRIANGLE_LOWER_ROUND_RIGHT, WindowTypes.TRIANGLE_LOWER_ROUND_LEFT, WindowTypes.TRIANGLE_UPPER_ROUND_RIGHT, WindowTypes.TRIANGLE_UPPER_ROUND_LEFT
                uxStandardsRadiusToolStripMenuItem.Enabled = True
            Case Else
                uxStandardsRadiusToolStripMenuItem.Enabled = False
        End Select
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxStandardsToolStripMenuItem_DropDownOpening(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    Private Sub uxStandardsSquareToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxStandardsSquareToolStripMenuItem.Click
        On Error GoTo ErrHandler
        ' Each standard shape dialog runs modally and is disposed by the Using block; whatever way
        ' it closes, the selection is then cleared, the drawing repainted and the buttons
        ' recomputed.
        Using frm As New FStandard("Square")
            frm.ShowDialog(Me)
        End Using
        goBLDraw.DeselectBar(-1)
        m_picDraw.Refresh()
        RefreshControls()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxStandardsSquareToolStripMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    Private Sub uxStandardsPrairieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxStandardsPrairieToolStripMenuItem.Click
        On Error GoTo ErrHandler
        Using frm As New FPrairie
            frm.ShowDialog(Me)
        End Using
        goBLDraw.DeselectBar(-1)
        m_picDraw.Refresh()
        RefreshControls()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxStandardsPrairieToolStripMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    Private Sub uxStandardsGothicToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxStandardsGothicToolStripMenuItem.Click
        On Error GoTo ErrHandler
        Using frm As New FStandard("Gothic")
            frm.ShowDialog(Me)
        End Using
        goBLDraw.DeselectBar(-1)
        m_picDraw.Refresh()
        RefreshControls()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxStandardsGothicToolStripMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    Private Sub uxStandardsDiamondToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxStandardsDiamondToolStripMenuItem.Click
        On Error GoTo ErrHandler
        Using frm As New FStandard("Diamond")
            frm.ShowDialog(Me)
        End Using
        goBLDraw.DeselectBar(-1)
        m_picDraw.Refresh()
        RefreshControls()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxStandardsDiamondToolStripMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    Private Sub uxStandardsRadiusToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxStandardsRadiusToolStripMenuItem.Click
        On Error GoTo ErrHandler
        Using frm As New FStandard("Radius")
            frm.ShowDialog(Me)
        End Using
        goBLDraw.DeselectBar(-1)
        m_picDraw.Refresh()
        RefreshControls()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxStandardsRadiusToolStripMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub


    Private Sub uxStandardsSpokesAndHubsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxStandardsSpokesAndHubsToolStripMenuItem.Click
        On Error GoTo ErrHandler
        Using frm As New FSpokeAndHub
            frm.ShowDialog(Me)
        End Using
        goBLDraw.DeselectBar(-1)
        m_picDraw.Refresh()
        RefreshControls()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "uxStandardsSpokesAndHubsToolStripMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Starts every interaction on the drawing: right clicks and clicks while the engine has no
    ''' drawing shown are ignored, and otherwise the drawing named by the box's Tag becomes the
    ''' engine's working drawing and its line numbers are copied into g_sCurrLine and g_sCurrSLine.
    ''' </summary>
    Private Sub m_picDraw_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_picDraw.MouseDown
        On Error GoTo ErrHandler
        Dim drawingId As String
        'first make sure window to edit is active
        'ignore right click events
        If e.Button = MouseButtons.Right Then Exit Sub

        If Not goBLDraw.DisplayFileFlag Then Exit Sub

        drawingId = CStr(m_picDraw.Tag)
        Call goBLDraw.SetWorkingDrawing(drawingId)
        g_sCurrLine = goBLDraw.LineNumber
        g_sCurrSLine = goBLDraw.SubLineNumber

        ' The press point is kept twice: in these fields for MouseMove's drag test, and in the
        ' engine as its own mouse position.
        mnMouseDownX = e.X
        mnMouseDownY = e.Y

        goBLDraw.MouseX = e.X
        goBLDraw.MouseY = e.Y

        If e.Button = MouseButtons.Left Then
            Dim XPos As Single
            Dim YPos As Single

            ' Select Case True picks the first checked point tool; with offset, arc or circle
            ' active, a left click is turned into drawing coordinates and stored as the next point
            ' for the shape.
            Select Case True
                Case uxDrawOffsetBarToolStripButton.Checked, uxDrawArcToolStripButton.Checked, uxDrawCircleToolStripButton.Checked
                    XPos = e.X
                    YPos = e.Y
                    Call goBLDraw.MouseLocation(XPos, YPos)
                    CountClicks(XPos, YPos)
                    goBLDraw.LineItems(g_sCurrLine).DirtyFlag = True
            End Select
        End If

        If uxSelectBarToolStripButton.Checked Then
            ' Holding Ctrl lets this click add to the selection instead of replacing it.
            goBLDraw.MultiSelect = (Control.ModifierKeys And Keys.Control) > 0
            goBLDraw.KeepSelected = False
            SelectCurrentBar(m_selectedEntityInfo)
            'now update the status panel for the selected bar
            UpdateStatusPanelForSelectedBar()
            'Since a bar is selected, update the UI buttons etc...
            RefreshControls()

            ' The clicked bar's number is element 0 of its info; with no info the bar number is 0
            ' and the other status label is cleared.
            If Not m_selectedEntityInfo Is Nothing AndAlso m_selectedEntityInfo.Length > 0 Then
                m_lCurrBar = CInt(m_selectedEntityInfo(0))
            Else
                m_lCurrBar = 0
                UpdateStatusPanel(7, String.Empty)
            End If
        End If


        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "m_picDraw_MouseDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Records up to two clicked points for offset, arc and circle bars, swapping cursors as it
    ''' goes. With the count at 0 the point goes in row 0 and the cursor becomes cross2, at 1 it
    ''' goes in row 1 and the cursor returns to default, and above 1 the count drops to 0 without
    ''' storing anything.
    ''' </summary>
    Private Sub CountClicks(ByVal X As Single, ByVal Y As Single)
        On Error GoTo ErrHandler
        Select Case m_iClickCount
            Case 0
                m_picDraw.Cursor = m_cross2Cursor
            Case 1
                m_picDraw.Cursor = Cursors.Default
            Case Is > 1
                m_iClickCount = 0
                m_picDraw.Cursor = Cursors.Default
                Exit Sub
        End Select

        ' g_vPointsArray is shared with DrawPointBars: column 0 holds x and column 1 holds y, both
        ' already in drawing coordinates.
        g_vPointsArray(m_iClickCount, 0) = X
        g_vPointsArray(m_iClickCount, 1) = Y

        m_iClickCount += 1

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "OnPictureBoxMouseDown(X,Y)", New Object() {X, Y}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' With the left button held and a bar selected, a move of 2 or more pixels on either axis from
    ''' the press point counts as a drag; e.g. a press at (100,50) and a pointer at (101,52) give dy
    ''' = 2, so a drag begins.
    ''' </summary>
    Private Sub m_picDraw_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_picDraw.MouseMove
        On Error GoTo ErrHandler
        If e.Button = MouseButtons.Left Then

            If Not m_selectedEntityInfo Is Nothing AndAlso m_selectedEntityInfo.Length > 0 Then
                'Bar was selected we need to check to see if we need to move it
                Dim barmovedistx As Single
                Dim barmovedisty As Single

                barmovedistx = Math.Abs(mnMouseDownX - e.X)
                barmovedisty = Math.Abs(mnMouseDownY - e.Y)

                If barmovedistx >= 2 OrElse barmovedisty >= 2 Then
                    'moves the selected bar position in the quote
                    m_lCurrBar = CInt(m_selectedEntityInfo(0))
                    ' During a drag the preview in uxBarPictureBox is redrawn at the pointer and
                    ' g_bMoveBarActive is set, which tells the mouse-up handler to commit the
                    ' move.
                    Call DrawBarIcon(m_picDraw, uxBarPictureBox, m_lCurrBar, e.X, e.Y)
                    g_bMoveBarActive = True
                Else
                    g_bMoveBarActive = False
                End If
            Else
                m_lCurrBar = 0
            End If
        Else

            ' With no button held the cursor is reset unless a point tool still needs its custom
            ' cursor, and the preview box is hidden and shrunk to 1 by 1 pixel so it cannot cover
            ' the drawing.
            If Not uxDrawOffsetBarToolStripButton.Checked AndAlso Not uxDrawArcToolStripButton.Checked AndAlso Not uxDrawCircleToolStripButton.Checked Then
                m_picDraw.Cursor = Cursors.Default
            End If

            uxBarPictureBox.Visible = False
            uxBarPictureBox.SetBounds(0, 0, 1, 1)
        End If
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "m_picDraw_MouseMove(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Gives the buttons on one strip radio-button behaviour: only btn stays checked and every
    ''' other ToolStripButton on the same owner is unchecked. Items of other types are left alone,
    ''' and a button with no owner strip is ignored.
    ''' </summary>
    Private Sub SelectSingleToolStripButton(ByVal btn As ToolStripButton)
        On Error GoTo ErrHandler
        If btn Is Nothing Then Exit Sub
        If btn.Owner Is Nothing Then Exit Sub

        Dim s As ToolStripItem
        For Each s In btn.Owner.Items
            If TypeOf s Is ToolStripButton Then
                DirectCast(s, ToolStripButton).Checked = (s Is btn)
            End If
        Next
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "SelectSingleToolStripButton(btn", btn, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Finishes a click: saves the release point for nudging and, for the left button only, places
    ''' the bar or shape for the active tool, commits a drag, resets the engine to bar-select work
    ''' and switches back to the Select tool.
    ''' </summary>
    Private Sub m_picDraw_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_picDraw.MouseUp
        On Error GoTo ErrHandler
        Dim XPos As Single
        Dim YPos As Single
        Dim bGetBarInfo As Boolean

        ' Saved even for other buttons, so the next arrow-key nudge starts from the most recent
        ' release point.
        mnMouseUpX = e.X
        mnMouseUpY = e.Y


        goBLDraw.MouseX = e.X
        goBLDraw.MouseY = e.Y

        If e.Button = MouseButtons.Left Then
            XPos = e.X
            YPos = e.Y

            'translate back to inches
            Call goBLDraw.MouseLocation(XPos, YPos)

            bGetBarInfo = False

            ' The check box is copied to the engine before any bar is drawn, so straight bars go
            ' to all openings only while it is checked.
            goBLDraw.CopyDLO = uxCopyToAllOpeningsCheckBox.Checked
            If Not uxSelectBarToolStripButton.Checked Then
                If uxDrawHorizontalBarToolStripButton.Checked Then
                    If uxDrawFullBarToolStripButton.Checked Then
                        DrawBars(WorkControlTypes.wkSETBAR, BarWorkTypes.FULLHORBAR)
                    ElseIf uxDrawSegmentBarToolStripButton.Checked Then
                        DrawBars(WorkControlTypes.wkSETBAR, BarWorkTypes.SEGHORBAR)
                    End If
                    goBLDraw.LineItems(g_sCurrLine).DirtyFlag = True
                ElseIf uxDrawVerticalBarToolStripButton.Checked Then
                    If uxDrawFullBarToolStripButton.Checked Then
                        DrawBars(WorkControlTypes.wkSETBAR, BarWorkTypes.FULLVERTICALBAR)
                    ElseIf uxDrawSegmentBarToolStripButton.Checked Then
                        DrawBars(WorkControlTypes.wkSETBAR, BarWorkTypes.SEGVERTICALBAR)
                    End If
                    goBLDraw.LineItems(g_sCurrLine).DirtyFlag = True
                ElseIf uxDrawOffsetBarToolStripButton.Checked Then

                    If uxDrawFullBarToolStripButton.Checked Then
                        ' Offset, arc and circle wait for two points: when the count exceeds 1 the
                        ' shape is drawn from g_vPointsArray, the tool flag and count are cleared
                        ' and Select becomes the checked tool; while the flag is still set the
                        ' handler returns early, leaving the tool active for the next click.
                        If g_bDrawOffset AndAlso e.Button = MouseButtons.Left Then
                            If m_iClickCount > 1 Then
                                DrawPointBars(g_vPointsArray, BarWorkTypes.BAROFFSET)
                                g_bDrawOffset = False
                                m_iClickCount = 0
                                SelectSingleToolStripButton(uxSelectBarToolStripButton)
                            End If
                            If g_bDrawOffset Then Exit Sub
                        End If
                    ElseIf uxDrawSegmentBarToolStripButton.Checked Then

                        ' The segment offset branch does not test g_bDrawOffset and does not
                        ' return early, so with fewer than two points it continues into the rest
                        ' of the handler.
                        If m_iClickCount > 1 Then
                            DrawPointBars(g_vPointsArray, BarWorkTypes.BAROFFSETSEG)
                            g_bDrawOffset = False
                            m_iClickCount = 0
                            SelectSingleToolStripButton(uxSelectBarToolStripButton)
                        End If
                    End If

                ElseIf uxDrawArcToolStripButton.Checked Then
                    If uxDrawFullBarToolStripButton.Checked Then
                        If g_bDrawArc AndAlso e.Button = MouseButtons.Left Then
                            If m_iClickCount > 1 Then
                                DrawPointBars(g_vPointsArray, BarWorkTypes.BARARC)
                                g_bDrawArc = False
                                m_iClickCount = 0
                                goBLDraw.LineItems(g_sCurrLine).DirtyFlag = True
                                SelectSingleToolStripButton(uxSelectBarToolStripButton)
                            End If
                            If g_bDrawArc Then Exit Sub
                        End If
                    ElseIf uxDrawSegmentBarToolStripButton.Checked Then


                    End If

                ElseIf uxDrawCircleToolStripButton.Checked Then
                    If uxDrawFullBarToolStripButton.Checked Then
                        If g_bDrawCircle AndAlso e.Button = MouseButtons.Left Then
                            ' The circle tool shows the standard cross cursor on each release
                            ' until its second point is in.
                            m_picDraw.Cursor = Cursors.Cross
                            If m_iClickCount > 1 Then
                                DrawPointBars(g_vPointsArray, BarWorkTypes.BARCIRCLE)
                                goBLDraw.LineItems(g_sCurrLine).DirtyFlag = True

                                g_bDrawCircle = False
                                m_iClickCount = 0
                                SelectSingleToolStripButton(uxSelectBarToolStripButton)
                            End If
                            If g_bDrawCircle Then Exit Sub
                        End If
                    End If
                End If

                ' After placing a bar the engine reports the current bar; a number above 0 makes
                ' it the only selection, kept selected, with the buttons and status bar updated to
                ' match.
                m_lCurrBar = goBLDraw.CurrentBar

                If m_lCurrBar > 0 Then bGetBarInfo = True

                If bGetBarInfo Then
                    goBLDraw.MultiSelect = False
                    goBLDraw.KeepSelected = True
                    SelectCurrentBar(m_selectedEntityInfo)
                    RefreshControls()
                    UpdateStatusPanelForSelectedBar()
                End If
            End If

            ' A drag flagged by MouseMove is committed here using the converted release point,
            ' with copy to all openings off so only this bar moves; the preview is hidden, the bar
            ' reselected and the flag cleared.
            If g_bMoveBarActive AndAlso e.Button = MouseButtons.Left Then
                goBLDraw.CopyDLO = False
                UpdateBarPosition(m_picDraw, m_selectedEntityInfo, m_lCurrBar, XPos, YPos)
                uxBarPictureBox.Visible = False
                m_picDraw.Refresh()
                Call SelectCurrentBar(m_selectedEntityInfo)
                UpdateStatusPanelForSelectedBar()
                RefreshControls()
                g_bMoveBarActive = False
            End If

            'Reset the 'LockBar Work' property off the BLDraw
            goBLDraw.StartWork("", WorkControlTypes.wkBARSELECT, BarWorkTypes.NONE)

            'buttons changed
            If Not uxSelectBarToolStripButton.Checked Then SelectSingleToolStripButton(uxSelectBarToolStripButton)

        End If

        ' An offset bar that is still collecting points keeps its cursor; any other case returns
        ' to the default cursor.
        If Not g_bDrawOffset Then m_picDraw.Cursor = Cursors.Default

        Exit Sub
ErrHandler:
        ' The error numbers listed here are shown to the user as an information dialog with the
        ' error's description, and the handler then ends without retrying; any other error goes
        ' through the usual ErrMustStop and ErrorIn path.
        Select Case Err.Number
            Case -2147215480, -2147215481, -2147215493, -2147215292, -2147215483
                TaskDialog.Show(Err.Description, MsgBoxStyle.Information, My.Application.Info.ProductName)
            Case Else
                If ErrMustStop() Then Resume
                ErrorIn(kmsModuleName & "m_picDraw_MouseUp(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' bFirstTime is a Static local, so its value lasts between paint calls for this form. When it
    ''' is set, the block points drawing support at the current line item, resets the engine to
    ''' bar-select work, lets pending messages run, and clears the flag so the block is not
    ''' repeated.
    ''' </summary>
    Private Sub m_picDraw_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles m_picDraw.Paint
        On Error GoTo ErrHandler
        Static bFirstTime As Boolean = False

        If (bFirstTime) Then
            bFirstTime = True

            goDrawingSupport.CurrentLineID = goLineItem.LineItemID
            goBLDraw.StartWork("", WorkControlTypes.wkBARSELECT, BarWorkTypes.NONE)
            System.Windows.Forms.Application.DoEvents()

            bFirstTime = False
        End If

        Exit Sub
ErrHandler:

        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "m_picDraw_Paint(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub


    ''' <summary>
    ''' One handler serves all six action buttons and picks the action by comparing sender with each
    ''' button. Every action repaints, recomputes the buttons, flags the line item as changed and
    ''' restores the default cursor; Join and Center also reselect the result.
    ''' </summary>
    Private Sub OnBarActionToolStripButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxBreakBarToolStripButton.Click, uxJoinBarToolStripButton.Click, uxMirrorVerticallyToolStripButton.Click, uxMirrorHorizontallyToolStripButton.Click, uxDeleteBarToolStripButton.Click, uxCenterBarToolStripButton.Click
        On Error GoTo ErrHandler
        Select Case True
            Case sender Is uxBreakBarToolStripButton
                BreakBar(m_selectedEntityInfo)
                m_picDraw.Refresh()
                RefreshControls()
                goBLDraw.LineItems(g_sCurrLine).DirtyFlag = True
                m_picDraw.Cursor = Cursors.Default
            Case sender Is uxJoinBarToolStripButton
                JoinBars()
                m_picDraw.Refresh()
                RefreshControls()
                UpdateStatusPanel(4, "#Bars= " & goBLDraw.SelectedCount)
                UpdateStatusPanel(7, String.Empty)
                goBLDraw.LineItems(g_sCurrLine).DirtyFlag = True
                Call SelectCurrentBar(m_selectedEntityInfo)
                m_picDraw.Cursor = Cursors.Default
            Case sender Is uxMirrorHorizontallyToolStripButton
                ' MirrorBars is called with 6 for the horizontal mirror and 7 for the vertical
                ' one.
                MirrorBars(6)
                m_picDraw.Refresh()
                RefreshControls()
                goBLDraw.LineItems(g_sCurrLine).DirtyFlag = True
                m_picDraw.Cursor = Cursors.Default
            Case sender Is uxMirrorVerticallyToolStripButton
                MirrorBars(7)
                m_picDraw.Refresh()
                RefreshControls()
                goBLDraw.LineItems(g_sCurrLine).DirtyFlag = True
                m_picDraw.Cursor = Cursors.Default
            Case sender Is uxCenterBarToolStripButton
                CenterBar()
                m_picDraw.Refresh()
                RefreshControls()
                goBLDraw.LineItems(g_sCurrLine).DirtyFlag = True
                Call SelectCurrentBar(m_selectedEntityInfo)
                m_picDraw.Cursor = Cursors.Default
            Case sender Is uxDeleteBarToolStripButton
                ' Delete needs no repaint or dirty flag here because DeleteSelectedBars already
                ' does both when something was selected.
                DeleteSelectedBars()
                m_picDraw.Cursor = Cursors.Default
        End Select

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "OnBarActionToolStripButtonClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Full and Segment act as a radio pair on their strip; choosing Segment disables the arc,
    ''' circle and offset tools, and choosing Full enables them again.
    ''' </summary>
    Private Sub OnBarLengthToolStripButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxDrawSegmentBarToolStripButton.Click, uxDrawFullBarToolStripButton.Click
        On Error GoTo ErrHandler
        SelectSingleToolStripButton(CType(sender, ToolStripButton))

        Select Case True
            Case sender Is uxDrawSegmentBarToolStripButton
                uxDrawArcToolStripButton.Enabled = False
                uxDrawCircleToolStripButton.Enabled = False
                uxDrawOffsetBarToolStripButton.Enabled = False
            Case Else
                uxDrawArcToolStripButton.Enabled = True
                uxDrawCircleToolStripButton.Enabled = True
                uxDrawOffsetBarToolStripButton.Enabled = True
        End Select

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "OnBarLengthToolStripButtonClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Switching drawing tools checks only the clicked button, cancels any half-entered offset or
    ''' circle by clearing their flags and the click count, and clears the selection before the new
    ''' tool is set up.
    ''' </summary>
    Private Sub OnBarStyleToolStripButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxSelectBarToolStripButton.Click, uxDrawCircleToolStripButton.Click, uxDrawHorizontalBarToolStripButton.Click, uxDrawVerticalBarToolStripButton.Click, uxDrawOffsetBarToolStripButton.Click, uxDrawArcToolStripButton.Click
        On Error GoTo ErrHandler
        SelectSingleToolStripButton(CType(sender, ToolStripButton))
        g_bDrawCircle = False
        g_bDrawOffset = False
        m_iClickCount = 0
        goBLDraw.DeselectBar(-1)

        ' Copy to all openings is offered, and checked by default, only for vertical or horizontal
        ' full-length bars when the engine has more than one opening; otherwise it is unchecked
        ' and disabled and the mode label is reset through slot 8.
        If sender Is uxDrawVerticalBarToolStripButton OrElse sender Is uxDrawHorizontalBarToolStripButton Then
            If goBLDraw.DLOCount > 1 AndAlso uxDrawFullBarToolStripButton.Checked Then
                m_picDraw.Refresh()
                uxCopyToAllOpeningsCheckBox.Checked = True
                uxCopyToAllOpeningsCheckBox.Enabled = True
            Else
                uxCopyToAllOpeningsCheckBox.Checked = False
                uxCopyToAllOpeningsCheckBox.Enabled = False
                UpdateStatusPanel(8, "")
            End If
        Else
            uxCopyToAllOpeningsCheckBox.Checked = False
            uxCopyToAllOpeningsCheckBox.Enabled = False
            UpdateStatusPanel(8, "")
        End If

        ' Offset, arc and circle force Full length and disable both length buttons, set their
        ' drawing flag and show the cross1 cursor, and arc and circle also call ResetDLOLines.
        ' Vertical and horizontal enable both length buttons, and Select forces Full with both
        ' length buttons disabled.
        Select Case True
            Case sender Is uxDrawOffsetBarToolStripButton
                g_bDrawOffset = True
                uxDrawFullBarToolStripButton.Checked = True
                uxDrawFullBarToolStripButton.Enabled = False
                uxDrawSegmentBarToolStripButton.Checked = False
                uxDrawSegmentBarToolStripButton.Enabled = False
                uxDrawArcToolStripButton.Enabled = True
                uxDrawCircleToolStripButton.Enabled = True
                uxDrawOffsetBarToolStripButton.Enabled = True
                m_picDraw.Cursor = m_cross1Cursor
            Case sender Is uxDrawArcToolStripButton
                g_bDrawArc = True
                uxDrawFullBarToolStripButton.Checked = True
                uxDrawFullBarToolStripButton.Enabled = False
                uxDrawSegmentBarToolStripButton.Checked = False
                uxDrawSegmentBarToolStripButton.Enabled = False
                uxDrawArcToolStripButton.Enabled = True
                uxDrawCircleToolStripButton.Enabled = True
                uxDrawOffsetBarToolStripButton.Enabled = True
                m_picDraw.Cursor = m_cross1Cursor
                goBLDraw.ResetDLOLines()
            Case sender Is uxDrawVerticalBarToolStripButton, sender Is uxDrawHorizontalBarToolStripButton
                uxDrawFullBarToolStripButton.Enabled = True
                uxDrawSegmentBarToolStripButton.Enabled = True
                m_picDraw.Cursor = Cursors.Default
            Case sender Is uxDrawCircleToolStripButton
                g_bDrawCircle = True
                uxDrawFullBarToolStripButton.Checked = True
                uxDrawFullBarToolStripButton.Enabled = False
                uxDrawSegmentBarToolStripButton.Checked = False
                uxDrawSegmentBarToolStripButton.Enabled = False
                uxDrawArcToolStripButton.Enabled = True
                uxDrawCircleToolStripButton.Enabled = True
                uxDrawOffsetBarToolStripButton.Enabled = True
                m_picDraw.Cursor = m_cross1Cursor
                goBLDraw.ResetDLOLines()
            Case sender Is uxSelectBarToolStripButton
                uxDrawFullBarToolStripButton.Checked = True
                uxDrawFullBarToolStripButton.Enabled = False
                uxDrawSegmentBarToolStripButton.Checked = False
                uxDrawSegmentBarToolStripButton.Enabled = False
                uxDrawArcToolStripButton.Enabled = True
                uxDrawCircleToolStripButton.Enabled = True
                uxDrawOffsetBarToolStripButton.Enabled = True
                m_picDraw.Cursor = Cursors.Default
        End Select
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "OnBarStyleToolStripButtonClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing) : HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Picks m_scale, the pixels per drawing unit, as the smaller of the height and width fits so
    ''' the whole drawing fits in 80 percent of the primary screen's working area; with no detail
    ''' the scale is 2.
    ''' </summary>
    Private Sub InitializeScale(ByVal detail As IDetail)
        On Error GoTo ErrHandler
        Dim drawingHeight As Double
        Dim detailWidth As Double
        Dim screenHeight As Double
        Dim screenWidth As Double

        Dim scaleWidth As Double
        Dim scaleHeight As Double


        If detail Is Nothing Then
            m_scale = 2
            Exit Sub
        End If

        drawingHeight = goDrawingSupport.GetMaxHeight(detail)
        ' Val reads the leading number of the width text; text that does not start with a number
        ' gives 0, and Double division by 0 gives Infinity, so the height fit is then chosen.
        detailWidth = Val(detail.BLDimensionA)

        ' Room is measured without the 12-pixel grid margin and the legend strip, and the width
        ' also without the control panel. Example: a 1920 by 1040 working area and a 200-pixel
        ' panel give 832 - 12 - 40 = 780 and 1536 - 200 - 12 = 1324.
        screenHeight = Screen.PrimaryScreen.WorkingArea.Height * 0.8 - 12 - TEXT_DISTANCE
        screenWidth = Screen.PrimaryScreen.WorkingArea.Width * 0.8 - uxControlPanel.Width - 12

        'calculate the scale for this drawing
        scaleHeight = screenHeight / drawingHeight
        ' Continuing the example, a drawing 60 high and 48 wide gives 780 / 60 = 13 and 1324 / 48
        ' ≈ 27.6, so the scale is 13 and the height limits the drawing.
        scaleWidth = screenWidth / detailWidth


        'choose the smallest scale
        If scaleWidth <= scaleHeight Then
            m_scale = scaleWidth
        Else
            m_scale = scaleHeight
        End If
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(kmsModuleName & "InitializeScale(detail)", detail, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

End Class
