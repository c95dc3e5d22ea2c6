' Dialog that collects a building type and a construction type before a quote is set up, and for
' sales users a customer number or a request for a temporary one. The constructor fills both combo
' boxes and preselects any types passed in. The OK handler validates the choices, copies them into
' fields and closes with DialogResult.OK; the caller then reads the read-only properties. Changing
' the building type shows or hides the customer-number controls for sales users and may widen the
' form to show an extra message panel.
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.Interfaces
Imports CustomControls.TaskDialog

Public Class FQuoteSetupConstructionType

    ''' <summary>
    ''' These fields stay at their defaults until OK passes validation, so the properties report
    ''' nothing chosen if the dialog is cancelled.
    ''' </summary>
    Private m_constructionType As ConstructionTypes = Nothing
    Private m_buildingType As BuildingTypes = Nothing

    Private ReadOnly m_settings As ISettings = QQContainer.Settings
    Private m_commercial As CommercialTrackingAgreement = Nothing

    Private m_CustomerNumber As String = String.Empty
    Private m_IsGeneratedTempCustomerRequested As Boolean = False
    Private isSalesUser As Boolean = False
    ''' <summary>
    ''' The parameterless constructor chains to the main one with no preselection, so isSalesUser is
    ''' already set here; the three customer-number controls start hidden for every user, and for
    ''' sales users they appear only once Commercial is chosen.
    ''' </summary>
    Public Sub New()

        Me.New(BuildingTypes.None, ConstructionTypes.None)

        If (String.Equals(m_settings.CustNum, CurrentCustomerNumber.SALES, StringComparison.OrdinalIgnoreCase)) Then

            isSalesUser = True

            uxCustomerNumberLabel.Visible = False
            uxCustomerNumberTextBox.Visible = False
            uxGenerateTempCustomerNumberCheckBox.Visible = False

        Else
            uxCustomerNumberLabel.Visible = False
            uxCustomerNumberTextBox.Visible = False
            uxGenerateTempCustomerNumberCheckBox.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' A sales user is detected by the configured customer number matching the SALES value,
    ''' ignoring case; any other user gets their own number in the text box and never sees the
    ''' customer-number controls.
    ''' </summary>
    Public Sub New(ByVal buildingType As BuildingTypes, ByVal constructionType As ConstructionTypes)
        InitializeComponent()

        If (String.Equals(m_settings.CustNum, CurrentCustomerNumber.SALES, StringComparison.OrdinalIgnoreCase)) Then

            isSalesUser = True

        Else

            uxCustomerNumberTextBox.Text = m_settings.CustNum

            uxCustomerNumberLabel.Visible = False
            uxCustomerNumberTextBox.Visible = False
            uxGenerateTempCustomerNumberCheckBox.Visible = False
        End If

        ' The narrow width is the default layout; the building-type handler may widen it to 870 to
        ' show the message panel.
        Me.Size = New System.Drawing.Size(320, 393)

        uxConstructionTypeInstructionTxt.Text = My.Resources.I18nFQuoteSetupConstructionType.ConstructionTypeInstructionText
        uxBuildingTypeInstructionTxt.Text = My.Resources.I18nFQuoteSetupConstructionType.BuildingTypeInstructionText

        With uxBuildingTypeComboBox.Items
            .Add(New BuildingTypeComboBoxItem(BuildingTypes.Residential))
            .Add(New BuildingTypeComboBoxItem(BuildingTypes.Commercial))
            .Add(New BuildingTypeComboBoxItem(BuildingTypes.Unknown))
        End With

        With uxConstructionTypeComboBox.Items
            .Clear()
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.PreConstruction))
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.Retrofit))
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.Unknown))
        End With

        ' Preselection searches the items just added; for example, passing Retrofit selects the
        ' second construction item, while None leaves that box empty so the user must choose.
        If buildingType <> BuildingTypes.None Then
            For Each bti As BuildingTypeComboBoxItem In uxBuildingTypeComboBox.Items
                If bti.Value = buildingType Then
                    uxBuildingTypeComboBox.SelectedItem = bti
                    Exit For
                End If
            Next
        End If
        If constructionType <> ConstructionTypes.None Then
            For Each cTypeComboBoxItem As ConstructionTypeComboBoxItem In uxConstructionTypeComboBox.Items
                If cTypeComboBoxItem.Value = constructionType Then
                    uxConstructionTypeComboBox.SelectedItem = cTypeComboBoxItem
                    Exit For
                End If
            Next
        End If
    End Sub

    Public ReadOnly Property ConstructionType As ConstructionTypes
        Get
            Return m_constructionType
        End Get
    End Property

    Public ReadOnly Property BuildingType As BuildingTypes
        Get
            Return m_buildingType
        End Get
    End Property

    Public ReadOnly Property CustomerNumber As String
        Get
            Return m_CustomerNumber
        End Get
    End Property
    Public ReadOnly Property IsGeneratedTempCustomerRequested As Boolean
        Get
            Return m_IsGeneratedTempCustomerRequested
        End Get
    End Property

    Private Sub uxOkButton_Click(sender As System.Object, e As System.EventArgs) Handles uxOkButton.Click
        Dim errorMessages As New List(Of String)

        ' Each message ends in vbCrLf and they are joined with a space, so all problems are
        ' reported together in one dialog.
        If uxBuildingTypeComboBox.SelectedItem Is Nothing Then errorMessages.Add(My.Resources.I18nFQuoteSetupConstructionType.YouMustSelectABuildingTypeBeforeYouCanContinue + vbCrLf)
        If uxConstructionTypeComboBox.SelectedItem Is Nothing Then errorMessages.Add(My.Resources.I18nFQuoteSetupConstructionType.YouMustSelectAConstructionTypeBeforeYouCanContinue + vbCrLf)

        If isSalesUser = True Then

            ' Only a sales user choosing Commercial must either type a customer number (blank
            ' after trimming is rejected) or tick the temporary-number box.
            If Not uxBuildingTypeComboBox.SelectedItem Is Nothing AndAlso CType(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem).Value = BuildingTypes.Commercial Then


                If uxCustomerNumberTextBox.Text.Trim() = String.Empty AndAlso Not uxGenerateTempCustomerNumberCheckBox.Checked Then

                    errorMessages.Add(My.Resources.I18nFQuoteSetupConstructionType.SalesuserInvalidCustomerNumberEmpty + vbCrLf)

                End If

            End If

        End If

        If (errorMessages.Count > 0) Then
            TaskDialog.Show(String.Join(" ", errorMessages), MsgBoxStyle.Information, My.Application.Info.Title)
            Exit Sub
        End If

        ' Both casts are safe here because validation above guarantees a selection in each box.
        m_buildingType = CType(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem).Value
        m_constructionType = CType(uxConstructionTypeComboBox.SelectedItem, ConstructionTypeComboBoxItem).Value
        ' A temporary-number request forces CustomerNumber to an empty string. For non-sales users
        ' or non-commercial buildings, neither field is set, so CustomerNumber stays empty even
        ' though the text box holds the configured number.
        If isSalesUser = True AndAlso m_buildingType = BuildingTypes.Commercial AndAlso uxGenerateTempCustomerNumberCheckBox.Checked = True Then
            m_IsGeneratedTempCustomerRequested = True
            m_CustomerNumber = ""
        ElseIf isSalesUser = True AndAlso m_buildingType = BuildingTypes.Commercial AndAlso uxGenerateTempCustomerNumberCheckBox.Checked = False Then
            m_CustomerNumber = uxCustomerNumberTextBox.Text
        End If

        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub uxGenerateTempCustomerNumberCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles uxGenerateTempCustomerNumberCheckBox.CheckedChanged
        ' Ticking the box clears and locks the text box, so a typed number cannot be submitted
        ' alongside a temporary-number request.
        If uxGenerateTempCustomerNumberCheckBox.Checked Then
            uxCustomerNumberTextBox.Text = ""
            uxCustomerNumberTextBox.Enabled = False
        Else
            uxCustomerNumberTextBox.Enabled = True
        End If
    End Sub

    Private Sub uxBuildingTypComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxBuildingTypeComboBox.SelectedIndexChanged

        ' The wide message layout is only shown while the current time is earlier than this fixed
        ' cutoff.
        Dim dateCHECK As Date = New Date(2021, 1, 1)

        If isSalesUser = True Then

            If CType(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem).Value <> BuildingTypes.Commercial Then
                uxCustomerNumberTextBox.Visible = False
                uxCustomerNumberLabel.Visible = False
                uxGenerateTempCustomerNumberCheckBox.Visible = False
            Else
                uxCustomerNumberTextBox.Visible = True
                uxCustomerNumberLabel.Visible = True
                uxGenerateTempCustomerNumberCheckBox.Visible = True
            End If
        End If

        Dim allowUserfields As Boolean = False

        ' allowUserfields becomes True if any enabled catalog passes the "UF" check for its
        ' entity; every catalog is checked, with no early exit.
        For Each itm As Interfaces.CatalogManager.ICatalog In QQContainer.CatalogManager.Catalogs
            If itm.Enabled AndAlso ComparisonFunctions.Can_Do("UF", itm.CatalogSettings.Entity) Then
                allowUserfields = True
            End If
        Next

        ' The message panel appears only before the cutoff, when the user has not opted out, and
        ' when no catalog allows user fields; otherwise the form returns to the narrow width.
        If Date.Compare(dateCHECK, Date.Now) > 0 AndAlso Not QQContainer.Settings.DoNotShowMeAgain AndAlso allowUserfields = False Then

            Me.Size = New System.Drawing.Size(870, 393)
            Me.CenterToParent()

            ' This matches on the item's display text, so it depends on the ToString of
            ' BuildingTypeComboBoxItem giving exactly these strings; any other text leaves the
            ' previous message in place.
            If uxBuildingTypeComboBox.SelectedItem.ToString() = "Residential" Then
                uxCA24ResidentialMessage.Text = My.Resources.I18nFQuoteSetupConstructionType.CA24ResidentialMessageText
            ElseIf uxBuildingTypeComboBox.SelectedItem.ToString() = "Commercial or Multi-family" OrElse uxBuildingTypeComboBox.SelectedItem.ToString() = "Unknown" Then
                uxCA24ResidentialMessage.Text = My.Resources.I18nFQuoteSetupConstructionType.CACommericalorUnknownMessageText
            End If

        Else
            Me.Size = New System.Drawing.Size(320, 393)
        End If

    End Sub

    Private Sub uxDonotShowMeAgain_CheckedChanged(sender As Object, e As EventArgs) Handles uxDonotShowMeAgain.CheckedChanged

        ' The setting is written on every toggle, before OK is pressed, so it persists even if the
        ' dialog is cancelled.
        QQContainer.Settings.DoNotShowMeAgain = uxDonotShowMeAgain.Checked

    End Sub
End Class
