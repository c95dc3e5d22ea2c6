Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports NLog

Public Partial Class AttributeItemMultiPick : Inherits AttributeItemBase
    ' Define the static logger for this class.
    Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors and Disposers "
    ''' <summary>
    ''' CreateControls must run before the configure, attach and read-only calls, because they all
    ''' use the label and list view it creates. The control name joins the attribute name and ID, so
    ''' "Colour" with ID 12 gives "Colour-12".
    ''' </summary>
    Public Sub New(attr As IAttribute, enabledAttributesOnly As Boolean)
        MyBase.New(attr, enabledAttributesOnly)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Create controls
        CreateControls()

        ' Configure controls
        ConfigureLabelControl(uxLabel)

        ' Attach control event handlers
        AttachLabelControlEventHandlers(uxLabel)

        ' Set control run-time states
        UpdateReadOnly([ReadOnly])

        ' Call Control Variants for Run Time Minimum Size
        MinimumSize = New Size(100, 40)

        ' Set control name
        Name = Attribute.Name & "-" & Attribute.AttributeID.ToString()
    End Sub
#End Region

#Region " Create Controls "
    Private Sub CreateControls()
        ' Create Generated Label Control
        uxLabel = New Label With {.Name = NameOf(uxLabel)}

        ' Create Control Data
        uxColumnHeader = New ColumnHeader

        ' Create Generated Control
        uxListView = New ExtendedListView With {
           .CheckBoxes = True
        }
        uxListView.Columns.AddRange(New ColumnHeader() {uxColumnHeader})
        uxListView.HeaderStyle = ColumnHeaderStyle.None
        uxListView.Name = NameOf(uxListView)
        uxListView.ReadOnly = False
        ' With scrolling off, PositionControls must make the list tall enough to show every item.
        uxListView.Scrollable = False
        uxListView.UseCompatibleStateImageBehavior = False
        uxListView.View = System.Windows.Forms.View.Details

        ' Add created controls
        SuspendLayout()
        Controls.Add(uxListView)
        Controls.Add(uxLabel)
        ResumeLayout(False)
    End Sub
#End Region

#Region " Control Data Management "
    ''' <summary>
    ''' Rebuilds the rows from MIDEVIOOptions on each call, with one row per enabled option. The caller
    ''' must set IsRefreshing first, so that setting item.Checked here is not treated as a user
    ''' change in uxListView_ItemChecked.
    ''' </summary>
    Private Sub PopulateListViewFromPickList()
        ' Store original number of items 
        Dim origItemCount As Integer = uxListView.Items.Count

        ' Begin adding items
        uxListView.BeginUpdate()

        ' Clear all items from list view
        With uxListView.Items
            .Clear()

            ' Loop through attribute MIDEVIO options
            Dim opt As IOption
            For Each opt In Attribute.MIDEVIOOptions
                If opt.IsEnabled Then
                    ' Add item setting in both key and text
                    Dim item As ListViewItem = .Add(opt.Setting, opt.Setting, "")

                    ' Update checked state
                    item.Checked = opt.IsSelected

                    ' Store setting in item text
                    item.Text = opt.Setting

                    ' Set tool tip
                    item.ToolTipText = item.Text
                End If

                ' A disabled option gets no row, so the user could not clear it. Any selection it
                ' still holds is removed here instead.
                If Not opt.IsEnabled AndAlso opt.IsSelected Then
                    Attribute.UnSetValue(opt.SetCode, OperatorTypes.EqualTo, MIDEVIOValueSetBy.User, PrecedenceTypes.Normal, String.Empty)
                End If

            Next
        End With

        ' Stop adding items
        uxListView.EndUpdate()

        ' Store revised number of items
        Dim revItemCount As Integer = uxListView.Items.Count

        ' Do we need to re-position controls?
        If origItemCount <> revItemCount Then
            ' The height depends only on the item count, so layout is skipped when the count is
            ' unchanged.
            PositionControls()
        End If
    End Sub
#End Region

#Region " Position Controls "
    Protected Overrides Sub PositionControls()
        ' Declare local vars
        Dim listViewHeight As Integer = 0
        Dim labelWidth As Integer

        ' Determine label ctrl width
        labelWidth = PositionLabelControl(uxLabel, 20)

        ' Calculate ListView height based on first item
        If uxListView.Items.Count > 0 Then
            ' Every row is assumed to be as tall as the first. For example, 5 rows of 17 px give
            ' 85, and a 4 px border added below makes 89.
            listViewHeight = uxListView.Items(0).Bounds.Height * uxListView.Items.Count
        End If

        ' Adjust list view height to include header of list view (if present)
        listViewHeight += uxListView.Height - uxListView.ClientSize.Height

        ' Determine width of list view
        Dim listViewWidth As Integer = Me.DisplayRectangle.Width - labelWidth

        ' Bounds the list view
        uxListView.SetBounds(labelWidth, 0, listViewWidth, listViewHeight)

        ' Set width of 1st column
        uxListView.Columns(0).Width = uxListView.ClientRectangle.Width

        ' Adjust to required bounds
        MinimumSize = New Size(100, listViewHeight)
    End Sub
#End Region

#Region " Refresh Controls "
    ''' <summary>
    ''' IsRefreshing stays set while the list is rebuilt, so restoring the check states does not
    ''' write back to the attribute.
    ''' </summary>
    Public Overrides Sub RefreshControls()
        ' Set refresh flag
        Me.IsRefreshing = True

        ' Refresh Label
        RefreshLabel(uxLabel)

        ' Populate the list view with the pick list values
        PopulateListViewFromPickList()

        ' Refresh List View
        RefreshListView()

        ' Refresh tool tip
        RefreshToolTip()

        ' Flag as done refreshing controls
        Me.IsRefreshing = False

        ' Pass on to base class
        MyBase.RefreshControls()
    End Sub

    ''' <summary>
    ''' AttributeState holds the last state applied, so Enabled and BackColor change only on a
    ''' transition. Disabled takes precedence over invalid.
    ''' </summary>
    Private Sub RefreshListView()
        ' Check states
        If Not Attribute.IsEnabled Then
            ' Refresh state?
            If AttributeState <> AttributeStates.DisabledValid Then
                ' Update state
                AttributeState = AttributeStates.DisabledValid

                ' Refresh list view
                uxListView.Enabled = False
                uxListView.BackColor = SystemColors.Control
            End If
        ElseIf Not Attribute.IsValid Then
            ' Refresh state?
            If AttributeState <> AttributeStates.EnabledInvalid Then
                ' Update state
                AttributeState = AttributeStates.EnabledInvalid

                ' Refresh list view
                uxListView.Enabled = True
                uxListView.BackColor = Color.Red
            End If
        Else
            ' Refresh state?
            If AttributeState <> AttributeStates.EnabledValid Then
                ' Update state
                AttributeState = AttributeStates.EnabledValid

                ' Refresh list view
                uxListView.Enabled = True
                uxListView.BackColor = SystemColors.Window
            End If
        End If
    End Sub

    Private Sub RefreshToolTip()
        ' Update tool tip on controls
        UpdateToolTip(uxListView, GetAttributeErrorMessage)
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' Only Enabled matters here, so a read-only list stays a tab stop.
    ''' </summary>
    Protected Overrides ReadOnly Property ShouldBeTabStop As Boolean
        Get
            ' We should be a tab stop when the list view is visible and enabled
            Return uxListView.Enabled
        End Get
    End Property
#End Region

#Region " Attach/Detach Control Events "
    Protected Overrides Sub UpdateReadOnly(newValue As Boolean)
        ' Set the read only property on the list view
        uxListView.ReadOnly = newValue
    End Sub

    Protected Overrides Sub UpdateToolTip(newValue As String)
        ' Update tool tip
        UpdateToolTip(uxListView, newValue)
    End Sub
#End Region

#Region " Control Event Handlers "
    ''' <summary>
    ''' Items are matched to options by their text, which holds the option Setting. A value is
    ''' written and the change event raised only when the check differs from the option's
    ''' IsSelected.
    ''' </summary>
    Private Sub uxListView_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles uxListView.ItemChecked
        Try
            ' Make sure event not fired from refresh
            If e.Item IsNot Nothing AndAlso Not Me.IsRefreshing Then
                ' Set local vars
                Dim opt As IOption = Me.Attribute.MIDEVIOOptions(e.Item.Text)

                ' Set/unset state?
                If opt.IsSelected <> e.Item.Checked Then
                    ' Is checked?
                    If e.Item.Checked Then
                        Me.Attribute.SetValue(opt.SetCode, OperatorTypes.EqualTo, MIDEVIOValueSetBy.User, PrecedenceTypes.Normal, String.Empty)
                    Else
                        Me.Attribute.UnSetValue(opt.SetCode, OperatorTypes.EqualTo, MIDEVIOValueSetBy.User, PrecedenceTypes.Normal, String.Empty)
                    End If

                    ' Update took place
                    SendAttributeChangedEvent()
                End If
            End If
        Catch ex As Exception
            ' Log or examine exception
            HandleException(ex)
        End Try
    End Sub
#End Region

End Class
