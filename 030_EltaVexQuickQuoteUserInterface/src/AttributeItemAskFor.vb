' A WinForms editor for one attribute's value. It shows a combo box when the attribute has
' standard values and a plain text box when it has none. A magnifier button appears only when some
' enabled pick option has a graphic file in the catalog's drawings folder, and it opens a lookup
' dialog. The constructor builds and wires the child controls, and RefreshControls decides which
' editor and button are visible. Combo box edits reach the attribute at once on Tab, or after
' Leave through the base update timer, whose callback stops the timer and then pushes the combo
' text into the attribute.
Imports System.IO
Imports EltaVex.CatalogManager
Imports EltaVex.Utilities
Imports EltaVex.QuickQuote.Interfaces.Attributer

Public Class AttributeItemAskFor
    Inherits AttributeItemBase

    Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Shared by every instance and built on first use by GetTransparentButtonImage, so the
    ''' resource is converted only once.
    ''' </summary>
    Private Shared m_transparentButtonImage As Image = Nothing
    Private m_itemList As List(Of String)
    ''' <summary>
    ''' Starts False, so the first RefreshControls that finds a graphic sees a change and calls
    ''' PositionControls to show the button.
    ''' </summary>
    Private m_pickOptionsHaveGraphics As Boolean
    Private m_attrMinValueFractionText As String
    Private m_attrMaxValueFractionText As String
    Private m_attrFactorDescription As String
    ''' <summary>
    ''' Set only when the constructor gets a non-null attribute; RefreshToolTip falls back to it
    ''' whenever there is no error message.
    ''' </summary>
    Private m_defaultToolTipText As String

    Public Sub New(attr As IAttribute, enabledAttributesOnly As Boolean)
        MyBase.New(attr, enabledAttributesOnly)
        InitializeComponent()
        ' Must run before the Configure and Attach calls below, because they use the controls it
        ' creates.
        CreateControls()

        m_pickOptionsHaveGraphics = False

        ConfigureLabelControl(uxLabel)
        AttachLabelControlEventHandlers(uxLabel)

        ConfigureComboBoxControl(uxComboBox, AutoCompleteMode.Suggest)
        AttachComboBoxEventHandlers(uxComboBox)

        AttachTextBoxEventHandlers(uxTextBox)

        ConfigureButtonControl()

        ' Applies the base ReadOnly state to both editors so they start consistent with it.
        UpdateReadOnly([ReadOnly])

        If attr IsNot Nothing Then
            ' Formats the resource text with min and max converted to fractions plus the factor
            ' description.
            m_defaultToolTipText = String.Format(My.Resources.I18nAttributeItem.MinMaxIn,
                                                 ConversionFunctions.ConvertValueToFraction(attr.MinValue),
                                                 ConversionFunctions.ConvertValueToFraction(attr.MaxValue),
                                                 attr.GetFactorDescription())
        End If

        RefreshToolTip()

        Me.MinimumSize = New Size(100, 21)

        Me.Name = Attribute.Name & "-" & Attribute.AttributeID.ToString
    End Sub

    Private Sub ConfigureButtonControl()
        UpdateToolTip(uxButton, String.Format(My.Resources.I18nAttributeItem.LookUpOptions, Attribute.Description))
        uxButton.Image = GetTransparentButtonImage()
    End Sub

    ''' <summary>
    ''' The ImageList makes magenta pixels transparent, and the image is taken out of the list
    ''' before the Using block disposes it.
    ''' </summary>
    Private Shared Function GetTransparentButtonImage() As Image
        If m_transparentButtonImage Is Nothing Then
            Using imgList As New ImageList
                imgList.ColorDepth = ColorDepth.Depth24Bit
                imgList.ImageSize = New Size(16, 16)
                imgList.TransparentColor = Color.Magenta
                imgList.Images.Add(My.Resources.Resources.Magnify_16x16_8Bit)
                m_transparentButtonImage = imgList.Images(0)
            End Using
        End If
        Return m_transparentButtonImage
    End Function

    Private Sub CreateControls()
        uxLabel = New Label
        uxLabel.Name = "uxLabel"
        uxLabel.AutoSize = True
        uxTextBox = New TextBox
        uxTextBox.Name = "uxTextBox"
        uxComboBox = New ExtendedComboBox
        uxComboBox.FormattingEnabled = True
        uxComboBox.Name = "uxComboBox"
        uxComboBox.ReadOnly = False
        uxButton = New Button
        uxButton.Name = "uxButton"
        uxButton.UseVisualStyleBackColor = True

        Me.SuspendLayout()

        Me.Controls.Add(uxButton)
        Me.Controls.Add(uxComboBox)
        Me.Controls.Add(uxTextBox)
        Me.Controls.Add(uxLabel)

        uxLabel.TabIndex = 0
        uxComboBox.TabIndex = 1
        uxTextBox.TabIndex = 2
        uxButton.TabIndex = 3

        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Stops the timer first so one start gives one commit, and skips the update if the combo box
    ''' is gone or disposed.
    ''' </summary>
    Protected Overrides Sub OnUpdateTimerElapsed(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs)
        Try
            StopUpdateTimer()
            If uxComboBox IsNot Nothing AndAlso Not uxComboBox.IsDisposed Then
                UpdateAttributeFromComboBox(uxComboBox)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One entry per standard value, in the order returned and with duplicates kept; an empty list
    ''' makes RefreshControls show the text box instead.
    ''' </summary>
    Protected Overrides Function GetComboBoxItemList() As List(Of String)
        Dim itemList As New List(Of String)

        For Each stdValue In Attribute.GetStandardValues()
            itemList.Add(stdValue.ValueToDisplay)   'add all records with values to display
        Next

        Return itemList

    End Function

    ''' <summary>
    ''' Returns True at the first enabled option with a non-empty Graphic whose combined path
    ''' exists; disabled options and missing files are ignored.
    ''' </summary>
    Private Function PickOptionsHaveGraphics() As Boolean
        Dim Attr As IAttribute = Attribute
        Dim retVal As Boolean = False

        If Attr IsNot Nothing AndAlso _
           Attr.MIDEVIOOptions IsNot Nothing AndAlso _
           Attr.MIDEVIOOptions.Count > 0 Then

            Dim drawingsFolder As String = Attr.ProductCatalog.CatalogSettings.DrawingsFolder

            For Each evo As IOption In Attr.MIDEVIOOptions
                If Not String.IsNullOrEmpty(evo.Graphic) AndAlso evo.IsEnabled Then
                    Dim graphicPath As String = Path.Combine(drawingsFolder, evo.Graphic)

                    If File.Exists(graphicPath) Then
                        retVal = True
                        Exit For
                    End If
                End If
            Next
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Example: DisplayRectangle width 200, label 60, combo height 21. With graphics, a 21x21
    ''' button sits at x=179 and the editors are 200-60-21-1=118 wide; without graphics they are 140
    ''' wide. Height is not specified, so each editor keeps its own height.
    ''' </summary>
    Protected Overrides Sub PositionControls()
        Dim buttonWidth As Integer
        Dim labelWidth As Integer = PositionLabelControl(uxLabel, uxComboBox.Height)
        Dim textBoxWidth As Integer = Me.DisplayRectangle.Width - labelWidth
        Dim controlHeight As Integer = uxComboBox.Height

        If m_pickOptionsHaveGraphics Then
            buttonWidth = controlHeight
            textBoxWidth = Me.DisplayRectangle.Width - labelWidth - buttonWidth

            uxButton.SetBounds(Me.DisplayRectangle.Width - buttonWidth, 0, buttonWidth, buttonWidth)
            uxButton.Visible = True
        Else
            buttonWidth = 0
            uxButton.Visible = False
        End If

        If buttonWidth > 0 Then
            textBoxWidth = textBoxWidth - 1
        End If

        uxComboBox.SetBounds(labelWidth, 0, textBoxWidth, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
        uxTextBox.SetBounds(labelWidth, 0, textBoxWidth, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)

        If uxComboBox IsNot Nothing AndAlso Not uxComboBox.Focused Then
            ' Clears the text highlight left after layout, unless the user is typing in the box.
            uxComboBox.Select(0, 0)
        End If
    End Sub

    Public Overrides Sub RefreshControls()
        Dim newVal As Boolean
        ' Set while values are loaded so the TextChanged, Leave and Tab handlers ignore these
        ' programmatic changes.
        IsRefreshing = True

        RefreshLabel(uxLabel)
        Dim itemList = GetComboBoxItemList()
        newVal = If(itemList Is Nothing OrElse itemList.Count = 0, False, True)
        If uxComboBox.Visible <> newVal Then
            ' Switching between combo box and text box mode resets the state, since the old
            ' editor's value no longer applies.
            AttributeState = AttributeStates.NotSet
        End If
        uxComboBox.Visible = newVal
        uxTextBox.Visible = Not newVal
        If newVal Then
            RefreshComboBox(uxComboBox)
        Else
            RefreshTextBox(uxTextBox)
        End If

        RefreshToolTip()

        ' Layout is redone only when the graphics result changes, not on every refresh.
        newVal = PickOptionsHaveGraphics()
        If m_pickOptionsHaveGraphics <> newVal Then
            m_pickOptionsHaveGraphics = newVal
            PositionControls()
        End If

        IsRefreshing = False
        MyBase.RefreshControls()
    End Sub

    ''' <summary>
    ''' An attribute error message takes precedence over the default min/max text.
    ''' </summary>
    Private Sub RefreshToolTip()
        Dim Message As String = GetAttributeErrorMessage()

        If String.IsNullOrEmpty(Message) Then
            Message = m_defaultToolTipText
        End If

        UpdateToolTip(Message)
    End Sub

    Protected Overrides ReadOnly Property ShouldBeTabStop As Boolean
        Get
            ' Uses the first visible editor's Enabled state; if neither is visible, the property
            ' ends without a Return and yields False.
            Select Case True
                Case uxComboBox.Visible : Return uxComboBox.Enabled
                Case uxTextBox.Visible : Return uxTextBox.Enabled
            End Select
        End Get
    End Property

    Protected Overrides Sub UpdateReadOnly(ByVal newValue As Boolean)
        uxComboBox.ReadOnly = newValue
        uxTextBox.ReadOnly = newValue
    End Sub

    Protected Overrides Sub UpdateToolTip(ByVal newValue As String)
        UpdateToolTip(uxComboBox, newValue)
        UpdateToolTip(uxTextBox, newValue)
    End Sub

    ''' <summary>
    ''' The dialog edits the attribute itself, and the change event is raised only when it closes
    ''' with OK; Using disposes the form either way.
    ''' </summary>
    Private Sub uxButton_Click(sender As Object, e As EventArgs) Handles uxButton.Click
        Try
            Dim attributeChanged As Boolean = False

            Using f As New FPickOptionLookup
                f.InitializeObject(Attribute)
                attributeChanged = (f.ShowDialog(Me) = DialogResult.OK)
            End Using

            If attributeChanged Then
                SendAttributeChangedEvent()
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#Region " ComboBox Events "

    Private Sub AttachComboBoxEventHandlers(ByVal ctrl As ComboBox)
        AddHandler ctrl.DropDown, AddressOf OnComboBoxDropDown
        AddHandler ctrl.Enter, AddressOf OnComboBoxEnter
        AddHandler ctrl.Leave, AddressOf OnComboBoxLeave
        AddHandler ctrl.TextChanged, AddressOf OnComboBoxTextChanged
        AddHandler ctrl.PreviewKeyDown, AddressOf OnComboBoxPreviewKeyDown
    End Sub

    ''' <summary>
    ''' Removes exactly the five handlers that AttachComboBoxEventHandlers adds.
    ''' </summary>
    Private Sub DetachComboBoxEventHandlers(ByVal ctrl As ComboBox)
        RemoveHandler ctrl.DropDown, AddressOf OnComboBoxDropDown
        RemoveHandler ctrl.Enter, AddressOf OnComboBoxEnter
        RemoveHandler ctrl.Leave, AddressOf OnComboBoxLeave
        RemoveHandler ctrl.TextChanged, AddressOf OnComboBoxTextChanged
        RemoveHandler ctrl.PreviewKeyDown, AddressOf OnComboBoxPreviewKeyDown
    End Sub

    ''' <summary>
    ''' Reloads the list and current value before it opens, then sizes the drop-down to fit the
    ''' items.
    ''' </summary>
    Private Sub OnComboBoxDropDown(sender As Object, e As EventArgs)
        Try
            Dim ctrl As ExtendedComboBox = CType(sender, ExtendedComboBox)
            RefreshComboBoxDropDownAndValue(ctrl)
            SetComboBoxDropDownWidth(ctrl)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selects all text after the refresh so typing replaces the current value.
    ''' </summary>
    Private Sub OnComboBoxEnter(sender As Object, e As EventArgs)
        Try
            Dim ctrl As ExtendedComboBox = CType(sender, ExtendedComboBox)
            RefreshComboBoxDropDownAndValue(ctrl)
            ctrl.SelectAll()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stop then Start restarts any pending countdown, so the commit happens one full interval
    ''' after leaving; the local variable hides the field of the same name.
    ''' </summary>
    Private Sub OnComboBoxLeave(sender As Object, e As EventArgs)
        Try
            Dim uxComboBox As ComboBox = CType(sender, ComboBox)

            uxComboBox.Select(0, 0)
            If Not IsRefreshing Then
                StopUpdateTimer()
                StartUpdateTimer()
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub OnComboBoxPreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs)
        Try
            ' Tab commits at once and cancels any pending timer commit, so the value is stored
            ' before focus moves.
            If e.KeyCode = Keys.Tab AndAlso Not IsRefreshing Then
                StopUpdateTimer()
                Dim uxComboBox As ComboBox = CType(sender, ComboBox)
                UpdateAttributeFromComboBox(uxComboBox)
                uxComboBox.Select(0, 0)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub OnComboBoxTextChanged(sender As Object, e As EventArgs)
        Try
            If Not IsRefreshing Then
                Dim cbo As ComboBox = CType(sender, ComboBox)
                ' An emptied box is refilled with the attribute's current value, so clearing the
                ' text never leaves the combo box blank.
                If String.IsNullOrEmpty(cbo.Text) Then
                    cbo.Text = Attribute.Value
                End If

            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

End Class
