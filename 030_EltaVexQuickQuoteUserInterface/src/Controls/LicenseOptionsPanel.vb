' Lets the user view and change the license file and customer number, and shows what the license
' allows for each catalog. LoadOptions copies values from the shared FOptionsData object into the
' panel and draws the summary. Picking a license through the dialog reruns
' UpdateCatalogsFromLicense, which rewrites each catalog's enabled flags, discounts and
' product-line list from the license; ShowDefaultQuoteType and the summary redraw then follow.
' UpdateOptionsInMemory copies the panel state back into FOptionsData. TrySaveToDisk then writes
' that data to an ISettings, re-enables catalogs if the license object was replaced, and reruns
' the discount and gross calculation. The summary controls are created at run time and tracked in
' lists so they can be removed, and a key kept in the details panel's Tag skips redrawing when
' nothing changed.
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

Namespace Controls
Partial Friend Class LicenseOptionsPanel
    Inherits FOptionsUserControlBase

#Region " Class Level Variables "

    Public Const UserControlName As String = "LicenseOptionsPanel"

    ''' <summary>
    ''' Pairs a display string with a DefaultNewQuoteTypes value. ToString returns the text, so a
    ''' list control holding these objects shows the text while the enum value stays attached to
    ''' each item.
    ''' </summary>
    Private NotInheritable Class MyDefaultNewQuoteTypeInfo
        Public ReadOnly Property Text() As String
            Get
                Return m_text
            End Get
        End Property
        Private m_text As String

        Public ReadOnly Property Value() As DefaultNewQuoteTypes
            Get
                Return m_value
            End Get
        End Property
        Private m_value As DefaultNewQuoteTypes

        Public Sub New(ByVal text As String, ByVal value As DefaultNewQuoteTypes)
            m_text = text
            m_value = value
        End Sub

        Public Overrides Function ToString() As String
            Return m_text
        End Function
    End Class

    ''' <summary>
    ''' Per-catalog option data looked up by each ICatalog's Index. It is assigned in LoadOptions
    ''' only when the catalog manager has catalogs, so every lookup assumes there is an entry at
    ''' each catalog's Index.
    ''' </summary>
    Private m_catalogData As List(Of FOptionsData.TCatalogData)
    ''' <summary>
    ''' Customer-info and license file paths picked through the dialogs. They are held here until
    ''' UpdateOptionsInMemory copies them into m_userControlData.
    ''' </summary>
    Private m_custInfoFile As String
    Private m_licenseFile As String
    Private m_license As Interfaces.CatalogManager.ILicense
    ''' <summary>
    ''' Controls added at run time to uxLicenseDetailsPanel, tracked so ClearLicenseInfo can remove
    ''' them again. These lists stay Nothing until ClearLicenseInfo first runs, and
    ''' ShowCatalogLicenseInfo and AddLicenseInfo add to them without a null check.
    ''' </summary>
    Private m_licenseInfoImages As List(Of PictureBox)
    Private m_licenseInfoLabels As List(Of Label)
    Private m_licenseInfoTextBoxes As List(Of TextBox)
    ''' <summary>
    ''' Created once by ClearLicenseInfo and then reused. Each clear empties its text and takes it
    ''' off the panel, and ShowLicenseInfo adds it back below the catalog blocks.
    ''' </summary>
    Private m_licenseInfoDate As Label

    ''' <summary>
    ''' Field initializers run before the constructor body, so the catalog manager is already set
    ''' when New walks its catalogs.
    ''' </summary>
    Private m_catalogManager As Interfaces.CatalogManager.ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager

    Private m_iconInformation As Image
    Private m_iconExclamation As Image
    Private m_orderEngine As Interfaces.OrderEngine.IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
    Private m_saveOptionsSuccessful As Boolean

    ''' <summary>
    ''' Both flags are recomputed by ShowDefaultQuoteType from the catalogs that are currently
    ''' enabled.
    ''' </summary>
    Private m_hasProdIncidentGroups As Boolean
    Private m_hasReplacementOrder As Boolean

    ''' <summary>
    ''' The options data shared with the hosting form. LoadOptions reads from it and
    ''' UpdateOptionsInMemory writes to it; TrySaveToDisk uses only this object, never the controls.
    ''' </summary>
    Private m_userControlData As FOptionsData

    Private m_imageList As ImageList = Nothing

    Private m_DiscountGrossCalculation As DiscountGrossCalculation = Nothing

#End Region

#Region " Class Level Methods "

    Public Sub New(ByVal myDataClass As FOptionsData, ByVal parentImageList As ImageList)
        On Error GoTo ErrorHandler
        m_userControlData = myDataClass
        m_imageList = parentImageList

        Dim tmpCatalog As Interfaces.CatalogManager.ICatalog
        Dim pLineCount As Integer
        Dim multiProductLine As Boolean = False

        InitializeComponent()

        'Setup the customer number textbox and attach events.
        uxCustomerNumberTextBox.ReadOnly = True
        ' The number is set only from the two lookup dialogs, so the box is read-only and shaded.
        uxCustomerNumberTextBox.BackColor = SystemColors.ControlLight

        'Check whether an enabled catalog has more than one product line.
        multiProductLine = False
        For Each tmpCatalog In m_catalogManager.Catalogs
            If (tmpCatalog.Enabled) Then
                If (tmpCatalog.ProductLines.Count > 1) Then
                    multiProductLine = True
                    Exit For
                End If
            End If
        Next

        ' The section header line ends at the details panel's right edge, so its length is that
        ' edge minus the label's left.
        pLineCount = uxLicenseDetailsPanel.Right
        Using gfx As Graphics = Me.CreateGraphics
            With uxLicenseSettingsLabel
                ' The label is sized to its measured text plus 4 pixels so the header line can
                ' start right after the words.
                .Width = gfx.MeasureString(uxLicenseSettingsLabel.Text, uxLicenseSettingsLabel.Font).ToSize.Width + 4
            End With
            ControlFunctions.AdjustSectionHeader(uxLicenseSettingsLineLabel, uxLicenseSettingsLabel, pLineCount - uxLicenseSettingsLabel.Left)
        End Using

        ' The Handles clause on uxCustomerNumberTextBox_Enter also subscribes to Enter, so both
        ' handlers run on each focus.
        AddHandler uxCustomerNumberTextBox.Enter, AddressOf ControlFunctions.OnTextBoxEnterSelectText

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LicenseOptionsPanel.New(myDataClass,parentImageList)", New Object() {myDataClass, parentImageList}, 43, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Overrides Sub LoadOptions()
        On Error GoTo ErrorHandler

        With m_userControlData
            m_licenseFile = .LicenseFilePath
            m_custInfoFile = .CustomerInfoFile

            ' The icons are fetched by key before ShowLicenseInfo runs, because
            ' CheckCustomerNumber assigns them to the info picture box.
            With m_imageList.Images
                m_iconExclamation = .Item("icoExclamation")
                m_iconInformation = .Item("icoInformation")
            End With

            If (m_catalogManager.Catalogs.Count > 0) Then
                m_catalogData = m_userControlData.CatalogDataList
            End If

            uxCustomerNumberTextBox.Text = .CustomerNumber
        End With

        ' Passing False draws from the stored catalog flags without rewriting catalog data from
        ' the license.
        ShowLicenseInfo(False)

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LicenseOptionsPanel.LoadOptions", Nothing, 43, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Overrides Function UpdateOptionsInMemory() As Boolean
        On Error GoTo ErrorHandler

        ' Copies the panel's working values back so that TrySaveToDisk, which reads only
        ' m_userControlData, sees them; it must run before that save.
        m_userControlData.LicenseFilePath = m_licenseFile
        ' The license is kept as base64 text. That same text is passed to EnableCatalogs on save
        ' and forms half of the redraw key in ShowLicenseInfo.
        m_userControlData.LicenseData = m_userControlData.License.ToBase64String()
        m_userControlData.CustomerNumber = uxCustomerNumberTextBox.Text
        m_userControlData.CustomerInfoFile = m_custInfoFile

        Return True

' If ErrorIn returns, execution falls off the end of the function, which then returns False.
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LicenseOptionsPanel.UpdateOptionsInMemory", Nothing, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Overrides Function TrySaveToDisk(midevioSettings As Interfaces.ISettings, ByRef errorDescription As String) As Boolean
        Try
            midevioSettings.LicenseData = m_userControlData.LicenseData
            midevioSettings.LicenseFilePath = m_userControlData.LicenseFilePath
            midevioSettings.CustNum = m_userControlData.CustomerNumber
            midevioSettings.CustInfoFile = m_userControlData.CustomerInfoFile

            ' This is a reference comparison, so catalogs are re-enabled only when the license
            ' dialog has replaced the License object. Reopening the panel with the same object
            ' skips EnableCatalogs.
            If Not ReferenceEquals(m_userControlData.License, m_catalogManager.License) Then
                m_catalogManager.EnableCatalogs(m_userControlData.CustomerNumber, m_userControlData.LicenseData)
            End If

            midevioSettings.nonUSA = UIManager.QuoteFunctions.SetNonUSA()
            midevioSettings.ShowJWEnergyStarLogo = UIManager.QuoteFunctions.SetShowJWEnergyStarLogo()

            'Update discount and gross for this Line According to the selected Catalogs.
            m_DiscountGrossCalculation = New DiscountGrossCalculation
            ' Runs after EnableCatalogs so the discount and gross calculation sees the newly
            ' enabled catalog set.
            m_DiscountGrossCalculation.Execute()

            Return True
        Catch ex As Exception
            ' Any failure returns False with the full exception text. Values already written to
            ' midevioSettings are not rolled back.
            errorDescription = ex.ToString
            Return False
        End Try

    End Function

    Public Overrides Function ValidatePanel() As Boolean
        On Error GoTo ErrorHandler
        Dim isValid As Boolean = True

        ' With True, a bad or missing number also shows a message box and moves focus to the
        ' customer number box.
        If Not CheckCustomerNumber(True) Then
            isValid = False
        End If

        Return isValid

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LicenseOptionsPanel.ValidatePanel", Nothing, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Refreshes the info icon and tooltip for the customer number without showing a message box.
    ''' </summary>
    Private Function CheckCustomerNumber() As MsgBoxStyle
        CheckCustomerNumber(False)
    End Function

    ''' <summary>
    ''' Checks the stored number in m_userControlData, not the text box. OkOnly stands for no
    ''' problem and Exclamation for a problem. For example, an empty number gives the exclamation
    ''' icon, the "no customer number" tooltip and a result of False.
    ''' </summary>
    Private Function CheckCustomerNumber(ByVal showMsgBox As Boolean) As Boolean
        On Error GoTo ErrorHandler
        Dim style As MsgBoxStyle = MsgBoxStyle.OkOnly
        Dim custNumber As String = m_userControlData.CustomerNumber
        Dim toolTipText As String = String.Empty

        If (String.IsNullOrEmpty(custNumber)) Then
            toolTipText = My.Resources.I18nFOptions.NoCustomerNumberHasBeenEnteredPleaseEnterYourELTAVEXCustomerNumber
            style = MsgBoxStyle.Exclamation
        Else
            If (Not m_userControlData.License.IsCustomerNumberValid(custNumber)) Then
                toolTipText = My.Resources.I18nFOptions.TheCustomerNumberYouEnteredCouldNotBeValidated
                style = MsgBoxStyle.Exclamation
            End If
        End If

        With uxCustomerNumberInfoPictureBox
            Select Case style
                Case MsgBoxStyle.Information
                    .Image = m_iconInformation
                    .Visible = True
                Case MsgBoxStyle.Exclamation
                    .Image = m_iconExclamation
                    .Visible = True
                Case Else
                    .Visible = False
            End Select
        End With

        ' The tooltip is set even when the text is empty, which clears any earlier warning.
        ToolTip1.SetToolTip(uxCustomerNumberInfoPictureBox, toolTipText)
        If (showMsgBox AndAlso (style <> MsgBoxStyle.OkOnly) AndAlso (Not String.IsNullOrEmpty(toolTipText))) Then
            ' The panel is shown and the box focused so the user sees which field the message box
            ' refers to.
            Me.Show()
            uxCustomerNumberTextBox.Focus()
            MsgBox(toolTipText, style)
        End If

        ' True only when a number is present and the loaded license accepts it.
        Return style = MsgBoxStyle.OkOnly

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LicenseOptionsPanel.CheckCustomerNumber(showMsgBox)", New Object() {showMsgBox}, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Rebuilds the catalog summary when the license or customer number differs from the last
    ''' drawing. With updateCatalogInfo True it first recomputes catalog data and the default quote
    ''' type from the license, and only the license dialog passes True.
    ''' </summary>
    Private Sub ShowLicenseInfo(Optional updateCatalogInfo As Boolean = False)
        On Error GoTo ErrorHandler
        Dim isValid As Boolean

        With m_userControlData
            If (updateCatalogInfo) Then
                UpdateCatalogsFromLicense()
                ShowDefaultQuoteType()
            End If

            ' An invalid license leaves the panel empty. ClearLicenseInfo also blanks the Tag, so
            ' a later valid license always redraws.
            If Not .License.IsLicenseValid Then
                ClearLicenseInfo()
            Else
                isValid = (CheckCustomerNumber() = MsgBoxStyle.OkOnly)

                Dim lastValues() As String
                ' The Tag holds "customerNumber,base64License" from the last drawing. Base64 text
                ' contains no commas, so a well-formed key splits into exactly two parts.
                Dim strValue As String = CStr(uxLicenseDetailsPanel.Tag)
                If (Not String.IsNullOrEmpty(strValue)) Then
                    lastValues = Split(strValue, ",")
                Else
                    ' With no key, ReDim gives a two-element array of Nothing, which does not
                    ' match non-null text and so forces a redraw.
                    ReDim lastValues(1)
                End If

                Dim isLicenseChanged As Boolean = True
                ' Select Case True takes the first case that is true. The first two cases have
                ' empty bodies, so either one leaves isLicenseChanged True. For example, Tag
                ' "123,QUJD" with box "123" and the same base64 reaches Case Else and nothing is
                ' redrawn, while box "456" matches the second case and everything is rebuilt. A
                ' comma inside the customer number gives three parts and matches the first case.
                Select Case True
                    Case ((lastValues Is Nothing) OrElse (lastValues.Length <> 2))
                    Case (Not ((String.Equals(lastValues(0), uxCustomerNumberTextBox.Text, StringComparison.OrdinalIgnoreCase)) AndAlso (String.Equals(lastValues(1), .License.ToBase64String, StringComparison.OrdinalIgnoreCase))))
                    Case Else
                        isLicenseChanged = False
                End Select

                If (isLicenseChanged) Then
                    ' Clearing first removes the old blocks and also creates the tracking lists
                    ' that ShowCatalogLicenseInfo and AddLicenseInfo add to.
                    ClearLicenseInfo()

                    If (isValid) Then
                        Dim tmpCatalog As Interfaces.CatalogManager.ICatalog
                        For Each tmpCatalog In m_catalogManager.Catalogs
                            ShowCatalogLicenseInfo(tmpCatalog)
                        Next

                        Dim ctl As Control
                        Dim tmpHeight As Integer = 0
                        ' The lowest control bottom places the separator 20 pixels below the last
                        ' catalog block.
                        For Each ctl In uxLicenseDetailsPanel.Controls
                            If (ctl.Bottom > tmpHeight) Then tmpHeight = ctl.Bottom
                        Next

                        tmpHeight += 20
                        Dim lineLbl As New Label
                        With lineLbl
                            .Top = tmpHeight
                            .Left = 4
                            .Width = uxLicenseDetailsPanel.ClientRectangle.Width - .Left - 4
                            ' ClientRectangle already excludes a visible vertical scrollbar.
                            ' Subtracting a scrollbar width when it is hidden therefore gives the
                            ' same line width either way.
                            If Not uxLicenseDetailsPanel.VerticalScroll.Visible Then .Width -= SystemInformation.VerticalScrollBarWidth
                            .Height = 2
                            .BackColor = SystemColors.Control
                            .BorderStyle = BorderStyle.Fixed3D
                            .Visible = True
                            m_licenseInfoLabels.Add(lineLbl)
                            uxLicenseDetailsPanel.Controls.Add(lineLbl)
                        End With

                        tmpHeight += 6
                        With m_licenseInfoDate
                            .Font = uxLicenseDetailsPanel.Font
                            .AutoSize = True
                            .Text = String.Format(My.Resources.I18nFOptions.LicenseFileCreatedOn_0_, m_userControlData.License.DateLastModified)
                            .Left = 4
                            .Top = tmpHeight
                            .TextAlign = ContentAlignment.MiddleLeft
                            .Visible = True
                            uxLicenseDetailsPanel.Controls.Add(m_licenseInfoDate)
                        End With
                    End If

                    ' The key is recorded after each rebuild, including when the customer number
                    ' failed and no catalogs were drawn.
                    uxLicenseDetailsPanel.Tag = String.Format("{0},{1}", uxCustomerNumberTextBox.Text, .License.ToBase64String)
                End If
            End If
        End With

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LicenseOptionsPanel.ShowLicenseInfo(updateCatalogInfo)", New Object() {updateCatalogInfo}, 43, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub ClearLicenseInfo()
        On Error GoTo ErrorHandler
        ' An empty Tag makes the next ShowLicenseInfo treat the license as changed and redraw.
        uxLicenseDetailsPanel.Tag = String.Empty

        'clear out all the controls
        If (m_licenseInfoImages Is Nothing) Then
            m_licenseInfoImages = New List(Of PictureBox)
        Else
            Dim tmpPic As PictureBox

            For Each tmpPic In m_licenseInfoImages
                uxLicenseDetailsPanel.Controls.Remove(tmpPic)
            Next

            m_licenseInfoImages.Clear()
        End If

        If (m_licenseInfoLabels Is Nothing) Then
            m_licenseInfoLabels = New List(Of Label)
        Else
            Dim tmpLbl As Label

            For Each tmpLbl In m_licenseInfoLabels
                uxLicenseDetailsPanel.Controls.Remove(tmpLbl)
            Next

            m_licenseInfoLabels.Clear()
        End If

        If (m_licenseInfoTextBoxes Is Nothing) Then
            m_licenseInfoTextBoxes = New List(Of TextBox)
        Else
            Dim tmpText As TextBox

            For Each tmpText In m_licenseInfoTextBoxes
                uxLicenseDetailsPanel.Controls.Remove(tmpText)
            Next

            m_licenseInfoTextBoxes.Clear()
        End If

        If (m_licenseInfoDate Is Nothing) Then
            m_licenseInfoDate = New Label
        Else
            m_licenseInfoDate.Text = String.Empty
        End If

        'Remove the label because LicenseFileCreatedOn doesn't get set in load options
        uxLicenseDetailsPanel.Controls.Remove(m_licenseInfoDate)

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LicenseOptionsPanel.ClearLicenseInfo()", Nothing, 43, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Appends one catalog block below whatever is already in the panel. The block has a name
    ''' heading with a rule to the right, the catalog icon, and label and value rows beside the
    ''' icon. Each control is recorded in the tracking lists so ClearLicenseInfo can remove it.
    ''' </summary>
    Private Sub ShowCatalogLicenseInfo(ByVal catalog As Interfaces.CatalogManager.ICatalog)
        On Error GoTo ErrorHandler
        Dim companyID As String
        Dim catalogName As String
        Dim catalogIconPic As PictureBox = Nothing
        Dim labelLeft As Integer = 0
        Dim tmpLib As Label = Nothing
        Dim tmpLabel As String
        Dim tmpValue As String
        Dim lastVal As Integer = 0
        Dim catalogLicLbl As Label = Nothing
        Dim catalogLicTextBox As TextBox = Nothing

        companyID = String.Empty
        catalogName = String.Empty
        tmpLabel = String.Empty
        tmpValue = String.Empty

        Dim ctl As Control
        For Each ctl In uxLicenseDetailsPanel.Controls
            If (ctl.Bottom > lastVal) Then lastVal = ctl.Bottom
        Next

        ' An empty panel starts 4 pixels from the top, and otherwise the block goes 20 pixels
        ' below the lowest control.
        If (lastVal = 0) Then
            lastVal = 4
        Else
            lastVal += 20
        End If

        companyID = catalog.CatalogConfig.CompanyEPCID
        catalogName = catalog.CatalogConfig.CatalogName

        catalogLicLbl = New Label
        With catalogLicLbl
            .Font = uxLicenseDetailsPanel.Font
            .UseMnemonic = False
            .AutoSize = True
            .Text = catalogName
            .Top = lastVal
            .Left = 4
            .TextAlign = ContentAlignment.MiddleLeft
            .Visible = True
            m_licenseInfoLabels.Add(catalogLicLbl)
            uxLicenseDetailsPanel.Controls.Add(catalogLicLbl)
        End With

        tmpLib = New Label
        With tmpLib
            ' The rule is centred on the heading. For example, top 30 and height 13 give
            ' CInt(6.5), which VB rounds to the even 6, so the rule sits at 36.
            .Top = catalogLicLbl.Top + CInt(catalogLicLbl.Height / 2)
            .Left = catalogLicLbl.Right
            .Height = 2
            .Width = uxLicenseDetailsPanel.ClientRectangle.Width - tmpLib.Left - 4
            If (Not uxLicenseDetailsPanel.VerticalScroll.Visible) Then .Width -= SystemInformation.VerticalScrollBarWidth
            .BackColor = SystemColors.Control
            .BorderStyle = BorderStyle.Fixed3D
            .Visible = True
            m_licenseInfoLabels.Add(tmpLib)
            uxLicenseDetailsPanel.Controls.Add(tmpLib)
        End With

        lastVal = catalogLicLbl.Bottom + 6

        catalogIconPic = New PictureBox
        With catalogIconPic
            .Top = lastVal
            .Left = 4
            .SizeMode = PictureBoxSizeMode.AutoSize
            .Image = CType(catalog.Icon.ToBitmap, Image)
            .TabStop = False
            ' The icon's Tag keeps the catalog's company ID.
            .Tag = companyID
            .Visible = True
            m_licenseInfoImages.Add(catalogIconPic)
            uxLicenseDetailsPanel.Controls.Add(catalogIconPic)
        End With

        ' The rows sit 12 pixels right of the icon, and the first row shares the icon's top.
        labelLeft = catalogIconPic.Right + 12

        tmpLabel = My.Resources.I18nFOptions.CatalogIsEnabled

        ' Uses the number typed in the box, matching UpdateCatalogsFromLicense, rather than the
        ' stored customer number.
        If (m_userControlData.License.IsCatalogValid(uxCustomerNumberTextBox.Text, companyID)) Then
            tmpValue = My.Resources.I18nFOptions.Yes
        Else
            tmpValue = My.Resources.I18nFOptions.No
        End If

        catalogLicTextBox = AddLicenseInfo(tmpLabel, tmpValue, lastVal, labelLeft)

        ' The shown value is compared with the localized Yes text ignoring case, so the transfer
        ' and product-line rows appear only for catalogs the license enables.
        If (String.Equals(tmpValue, My.Resources.I18nFOptions.Yes, StringComparison.OrdinalIgnoreCase)) Then
            'the catalog is enabled, show whether orders can be transferred
            tmpLabel = My.Resources.I18nFOptions.TransferOrdersToEltaVex
            lastVal = catalogLicTextBox.Bottom + 4
            If (m_userControlData.License.CanTransferToEltaVex(companyID)) Then
                tmpValue = My.Resources.I18nFOptions.Allowed
            Else
                tmpValue = My.Resources.I18nFOptions.NotAllowed
            End If
            catalogLicTextBox = AddLicenseInfo(tmpLabel, tmpValue, lastVal, labelLeft)

            'now show the product lines (if there is more than one)
            If catalog.Enabled Then
                ' Product lines are listed only for catalogs the manager has enabled that have
                ' more than one line. A single line adds no row.
                If catalog.ProductLines.Count > 1 Then
                    Dim pLine As Interfaces.CatalogManager.IProductLine
                    For Each pLine In catalog.ProductLines
                        tmpLabel = String.Format("{0}:", pLine.Description)
                        If (m_userControlData.License.IsProductLineValid(companyID, pLine.ProductLineID)) Then
                            tmpValue = My.Resources.I18nFOptions.Allowed
                        Else
                            tmpValue = My.Resources.I18nFOptions.NotAllowed
                        End If

                        ' Each new row starts 4 pixels below the previous row's value box, which
                        ' is why AddLicenseInfo returns that box.
                        lastVal = catalogLicTextBox.Bottom + 4
                        catalogLicTextBox = AddLicenseInfo(tmpLabel, tmpValue, lastVal, labelLeft)
                    Next
                End If
            End If
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LicenseOptionsPanel.ShowCatalogLicenseInfo(catalog)", New Object() {catalog}, 43, Nothing, Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Adds one row made of a 175-pixel right-aligned caption and a read-only, panel-coloured value
    ''' box that reaches to 4 pixels from the panel edge. Both are recorded in the tracking lists,
    ''' and the box is returned so the caller can place the next row from its Bottom.
    ''' </summary>
    Private Function AddLicenseInfo(labelText As String, valueText As String, top As Integer, left As Integer) As TextBox
        On Error GoTo ErrorHandler
        Dim tmpLib As Label = Nothing
        Dim tmpTiny As TextBox = Nothing

        tmpLib = New Label
        With tmpLib
            .Font = uxLicenseDetailsPanel.Font
            .Text = labelText
            .Top = top
            .Left = left
            .Height = 20
            .Width = 175
            .TextAlign = ContentAlignment.MiddleRight
            .Visible = True
            m_licenseInfoLabels.Add(tmpLib)
            uxLicenseDetailsPanel.Controls.Add(tmpLib)
        End With

        tmpTiny = New TextBox
        With tmpTiny
            .Text = valueText
            .Top = top
            .Left = tmpLib.Right
            .Height = 20
            .Width = uxLicenseDetailsPanel.ClientRectangle.Width - tmpTiny.Left - 4
            If (Not uxLicenseDetailsPanel.VerticalScroll.Visible) Then .Width -= SystemInformation.VerticalScrollBarWidth
            .BorderStyle = BorderStyle.Fixed3D
            .BackColor = uxLicenseDetailsPanel.BackColor
            .ReadOnly = True
            .Visible = True
            m_licenseInfoTextBoxes.Add(tmpTiny)
            uxLicenseDetailsPanel.Controls.Add(tmpTiny)
        End With

        Return tmpTiny

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LicenseOptionsOptionsPanel.AddLicenseInfo(labelText,valueText,top,left)", New Object() {labelText, valueText, top, left}, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Draws nothing. It reads the c_Enabled flags, so it must run after UpdateCatalogsFromLicense
    ''' has refreshed them, and it looks up m_catalogData by each catalog's Index.
    ''' </summary>
    Private Sub ShowDefaultQuoteType()
        On Error GoTo ErrorHandler
        Dim tmpCatalog As Interfaces.CatalogManager.ICatalog = Nothing
        Dim tmpEnabled As Integer = 0
        m_hasProdIncidentGroups = False


        For Each tmpCatalog In m_catalogManager.Catalogs
            If m_catalogData(tmpCatalog.Index).c_Enabled = True Then
                If tmpCatalog.HasIncidentProdGroups Then
                    m_hasProdIncidentGroups = True
                    Exit For
                End If
            End If
        Next

        m_hasReplacementOrder = False
        For Each tmpCatalog In m_catalogManager.Catalogs
            If m_catalogData(tmpCatalog.Index).c_Enabled = True Then
                If tmpCatalog.HasReplacementOrderGroup Then
                    m_hasReplacementOrder = True
                    Exit For
                End If
            End If
        Next
        tmpEnabled = 0
        For Each tmpCatalog In m_catalogManager.Catalogs
            If m_catalogData(tmpCatalog.Index).c_Enabled Then tmpEnabled += 1
        Next
        ' Exactly one enabled catalog that has a replacement-order group makes Replacement the
        ' default. With two enabled catalogs, or none, the existing default is left as it was.
        If ((tmpEnabled = 1) AndAlso (m_hasReplacementOrder)) Then
            m_userControlData.DefaultNewQuoteType = DefaultNewQuoteTypes.Replacement
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LicenseOptionsPanel.ShowDefaultQuoteType", Nothing, 43, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Rewrites each catalog's data entry from the license and the number in the text box. It sets
    ''' the enabled and transfer flags, seeds or keeps discounts, applies the license's discount
    ''' values, and rebuilds the selected product-line list. It finishes by setting whether product
    ''' lines should be shown.
    ''' </summary>
    Private Sub UpdateCatalogsFromLicense()
        On Error GoTo ErrorHandler
        Dim wasEnabled As Boolean = False
        Dim tmpCatalog As Interfaces.CatalogManager.ICatalog = Nothing
        Dim catalogData As FOptionsData.TCatalogData
        Dim discounts As Interfaces.IDiscount = Nothing
        Dim catalogDiscounts As Interfaces.IDiscount = Nothing
        Dim plSelected As Integer = 0
        Dim productLineList As String = String.Empty
        Dim tmpProdLine As IProductLine = Nothing
        Dim showProductLines As Boolean = False
        catalogData = Nothing
        Dim licenseCustomerDiscounts As Dictionary(Of String, Interfaces.IDiscount)

        Dim discountName As String

        For Each tmpCatalog In m_catalogManager.Catalogs
            catalogData = m_catalogData(tmpCatalog.Index)
            wasEnabled = catalogData.c_Enabled

            'first update the flags from the license file
            catalogData.c_Enabled = m_userControlData.License.IsCatalogValid(uxCustomerNumberTextBox.Text, tmpCatalog.CatalogConfig.CompanyEPCID)
            catalogData.c_CanExportToEltaVex = m_userControlData.License.CanTransferToEltaVex(tmpCatalog.CatalogConfig.CompanyEPCID)

            If catalogData.c_Enabled Then
                ' The catalog's discounts are initialized from the license before any discount
                ' values are read or updated.
                tmpCatalog.InitializeDiscounts(True, m_userControlData.License)

                'get the manufacturer's discounts for this catalog from the license
                discounts = m_userControlData.License.GetDiscounts(tmpCatalog.CatalogConfig.CompanyEPCID)

                'if the catalog was not enabled before then copy in the catalog's discount data
                If Not wasEnabled Then
                    licenseCustomerDiscounts = Nothing
                    Dim tmpCatalogSettings As ICatalogSettings = tmpCatalog.CatalogSettings
                    licenseCustomerDiscounts = tmpCatalogSettings.Discounts.GetCustomerDiscounts(tmpCatalog.CatalogConfig.CatalogID)
                    catalogDiscounts = tmpCatalogSettings.Discounts.GetManufacturerDiscount(tmpCatalog.CatalogConfig.CatalogID)
                    tmpCatalogSettings = Nothing

                    'set the user's customer discounts.
                    catalogData.Discounts.AddCustomerDiscounts(tmpCatalog.CatalogConfig.CatalogID, licenseCustomerDiscounts)

                    'set the user's discounts.
                    catalogData.Discounts.AddManufacturerDiscount(tmpCatalog.CatalogConfig.CatalogID, catalogDiscounts)
                Else
                    catalogDiscounts = catalogData.Discounts.GetManufacturerDiscount(tmpCatalog.CatalogConfig.CatalogID)
                End If

                'now write all the discount info from the license to the catalog
                If discounts.ContainsDiscounts Then
                    For Each discountName In discounts.Keys
                        If catalogDiscounts.Contains(discountName) Then
                            catalogDiscounts.UpdateValue(discountName, discounts.Item(discountName))
                        End If
                    Next
                End If

                ' A newly enabled catalog becomes visible, while an already enabled one keeps its
                ' current visibility.
                If Not wasEnabled Then
                    catalogData.IsVisible = True
                End If

                'now update the product line integration
                If catalogData.IsVisible Then
                    ' The list is built as comma-wrapped IDs, for example ",A,C,".
                    productLineList = ","
                    plSelected = 0
                    For Each tmpProdLine In tmpCatalog.ProductLines
                        If (m_userControlData.License.IsProductLineValid(tmpCatalog.CatalogConfig.CompanyEPCID, tmpProdLine.ProductLineID)) Then
                            plSelected += 1
                            ' A line the license allows is kept if it was in the previous list; if
                            ' the previous list was empty, every allowed line is kept. For
                            ' example, previous ",A,C," with A, B and C allowed gives ",A,C,",
                            ' while previous "" gives ",A,B,C,".
                            If (InStr(1, catalogData.ProductLineList, tmpProdLine.ProductLineID, CompareMethod.Binary) <> 0) OrElse (String.IsNullOrEmpty(catalogData.ProductLineList)) Then
                                productLineList = String.Format("{0}{1},", productLineList, tmpProdLine.ProductLineID)
                            End If
                        End If
                    Next
                    ' When no line qualifies, the lone comma becomes an empty list.
                    If (String.Equals(productLineList, ",")) Then productLineList = String.Empty
                    ' plSelected counts every line the license allows, even ones left out of the
                    ' list, and the flag is only ever raised and never reset inside the loop.
                    If (plSelected > 1) Then showProductLines = True
                    catalogData.ProductLineList = productLineList
                End If
            Else
                ' A catalog the license does not enable is hidden.
                catalogData.IsVisible = False
            End If
        Next
        ' True when at least one visible, enabled catalog has more than one allowed product line.
        m_userControlData.ShowProductLines = showProductLines

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LicenseOptionsPanel.UpdateCatalogsFromLicense()", Nothing, 43, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "Events"

    Private Sub uxCustomerNumberTextBox_Enter(sender As Object, e As System.EventArgs) Handles uxCustomerNumberTextBox.Enter
        On Error GoTo ErrorHandler
        ControlFunctions.SelectTextOnEnter(DirectCast(sender, System.Windows.Forms.TextBoxBase), False)

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LicenseOptionsPanel.OnTextBoxEnter(sender,e)", New Object() {sender, e}, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the customer-info lookup with the current file and number. On OK only the path and the
    ''' text box change; the summary is not redrawn, and m_userControlData.CustomerNumber changes
    ''' only when UpdateOptionsInMemory runs.
    ''' </summary>
    Private Sub uxFindCustomerInfoButton_Click(sender As Object, e As System.EventArgs) Handles uxFindCustomerInfoButton.Click
        On Error GoTo ErrorHandler

        Using form As New FImportCustInfo
            form.InitializeObject(m_custInfoFile, uxCustomerNumberTextBox.Text)
            If (form.ShowDialog(Me) = DialogResult.OK) Then
                m_custInfoFile = form.CustomerInfoFile
                uxCustomerNumberTextBox.Text = form.CustomerNumber
            End If
        End Using

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LicenseOptionsPanel.uxFindCustomerInfoButton_Click(sender,e)", New Object() {sender, e}, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the license dialog. On OK the new license and customer number replace the stored ones,
    ''' and the catalog data and summary are rebuilt.
    ''' </summary>
    Private Sub uxFindLicenseFileButton_Click(sender As Object, e As System.EventArgs) Handles uxFindLicenseFileButton.Click
        On Error GoTo ErrorHandler

        Using form As New FLicense
            form.InitializeObject(m_licenseFile, uxCustomerNumberTextBox.Text)
            If (form.ShowDialog(Me) = DialogResult.OK) Then
                m_licenseFile = form.LicenseFile
                ' The text box is filled before ShowLicenseInfo because UpdateCatalogsFromLicense
                ' and the summary read the customer number from the box.
                uxCustomerNumberTextBox.Text = form.CustomerNumber

                With m_userControlData
                    .License = form.License
                    .CustomerNumber = form.CustomerNumber
                    ' In order-center mode the license is also told which customer number is
                    ' current.
                    If (.License.OrderCenterMode) Then
                        .License.CurrentCustomerNumber = form.CustomerNumber
                    End If
                    ShowLicenseInfo(True)
                End With
            End If
        End Using

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LicenseOptionsPanel.uxFindLicenseFileButton_Click(sender,e)", New Object() {sender, e}, 42, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub


#End Region

End Class
End Namespace
