' Shows the product generics available to the user as a grid of toolbar buttons and records which
' one the user clicks. The caller runs InitializeObject first; it fetches the generics from the
' catalog or from a mull parent line, loads their icons into an image list keyed by GenericItemID,
' and builds one button per generic with the generic object in its Tag. ShowDialog then sizes the
' form from the widest button and the screen working area before showing it modally. A button
' click stores that generic, exposed through SelectedGeneric, with DialogResult OK, while Cancel
' returns Nothing.
Option Explicit On
Option Strict On
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

Friend Class FGenericLookup
    Inherits Form

    ''' <summary>
    ''' Fixed 20 pixel allowance for the vertical scroll bar; LayoutToolbar adds it to the form
    ''' width and subtracts it from the form height.
    ''' </summary>
    Private Const kmnVerticalScrollBarWidth As Integer = 20

    Private mrMullParentLineItem As Interfaces.Attributer.ILineItem
    Private mrProductCatalog As Interfaces.CatalogManager.ICatalog
    Private msGenericDescription As String
    ''' <summary>
    ''' Column width for the button grid, set by LoadToolbar to the widest measured caption and at
    ''' least 140; LayoutToolbar divides by it, so ShowDialog must not run before InitializeObject.
    ''' </summary>
    Private miMaximumButtonWidth As Integer
    Private mrGeneric As Interfaces.CatalogManager.IGeneric 'holds the selected generic when the dialog is closed

    Public ReadOnly Property SelectedGeneric() As Interfaces.CatalogManager.IGeneric
        Get
            Return mrGeneric
        End Get
    End Property


    ''' <summary>
    ''' Must be called before ShowDialog; it fills the image list and toolbar that LayoutToolbar
    ''' later measures.
    ''' </summary>
    Public Sub InitializeObject(ByVal irProductCatalog As Interfaces.CatalogManager.ICatalog, ByVal isProductGroupID As String, ByVal isGenericDescription As String, ByVal isPriceVersion As String, ByVal isEntity As String, Optional ByVal irMullParentLineItem As Interfaces.Attributer.ILineItem = Nothing)
        On Error GoTo ErrorHandler

        Dim lrGenerics As Interfaces.CatalogManager.IGenericCollection

        mrMullParentLineItem = irMullParentLineItem
        mrProductCatalog = irProductCatalog
        msGenericDescription = isGenericDescription
        ' Clears any earlier pick so a reused form does not report a stale selection.
        mrGeneric = Nothing

        'get the generic items to display in the toolbar
        'if we are processing a mull line, then get visible generic options for the part
        If mrMullParentLineItem Is Nothing Then
            ' Without a mull parent the list comes from the catalog, filtered by entity, group,
            ' price version and the configured customer number.
            lrGenerics = mrProductCatalog.GetGenericsByGroupID(isEntity, isProductGroupID, isPriceVersion, ConfigurationFunctions.GetCustomerNumber())
        Else
            ' With a mull parent, only the generics visible for its sub-lines in this product
            ' group are offered.
            lrGenerics = mrMullParentLineItem.MullSubLines.GetVisibleGenericsCollection(isProductGroupID)
        End If

        'initialize icon imagelist
        LoadImageList(lrGenerics)

        LoadToolbar(lrGenerics)
        ' The caption joins the company long name and the catalog name, separated by " - ".
        Me.Text = $"{MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyLongName} - {mrProductCatalog.CatalogConfig.CatalogName}"
        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns True, Resume retries the statement that failed; otherwise
        ' ErrorIn receives the method signature and its arguments.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FGenericLookup.InitializeObject(irProductCatalog,isProductGroupID,isGenericDescription,isPriceVersion,irMullParentLineItem)", New Object() {irProductCatalog, isProductGroupID, isGenericDescription, isPriceVersion, irMullParentLineItem}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Overloads Form.ShowDialog so the toolbar is laid out just before display; a Nothing owner
    ''' falls back to the ownerless base call.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal owner As IWin32Window) As DialogResult
        On Error GoTo ErrorHandler

        LayoutToolbar()
        If owner Is Nothing Then
            ShowDialog = MyBase.ShowDialog()
        Else
            ShowDialog = MyBase.ShowDialog(owner)
        End If
        Exit Function

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FGenericLookup.ShowDialog(owner)", owner, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub LayoutToolbar()
        On Error GoTo ErrorHandler

        Dim liCount As Integer      'number of toolbar buttons
        Dim liColumns As Integer    'number of button columns
        Dim liDesiredFormWidth As Integer
        Dim liDesiredFormHeight As Integer
        Dim liMaximumColumns As Integer

        liCount = tbrToolBar.Items.Count

        ' Columns that fit across the screen: working-area width less the form's border width and
        ' the system scroll bar width, integer-divided by the button width. For example, (1920 -
        ' 16 - 17) \ 140 = 13.
        liMaximumColumns = (My.Computer.Screen.WorkingArea.Width - (Width - ClientRectangle.Width) - SystemInformation.VerticalScrollBarWidth) \ miMaximumButtonWidth
        ' With fewer buttons than that limit, all buttons sit on one row; otherwise they wrap at
        ' the limit.
        If liCount <= liMaximumColumns Then
            liColumns = liCount
        Else
            liColumns = liMaximumColumns
        End If

        'size the form based upon the items in the toolbar
        liDesiredFormWidth = (liColumns * miMaximumButtonWidth) + (picScroller.Width - picScroller.ClientRectangle.Width) + (Me.Width - picScroller.Width) + kmnVerticalScrollBarWidth
        ' Height always fills the working area less the scroll bar allowance and the form's
        ' non-client height; the grid then relies on the scroll bar allowance for overflow.
        liDesiredFormHeight = My.Computer.Screen.WorkingArea.Height - kmnVerticalScrollBarWidth - (Me.Height - Me.ClientRectangle.Height)
        Me.SetClientSizeCore(liDesiredFormWidth, liDesiredFormHeight)

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FGenericLookup.LayoutToolbar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub LoadImageList(ByVal irGenerics As Interfaces.CatalogManager.IGenericCollection)
        On Error GoTo ErrorHandler

        Dim lrGeneric As Interfaces.CatalogManager.IGeneric
        Dim lsFileName As String

        ' Cleared first so a second InitializeObject does not add duplicate keys.
        ilsImageList.Images.Clear()
        For Each lrGeneric In irGenerics
            With lrGeneric
                'set image key to the same as the Generic ID
                'so the icon can be easily matched to the toolbar button
                lsFileName = .GraphicFileName(mrProductCatalog.CatalogSettings.DrawingsFolder)
                ' Generics without a graphic file get no image entry, so their buttons' ImageKey
                ' finds nothing and they show text only.
                If Not (String.IsNullOrEmpty(lsFileName)) Then
                    ' The image is copied into a new Bitmap so the loaded file can be disposed,
                    ' which releases the file that Image.FromFile keeps open.
                    Using lrFileImage As Image = Image.FromFile(lsFileName)
                        ilsImageList.Images.Add(key:=.GenericItemID, image:=New Bitmap(lrFileImage))
                    End Using
                End If
            End With
        Next

        'set imagelist to toolbar
        'this will display the icons on the buttons by key
        If Me.ilsImageList.Images.Count > 0 Then tbrToolBar.ImageList = Me.ilsImageList

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FGenericLookup.LoadImageList(irGenerics)", irGenerics, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub LoadToolbar(ByVal irGenerics As Interfaces.CatalogManager.IGenericCollection)
        On Error GoTo ErrorHandler

        Dim liWidth As Integer
        Dim lrGeneric As Interfaces.CatalogManager.IGeneric
        Dim lbMeasureImage As Image = Nothing
        Dim lrButton As ToolStripButton
        Dim lsButtonText As String

        ' Rebuilt from scratch and the width reset, so only the current generics decide the column
        ' width.
        tbrToolBar.Items.Clear()
        miMaximumButtonWidth = 0
        Using lrGraphics As System.Drawing.Graphics = Me.CreateGraphics()
            For Each lrGeneric In irGenerics
                lsButtonText = String.Empty
                With lrGeneric
                    ' The caption uses the alternate description when the generic asks for it; the
                    ' same caption is measured and matched below.
                    If .UseAlternateDescription Then
                        lsButtonText = .AlternateDescription
                    Else
                        lsButtonText = .Description
                    End If
                End With
                lrButton = New ToolStripButton(lsButtonText)
                Dim stringSize = lrGraphics.MeasureString(lsButtonText, Font).ToSize
                ' Six pixels of margin, so text measuring 120 wide gives 126, which the 140
                ' minimum later raises to 140.
                liWidth = stringSize.Width + 6 'margin around the text
                If miMaximumButtonWidth < liWidth Then miMaximumButtonWidth = liWidth

                'the button's tag is the generic object
                'this will be used after the item is selected to determine which
                'item is being selected.
                With lrButton
                    .Tag = lrGeneric
                    ' AutoSize is off so the common size set after the loop is not overridden by
                    ' each button's own text.
                    .AutoSize = False
                    .Font = Font
                    .TextDirection = ToolStripTextDirection.Horizontal
                    .TextImageRelation = TextImageRelation.ImageAboveText
                    .ImageAlign = ContentAlignment.TopCenter
                    .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText

                    'set up button image key
                    'NOTE: this matches the key used in LoadImageList method
                    .ImageKey = lrGeneric.GenericItemID

                    ' Marks the button whose displayed caption equals the description passed to
                    ' InitializeObject, so an alternate description must match that value to be
                    ' checked.
                    If .Text = msGenericDescription Then
                        .Checked = True
                    Else
                        .Checked = False
                    End If
                End With
                tbrToolBar.Items.Add(lrButton)
            Next
        End Using

        'ensure a minimum width of 140
        If miMaximumButtonWidth < 140 Then miMaximumButtonWidth = 140

        ' Every button gets the same width and a height of 150 so they line up in equal columns
        ' for LayoutToolbar.
        For Each lrTool As ToolStripItem In tbrToolBar.Items
            lrTool.Size = New Size(miMaximumButtonWidth, 150)
        Next

        'set the size of the text in the toolstrip relative to the text size
        '   for the form.
        Using lrGraphics As System.Drawing.Graphics = Me.CreateGraphics()
            ControlFunctions.SetTextSizeForToolstrip(tbrToolBar, lrGraphics)
        End Using


        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FGenericLookup.LoadToolbar(irGenerics)", irGenerics, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Clears the selection so SelectedGeneric is Nothing after a Cancel.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        On Error GoTo ErrorHandler

        mrGeneric = Nothing
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' Event handlers log with EA_NORERAISE and then hand the error to HandleError, since
        ' nothing above an event handler would catch it.
        HuntERR31.HuntERR31.ErrorIn("FGenericLookup.cmdCancel_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub frmGenericLookup_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress
        On Error GoTo ErrorHandler

        Dim liKeyAscii As Integer

        liKeyAscii = Asc(e.KeyChar)
        ' Key code 27 (Escape) closes the form without setting mrGeneric, so SelectedGeneric stays
        ' Nothing.
        If liKeyAscii = 27 Then Me.Close()
        e.KeyChar = Chr(liKeyAscii)
        ' A key code of 0 is marked handled so it goes no further.
        If liKeyAscii = 0 Then
            e.Handled = True
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FGenericLookup.Form_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Each button's Tag was set to its generic in LoadToolbar, so the cast recovers the clicked
    ''' item directly.
    ''' </summary>
    Private Sub tbrToolBar_ButtonClick(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles tbrToolBar.ItemClicked
        On Error GoTo ErrorHandler

        'get the selected generic
        mrGeneric = DirectCast(e.ClickedItem.Tag, Interfaces.CatalogManager.IGeneric)
        ' OK together with a non-Nothing SelectedGeneric tells the caller that a choice was made.
        Me.DialogResult = DialogResult.OK
        Me.Close()

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FGenericLookup.tbrToolBar_ButtonClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

End Class
