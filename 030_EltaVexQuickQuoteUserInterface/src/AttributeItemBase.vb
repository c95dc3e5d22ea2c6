' Base class for the WinForms controls that edit one IAttribute: it picks the concrete control for
' an attribute, keeps the child controls' colours, fonts, text and tooltips in step with the
' attribute, and writes user edits back to it. Subclasses create the child controls and call the
' Configure, Attach, Refresh and Update helpers here. Every write goes through UpdateAttribute,
' which sets the value, raises AttributeChanged, then calls the overridable RefreshControls.
' AttributeState remembers the last style applied, so the refresh helpers restyle only when the
' attribute's enabled/valid combination changes. Fonts and tooltips are Shared by every instance.
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports System.ComponentModel
Imports System.Timers

Partial Public MustInherit Class AttributeItemBase
    Inherits UserControl

    ''' <summary>
    ''' Designer constructor, also run first by the main constructor through Me.New, so
    ''' designer-created children exist before any attribute state is set.
    ''' </summary>
    Protected Sub New()
        'this call is required by the Windows form designer
        InitializeComponent()

        ' The tooltips are Shared, so each new instance sets ShowAlways again on the same two
        ' objects; with it set, tips show even when the owning form is not active.
        uxToolTip.ShowAlways = True
        uxDisabledToolTip.ShowAlways = True
    End Sub

    ''' <summary>
    ''' attr must not be Nothing, because HasDynamicLabel is read from it straight away.
    ''' </summary>
    Protected Sub New(attr As IAttribute, enabledAttributesOnly As Boolean)
        Me.New()

        m_attr = attr
        m_enabledAttributesOnly = enabledAttributesOnly

        ' Read once here. Later changes to the attribute's HasDynamicLabel do not change how
        ' RefreshLabel treats the label.
        m_hasDynamicLabel = m_attr.HasDynamicLabel

        m_isRefreshing = False
        m_readonly = False

        m_showLabel = True

        ' ResizeRedraw makes the control repaint on every resize, not only on the newly exposed
        ' area.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)

        'Enable optimized double-buffering on this user control
        Me.SetStyle(ControlStyles.UserPaint Or
                    ControlStyles.AllPaintingInWmPaint Or
                    ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

#Region "Private Constants"

#End Region

#Region "Public Events"

    ''' <summary>
    ''' AttributeChanged is raised by SendAttributeChangedEvent, ShowHelpRequest by OnLabelClick and
    ''' ShowUserWarning by CheckForUserWarning. All are raised synchronously on the calling thread.
    ''' </summary>
    Public Event AttributeChanged(sender As Object, e As AttributeChangedEventArgs)
    Public Event ShowHelpRequest(sender As Object, e As ShowHelpRequestEventArgs)
    Public Event ShowUserWarning(sender As Object, e As ShowUserWarningEventArgs)

#End Region

#Region "Public Event Data"

    ''' <summary>
    ''' Carries the changed attribute and whether the receiver should refresh focus. Both are fixed
    ''' at construction.
    ''' </summary>
    Public NotInheritable Class AttributeChangedEventArgs
        Inherits EventArgs

        Public Sub New(attr As IAttribute, refreshFocus As Boolean)
            m_attr = attr
            m_refreshFocus = refreshFocus
        End Sub

        Public ReadOnly Property Attribute() As IAttribute
            Get
                Return m_attr
            End Get
        End Property

        ''' <summary>
        ''' False whenever the change came through the overloads that take no refreshFocus argument.
        ''' </summary>
        Public ReadOnly Property RefreshFocus() As Boolean
            Get
                Return m_refreshFocus
            End Get
        End Property

#Region "Private Member Variables"

        Private m_attr As IAttribute
        Private m_refreshFocus As Boolean

#End Region

    End Class

    Public NotInheritable Class ShowHelpRequestEventArgs
        Inherits EventArgs

        Public Sub New(attr As IAttribute)
            m_attr = attr
        End Sub

        Public ReadOnly Property Attribute() As IAttribute
            Get
                Return m_attr
            End Get
        End Property

#Region "Private Member Variables"

        Private m_attr As IAttribute

#End Region

    End Class

    ''' <summary>
    ''' The message is passed on unchanged, including its "QQ|" prefix.
    ''' </summary>
    Public NotInheritable Class ShowUserWarningEventArgs
        Inherits EventArgs

        Public Sub New(warningMessage As String)
            m_warningMessage = warningMessage
        End Sub

        Public ReadOnly Property WarningMessage() As String
            Get
                Return m_warningMessage
            End Get
        End Property

#Region "Private Member Variables"

        Private m_warningMessage As String

#End Region

    End Class

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Hidden from designer serialization because it is runtime data; it returns the instance given
    ''' to the constructor.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Attribute() As IAttribute
        Get
            Return m_attr
        End Get
    End Property

    ''' <summary>
    ''' Last style applied by RefreshComboBox, RefreshTextBox or UpdateAttributeFromComboBox. Those
    ''' methods compare against it to skip restyling when nothing changed.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Protected Property AttributeState() As AttributeStates
        Get
            Return m_attributeState
        End Get
        Set
            m_attributeState = Value
        End Set
    End Property

    ''' <summary>
    ''' While True, OnTextBoxValidating does not push text box contents back into the attribute.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Protected Property IsRefreshing() As Boolean
        Get
            Return m_isRefreshing
        End Get
        Set
            m_isRefreshing = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter calls UpdateReadOnly on every assignment, even when the value is unchanged.
    ''' </summary>
    Public Property [ReadOnly]() As Boolean
        Get
            Return m_readonly
        End Get
        Set
            m_readonly = Value
            UpdateReadOnly(m_readonly)
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ShouldBeVisible() As Boolean
        Get
            ' The checks run in order. A hidden MidevioDisplay always wins. A disabled attribute
            ' on a mull subline is hidden when only enabled attributes are wanted. Any
            ' disabled attribute with no value is hidden. Only after that does IsVisible
            ' decide.
            If m_attr IsNot Nothing Then
                If m_attr.MidevioDisplay = False Then
                    Return False
                Else
                    If m_enabledAttributesOnly AndAlso
                       m_attr.ParentLineItem.IsMullSublineItem AndAlso
                       m_attr.IsEnabled = False Then
                        Return False
                    Else
                        If (Not m_attr.IsEnabled) AndAlso
                           String.IsNullOrEmpty(m_attr.Value) Then

                            Return False
                        Else
                            Return m_attr.IsVisible
                        End If
                    End If
                End If
            Else
                ' With no attribute there is nothing to show.
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Only stored here. It takes effect on the next PositionLabelControl or RefreshLabel call.
    ''' </summary>
    Public Property ShowLabel() As Boolean
        Get
            Return m_showLabel
        End Get
        Set
            m_showLabel = Value
        End Set
    End Property

    ''' <summary>
    ''' ShouldBeVisible reads this each time it is queried, so a change affects the next visibility
    ''' check without a rebuild.
    ''' </summary>
    Public Property EnabledAttributesOnly() As Boolean
        Get
            Return (m_enabledAttributesOnly)
        End Get
        Set
            m_enabledAttributesOnly = Value
        End Set
    End Property

#End Region

#Region "Public Enums"

    ''' <summary>
    ''' The four set values are the combinations of enabled/disabled and valid/invalid. NotSet
    ''' matches none of them, so the first refresh always applies a style.
    ''' </summary>
    Protected Enum AttributeStates
        NotSet
        DisabledInvalid
        DisabledValid
        EnabledInvalid
        EnabledValid
    End Enum

#End Region

#Region "Private Member Variables"

    ''' <summary>
    ''' Created lazily by StartUpdateTimer. Its Elapsed handler is added with AddHandler, not a
    ''' Handles clause.
    ''' </summary>
    Private WithEvents m_updateTimer As System.Timers.Timer
    Private m_attr As IAttribute
    ''' <summary>
    ''' Starts as NotSet, which forces the first RefreshComboBox or RefreshTextBox call to set
    ''' colours, Enabled and font.
    ''' </summary>
    Private m_attributeState As AttributeStates
    Private m_enabledAttributesOnly As Boolean
    Private m_hasDynamicLabel As Boolean
    Private m_isRefreshing As Boolean
    Private m_readonly As Boolean
    ''' <summary>
    ''' Set True by the main constructor; read by PositionLabelControl and RefreshLabel.
    ''' </summary>
    Private m_showLabel As Boolean

#End Region

#Region "Private Shared Member Variables"

    Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    Private Shared m_textWidths As New Dictionary(Of String, Integer)(New ComparisonClasses.StringEqualityComparer(StringComparison.OrdinalIgnoreCase))

    ''' <summary>
    ''' Created lazily from the Font of whichever instance first asks for them, and then reused by
    ''' every instance.
    ''' </summary>
    Private Shared m_boldFont As Font = Nothing
    Private Shared m_regularFont As Font = Nothing
    Private Shared m_underlineFont As Font = Nothing
    ''' <summary>
    ''' Both tooltips are given the same text by UpdateToolTip(ctrl, newValue).
    ''' </summary>
    Private Shared uxToolTip As New ToolTip()
    Private Shared uxDisabledToolTip As New DisabledToolTip()

#End Region

#Region "Protected Factory Functions"

    ''' <summary>
    ''' Returns Nothing for any AttributeTypeValue not listed below, and callers must check for
    ''' it. AlwaysSet becomes a pick list only when MIDEVIOOptions is not Nothing.
    ''' </summary>
    Public Shared Function CreateAttributeItemControl(attr As IAttribute, enabledAttributesOnly As Boolean) As AttributeItemBase
        Dim ctrl As AttributeItemBase = Nothing

        ' Display and EnterOnce share the text-only control. LimitedPick and SuggestedPick share
        ' the pick list; UpdateAttributeFromComboBox later treats LimitedPick more strictly.
        Select Case attr.AttributeTypeValue
            Case AttributeTypeValues.AskFor
                ctrl = New AttributeItemAskFor(attr, enabledAttributesOnly)
            Case AttributeTypeValues.Display,
                 AttributeTypeValues.EnterOnce
                ctrl = New AttributeItemTextOnly(attr, enabledAttributesOnly)
            Case AttributeTypeValues.MultiPick
                ctrl = New AttributeItemMultiPick(attr, enabledAttributesOnly)
            Case AttributeTypeValues.LimitedPick,
                 AttributeTypeValues.SuggestedPick
                ctrl = New AttributeItemPickList(attr, enabledAttributesOnly)
            Case AttributeTypeValues.AlwaysSet
                If attr.MIDEVIOOptions Is Nothing Then
                    ctrl = New AttributeItemTextOnly(attr, enabledAttributesOnly)
                Else
                    ctrl = New AttributeItemPickList(attr, enabledAttributesOnly)
                End If
        End Select

        Return ctrl
    End Function

#End Region

#Region "Protected Abstract Functions"

    ''' <summary>
    ''' Read by RefreshControls to set this control's TabStop.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Protected MustOverride ReadOnly Property ShouldBeTabStop() As Boolean

    ''' <summary>
    ''' Called from the ReadOnly setter with the new value.
    ''' </summary>
    Protected MustOverride Sub UpdateReadOnly(newValue As Boolean)
    ''' <summary>
    ''' Used by UpdateAttributeFromComboBox to show or clear the "not in the list" message.
    ''' </summary>
    Protected MustOverride Sub UpdateToolTip(newValue As String)
    ''' <summary>
    ''' Called from OnResize on every resize.
    ''' </summary>
    Protected MustOverride Sub PositionControls()

#End Region

#Region "Protected Functions"

    ''' <summary>
    ''' Each call adds another subscription, so attaching twice makes each handler run twice per
    ''' event.
    ''' </summary>
    Protected Sub AttachTextBoxEventHandlers(ctrl As TextBox)
        AddHandler ctrl.Enter, AddressOf Me.OnTextBoxEnter
        AddHandler ctrl.Leave, AddressOf Me.OnTextBoxLeave

        AddHandler ctrl.Validating, AddressOf Me.OnTextBoxValidating
    End Sub

    'Need a way to do cleanup of add/remove handler that doesn't have side effects
    Protected Sub DetachTextBoxEventHandlers(ctrl As TextBox)
        ' AddressOf on the same instance method produces an equal delegate, so each RemoveHandler
        ' drops one matching subscription added by AttachTextBoxEventHandlers.
        RemoveHandler ctrl.Enter, AddressOf Me.OnTextBoxEnter
        RemoveHandler ctrl.Leave, AddressOf Me.OnTextBoxLeave

        RemoveHandler ctrl.Validating, AddressOf Me.OnTextBoxValidating
    End Sub

    ''' <summary>
    ''' Runs on every RefreshControls call, so a persisting "QQ|" message raises ShowUserWarning
    ''' again on each refresh.
    ''' </summary>
    Protected Sub CheckForUserWarning()
        Dim errorMessage = m_attr.ErrorMessage

        ' The comparison is ordinal and case-insensitive, so "qq|" also matches.
        If Not String.IsNullOrEmpty(errorMessage) AndAlso errorMessage.StartsWith("QQ|", StringComparison.OrdinalIgnoreCase) Then
            RaiseEvent ShowUserWarning(Me, New ShowUserWarningEventArgs(errorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Decides whether the user may type free text or only pick from the list, then applies
    ''' settings shared by all combo boxes.
    ''' </summary>
    Protected Sub ConfigureComboBoxControl(comboBoxCtrl As ExtendedComboBox, autoCompleteMode As AutoCompleteMode)
        'this is the family decision from the histroy; there are no defined standard sizes in ENT (US test team requested changes)
        Dim allowDropDown = True 'used to be environment specific

        ' Restricted to list-only only when the line item uses book code values alone and this
        ' attribute defines a standard size.
        If m_attr.ParentLineItem.UseBookCodeValuesOnly AndAlso m_attr.DefinesStandardSize Then
            allowDropDown = False
        End If

        If allowDropDown = True Then
            comboBoxCtrl.DropDownStyle = ComboBoxStyle.DropDown
            comboBoxCtrl.AutoCompleteSource = AutoCompleteSource.ListItems
            comboBoxCtrl.AutoCompleteMode = autoCompleteMode
        Else
            ' DropDownList allows no typing, so the AutoComplete settings are not applied in this
            ' case.
            comboBoxCtrl.DropDownStyle = ComboBoxStyle.DropDownList
        End If

        comboBoxCtrl.MouseWheelStyle = ExtendedComboBox.MouseWheelStyles.PassToParent
        ' IntegralHeight sizes the drop-down to show only whole items.
        comboBoxCtrl.IntegralHeight = True
    End Sub

    ''' <summary>
    ''' Styles the label as a help link when the attribute has a help file, otherwise as plain text
    ''' with no tooltip.
    ''' </summary>
    Protected Sub ConfigureLabelControl(ctrl As Label)
        ctrl.TextAlign = ContentAlignment.MiddleRight

        If [String].IsNullOrEmpty(m_attr.HelpFile) = True Then
            ctrl.Cursor = Cursors.Default
            ctrl.ForeColor = SystemColors.ControlText

            UpdateToolTip(ctrl, Nothing)
        Else
            ctrl.Cursor = Cursors.Hand
            ctrl.ForeColor = Color.Blue
            ' The underline font is the marker OnLabelClick checks before raising ShowHelpRequest.
            ctrl.Font = GetUnderlineFont()

            UpdateToolTip(ctrl, My.Resources.I18nAttributeItem.ClickHereForHelpOnThisAttribute)
        End If
    End Sub

    Protected Sub AttachLabelControlEventHandlers(ctrl As Label)
        AddHandler ctrl.Click, AddressOf Me.OnLabelClick
    End Sub

    'Need a way to do cleanup of add/remove handler that doesn't have side effects
    Protected Sub DetachLabelControlEventHandlers(ctrl As Label)
        RemoveHandler ctrl.Click, AddressOf Me.OnLabelClick
    End Sub

    ''' <summary>
    ''' Returns the message to display for the attribute, or Nothing. "QQ|" messages are left out
    ''' here because CheckForUserWarning reports them as warnings.
    ''' </summary>
    Protected Function GetAttributeErrorMessage() As String
        Dim errorMessage As String = Nothing

        If m_attr.IsValid = False Then
            Dim attrErrorMessage = m_attr.ErrorMessage

            If String.IsNullOrEmpty(attrErrorMessage) = False AndAlso
               attrErrorMessage.StartsWith("QQ|", StringComparison.CurrentCultureIgnoreCase) = False Then

                errorMessage = attrErrorMessage
            End If
        Else
            ' A valid attribute that was disabled earlier returns its ErrorMessage as is, with no
            ' prefix check.
            If m_attr.WasDisabled Then
                errorMessage = m_attr.ErrorMessage
            End If
        End If

        Return errorMessage
    End Function

    ''' <summary>
    ''' All three font getters follow the same pattern and share their cached fonts with every other
    ''' instance.
    ''' </summary>
    Protected Function GetBoldFont() As Font
        If m_boldFont Is Nothing Then
            m_boldFont = New Font(Font, FontStyle.Bold)
        End If

        Return m_boldFont
    End Function

    Protected Function GetRegularFont() As Font
        If m_regularFont Is Nothing Then
            m_regularFont = New Font(Font, FontStyle.Regular)
        End If

        Return m_regularFont
    End Function

    Protected Function GetUnderlineFont() As Font
        If m_underlineFont Is Nothing Then
            m_underlineFont = New Font(Font, FontStyle.Underline)
        End If

        Return m_underlineFont
    End Function

    ''' <summary>
    ''' Returns the width reserved for the label: half the client width minus one, or 0 when labels
    ''' are hidden. Example: width 301 gives CInt(150.5) = 150 (banker's rounding), so 149.
    ''' </summary>
    Protected Function PositionLabelControl(labelCtrl As Label, labelHeight As Integer) As Integer
        Dim labelWidth As Integer = 0

        If m_showLabel Then
            labelWidth = CInt(Me.ClientRectangle.Width * 0.5) - 1

            If labelCtrl.AutoSize Then
                ' An AutoSize label keeps its own size and is moved so its right edge sits at
                ' labelWidth. Example: labelWidth 149, label 80x20, client height 30 gives x = 69
                ' and y = CInt(10 / 2) - 2 = 3.
                labelCtrl.SetBounds(labelWidth - labelCtrl.Width,
                                    CInt(((ClientRectangle.Height - labelCtrl.Height) / 2)) - 2,
                                    0, 0, BoundsSpecified.Location)
            Else
                ' A fixed-size label fills the whole reserved column from the top-left corner.
                labelCtrl.SetBounds(0, 0, labelWidth, labelHeight)
            End If

            labelCtrl.Visible = True
        Else
            labelWidth = 0
            labelCtrl.Visible = False
        End If

        Return labelWidth
    End Function

    ''' <summary>
    ''' Applies colours, Enabled and font for the attribute's enabled/valid combination, then syncs
    ''' the text. The AttributeState guard skips styling that is already in place.
    ''' </summary>
    Protected Overloads Sub RefreshComboBox(comboBoxCtrl As ExtendedComboBox)
        If (m_attr.IsEnabled = False) AndAlso
           (m_attr.IsValid = False) Then

            ' Disabled and invalid: dark red, disabled, regular font.
            If m_attributeState <> AttributeStates.DisabledInvalid Then
                m_attributeState = AttributeStates.DisabledInvalid

                comboBoxCtrl.BackColor = Color.DarkRed
                comboBoxCtrl.Enabled = False

                comboBoxCtrl.Font = GetRegularFont()
            End If
        ElseIf (m_attr.IsEnabled = False) Then

            If m_attributeState <> AttributeStates.DisabledValid Then
                m_attributeState = AttributeStates.DisabledValid

                comboBoxCtrl.BackColor = SystemColors.Control
                comboBoxCtrl.Enabled = False

                comboBoxCtrl.Font = GetBoldFont()
            End If
        ElseIf (m_attr.IsValid = False) Then

            If m_attributeState <> AttributeStates.EnabledInvalid Then
                m_attributeState = AttributeStates.EnabledInvalid

                comboBoxCtrl.Enabled = True
                comboBoxCtrl.Font = GetRegularFont()
            End If

            ' Background is recomputed on every call, outside the state guard, so an invalid value
            ' that has never been set shows white and only turns red once set.
            If (m_attr.HasBeenSet = False) Then
                comboBoxCtrl.BackColor = SystemColors.Window
            Else
                comboBoxCtrl.BackColor = Color.Red
            End If
        Else
            If m_attributeState <> AttributeStates.EnabledValid Then
                m_attributeState = AttributeStates.EnabledValid

                comboBoxCtrl.Enabled = True
                comboBoxCtrl.Font = GetRegularFont()
            End If

            ' Valid but previously disabled values are flagged yellow on every refresh.
            If (m_attr.WasDisabled = True) Then
                comboBoxCtrl.BackColor = Color.Yellow
            Else
                comboBoxCtrl.BackColor = SystemColors.Window
            End If
        End If

        ' Shows the attribute's value in the combo box.
        If Not String.IsNullOrEmpty(m_attr.Value) Then
            SelectComboBoxValue(comboBoxCtrl)
        End If

        ' When the attribute is empty but the enabled box still holds typed text,
        ' SelectComboBoxValue writes the empty attribute value into the box, clearing that text.
        If [String].IsNullOrEmpty(m_attr.Value) _
            AndAlso comboBoxCtrl IsNot Nothing _
            AndAlso comboBoxCtrl.Enabled _
            AndAlso Not [String].IsNullOrEmpty(comboBoxCtrl.Text) Then
            'if no value has been set fro the attribute and we are enabled and there is a value enterd in the combo box
            'then fashion a combo box selection event
            SelectComboBoxValue(comboBoxCtrl)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list from GetComboBoxItemList, highlights the suggested value and then
    ''' restyles. Text is cleared first so stale text does not survive the rebind.
    ''' </summary>
    Public Overridable Sub RefreshComboBoxDropDownAndValue(cbo As ExtendedComboBox)
        cbo.Text = String.Empty
        cbo.DataSource = GetComboBoxItemList()
        ' Binding a DataSource selects the first item, so the selection is reset before
        ' RefreshComboBox writes the attribute's real value.
        cbo.SelectedIndex = -1

        If Not String.IsNullOrEmpty(Attribute.SuggestedValue) Then
            ' FindStringExact is case-insensitive and returns -1 when there is no match, in which
            ' case nothing is highlighted.
            Dim suggestedIndex = cbo.FindStringExact(Attribute.SuggestedValue)
            If suggestedIndex <> -1 Then
                cbo.SetListItemBackgroundColor(suggestedIndex, Color.LightBlue)
            End If
        End If

        Me.RefreshComboBox(cbo)
    End Sub

    ''' <summary>
    ''' Overrides are expected to refresh their child controls as well; this base part reports "QQ|"
    ''' warnings and updates TabStop.
    ''' </summary>
    Public Overridable Sub RefreshControls()
        CheckForUserWarning()

        Me.TabStop = ShouldBeTabStop
    End Sub

    ''' <summary>
    ''' Shows or hides the label to match ShowLabel and fills its text from the attribute
    ''' description.
    ''' </summary>
    Protected Sub RefreshLabel(labelCtrl As Label)
        'check if they match and if not change
        If Not m_showLabel = labelCtrl.Visible Then
            labelCtrl.Visible = m_showLabel
        End If

        If m_showLabel AndAlso m_attr IsNot Nothing Then
            'check if the attribute has a dynamic description or if the label is empty
            If m_hasDynamicLabel OrElse [String].IsNullOrEmpty(labelCtrl.Text) Then
                ' Trim returns an empty string for Nothing, so a missing description becomes ":".
                ' Example: "Width " becomes "Width:", and "Size:" is left as is.
                Dim description As String = Trim(m_attr.Description)

                If Not description.EndsWith(":") Then
                    description &= ":"
                End If

                labelCtrl.Text = ControlFunctions.CleanAmpersand(description)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the value into the box, then applies a style for the enabled/valid combination,
    ''' restyling only when AttributeState changes.
    ''' </summary>
    Protected Sub RefreshTextBox(textBoxCtrl As TextBox)
        ' Case-insensitive, so a value differing only in case does not overwrite what the user
        ' typed.
        If Not [String].Equals(textBoxCtrl.Text, m_attr.Value, StringComparison.OrdinalIgnoreCase) Then
            textBoxCtrl.Text = m_attr.Value
        End If

        If m_attr.IsEnabled = False AndAlso
           m_attr.IsValid = False Then

            If m_attributeState <> AttributeStates.DisabledInvalid Then
                m_attributeState = AttributeStates.DisabledInvalid

                textBoxCtrl.BackColor = Color.DarkRed
                textBoxCtrl.Enabled = False

                textBoxCtrl.Font = GetRegularFont()
            End If
        ElseIf m_attr.IsEnabled = False Then

            If m_attributeState <> AttributeStates.DisabledValid Then
                m_attributeState = AttributeStates.DisabledValid

                textBoxCtrl.BackColor = SystemColors.Control
                textBoxCtrl.Enabled = False

                textBoxCtrl.Font = GetBoldFont()
            End If
        ElseIf m_attr.IsValid = False Then

            ' An invalid value that has never been set is styled like a valid one, so an untouched
            ' field does not show red.
            If m_attr.HasBeenSet = False Then
                If m_attributeState <> AttributeStates.EnabledValid Then
                    m_attributeState = AttributeStates.EnabledValid

                    textBoxCtrl.BackColor = SystemColors.Window
                    textBoxCtrl.Enabled = True

                    textBoxCtrl.Font = GetRegularFont()
                End If
            ElseIf m_attributeState <> AttributeStates.EnabledInvalid Then
                m_attributeState = AttributeStates.EnabledInvalid

                textBoxCtrl.BackColor = Color.Red
                textBoxCtrl.Enabled = True

                textBoxCtrl.Font = GetRegularFont()
            End If
        Else
            If m_attributeState <> AttributeStates.EnabledValid Then
                m_attributeState = AttributeStates.EnabledValid

                textBoxCtrl.BackColor = SystemColors.Window
                textBoxCtrl.Enabled = True

                textBoxCtrl.Font = GetRegularFont()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the attribute value, possibly Nothing or empty, into the combo box text.
    ''' </summary>
    Protected Sub SelectComboBoxValue(comboBoxCtrl As ExtendedComboBox)
        comboBoxCtrl.Text = m_attr.Value
    End Sub

    Protected Sub SendAttributeChangedEvent()
        Me.SendAttributeChangedEvent(False) 'everywhere else doesn't pass refresh focus fore some reason
    End Sub

    ''' <summary>
    ''' Handlers run first and may change the attribute; RefreshControls then redraws from its state
    ''' at that point.
    ''' </summary>
    Protected Sub SendAttributeChangedEvent(refreshFocus As Boolean)
        RaiseEvent AttributeChanged(Me, New AttributeChangedEventArgs(m_attr, refreshFocus))

        RefreshControls()
    End Sub

    ''' <summary>
    ''' Reuses one timer per instance, creating it and hooking Elapsed on first use.
    ''' </summary>
    Protected Sub StartUpdateTimer()
        If m_updateTimer Is Nothing Then
            m_updateTimer = New System.Timers.Timer()
            ' Interval is in milliseconds. With no SynchronizingObject set, Elapsed runs on a
            ' thread-pool thread, so UI work from there must be marshalled, as
            ' UpdateAttributeFromComboBox does with InvokeRequired.
            m_updateTimer.Interval = 50
            AddHandler m_updateTimer.Elapsed, AddressOf OnUpdateTimerElapsed
        End If

        m_updateTimer.Enabled = True
    End Sub

    Protected Sub StopUpdateTimer()
        If m_updateTimer IsNot Nothing Then
            m_updateTimer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' AutoReset defaults to True, so stopping here makes each Start produce one tick. Overrides
    ''' need to call this base or stop the timer themselves.
    ''' </summary>
    Protected Overridable Sub OnUpdateTimerElapsed(sender As Object, e As ElapsedEventArgs)
        StopUpdateTimer()
    End Sub

    ''' <summary>
    ''' Default empty list; RefreshComboBoxDropDownAndValue binds whatever an override returns.
    ''' </summary>
    Protected Overridable Function GetComboBoxItemList() As List(Of String)
        Return New List(Of String)
    End Function

    Protected Sub UpdateAttribute(newValue As String)
        Me.UpdateAttribute(newValue, False)
    End Sub

    ''' <summary>
    ''' Sets the value as an Equals value entered by the current user with high precedence, then
    ''' raises AttributeChanged and refreshes.
    ''' </summary>
    Protected Sub UpdateAttribute(newValue As String, refreshFocus As Boolean)
        m_attr.SetValue(newValue, OperatorTypes.Equals, MIDEVIOValueSetBy.CurrentUser, PrecedenceTypes.High, String.Empty)

        SendAttributeChangedEvent(refreshFocus)
    End Sub

    Private Delegate Sub UpdateAttributeFromComboBoxDelegate(comboBoxCtrl As ComboBox, refreshFocus As Boolean)

    Protected Sub UpdateAttributeFromComboBox(comboBoxCtrl As ComboBox)
        Me.UpdateAttributeFromComboBox(comboBoxCtrl, False)
    End Sub

    ''' <summary>
    ''' Override points that let subclasses compare something other than the raw combo box text and
    ''' attribute value.
    ''' </summary>
    Protected Overridable Function GetCurrentValueFromComboBox(comboBoxCtrl As ComboBox) As String
        Return comboBoxCtrl.Text
    End Function

    Protected Overridable Function GetCurrentValueFromAttribute() As String
        Return m_attr.Value
    End Function

    ''' <summary>
    ''' Pushes a combo box edit into the attribute. The first matching case wins: empty input,
    ''' unlisted LimitedPick input, a changed value, then a now-valid value.
    ''' </summary>
    Protected Sub UpdateAttributeFromComboBox(comboBoxCtrl As ComboBox, refreshFocus As Boolean)
        'Called when user sets a value in CONTROL
        If comboBoxCtrl.InvokeRequired Then
            ' Re-enters this overload on the control's UI thread. Invoke waits until that call has
            ' finished.
            comboBoxCtrl.Invoke(New UpdateAttributeFromComboBoxDelegate(AddressOf Me.UpdateAttributeFromComboBox), comboBoxCtrl, refreshFocus)
        Else
            Dim value As String = GetCurrentValueFromComboBox(comboBoxCtrl)
            Dim attrValue As String = GetCurrentValueFromAttribute()

            ' Empty input never clears the attribute; the box is reset to the current value and
            ' the caret moved to the start.
            If String.IsNullOrEmpty(value) Then
                'restore the previous value
                comboBoxCtrl.Text = m_attr.Value
                comboBoxCtrl.Select(0, 0)
            ElseIf m_attr.AttributeTypeValue = AttributeTypeValues.LimitedPick AndAlso
                comboBoxCtrl.SelectedIndex = -1 Then
                'if the user selected a value that was not in the list and the the subsequent update failed
                comboBoxCtrl.BackColor = Color.Red
                UpdateToolTip(My.Resources.I18nAttributeItem.TheValueEnteredDoesNotExistInTheListOfValidValues)

                ' Set directly so the next RefreshComboBox sees the state as already applied and
                ' does not restyle the font.
                AttributeState = AttributeStates.EnabledInvalid
            ElseIf Not [String].Equals(value, attrValue, StringComparison.OrdinalIgnoreCase) Then
                'user has selected a new value -> send to MIDEVIO, update + fire changed event
                UpdateAttribute(value, refreshFocus)
            ElseIf (AttributeState = AttributeStates.EnabledInvalid) AndAlso (m_attr.IsValid) Then
                'attribute is now valid, so change color back
                comboBoxCtrl.BackColor = SystemColors.Window
                ' Passing Nothing clears the tooltip message set by the LimitedPick branch.
                UpdateToolTip(Nothing)

                AttributeState = AttributeStates.EnabledValid
            End If
        End If
    End Sub

    ''' <summary>
    ''' Nothing and empty are treated as equal, and the comparison ignores case, so only a real text
    ''' change is written back through UpdateAttribute.
    ''' </summary>
    Protected Sub UpdateAttributeFromTextBox(textBoxCtrl As TextBox)
        Dim value As String = m_attr.Value
        Dim textBoxValue As String = textBoxCtrl.Text

        If value Is Nothing Then
            value = [String].Empty
        End If
        If textBoxValue Is Nothing Then
            textBoxValue = [String].Empty
        End If

        If Not [String].Equals(value, textBoxValue, StringComparison.OrdinalIgnoreCase) Then
            'user has selected a new value -> send to MIDEVIO, update + fire changed event
            UpdateAttribute(textBoxValue)
        End If
    End Sub

    ''' <summary>
    ''' Gives both shared tooltips the same text for ctrl. Nothing removes the tip.
    ''' </summary>
    Protected Overridable Sub UpdateToolTip(ctrl As Control, newValue As String)
        uxToolTip.SetToolTip(ctrl, newValue)
        uxDisabledToolTip.SetToolTip(ctrl, newValue)
    End Sub

#End Region

#Region "Private Functions"

#Region "Event Handlers"

    ''' <summary>
    ''' Only a label styled by ConfigureLabelControl with the underline font raises ShowHelpRequest.
    ''' Any exception goes to HandleException instead of escaping the click.
    ''' </summary>
    Private Sub OnLabelClick(sender As Object, e As EventArgs)
        Try
            Dim labelCtrl = TryCast(sender, Label)

            'if help file is defined it should always be vie clicable even if the attribute is disabled
            If labelCtrl IsNot Nothing AndAlso labelCtrl.Font.Underline = True Then
                RaiseEvent ShowHelpRequest(Me, New ShowHelpRequestEventArgs(m_attr))
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selecting all on entry lets typing replace the whole value.
    ''' </summary>
    Private Sub OnTextBoxEnter(sender As Object, e As EventArgs)
        Try
            Dim ctrlTextBox = DirectCast(sender, TextBox)

            ctrlTextBox.SelectAll()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub OnTextBoxLeave(sender As Object, e As EventArgs)
        Try
            Dim ctrlTextBox = DirectCast(sender, TextBox)

            ctrlTextBox.Select(0, 0)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validating is where a text box edit is committed. Skipping it while IsRefreshing keeps text
    ''' written by refresh code from being sent back as a user change.
    ''' </summary>
    Private Sub OnTextBoxValidating(sender As Object, e As CancelEventArgs)
        Try
            If Not Me.IsRefreshing Then
                Dim ctrlTextBox = DirectCast(sender, TextBox)

                Me.UpdateAttributeFromTextBox(ctrlTextBox)
                ctrlTextBox.Select(0, 0)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The base call runs first so Resize subscribers are notified. Layout errors from
    ''' PositionControls are passed to HandleException.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)

        Try
            PositionControls()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region

#End Region

End Class
