' A base options panel that other option panels derive from, tying a WinForms UserControl to the
' IFOptionsUserControl contract. LoadOptions, UpdateOptionsInMemory and TrySaveToDisk throw
' NotImplementedException here, so each derived panel overrides them. ValidatePanel accepts by
' default and ApplyShortCutKeys does nothing. Panels share a customer-quotes-database changed flag
' and a helper that greys out text boxes.
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports NLog

Namespace Controls
    Public Class FOptionsUserControlBase
        Inherits System.Windows.Forms.UserControl
        Implements IFOptionsUserControl

        ''' <summary>
        ''' Starts False and is read and written only through CustomerQuotesDBChanged.
        ''' </summary>
        Private m_custQuoteDBChanged As Boolean

#Disable Warning IDE1006 ' Naming Styles
        Friend Property CustomerQuotesDBChanged As Boolean
            Get
                Return m_custQuoteDBChanged
            End Get
            Set(value As Boolean)
                m_custQuoteDBChanged = value
            End Set
        End Property
#Enable Warning IDE1006 ' Naming Styles

        Public Sub New()

        End Sub

        Public Overridable Sub LoadOptions() Implements IFOptionsUserControl.LoadOptions

            Throw New NotImplementedException()

        End Sub

        Public Overridable Function UpdateOptionsInMemory() As Boolean Implements IFOptionsUserControl.UpdateOptionsInMemory

            Throw New NotImplementedException()

        End Function

        Public Sub SetTextBoxEnabled(txtBox As TextBox, isEnabled As Boolean)

            '-------------------------------------------------------------------------
            ' Enable Or disable a textbox & change its backcolor To match
            '-------------------------------------------------------------------------
            On Error GoTo ErrorHandler
            txtBox.Enabled = isEnabled
            ' Window colour when enabled and Control colour when disabled, so a disabled box looks
            ' greyed out.
            If isEnabled Then
                txtBox.BackColor = SystemColors.Window
            Else
                txtBox.BackColor = SystemColors.Control
            End If

PROC_EXIT:
            Exit Sub
ErrorHandler:
            ' If ErrMustStop returns True, Stop breaks into the debugger and Resume retries the
            ' failing line.
            If ErrMustStop() Then Stop : Resume
            ' Logs the procedure name with both arguments, then leaves through PROC_EXIT.
            ErrorIn("FOptionsUserControlBaseClass.SetTextBoxEnabled(txtBox,isEnabled)", New Object() {txtBox, isEnabled})
            GoTo PROC_EXIT

        End Sub

        Public Overridable Function ValidatePanel() As Boolean Implements IFOptionsUserControl.ValidatePanel
            ' Any panel that does not override this passes validation.
            Return True
        End Function
        Public Overridable Function TrySaveToDisk(midevioSettings As ISettings, ByRef errorDescription As String) As Boolean Implements IFOptionsUserControl.TrySaveToDisk
            Throw New NotImplementedException()
        End Function
        Public Overridable Sub ApplyShortCutKeys(sender As Object, e As KeyEventArgs)
        End Sub
    End Class

End Namespace
