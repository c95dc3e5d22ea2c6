' Shows each enabled option of an attribute as a picture button and lets the user pick one of
' them. InitializeObject must be called first: it sets the caption, LoadToolStrip builds the
' buttons and records the largest button size, and LayoutToolStrip then sizes the form from that
' size and the screen's working area. Clicking a button writes that option's code into the
' attribute and closes the form with OK, while Escape closes it with Cancel. Fonts and images
' created for the buttons are kept in m_ownedResources and disposed when the form is disposed.
Imports System.Collections.Generic
Imports NLog
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.UIManager

Friend Class FPickOptionLookup
    Private m_attr As IAttribute
    ''' <summary>
    ''' The common button size, set by LoadToolStrip and read by LayoutToolStrip as the cell size of
    ''' the grid.
    ''' </summary>
    Private m_maxButtonWidth As Integer
    Private m_maxButtonHeight As Integer
    ''' <summary>
    ''' Fonts and images this form creates, disposed together in FPickOptionLookup_Disposed.
    ''' </summary>
    Private m_ownedResources As New List(Of IDisposable)

    Private m_logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub InitializeObject(ByVal attr As IAttribute)
        On Error GoTo ErrHandler
        m_attr = attr
        Me.Text = String.Format(My.Resources.I18nFPickOptionLookup.ClickOnOneOfThe_0_OptionsToSelectIt, m_attr.Description)
        ' Order matters: LayoutToolStrip divides by m_maxButtonWidth, which LoadToolStrip sets to
        ' at least 150.
        LoadToolStrip()
        LayoutToolStrip()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FPickOptionLookup.InitializeObject(attr)", attr, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub LoadToolStrip()
        On Error GoTo ErrHandler

        Dim _
            opt As IOption,
            but As ToolStripButton,
            sFile As String,
            o As IOption,
            tsi As ToolStripItem,
            img As Image,
            i As ToolStripItem,
            g As Graphics

        uxToolStrip.Items.Clear()
        m_maxButtonWidth = 0
        m_maxButtonHeight = 0

        Dim DrawingsFolderName = m_attr.ProductCatalog.CatalogConfig.DrawingsFolderName

        ' Disabled options get no button, and each button's Tag holds its option so the click
        ' handler and the image pass can recover it.
        For Each opt In m_attr.MIDEVIOOptions
            If opt.IsEnabled = True Then
                but = New ToolStripButton
                but.Font = New Font(Me.Font.Name, Me.Font.SizeInPoints)
                m_ownedResources.Add(but.Font)
                but.ImageAlign = ContentAlignment.TopCenter
                but.TextAlign = ContentAlignment.BottomCenter
                but.TextImageRelation = TextImageRelation.ImageAboveText
                but.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                but.Text = opt.Setting
                but.ToolTipText = opt.Setting
                but.Tag = opt
                ' The option whose Setting equals the attribute's current value is shown checked.
                but.Checked = opt.Setting = m_attr.Value
                but.AutoSize = False

                uxToolStrip.Items.Add(but)
            End If
        Next opt

        ' A second pass loads each button's Graphic from the drawings folder, and a missing file
        ' leaves that button text only.
        For Each tsi In uxToolStrip.Items
            o = tsi.Tag
            sFile = System.IO.Path.Combine(DrawingsFolderName, o.Graphic)
            If System.IO.File.Exists(sFile) = True Then
                img = Image.FromFile(sFile)
                ' Images over 600x400 are logged and disposed at once, so they neither show nor
                ' stay locked on disk.
                If img.Size.Width <= 600 AndAlso img.Size.Height <= 400 Then
                    tsi.Image = img
                    m_ownedResources.Add(img)
                    tsi.ImageScaling = ToolStripItemImageScaling.None
                    tsi.AutoSize = True
                Else
                    m_logger.Warn("The image '{0}' was too large to be displayed ({1}x{2}).", sFile, img.Size.Width, img.Size.Height)
                    img.Dispose()
                End If
            End If
        Next tsi

        uxToolStrip.Refresh()

        ' Only buttons with an image count toward the maximum size, and the floor below is 150.
        ' For example, images 120 wide and 200 tall give cells of 150x200.
        For Each i In uxToolStrip.Items
            If i.Image IsNot Nothing Then
                If i.Size.Width > m_maxButtonWidth Then
                    m_maxButtonWidth = i.Size.Width
                End If
                If i.Size.Height > m_maxButtonHeight Then
                    m_maxButtonHeight = i.Size.Height
                End If
            End If
        Next i

        If m_maxButtonWidth < 150 Then m_maxButtonWidth = 150
        If m_maxButtonHeight < 150 Then m_maxButtonHeight = 150

        ' Every button gets the same fixed size, so the strip reads as an even grid.
        For Each i In uxToolStrip.Items
            i.AutoSize = False
            i.Size = New Size(m_maxButtonWidth, m_maxButtonHeight)
        Next i

        ' The Using block disposes the form's Graphics once the button text has been sized with
        ' it.
        g = Me.CreateGraphics()
        Using g
            SetTextSizeForToolstrip(uxToolStrip, g)
        End Using

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FPickOptionLookup.LoadToolStrip", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub LayoutToolStrip()
        On Error GoTo ErrHandler
        Dim _
            intItemsPerColumn As Integer,
            intColumns As Integer,
            maxColumns As Integer,
            newHeight As Integer,
            newWidth As Integer,
            numItems As Integer,
            maxHeight As Integer

        numItems = uxToolStrip.Items.Count()

        ' Gives the number of cells that fit across the screen after the form border and a scroll
        ' bar. For example, 1920 - 16 - 17 = 1887, and 1887 \ 150 = 12, which drops to 11 because
        ' it is over 10.
        maxColumns = CType(My.Computer.Screen.WorkingArea.Width - (Me.Width - Me.ClientRectangle.Width) - SystemInformation.VerticalScrollBarWidth, Integer) \ m_maxButtonWidth

        If maxColumns > 10 Then
            maxColumns -= 1
        End If

        If numItems <= maxColumns Then
            intItemsPerColumn = numItems
        Else
            intItemsPerColumn = maxColumns
        End If
        ' With no items, or a cell wider than the screen, the count would be 0, so it is forced to
        ' 1 to keep the division below valid.
        If intItemsPerColumn <= 0 Then
            intItemsPerColumn = 1
        End If
        ' Gives the rows needed. For example, 25 items at 11 across give Ceiling(25 / 11) = 3.
        intColumns = CType(Math.Ceiling(CType(numItems, Double) / intItemsPerColumn), Integer)
        maxHeight = My.Computer.Screen.WorkingArea.Height - (Me.Height - Me.ClientRectangle.Height)

        ' The width adds the panel's border, the form's margin around the panel and room for a
        ' vertical scroll bar to the cells.
        newWidth = intItemsPerColumn * m_maxButtonWidth + (uxPanel.Width - uxPanel.ClientRectangle.Width) + (Me.ClientRectangle.Width - uxPanel.Width) + SystemInformation.VerticalScrollBarWidth
        newHeight = intColumns * m_maxButtonHeight + (uxPanel.Height - uxPanel.ClientRectangle.Height) + (Me.ClientRectangle.Height - uxPanel.Height) + 10
        ' The height is capped at the working area, so a long list never makes the form taller
        ' than the screen.
        If newHeight > maxHeight Then
            newHeight = maxHeight
        End If

        Me.SetClientSizeCore(newWidth, newHeight)

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FPickOptionLookup.LayoutToolStrip", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub FPickOptionLookup_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        For Each r As IDisposable In m_ownedResources
            r.Dispose()
        Next r
        m_ownedResources.Clear()
    End Sub

    Private Sub FPickOptionLookup_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Me.KeyPress
        On Error GoTo ErrHandler
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        Select Case KeyAscii
            ' Escape cancels without changing the attribute, and other keys pass through
            ' unchanged.
            Case 27  'Escape
                Me.DialogResult = DialogResult.Cancel
                Me.Close()
        End Select
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then e.Handled = True
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FPickOptionLookup.KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxToolStrip_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles uxToolStrip.ItemClicked
        On Error GoTo ErrHandler
        Dim o As IOption
        ' A disabled attribute is left unchanged and the dialog closes with Cancel whichever
        ' button was clicked.
        If m_attr.IsEnabled Then
            o = e.ClickedItem.Tag
            ' The option's SetCode becomes the attribute's value, marked as set by the user
            ' through a pick.
            m_attr.SetValue(o.SetCode, OperatorTypes.e, MIDEVIOValueSetBy.User, PrecedenceTypes.Picked, String.Empty)
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If
        Me.Close()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FPickOptionLookup.uxToolStrip_ItemClicked(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call ErrorFunctions.HandleError(True, Nothing)
    End Sub
End Class
