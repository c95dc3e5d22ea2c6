' Runs a Windows Forms dialog that creates a new commercial project or edits an existing one
' through ProjectBusiness, and exposes the result through the Project property. InitializeObject
' must run before the dialog is shown: it sets up the sales-user fields, creates the business
' object and, for a non-empty Guid, loads the stored project. Choosing a project from the list
' dialog also loads it, and a non-null SelectedProject switches the OK button from the create path
' to the update path. Both paths check the input, gather every message into one dialog, and on
' success copy the service's answer into m_Project.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager

Friend Class FCommercialProject
    Implements ICommercialProjectDialog
    Private m_orderCtrCustomerChanged As Boolean
    Private m_caption As String
    Private m_selectedOrderCtrCustomer As String
    Private m_title As String
    ''' <summary>
    ''' Read once, when the form is constructed; its CustNum decides throughout whether the user is
    ''' treated as a sales user.
    ''' </summary>
    Private m_settings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    Private m_ProjectBusiness As ProjectBusiness
    ''' <summary>
    ''' Built in InitializeObject and overwritten with the service's values after a successful
    ''' create or update.
    ''' </summary>
    Dim m_Project As Project
    Dim m_ExistingProject As ProjectResponse
    ''' <summary>
    ''' Stays Nothing until LoadExistingProjectInformation runs, so only the update path may use it.
    ''' </summary>
    Private m_ProjectUpdate As ProjectUpdate
    Public ProjectTitle As String
    Public CustomerNumber As String
    Public ProjectId As String
    ''' <summary>
    ''' Written as the out argument of every Int32.TryParse on the floors box, so it is 0 after any
    ''' failed parse.
    ''' </summary>
    Public NumberOfFloors As Integer
    ''' <summary>
    ''' Acts as the mode switch: Nothing means OK creates a project, otherwise OK updates this one.
    ''' </summary>
    Public SelectedProject As ProjectResponse
    Private m_IsSalesUser As Boolean = False

    ''' <summary>
    ''' After a successful OK this holds the values the project service returned, including its
    ''' Guid.
    ''' </summary>
    Public Property Project() As Project
        Get
            Return m_Project
        End Get
        Set(ByVal Value As Project)
            m_Project = Value
        End Set
    End Property

    ''' <summary>
    ''' KeyPress that handles numeric value entry for floors
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub uxNumberOfFloorsTextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles uxNumberOfFloorsTextBox.KeyPress
        'Returns True if the character is a control character.
        'Returns True if the character is designated as a decimal digit.
        'Returns True if the character is . (Dot) 
        'ignore all rules if key press is control
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> "."c Then
            ' Marking the key handled drops it, so only digits, dots and control keys such as
            ' Backspace reach the box.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' KeyPress that handles Alphabetical value entry for Project Id
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub uxProjectIdText_KeyPress(sender As Object, e As KeyPressEventArgs) Handles uxProjectIdTextBox.KeyPress
        'Returns True if the character is  alphabet or number or underscore or hyphen or decimal or back space'
        If Not Char.IsLetter(e.KeyChar) AndAlso Not Char.IsNumber(e.KeyChar) AndAlso e.KeyChar <> "."c AndAlso e.KeyChar <> Chr(Keys.Back) AndAlso e.KeyChar <> "_"c AndAlso e.KeyChar <> "-"c Then
            ' Only letters, digits, dot, underscore, hyphen and Backspace get through; every other
            ' key is dropped here.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Special TextBox that also adds validation
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub uxNumberOfFloorsTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxNumberOfFloorsTextBox.TextChanged
        ' Int32.TryParse rejects a decimal point, so "3." typed after "3" fails here and the box
        ' is emptied, even though the KeyPress handler let the dot through.
        Dim m_temp As Boolean = Int32.TryParse(uxNumberOfFloorsTextBox.Text.Trim, NumberOfFloors)
        If Not m_temp Then 'was not a numeric
            uxNumberOfFloorsTextBox.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Allow for only Numbers and alphabet to be entered in Project ID'
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub uxProjectIDTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxProjectIdTextBox.TextChanged

        ' Any one listed punctuation mark, pasted or typed, clears the whole ID; a dot is in this
        ' set, so "AB.12" becomes empty.
        Dim hasSpecialCharactersOrSpaces As Boolean = Regex.IsMatch(uxProjectIdTextBox.Text, "[`~!@#$%^&*()+={}\[\]\\|:;""'<>,.?/]")
        If hasSpecialCharactersOrSpaces = True Then
            uxProjectIdTextBox.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Fills the update request from the stored project but takes the customer number from this
    ''' form, then shows the stored values in the text boxes. Setting SelectedProject here, even to
    ''' Nothing, decides whether OK later creates or updates.
    ''' </summary>
    Private Sub LoadExistingProjectInformation(ByRef projectResponse As ProjectResponse)
        SelectedProject = projectResponse
        If projectResponse IsNot Nothing Then
            m_ProjectUpdate = New ProjectUpdate()
            m_ProjectUpdate.ConstructionType = projectResponse.ConstructionType
            m_ProjectUpdate.BuildingType = projectResponse.ProjectType
            m_ProjectUpdate.Guid = projectResponse.Guid
            m_ProjectUpdate.DealerContactEmail = m_settings.DealerStaffAgreementUserEmail
            m_ProjectUpdate.CustomerNumber = CustomerNumber
            m_ProjectUpdate.ProjectId = projectResponse.ProjectId

            uxProjectNameTextBox.Text = projectResponse.Title
            uxProjectIdTextBox.Text = projectResponse.ProjectId
            uxNumberOfFloorsTextBox.Text = projectResponse.NumFloors.ToString
            uxCustomerNumberTextBox.Text = projectResponse.CustomerNumber
        End If
    End Sub

    Public Sub InitializeObject(ByVal buildingType As BuildingTypes, ByVal constructionType As ConstructionTypes, ByVal requestedCustomerNumber As String, ByVal projectGuid As Guid, ByVal m_IsGeneratedTempCustomerRequested As Boolean)
        On Error GoTo ErrorHandler
        ' Case-insensitive, so any casing of the sales value in CustNum counts as a sales user.
        If String.Equals(m_settings.CustNum, CurrentCustomerNumber.SALES, StringComparison.OrdinalIgnoreCase) Then 'Check if is sales User
            m_IsSalesUser = True
            uxCustomerNumberLabel.Visible = True
            uxCustomerNumberTextBox.Visible = True
            uxGenerateTempCustomerNumberCheckBox.Visible = True
        Else
            uxCustomerNumberLabel.Visible = False
            uxCustomerNumberTextBox.Visible = False
            uxGenerateTempCustomerNumberCheckBox.Visible = False
        End If
        ' A sales user with no requested customer number restores the temp-number choice; when it
        ' is on, the project list is disabled because it needs a customer number.
        If requestedCustomerNumber = String.Empty AndAlso m_IsSalesUser Then 'check if temp customer is generated
            uxGenerateTempCustomerNumberCheckBox.Checked = m_IsGeneratedTempCustomerRequested
            If m_IsGeneratedTempCustomerRequested Then
                uxCustomerNumberLabel.Visible = True
                uxCustomerNumberTextBox.Visible = True
                uxGenerateTempCustomerNumberCheckBox.Visible = True
                uxProjectListButton.Enabled = False
            End If
        End If
        ' Must exist before SetExistingProjectByGuid below, which calls GetProject on it.
        m_ProjectBusiness = New ProjectBusiness
        uxProjectIDInstruction.Text = My.Resources.I18nFQuoteSetupConstructionType.ProjectIdInstructionText
        uxProjectNameInstruction.Text = My.Resources.I18nFQuoteSetupConstructionType.ProjecNameInstructionText
        uxFloorsInstruction.Text = My.Resources.I18nFQuoteSetupConstructionType.NumberOfFloorsInstructionText
        ' Sales users work with the requested customer number, others always with their own
        ' CustNum, which is also why the box is read-only for them.
        CustomerNumber = If(String.Equals(m_settings.CustNum, CurrentCustomerNumber.SALES, StringComparison.OrdinalIgnoreCase), requestedCustomerNumber, m_settings.CustNum)
        uxCustomerNumberTextBox.Text = CustomerNumber
        uxCustomerNumberTextBox.ReadOnly = If(String.Equals(m_settings.CustNum, CurrentCustomerNumber.SALES, StringComparison.OrdinalIgnoreCase), False, True)
        ' Created before the lookup because SetExistingProjectByGuid writes the building and
        ' construction types into it.
        m_Project = New Project
        SetExistingProjectByGuid(projectGuid, buildingType, constructionType)
        m_Project.DealerContactEmail = m_settings.DealerStaffAgreementUserEmail
        m_Project.CustomerNumber = CustomerNumber
        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise the
        ' error is passed to ErrorIn.
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.InitializeObject()", New Object() {}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Function ICommercialProjectDialog_ShowDialog() As System.Windows.Forms.DialogResult Implements UIManager.ICommercialProjectDialog.ShowDialog
        On Error GoTo ErrorHandler

        ' If ShowDialog raises an error and it is not resumed, the function ends without a return
        ' value and yields DialogResult.None.
        Return MyBase.ShowDialog()
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.IOrderCenterCustomerDialog_ShowDialog", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Function CreateProjectToCPT() As Boolean

        Try
            ' Every failed check adds a message so the user sees all problems in one dialog
            ' instead of one at a time.
            Dim errList As New List(Of String)
            If uxProjectNameTextBox.Text.Trim = String.Empty Then
                errList.Add(My.Resources.I18nFQuoteSetupConstructionType.PleaseEnterProjectName)
            End If
            ' Three cases give the floors message: a parsed 0, non-numeric text, or an empty box
            ' (caught by the check below, since TryParse fails and the length test is then false).
            Dim temp As Boolean = Int32.TryParse(uxNumberOfFloorsTextBox.Text.Trim, NumberOfFloors)
            If temp Then
                If NumberOfFloors = 0 Then
                    errList.Add(My.Resources.I18nFQuoteSetupConstructionType.PleaseEnterValidNumberOfFloors)
                Else
                    m_Project.NumberOfFloors = NumberOfFloors
                End If
            Else
                If uxNumberOfFloorsTextBox.Text.Trim.Length > 0 Then
                    errList.Add(My.Resources.I18nFQuoteSetupConstructionType.PleaseEnterValidNumberOfFloors)
                End If
            End If
            If uxNumberOfFloorsTextBox.Text.Trim = String.Empty Then
                errList.Add(My.Resources.I18nFQuoteSetupConstructionType.PleaseEnterValidNumberOfFloors)
            End If
            ' The customer checks run only when CustomerNumber and the box are both blank; a sales
            ' user gets through with the temp-number box ticked, and CreateProject then sends
            ' CurrentCustomerNumber.Generated.
            If CustomerNumber Is Nothing OrElse CustomerNumber = String.Empty Then
                If uxCustomerNumberTextBox.Text.Trim = String.Empty Then
                    If (Not m_IsSalesUser) Then
                        errList.Add(My.Resources.I18nFQuoteSetupConstructionType.CustomerNumberIsMissing)
                    Else
                        If (Not uxGenerateTempCustomerNumberCheckBox.Checked) Then
                            errList.Add(My.Resources.I18nFQuoteSetupConstructionType.SalesuserInvalidCustomerNumberEmpty)
                        End If
                    End If
                End If
            End If

            If errList.Count > 0 Then
                Cursor = Cursors.Default
                CustomControls.TaskDialog.TaskDialog.Show(String.Join(vbCrLf, errList), vbInformation, My.Application.Info.Title)
                ' Returning False leaves the dialog open so the user can correct the input.
                Return False
            End If
            CreateProject()
            Return True
        Catch ex As Exception
            Cursor = Cursors.Default
            CustomControls.TaskDialog.TaskDialog.Show(String.Join(vbCrLf, ex.Message), vbInformation, My.Application.Info.Title)
            Return False
        End Try
    End Function

    Private Function UpdateProjectToCPT() As Boolean

        Dim errList As New List(Of String)
        Try
            If uxProjectIdTextBox.Text.Trim = String.Empty Then
                errList.Add("Please enter valid project id.")
            End If
            If uxProjectNameTextBox.Text.Trim = String.Empty Then
                errList.Add(My.Resources.I18nFQuoteSetupConstructionType.PleaseEnterProjectName)
            End If
            ' Unlike the create path, an empty floors box passes here: TryParse fails with length
            ' 0, so the Else branch sends 0 floors.
            Dim temp As Boolean = Int32.TryParse(uxNumberOfFloorsTextBox.Text.Trim, NumberOfFloors)
            If Not temp AndAlso uxNumberOfFloorsTextBox.Text.Trim.Length > 0 Then
                errList.Add(My.Resources.I18nFQuoteSetupConstructionType.PleaseEnterValidNumberOfFloors)
            Else
                m_ProjectUpdate.NumberOfFloors = NumberOfFloors
            End If
            ' Checks the box text rather than CustomerNumber for emptiness, so a value loaded
            ' earlier does not satisfy this test once the box has been cleared.
            If CustomerNumber Is Nothing OrElse uxCustomerNumberTextBox.Text.Trim = String.Empty Then
                If (Not m_IsSalesUser) Then
                    errList.Add(My.Resources.I18nFQuoteSetupConstructionType.CustomerNumberIsMissing)
                Else
                    If (Not uxGenerateTempCustomerNumberCheckBox.Checked) Then
                        errList.Add(My.Resources.I18nFQuoteSetupConstructionType.SalesuserInvalidCustomerNumberEmpty)
                    End If
                End If
            End If
            If errList.Count > 0 Then
                Cursor = Cursors.Default
                CustomControls.TaskDialog.TaskDialog.Show(String.Join(vbCrLf, errList), vbInformation, My.Application.Info.Title)
                Return False
            End If
            m_Project.IsSalesUser = m_IsSalesUser
            UpdateProject()
            Return True
        Catch ex As Exception
            Cursor = Cursors.Default
            CustomControls.TaskDialog.TaskDialog.Show(String.Join(vbCrLf, ex.Message), vbInformation, My.Application.Info.Title)
            Return False
        End Try
    End Function

    Private Sub uxOkButton_Click(sender As Object, e As EventArgs) Handles uxOkButton.Click
        Cursor = Cursors.WaitCursor

        Dim temp As Boolean = False
        ' Chooses create or update from whether a stored project has been loaded, and closes with
        ' OK only when that path succeeded.
        If SelectedProject Is Nothing Then
            temp = CreateProjectToCPT()
            Cursor = Cursors.Default
        Else
            temp = UpdateProjectToCPT()
            Cursor = Cursors.Default
        End If

        If temp Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub CreateProject()
        m_Project.ProjectId = uxProjectIdTextBox.Text
        ' Safe to convert here because CreateProjectToCPT only calls this after the floors text
        ' parsed to a non-zero number.
        m_Project.NumberOfFloors = Convert.ToInt32(uxNumberOfFloorsTextBox.Text)
        ' For a sales user a blank box becomes CurrentCustomerNumber.Generated; non-sales users
        ' always send their own CustNum.
        m_Project.CustomerNumber = If(String.Equals(m_settings.CustNum, CurrentCustomerNumber.SALES, StringComparison.OrdinalIgnoreCase), If(String.Equals(uxCustomerNumberTextBox.Text.Trim, String.Empty, StringComparison.OrdinalIgnoreCase), CurrentCustomerNumber.Generated, uxCustomerNumberTextBox.Text), m_settings.CustNum)
        m_Project.IsSalesUser = m_IsSalesUser
        m_Project.ProjectTitle = uxProjectNameTextBox.Text.Trim
        ' Every field is then replaced by what the service returned, so m_Project reflects the
        ' stored project and carries the new Guid.
        Dim projectResponse As ProjectResponse = m_ProjectBusiness.CreateProject(m_Project)
        m_Project.ConstructionType = projectResponse.ConstructionType
        m_Project.ProjectType = m_Project.ProjectType
        m_Project.NumberOfFloors = projectResponse.NumFloors
        m_Project.CustomerNumber = projectResponse.CustomerNumber
        m_Project.ProjectTitle = projectResponse.Title
        m_Project.ProjectId = projectResponse.ProjectId
        m_Project.Guid = projectResponse.Guid
    End Sub
    Private Sub UpdateProject()
        m_ProjectUpdate.ProjectTitle = uxProjectNameTextBox.Text.Trim
        m_ProjectUpdate.ProjectId = uxProjectIdTextBox.Text.Trim
        ' Same customer-number rule as CreateProject, so both paths send the same value for the
        ' same input.
        m_ProjectUpdate.CustomerNumber = If(String.Equals(m_settings.CustNum, CurrentCustomerNumber.SALES, StringComparison.OrdinalIgnoreCase), If(String.Equals(uxCustomerNumberTextBox.Text.Trim, String.Empty, StringComparison.OrdinalIgnoreCase), CurrentCustomerNumber.Generated, uxCustomerNumberTextBox.Text), m_settings.CustNum)
        ' The service is called only when a field differs; otherwise the loaded SelectedProject is
        ' reused as if it were the reply.
        If IsValidToUpdate(m_ProjectUpdate, SelectedProject) Then
            m_ExistingProject = m_ProjectBusiness.UpdateProject(m_ProjectUpdate)
        Else
            m_ExistingProject = SelectedProject
        End If
        m_Project.ConstructionType = m_ExistingProject.ConstructionType
        m_Project.ProjectType = m_ExistingProject.ProjectType
        m_Project.NumberOfFloors = m_ExistingProject.NumFloors
        m_Project.CustomerNumber = m_ExistingProject.CustomerNumber
        m_Project.ProjectTitle = m_ExistingProject.Title
        m_Project.ProjectId = m_ExistingProject.ProjectId
        m_Project.Guid = m_ExistingProject.Guid
    End Sub

    ''' <summary>
    ''' Returns True at the first field that differs. VB string comparison treats Nothing and "" as
    ''' equal, so a missing title against an empty one counts as unchanged.
    ''' </summary>
    Private Function IsValidToUpdate(ByVal projectUpdate As ProjectUpdate, ByVal projectResp As ProjectResponse) As Boolean
        If projectUpdate.BuildingType <> projectResp.ProjectType Then
            Return True
        ElseIf projectUpdate.ConstructionType <> projectResp.ConstructionType Then
            Return True
        ElseIf projectUpdate.CustomerNumber <> projectResp.CustomerNumber Then
            Return True
        ElseIf projectUpdate.NumberOfFloors <> projectResp.NumFloors Then
            Return True
        ElseIf projectUpdate.ProjectId <> projectResp.ProjectId Then
            Return True
        ElseIf projectUpdate.ProjectTitle <> projectResp.Title Then
            Return True
        End If

        Return False
    End Function

    Private Sub SetExistingProjectByGuid(ByVal projectGuid As Guid, ByVal buildingType As BuildingTypes, ByVal constructionType As ConstructionTypes)
        ' An empty Guid means a new project. A failed lookup is passed on to the caller's
        ' error handler after the cursor is reset.
        If projectGuid <> System.Guid.Empty Then
            Try
                m_ExistingProject = m_ProjectBusiness.GetProject(projectGuid)
                LoadExistingProjectInformation(m_ExistingProject)
                Cursor = Cursors.Default
            Catch ex As Exception
                Cursor = Cursors.Default
                Throw
            End Try
        End If
        ' These types come from the caller and are applied even for a loaded project, so they
        ' replace the stored ones and make IsValidToUpdate report a change when they differ.
        m_Project.ProjectType = Convert.ToInt32(CInt(buildingType))
        Dim constType = CInt(constructionType).ToString
        ' For a multi-digit value other than 99 only the first digit is kept: 23 becomes "23" and
        ' then 2, while 5 stays 5 and 99 is stored whole.
        If constType.Length > 1 AndAlso constructionType <> 99 Then
            'First digit of the construction type value is used for ConstructionType.
            m_Project.ConstructionType = CInt(constType.Substring(0, 1))
        Else
            m_Project.ConstructionType = Convert.ToInt32(CInt(constructionType))
        End If

        ' Only set when an existing project was loaded, so the update request carries the caller's
        ' types rather than the stored ones.
        If m_ProjectUpdate IsNot Nothing Then
            m_ProjectUpdate.BuildingType = m_Project.ProjectType
            m_ProjectUpdate.ConstructionType = m_Project.ConstructionType
        End If
    End Sub

    Private Sub uxCancelButton_Click(sender As Object, e As EventArgs) Handles uxCancelButton.Click
        On Error GoTo ErrorHandler
        ' The Cancel result goes to whoever called ShowDialog; the error path reports the failure
        ' and then passes it to HandleError.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxProjectListButton_Click(sender As Object, e As EventArgs) Handles uxProjectListButton.Click
        Cursor = Cursors.WaitCursor
        ' Sales users browse projects for the customer typed in the box; others always browse
        ' their own CustNum.
        CustomerNumber = If(String.Equals(m_settings.CustNum, CurrentCustomerNumber.SALES, StringComparison.OrdinalIgnoreCase), uxCustomerNumberTextBox.Text, m_settings.CustNum)

        If String.Equals(m_settings.CustNum, CurrentCustomerNumber.SALES, StringComparison.OrdinalIgnoreCase) AndAlso CustomerNumber = String.Empty Then
            Cursor = Cursors.Default
            CustomControls.TaskDialog.TaskDialog.Show("Please enter the customer number", vbInformation, My.Application.Info.Title)
        Else
            Using projectList As New FCommercialProjectList
                ' The typed project ID is passed along with the customer number; the list dialog
                ' is shown only when it reports that projects were loaded.
                projectList.InitializeObject(CustomerNumber, uxProjectIdTextBox.Text.Trim)

                If Not projectList.IsProjectLoaded Then
                    Cursor = Cursors.Default
                Else
                    If projectList.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso projectList.SelectedProject IsNot Nothing Then
                        ' Loading the choice sets SelectedProject, so the next OK updates this
                        ' project instead of creating one.
                        LoadExistingProjectInformation(projectList.SelectedProject)
                    End If
                End If
            End Using
        End If
        ' Reset on every path, including when the list was shown or no projects were loaded.
        Cursor = Cursors.Default
    End Sub

    Private Sub uxGenerateTempCustomerNumberCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles uxGenerateTempCustomerNumberCheckBox.CheckedChanged
        ' Clearing and locking the box means a create from a sales user sends
        ' CurrentCustomerNumber.Generated; unticking re-enables the box but does not bring back
        ' the cleared text.
        If uxGenerateTempCustomerNumberCheckBox.Checked Then
            uxCustomerNumberTextBox.Text = ""
            uxCustomerNumberTextBox.Enabled = False
            uxProjectListButton.Enabled = False
        Else
            uxCustomerNumberTextBox.Enabled = True
            uxProjectListButton.Enabled = True
        End If
    End Sub

End Class
