' Builds and maintains a panel of attribute groups for one line item. InitializeObject clears the
' old groups and filters the item's public attributes by group number, display style and
' inheritance. It then creates one AttributesGroup per group number, kept in a SortedList so the
' groups land in table rows in ascending number order. The AttributeChanged, ShowHelpRequest and
' ShowUserWarning events of each group are re-raised by the panel with itself as sender. Clear
' detaches those handlers and disposes the groups, so it runs before every rebuild and on dispose,
' while RefreshControls re-shows, positions and refreshes the existing groups without rebuilding
' them.
#Region " Imports "

Imports System.ComponentModel
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports NLog

#End Region

Partial Friend Class AttributesPanel

#Region " Public Methods "

  ''' <summary>
  ''' Defaults showInheritableAttributes to True, so attributes that do not permit inheritance are
  ''' still shown.
  ''' </summary>
  Public Sub InitializeObject(ByVal lineitem As ILineItem, ByVal showHeader As Boolean, ByVal headerText As String, ByVal displayStyle As AttributeDisplayStyles, ByVal enabledAttributesOnly As Boolean)
    Me.InitializeObject(lineitem, showHeader, headerText, displayStyle, enabledAttributesOnly, True)
  End Sub

  ''' <summary>
  ''' Settings and header are applied before the Nothing check, so a Nothing line item leaves an
  ''' empty panel that still shows the header and keeps the given style and flags.
  ''' </summary>
  Public Sub InitializeObject(ByVal lineitem As ILineItem, ByVal showHeader As Boolean, ByVal headerText As String, ByVal displayStyle As AttributeDisplayStyles, ByVal enabledAttributesOnly As Boolean, ByVal showInheritableAttributes As Boolean)
    Me.Clear()
    m_lineItem = lineitem
    m_displayStyle = displayStyle
    Me.ShowHeader = showHeader
    Me.HeaderText = headerText
    m_enabledAttributesOnly = enabledAttributesOnly
    m_showInheritableAttributes = showInheritableAttributes

    If lineitem Is Nothing Then
      Return
    End If

    ' Repaint and table layout are held off while groups are built and added, and both are
    ' restored at the end of this method.
    Me.SetControlRepaint(False)

    Me.uxTableLayoutPanel.SuspendLayout()

    Dim useThisGroup As Boolean
    Dim oAttributesGroup As AttributesGroup
    Dim groupRowIndex As Integer

    'loop thru the attributes to group them properly and make the controls
    For Each attr As IAttribute In lineitem.MIDEVIOAttributes
      ' Only public attributes with a group number above zero are candidates, and the rest never
      ' get a group. For example, group 3 passes under OddGroupNumbers because IsEven(3) is False,
      ' while under EvenGroupNumbers it is skipped.
      If attr.IsPublic Then
        Select Case attr.MIDEVIOGroupNo > 0
          Case True
            'cool..this one has a valid group number

            If Not attr.PermitInheritance AndAlso Not m_showInheritableAttributes Then
              useThisGroup = False
            Else

              Select Case displayStyle
                Case AttributeDisplayStyles.AllAttributes
                  useThisGroup = True
                Case AttributeDisplayStyles.EvenGroupNumbers
                  useThisGroup = IsEven(attr.MIDEVIOGroupNo)
                Case AttributeDisplayStyles.OddGroupNumbers
                  useThisGroup = Not IsEven(attr.MIDEVIOGroupNo)
                Case Else
                  useThisGroup = False
              End Select
            End If

          Case Else
            useThisGroup = False

        End Select

        If useThisGroup Then

          Dim strKey = Me.KeyFromGroupNumber(attr.MIDEVIOGroupNo)

          ' The first attribute seen for a group number creates the group with its MIDEVIOGroupName.
          ' Later attributes with the same number join that group, whatever their own group
          ' name.
          If Not m_attrGroupControls.ContainsKey(strKey) Then
            oAttributesGroup = New AttributesGroup(attr.MIDEVIOGroupName, attr.MIDEVIOGroupNo, m_enabledAttributesOnly)
            oAttributesGroup.AutoSize = True
            oAttributesGroup.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
            oAttributesGroup.BackColor = Color.Transparent

            ' Layout of a new group stays suspended while attributes are added to it, and the
            ' placement loop below resumes it once for each group.
            oAttributesGroup.SuspendLayout()

            'add control to list
            m_attrGroupControls.Add(strKey, oAttributesGroup)

            'handle events
            AddHandler oAttributesGroup.AttributeChanged, AddressOf Me.OnAttributesGroupAttributeChanged
            AddHandler oAttributesGroup.ShowHelpRequest, AddressOf Me.OnAttributesGroupShowHelpRequest
            AddHandler oAttributesGroup.ShowUserWarning, AddressOf Me.OnAttributesGroupShowUserWarning

          Else
            oAttributesGroup = m_attrGroupControls(strKey)
          End If
          oAttributesGroup.AddAttribute(attr)
        End If
      End If
    Next

    ' ReadOnly is pushed before RefreshControls so the refreshed controls reflect it, and groups
    ' that should not be visible are not refreshed here.
    For Each oAttributesGroup In m_attrGroupControls.Values
      oAttributesGroup.[ReadOnly] = m_readonly
      If oAttributesGroup.ShouldBeVisible Then
        oAttributesGroup.RefreshControls()
      End If
    Next

    ' Rows start at 1 and follow the SortedList key order, so groups 2, 5 and 12 (keys 0002, 0005,
    ' 0012) go into rows 1, 2 and 3, and row 0 is not used by this loop. Hidden groups still get a
    ' row.
    groupRowIndex = 1
    For Each oAttributesGroup In m_attrGroupControls.Values
      If Not oAttributesGroup.ShouldBeVisible Then
        oAttributesGroup.Visible = False
      Else
        oAttributesGroup.PositionControls()
        oAttributesGroup.Visible = True
      End If

      oAttributesGroup.Dock = DockStyle.Top
      oAttributesGroup.ResumeLayout()
      Me.uxTableLayoutPanel.Controls.Add(oAttributesGroup, 0, groupRowIndex)
      groupRowIndex += 1
    Next
    Me.uxTableLayoutPanel.ResumeLayout()
    Me.SetControlRepaint(True)
  End Sub

  ''' <summary>
  ''' Removes each group from the table, detaches the three handlers added in InitializeObject and
  ''' disposes the group, then empties the list. The Finally drops the line item even when a step
  ''' throws, and the exception is rethrown unchanged.
  ''' </summary>
  Public Sub Clear()
    Try
      For Each oAttributesGroup In m_attrGroupControls.Values
        Me.uxTableLayoutPanel.Controls.Remove(oAttributesGroup)
        'kill the control
        RemoveHandler oAttributesGroup.AttributeChanged, AddressOf Me.OnAttributesGroupAttributeChanged
        RemoveHandler oAttributesGroup.ShowHelpRequest, AddressOf Me.OnAttributesGroupShowHelpRequest
        RemoveHandler oAttributesGroup.ShowUserWarning, AddressOf Me.OnAttributesGroupShowUserWarning
        oAttributesGroup.Dispose()
      Next
      m_attrGroupControls.Clear()
    Catch ex As Exception
      Throw
    Finally
      m_lineitem = Nothing
    End Try
  End Sub

  Public Sub RefreshControls()
    ' A Static local in an instance method is kept per panel, so this flag stops a nested call on
    ' the same panel from running the body again.
    Static ReEntrant As Boolean

    If ReEntrant Then Return

    ReEntrant = True

    ' The vertical scroll offset is captured before the layout changes and put back afterwards,
    ' while an offset of 0 is left as the layout sets it.
    Dim nScrollPosition As Integer = Me.VerticalScroll.Value
    Me.SetControlRepaint(False)
    Me.SuspendLayout()

    'if we have a header then check to see if we need to show it.
    If uxHeaderLabel.Visible Then
      If String.IsNullOrEmpty(uxHeaderLabel.Text) Then
        uxHeaderLabel.Visible = False
      End If
    End If
    For Each oAttributesGroup As AttributesGroup In m_attrGroupControls.Values
      If Not oAttributesGroup.ShouldBeVisible Then
        oAttributesGroup.Visible = False
      Else
        ' Groups are positioned once, and later refreshes skip PositionControls when the group
        ' reports ControlsHaveBeenPositioned.
        If Not oAttributesGroup.ControlsHaveBeenPositioned Then
          oAttributesGroup.PositionControls()
        End If
        oAttributesGroup.RefreshControls()
        oAttributesGroup.Visible = True
      End If
    Next


    Me.ResumeLayout()
    Me.SetControlRepaint(True)

    If nScrollPosition > 0 Then Me.VerticalScroll.Value = nScrollPosition

    ReEntrant = False
  End Sub

#End Region 'Methods

#Region " Private Shared Methods "

  ''' <summary>
  ''' Only called with group numbers above zero. For example, 4 Mod 2 = 0 gives True and 7 Mod 2 = 1
  ''' gives False.
  ''' </summary>
  Private Shared Function IsEven(ByVal value As Integer) As Boolean
    Return (value Mod 2) = 0
  End Function

#End Region 'Shared Methods

#Region " Public Sub New "

  Public Sub New()
    Me.InitializeComponent()
    m_attrGroupControls = New SortedList(Of String, AttributesGroup)

    ' Redraws on resize and paints through OnPaint with double buffering, so the panel paints its
    ' whole background itself.
    Me.SetStyle(System.Windows.Forms.ControlStyles.ResizeRedraw, True)
    Me.SetStyle(System.Windows.Forms.ControlStyles.UserPaint Or System.Windows.Forms.ControlStyles.AllPaintingInWmPaint Or System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer, True)

  End Sub

#End Region 'Constructors

#Region " Private Methods "

  ''' <summary>
  ''' Pads to four digits so the SortedList's string order matches numeric order: 9 becomes 0009 and
  ''' sorts before 0010. Numbers above 9999 give longer keys that no longer sort numerically.
  ''' </summary>
  Private Function KeyFromGroupNumber(ByVal groupNumber As Integer) As String
    Return groupNumber.ToString("0000")
  End Function

#End Region 'Methods

#Region " Private Instance Fields "

  Private m_logger As Logger = LogManager.GetCurrentClassLogger()
  Private m_lineitem As ILineItem
  ''' <summary>
  ''' Group controls keyed by KeyFromGroupNumber. The list holds only the groups built by the last
  ''' InitializeObject, and Clear empties it.
  ''' </summary>
  Private m_attrGroupControls As SortedList(Of String, AttributesGroup)
  Private m_headerVisible As Boolean = True
  Private m_displayStyle As AttributeDisplayStyles
  Private m_enabledAttributesOnly As Boolean = False
  Private m_readonly As Boolean = False
  Private m_showInheritableAttributes As Boolean = True

#End Region 'Instance fields

#Region " Properties "

  Public Delegate Sub AttributeChangedEventHandler(ByVal sender As Object, ByVal e As AttributeChangedEventArgs)

  Public Delegate Sub ShowHelpRequestEventHandler(ByVal sender As Object, ByVal e As ShowHelpRequestEventArgs)

  Public Delegate Sub ShowUserWarningEventHandler(ByVal sender As Object, ByVal e As ShowUserWarningEventArgs)

  Public Event AttributeChanged As AttributeChangedEventHandler

  Public Event ShowHelpRequest As ShowHelpRequestEventHandler

  Public Event ShowUserWarning As ShowUserWarningEventHandler

  Public Enum AttributeDisplayStyles
    AllAttributes
    OddGroupNumbers
    EvenGroupNumbers
  End Enum

  ''' <summary>
  ''' Suspends both this control and the inner table, so callers pair it with one of the
  ''' ResumeLayout overloads here, which resume the table first.
  ''' </summary>
  Public Sub SuspendLayout()
    MyBase.SuspendLayout()
    Me.uxTableLayoutPanel.SuspendLayout()
  End Sub

  Public Overloads Sub ResumeLayout()
    Me.uxTableLayoutPanel.ResumeLayout()
    MyBase.ResumeLayout()
  End Sub

  Public Overloads Sub ResumeLayout(ByVal performLayout As Boolean)
    Me.uxTableLayoutPanel.ResumeLayout(performLayout)
    MyBase.ResumeLayout(performLayout)
  End Sub

  ''' <summary>
  ''' The value is pushed to the groups that exist when it is set, and InitializeObject gives it to
  ''' the groups it builds.
  ''' </summary>
  Public Property [ReadOnly] As Boolean
    Get
      Return m_readonly
    End Get
    Set(ByVal value As Boolean)
      m_readonly = value
      For Each attgrp As AttributesGroup In m_attrGroupControls.Values
        attgrp.[ReadOnly] = m_readonly
      Next
    End Set
  End Property

  ''' <summary>
  ''' Pushed to existing groups at once. InitializeObject overwrites it with its own
  ''' enabledAttributesOnly argument before building groups.
  ''' </summary>
  Public Property EnabledAttributesOnly As Boolean
    Get
      Return m_enabledAttributesOnly
    End Get
    Set(ByVal value As Boolean)
      m_enabledAttributesOnly = value
      For Each attGrp As AttributesGroup In m_attrGroupControls.Values
        attGrp.EnabledAttributesOnly = value
      Next
    End Set
  End Property

  ''' <summary>
  ''' Setting it changes no existing group, and each InitializeObject call overwrites it with its
  ''' showInheritableAttributes argument.
  ''' </summary>
  Public Property InheritanceAttributes As Boolean
    Get
      Return m_showInheritableAttributes
    End Get
    Set(value As Boolean)
      m_showInheritableAttributes = value
    End Set
  End Property

  <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
  Public Property HeaderText As String
    Get
      Return uxHeaderLabel.Text
    End Get
    Set(ByVal value As String)
      uxHeaderLabel.Text = value
    End Set
  End Property

  <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
  Public Property ShowHeader As Boolean
    Get
      Return m_headerVisible
    End Get
    Set(ByVal value As Boolean)
      uxHeaderLabel.Visible = value
      m_headerVisible = value
    End Set
  End Property

  Public ReadOnly Property LineItem As ILineItem
    Get
      Return m_lineitem
    End Get
  End Property

#End Region 'Properties

#Region " Protected Methods "

  ''' <summary>
  ''' With visual styles on and the default Control back color, the clip area is filled with the
  ''' theme's Edit fill color, using state 4 when disabled and 1 otherwise, and an empty theme color
  ''' leaves the area unpainted. In any other case the area is filled with BackColor.
  ''' </summary>
  Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    'NOTE: have to deal with VS's toolstripcontainer temporarily changing the parent and causing problems.
    'don't use the parent color if we are windows classic or off.
    If Skybound.VisualStyles.ThemeInformation.VisualStylesEnabled AndAlso Me.BackColor.Equals(SystemColors.Control) Then
      Dim iState As Integer = 0
      If Not Enabled Then
        iState = 4
      Else
        iState = 1
      End If
      Dim fillColor As Color = Skybound.VisualStyles.ThemePaint.GetColor(Me, Skybound.VisualStyles.ThemeClasses.Edit, 1, iState, Skybound.VisualStyles.ThemeColor.FillColor)
      If Not fillColor.IsEmpty Then
        Using oBrush As New SolidBrush(fillColor)
          e.Graphics.FillRectangle(oBrush, e.ClipRectangle)
        End Using
      End If
    Else
      Using oBrush As New SolidBrush(Me.BackColor)
        e.Graphics.FillRectangle(oBrush, e.ClipRectangle)
      End Using
    End If
  End Sub

#End Region

#Region "  Event Inplementations  "

  ''' <summary>
  ''' Panel-level copy of the group's change data, so listeners depend only on the panel's own event
  ''' types.
  ''' </summary>
  Public NotInheritable Class AttributeChangedEventArgs
    Inherits EventArgs

    Public Sub New(ByVal attr As IAttribute, ByVal refreshFocus As Boolean)
      m_attr = attr
      m_refreshFocus = refreshFocus
    End Sub

    Public ReadOnly Property Attribute As IAttribute
      Get
        Return m_attr
      End Get
    End Property

    Public ReadOnly Property RefreshFocus As Boolean
      Get
        Return m_refreshFocus
      End Get
    End Property

    Private m_attr As IAttribute
    Private m_refreshFocus As Boolean

  End Class

  Public NotInheritable Class ShowHelpRequestEventArgs
    Inherits EventArgs

    Public Sub New(ByVal attr As IAttribute)
      m_attr = attr
    End Sub

    Public ReadOnly Property Attribute As IAttribute
      Get
        Return m_attr
      End Get
    End Property

    Private m_attr As IAttribute
  End Class

  Public NotInheritable Class ShowUserWarningEventArgs
    Inherits EventArgs
    Public Sub New(ByVal warningMessage As String)
      m_warningMessage = warningMessage
    End Sub

    Public ReadOnly Property WarningMessage As String
      Get
        Return m_warningMessage
      End Get
    End Property

    Private m_warningMessage As String
  End Class

  ''' <summary>
  ''' Runs Clear on dispose so the group handlers are detached and the groups disposed; any error is
  ''' logged and not rethrown from disposal.
  ''' </summary>
  Private Sub AttributesPanel_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
    Try
      Me.Clear()
    Catch ex As Exception
      m_logger.ErrorException(String.Empty, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Re-raises the group event with the panel as sender. An exception from a listener is logged and
  ''' passed to ExceptionFunctions.HandleException, so it does not reach the group.
  ''' </summary>
  Private Sub OnAttributesGroupAttributeChanged(ByVal sender As Object, ByVal e As AttributesGroup.AttributeChangedEventArgs)
    Try
      RaiseEvent AttributeChanged(Me, New AttributeChangedEventArgs(e.Attribute, e.RefreshFocus))
    Catch ex As Exception
      m_logger.ErrorException(String.Empty, ex)
      Call ExceptionFunctions.HandleException(ex, True)
    End Try
  End Sub

  Private Sub OnAttributesGroupShowHelpRequest(ByVal Sender As Object, ByVal e As AttributesGroup.ShowHelpRequestEventArgs)
    Try
      RaiseEvent ShowHelpRequest(Me, New ShowHelpRequestEventArgs(e.Attribute))
    Catch ex As Exception
      m_logger.ErrorException(String.Empty, ex)
      Call ExceptionFunctions.HandleException(ex, True)
    End Try
  End Sub

  Private Sub OnAttributesGroupShowUserWarning(ByVal Sender As Object, ByVal e As AttributesGroup.ShowUserWarningEventArgs)
    Try
      RaiseEvent ShowUserWarning(Me, New ShowUserWarningEventArgs(e.WarningMessage))
    Catch ex As Exception
      m_logger.ErrorException(String.Empty, ex)
      Call ExceptionFunctions.HandleException(ex, True)
    End Try
  End Sub

#End Region
End Class
