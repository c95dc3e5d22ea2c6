' Runs a dialog that edits the lite breakup of standard bar patterns for the style string passed
' to the constructor. On load it copies the current line item's width and height lite counts into
' eight text boxes. It also sets the caption, and the top-down options show only for Square. The
' key, focus and validation handlers keep those boxes to nonzero integers. OK reads the A counts
' and sends them to the drawing object as a standard-bar or custom-bar call. Because Option
' Compare Text is set, the style matching in Select Case ignores case.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.ComponentModel

Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Interfaces.BLDraw

Friend Class FStandard

    Private Enum eLites
        WA
        WB
        WC
        WD
        HA
        HB
        HC
        HD
    End Enum
    
    Private Const kmsModuleName As String = "FStandard."
    Private Const kmsGothic As String = "Gothic"
    Private Const kmsDiamond As String = "Diamond"
    Private Const kmsRadius As String = "Radius"
    Private Const kmsSquare As String = "Square"

    Private dloInfo() As Object
    Private m_barStyle As String

    ''' <summary>
    ''' The style string is kept for later: both the Load handler and the OK handler branch on it,
    ''' so it must match one of the four style constants.
    ''' </summary>
    Public Sub New(ByVal barStyle As String)
        MyBase.New()
        InitializeComponent()
        m_barStyle = barStyle
    End Sub

    ''' <summary>
    ''' Radio buttons in a group raise this handler when they are unchecked as well as checked, so
    ''' the distance box is enabled only while this option is selected.
    ''' </summary>
    Private Sub uxTopDownLitesDistanceFromTopRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxTopDownLitesDistanceFromTopRadioButton.CheckedChanged
        On Error GoTo ErrHandler

        uxTopDownLitesDistanceFromTopTextBox.Enabled = uxTopDownLitesDistanceFromTopRadioButton.Checked

        Exit Sub
ErrHandler:
        ' When the handler requests a stop, Resume runs the failing statement again; otherwise the
        ' error is logged and reported and the handler ends.
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If
        Dim msMsg As String = kmsModuleName & "uxTopDownLitesDistanceFromTopRadioButton_CheckedChanged(sender,e)"
        HuntERR31.HuntERR31.ErrorIn(msMsg, New Object() {sender, e}, HuntERR31.HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Closing with Cancel makes no drawing call and leaves the line item untouched.
    ''' </summary>
    Private Sub uxCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCancelButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only the A width and height counts are read. Text that CInt cannot convert, such as an empty
    ''' box, raises an error and goes to the handler, so the dialog stays open.
    ''' </summary>
    Private Sub uxOkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxOkButton.Click
        On Error GoTo ErrHandler

        Dim liLitesWA As Integer = CInt(Me.uxLitesWATextBox.Text)
        Dim liLitesHA As Integer = CInt(Me.uxLitesHATextBox.Text)

        Select Case m_barStyle

            Case kmsRadius
                ' The payload is the clear-existing flag from the checkbox, followed by the width
                ' and height counts, in that order. Radius passes them on without a range check.
                Me.dloInfo = New Object() {IfElse(Me.uxClearExistingBarsCheckBox.Checked, 1, 0), liLitesWA, liLitesHA}
                goBLDraw.StandardBars(Me.dloInfo, BarWorkTypes.Radius)

            Case kmsDiamond
                Me.dloInfo = New Object() {IfElse(Me.uxClearExistingBarsCheckBox.Checked, 1, 0), liLitesWA, liLitesHA}
                ' Diamond and Gothic need more than one lite each way. For example, 2 x 2 draws,
                ' but 1 x 3 shows the message and exits before DialogResult is set, so the dialog
                ' stays open for correction.
                If (liLitesWA > 1 AndAlso liLitesHA > 1) Then
                    goBLDraw.StandardBars(Me.dloInfo, BarWorkTypes.Diamond)
                Else
                    MsgBox("Diamonds must have values greater than ONE.", MsgBoxStyle.OkOnly, "Invalid Data Entered")
                    Exit Sub
                End If

            Case kmsGothic
                Me.dloInfo = New Object() {IfElse(Me.uxClearExistingBarsCheckBox.Checked, 1, 0), liLitesWA, liLitesHA}
                If (liLitesWA > 1 AndAlso liLitesHA > 1) Then
                    goBLDraw.StandardBars(Me.dloInfo, BarWorkTypes.Gothic)
                Else
                    MsgBox("Gothics must have values greater than ONE.", MsgBoxStyle.OkOnly, "Invalid Data Entered")
                    Exit Sub
                End If

            Case kmsSquare
                Me.dloInfo = New Object() {IfElse(Me.uxClearExistingBarsCheckBox.Checked, 1, 0), liLitesWA, liLitesHA}

                ' For Square, the line item receives the counts directly. The A values are copied
                ' to the B, C and D slots, so 3 wide by 2 high sets every width slot to 3 and
                ' every height slot to 2.
                goBLDrawLineItem.LitesWA = liLitesWA
                goBLDrawLineItem.LitesHA = liLitesHA

                goBLDrawLineItem.LitesWB = goBLDrawLineItem.LitesWA
                goBLDrawLineItem.LitesHB = goBLDrawLineItem.LitesHA

                goBLDrawLineItem.LitesWC = goBLDrawLineItem.LitesWA
                goBLDrawLineItem.LitesHC = goBLDrawLineItem.LitesHA

                goBLDrawLineItem.LitesWD = goBLDrawLineItem.LitesWA
                goBLDrawLineItem.LitesHD = goBLDrawLineItem.LitesHA

                ' Either top-down option takes the custom-bar route instead of StandardBars. That
                ' route honours the clear-existing checkbox itself, by selecting and deleting all
                ' bars first.
                If Me.uxTopDownLitesDistanceFromTopRadioButton.Checked OrElse Me.uxTopDownLitesTopHalfRadioButton.Checked Then
                    If (Me.uxClearExistingBarsCheckBox.Checked) Then
                        ' Delete existing bars
                        goBLDraw.SelectAllBars()
                        goBLDraw.DeleteBar()
                    End If

                    If (Me.uxTopDownLitesTopHalfRadioButton.Checked) Then
                        goBLDraw.CustomBars("THP", 0)
                    Else
                        ' Val reads only the leading numeric part of the distance text, so "12in"
                        ' gives 12 and non-numeric text gives 0.
                        goBLDraw.CustomBars("TDP", Val(Me.uxTopDownLitesDistanceFromTopTextBox.Text))
                    End If

                Else
                    goBLDraw.StandardBars(Me.dloInfo, BarWorkTypes.Square)
                End If
        End Select

        ' This point is reached even when the style matches no case, so OK then closes with an OK
        ' result and no drawing call.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
        Exit Sub

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If
        Dim msMsg As String = kmsModuleName & "uxOkButton_Click(sender,e)"
        HuntERR31.HuntERR31.ErrorIn(msMsg, New Object() {sender, e}, HuntERR31.HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' A stored count of zero is shown as 1, the same minimum the Validating handler enforces.
    ''' Other values are shown as the plain text of the number, so 4.0 appears as "4".
    ''' </summary>
    Private Shared Sub SetLiteValue(txtBox As TextBox, value As Double)
        If value = 0 Then
            txtBox.Text = "1"
        Else
            txtBox.Text = value.ToString()
        End If
    End Sub

    Private Sub FStandard_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error GoTo ErrHandler

        ' The dialog takes the owner's icon only when it is shown with an owner.
        If Me.Owner IsNot Nothing Then Me.Icon = Me.Owner.Icon
        
        ' Each of the eight boxes is filled from its matching line-item slot, even though OK reads
        ' back only the A boxes.
        SetLiteValue(uxLitesWATextBox, goBLDrawLineItem.LitesWA)
        SetLiteValue(uxLitesWBTextBox, goBLDrawLineItem.LitesWB)
        SetLiteValue(uxLitesWCTextBox, goBLDrawLineItem.LitesWC)
        SetLiteValue(uxLitesWDTextBox, goBLDrawLineItem.LitesWD)

        SetLiteValue(uxLitesHATextBox, goBLDrawLineItem.LitesHA)
        SetLiteValue(uxLitesHBTextBox, goBLDrawLineItem.LitesHB)
        SetLiteValue(uxLitesHCTextBox, goBLDrawLineItem.LitesHC)
        SetLiteValue(uxLitesHDTextBox, goBLDrawLineItem.LitesHD)

        Dim liBarStyle As Integer = -1

        ' Set the form caption based on the bar style operation.
        Select Case m_barStyle
            Case kmsGothic
                Me.Text = "Quick Quote Quick Draw - Edit Gothic"
                Me.uxDescriptionLabel.Text = "Enter Lite Breakup for Gothic Pattern:"
                Me.uxTopDownLitesGroupBox.Visible = False
            Case kmsDiamond
                Me.Text = "Quick Quote Quick Draw - Edit Diamond"
                Me.uxDescriptionLabel.Text = "Enter the Lite Breakup for Diamond Pattern:"
                Me.uxTopDownLitesGroupBox.Visible = False
            Case kmsRadius
                Me.Text = "Quick Quote Quick Draw - Edit Radius"
                Me.uxDescriptionLabel.Text = "Lite Breakup for Radius Pattern is 3 x 3:"
                Me.uxTopDownLitesGroupBox.Visible = False

            Case kmsSquare
                Me.Text = "Quick Quote Quick Draw - Edit Square"
                Me.uxDescriptionLabel.Text = "Enter the Lite Breakup for Square Lites:"
        End Select

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If
        Dim msMsg As String = kmsModuleName & "Load(sender,e)"
        HuntERR31.HuntERR31.ErrorIn(msMsg, New Object() {sender, e}, HuntERR31.HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnTextBoxEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxLitesWATextBox.Enter, uxLitesWCTextBox.Enter, uxLitesWBTextBox.Enter, uxLitesWDTextBox.Enter, uxLitesHDTextBox.Enter, uxLitesHCTextBox.Enter, uxLitesHBTextBox.Enter, uxLitesHATextBox.Enter
        On Error GoTo ErrHandler

        ' All text is selected on entry, so typing replaces the old count instead of appending to
        ' it.
        modUtils.SelectAll(CType(sender, System.Windows.Forms.TextBox))

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If
        Dim msMsg As String = kmsModuleName & "OnTextBoxEnter(sender,e)"
        HuntERR31.HuntERR31.ErrorIn(msMsg, New Object() {sender, e}, HuntERR31.HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnTextBoxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uxLitesWATextBox.KeyPress, uxLitesWCTextBox.KeyPress, uxLitesWBTextBox.KeyPress, uxLitesWDTextBox.KeyPress, uxLitesHDTextBox.KeyPress, uxLitesHCTextBox.KeyPress, uxLitesHBTextBox.KeyPress, uxLitesHATextBox.KeyPress
        On Error GoTo ErrHandler

        Dim liKeyAscii As Integer = Asc(e.KeyChar)
        ' Make sure we have an integer value.
        If Not ValidationFunctions.IsValidKey(liKeyAscii, ValidationFunctions.KeyValidationTypes.INTEGERS) Then liKeyAscii = 0
        e.KeyChar = Chr(liKeyAscii)
        If liKeyAscii = 0 Then e.Handled = True

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If
        Dim msMsg As String = kmsModuleName & "OnTextBoxKeyPress(sender,e)"
        HuntERR31.HuntERR31.ErrorIn(msMsg, New Object() {sender, e}, HuntERR31.HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub


    Private Sub OnTextBoxValidating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles uxLitesWATextBox.Validating, uxLitesWCTextBox.Validating, uxLitesWBTextBox.Validating, uxLitesWDTextBox.Validating, uxLitesHDTextBox.Validating, uxLitesHCTextBox.Validating, uxLitesHBTextBox.Validating, uxLitesHATextBox.Validating
        On Error GoTo ErrHandler

        Dim loTextBox As System.Windows.Forms.TextBox = CType(sender, System.Windows.Forms.TextBox)
        ' Val returns 0 for empty or non-numeric text as well as for "0". Any of these becomes 1,
        ' so each box holds at least 1 when focus leaves it.
        If Val(loTextBox.Text) = 0 Then loTextBox.Text = "1"

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop Then
            Resume
        End If
        Dim msMsg As String = kmsModuleName & "OnTextBoxValidating(sender,e)"
        HuntERR31.HuntERR31.ErrorIn(msMsg, New Object() {sender, e}, HuntERR31.HuntERR31.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
End Class
