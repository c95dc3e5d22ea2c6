' Shows a dialog reporting an exception, with a header, the exception message and a hidden details
' box that holds the log file path and the full exception text. The constructor fills the texts,
' and the allowContinue flag decides whether Continue is offered and which header message is used.
' Load measures the form, collapses the details and plays the system error sound. The details
' button then switches the form between the two heights saved in the fields. Continue closes the
' form with OK and Quit closes it with Cancel, so the caller can tell the two apart.
Imports System.Runtime.InteropServices
Imports EltaVex.QuickQuote.UIManager

Public Class FException

    ''' <summary>
    ''' Full form height, read in Load while the details box is still laid out at its design height.
    ''' </summary>
    Private mcyHeightDetails As Integer
    ''' <summary>
    ''' Collapsed height, which removes the details box and the gap above it. For example, height
    ''' 400, box height 200, box top 220 and quit-button bottom 200 give 400 - 200 - 20 = 180.
    ''' </summary>
    Private mcyHeightNoDetails As Integer

    Private Declare Function PlaySound Lib "winmm.dll" _
    Alias "PlaySoundA" (ByVal pszSound As String, _
    ByVal hmod As Integer, _
    ByVal fdwSound As Integer) _
    As Integer

    ''' <summary>
    ''' Makes PlaySound treat its first argument as a system sound alias rather than a file name.
    ''' </summary>
    Const SND_ALIAS As Integer = &H10000

    Public Sub New(ex As Exception, allowContinue As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call FormFunctions.LoadStandardIcon(Me)
        ' The title is copied from the parent form, or else from the active form; if neither
        ' exists, the designer text stays.
        If Me.ParentForm IsNot Nothing Then
            Me.Text = Me.ParentForm.Text
        ElseIf Form.ActiveForm IsNot Nothing Then
            Me.Text = Form.ActiveForm.Text
        End If

        uxIconPictureBox.BorderStyle = BorderStyle.None
        ' Both header resources are formatted with the same two values, the company short name and
        ' the product name.
        If allowContinue Then
            uxContinueButton.Visible = True
            uxHeaderLabel.Text = String.Format(
                My.Resources.I18nFException._0_1_HasEncounteredAndLoggedAnUnexpectedErrorContinue,
                QQContainer.Configuration.CompanyShortName, QQContainer.Configuration.ProductName)
        Else
            uxContinueButton.Visible = False
            uxHeaderLabel.Text = String.Format(
                My.Resources.I18nFException._0_1_HasEncounteredAndLoggedAnUnexpectedErrorQuit,
                QQContainer.Configuration.CompanyShortName, QQContainer.Configuration.ProductName)
        End If
        uxErrorDescriptionLabel.Text = String.Format(My.Resources.I18nFException.Error_0_, ex.Message)
        uxErrorTextBox.Text = String.Format(My.Resources.I18nFException.ErrorReportLogged, Environment.NewLine,
                                             QuickQuoteLogFunctions.GetLogFilePath, ex.ToString())
    End Sub

    Private Sub uxContinueButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxContinueButton.Click
        ' Close the form by setting the DialogResult.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub uxShowDetailsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxShowDetailsButton.Click
        Try
            If uxErrorTextBox.Visible = True Then
                ' Hiding the textbox 
                uxShowDetailsButton.Text = Replace(uxShowDetailsButton.Text, "<<", ">>")
                uxErrorTextBox.Visible = False
                ' Only the height changes, because BoundsSpecified.Height makes SetBounds ignore
                ' the zero position and width.
                Me.SetBounds(0, 0, 0, Me.mcyHeightNoDetails, BoundsSpecified.Height)
            Else
                ' Showing the Textbox
                uxShowDetailsButton.Text = Replace(uxShowDetailsButton.Text, ">>", "<<")
                uxErrorTextBox.Visible = True
                Me.SetBounds(0, 0, 0, Me.mcyHeightDetails, BoundsSpecified.Height)
            End If
        Catch
        End Try
    End Sub

    Private Sub uxQuitButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxQuitButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FException_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Sets up parameters for the show/hide button
            Me.mcyHeightDetails = Me.Height
            ' This must run before the box is hidden and the height is reduced, since it relies on
            ' the designed layout.
            Me.mcyHeightNoDetails = Me.mcyHeightDetails - uxErrorTextBox.Height - (uxErrorTextBox.Top - uxQuitButton.Bottom)
            uxErrorTextBox.Visible = False
            Me.Height = Me.mcyHeightNoDetails

            ' Play the sound
            PlaySound("SystemHand", 0, SND_ALIAS)
        Catch
        End Try
    End Sub

    Private Sub uxIconPictureBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
                        Handles uxIconPictureBox.Paint
        Try
            ' Draws the standard error icon at the picture box origin on every repaint.
            e.Graphics.DrawIcon(SystemIcons.Error, 0, 0)
        Catch
        End Try
    End Sub
End Class
