' Shows one customer's projects in a list view and returns the row the user picks as a
' ProjectResponse. InitializeObject must run before the dialog is shown: it creates the
' ProjectBusiness instance, fetches the customer's projects with an empty filter and fills the
' list. The Find button reuses that instance and the stored CustomerNumber to fetch again, using
' the text box contents as the filter. On OK, the selected row's cell texts are parsed back into
' SelectedProject, so EProjectListViewColumns ties writing and reading of the list together.
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Presenters.ProjectPresenter
Imports EltaVex.QuickQuote.UserInterface.Common
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports CustomControls.TaskDialog

Friend Class FCommercialProjectList
    Implements ICommercialProjectListDialog

#Region "Private Member Variables"

    Private m_orderCtrCustomerChanged As Boolean
    Private m_caption As String
    Private m_selectedOrderCtrCustomer As String
    Private m_title As String
    ''' <summary>
    ''' Becomes true only after GetProjects returns and is reset to false when initialization
    ''' throws; both paths close with OK, so callers read IsProjectLoaded to tell them apart.
    ''' </summary>
    Private m_IsProjectsLoaded As Boolean = False
    Private m_settings As Interfaces.ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    Private m_ProjectBusiness As ProjectBusiness
    Private m_Project As Project
    Private m_ExistingProject As ProjectResponse
    Private m_ProjectUpdate As ProjectUpdate
    Public ProjectTitle As String
    ''' <summary>
    ''' CustomerNumber is set during initialization and reused by every Find; SelectedProject is
    ''' filled on OK and stays Nothing when no row is selected.
    ''' </summary>
    Public CustomerNumber As String
    Public ProjectId As String
    Public NumberOfFloors As Integer
    Public SelectedProject As ProjectResponse


#End Region

    Property Project() As Project
        Get
            Return m_Project
        End Get
        Set(ByVal Value As Project)
            m_Project = Value
        End Set
    End Property

    Property IsProjectLoaded() As Boolean
        Get
            Return m_IsProjectsLoaded
        End Get
        Set(ByVal value As Boolean)
            m_IsProjectsLoaded = value
        End Set
    End Property

    ''' <summary>
    ''' Values are sub-item indexes, and index 0 is the item's own text, so ProjectId lives in both;
    ''' reordering changes where LoadProjectList writes and where uxOkButton_Click reads.
    ''' </summary>
    Private Enum EProjectListViewColumns
        ProjectId = 0
        ProjectTitle = 1
        NumberofFloors = 2
        ProjectType = 3
        ConstructionType = 4
        Guid = 5
        CustomerNumber = 6
    End Enum


    ''' <summary>
    ''' Index 0 writes the item text, an existing index is overwritten, and any other index inserts
    ''' a new sub-item there. A fresh item has one sub-item, so columns must be written in ascending
    ''' order: 1 inserts at 1, then 2 at 2; writing 3 while Count is 1 would make Insert throw.
    ''' </summary>
    Private Sub UpdateListItemData(
        ByVal listitem As ListViewItem, 
        ByVal index As Integer, 
        ByVal value As String, 
        ByVal foreColor As Color)

        If (listitem IsNot Nothing) Then
            If index = 0 Then
                listitem.Text = value
                listitem.ForeColor = foreColor
            Else
                If index >= 1 AndAlso
                    index < listitem.SubItems.Count Then

                    Dim li As ListViewItem.ListViewSubItem = listitem.SubItems(index)
                    li.Text = value
                Else
                    Dim li As New ListViewItem.ListViewSubItem(Nothing, value)
                    listitem.SubItems.Insert(index, li)
                End If

                ' Set after the branch so both the overwrite and insert paths get the colour.
                listitem.SubItems(index).ForeColor = foreColor
            End If
        End If
    End Sub

    Private Sub LoadProjectList(ByVal projectList As List(Of ProjectResponse))
        Dim lastProjectId As Integer = -1
        Dim lastProjectName As String = String.Empty
        Dim listitem As ListViewItem
        Dim listitemText As String
        ' Clearing first makes each call replace the rows, so Find never appends; a Nothing list
        ' leaves the view empty.
        uxProjectListView.Items.Clear()
        uxProjectListView.BeginUpdate()

        If projectList IsNot Nothing Then
            For Each project As ProjectResponse In projectList
                Dim projectid As String

                projectid = project.ProjectId
                listitemText = String.Format("{0}", projectid)
                ' The project id serves as both display text and item key; the image key is empty.
                listitem = uxProjectListView.Items.Add(listitemText, projectid, "")

                'handle possibly inactive records'
                ForeColor = SystemColors.WindowText

                ' Calls follow ascending enum order, which the insert branch of UpdateListItemData
                ' relies on.
                UpdateListItemData(
                    listitem, EProjectListViewColumns.ProjectId, project.ProjectId, ForeColor)
                UpdateListItemData(
                    listitem, EProjectListViewColumns.ProjectTitle, project.Title, ForeColor)
                UpdateListItemData(
                    listitem, EProjectListViewColumns.NumberofFloors, project.NumFloors.ToString, ForeColor)
                UpdateListItemData(
                    listitem, EProjectListViewColumns.ProjectType, project.ProjectType.ToString, ForeColor)
                UpdateListItemData(
                    listitem, EProjectListViewColumns.ConstructionType, project.ConstructionType.ToString, ForeColor)
                UpdateListItemData(
                    listitem, EProjectListViewColumns.Guid, project.Guid.ToString, ForeColor)
                UpdateListItemData(
                    listitem, EProjectListViewColumns.CustomerNumber, project.CustomerNumber.ToString, ForeColor)

            Next
        End If
        uxProjectListView.EndUpdate()
    End Sub
    Private Sub InitializeExistingProjects(ByVal customerNo As String, projCriteria As String)
        ' Find uses this instance, so it has no ProjectBusiness until this method has run.
        m_ProjectBusiness = New ProjectBusiness()

        uxProjectIdTextBox.Text = projCriteria
        CustomerNumber = customerNo
        ' The first fetch ignores projCriteria; it only pre-fills the text box and filters once
        ' Find is clicked.
        Dim projectList As List(Of ProjectResponse) = m_ProjectBusiness.GetProjects(customerNo, "")
        m_IsProjectsLoaded = True

        LoadProjectList(projectList)
    End Sub

    Public Sub InitializeObject(ByVal customerNumber As String, projCriteria As String)
        Try
            uxFindInstructionLabel.Text = "Select project from list below then select Continue button. Or if you do not see the project your looking for then enter partial name or partial ID and select Find to filter the list of projects."
            InitializeExistingProjects(customerNumber, projCriteria)
        Catch Ex As Exception
            ' The error message is shown, the loaded flag is cleared and the dialog closes with
            ' OK.
            TaskDialog.Show(String.Join(vbCrLf, {Ex.Message}), MsgBoxStyle.Information, My.Application.Info.Title)
            m_IsProjectsLoaded = False
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        End Try
    End Sub

    Private Sub uxOkButton_Click(sender As Object, e As EventArgs) Handles uxOkButton.Click
        Dim validationMessages As New List(Of String)
        Cursor = Cursors.WaitCursor
        SelectedProject = Nothing

        Dim selectedIndex As Integer = -1

        ' With several rows selected, each overwrites SelectedProject in turn, so the last one
        ' wins; numeric fields are parsed with Convert.ToInt32 from the text LoadProjectList
        ' wrote.
        For Each i As ListViewItem In uxProjectListView.SelectedItems
            If i.Selected Then
                SelectedProject = New ProjectResponse
                SelectedProject.ProjectId = i.SubItems(EProjectListViewColumns.ProjectId).Text
                SelectedProject.Title = i.SubItems(EProjectListViewColumns.ProjectTitle).Text
                SelectedProject.NumFloors = Convert.ToInt32(i.SubItems(EProjectListViewColumns.NumberofFloors).Text)
                SelectedProject.ConstructionType = Convert.ToInt32(i.SubItems(EProjectListViewColumns.ConstructionType).Text)
                SelectedProject.ProjectType = Convert.ToInt32(i.SubItems(EProjectListViewColumns.ProjectType).Text)
                SelectedProject.Guid = i.SubItems(EProjectListViewColumns.Guid).Text
                SelectedProject.CustomerNumber = i.SubItems(EProjectListViewColumns.CustomerNumber).Text

            End If
        Next

        ' Closes with OK even when no row was selected, leaving SelectedProject Nothing.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Function ICommercialProjectListDialog_ShowDialog() As DialogResult Implements ICommercialProjectListDialog.ShowDialog
        ' If ErrMustStop returns true, Resume retries the failing statement; otherwise ErrorIn
        ' receives the location text.
        On Error GoTo ErrHandler

        Return(ShowDialog())

        Exit Function
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.IOrderCenterCustomerDialog_ShowDialog")
    End Function

    Private Sub uxCancelButton_Click(sender As Object, e As EventArgs)
        On Error GoTo ErrHandler

        ' Clears the stored selection and closes with Cancel, so the caller can tell this apart
        ' from OK.
        m_selectedOrderCtrCustomer = ""

        DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FOrderCenterCustomer.uxCancelButton_Click(sender,e)", {sender, e})
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Closes with OK without changing SelectedProject.
    ''' </summary>
    Private Sub uxProjectListButton_Click(sender As Object, e As EventArgs)
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub uxFindButton_Click(sender As Object, e As EventArgs) Handles uxFindButton.Click
        ' Fetches again with the text box contents as the filter and replaces the list;
        ' initialization must already have set m_ProjectBusiness and CustomerNumber.
        Dim projectList As List(Of ProjectResponse) = m_ProjectBusiness.GetProjects(CustomerNumber, uxProjectIdTextBox.Text)
        LoadProjectList(projectList)
    End Sub
End Class
