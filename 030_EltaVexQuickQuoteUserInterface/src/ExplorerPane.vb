' Builds a stacked task pane out of plain WinForms controls: each ExplorerBar becomes a flat, bold
' title button, and when the bar is maximized its items follow below it, one label or link label
' each. Bars and their items live in ExplorerCollection lists. Any change to those lists, or to a
' bar's Text or State, calls the pane's RefreshLayout, which disposes every child control and
' rebuilds them from the top. When the bar list changes, the pane sets each bar's Owner. A bar
' finds its title button through m_titles, which is refilled on every rebuild. Clicking a link
' item raises ItemClick, and clicking a title toggles its bar's State, which triggers another
' rebuild.
Imports System.Collections.ObjectModel

Namespace Global.EltaVex.QuickQuote.Controls.ExplorerPane

    Public Enum ExplorerBarState
        Collapsed = 0
        Maximized = 1
    End Enum

    Public Enum ExplorerBarDrawingStyle
        System = 0
        Office2003 = 1
    End Enum

    Public Enum ExplorerBarMode
        [Default] = 0
        VisualStudio2005 = 1
    End Enum

    Public Class ExplorerBarItemClickEventArgs
        Inherits EventArgs

        Public Sub New(item As ExplorerBarItem)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As ExplorerBarItem
    End Class

    ''' <summary>
    ''' One line of a bar: text with an optional icon of the pane's image list.
    ''' </summary>
    Public MustInherit Class ExplorerBarItem
        Public Property Text As String
        ''' <summary>
        ''' -1 means no icon. RefreshLayout also falls back to -1 when the pane has no image list or
        ''' the index is not below the image count.
        ''' </summary>
        Public Property IconIndex As Integer = -1
        Public Property Bold As Boolean
        Public Property Tag As Object
        Public Property ToolTipText As String
    End Class

    ''' <summary>
    ''' An item the user can click; a click raises the pane's ItemClick.
    ''' </summary>
    Public Class ExplorerBarLinkItem
        Inherits ExplorerBarItem
    End Class

    Public Class ExplorerBarTextItem
        Inherits ExplorerBarItem
    End Class

    ''' <summary>
    ''' A list that tells its owner when it changes, so that the pane lays itself out again.
    ''' </summary>
    Public Class ExplorerCollection(Of T)
        Inherits Collection(Of T)

        ''' <summary>
        ''' The owner assigns this after construction; while it is Nothing, changes happen silently.
        ''' Each override below calls the base first, so the callback always sees the list already
        ''' changed.
        ''' </summary>
        Friend Changed As Action

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            Changed?.Invoke()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            Changed?.Invoke()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As T)
            MyBase.SetItem(index, item)
            Changed?.Invoke()
        End Sub

        ''' <summary>
        ''' Clearing raises Changed once, not once per removed item.
        ''' </summary>
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Changed?.Invoke()
        End Sub
    End Class

    ''' <summary>
    ''' A titled group of items; clicking the title collapses or opens it.
    ''' </summary>
    Public Class ExplorerBar
        Private m_text As String
        ''' <summary>
        ''' New bars start maximized, so their items show as soon as they are laid out.
        ''' </summary>
        Private m_state As ExplorerBarState = ExplorerBarState.Maximized
        ''' <summary>
        ''' The pane sets this whenever its bar list changes. Until then, changing the bar lays
        ''' nothing out.
        ''' </summary>
        Friend Owner As ExplorerPane

        Public Sub New()
            Items = New ExplorerCollection(Of ExplorerBarItem)
            ' Owner is read when the callback runs, not when it is created. Items added before the
            ' bar joins a pane are laid out once the pane's own Changed rebuilds everything.
            Items.Changed = Sub() Owner?.RefreshLayout()
        End Sub

        Public ReadOnly Property Items As ExplorerCollection(Of ExplorerBarItem)

        Public Property Text As String
            Get
                Return m_text
            End Get
            Set(value As String)
                m_text = value
                Owner?.RefreshLayout()
            End Set
        End Property

        Public Property State As ExplorerBarState
            Get
                Return m_state
            End Get
            Set(value As ExplorerBarState)
                m_state = value
                Owner?.RefreshLayout()
            End Set
        End Property

        Public Sub EnsureVisible()
            ' Only a bar that has a title in the map from the last rebuild is scrolled into view;
            ' otherwise nothing happens.
            If Owner IsNot Nothing AndAlso Owner.m_titles.ContainsKey(Me) Then Owner.ScrollControlIntoView(Owner.m_titles(Me))
        End Sub
    End Class

    ''' <summary>
    ''' The task pane: bars stacked from the top, each a title and its items.
    ''' </summary>
    Public Class ExplorerPane
        Inherits Panel

        Private m_redraw As Boolean = True
        ''' <summary>
        ''' Maps each bar to its title button from the most recent rebuild. It is cleared and
        ''' refilled on every RefreshLayout.
        ''' </summary>
        Friend m_titles As New Dictionary(Of ExplorerBar, Control)

        Public Event ItemClick As EventHandler(Of ExplorerBarItemClickEventArgs)

        Public Sub New()
            AutoScroll = True
            Bars = New ExplorerCollection(Of ExplorerBar)
            ' Every listed bar is pointed at this pane before layout, so a newly added bar reports
            ' its own later changes.
            Bars.Changed = Sub()
                               For Each bar In Bars
                                   bar.Owner = Me
                               Next
                               RefreshLayout()
                           End Sub
        End Sub

        Public ReadOnly Property Bars As ExplorerCollection(Of ExplorerBar)
        Public Property AnimateStateChanges As Boolean
        Public Property BackColorStart As Color
        Public Property BackColorEnd As Color
        Public Property DrawingStyle As ExplorerBarDrawingStyle
        Public Property Mode As ExplorerBarMode
        Public Property ShowFocusRect As Boolean
        Public Property ImageList As ImageList
        Public Property TitleImageList As ImageList
        Public Property ToolTip As ToolTip

        ''' <summary>
        ''' While False, changes to the bars are not laid out; setting it True lays them out once.
        ''' </summary>
        Public Property Redraw As Boolean
            Get
                Return m_redraw
            End Get
            Set(value As Boolean)
                m_redraw = value
                RefreshLayout()
            End Set
        End Property

        Friend Sub RefreshLayout()
            ' Returns at once while Redraw is False or after disposal, so a collection change
            ' during teardown creates no controls.
            If Not m_redraw OrElse IsDisposed Then Return

            SuspendLayout()
            ' The children are copied to a list first, because disposing a child removes it from
            ' Controls while it is being enumerated.
            For Each ctrl As Control In Controls.Cast(Of Control).ToList()
                ctrl.Dispose()
            Next
            m_titles.Clear()

            ' Locations are relative to the visible area, so adding the scroll offset (zero or
            ' negative) keeps content at its scrolled position. For example, scrolled down 100,
            ' the first title goes at -96.
            Dim y As Integer = AutoScrollPosition.Y + 4
            ' Leaves a 4-pixel margin on each side, never narrower than 50. For example, a client
            ' width of 200 gives 192, and 40 gives 50.
            Dim width As Integer = Math.Max(ClientSize.Width - 8, 50)
            For Each bar In Bars
                Dim title As New Button With {.Text = bar.Text, .Font = New Font(Font, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleLeft,
                                              .FlatStyle = FlatStyle.Flat, .Location = New Point(4, y), .Size = New Size(width, 24), .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right}
                ' The click handler captures this local, so each title toggles the bar it was made
                ' for. The State setter then rebuilds the pane.
                Dim thisBar = bar
                AddHandler title.Click, Sub() thisBar.State = If(thisBar.State = ExplorerBarState.Maximized, ExplorerBarState.Collapsed, ExplorerBarState.Maximized)
                Controls.Add(title)
                m_titles(bar) = title
                ' Each row advances y by its height plus 2. For example, a 24-pixel title moves
                ' the next row down 26.
                y += title.Height + 2

                If bar.State = ExplorerBarState.Maximized Then
                    For Each item In bar.Items
                        Dim line As Label
                        ' Only link items become LinkLabels that raise ItemClick; every other
                        ' item, including text items, is a plain Label.
                        If TypeOf item Is ExplorerBarLinkItem Then
                            Dim link As New LinkLabel
                            Dim thisItem = item
                            AddHandler link.LinkClicked, Sub() RaiseEvent ItemClick(Me, New ExplorerBarItemClickEventArgs(thisItem))
                            line = link
                        Else
                            line = New Label
                        End If
                        line.Text = item.Text
                        line.Font = New Font(Font, If(item.Bold, FontStyle.Bold, FontStyle.Regular))
                        line.ImageList = ImageList
                        ' For example, with 3 images an IconIndex of 5 gives -1. Only the upper
                        ' bound is checked here.
                        line.ImageIndex = If(ImageList IsNot Nothing AndAlso item.IconIndex < ImageList.Images.Count, item.IconIndex, -1)
                        line.ImageAlign = ContentAlignment.MiddleLeft
                        line.TextAlign = ContentAlignment.MiddleLeft
                        ' A 20-pixel left padding moves the text clear of the icon drawn at the
                        ' left edge.
                        line.Padding = New Padding(If(line.ImageIndex >= 0, 20, 0), 0, 0, 0)
                        ' Items sit 8 pixels further in than titles and are 8 pixels narrower, so
                        ' both right edges meet at 4 + width.
                        line.Location = New Point(12, y)
                        line.Size = New Size(width - 8, 20)
                        line.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                        If ToolTip IsNot Nothing AndAlso Not String.IsNullOrEmpty(item.ToolTipText) Then ToolTip.SetToolTip(line, item.ToolTipText)
                        Controls.Add(line)
                        y += line.Height + 2
                    Next
                End If
                ' Extra 6-pixel gap before the next bar's title.
                y += 6
            Next
            ResumeLayout()
        End Sub
    End Class

End Namespace
