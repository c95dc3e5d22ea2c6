' Presents and edits general application settings: tax descriptions and rates, compression and
' logging switches, the user name, the next quote number, the default new-quote type and the
' memory cache size. LoadOptions fills the controls from the FOptionsData shared with the parent
' form, and UpdateOptionsInMemory copies the edited values back into that data. TrySaveToDisk
' writes whatever that data holds into an ISettings object, so edits reach the settings only after
' UpdateOptionsInMemory has run. When the tax values differ from the stored ones,
' UpdateOptionsInMemory can rewrite the taxes on every customer after asking the user. Validating
' handlers keep the tax rate boxes numeric and in range before their text is converted.
Imports System.Runtime.Caching
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager

Namespace Controls
Partial Public Class SettingsOptionsPanel
    Inherits FOptionsUserControlBase

#Region " Constants "
    Public Const UserControlName As String = "SettingsOptionsPanel"
    Private Const mc_AscBksp As Byte = 8
    Private Const mc_AscSpace As Byte = 32
    Private Const mc_Asc0 As Byte = 48
    Private Const mc_Asc9 As Byte = 57
    Private Const mc_AscAupper As Byte = 65
    Private Const mc_AscZupper As Byte = 90
    Private Const mc_AscAlower As Byte = 97
    Private Const mc_AscZlower As Byte = 122
#End Region

#Region " Class Varible "
    ''' <summary>
    ''' Set by UpdateOptionsInMemory by comparing the old and new tax values, and read by
    ''' UpdateCustomerTaxes to decide whether to ask about updating customers.
    ''' </summary>
    Private m_customerTaxInfoChanged As Boolean = False
    ''' <summary>
    ''' Taken from the shared container when the panel is built; LoadOptions allows it or its Quotes
    ''' to be Nothing by leaving the quote number box empty and disabled.
    ''' </summary>
    Private m_orderEngine As IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
#End Region

    ''' <summary>
    ''' Options data shared with the parent form; LoadOptions and ShowDefaultQuoteType read it,
    ''' UpdateOptionsInMemory writes it, and TrySaveToDisk reads only from it.
    ''' </summary>
    Private m_userControlData As FOptionsData = Nothing
    ''' <summary>
    ''' Per-catalog option entries looked up by ICatalog.Index; ShowDefaultQuoteType counts enabled
    ''' catalogs from these. Stays Nothing when the catalog manager has no catalogs.
    ''' </summary>
    Private m_catalogData As List(Of FOptionsData.TCatalogData) = Nothing

    Private m_catalogManager As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager

    ''' <summary>
    ''' Pairs a display text with a quote type so the combo box shows the text through ToString
    ''' while UpdateOptionsInMemory reads Value back from the selected item.
    ''' </summary>
    Private NotInheritable Class MyDefaultNewQuoteTypeInfo
        Private m_text As String
        Private m_value As DefaultNewQuoteTypes

        Public Sub New(ByVal text As String, ByVal value As DefaultNewQuoteTypes)
            Me.m_text = text
            Me.m_value = value
        End Sub

        Public ReadOnly Property Text() As String
            Get
                Return Me.m_text
            End Get
        End Property

        Public ReadOnly Property Value() As DefaultNewQuoteTypes
            Get
                Return Me.m_value
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Me.m_text
        End Function
    End Class

    ''' <summary>
    ''' Attaches the shared key-press filters and select-on-enter handlers to the tax and
    ''' quote-number boxes; SettingsOptionsPanel_Disposed removes the same handlers, so both lists
    ''' must be kept in step.
    ''' </summary>
    Public Sub New(ByVal parentFormData As FOptionsData)
        InitializeComponent()
        AddHandler uxTaxRate1TextBox.KeyPress, AddressOf ControlFunctions.OnTextBoxKeyPress_DecimalsOnly
        AddHandler uxTaxRate2TextBox.KeyPress, AddressOf ControlFunctions.OnTextBoxKeyPress_DecimalsOnly
        AddHandler uxNextQuoteNumberTextBox.KeyPress, AddressOf ControlFunctions.OnTextBoxKeyPress_WholeNumbersOnly
        AddHandler uxTaxDescription1TextBox.Enter, AddressOf ControlFunctions.OnTextBoxEnterSelectText
        AddHandler uxTaxDescription2TextBox.Enter, AddressOf ControlFunctions.OnTextBoxEnterSelectText
        AddHandler uxTaxRate1TextBox.Enter, AddressOf ControlFunctions.OnTextBoxEnterSelectText
        AddHandler uxTaxRate2TextBox.Enter, AddressOf ControlFunctions.OnTextBoxEnterSelectText

        m_userControlData = parentFormData
        If (m_catalogManager.Catalogs.Count > 0) Then
            m_catalogData = m_userControlData.CatalogDataList
        End If

    End Sub

    Public Overrides Sub LoadOptions()
        On Error GoTo err_

        uxNextQuoteNumberSiteIdLabel.Text = m_userControlData.SiteID
        ' Places the number box right after the site ID label, whose width follows its text, so
        ' the two read as one quote number.
        uxNextQuoteNumberTextBox.Left = uxNextQuoteNumberSiteIdLabel.Right + 1

        uxTaxDescription1TextBox.Text = m_userControlData.TaxDescription1
        uxTaxDescription2TextBox.Text = m_userControlData.TaxDescription2
        ' Four decimals with a leading digit, so 0.065 shows as "0.0650", the same format the
        ' Validating handler writes back.
        uxTaxRate1TextBox.Text = FormatNumber(m_userControlData.TaxRate1, NumDigitsAfterDecimal:=4, IncludeLeadingDigit:=TriState.True)
        uxTaxRate2TextBox.Text = FormatNumber(m_userControlData.TaxRate2, NumDigitsAfterDecimal:=4, IncludeLeadingDigit:=TriState.True)

        uxAccrueTax2toTax1CheckBox.Checked = m_userControlData.AccrueTax2ToTax1
        uxCompressBackupDbCheckBox.Checked = m_userControlData.ZipBackupDB
        uxCompressQuotesCheckBox.Checked = m_userControlData.ZipArchivedQuotes
        uxCompressSavedEtxFilesCheckBox.Checked = m_userControlData.CompressSavedEtxFiles
        ' The combo index equals the LogLevel value, and UpdateOptionsInMemory casts the index
        ' back to ErrorLoggingLevel, so the combo items must stay in enum order.
        uxLogLevelComboBox.SelectedIndex = m_userControlData.LogLevel
        uxCollectDebugInfoCheckBox.Checked = m_userControlData.CollectDebugInfo
        uxUseDefaultUserNameCheckBox.Checked = m_userControlData.UseDefaultUserName
        uxUserNameTextBox.Enabled = m_userControlData.UseDefaultUserName
        uxUserNameTextBox.Text = m_userControlData.UserName
        uxUseFullScreenCheckBox.Checked = m_userControlData.UseFullScreen

        'COVID-19 Alert
        uxCovidAlertCheckBox.Visible = MyQuickQuoteContainerProperty.QQContainer.Settings.ShowJWEnergyStarLogo
        uxCovidAlertCheckBox.Checked = m_userControlData.CovidAlert

        ' The ETX compression box is shown when unchecked; otherwise its current visibility is
        ' kept, and Ctrl+Q in ApplyShortCutKeys toggles it.
        If uxCompressSavedEtxFilesCheckBox.Checked = False Then
            uxCompressSavedEtxFilesCheckBox.Visible = True
        End If

        If m_orderEngine IsNot Nothing AndAlso m_orderEngine.Quotes IsNot Nothing Then
            ' Shows the number the next quote will get: a stored counter of 41 appears as "00042".
            ' UpdateOptionsInMemory subtracts one when saving, so an unchanged box writes the same
            ' counter back.
            uxNextQuoteNumberTextBox.Text = (m_orderEngine.Quotes.GetNextQuoteCounter() + 1).ToString("00000")
        End If

        ' Empty text means no engine or no quotes collection; the box is then greyed and disabled,
        ' which also stops UpdateOptionsInMemory from writing the counter.
        If String.IsNullOrEmpty(uxNextQuoteNumberTextBox.Text) Then
            uxNextQuoteNumberTextBox.BackColor = SystemColors.Control
            uxNextQuoteNumberTextBox.Enabled = False
        End If

        SetTextBoxEnabled(Me.uxUserNameTextBox, Me.uxUseDefaultUserNameCheckBox.Checked)

        ' Fills the quote type combo and may change DefaultNewQuoteType in the shared data.
        ShowDefaultQuoteType()

        'Cache footprint
        Dim CacheMaxSizeMB As Double
        Dim CurrentRange As Integer
        Dim MaxMB As Long
        Dim CurrentCacheSize As Integer
        Dim ActualMemCacheLimit As Long
        Dim mc As MemoryCache

        Dim minCacheSize As Double

        ' A temporary cache is created only to read its memory limit and is disposed right after.
        mc = New MemoryCache("QuickQuote")
        ActualMemCacheLimit = mc.CacheMemoryLimit        'Value in Bytes (Note: This memory cache total acts as a rounded factor to the actual maximum RAM allowed for the caching.  All cache reserves receive up to a 50% bonus of this cache limit in actual RAM depending on system resources.)
        mc.Dispose()
        ' Dividing by 1024*1024 gives megabytes, rounded to a whole number by the Long assignment.
        ' For a limit of 2,147,483,648 bytes, MaxMB is 2048, the minimum 204.8, the maximum 1536
        ' and the tick spacing (1536 - 204.8) * 0.1 = 133.12, stored as 133.
        MaxMB = ActualMemCacheLimit / (1024 * 1024)      'Convert Bytes To MB
        minCacheSize = MaxMB * 0.1                       'Minimum of 10% of actual maximum (rounded final value)
        CacheMaxSizeMB = MaxMB * 0.75                    '75% of actual maximum to allow room for the 50% bonus (in case the user has downgraded their computer)
        CurrentCacheSize = MyQuickQuoteContainerProperty.QQContainer.Settings.CacheSize

        CurrentRange = ((CacheMaxSizeMB - minCacheSize) * 0.1) 'Tick frequency (for 10 ticks on the slider)

        ' TrackBar bounds are Integer, so the Double values are rounded here; 204.8 becomes a
        ' minimum of 205.
        Me.uxMemoryCacheTrackBar.Minimum = minCacheSize
        Me.uxMemoryCacheTrackBar.Maximum = CacheMaxSizeMB
        Me.uxMemoryCacheTrackBar.TickFrequency = CurrentRange
        Me.uxMemoryCacheTrackBar.SmallChange = 5
        Me.uxMemoryCacheTrackBar.LargeChange = CurrentRange
        ' Value must lie between Minimum and Maximum, or the TrackBar throws. A zero or negative
        ' stored size falls back to the minimum. Any other size outside the range is held to the
        ' nearest end.
        If CurrentCacheSize <= 0 Then
            Me.uxMemoryCacheTrackBar.Value = minCacheSize
        ElseIf CurrentCacheSize < Me.uxMemoryCacheTrackBar.Minimum Then
            Me.uxMemoryCacheTrackBar.Value = Me.uxMemoryCacheTrackBar.Minimum
        ElseIf CurrentCacheSize > Me.uxMemoryCacheTrackBar.Maximum Then
            Me.uxMemoryCacheTrackBar.Value = Me.uxMemoryCacheTrackBar.Maximum
        Else
            Me.uxMemoryCacheTrackBar.Value = MyQuickQuoteContainerProperty.QQContainer.Settings.CacheSize
        End If

        ' CInt rounds the same way as the TrackBar bounds, so CInt(204.8) gives 205 and the labels
        ' match the slider ends.
        Me.uxMemoryCacheMinimumLabel.Text = My.Resources.I18nFOptions.Minimum & CInt(minCacheSize).ToString & " MB"
        Me.uxMemoryCacheMaximumLabel.Text = My.Resources.I18nFOptions.Maximum & CInt(CacheMaxSizeMB).ToString & " MB"
        Me.uxCurrentCacheSizeLabel.Text = My.Resources.I18nFOptions.Current & Me.uxMemoryCacheTrackBar.Value.ToString & " MB"
        Exit Sub
' Errors above jump here and are passed to HuntERR31 with the method name; when ErrMustStop
' returns True, Resume retries the failing statement.
err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("SettingsOptionsPanel.LoadOptions", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Copies the control values into the shared options data and returns True. It also triggers
    ''' the customer tax update and writes the next quote counter. Any error is logged with
    ''' EA_NORERAISE and the function returns False.
    ''' </summary>
    Public Overrides Function UpdateOptionsInMemory() As Boolean
        On Error GoTo err_

        With m_userControlData
            .CacheSize = Me.uxMemoryCacheTrackBar.Value

            .CollectDebugInfo = Me.uxCollectDebugInfoCheckBox.Checked
            .CompressSavedEtxFiles = Me.uxCompressSavedEtxFilesCheckBox.Checked
            .LogLevel = CType(Me.uxLogLevelComboBox.SelectedIndex, ErrorLoggingLevel)
            .UseDefaultUserName = Me.uxUseDefaultUserNameCheckBox.Checked
            .UseFullScreen = Me.uxUseFullScreenCheckBox.Checked
            .UserName = Me.uxUserNameTextBox.Text
            .ZipArchivedQuotes = Me.uxCompressQuotesCheckBox.Checked
            .ZipBackupDB = Me.uxCompressBackupDbCheckBox.Checked
            'Covid-19 Alert
            .CovidAlert = Me.uxCovidAlertCheckBox.Checked


            'Record if any of the customer tax information has changed
            Dim accrueTax2ToTax1 As Boolean = Me.uxAccrueTax2toTax1CheckBox.Checked
            Dim taxDescription1 As String = Me.uxTaxDescription1TextBox.Text
            Dim taxDescription2 As String = Me.uxTaxDescription2TextBox.Text
            ' CDbl can convert the text because the Validating handler has kept the boxes numeric
            ' and within 0 to under 100; a blank box counts as 0.
            Dim taxRate1 As Double
            If (Not String.IsNullOrEmpty(Me.uxTaxRate1TextBox.Text)) Then
                taxRate1 = CDbl(Me.uxTaxRate1TextBox.Text)
            Else
                taxRate1 = 0
            End If
            Dim taxRate2 As Double
            If (Not String.IsNullOrEmpty(Me.uxTaxRate2TextBox.Text)) Then
                taxRate2 = CDbl(Me.uxTaxRate2TextBox.Text)
            Else
                taxRate2 = 0
            End If

            ' Must be computed before the assignments below overwrite the stored values, or the
            ' comparison would always find them equal and customers would never be offered the
            ' update. Ordinal comparison means a change of letter case alone counts as a change.
            m_customerTaxInfoChanged = Not ((.TaxRate1 = taxRate1 AndAlso
                                             .TaxRate2 = taxRate2 AndAlso
                                             String.Equals(.TaxDescription1, taxDescription1, StringComparison.Ordinal) AndAlso
                                             String.Equals(.TaxDescription2, taxDescription2, StringComparison.Ordinal) AndAlso
                                             .AccrueTax2ToTax1 = accrueTax2ToTax1))

            .TaxDescription1 = taxDescription1
            .TaxDescription2 = taxDescription2
            .TaxRate1 = taxRate1
            .TaxRate2 = taxRate2
            .AccrueTax2ToTax1 = Me.uxAccrueTax2toTax1CheckBox.Checked

            'Update all the customers if the tax information has changed

            If Not m_orderEngine.Customers.IsReadOnly Then
                UpdateCustomerTaxes()
            End If

            ' The counter is written only when the box was usable and the quote database has not
            ' been switched in the options; "00042" sets the counter to 41.
            If (uxNextQuoteNumberTextBox.Enabled AndAlso
               Not .OptionsQuoteDatabaseChanged) Then

                m_orderEngine.Quotes.SetNextQuoteCounter(CInt(uxNextQuoteNumberTextBox.Text) - 1)
            End If

            ' With no selection, 0 is stored as the default quote type.
            If uxDefaultNewQuoteTypeComboBox.SelectedItem Is Nothing Then
                .DefaultNewQuoteType = 0
            Else
                .DefaultNewQuoteType = DirectCast(uxDefaultNewQuoteTypeComboBox.SelectedItem, MyDefaultNewQuoteTypeInfo).Value
            End If
        End With

        Return True
err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("SettingsOptionsPanel.UpdateOptionsInMemory", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Return False
    End Function

    ''' <summary>
    ''' Copies the in-memory options into the given settings object, with the taxes at indexes 1 and
    ''' 2. Any exception stops the copy, returns its full text through errorDescription and gives
    ''' False; settings assigned before the failure keep their new values.
    ''' </summary>
    Public Overrides Function TrySaveToDisk(ByVal midevioSettings As EltaVex.QuickQuote.Interfaces.ISettings, ByRef errorDescription As String) As Boolean
        Try
            With midevioSettings
                .AccrueTax2ToTax1 = m_userControlData.AccrueTax2ToTax1
                .CacheSize = m_userControlData.CacheSize
                .CollectDebugInfo = m_userControlData.CollectDebugInfo
                .CompressSavedETXFiles = m_userControlData.CompressSavedEtxFiles
                .DefaultNewQuoteType = CType(m_userControlData.DefaultNewQuoteType, DefaultNewQuoteTypes)
                .LogLevel = m_userControlData.LogLevel
                .TaxDescription(1) = m_userControlData.TaxDescription1
                .TaxRate(1) = m_userControlData.TaxRate1
                .TaxDescription(2) = m_userControlData.TaxDescription2
                .TaxRate(2) = m_userControlData.TaxRate2
                .UseDefaultUserName = m_userControlData.UseDefaultUserName
                .UseFullScreen = m_userControlData.UseFullScreen
                .UserName = m_userControlData.UserName
                .ZipArchivedQuotes = m_userControlData.ZipArchivedQuotes
                .ZipBackupDB = m_userControlData.ZipBackupDB
                .CovidAlert = m_userControlData.CovidAlert
            End With
            Return True

        Catch ex As Exception
            errorDescription = ex.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Offers Quote when more than one catalog is enabled or no enabled catalog has a
    ''' replacement-order group, and Replacement Order when any does, so the list always holds at
    ''' least one item. One enabled catalog with a replacement group gives only Replacement Order
    ''' and forces the stored default to it; two enabled catalogs with one such group give both.
    ''' </summary>
    Private Sub ShowDefaultQuoteType()
        On Error GoTo err_

        Dim hasIncidentProdGroups As Boolean = False
        Dim hasReplacementOrderGroup As Boolean = False

        ' These flags come from each catalog's own Enabled state.
        For Each unitCatalog As ICatalog In m_userControlData.myDataCatalogManager.Catalogs
            If unitCatalog.Enabled Then
                If unitCatalog.HasIncidentProdGroups Then
                    hasIncidentProdGroups = True
                End If
                If unitCatalog.HasReplacementOrderGroup Then
                    hasReplacementOrderGroup = True
                End If
            End If
        Next

        Dim numberOfEnabledCatalogs As Integer = 0
        ' This count uses the panel's per-catalog data instead, looked up by the catalog's Index.
        For Each unitCatalog As ICatalog In m_userControlData.myDataCatalogManager.Catalogs
            If m_catalogData(unitCatalog.Index).c_Enabled Then
                numberOfEnabledCatalogs += 1
            End If
        Next

        uxDefaultNewQuoteTypeComboBox.BeginUpdate()
        uxDefaultNewQuoteTypeComboBox.Items.Clear()
        If numberOfEnabledCatalogs > 1 OrElse
           Not hasReplacementOrderGroup Then

            uxDefaultNewQuoteTypeComboBox.Items.Add(New MyDefaultNewQuoteTypeInfo(My.Resources.I18nFOptions.Quote, DefaultNewQuoteTypes.PriceQuote))
        End If
        If (hasReplacementOrderGroup) Then

            uxDefaultNewQuoteTypeComboBox.Items.Add(New MyDefaultNewQuoteTypeInfo(My.Resources.I18nFOptions.ReplacementOrder, DefaultNewQuoteTypes.ReplacementOrder))
        End If

        With m_userControlData
            'if there is only one catalog enabled - don't present this-- if its catalog rpi --set default to repair order
            If numberOfEnabledCatalogs = 1 AndAlso
               hasReplacementOrderGroup = True Then

                .DefaultNewQuoteType = DefaultNewQuoteTypes.ReplacementOrder
            End If


            ' Selects the item matching the stored default; when none matches, the first item is
            ' chosen below, so a stored Replacement Order with no replacement group falls back to
            ' Quote.
            For Each ditem As MyDefaultNewQuoteTypeInfo In uxDefaultNewQuoteTypeComboBox.Items
                If ditem.Value = .DefaultNewQuoteType Then
                    uxDefaultNewQuoteTypeComboBox.SelectedItem = ditem
                End If
            Next
        End With

        If uxDefaultNewQuoteTypeComboBox.SelectedItem Is Nothing Then uxDefaultNewQuoteTypeComboBox.SelectedIndex = 0
        uxDefaultNewQuoteTypeComboBox.EndUpdate()

        ' Hide the default quote type if there's only one option
        If uxDefaultNewQuoteTypeComboBox.Items.Count > 1 Then
            uxDefaultNewQuoteTypeComboBox.Visible = True
            uxDefaultNewQuoteTypeLabel.Visible = True
        Else
            uxDefaultNewQuoteTypeComboBox.Visible = False
            uxDefaultNewQuoteTypeLabel.Visible = False
        End If
        Exit Sub
err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("SettingsOptionsPanel.ShowDefaultQuoteType", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Runs only when m_customerTaxInfoChanged is set and the user answers Yes. Each customer's
    ''' taxes are rebuilt from the stored values, every customer is marked Dirty, and the single
    ''' Flush after the loop saves them all.
    ''' </summary>
    Private Sub UpdateCustomerTaxes()
        On Error GoTo err_

        Dim proceed As Boolean = False

        If m_customerTaxInfoChanged Then
            If CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOptions.YourTaxInformationHasChangedWouldYouLikeToUpdateAllYourCustomersWithThisNewInformation, MsgBoxStyle.YesNo) = DialogResult.Yes Then proceed = True
        End If
        If proceed Then
            'Update every customer
            Me.Cursor = Cursors.WaitCursor
            With m_userControlData
                Dim taxDescription1 As String = .TaxDescription1
                Dim taxDescription2 As String = .TaxDescription2
                Dim taxRate1 As Double = .TaxRate1
                Dim taxRate2 As Double = .TaxRate2

                For Each customer As ICustomer In m_orderEngine.Customers
                    customer.Taxes.Clear()
                    ' A tax is added only when its rate is nonzero or its description is not
                    ' empty, so a rate 2 of 0 with an empty description leaves the customer with
                    ' tax 1 only.
                    If taxRate1 <> 0 OrElse Not String.IsNullOrEmpty(taxDescription1) Then customer.Taxes.Add(taxDescription1, taxRate1)
                    If taxRate2 <> 0 OrElse Not String.IsNullOrEmpty(taxDescription2) Then customer.Taxes.Add(taxDescription2, taxRate2)
                    'Record if there's a change in tax accrual
                    customer.AccrueTax2ToTax1 = .AccrueTax2ToTax1
                    customer.Dirty = True
                Next
            End With
            m_orderEngine.Customers.Flush()
            Me.Cursor = Cursors.Default
        End If
        Exit Sub
err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("SettingsOptionsPanel.UpdateCustomerTaxes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


#Region " Shortcut Keys "
    ''' <summary>
    ''' Ctrl+Q toggles the ETX compression box and marks the key handled so no other control acts on
    ''' it.
    ''' </summary>
    Public Overrides Sub ApplyShortCutKeys(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.KeyCode = Keys.Q AndAlso e.Control) Then
            uxCompressSavedEtxFilesCheckBox.Visible = Not uxCompressSavedEtxFilesCheckBox.Visible
            e.Handled = True
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Sets the "ResetDontAskMeAgain" flag in the settings right away, outside
    ''' UpdateOptionsInMemory and TrySaveToDisk.
    ''' </summary>
    Private Sub uxResetDontAskMeAgainButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxResetDontAskMeAgainButton.Click
        On Error GoTo err_

        MyQuickQuoteContainerProperty.QQContainer.Settings.DontShowThisMessageAgain("ResetDontAskMeAgain") = True
        Exit Sub
err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("SettingsOptionsPanel.uxResetDontAskMeAgainButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Setting Cancel to True keeps focus in the box until the value is fixed. A blank becomes
    ''' "0.0000", valid rates from 0 up to but not including 100 are reformatted to four decimals
    ''' ("7.5" becomes "7.5000"), and anything else is refused with a message.
    ''' </summary>
    Private Sub OnTaxRateTextBoxValidating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxTaxRate2TextBox.Validating, uxTaxRate1TextBox.Validating
        On Error GoTo err_

        Dim myTextBox As TextBox = DirectCast(sender, TextBox)

        'Defalut value
        e.Cancel = False

        'Default value is 0 when it's blank
        If String.IsNullOrEmpty(myTextBox.Text) Then
            myTextBox.Text = FormatNumber(0, NumDigitsAfterDecimal:=4, IncludeLeadingDigit:=TriState.True)
        ElseIf Not IsNumeric(myTextBox.Text) Then
            CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOptions.TheValueYouEnteredDoesnTAppearToBeANumberPleaseMakeSureTheTaxRateIsNumeric, MsgBoxStyle.Exclamation)
            e.Cancel = True
        ElseIf (CDbl(myTextBox.Text) < 0 OrElse
                CDbl(myTextBox.Text) >= 100) Then

            CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFOptions.TheTaxRateMustNotBeLessThanZeroAndMustBeLessThan100, MsgBoxStyle.Exclamation)
            e.Cancel = True
        Else

            myTextBox.Text = FormatNumber(CSng(myTextBox.Text), NumDigitsAfterDecimal:=4, IncludeLeadingDigit:=TriState.True)
        End If

        Exit Sub
err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("SettingsOptionsPanel.OnTaxRateTextBoxValidating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Keeps the user name box's enabled state in step with the checkbox whenever its state
    ''' changes.
    ''' </summary>
    Private Sub uxUseDefaultUserNameCheckBox_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxUseDefaultUserNameCheckBox.CheckStateChanged
        On Error GoTo err_

        'ascertain whether to allow the user to change the username or inherit it from the network
        SetTextBoxEnabled(Me.uxUserNameTextBox, Me.uxUseDefaultUserNameCheckBox.Checked)

        Exit Sub
err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("SettingsOptionsPanel.uxUseDefaultUserNameCheckBox_CheckStateChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Removes the handlers attached in the constructor so the shared ControlFunctions delegates no
    ''' longer reference these text boxes.
    ''' </summary>
    Private Sub SettingsOptionsPanel_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        On Error GoTo err_

        RemoveHandler uxTaxRate1TextBox.KeyPress, AddressOf ControlFunctions.OnTextBoxKeyPress_DecimalsOnly
        RemoveHandler uxTaxRate2TextBox.KeyPress, AddressOf ControlFunctions.OnTextBoxKeyPress_DecimalsOnly
        RemoveHandler uxNextQuoteNumberTextBox.KeyPress, AddressOf ControlFunctions.OnTextBoxKeyPress_WholeNumbersOnly
        RemoveHandler uxTaxDescription1TextBox.Enter, AddressOf ControlFunctions.OnTextBoxEnterSelectText
        RemoveHandler uxTaxDescription2TextBox.Enter, AddressOf ControlFunctions.OnTextBoxEnterSelectText
        RemoveHandler uxTaxRate1TextBox.Enter, AddressOf ControlFunctions.OnTextBoxEnterSelectText
        RemoveHandler uxTaxRate2TextBox.Enter, AddressOf ControlFunctions.OnTextBoxEnterSelectText

        Exit Sub
err_:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("SettingsOptionsPanel.Disposed(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Keeps the current size label in step while dragging; LoadOptions sets its first text.
    ''' </summary>
    Private Sub uxMemoryCacheTrackBar_Scroll(sender As Object, e As EventArgs) Handles uxMemoryCacheTrackBar.Scroll
        Me.uxCurrentCacheSizeLabel.Text = My.Resources.I18nFOptions.Current & Me.uxMemoryCacheTrackBar.Value.ToString & " MB"
    End Sub

End Class
End Namespace
