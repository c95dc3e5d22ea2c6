Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports NLog

Public Partial Class AttributeItemPickList : Inherits AttributeItemBase
    ' Define the static logger for this class.
    Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Shared by all instances and built on first use.
    ''' </summary>
    Private Shared m_transparentButtonImage As Image = Nothing
    Private m_itemList As List(Of String)
    ''' <summary>
    ''' Records whether the lookup button is shown. RefreshControls compares against it so it
    ''' repositions only when this changes.
    ''' </summary>
    Private m_pickOptionsHaveGraphics As Boolean

#Region " Constructors and Disposers "
    ''' <summary>
    ''' The controls must exist before they are configured and handlers attached. The combo box name
    ''' gets the control name appended, so it becomes "uxComboBox-Colour-12".
    ''' </summary>
    Public Sub New(attr As IAttribute, enabledAttributesOnly As Boolean)
        MyBase.New(attr, enabledAttributesOnly)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Create controls
        CreateControls()

        ' Control hasn't detected if pick options have graphics
        m_pickOptionsHaveGraphics = False

        ' Configure controls and attach control event handlers
        ConfigureLabelControl(uxLabel)
        AttachLabelControlEventHandlers(uxLabel)
        ConfigureComboBoxControl(uxComboBox, AutoCompleteMode.SuggestAppend)
        AttachComboBoxEventHandlers(uxComboBox)
        ConfigureButtonControl()

        ' Set control run-time states
        UpdateReadOnly([ReadOnly])

        ' Call Control Variants for Run Time Minimum Size
        MinimumSize = New Size(100, 21)

        ' Set control name
        Name = Attribute.Name & "-" & Attribute.AttributeID.ToString()
        uxComboBox.Name &= "-" & Name
    End Sub

    Private Sub CreateControls()
        ' Create Generated Label Control
        uxLabel = New Label With {
           .Name = NameOf(uxLabel),
           .AutoSize = True
        }

        ' Create Generated Combo Box Control
        uxComboBox = New ExtendedComboBox With {
           .DropDownWidth = 130,
           .FormattingEnabled = True,
           .MouseWheelStyle = ExtendedComboBox.MouseWheelStyles.Normal,
           .Name = NameOf(uxComboBox),
           .ReadOnly = False
        }

        ' Create Generated Button Control
        uxButton = New Button With {
           .Name = NameOf(uxButton),
           .UseVisualStyleBackColor = True
        }

        ' Add created controls
        SuspendLayout()
        Controls.Add(uxButton)
        Controls.Add(uxComboBox)
        Controls.Add(uxLabel)

        ' Tab order runs label, combo box, then button.
        uxLabel.TabIndex = 0
        uxComboBox.TabIndex = 1
        uxButton.TabIndex = 2
        ResumeLayout(False)
    End Sub
#End Region

#Region " Configure Control "
    Private Sub ConfigureButtonControl()
        ' Configure button control
        UpdateToolTip(uxButton, String.Format(My.Resources.I18nAttributeItem.LookUpOptions, Attribute.Description))
        uxButton.Image = GetTransparentButtonImage()
    End Sub

    ''' <summary>
    ''' Magenta pixels become transparent because the image is read back from a 24-bit ImageList.
    ''' The result is kept after the list is disposed and reused on later calls.
    ''' </summary>
    Private Shared Function GetTransparentButtonImage() As Image
        If m_transparentButtonImage Is Nothing Then
            Using iList As ImageList = New ImageList
                iList.ColorDepth = ColorDepth.Depth24Bit
                iList.ImageSize = New Size(16, 16)
                iList.TransparentColor = Color.Magenta
                iList.Images.Add(My.Resources.Magnify_16x16_8Bit)
                m_transparentButtonImage = iList.Images(0)
            End Using
        End If

        Return m_transparentButtonImage
    End Function
#End Region

#Region " Timer Handlers "
    ''' <summary>
    ''' The timer is stopped first so one commit leads to one update. By the time it fires, the
    ''' combo box may already be disposed.
    ''' </summary>
    Protected Overrides Sub OnUpdateTimerElapsed(sender As Object, e As System.Timers.ElapsedEventArgs)
        Try
            ' Stop the timer
            StopUpdateTimer()

            ' Update the attribute
            If uxComboBox IsNot Nothing AndAlso Not uxComboBox.IsDisposed Then UpdateAttributeFromComboBox(uxComboBox)
        Catch ex As Exception
            ' Log or examine exception
            HandleException(ex)
        End Try
    End Sub
#End Region

#Region " Control Data Management "
    ''' <summary>
    ''' Returns True once an enabled option names a graphic file that exists in the catalog drawings
    ''' folder. It returns False when there are no options. If the graphic is an absolute path,
    ''' Path.Combine ignores the folder.
    ''' </summary>
    Private Function PickOptionsHaveGraphics() As Boolean
        Dim attr = Me.Attribute
        Dim hasGraphic As Boolean = False

        If attr IsNot Nothing AndAlso attr.MIDEVIOOptions IsNot Nothing AndAlso attr.MIDEVIOOptions.Count > 0 Then
            Dim drawingFolder As String = attr.ProductCatalog.CatalogSettings.DrawingsFolder

            For Each opt In attr.MIDEVIOOptions
                If Not String.IsNullOrEmpty(opt.Graphic) AndAlso opt.IsEnabled Then
                    Dim drawingPath As String = System.IO.Path.Combine(drawingFolder, opt.Graphic)

                    If System.IO.File.Exists(drawingPath) Then
                        hasGraphic = True
                        Exit For
                    End If
                End If
            Next
        End If

        Return hasGraphic
    End Function

    ''' <summary>
    ''' Matches the typed text to an enabled option's Setting, ignoring case, and takes the first
    ''' match with a set code. "red" against Setting "Red" with code "R" returns "R". Text with no
    ''' match comes back as typed.
    ''' </summary>
    Protected Overrides Function GetCurrentValueFromComboBox(comboBoxCtrl As ComboBox) As String
        Dim setCode As String = Attribute.MIDEVIOOptions.EnabledOptions.Where(Function(opt) String.Equals(opt.Setting, comboBoxCtrl.Text, StringComparison.OrdinalIgnoreCase) AndAlso Not String.IsNullOrEmpty(opt.SetCode)).Select(Function(opt) opt.SetCode).FirstOrDefault()

        ' If option has set code, return set code
        If Not String.IsNullOrEmpty(setCode) Then
            Return setCode
        End If

        ' If we have no matching option, or the set code is unknown then return what they typed in.
        Return comboBoxCtrl.Text
    End Function

    Protected Overrides Function GetCurrentValueFromAttribute() As String
        Return Attribute.ResponseStringValue
    End Function

    ''' <summary>
    ''' Holds enabled option settings in option order; duplicates are kept.
    ''' </summary>
    Protected Overrides Function GetComboBoxItemList() As List(Of String)
        Dim itemList As New List(Of String)

        For Each opt In Attribute.MIDEVIOOptions.EnabledOptions
            itemList.Add(opt.Setting)
        Next

        Return itemList
    End Function
#End Region

#Region " Position Controls "
    ''' <summary>
    ''' The button is a square as tall as the combo box, placed at the right edge. The combo box
    ''' gets the rest, less 1 px of spacing. A 300 px width, a 120 px label and a 21 px button leave
    ''' 158 px. The combo box height is left unchanged.
    ''' </summary>
    Protected Overrides Sub PositionControls()
        ' Declare local vars
        Dim buttonSize As Integer
        Dim comboBoxWidth As Integer
        Dim controlHeight As Integer

        ' Determine height of combo box
        controlHeight = uxComboBox.Height

        ' Position label control
        Dim labelWidth As Integer = PositionLabelControl(uxLabel, controlHeight)

        ' Determine ideal size and visibility of button
        If m_pickOptionsHaveGraphics Then
            ' Set size/visibility for button
            buttonSize = controlHeight
            uxButton.SetBounds(Me.DisplayRectangle.Width - buttonSize, 0, buttonSize, buttonSize)
            uxButton.Visible = True
        Else
            ' Set size/visibility for button
            buttonSize = 0
            uxButton.Visible = False
        End If

        ' Determine width of combo box
        comboBoxWidth = Me.DisplayRectangle.Width - labelWidth - buttonSize

        ' Account for non-existant width of button (if only to create spacing)
        If buttonSize > 0 Then
            comboBoxWidth -= 1
        End If

        ' Bounds the combo box
        uxComboBox.SetBounds(labelWidth, 0, comboBoxWidth, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)

        ' Since we show the first character selected in the combo box, select the first character
        ' so it is not scrolled out of the view
        If uxComboBox IsNot Nothing AndAlso Not uxComboBox.Focused Then
            ' Keeps the start of the text in view when the box is not focused.
            uxComboBox.Select(0, 0)
        End If
    End Sub
#End Region

#Region " Refresh Controls "
    ''' <summary>
    ''' The graphics check runs on every refresh, because the enabled options and files may change.
    ''' Layout runs only when button visibility flips.
    ''' </summary>
    Public Overrides Sub RefreshControls()
        ' Set refresh flag
        Me.IsRefreshing = True

        ' Refresh label control
        RefreshLabel(uxLabel)

        ' Refresh combo box
        RefreshComboBox(uxComboBox)

        ' Refresh tool tip
        RefreshToolTip()

        ' Positioning handles the refresh situation on button display
        Dim refreshPosition As Boolean = PickOptionsHaveGraphics()

        ' Do we need to refresh the position?
        If m_pickOptionsHaveGraphics <> refreshPosition Then
            ' Set new value
            m_pickOptionsHaveGraphics = refreshPosition

            ' Reposition controls
            PositionControls()
        End If

        ' Clear refresh flag
        IsRefreshing = False

        ' Pass on to base class
        MyBase.RefreshControls()
    End Sub

    Private Sub RefreshToolTip()
        ' Update tool tip on controls
        Dim newValue As String = GetAttributeErrorMessage()
        UpdateToolTip(newValue)
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' A visible, enabled button keeps the control reachable by keyboard even when the combo box is
    ''' disabled.
    ''' </summary>
    Protected Overrides ReadOnly Property ShouldBeTabStop As Boolean
        Get
            ' We should be a tab stop under either of these conditions:
            '  If the combobox is enabled OR
            '  if the combobox is disabled and the button is visible and enabled
            Return (uxComboBox.Enabled OrElse
                (uxButton.Visible AndAlso uxButton.Enabled))
        End Get
    End Property
#End Region

#Region " Attach/Detach Control Events "
    Protected Overrides Sub UpdateReadOnly(newValue As Boolean)
        ' Set the read only property on the combo box
        uxComboBox.ReadOnly = newValue
    End Sub

    Protected Overrides Sub UpdateToolTip(newValue As String)
        ' Update tool tip
        UpdateToolTip(uxComboBox, newValue)
    End Sub

    ''' <summary>
    ''' The lookup dialog is given the attribute. The change event is raised only when it returns
    ''' OK.
    ''' </summary>
    Private Sub uxButton_Click(sender As Object, e As EventArgs) Handles uxButton.Click
        Try
            ' Show pick option lookup form
            Dim valueChanged As Boolean = False

            Using lookupForm As New FPickOptionLookup()
                ' Set up form values
                lookupForm.InitializeObject(Attribute)

                ' Show as dialog
                valueChanged = (lookupForm.ShowDialog(Me) = DialogResult.OK)
            End Using

            ' Did the value change?
            If valueChanged Then SendAttributeChangedEvent()
        Catch ex As Exception
            ' Log or examine exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub AttachComboBoxEventHandlers(ctrl As ComboBox)
        ' Add combo box event handlers
        AddHandler ctrl.DropDown, AddressOf OnComboBoxDropDown
        AddHandler ctrl.Enter, AddressOf OnComboBoxEnter
        AddHandler ctrl.SelectionChangeCommitted, AddressOf OnComboBoxSelectionChangeCommitted
    End Sub

    ''' <summary>
    ''' Must remove exactly the handlers added in AttachComboBoxEventHandlers; Dispose calls this.
    ''' </summary>
    Private Sub DetachComboBoxEventHandlers(ctrl As ComboBox)
        ' Remove combo box event handlers
        RemoveHandler ctrl.DropDown, AddressOf OnComboBoxDropDown
        RemoveHandler ctrl.Enter, AddressOf OnComboBoxEnter
        RemoveHandler ctrl.SelectionChangeCommitted, AddressOf OnComboBoxSelectionChangeCommitted
    End Sub
#End Region

#Region " Control Event Handlers "
    Private Sub OnComboBoxDropDown(sender As Object, e As EventArgs)
        Try
            ' Refresh the combo box
            Dim comboBoxCtrl = DirectCast(sender, ExtendedComboBox)

            ' The item list is refreshed before the list opens, and the width is set after, to fit
            ' the refreshed items.
            RefreshComboBoxDropDownAndValue(comboBoxCtrl)
            SetComboBoxDropDownWidth(comboBoxCtrl)
        Catch ex As Exception
            ' Log or examine exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub OnComboBoxEnter(sender As Object, e As EventArgs)
        Try
            ' Refresh the combo box
            Dim comboBoxCtrl = DirectCast(sender, ExtendedComboBox)

            RefreshComboBoxDropDownAndValue(comboBoxCtrl)
            ' Selecting all lets typing replace the current value.
            comboBoxCtrl.SelectAll()
        Catch ex As Exception
            ' Log or examine exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub OnComboBoxSelectionChangeCommitted(sender As Object, e As EventArgs)
        Try
            ' Commits made during a refresh are ignored. Restarting the timer means quick
            ' successive commits give one update, made after the last.
            If Not Me.IsRefreshing Then
                StopUpdateTimer()
                StartUpdateTimer()
            End If
        Catch ex As Exception
            ' Log or examine exception
            HandleException(ex)
        End Try
    End Sub
#End Region

End Class
