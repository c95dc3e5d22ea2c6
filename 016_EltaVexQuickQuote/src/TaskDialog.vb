' Builds a task-dialog style message box from plain Windows Forms controls, together with the
' enums and button type it uses. The shared Show overloads translate MsgBox styles into a
' TaskDialog. Icon bits choose MainIcon, and button bits choose a set of custom buttons whose ids
' are TaskDialogResult values; the returned id is cast back to MsgBoxResult. The instance Show
' builds a form with a two-column layout: the icon sits on the left, and text, buttons, check box
' and footer sit on the right. It shows the form modally and returns the clicked button's id, or
' Cancel when the form closes any other way.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Global.CustomControls.TaskDialog

    ''' <summary>The results a task dialog returns; the same numbers as DialogResult.</summary>
    Public Enum TaskDialogResult
        ''' <summary>
        ''' OK through No also equal the MsgBoxResult values, which is what lets the MsgBox-style
        ''' Show cast the returned id straight to MsgBoxResult.
        ''' </summary>
        None = 0
        OK = 1
        Cancel = 2
        Abort = 3
        Retry = 4
        Ignore = 5
        Yes = 6
        No = 7
        Close = 8
    End Enum

    ''' <summary>The standard buttons; they may be combined.</summary>
    <Flags>
    Public Enum TaskDialogCommonButtons
        ''' <summary>
        ''' Each value is its own bit, so several buttons can be requested at once, for example Yes
        ''' Or No = 6.
        ''' </summary>
        None = 0
        Ok = 1
        Yes = 2
        No = 4
        Cancel = 8
        Retry = 16
        Close = 32
    End Enum

    Public Enum TaskDialogIcon
        None = 0
        Information
        Warning
        [Error]
        Shield
    End Enum

    ''' <summary>
    ''' A custom button: its id is what Show returns when it is clicked. With command links the
    ''' text after the first line feed is the smaller note under the button title.
    ''' </summary>
    Public Class TaskDialogButton
        Public Sub New()
        End Sub

        ''' <summary>
        ''' ButtonId is returned as is by Show, so it can be any integer, not only a
        ''' TaskDialogResult value.
        ''' </summary>
        Public Sub New(buttonId As Integer, buttonText As String)
            Me.ButtonId = buttonId
            Me.ButtonText = buttonText
        End Sub

        Public Property ButtonId As Integer
        Public Property ButtonText As String
    End Class

    ''' <summary>
    ''' A message dialog with a main instruction, content, an icon, standard or custom buttons
    ''' (as push buttons or command links), built with Windows Forms.
    ''' </summary>
    Public Class TaskDialog
        Public Property WindowTitle As String
        Public Property MainInstruction As String
        Public Property Content As String
        Public Property MainIcon As TaskDialogIcon
        Public Property CommonButtons As TaskDialogCommonButtons
        Public Property Buttons As TaskDialogButton()
        Public Property UseCommandLinks As Boolean
        ''' <summary>
        ''' Compared with button ids; a value matching no button leaves the form without an accept
        ''' button.
        ''' </summary>
        Public Property DefaultButton As Integer
        Public Property AllowDialogCancellation As Boolean
        ''' <summary>The width of the text area in dialog units; 0 lets the dialog choose.</summary>
        Public Property Width As UInteger
        Public Property Footer As String
        ''' <summary>Further text, shown under the content, or in the footer with ExpandFooterArea.</summary>
        Public Property ExpandedInformation As String
        Public Property ExpandFooterArea As Boolean
        ''' <summary>A check box under the buttons (such as "Don't show this again") and its state.</summary>
        Public Property VerificationText As String
        Public Property VerificationFlagChecked As Boolean

        ''' <summary>Shows a message the way MsgBox does, with the same buttons, icon and result.</summary>
        Public Shared Function Show(text As String, Optional buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional title As String = Nothing) As MsgBoxResult
            Return Show(text, buttons, title, Nothing, False)
        End Function

        ''' <summary>As MsgBox, with a check box of the given text whose state comes back in verificationChecked.</summary>
        Public Shared Function Show(text As String, buttons As MsgBoxStyle, title As String, verificationText As String, ByRef verificationChecked As Boolean) As MsgBoxResult
            Dim td As New TaskDialog()
            td.VerificationText = verificationText
            td.VerificationFlagChecked = verificationChecked
            ' With no title the window is captioned with the application's product name.
            td.WindowTitle = If(title, Application.ProductName)
            td.Content = text
            ' Masks the MsgBox icon bits: Critical gives Error, Exclamation gives Warning, and
            ' Question and Information both give Information. With no icon bits set, MainIcon
            ' stays None.
            Select Case buttons And &H70
                Case MsgBoxStyle.Critical : td.MainIcon = TaskDialogIcon.Error
                Case MsgBoxStyle.Exclamation : td.MainIcon = TaskDialogIcon.Warning
                Case MsgBoxStyle.Information, MsgBoxStyle.Question : td.MainIcon = TaskDialogIcon.Information
            End Select
            Dim ids As Integer()
            ' The low three bits choose the button set; OkOnly and any unknown value fall to a
            ' single OK button.
            Select Case buttons And &H7
                Case MsgBoxStyle.OkCancel : ids = {TaskDialogResult.OK, TaskDialogResult.Cancel}
                Case MsgBoxStyle.AbortRetryIgnore : ids = {TaskDialogResult.Abort, TaskDialogResult.Retry, TaskDialogResult.Ignore}
                Case MsgBoxStyle.YesNoCancel : ids = {TaskDialogResult.Yes, TaskDialogResult.No, TaskDialogResult.Cancel}
                Case MsgBoxStyle.YesNo : ids = {TaskDialogResult.Yes, TaskDialogResult.No}
                Case MsgBoxStyle.RetryCancel : ids = {TaskDialogResult.Retry, TaskDialogResult.Cancel}
                Case Else : ids = {TaskDialogResult.OK}
            End Select
            ' The standard sets are passed as custom buttons titled with the enum name, such as
            ' "Yes". UseCommandLinks stays False, so they appear as push buttons in the listed
            ' order.
            td.Buttons = ids.Select(Function(id) New TaskDialogButton(id, CType(id, TaskDialogResult).ToString())).ToArray()
            ' The default-button bits become a zero-based index. For example, YesNoCancel with
            ' DefaultButton2 (256) gives 1, so No is the default. An index past the set leaves
            ' DefaultButton at 0, and focus then goes to the first button instead.
            Dim defaultIndex As Integer = (buttons And &H300) \ &H100
            If defaultIndex < ids.Length Then td.DefaultButton = ids(defaultIndex)
            ' The close box is offered only when a Cancel button exists or when there is a single
            ' button.
            td.AllowDialogCancellation = Array.IndexOf(ids, CInt(TaskDialogResult.Cancel)) >= 0 OrElse ids.Length = 1
            Dim result As MsgBoxResult = CType(td.Show(), MsgBoxResult)
            ' The check box state is copied back through the ByRef argument even when no check box
            ' was shown, in which case it is returned unchanged.
            verificationChecked = td.VerificationFlagChecked
            Return result
        End Function

        ''' <summary>
        ''' Without an owner the dialog gets its own taskbar entry and is centered on the screen.
        ''' </summary>
        Public Function Show() As Integer
            Return Show(CType(Nothing, IWin32Window))
        End Function

        ''' <summary>Shows the dialog and returns the id of the button clicked.</summary>
        Public Function Show(owner As IWin32Window) As Integer
            ' Starts as Cancel so that closing by the close box, Alt+F4 or anything other than a
            ' button click still yields Cancel.
            Dim result As Integer = TaskDialogResult.Cancel
            Using form As New Form()
                form.Text = If(WindowTitle, String.Empty)
                form.FormBorderStyle = FormBorderStyle.FixedDialog
                form.MinimizeBox = False
                form.MaximizeBox = False
                form.ShowInTaskbar = owner Is Nothing
                form.StartPosition = If(owner Is Nothing, FormStartPosition.CenterScreen, FormStartPosition.CenterParent)
                form.AutoSize = True
                form.AutoSizeMode = AutoSizeMode.GrowAndShrink
                ' The close box also appears when Cancel is among CommonButtons, not only when
                ' AllowDialogCancellation is set.
                form.ControlBox = AllowDialogCancellation OrElse (CommonButtons And TaskDialogCommonButtons.Cancel) <> 0

                ' A given Width is scaled by 3/2, so 200 gives 300 pixels; 0 gives 360. This width
                ' caps every wrapped label and is the minimum width of command links.
                Dim textWidth As Integer = If(Width > 0UI, CInt(Width) * 3 \ 2, 360)
                Dim layout As New TableLayoutPanel With {.AutoSize = True, .ColumnCount = 2, .Padding = New Padding(10)}
                Dim icon As Icon = Nothing
                Select Case MainIcon
                    Case TaskDialogIcon.Information : icon = SystemIcons.Information
                    Case TaskDialogIcon.Warning : icon = SystemIcons.Warning
                    Case TaskDialogIcon.Error : icon = SystemIcons.Error
                    Case TaskDialogIcon.Shield : icon = SystemIcons.Shield
                End Select
                If icon IsNot Nothing Then
                    ' The icon occupies column 0 of row 0; everything else goes in column 1.
                    layout.Controls.Add(New PictureBox With {.Image = icon.ToBitmap(), .SizeMode = PictureBoxSizeMode.AutoSize}, 0, 0)
                End If
                Dim texts As New FlowLayoutPanel With {.AutoSize = True, .FlowDirection = FlowDirection.TopDown}
                If Not String.IsNullOrEmpty(MainInstruction) Then
                    texts.Controls.Add(New Label With {.Text = MainInstruction, .AutoSize = True, .MaximumSize = New Size(textWidth, 0), .Font = New Font(form.Font.FontFamily, form.Font.Size * 1.25F, FontStyle.Bold)})
                End If
                If Not String.IsNullOrEmpty(Content) Then
                    texts.Controls.Add(New Label With {.Text = Content, .AutoSize = True, .MaximumSize = New Size(textWidth, 0)})
                End If
                If Not String.IsNullOrEmpty(ExpandedInformation) AndAlso Not ExpandFooterArea Then
                    texts.Controls.Add(New Label With {.Text = ExpandedInformation, .AutoSize = True, .MaximumSize = New Size(textWidth, 0)})
                End If

                Dim all As New List(Of TaskDialogButton)
                If Buttons IsNot Nothing Then all.AddRange(Buttons)
                ' Common buttons are always added in this fixed order after the custom ones,
                ' whatever order their flags were combined in.
                For Each common As TaskDialogCommonButtons In {TaskDialogCommonButtons.Ok, TaskDialogCommonButtons.Yes, TaskDialogCommonButtons.No, TaskDialogCommonButtons.Retry, TaskDialogCommonButtons.Cancel, TaskDialogCommonButtons.Close}
                    If (CommonButtons And common) <> 0 Then
                        ' The flag name is parsed case-insensitively into a TaskDialogResult, so
                        ' Ok maps to OK and the button returns 1.
                        Dim id As TaskDialogResult = CType([Enum].Parse(GetType(TaskDialogResult), common.ToString(), True), TaskDialogResult)
                        all.Add(New TaskDialogButton(id, id.ToString()))
                    End If
                Next
                ' The dialog always has at least one button, which the focus step below relies on.
                If all.Count = 0 Then all.Add(New TaskDialogButton(TaskDialogResult.OK, TaskDialogResult.OK.ToString()))

                Dim commandLinks As New FlowLayoutPanel With {.AutoSize = True, .FlowDirection = FlowDirection.TopDown}
                Dim pushButtons As New FlowLayoutPanel With {.AutoSize = True, .FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Fill}
                For Each b As TaskDialogButton In all
                    Dim id As Integer = b.ButtonId
                    ' Only custom buttons can become command links; common buttons stay push
                    ' buttons even with UseCommandLinks set.
                    Dim isLink As Boolean = UseCommandLinks AndAlso Buttons IsNot Nothing AndAlso Array.IndexOf(Buttons, b) >= 0
                    Dim caption As String = If(b.ButtonText, String.Empty)
                    ' A push button shows only the text before the first line feed; a command link
                    ' keeps the whole text.
                    If Not isLink Then caption = caption.Split(ControlChars.Lf)(0)
                    Dim button As New Button With {.Text = caption, .AutoSize = True, .Tag = id}
                    If isLink Then
                        button.TextAlign = ContentAlignment.MiddleLeft
                        button.MinimumSize = New Size(textWidth, 0)
                    End If
                    ' The handler records the button's id and sets DialogResult to OK, which
                    ' closes the modal form; the OK here only marks a button click and is not the
                    ' returned id.
                    AddHandler button.Click, Sub(sender As Object, e As EventArgs)
                                                 result = CInt(CType(sender, Button).Tag)
                                                 form.DialogResult = DialogResult.OK
                                             End Sub
                    ' If several buttons share the default id, the last one added becomes the
                    ' accept button.
                    If id = DefaultButton Then form.AcceptButton = button
                    ' A button with the Cancel id becomes the form's cancel button, so Escape
                    ' clicks it and returns Cancel.
                    If id = TaskDialogResult.Cancel Then form.CancelButton = button
                    If isLink Then commandLinks.Controls.Add(button) Else pushButtons.Controls.Add(button)
                Next
                If pushButtons.Controls.Count > 1 Then
                    ' RightToLeft flow shows the first button rightmost; reverse to keep the given order.
                    Dim ordered = pushButtons.Controls.Cast(Of Control)().Reverse().ToList()
                    pushButtons.Controls.Clear()
                    pushButtons.Controls.AddRange(ordered.ToArray())
                End If
                ' Command links are stacked under the text in column 1, above the push-button row.
                If commandLinks.Controls.Count > 0 Then texts.Controls.Add(commandLinks)
                layout.Controls.Add(texts, 1, 0)
                ' The right column holds text in row 0, push buttons in row 1, the check box in
                ' row 2 and the footer in row 3.
                layout.Controls.Add(pushButtons, 1, 1)
                Dim verification As CheckBox = Nothing
                If Not String.IsNullOrEmpty(VerificationText) Then
                    verification = New CheckBox With {.Text = VerificationText, .AutoSize = True, .Checked = VerificationFlagChecked}
                    layout.Controls.Add(verification, 1, 2)
                End If
                ' Empty parts are skipped, so the footer label appears only when Footer is set or
                ' when ExpandFooterArea moves ExpandedInformation here.
                Dim footerText As String = String.Join(Environment.NewLine, {Footer, If(ExpandFooterArea, ExpandedInformation, Nothing)}.Where(Function(t) Not String.IsNullOrEmpty(t)))
                If footerText.Length > 0 Then
                    layout.Controls.Add(New Label With {.Text = footerText, .AutoSize = True, .MaximumSize = New Size(textWidth, 0)}, 1, 3)
                End If
                form.Controls.Add(layout)
                If form.AcceptButton Is Nothing AndAlso all.Count > 0 Then
                    ' Push buttons take focus first; a command link gets it only when every button
                    ' is a link.
                    Dim first = If(pushButtons.Controls.Count > 0, pushButtons.Controls(0), commandLinks.Controls(0))
                    form.ActiveControl = first
                End If

                ' Any close other than a button click overrides the recorded id with Cancel.
                If form.ShowDialog(owner) <> DialogResult.OK Then result = TaskDialogResult.Cancel
                ' VerificationFlagChecked is updated only when the check box was shown.
                If verification IsNot Nothing Then VerificationFlagChecked = verification.Checked
            End Using
            Return result
        End Function
    End Class

End Namespace
