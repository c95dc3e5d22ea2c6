' Shows a modal dialog listing the mull rules for a line item or catalog generic. InitializeObject
' must run first: it stores the catalog and line item and resolves the generic, which ShowDialog
' needs before it will open the form. On Load the rules, pattern code and pattern description come
' from the line item's mull sub-lines when a line item is given, otherwise from the generic. Each
' rule becomes a bullet picture and a wrapped label stacked down the panel. OK and Escape both
' close the form.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

Friend Class FMullRules

	''' <summary>
	''' Set by InitializeObject; when present, Load reads the rules from it in preference to the
	''' generic.
	''' </summary>
	Private m_lineItem As ILineItem
	Private m_catalog As ICatalog
	''' <summary>
	''' Stays Nothing if no generic ID was given or found, which makes ShowDialog refuse to open the
	''' form.
	''' </summary>
	Private m_generic As IGeneric

    ''' <summary>
    ''' Hold the bullet and label controls that Load builds, one pair per rule, in display order.
    ''' </summary>
    Private m_imageControls As List(Of PictureBox)
    Private m_labelControls As List(Of Label)

    Public Sub InitializeObject(ByVal catalog As ICatalog, ByVal lineitem As ILineItem, ByVal genericID As String)
        On Error GoTo ErrorHandler

        m_catalog = catalog
        m_lineItem = lineitem
        m_imageControls = New List(Of PictureBox)
        m_labelControls = New List(Of Label)

        ' An empty genericID falls back to the line item's own generic, so callers may pass only a
        ' line item.
        If String.IsNullOrEmpty(genericID) AndAlso Not m_lineItem Is Nothing Then
            genericID = m_lineItem.GenericItemID
        End If

        If Not String.IsNullOrEmpty(genericID) Then
            m_generic = m_catalog.FindGeneric(genericID)
        End If

        Exit Sub
ErrorHandler:
        If EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then Resume
        EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FMullRules.InitializeObject(catalog,lineitem,genericID)", {catalog, lineitem, genericID}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

	''' <summary>
	''' Shadows the base ShowDialog so a missing generic returns Cancel with a message instead of
	''' opening an empty form.
	''' </summary>
	Public Shadows Function ShowDialog(owner As IWin32Window) As System.Windows.Forms.DialogResult
		On Error GoTo ErrorHandler

		If m_generic Is Nothing Then
			MsgBox(My.Resources.I18nFMullRules.TheValidationRulesCannotBeDisplayedBecauseNoGenericWasSpecified)
			Return Windows.Forms.DialogResult.Cancel
		End If

		If owner Is Nothing Then
			Return MyBase.ShowDialog()
		Else
			Return MyBase.ShowDialog(owner)
		End If

		Exit Function
ErrorHandler:
		If EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then Resume
		EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FMullRules.ShowDialog(owner)", owner, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Function

	Private Sub uxOkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxOkButton.Click
		On Error GoTo ErrorHandler

		' Setting OK here is what separates this exit from Escape, where Close runs with no result
		' set and the modal dialog ends as Cancel.
		Me.DialogResult = System.Windows.Forms.DialogResult.OK

		Me.Close()

		Exit Sub
ErrorHandler:
		If EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then Resume
		EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FMullRules.uxOkButton_Click(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		EltaVex.QuickQuote.UIManager.ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub FMullRules_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
		On Error GoTo ErrorHandler
		Dim KeyAscii As Integer = Asc(e.KeyChar)
		Select Case KeyAscii
			' Asc of the Escape key char equals the Keys.Escape value, so this compares the typed
			' character with that key code.
			Case Keys.Escape
				Me.Close()
		End Select
		e.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			e.Handled = True
		End If

		Exit Sub
ErrorHandler:
		If EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then Resume
		EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FMullRules.KeyPress(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
		EltaVex.QuickQuote.UIManager.ErrorFunctions.HandleError(True, Nothing)
	End Sub

	Private Sub FMullRules_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		On Error GoTo ErrorHandler

		Dim patternCode As String = String.Empty
		Dim patternDesc As String = String.Empty
		Dim sp As System.Collections.Specialized.StringCollection = Nothing

		If Not m_lineItem Is Nothing Then
			Dim mles As IMullSubLineCollection = m_lineItem.MullSubLines
			patternCode = mles.MullPatternCode
			patternDesc = mles.MullPatternDescription
			sp = mles.GetMullRules()
			mles = Nothing
		ElseIf Not m_generic Is Nothing Then
			Dim EntityID As String
			If m_lineItem Is Nothing Then
				EntityID = m_catalog.CatalogSettings.Entity
			Else
				EntityID = m_lineItem.EntityID
			End If
			' The generic path asks for rules for one entity, taken from the catalog settings.
			m_generic.GetMullRules(EntityID, sp, patternCode, patternDesc)
		End If

		uxHeaderLabel.Text = String.Format(My.Resources.I18nFMullRules.RulesForA_0_, patternDesc)

        Select Case True
            ' The pattern code picks the icon by case-insensitive match; any other code, empty
            ' included, clears the picture.
            Case String.Equals(patternCode, "spc", StringComparison.OrdinalIgnoreCase)
                uxMullTypePictureBox.Image = My.Resources.MullTypeSPC
            Case String.Equals(patternCode, "stk", StringComparison.OrdinalIgnoreCase)
                uxMullTypePictureBox.Image = My.Resources.MullTypeSTK
            Case Else
                uxMullTypePictureBox.Image = Nothing
        End Select

        ' Rows stack from 6 pixels down: a label measured at 15 high gets height 19, so the next
        ' row starts at 6 + 19 + 6 = 31.
        Dim yOffset As Integer = 6
        Using g As Graphics = Me.CreateGraphics()
            For Each s As String In sp

                Dim rule As New Label()
                Dim image As New PictureBox()

                'Build Bullet Image
                With image
                    ' The bullet sits 2 pixels below its label's top to line up with the first
                    ' text line.
                    .Top = yOffset + 2
                    .Left = 6
                    .Image = My.Resources.MullRuleBullet
                    .Size = .Image.Size
                    .Visible = True
                End With
                m_imageControls.Add(image)

                'Build Label
                With rule
                    .Font = Me.Font
                    ' Chr(148) in rule text is shown as a plain double quote.
                    .Text = Replace(s, Chr(148), Chr(34))
                    .Top = yOffset
                    .Left = image.Right + 4
                    .Width = uxPanel.ClientRectangle.Width - .Left - 20
                    ' Measuring at the label's width wraps long rules, so the height covers every
                    ' wrapped line plus 4 pixels.
                    .Height = g.MeasureString(.Text, Me.Font, .Width).ToSize.Height + 4
                    .Visible = True
                    yOffset += .Height + 6
                End With
                m_labelControls.Add(rule)

                'Add bullet and label
                With uxPanel.Controls
                    .Add(image)
                    .Add(rule)
                End With

            Next
        End Using

        System.Windows.Forms.Cursor.Current = Cursors.Default

        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume re-runs the failing statement; otherwise the error
        ' is logged and passed to HandleError.
        If EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then Resume
        EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("FMullRules.Load(sender,e)", {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        EltaVex.QuickQuote.UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub


End Class
