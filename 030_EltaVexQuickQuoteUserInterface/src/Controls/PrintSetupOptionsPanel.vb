' Provides the print-setup page of an options dialog, moving print choices between on-screen
' controls, an FOptionsData object passed in at construction, and an ISettings object. LoadOptions
' fills the combo boxes, checkboxes, radio buttons and footer from the data, UpdateOptionsInMemory
' copies the controls back into that same data object, and TrySaveToDisk copies the data into the
' settings object it is given. The quote-pricing choice travels through the Tag of
' uxQuotePricesLabel, which the radio-button handler writes and UpdateOptionsInMemory reads.
' LoadOptions must run before UpdateOptionsInMemory, because the getters read SelectedItem from
' combo boxes that only LoadOptions fills.
Imports System.Drawing.Printing
Imports QuickQuote.CommonObjects
Imports EltaVex.QuickQuote.Interfaces

Namespace Controls
Partial Public Class PrintSetupOptionsPanel
    Inherits FOptionsUserControlBase

    Public Const UserControlName As String = "PrintSetupOptionsPanel"

    Private m_settings As ISettings
    ''' <summary>
    ''' Shared options object that LoadOptions reads, UpdateOptionsInMemory writes and TrySaveToDisk
    ''' copies from; the caller's instance is kept, so changes are visible to whoever passed it in.
    ''' </summary>
    Private m_userControlData As FOptionsData


    ''' <summary>
    ''' Stores the data object before InitializeComponent runs; no controls are filled here, so the
    ''' combo boxes stay empty until LoadOptions is called.
    ''' </summary>
    Sub New(myData As FOptionsData)
        m_userControlData = myData
        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Fills the location list in a fixed order (BelowStandardData at 0, AtTopOfEachPage at 1) and
    ''' selects by position, so the Select Case indexes must match the order of the Add calls.
    ''' </summary>
    Private Sub PopulatePictureLocationTypes(defaultSelection As PictureLocationTypes)

        Dim comboData As ComboBox.ObjectCollection = uxPictureLocationComboBox.Items
        comboData.Clear()
        comboData.Add(New EnumComboBoxItem(Of PictureLocationTypes)(PictureLocationTypes.BelowStandardData))
        comboData.Add(New EnumComboBoxItem(Of PictureLocationTypes)(PictureLocationTypes.AtTopOfEachPage))

        ' Clears only the local reference; the items stay in the combo box.
        comboData = Nothing

        ' Any value other than AtTopOfEachPage, including one not in the list, falls back to index
        ' 0, BelowStandardData.
        Select Case defaultSelection
            Case PictureLocationTypes.AtTopOfEachPage
                uxPictureLocationComboBox.SelectedIndex = 1

            Case Else
                uxPictureLocationComboBox.SelectedIndex = 0

        End Select

    End Sub

    ''' <summary>
    ''' Casts the selected object to the enum item; with nothing selected myItem is Nothing and
    ''' reading Value raises an error, which the caller's error handler catches.
    ''' </summary>
    Private Function GetSelectedPictureLocationType() As PictureLocationTypes

        Dim myItem As EnumComboBoxItem(Of PictureLocationTypes)
        myItem = uxPictureLocationComboBox.SelectedItem

        Return myItem.Value

    End Function

    ''' <summary>
    ''' Lists Percent at index 0 and Size at index 1; unknown defaults select Percent.
    ''' </summary>
    Private Sub PopulatePictureScaleMeasurementTypes(defaultSelection As PictureScaleMeasurementTypes)

        Dim comboData As ComboBox.ObjectCollection = uxPictureScaleMeasurementTypeComboBox.Items
        comboData.Clear()
        comboData.Add(New EnumComboBoxItem(Of PictureScaleMeasurementTypes)(PictureScaleMeasurementTypes.Percent))
        comboData.Add(New EnumComboBoxItem(Of PictureScaleMeasurementTypes)(PictureScaleMeasurementTypes.Size))

        comboData = Nothing

        ' Setting SelectedIndex raises SelectedIndexChanged when the index changes, so the handler
        ' below rebuilds the scale list with Automatic; LoadOptions then calls
        ' PopulatePictureScaleTypes again, which restores the stored scale.
        Select Case defaultSelection

            Case PictureScaleMeasurementTypes.Size
                uxPictureScaleMeasurementTypeComboBox.SelectedIndex = 1

            Case Else
                uxPictureScaleMeasurementTypeComboBox.SelectedIndex = 0

        End Select

    End Sub

    Private Function GetPictureScaleMeasurementType() As PictureScaleMeasurementTypes

        Dim myItem As EnumComboBoxItem(Of PictureScaleMeasurementTypes)
        myItem = uxPictureScaleMeasurementTypeComboBox.SelectedItem

        Return myItem.Value

    End Function

    ''' <summary>
    ''' Builds the scale list from the measurement type currently selected, so the measurement combo
    ''' must already have a selection; if it has none, the getter fails before either list is built.
    ''' </summary>
    Private Sub PopulatePictureScaleTypes(defaultSelection As PictureScaleTypes)

        Dim comboData As ComboBox.ObjectCollection = uxPictureScaleComboBox.Items
        comboData.Clear()

        ' Both branches put Automatic at index 0, and each has four other entries, so one list
        ' never offers the other list's values.
        Select Case GetPictureScaleMeasurementType()


            Case PictureScaleMeasurementTypes.Percent

                comboData.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.Automatic))
                comboData.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.OneFourth))
                comboData.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.OneHalf))
                comboData.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.ThreeFourths))
                comboData.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.Fit))

                ' A default from the other list falls to Automatic, for example a stored Large
                ' with Percent selected shows index 0.
                Select Case defaultSelection
                    Case PictureScaleTypes.OneFourth
                        uxPictureScaleComboBox.SelectedIndex = 1

                    Case PictureScaleTypes.OneHalf
                        uxPictureScaleComboBox.SelectedIndex = 2

                    Case PictureScaleTypes.ThreeFourths
                        uxPictureScaleComboBox.SelectedIndex = 3

                    Case PictureScaleTypes.Fit
                        uxPictureScaleComboBox.SelectedIndex = 4

                    Case Else
                        uxPictureScaleComboBox.SelectedIndex = 0

                End Select
            ' Size entries run Large, Medium, Small, Thumbnail at indexes 1 to 4, matching the
            ' Select Case below.
            Case PictureScaleMeasurementTypes.Size

                comboData.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.Automatic))
                comboData.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.Large))
                comboData.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.Medium))
                comboData.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.Small))
                comboData.Add(New EnumComboBoxItem(Of PictureScaleTypes)(PictureScaleTypes.Thumbnail))

                Select Case defaultSelection

                    Case PictureScaleTypes.Large
                        uxPictureScaleComboBox.SelectedIndex = 1

                    Case PictureScaleTypes.Medium
                        uxPictureScaleComboBox.SelectedIndex = 2

                    Case PictureScaleTypes.Small
                        uxPictureScaleComboBox.SelectedIndex = 3

                    Case PictureScaleTypes.Thumbnail
                        uxPictureScaleComboBox.SelectedIndex = 4

                    Case Else
                        uxPictureScaleComboBox.SelectedIndex = 0

                End Select

         End Select

        comboData = Nothing

    End Sub
    Private Function GetPictureScaleType() As PictureScaleTypes

        Dim myItem As EnumComboBoxItem(Of PictureScaleTypes)
        myItem = uxPictureScaleComboBox.SelectedItem

        Return myItem.Value

    End Function

    ''' <summary>
    ''' Offers only A4 (index 0) and Letter (index 1); any other stored PaperKind, such as Legal, is
    ''' shown as Letter and is saved back as Letter by UpdateOptionsInMemory.
    ''' </summary>
    Private Sub PopulatePaperSizeTypes(selectedPapersize As PaperKind)

        Dim comboData As ComboBox.ObjectCollection = uxPaperSizeComboBox.Items
        comboData.Clear()

        comboData.Add(New EnumComboBoxItem(Of PaperKind)(PaperKind.A4))
        comboData.Add(New EnumComboBoxItem(Of PaperKind)(PaperKind.Letter))

        Select Case selectedPapersize
            Case PaperKind.A4
                uxPaperSizeComboBox.SelectedIndex = 0

            Case Else
                uxPaperSizeComboBox.SelectedIndex = 1

        End Select

        comboData = Nothing

    End Sub

    Private Function GetPaperSize() As PaperKind

        Dim myPaperSizeName As EnumComboBoxItem(Of PaperKind)
        myPaperSizeName = uxPaperSizeComboBox.SelectedItem

        Return myPaperSizeName.Value

    End Function

    ''' <summary>
    ''' Fills every control from the data object; the measurement combo is filled before the scale
    ''' combo because PopulatePictureScaleTypes reads the measurement selection.
    ''' </summary>
    Public Overrides Sub LoadOptions()

        ' Any runtime error jumps to ErrorHandler; Exit Sub before that label keeps the normal
        ' path from running into it.
        On Error GoTo ErrorHandler

        PopulatePictureLocationTypes(m_userControlData.PictureLocationType)
        PopulatePictureScaleMeasurementTypes(m_userControlData.PictureScaleMeasurementType)
        PopulatePictureScaleTypes(m_userControlData.PictureScaleType)
        PopulatePaperSizeTypes(m_userControlData.PaperSize)

        Dim myData As ComboBox.ObjectCollection
        myData = uxPrintersComboBox.Items
        myData.Clear()
        ' The localized system-default entry is always at index 0, and UpdateOptionsInMemory
        ' relies on that position to store an empty printer name.
        myData.Add(My.Resources.I18nFOptions.SystemDefault)
        For Each myPrinter As String In PrinterSettings.InstalledPrinters
            myData.Add(myPrinter)
        Next
        myData = Nothing
        ' Enabled only when at least one installed printer was added after the default entry.
        uxPrintersComboBox.Enabled = uxPrintersComboBox.Items.Count > 1

        uxIncludeLineItemPicturesCheckBox.Checked = m_userControlData.LineItemPictures
        ' The checkbox is the inverse encoding of LineOptions: 0 means checked, and any other
        ' value shows unchecked and is written back as 1.
        uxIncludeLineItemPricesCheckBox.Checked = m_userControlData.LineOptions = 0
        uxIncludeMullSubLinePicturesCheckBox.Checked = m_userControlData.MullSubPictures
        uxIncludeMullSubLinePricesCheckBox.Checked = m_userControlData.MullSubPrices
        ' The CheckStateChanged handler runs only when the state actually changes, so if the
        ' loaded value matches the current state the dependent checkboxes keep their current
        ' Enabled state.
        uxIncludeMullSubLinesCheckBox.Checked = m_userControlData.MullSubs

        uxPrintComponentPricesCheckBox.Checked = m_userControlData.PrintComponentPrices
        uxPrintPerformanceDataCheckBox.Checked = m_userControlData.PrintPerformanceData
        uxAppropriateProtectiondataCheckBox.Checked = m_userControlData.PrintAppropriateProtectiondata
        uxPrintSummaryOnlyCheckBox.Checked = m_userControlData.PrintSummaryOnly
        uxWarrantyInformationCheckBox.Checked = m_userControlData.PrintWarrantyInformation
        uxIncludeSubLineDifferencesOnlyCheckBox.Checked = m_userControlData.CondenseMullsubItemDescription

        ' Checking a radio button raises its CheckedChanged handler, which records the value in
        ' the label Tag; a value outside 0 to 4 checks nothing and leaves the Tag as it was.
        Select Case m_userControlData.PriceOptions
            Case 0
                uxQuotePricingNetOnlyRadioButton.Checked = True
            Case 1
                uxQuotePricingListPriceWithNetTotalRadioButton.Checked = True
            Case 4
                uxQuotePricingShowListAndNetPricingRadioButton.Checked = True
            Case 2
                uxQuotePricingListOnlyRadioButton.Checked = True
            Case 3
                uxQuotePricingNoPricesRadioButton.Checked = True
        End Select

        ' When the stored name is not matched, SelectedIndex stays below zero and the next line
        ' falls back to the system-default entry.
        ControlFunctions.SelectComboItem(uxPrintersComboBox, m_userControlData.PrinterName)
        If uxPrintersComboBox.SelectedIndex < 0 Then uxPrintersComboBox.SelectedIndex = 0

        uxReportFooterTextBox.Text = m_userControlData.Footer

        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise the
        ' error is reported with EA_DEFAULT.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("PrintSetupOptionsPanel.LoadOptions", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Copies the controls into the data object and returns True, or returns False if any step
    ''' raises an error; fields assigned before the failure keep their new values.
    ''' </summary>
    Public Overrides Function UpdateOptionsInMemory() As Boolean

        On Error GoTo ErrorHandler

        m_userControlData.LineItemPictures = uxIncludeLineItemPicturesCheckBox.Checked
        ' Writes 0 when checked and 1 otherwise, the reverse of the test LoadOptions uses.
        m_userControlData.LineOptions = ComparisonFunctions.IfElse(uxIncludeLineItemPricesCheckBox.Checked, 0, 1)
        m_userControlData.MullSubPictures = uxIncludeMullSubLinePicturesCheckBox.Checked
        m_userControlData.MullSubPrices = uxIncludeMullSubLinePricesCheckBox.Checked
        m_userControlData.MullSubs = uxIncludeMullSubLinesCheckBox.Checked
        m_userControlData.CondenseMullsubItemDescription = uxIncludeSubLineDifferencesOnlyCheckBox.Checked
        m_userControlData.PrintSummaryOnly = uxPrintSummaryOnlyCheckBox.Checked
        m_userControlData.PrintComponentPrices = uxPrintComponentPricesCheckBox.Checked
        m_userControlData.PrintWarrantyInformation = uxWarrantyInformationCheckBox.Checked
        m_userControlData.PrintPerformanceData = uxPrintPerformanceDataCheckBox.Checked
        m_userControlData.PrintAppropriateProtectiondata = uxAppropriateProtectiondataCheckBox.Checked

        m_userControlData.PaperSize = GetPaperSize()
        ' Reads the number the pricing handler stored as a string; CInt converts it back, for
        ' example the Tag "4" gives 4.
        m_userControlData.PriceOptions = CInt(uxQuotePricesLabel.Tag)

        m_userControlData.PictureLocationType = GetSelectedPictureLocationType()
        m_userControlData.PictureScaleMeasurementType = GetPictureScaleMeasurementType()
        m_userControlData.PictureScaleType = GetPictureScaleType()

        ' Index 0 is the system-default entry, so an empty name is stored instead of its display
        ' text.
        If uxPrintersComboBox.SelectedIndex = 0 Then
            m_userControlData.PrinterName = String.Empty
        Else
            m_userControlData.PrinterName = uxPrintersComboBox.Text
        End If

        m_userControlData.Footer = uxReportFooterTextBox.Text

        ' Returning here keeps the normal path out of the error handler below.
        Return True

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        ' EA_NORERAISE is passed here, and the function then returns False so the caller learns
        ' that the update failed.
        HuntERR31.HuntERR31.ErrorIn("PrintSetupOptionsPanel.UpdateOptionsInMemory", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Return False

    End Function

    ''' <summary>
    ''' Copies the in-memory data into the given settings object; it does not read the controls, so
    ''' UpdateOptionsInMemory must run first for current edits to be included.
    ''' </summary>
    Public Overrides Function TrySaveToDisk(midevioSettings As ISettings, ByRef errorDescription As String) As Boolean

        Try

            midevioSettings.LineItemPictures = m_userControlData.LineItemPictures
            midevioSettings.LineOptions = m_userControlData.LineOptions
            midevioSettings.MullSubs = m_userControlData.MullSubs
            midevioSettings.MullSubPictures = m_userControlData.MullSubPictures
            midevioSettings.MullSubPrices = m_userControlData.MullSubPrices
            midevioSettings.MullSubs = m_userControlData.MullSubs
            midevioSettings.CondenseMullSubItemDescription = m_userControlData.CondenseMullsubItemDescription
            midevioSettings.PaperSize = m_userControlData.PaperSize
            midevioSettings.PrintSummaryOnly = m_userControlData.PrintSummaryOnly
            midevioSettings.PrintComponentPrices = m_userControlData.PrintComponentPrices
            midevioSettings.PrintPerformanceData = m_userControlData.PrintPerformanceData
            midevioSettings.PrintWarrantyInformation = m_userControlData.PrintWarrantyInformation
            midevioSettings.PrintAppropriateProtectiondata = m_userControlData.PrintAppropriateProtectiondata
            midevioSettings.PriceOptions = m_userControlData.PriceOptions
            midevioSettings.PictureLocationType = m_userControlData.PictureLocationType
            midevioSettings.PictureScaleMeasurementType = m_userControlData.PictureScaleMeasurementType
            midevioSettings.PictureScaleType = m_userControlData.PictureScaleType
            midevioSettings.PrinterName = m_userControlData.PrinterName
            midevioSettings.Footer = m_userControlData.Footer

            Return True
        Catch ex As Exception
            ' Returns the full exception text through the ByRef argument; assignments made before
            ' the exception remain on the settings object.
            errorDescription = ex.ToString
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Enables the picture, price and differences-only sub-line checkboxes only while sub lines are
    ''' included.
    ''' </summary>
    Private Sub uxIncludeMullSubLinesCheckBox_CheckStateChanged(sender As Object, e As EventArgs) Handles uxIncludeMullSubLinesCheckBox.CheckStateChanged

        On Error GoTo ErrorHandler

        uxIncludeMullSubLinePicturesCheckBox.Enabled = uxIncludeMullSubLinesCheckBox.Checked
        uxIncludeMullSubLinePricesCheckBox.Enabled = uxIncludeMullSubLinesCheckBox.Checked
        uxIncludeSubLineDifferencesOnlyCheckBox.Enabled = uxIncludeMullSubLinesCheckBox.Checked

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        ' Logs the error with the sender and event arguments, then passes it to the shared UI
        ' error handler.
        HuntERR31.HuntERR31.ErrorIn("PrintSetupOptionsPanel.uxIncludeMullSubLinesCheckBox_CheckStateChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' One handler serves all five pricing radio buttons; it maps the sender to the numbers
    ''' LoadOptions uses, so the two mappings must be changed together.
    ''' </summary>
    Private Sub uxQuotePricing_CheckedChanged(sender As Object, e As EventArgs) Handles uxQuotePricingListPriceWithNetTotalRadioButton.CheckedChanged, uxQuotePricingNoPricesRadioButton.CheckedChanged, uxQuotePricingNetOnlyRadioButton.CheckedChanged, uxQuotePricingListOnlyRadioButton.CheckedChanged, uxQuotePricingShowListAndNetPricingRadioButton.CheckedChanged

        On Error GoTo ErrorHandler

        Dim myRadioButton As RadioButton
        myRadioButton = sender

        ' Unchecking also raises CheckedChanged, so only the newly checked button updates the Tag.
        If myRadioButton.Checked Then

            Dim myEnumValue As Integer

            If sender Is uxQuotePricingNetOnlyRadioButton Then
                myEnumValue = 0
            ElseIf sender Is uxQuotePricingListPriceWithNetTotalRadioButton Then
                myEnumValue = 1
            ElseIf sender Is uxQuotePricingListOnlyRadioButton Then
                myEnumValue = 2
            ElseIf sender Is uxQuotePricingNoPricesRadioButton Then
                myEnumValue = 3
            ElseIf sender Is uxQuotePricingShowListAndNetPricingRadioButton Then
                myEnumValue = 4

            End If
            ' Stored as a string in the label Tag, which is where UpdateOptionsInMemory reads the
            ' pricing choice from.
            uxQuotePricesLabel.Tag = CStr(myEnumValue)

        End If

        myRadioButton = Nothing

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("PrintSetupOptionsPanel.uxQuotePricing_CheckedChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Rebuilds the scale list whenever the measurement type changes, including when LoadOptions
    ''' sets the index.
    ''' </summary>
    Private Sub uxPictureScaleMeasurementTypeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxPictureScaleMeasurementTypeComboBox.SelectedIndexChanged

        On Error GoTo ErrorHandler

        ' Always resets to Automatic, since the previous scale may not exist in the new list.
        PopulatePictureScaleTypes(PictureScaleTypes.Automatic)

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("PrintSetupOptionsPanel.uxPictureScaleMeasurementTypeComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)

    End Sub

End Class
End Namespace
