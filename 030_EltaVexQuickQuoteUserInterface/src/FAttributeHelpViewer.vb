' Shows one attribute's help text in a modal window. InitializeObject puts the attribute's
' HelpFile text in the comments box and titles the window from its Description. ShowDialog opens
' the form only if that text was non-empty, so InitializeObject must run first. The Close button
' and the Escape key both close the form with OK.
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions

Friend Class FAttributeHelpViewer

    Private mrAttribute As Interfaces.Attributer.IAttribute
    ''' <summary>
    ''' Set only when the help text is non-empty; ShowDialog reads it to decide whether to show the
    ''' form at all.
    ''' </summary>
    Private mbHelpLoaded As Boolean = False

    Public Sub InitializeObject(ByVal irAttribute As Interfaces.Attributer.IAttribute)
        On Error GoTo ErrorHandler

        Me.Icon = System.Drawing.SystemIcons.Information
        mrAttribute = irAttribute

        Dim sHelp As String = mrAttribute.HelpFile
        If Not String.IsNullOrEmpty(sHelp) Then
            Me.uxCommentsTextBox.Text = sHelp
            mbHelpLoaded = True

            Dim sLabel As String = mrAttribute.Description
            If Not String.IsNullOrEmpty(sLabel) Then
                ' "?:" is tested before the single-character endings, so "Is it taxable?:" becomes
                ' "Is it taxable" and not "Is it taxable?"; "Name:" becomes "Name".
                If sLabel.EndsWith("?:") Then
                    sLabel = Strings.Left(sLabel, Len(sLabel) - 2)
                ElseIf (sLabel.EndsWith(":") OrElse sLabel.EndsWith("?")) Then
                    sLabel = Strings.Left(sLabel, Len(sLabel) - 1)
                End If
            End If

            ' The title is only set when help exists; an empty Description leaves sLabel empty,
            ' giving a title with a blank name.
            Me.Text = String.Format(My.Resources.I18nFAttributeHelpViewer.HelpFor_0_, sLabel)
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FAttributeHelpViewer.InitializeObject(irAttribute)", irAttribute, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Overloads Function ShowDialog(ByVal owner As System.Windows.Forms.IWin32Window) As System.Windows.Forms.DialogResult
        On Error GoTo ErrorHandler

        ' With no help text the form is never displayed and Cancel is returned, so the caller can
        ' tell nothing was shown.
        If mbHelpLoaded Then
            ShowDialog = MyBase.ShowDialog(owner)
        Else
            ShowDialog = Windows.Forms.DialogResult.Cancel
        End If

        Exit Function

ErrorHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FAttributeHelpViewer.ShowDialog(owner)", owner, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    Private Sub uxCloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxCloseButton.Click
        On Error GoTo ErrorHandler

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FAttributeHelpViewer.uxCloseButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call HandleError(True, Nothing)
    End Sub

    Private Sub FAttributeHelpViewer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        On Error GoTo ErrorHandler
        ' KeyChar 27 is Escape; it closes the form with the same OK result as the Close button.
        If Asc(e.KeyChar) = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("FAttributeHelpViewer.KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Call HandleError(True, Nothing)
    End Sub

End Class
