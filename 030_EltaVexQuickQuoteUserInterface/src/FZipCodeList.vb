' Shows the order engine's zip code collection in a three-column list of city, state and zip, and
' lets the user add, edit or delete entries. The collection is fetched once in the constructor and
' used by every method. RefreshListView rebuilds the whole list from it after each change, and
' RefreshButtons keeps Edit and Delete in step with the selection. Rows are matched back to
' collection entries by the text in the zip column, so that column acts as the key.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Friend Class FZipCodeList
    ''' <summary>
    ''' Zip code collection from the order engine; listing, lookups and deletions all go through
    ''' this one reference, read once at construction.
    ''' </summary>
    Private mrZipCodes As IZipCodeCollection

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mrZipCodes = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.ZipCodes
    End Sub

    ''' <summary>
    ''' Opens the edit dialog for the focused row, seeded with the city, state and zip of the
    ''' collection entry whose zip matches column 2; nothing happens when no row has focus.
    ''' </summary>
    Private Sub EditSelectedZipCode()
        On Error GoTo ErrorHandler
        If lvZipCodes.FocusedItem IsNot Nothing Then
            Dim rNewZipCode As IZipCode = mrZipCodes.Item(lvZipCodes.FocusedItem.SubItems(2).Text)
            Using fZipCodeEdit As New FZipCodeEdit
                fZipCodeEdit.InitializeObject(rNewZipCode.City, rNewZipCode.State, rNewZipCode.Zip)
                If fZipCodeEdit.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' The list is rebuilt only when the dialog returns OK; any other result leaves
                    ' the displayed rows untouched.
                    RefreshListView()
                End If
            End Using
        End If
        Exit Sub
ErrorHandler:
        ' Resume re-runs the statement that raised the error, so it is retried whenever
        ' ErrMustStop returns True.
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.EditSelectedZipCode", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub RefreshButtons()
        On Error GoTo ErrorHandler
        ' Both buttons need exactly one selected row; with none or several selected they are
        ' disabled, though the actions themselves use the focused row.
        cmdEdit.Enabled = lvZipCodes.SelectedItems.Count = 1
        cmdDelete.Enabled = lvZipCodes.SelectedItems.Count = 1
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.RefreshButtons", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub RefreshListView()
        On Error GoTo ErrorHandler
        Dim viZip As ListViewItem, tZip As IZipCode
        With lvZipCodes
            'remove all entries
            .Items.Clear()
            For Each tZip In mrZipCodes
                viZip = .Items.Add(tZip.City)
                ' Items.Add(text) creates a row whose only subitem holds the city, so Count is 1
                ' and the state is inserted at index 1; the zip then lands at index 2, the column
                ' the edit and delete code read back. The Count checks write in place only if
                ' those subitems already exist.
                If viZip.SubItems.Count > 1 Then
                    viZip.SubItems(1).Text = tZip.State
                Else
                    viZip.SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, tZip.State))
                End If
                If viZip.SubItems.Count > 2 Then
                    viZip.SubItems(2).Text = tZip.Zip
                Else
                    viZip.SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, tZip.Zip))
                End If
            Next
            ' Selecting the first row after a refill gives a default selection; an empty
            ' collection leaves nothing selected, and RefreshButtons then disables both buttons.
            If .Items.Count > 0 Then
                .Items(0).Selected = True
            End If
        End With
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.RefreshListView", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        On Error GoTo ErrorHandler
        If lvZipCodes.FocusedItem Is Nothing Then Exit Sub
        ' Asks for confirmation through a dialog identified by the name DeleteExistingZipCode;
        ' only a Yes result removes the entry.
        Dim rMsgBoxResult As MsgBoxResult = DontShowThisMessageTaskDialog("DeleteExistingZipCode", My.Resources.I18nFZipCodeList.AreYouSureYouWantToDeleteThisZipCode, False, My.Resources.I18nFZipCodeList.DeleteZipCode)
        If rMsgBoxResult = MsgBoxResult.Yes Then
            ' The zip text from column 2 is the key passed to Remove, and the list is then rebuilt
            ' so the deleted row disappears.
            mrZipCodes.Remove(lvZipCodes.FocusedItem.SubItems(2).Text)
            RefreshListView()
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.cmdDelete_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub cmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEdit.Click
        On Error GoTo ErrorHandler
        EditSelectedZipCode()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.cmdEdit_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
        On Error GoTo ErrorHandler
        Using fZipCodeEdit As New FZipCodeEdit
            fZipCodeEdit.InitializeObject(Nothing, Nothing, Nothing)
            If Windows.Forms.DialogResult.OK = fZipCodeEdit.ShowDialog(Me) Then
                RefreshListView()
            End If
        End Using
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.cmdNew_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ErrorHandler
        Me.Close()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.cmdOK_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub frmZipCodeList_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        On Error GoTo ErrorHandler
        ' The character code is compared with Keys.Escape, which works because both are 27 for the
        ' Esc key.
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Escape Then Me.Close()
        eventArgs.KeyChar = Chr(KeyAscii)
        ' Handled is set only for a null character, so every other key keeps its default
        ' processing.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.Form_KeyPress(KeyAscii)", KeyAscii, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub frmZipCodeList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler
        ' The list is filled before the buttons are refreshed, so their state reflects the first
        ' row that RefreshListView selects.
        RefreshListView()
        RefreshButtons()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.Form_Load", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub lvZipCodes_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvZipCodes.DoubleClick
        On Error GoTo ErrorHandler
        EditSelectedZipCode()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.lvZipCodes_DoubleClick", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub lvZipCodes_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvZipCodes.SelectedIndexChanged
        On Error GoTo ErrorHandler
        RefreshButtons()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.lvZipCodes_SelectedIndexChanged", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
End Class
