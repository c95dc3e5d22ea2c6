Imports System.ComponentModel


''' <summary>
''' Extensions for a ListView control.
''' </summary>
Public Class ExtendedListView
    Inherits ListView

    Private m_readonly As Boolean = False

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
        End Set
    End Property

    ''' <summary>
    ''' In read-only mode key messages are swallowed, except Tab, Left, Right, Up and Down, which
    ''' keep their default handling.
    ''' </summary>
    Public Overrides Function PreProcessMessage(ByRef msg As Message) As Boolean
        'Ignore changes to the readonly control

        If m_readonly AndAlso msg.Msg = &H100 Then
            Select Case msg.WParam.ToInt32()
                Case Keys.Tab, Keys.Left, Keys.Right
                    'Just pretend we don't know about these keys, so they use their default behavior

                Case Keys.Up, Keys.Down
                    'do nothing. This allow the user to access tooltips on combobox items

                Case Else
                    'key input, tell the base control to ignore the message
                    Return True
            End Select
        End If

        Return MyBase.PreProcessMessage(msg)
    End Function

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' When not read-only, every message passes through unchanged.
        If m_readonly Then
            Select Case m.Msg

                ' The listed mouse messages never reach the base control, so clicks cannot change
                ' anything. Messages not listed here still pass through.
                Case &H201, &H203, &H204, &H206, &H207, &H209, &H20B, &H20D ' -- MOUSE EVENTS
                    'ignore when the control is readonly
                    Exit Sub

            End Select
        End If

        MyBase.WndProc(m)
    End Sub
End Class
