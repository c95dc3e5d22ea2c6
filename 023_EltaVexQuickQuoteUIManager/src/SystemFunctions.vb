''' <summary>
''' Whether a mouse button or modifier key is held, in the form of the Windows GetKeyState call:
''' the high bit (&amp;H8000) is set while it is down. It is read from Windows Forms, which knows
''' the mouse buttons and the modifier keys; other keys read as up.
''' </summary>
Public NotInheritable Class SystemFunctions

    Private Sub New()
    End Sub

    Public Shared Function GetKeyState(virtualKey As Integer) As Short
        Dim down As Boolean
        Select Case CType(virtualKey, Keys)
            Case Keys.LButton : down = (Control.MouseButtons And MouseButtons.Left) <> 0
            Case Keys.RButton : down = (Control.MouseButtons And MouseButtons.Right) <> 0
            Case Keys.MButton : down = (Control.MouseButtons And MouseButtons.Middle) <> 0
            Case Keys.XButton1 : down = (Control.MouseButtons And MouseButtons.XButton1) <> 0
            Case Keys.XButton2 : down = (Control.MouseButtons And MouseButtons.XButton2) <> 0
            Case Keys.ShiftKey, Keys.LShiftKey, Keys.RShiftKey : down = (Control.ModifierKeys And Keys.Shift) <> 0
            Case Keys.ControlKey, Keys.LControlKey, Keys.RControlKey : down = (Control.ModifierKeys And Keys.Control) <> 0
            Case Keys.Menu, Keys.LMenu, Keys.RMenu : down = (Control.ModifierKeys And Keys.Alt) <> 0
        End Select
        Return If(down, &H8000S, 0S)
    End Function

End Class
