''' <summary>
''' Adds support for ToolTip on disabled controls.
''' </summary>
Public Class DisabledToolTip
    Inherits ToolTip

    ''' <summary>
    ''' Shadows the base Active, because the base value is switched on and off each time a tip is
    ''' shown or hidden. This field alone keeps what the caller set.
    ''' </summary>
    Private m_active As Boolean = True
    Private m_currentToolTipControl As Control = Nothing

    ''' <summary>
    ''' Gets or sets whether ToolTip is active.
    ''' </summary>
    ''' <value>
    ''' True if ToolTip is active, False otherwise.
    ''' </value>
    ''' <returns>
    ''' True if ToolTip is active, False otherwise.
    ''' </returns>
    <System.ComponentModel.DefaultValue(True)>
    Public Shadows Property Active() As Boolean
        Get
            Return m_active
        End Get
        Set(value As Boolean)
            If Not m_active = value Then
                m_active = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Adds the description text to display for the specified control.
    ''' </summary>
    ''' <param name="control">The Control to associate this ToolTip with.</param>
    ''' <param name="caption">The description text to display.</param>
    Public Overloads Sub SetToolTip(control As Control, caption As String)
        MyBase.SetToolTip(control, caption)
        ' Disabled controls get no mouse events, so hover is tracked on the parent. A control that
        ' has no parent yet gets no hover tooltip here.
        If control.Parent IsNot Nothing Then
            ' Removing before adding keeps one handler per parent when several children, or the
            ' same child twice, are registered.
            RemoveHandler control.Parent.MouseMove, AddressOf OnParentMouseMove
            AddHandler control.Parent.MouseMove, AddressOf OnParentMouseMove
        End If
    End Sub

    Private Sub OnParentMouseMove(sender As Object, e As MouseEventArgs)
        Dim parent As Control = DirectCast(sender, Control)
        If parent IsNot Nothing AndAlso parent.IsDisposed Then
            Return
        End If

        ' Invisible children are skipped, so a hidden control never shows the tip.
        Dim childAtPoint As Control = parent.GetChildAtPoint(e.Location, GetChildAtPointSkip.Invisible)
        If childAtPoint IsNot Nothing AndAlso childAtPoint.IsDisposed Then
            Return
        End If

        ' If the child at point is enabled, then we want to hide the current tool tip (if any).
        If childAtPoint Is Nothing OrElse childAtPoint.Enabled Then
            HideCurrentToolTip()
            Return
        End If

        ' So, childAtPoint is disabled.
        '
        ' Since the child at point is disabled, we want to display
        ' the tool tip...but only if the child and its parent (if it has a parent)
        ' are visible or the tooltip is the type that forces a visible control 
        ' (i.e. menuitem tooltip - control is not visible).

        ' If the current tool tip control does not match the child, then we want to hide the current tool tip.
        If Not childAtPoint Is m_currentToolTipControl Then HideCurrentToolTip()

        ' If we don't have a current tool tip control, we want to
        ' try to display the tool tip for the child.
        If m_currentToolTipControl Is Nothing Then
            Dim caption As String = GetToolTip(childAtPoint)
            If Not String.IsNullOrEmpty(caption) AndAlso Active Then
                ' The mouse position is in parent coordinates. Going through screen coordinates
                ' gives a point relative to the child for Show.
                Dim point As Point = parent.PointToScreen(e.Location)
                point = childAtPoint.PointToClient(point)

                ' Trick base class into thinking this control should be active before showing tool tip.
                MyBase.Active = True
                Show(caption, childAtPoint, point)

                ' Remembering the child stops Show from being called again on every mouse move
                ' over the same control.
                m_currentToolTipControl = childAtPoint
            End If
        End If
    End Sub

    Private Sub HideCurrentToolTip()
        If m_currentToolTipControl IsNot Nothing Then
            If Not m_currentToolTipControl.IsDisposed Then Hide(m_currentToolTipControl)
            m_currentToolTipControl = Nothing

            ' Trick base class into thinking this control should be inactive after hiding tool tip.
            MyBase.Active = False
        End If
    End Sub
End Class
