Imports System.ComponentModel

''' <summary>
''' Extensions for a ComboBox control.
''' </summary>
Public Class ExtendedComboBox
    Inherits ComboBox

    ''' <summary>
    ''' Mouse wheel styles.
    ''' </summary>
    Public Enum MouseWheelStyles
        ''' <summary>
        ''' Default style.
        ''' </summary>
        Normal

        ''' <summary>
        ''' Mouse wheel is ignored.
        ''' </summary>
        [Ignore]

        ''' <summary>
        ''' Mouse wheel is passed to the parent.
        ''' </summary>
        PassToParent
    End Enum

    Private m_readonly As Boolean = False
    ''' <summary>
    ''' Handle of the edit child, found in OnHandleCreated. It is zero while no window exists, and
    ''' ReadOnly only sends its message when this is set.
    ''' </summary>
    Private m_textBoxHandle As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' GDI brush returned for painting the list background. This control owns it: it is replaced on
    ''' every BackColor change and deleted on Disposed.
    ''' </summary>
    Private m_backBrushHandle As IntPtr = IntPtr.Zero
    Private m_mouseWheelStyle As MouseWheelStyles = MouseWheelStyles.Normal

    'control's painter
    Private m_listItemBackColors As New Dictionary(Of Integer, Color)

    ''' <summary>
    ''' The last selection accepted as real, or -1 for none. SelectedIndex is put back to this after
    ''' the drop-down closes if it has been reset.
    ''' </summary>
    Private m_windows7CorrectedSelectedIndex As Integer = -1
    ''' <summary>
    ''' Index captured when the list drops down. It becomes Nothing once a selection change is
    ''' committed.
    ''' </summary>
    Private m_selectedIndexWhenDroppedDown As System.Nullable(Of Integer) = Nothing
    ''' <summary>
    ''' Set while OnDropDownClosed raises SelectionChangeCommitted, so that call does not overwrite
    ''' the corrected index.
    ''' </summary>
    Private m_onDropDownClosedProcessing As Boolean = False
    ''' <summary>
    ''' True only inside ProcessKeyEventArgs, so index changes caused by keys can be told apart from
    ''' programmatic ones.
    ''' </summary>
    Private m_processingKeyEventArgs As Boolean = False

    ''' <summary>
    ''' Gets or sets whether the control has a read-only state; otherwise, False for an
    ''' editable state.
    ''' </summary>
    Public Property [ReadOnly]() As Boolean
        Get
            Return m_readonly
        End Get
        Set(value As Boolean)
            m_readonly = value

            ' Without a window handle the value is only stored here.
            If m_textBoxHandle <> IntPtr.Zero Then
                If m_readonly Then
                    ' Set the textbox component of the combobox readonly so that the keyboard keys
                    ' do not fire change events.
                    ControlFunctions.SendMessage(m_textBoxHandle, &HCF, 1, 0)
                Else
                    ' Set the textbox component of the combobox editable
                    ControlFunctions.SendMessage(m_textBoxHandle, &HCF, 0, 0)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the background color for the control.
    ''' </summary>
    ''' <value>
    ''' A Color that represents the background color of the control. The default is the value 
    ''' of the <see cref="T:System.Windows.Forms.Control.DefaultBackColor"></see> property.
    ''' </value>
    ''' <returns>
    ''' A Color that represents the background color of the control.
    ''' </returns>
    ''' <PermissionSet><IPermission class="System.Security.Permissions.EnvironmentPermission, mscorlib, Version=2.0.3600.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" version="1" Unrestricted="true"/><IPermission class="System.Security.Permissions.FileIOPermission, mscorlib, Version=2.0.3600.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" version="1" Unrestricted="true"/><IPermission class="System.Security.Permissions.SecurityPermission, mscorlib, Version=2.0.3600.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" version="1" Flags="UnmanagedCode"/><IPermission class="System.Diagnostics.PerformanceCounterPermission, System, Version=2.0.3600.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" version="1" Unrestricted="true"/><IPermission class="System.Net.DnsPermission, System, Version=2.0.3600.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" version="1" Unrestricted="true"/></PermissionSet>
    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(value As Color)
            MyBase.BackColor = value

            ' Set textbox component of the combobox.
            ' Delete any previous brush that was being used for WM_CTLCOLORLISTBOX
            ' (any brushes must be deleted).
            If m_backBrushHandle <> IntPtr.Zero Then
                ' Each BackColor change creates a new brush. The old one is deleted first so GDI
                ' handles do not pile up.
                ControlFunctions.DeleteObject(m_backBrushHandle)
            End If
            m_backBrushHandle = ControlFunctions.CreateSolidBrush(ColorTranslator.ToWin32(value))
        End Set
    End Property

    ''' <summary>
    ''' Adds a item background color.
    ''' </summary>
    ''' <param name="index">The index of the item to set the color for.</param>
    ''' <param name="color">The color for the item.</param>
    Public Sub SetListItemBackgroundColor(index As Integer, color As Color)
        ' The indexer adds or replaces, so the last colour set for an index wins. Colours stay
        ' tied to the index when items are inserted or removed.
        m_listItemBackColors.Item(index) = color
    End Sub

    ''' <summary>
    ''' Gets or sets the mouse wheel style.
    ''' </summary>
    Public Property MouseWheelStyle() As MouseWheelStyles
        Get
            Return m_mouseWheelStyle
        End Get
        Set(value As MouseWheelStyles)
            m_mouseWheelStyle = value
        End Set
    End Property

    ''' <summary>
    ''' In read-only mode key messages are swallowed here before the control sees them. Only Tab,
    ''' Left and Right pass through.
    ''' </summary>
    Public Overrides Function PreProcessMessage(ByRef msg As Message) As Boolean
        'Ignore changes to the readonly control

        If m_readonly AndAlso msg.Msg = &H100 Then
            Select Case msg.WParam.ToInt32()
                ' Tab must pass so focus can still leave the control.
                Case Keys.Tab, Keys.Left, Keys.Right
                    'Just pretend we don't know about these keys, so they use their default behavior
                Case Else
                    'key input, tell the base control to ignore the message
                    Return True
            End Select
        End If

        Return MyBase.PreProcessMessage(msg)
    End Function

    Protected Overrides Sub WndProc(ByRef m As Message)
        Dim hTextBox As IntPtr
        Dim hBrush As IntPtr
        Select Case m.Msg

            ' Dropping the click messages stops the mouse from opening or changing a read-only
            ' combo.
            Case &H201, &H203 ' WM_LBUTTONDOWN, WM_LBUTTONDBLCLK
                If m_readonly Then
                    'ignore when the control is readonly
                    Exit Sub
                End If


            Case &H138 ' WM_CTLCOLORLISTBOX
                '---Part 1 ---
                ' Paints the background of the ComboBox dynamically depending on BackColor set by program
                ' The program must also set the BackColor property to reflect what you want your background to be, again dynamically
                hTextBox = m.WParam ' wparam is the hdc (handle to the device context) of the listbox component of the combobox
                hBrush = m.LParam ' lparam is the handle of the listbox of the combobox
                ' Returning the stored brush makes the list background use it. If either handle is
                ' zero, default handling paints instead.
                If hBrush <> IntPtr.Zero AndAlso hTextBox <> IntPtr.Zero Then
                    ControlFunctions.SetBkColor(hTextBox, ColorTranslator.ToWin32(MyBase.BackColor))
                    m.Result = m_backBrushHandle
                    Exit Sub
                End If

            Case &H20A  ' Inspect for mouse wheel messages
                ' While the list is open the wheel always gets default handling, so it scrolls the
                ' list.
                If Not DroppedDown Then
                    Select Case m_mouseWheelStyle
                        Case MouseWheelStyles.Ignore
                            ' Change is ignored.
                            Exit Sub

                        Case MouseWheelStyles.PassToParent
                            ' Change is passed to the parent control
                            ControlFunctions.SendMessage(Parent.Handle, m.Msg, CInt(m.WParam), CInt(m.LParam))
                            Exit Sub
                    End Select
                End If

            Case &H5 ' WM_SIZE
                ' Fewer chances for displaying list item without focus for read/write combo box.
                If DropDownStyle = ComboBoxStyle.DropDown AndAlso Items.Count > 0 Then
                    Dim sCurrentText As String

                    ' Resizing an editable combo can auto-select a matching item and rewrite Text.
                    ' The text is saved before base handling so it can be put back.
                    sCurrentText = Text
                    MyBase.WndProc(m)

                    ' If the text changed, restore the previous text and clear the selection.
                    If Text <> sCurrentText Then
                        Text = sCurrentText
                        SelectionLength = 0
                    End If
                    Exit Sub
                End If

        End Select

        MyBase.WndProc(m)
    End Sub

    Protected Overrides Sub OnHandleCreated(e As System.EventArgs)
        MyBase.OnHandleCreated(e)

        ' Only a DropDown-style combo has an edit child. For other styles this handle may stay
        ' zero and ReadOnly sends nothing.
        m_textBoxHandle = ControlFunctions.GetWindow(Handle, 5) ' GW_CHILD
    End Sub

    Protected Overrides Sub OnHandleDestroyed(e As System.EventArgs)
        ' Cleared so ReadOnly does not send messages to a destroyed window.
        m_textBoxHandle = IntPtr.Zero
        MyBase.OnHandleDestroyed(e)
    End Sub

    Private Sub ExtendedComboBox_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        m_textBoxHandle = IntPtr.Zero

        ' GDI brushes are not freed by garbage collection, so the brush must be deleted
        ' explicitly.
        If m_backBrushHandle <> IntPtr.Zero Then
            ControlFunctions.DeleteObject(m_backBrushHandle)
        End If
    End Sub

    ''' <summary>
    ''' Occurs when a visual aspect of an owner-drawn fixed-size ComboBox or ListBox
    ''' changes.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">A DrawItemEventArgs that contains the event data.</param>
    Private Sub ExtendedComboBox_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles MyClass.DrawItem
        ' The index is -1 when there is no item to draw, so nothing is painted then.
        If e.Index >= 0 Then
            Dim g As Graphics = e.Graphics
            Dim r As Rectangle = e.Bounds
            Dim bColor As Color

            ' Items without their own colour use the control's BackColor.
            If Not m_listItemBackColors.TryGetValue(e.Index, bColor) Then
                bColor = BackColor
            End If

            Using sf As New StringFormat()
                sf.Alignment = StringAlignment.Near

                'This code checks whether user hovers over an item or not and if there is at least
                'one item selected then removes the cue box(dotted rectangle) drawn around it.
                'This code needs to be added for each and every owner-draw combo box that are in 
                'the application.
                If e.State = (DrawItemState.NoAccelerator Or DrawItemState.NoFocusRect) Then
                    Using b As New SolidBrush(bColor)
                        g.FillRectangle(b, r)
                    End Using
                    Using b As New SolidBrush(ForeColor)
                        e.Graphics.DrawString(Items(e.Index).ToString(), e.Font, b, r, sf)
                    End Using
                Else
                    Using b As New SolidBrush(e.BackColor)
                        g.FillRectangle(b, r)
                    End Using
                    Using b As New SolidBrush(e.ForeColor)
                        e.Graphics.DrawString(Items(e.Index).ToString(), e.Font, b, r, sf)
                    End Using
                End If
                e.DrawFocusRectangle()

            End Using
        End If
    End Sub

    ''' <summary>
    ''' Raises the <see cref="DropDown"/> event.
    ''' </summary>
    ''' <param name="e">An EventArgs that contains the event data.</param>
    ''' <remarks>A workaround for the Windows 7 binder membership target being updated bug.
    ''' Under Windows 7 the selected index is always -1 when the combo is 
    ''' first dropped down instead of the value from before. Protect against this by resetting the 
    ''' selected index back to original value.</remarks>
    Protected Overrides Sub OnDropDown(e As System.EventArgs)
        ' Remembers the index before the drop-down, so OnDropDownClosed can tell whether the user
        ' picked a different item.
        m_selectedIndexWhenDroppedDown = SelectedIndex
        MyBase.OnDropDown(e)
    End Sub

    ''' <summary>
    ''' We need separate methods for OnSelectionChangeCommitted and OnDropDownClosed because each method is called
    ''' when we need to know about an event in Windows 7 (It should not care which one).
    ''' OnDropDownClosed occurs when the combo is closed via the mouse. OnSelectionChangeCommitted on any other 
    ''' event such as setting SelectedIndex from elsewhere in the binder. Ultimately, the grunt work is done in 
    ''' OnSelectionChangeCommitted, so we want to make sure we call that method no matter what.
    ''' </summary>
    ''' <param name="e"></param>
    Protected Overrides Sub OnDropDownClosed(e As System.EventArgs)
        ' A commit is raised only when closing the list left a different index. The flag keeps
        ' that call from changing the corrected index.
        If m_selectedIndexWhenDroppedDown.HasValue AndAlso m_selectedIndexWhenDroppedDown.Value <> Me.SelectedIndex Then
            Try
                m_onDropDownClosedProcessing = True

                Me.OnSelectionChangeCommitted(e)
            Finally
                m_onDropDownClosedProcessing = False
            End Try
        End If

        MyBase.OnDropDownClosed(e)

        ' Any index other than the corrected one is treated as an unwanted reset. It is reverted
        ' and then reported as committed.
        If SelectedIndex <> m_windows7CorrectedSelectedIndex Then
            ' Fix Windows 7 selected index bug by resetting the 
            ' selection back to original value.
            SelectedIndex = m_windows7CorrectedSelectedIndex
            Me.OnSelectionChangeCommitted(e)
        End If
    End Sub

    ''' <summary>
    ''' This method is called when a user changes the combo box selection via the combo box. By contrast
    ''' OnSelectionIndexChanged is called when the user changes the selection via the binder. Keep in mind
    ''' that when we reset the selection index to what it was when the drop down completed, we set the
    ''' SelectedIndex property to what it is already set to - meaning this method is never called (this
    ''' oneular instance, anyway), since the method is only called when SelectedIndex is set to a value other than
    ''' what it currently has.
    ''' Windows 7 keeps resetting the SelectedIndex property to -1 after the drop down finishes; therefore, keep
    ''' track of the SelectedIndex to see what the "appropriate" value should be (at any given moment, as far as we
    ''' should care).
    ''' </summary>
    ''' <param name="e"></param>
    Protected Overrides Sub OnSelectionChangeCommitted(e As EventArgs)
        ' Calls made from OnDropDownClosed leave the corrected index untouched.
        If Not m_onDropDownClosedProcessing Then
            m_windows7CorrectedSelectedIndex = Me.SelectedIndex
        End If
        ' Clearing the drop-down index stops OnDropDownClosed from committing the same change
        ' twice.
        m_selectedIndexWhenDroppedDown = Nothing

        MyBase.OnSelectionChangeCommitted(e)
    End Sub

    ''' <summary>
    ''' Raises the <see cref="SelectedIndexChanged"/> event.
    ''' </summary>
    ''' <param name="e">An EventArgs that contains the event data.</param>
    Protected Overrides Sub OnSelectedIndexChanged(e As System.EventArgs)
        ' Stays True when the index already matches the corrected one, so no extra commit is
        ' raised.
        Dim bCommitted As Boolean = True

        If m_windows7CorrectedSelectedIndex <> Me.SelectedIndex Then
            ' As per comments for OnSelectionChangeCommitted, since this method is called
            ' when the selection is changed programatically rather than via user interaction
            ' with the control (i.e. clicking with the mouse), keep track of what our 
            ' "appropriate" value should be in case it is reset unexpectedly while
            ' Windows 7 is handing UI processing.
            m_windows7CorrectedSelectedIndex = Me.SelectedIndex

            bCommitted = False
        End If

        MyBase.OnSelectedIndexChanged(e)

        ' A commit is raised here only for key-driven changes with the list closed. Programmatic
        ' changes only update the corrected index.
        If Not Me.DroppedDown AndAlso Not bCommitted Then
            If m_processingKeyEventArgs Then
                ' User made a change using the arraow up/down keys (and perhaps other keys). Trigger
                ' an OnSelectionChangeCommitted event.
                Me.OnSelectionChangeCommitted(e)
            End If
        End If
    End Sub

    Protected Overrides Function ProcessKeyEventArgs(ByRef m As Message) As Boolean
        Try
            ' Finally resets the flag even if base key processing throws.
            m_processingKeyEventArgs = True

            Return MyBase.ProcessKeyEventArgs(m)
        Finally
            m_processingKeyEventArgs = False
        End Try
    End Function

    ''' <summary>
    ''' Raises the <see cref="Leave"/> event.
    ''' </summary>
    ''' <param name="e">An EventArgs that contains the event data.</param>
    ''' <remarks>As per comments in <see cref="OnSelectedIndexChanged"/>.</remarks>
    Protected Overrides Sub OnLeave(e As System.EventArgs)
        Dim bCommitted As Boolean = True

        If m_windows7CorrectedSelectedIndex <> Me.SelectedIndex Then
            m_windows7CorrectedSelectedIndex = Me.SelectedIndex

            bCommitted = False
        ElseIf m_windows7CorrectedSelectedIndex = -1 AndAlso Not String.IsNullOrEmpty(Me.Text) Then
            ' May need to fix the selected index based on text.
            Dim iSelectedIndex As Integer

            ' Looks for an exact, case-insensitive match of the text. A result of -1 leaves the
            ' selection unchanged.
            iSelectedIndex = Me.FindStringExact(Me.Text)
            If iSelectedIndex <> -1 Then
                ' Fix Windows 7 selected index bug by resetting the 
                ' selection back to original value based on the text in the control.
                Me.SelectedIndex = iSelectedIndex

                bCommitted = False
            End If
        End If

        MyBase.OnLeave(e)

        ' The commit follows base Leave, so handlers see the corrected index.
        If Not Me.DroppedDown AndAlso Not bCommitted Then
            Me.OnSelectionChangeCommitted(e)
        End If
    End Sub
End Class
