Imports NLog
Imports EltaVex.QuickQuote.Interfaces.Attributer

Imports EltaVex.QuickQuote.UserInterface.ControlFunctions

''' <summary>
''' One titled group box holding a two-column table of attribute item controls. It forwards the
''' items' change, help and warning events with itself as sender.
''' </summary>
Friend Class AttributesGroup : Inherits UserControl

    Private m_groupName As String
    Private m_groupNo As Integer
    ''' <summary>
    ''' Keyed by GetAttributeKey, so enumerating Values gives display order.
    ''' </summary>
    Private m_attrItemControls As SortedList(Of String, AttributeItemBase)

    ' Store a reference to the logger into the object it self
    Private m_logger As Logger = LogManager.GetCurrentClassLogger

    ' This property, when set to true only displays the standard attributes enabled for the control
    Private m_enabledAttributesOnly As Boolean = False

    Private m_readonly As Boolean = False

    Public Event AttributeChanged(sender As Object, e As AttributeChangedEventArgs)
    Public Event ShowHelpRequest(sender As Object, e As ShowHelpRequestEventArgs)

    Public Event ShowUserWarning(sender As Object, e As ShowUserWarningEventArgs)
    Public Sub New(ByVal groupName As String, ByVal groupNumber As Integer, ByVal enabledAttributesOnly As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CreateControls()

        m_groupName = CleanAmpersand(groupName)
        m_groupNo = groupNumber
        m_enabledAttributesOnly = enabledAttributesOnly
        m_attrItemControls = New SortedList(Of String, AttributeItemBase)
        ' The control name comes from the group number, e.g. group 3 gives "AttributesGroup_3".
        Me.Name = String.Format("AttributesGroup_{0}", m_groupNo)
        Me.uxGroupBox.Text = m_groupName

        ' Turn off background painting so no flicker on resize
        Me.SetStyle(ControlStyles.ResizeRedraw, True)

        ' Turn on double buffer so no flicker when any child control paints
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)

    End Sub

    Private Sub CreateControls()

        Me.uxTableLayoutPanel = New TableLayoutPanel
        Me.uxGroupBox = New GroupBox

        Me.uxGroupBox.SuspendLayout()
        ' This calls the version below, which also suspends the group box and table. It needs its
        ' null checks because m_attrItemControls is not yet assigned when the constructor calls
        ' CreateControls.
        Me.SuspendLayout()

        ' TableLayoutPanel
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        ' Auto-sizing and docking to the top let the group's height follow the number of rows.
        Me.uxTableLayoutPanel.AutoSize = True
        Me.uxTableLayoutPanel.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.uxTableLayoutPanel.ColumnCount = 2
        Me.uxTableLayoutPanel.Dock = DockStyle.Top
        Me.uxTableLayoutPanel.RowCount = 1
        Me.uxTableLayoutPanel.TabIndex = 0
        Me.uxTableLayoutPanel.ColumnStyles.Clear()
        Me.uxTableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        Me.uxTableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        Me.uxTableLayoutPanel.RowStyles.Clear()
        Me.uxTableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.AutoSize, 0))

        ' GroupBox
        Me.uxGroupBox.Name = "uxGroupBox"
        Me.uxGroupBox.BackColor = Color.Transparent
        Me.uxGroupBox.AutoSize = True
        Me.uxGroupBox.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.uxGroupBox.Dock = DockStyle.Top
        Me.uxGroupBox.TabStop = False
        Me.uxGroupBox.TabIndex = 1
        Me.uxGroupBox.Controls.Add(Me.uxTableLayoutPanel)

        '' ControlGroupBox
        Me.Controls.Add(Me.uxGroupBox)

        Me.uxGroupBox.ResumeLayout(False)
        ' Together with the group box resume above, this balances both suspends made at the start.
        Me.ResumeLayout(False)

    End Sub

    Public ReadOnly Property GroupName() As String
        Get
            Return m_groupName
        End Get
    End Property
    Public Sub AddAttribute(ByVal attr As IAttribute)
        ' Attributes with a group seq of zero or less are dropped silently and never shown.
        If attr.MIDEVIOGroupSeq <= 0 Then
            Exit Sub
        End If
        ' Duplicates are judged by group seq and attribute ID only, not by group number.
        ' SortedList.Add throws on a repeated key, so the check must come first.
        If AttributeExists(attr) Then
            m_logger.Error("Duplicate attribute GroupNo/SeqNo/ID found!  Attribute: {0}  MIDEVIOGroupNo: {1}  MIDEVIOGroupSeq: {2}  AttributeID: {3}", attr.Name, attr.MIDEVIOGroupNo, attr.MIDEVIOGroupSeq, attr.AttributeID)
            Exit Sub
        End If
        Dim attrTableKey As String = GetAttributeKey(attr)
        Dim attrItemControl As AttributeItemBase = AttributeItemBase.CreateAttributeItemControl(attr, m_enabledAttributesOnly)
        attrItemControl.Font = Me.Font
        attrItemControl.Margin = New Padding(0, 1, 2, 1)
        attrItemControl.BackColor = Color.Transparent


        AddHandler attrItemControl.AttributeChanged, AddressOf OnAttributeItemAttributeChanged
        AddHandler attrItemControl.ShowHelpRequest, AddressOf OnAttributeItemShowHelpRequest
        AddHandler attrItemControl.ShowUserWarning, AddressOf OnAttributeItemShowUserWarning
        ' The new item is only stored here. It joins the table when PositionControls next runs, so
        ' adding after positioning leaves it unplaced until then.
        m_attrItemControls.Add(attrTableKey, attrItemControl)

    End Sub

    Private Shared Function GetAttributeKey(attr As IAttribute) As String
        If attr IsNot Nothing Then
            ' The key is the group seq and attribute ID, each zero-padded to four digits, e.g. seq
            ' 12 and ID 345 give "0012.0345". The padding makes string order match numeric order
            ' up to 9999, which keeps attributes with the same group seq next to each other for
            ' pairing in PositionControls.
            Return attr.MIDEVIOGroupSeq.ToString("0000") & "." & attr.AttributeID.ToString("0000")
        End If
        Return String.Empty
    End Function

    Public Sub RefreshControls()
        Me.SuspendLayout()
        ' This only updates visibility and contents. Rows and pairing are not recomputed, so a
        ' visibility change that affects pairing needs PositionControls.
        For Each attrItemControl As AttributeItemBase In m_attrItemControls.Values
            If attrItemControl.ShouldBeVisible Then
                attrItemControl.Visible = True
                attrItemControl.RefreshControls()
            Else
                attrItemControl.Visible = False
            End If
        Next
        Me.ResumeLayout()
    End Sub

    Private Sub SetControlPositionAndSpan(ByVal ctrl As AttributeItemBase, ByVal row As Integer, ByVal col As Integer, ByVal colSpan As Integer)
        If Not Me.uxTableLayoutPanel.Controls.Contains(ctrl) Then
            Me.uxTableLayoutPanel.Controls.Add(ctrl, col, row)
            ctrl.Dock = DockStyle.Top
            ctrl.AutoSize = True
            ctrl.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Else
            ' A control already in the table is moved rather than added again, so PositionControls
            ' can be rerun after visibility changes.
            uxTableLayoutPanel.SetCellPosition(ctrl, New TableLayoutPanelCellPosition(col, row))
        End If
        ' Span 2 fills both 50% columns for a lone value; span 1 is used for each half of a pair.
        Me.uxTableLayoutPanel.SetColumnSpan(ctrl, colSpan)
    End Sub


    Private m_controlsHaveBeenPositioned As Boolean = False
    ReadOnly Property ControlsHaveBeenPositioned() As Boolean
        Get
            Return m_controlsHaveBeenPositioned
        End Get
    End Property

    Public Sub PositionControls()
        Me.SuspendLayout()
        If m_attrItemControls IsNot Nothing AndAlso m_attrItemControls.Count > 0 Then
            Dim rowNo As Integer = 0
            For i As Integer = 0 To m_attrItemControls.Values.Count - 1
                ' Efficiency caching of this method call
                Dim item As AttributeItemBase = m_attrItemControls.Values(i)
                Dim tempVisible As Boolean = item.ShouldBeVisible
                item.Visible = tempVisible

                Dim item2 As AttributeItemBase
                Dim tempVisible2 As Boolean
                'There does not seem to be a way to insert records into the table, so a separate table is used in the collection
                'object for the primary keys and attribute objects.
                If i < (m_attrItemControls.Values.Count - 1) Then
                    item2 = m_attrItemControls.Values(i + 1)
                    tempVisible2 = item2.ShouldBeVisible
                    item2.Visible = tempVisible2
                Else
                    ' if this is the last control item, then there is no next control item to refer to
                    ' set other values back to default
                    item2 = Nothing
                    tempVisible2 = False
                End If
                ' Only two adjacent items that are both visible and share a group seq go on one
                ' row. With seqs 5, 5, 5 the first two share row 0 and the third gets row 1 at
                ' full width.
                If item2 IsNot Nothing AndAlso tempVisible2 <> False AndAlso tempVisible <> False AndAlso item2.Attribute.MIDEVIOGroupSeq = item.Attribute.MIDEVIOGroupSeq Then
                    ' When two UI Lines share the same group seq, then there are two UI rows in one line, ie two attribute values
                    ' for the same attribute
                    ' If the second line is visible, then show the current label and don't show the label next to next
                    ' also, place the current in column 0 and next in column 1
                    item.ShowLabel = True
                    item2.ShowLabel = False
                    SetControlPositionAndSpan(item, rowNo, 0, 1)
                    SetControlPositionAndSpan(item2, rowNo, 1, 1)
                    ' Moving the loop variable on skips the partner so it is not placed again on
                    ' its own row.
                    i = i + 1
                Else
                    ' When two UI Lines do not share the same group seq, then there is one UI Row, ie one attribute value
                    ' If the current line is visible, show the label, put the line in the first column, and second column is blank
                    item.ShowLabel = True
                    SetControlPositionAndSpan(item, rowNo, 0, 2)
                End If
                ' increment the UI row number
                rowNo = rowNo + 1
                ' for internal .net reasons, the tab index must increment by 1 for each control
                item.TabIndex = i
            Next
        End If
        With Me
            ' Set even when there are no items to place.
            m_controlsHaveBeenPositioned = True
        End With


        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' True if any item should be shown; an empty group gives False.
    ''' </summary>
    ReadOnly Property ShouldBeVisible() As Boolean
        Get
            For Each attrItemControl As AttributeItemBase In m_attrItemControls.Values
                If attrItemControl.ShouldBeVisible Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Function AttributeExists(ByVal attr As IAttribute) As Boolean
        Return m_attrItemControls.ContainsKey(GetAttributeKey(attr))
    End Function

    Private Sub OnAttributeItemAttributeChanged(ByVal sender As Object, ByVal e As AttributeItemBase.AttributeChangedEventArgs)
        Try
            ' Re-raised with the group as sender. An exception from a listener is logged and
            ' handled here instead of going back into the item control.
            RaiseEvent AttributeChanged(Me, New AttributeChangedEventArgs(e.Attribute, e.RefreshFocus))
        Catch ex As System.Exception
            'Show a user message, log an error and continue.
            m_logger.ErrorException(String.Empty, ex)
            HandleException(ex)
        End Try
    End Sub
    Private Sub OnAttributeItemShowHelpRequest(ByVal sender As Object, ByVal e As AttributeItemBase.ShowHelpRequestEventArgs)
        Try
            RaiseEvent ShowHelpRequest(Me, New ShowHelpRequestEventArgs(e.Attribute))
        Catch ex As System.Exception
            'Show a user message, log an error and continue.
            m_logger.ErrorException(String.Empty, ex)
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called from Dispose. Handlers are removed before each item is disposed, so a disposing item
    ''' cannot raise events into this group. The positioned flag is not reset.
    ''' </summary>
    Sub Clear()
        ' Removed the Suspend/ResumeLayout call.  Was causing problems.  
        uxTableLayoutPanel.Controls.Clear()
        For Each attrItemControl As AttributeItemBase In m_attrItemControls.Values
            RemoveHandler attrItemControl.AttributeChanged, AddressOf OnAttributeItemAttributeChanged
            RemoveHandler attrItemControl.ShowHelpRequest, AddressOf OnAttributeItemShowHelpRequest
            RemoveHandler attrItemControl.ShowUserWarning, AddressOf OnAttributeItemShowUserWarning
            attrItemControl.Dispose()
        Next
        m_attrItemControls.Clear()
    End Sub

    Private Sub OnAttributeItemShowUserWarning(ByVal sender As Object, ByVal e As AttributeItemBase.ShowUserWarningEventArgs)
        Try
            RaiseEvent ShowUserWarning(Me, New ShowUserWarningEventArgs(e.WarningMessage))
        Catch ex As System.Exception
            'Show a user message, log an error and continue.
            m_logger.ErrorException(String.Empty, ex)
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Control.SuspendLayout is not overridable, so this hides it. Only calls made through an
    ''' AttributesGroup reference reach the children.
    ''' </summary>
    Public Sub SuspendLayout()
        MyBase.SuspendLayout()
        If uxGroupBox IsNot Nothing Then uxGroupBox.SuspendLayout()
        If uxTableLayoutPanel IsNot Nothing Then uxTableLayoutPanel.SuspendLayout()
        If m_attrItemControls IsNot Nothing Then
            For Each attrItemControl As AttributeItemBase In m_attrItemControls.Values
                attrItemControl.SuspendLayout()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Resumes in the reverse order of SuspendLayout: items first, then table, group box and this
    ''' control.
    ''' </summary>
    Public Overloads Sub ResumeLayout()
        If m_attrItemControls IsNot Nothing Then
            For Each attrItemControl As AttributeItemBase In m_attrItemControls.Values
                attrItemControl.ResumeLayout()
            Next
        End If
        If uxTableLayoutPanel IsNot Nothing Then uxTableLayoutPanel.ResumeLayout()
        If uxGroupBox IsNot Nothing Then uxGroupBox.ResumeLayout()
        MyBase.ResumeLayout()
    End Sub
    Public Overloads Sub ResumeLayout(performLayout As Boolean)
        If m_attrItemControls IsNot Nothing Then
            For Each attrItemControl As AttributeItemBase In m_attrItemControls.Values
                attrItemControl.ResumeLayout(performLayout)
            Next
        End If
        If uxTableLayoutPanel IsNot Nothing Then uxTableLayoutPanel.ResumeLayout(performLayout)
        If uxGroupBox IsNot Nothing Then uxGroupBox.ResumeLayout(performLayout)
        MyBase.ResumeLayout(performLayout)
    End Sub


    ''' <summary>
    ''' Only items already added get the new value. AddAttribute does not pass this flag, so items
    ''' added afterwards keep their own setting.
    ''' </summary>
    Public Property [ReadOnly]() As Boolean
        Get
            Return m_readonly
        End Get

        Set(ByVal Value As Boolean)
            m_readonly = Value
            For Each attrItemControl As AttributeItemBase In m_attrItemControls.Values
                attrItemControl.ReadOnly = m_readonly
            Next
        End Set
    End Property


    ''' <summary>
    ''' This property defines if only the enabled for control attributes should be displayed.
    ''' </summary>
    Public Property EnabledAttributesOnly() As Boolean
        Get
            Return m_enabledAttributesOnly
        End Get

        Set(ByVal Value As Boolean)
            ' Items added later also get this value through AddAttribute.
            m_enabledAttributesOnly = Value
            For Each attrItemControl As AttributeItemBase In m_attrItemControls.Values
                attrItemControl.EnabledAttributesOnly = Value
            Next
        End Set
    End Property

    Public NotInheritable Class ShowUserWarningEventArgs : Inherits EventArgs
        Private m_warningMessage As String

        Public Sub New(ByVal warningMessage As String)
            m_warningMessage = warningMessage
        End Sub

        Public ReadOnly Property WarningMessage() As String
            Get
                Return m_warningMessage
            End Get
        End Property
    End Class

    Public NotInheritable Class ShowHelpRequestEventArgs : Inherits EventArgs
        Private m_attr As IAttribute

        Public Sub New(ByVal attr As IAttribute)
            m_attr = attr
        End Sub

        Public ReadOnly Property Attribute() As IAttribute
            Get
                Return m_attr
            End Get
        End Property
    End Class


    Public NotInheritable Class AttributeChangedEventArgs : Inherits EventArgs
        Private m_attr As IAttribute
        Private m_refreshFocus As Boolean
        Public Sub New(ByVal attr As IAttribute, ByVal refreshFocus As Boolean)
            m_attr = attr
            m_refreshFocus = refreshFocus
        End Sub

        Public ReadOnly Property Attribute() As IAttribute
            Get
                Return m_attr
            End Get
        End Property

        Public ReadOnly Property RefreshFocus() As Boolean
            Get
                Return m_refreshFocus
            End Get
        End Property

    End Class
End Class
