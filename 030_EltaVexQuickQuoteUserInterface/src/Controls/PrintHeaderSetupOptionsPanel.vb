' Runs the print-header options page, where the user sets the company name, address and logo for
' printouts, or fills name and address from the customer's ROE data. LoadOptions copies values
' from the shared FOptionsData into the controls, and the event handlers then change those
' controls. UpdateOptionsInMemory copies the controls back into FOptionsData, and TrySaveToDisk
' copies FOptionsData into an ISettings. TrySaveToDisk never reads the controls, so
' UpdateOptionsInMemory must run first. The chosen logo's full path is kept in the picture box's
' Tag, and an empty Tag means no logo.
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports EltaVex.CustomControls.TaskDialog
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Namespace Controls
Public Class PrintHeaderSetupOptionsPanel
    Inherits FOptionsUserControlBase

#Region "Constructors"

    ''' <summary>
    ''' The fields are set before InitializeComponent so that a Handles-bound event raised while the
    ''' designer sets initial control values already finds m_userControlData and the image list.
    ''' </summary>
    Public Sub New(ByVal myData As FOptionsData, ByVal parentImageList As ImageList)
        ' THIS call is required by the Windows Form Designer.
        m_userControlData = myData
        m_imageList = parentImageList
        InitializeComponent()
        AddHandler uxCompanyNameTextBox.Enter, AddressOf ControlFunctions.OnTextBoxEnterSelectText
        ' The address box also has its own Handles-bound Enter handler, so both run when it gains
        ' focus.
        AddHandler uxCompanyAddressTextBox.Enter, AddressOf ControlFunctions.OnTextBoxEnterSelectText

    End Sub

#End Region

#Region "Constants"

    Public Const UserControlName As String = "PrintHeaderSetupOptionsPanel"

#End Region

#Region "Properties"

    Private ReadOnly m_settings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    Private m_userControlData As FOptionsData = Nothing
    Private m_imageList As ImageList = Nothing

#End Region

#Region "Methods"

    ''' <summary>
    ''' Does nothing unless the ROE box is checked. It takes the name from CustomerName and fills
    ''' RoeCompanyInfoLayout with {0} = CRLF, then address, city, state, zip and phone. It also
    ''' writes the result into CompanyAddress, but it leaves Company unchanged.
    ''' </summary>
    Private Sub InsertRoeInfoIntoPrintOptions()
        On Error GoTo ErrHandler

        If uxUseRoeCompanyInfoCheckBox.Checked Then
            uxCompanyNameTextBox.Text = m_userControlData.CustomerName

            Dim formattedPhone As String = String.Empty
            ' Only a 10-character phone is formatted, for example "5551234567" becomes "(555)
            ' 123-4567". A 10-character value that is not all digits fails the match and passes
            ' through unchanged. Any other length gives an empty phone.
            If Not String.IsNullOrEmpty(m_userControlData.CustomerPhone) AndAlso m_userControlData.CustomerPhone.Length = 10 Then
                formattedPhone = Regex.Replace(m_userControlData.CustomerPhone, "(\d{3})(\d{3})(\d{4})", "($1) $2-$3")
            End If
            m_userControlData.CompanyAddress = String.Format(My.Resources.I18nFOptions.RoeCompanyInfoLayout, vbCrLf, m_userControlData.CustomerAddress, m_userControlData.CustomerCity, m_userControlData.CustomerState, m_userControlData.CustomerZip, formattedPhone)

            uxCompanyAddressTextBox.Text = m_userControlData.CompanyAddress
        End If

        Exit Sub

ErrHandler:
        ' If ErrMustStop returns True, Resume re-runs the failing statement. Otherwise the error
        ' goes to ErrorIn.
        If ErrMustStop() Then Resume
        ErrorIn("PrintHeaderSetupOptionsPanel.InsertRoeInfoIntoPrintOptions", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Overrides Sub LoadOptions()
        On Error GoTo ErrHandler

        uxDeleteCompanyLogoButton.ImageList = m_imageList
        uxDeleteCompanyLogoButton.ImageKey = "delete"

        ' False lets a stored but missing logo path raise the warning dialog.
        LoadOptionsShowCompanyLogo(False)

        ' When the checkbox is disabled, both text boxes stay as the designer left them.
        If uxUseRoeCompanyInfoCheckBox.Enabled Then
            uxUseRoeCompanyInfoCheckBox.Checked = m_userControlData.UseROEInfoOnReport

            ' Setting Checked above can raise CheckStateChanged, which clears both boxes on
            ' uncheck. The explicit assignments in the Else branch restore the stored Company and
            ' CompanyAddress afterwards.
            If uxUseRoeCompanyInfoCheckBox.Checked Then
                InsertRoeInfoIntoPrintOptions()
            Else
                uxCompanyNameTextBox.Text = m_userControlData.Company
                uxCompanyAddressTextBox.Text = m_userControlData.CompanyAddress
            End If
        End If

        'Hide JW Logo Option
        If Not m_userControlData.License.HideJWLogo Then
            uxHideJWLogo.Visible = False
        Else
            uxHideJWLogo.Visible = True
            uxHideJWLogo.Checked = m_userControlData.HideJWLogo
        End If

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("PrintSetupOptionsPanel.LoadOptions", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns True on success. On error it reports without re-raising and returns False.
    ''' HideJWLogo isn't copied here because its checkbox handler writes it straight into the data
    ''' object.
    ''' </summary>
    Public Overrides Function UpdateOptionsInMemory() As Boolean
        On Error GoTo ErrHandler

        m_userControlData.LogoFilePath = uxCompanyLogoPictureBox.Tag
        m_userControlData.Company = uxCompanyNameTextBox.Text
        m_userControlData.CompanyAddress = uxCompanyAddressTextBox.Text
        m_userControlData.UseROEInfoOnReport = uxUseRoeCompanyInfoCheckBox.Checked

        ' This rebuilds CompanyAddress from customer data, replacing the text box value copied
        ' just above.
        If m_userControlData.UseROEInfoOnReport Then
            InsertRoeInfoIntoPrintOptions()
        End If

        Return True

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("PrintSetupOptionsPanel.UpdateOptionsInMemory", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)

        Return False
    End Function

    ''' <summary>
    ''' Only copies the in-memory values into the given settings. errorDescription is written only
    ''' on failure, with the full exception text.
    ''' </summary>
    Public Overrides Function TrySaveToDisk(ByVal midevioSettings As ISettings, ByRef errorDescription As String) As Boolean
        Try
            midevioSettings.LogoFilePath = m_userControlData.LogoFilePath
            midevioSettings.Company = m_userControlData.Company
            midevioSettings.Address = m_userControlData.CompanyAddress
            midevioSettings.UseROEInfoOnReport = m_userControlData.UseROEInfoOnReport
            midevioSettings.HideJWLogo = m_userControlData.HideJWLogo
            Return True
        Catch ex As Exception
            errorDescription = ex.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The Tag is set only when the file loads. When the path is empty, nothing is shown and no
    ''' dialog appears. When the path is set but the file is missing, the dialog appears unless
    ''' suppressTaskDialog is True.
    ''' </summary>
    Private Sub LoadOptionsShowCompanyLogo(ByVal suppressTaskDialog As Boolean)
        On Error GoTo ErrHandler

        Dim logoMissingMessage As String = My.Resources.I18nFOptions.TheLogoImageFileHasBeenMovedOrDoesNotExist

        ' Logo image
        If Not String.IsNullOrEmpty(m_userControlData.LogoFilePath) _
        AndAlso File.Exists(m_userControlData.LogoFilePath) Then
            ' Copying into a new Bitmap and disposing the loaded image releases the file, because
            ' Image.FromFile keeps it locked while that image lives.
            Using loadedLogo As Image = Image.FromFile(m_userControlData.LogoFilePath)
                uxCompanyLogoPictureBox.Image = New Bitmap(loadedLogo)
            End Using
            uxCompanyLogoPictureBox.Tag = m_userControlData.LogoFilePath
        Else
            If Not suppressTaskDialog AndAlso Not String.IsNullOrEmpty(m_userControlData.LogoFilePath) Then
                TaskDialog.Show(logoMissingMessage, MsgBoxStyle.Exclamation)
            End If
        End If

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("PrintHeaderSetupOptionsPanel.LoadOptionsShowCompanyLogo(suppressTaskDialog)", suppressTaskDialog, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


#End Region

#Region "Events"

    Private Sub uxFindCompanyLogoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxFindCompanyLogoButton.Click
        On Error GoTo ErrHandler

        ' CheckFileExists makes the dialog accept only an existing file. The current Tag path, if
        ' any, is used as the starting file name.
        Using fileDialog As New OpenFileDialog

            fileDialog.Title = My.Resources.I18nFOptions.OpenImageFile
            fileDialog.Filter = My.Resources.I18nFOptions.ImageFilesFilter
            fileDialog.CheckFileExists = True

            ' Use what's in the tag (really the full path), if any.
            If Not String.IsNullOrEmpty(CStr(uxCompanyLogoPictureBox.Tag)) Then
                fileDialog.FileName = CStr(uxCompanyLogoPictureBox.Tag)
            Else
                ' Default path to program directory.
                fileDialog.InitialDirectory = My.Application.Info.DirectoryPath
            End If

            If fileDialog.ShowDialog(Me) = DialogResult.OK Then
                Dim oldLogo As Image = uxCompanyLogoPictureBox.Image
                ' If the file isn't a readable image, FromFile throws before the picture box is
                ' assigned, so the old logo and Tag are kept.
                Using loadedLogo As Image = Image.FromFile(fileDialog.FileName)
                    uxCompanyLogoPictureBox.Image = New Bitmap(loadedLogo)
                End Using
                ' The old image is disposed only after it has been replaced, so the picture box
                ' never holds a disposed image.
                If oldLogo IsNot Nothing Then oldLogo.Dispose()
                ' Store the file path in the tag
                uxCompanyLogoPictureBox.Tag = fileDialog.FileName
            End If

        End Using

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("PrintHeaderSetupOptionsPanel.uxFindCompanyLogoButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxDeleteCompanyLogoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxDeleteCompanyLogoButton.Click
        On Error GoTo ErrHandler

        ' The key string lets this confirmation be suppressed, and only a Yes answer removes the
        ' logo.
        Dim response As MsgBoxResult = MiscFunctions.DontShowThisMessageTaskDialog("RemoveYourCompanyLogoFromPrintout",
                                                                            My.Resources.I18nFOptions.AreYouSureYouWantToRemoveYourCompanyLogoFromThePrintout, False, My.Resources.I18nFOptions.RemoveLogo)


        If response = MsgBoxResult.Yes Then
            Dim oldLogo As Image = uxCompanyLogoPictureBox.Image
            uxCompanyLogoPictureBox.Image = Nothing
            If oldLogo IsNot Nothing Then oldLogo.Dispose()
            ' An empty Tag makes UpdateOptionsInMemory store an empty LogoFilePath, so the next
            ' load shows no logo and no missing-file warning.
            uxCompanyLogoPictureBox.Tag = String.Empty
        End If

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("PrintHeaderSetupOptionsPanel.uxDeleteCompanyLogoButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxCompanyAddressTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxCompanyAddressTextBox.Enter
        On Error GoTo ErrHandler

        ControlFunctions.SelectTextOnEnter(uxCompanyAddressTextBox, False)

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("PrintHeaderSetupOptionsPanel.uxCompanyAddressTextBox_Enter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxCompanyAddressTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles uxCompanyAddressTextBox.Validating
        On Error GoTo ErrHandler

        Dim tempString() As String
        ' Splitting on CRLF counts lines. A trailing CRLF adds an empty line to the count, so text
        ' with five CRLFs counts as six lines and is rejected.
        tempString = Split(uxCompanyAddressTextBox.Text, vbCrLf)


        Select Case tempString.Length
            Case Is > 5
                TaskDialog.Show(My.Resources.I18nFOptions.PleaseMakeSureTheCompanyAddressHasNoMoreThanFiveLines, MsgBoxStyle.Exclamation)
                ' Cancelling keeps focus in the address box until the text has five lines or
                ' fewer.
                e.Cancel = True
        End Select

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("PrintHeaderSetupOptionsPanel.uxCompanyAddressTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxUseRoeCompanyInfoCheckBox_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxUseRoeCompanyInfoCheckBox.CheckStateChanged
        On Error GoTo ErrHandler

        ' Text boxes are editable only while the ROE data isn't in use.
        Dim enableTextBoxes As Boolean = Not uxUseRoeCompanyInfoCheckBox.Checked

        SetTextBoxEnabled(uxCompanyNameTextBox, enableTextBoxes)
        SetTextBoxEnabled(uxCompanyAddressTextBox, enableTextBoxes)

        ' Unchecking clears both boxes instead of restoring earlier entries. Checking refills them
        ' from the customer data.
        If Not uxUseRoeCompanyInfoCheckBox.Checked Then
            uxCompanyNameTextBox.Text = String.Empty
            uxCompanyAddressTextBox.Text = String.Empty
        Else
            InsertRoeInfoIntoPrintOptions()
        End If

        Exit Sub

ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("PrintHeaderSetupOptionsPanel.uxUseRoeCompanyInfoCheckBox_CheckStateChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxHideJWLogo_CheckedChanged(sender As Object, e As EventArgs) Handles uxHideJWLogo.CheckedChanged
        ' This writes straight into the data object, so the value takes effect without
        ' UpdateOptionsInMemory.
        m_userControlData.HideJWLogo = uxHideJWLogo.Checked
    End Sub

#End Region

End Class
End Namespace
