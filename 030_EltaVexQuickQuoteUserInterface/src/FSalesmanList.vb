' Lets the user view, add and delete the sales reps held in the order engine's salesmen
' collection. The constructor takes that collection from the container, and Load fills the list
' box and sets the Delete button's state. Add and delete act on the collection directly, then the
' list is rebuilt from it. In each event handler, errors go to ErrorIn with EA_NORERAISE and then
' to HandleError. The two refresh helpers pass EA_DEFAULT instead.
#Region "MasterOnly"
#End Region

Imports System.ComponentModel
Imports System.Windows.Forms
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Presenters
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions

Friend Class FSalesmanList
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' This is the only source of list contents; RefreshList rebuilds the list box from it after
	''' every change.
	''' </summary>
	Private mrSalesReps As ISalesmanCollection

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The container and its order engine must exist before this form is created, because the
        ' collection is read here.
        mrSalesReps = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Salesmen
    End Sub


#Region "MyPrivate"

	''' <summary>
	''' Wraps an ISalesman so the list box can show its name while keeping the object itself for
	''' deletion.
	''' </summary>
	Private NotInheritable Class MySalesRepListInfo

		Private m_salesrep As ISalesman

		Public Sub New(ByVal salesrep As ISalesman)
			MyBase.New()
			m_salesrep = salesrep
		End Sub

		Public ReadOnly Property SalesRep() As ISalesman
			Get
				Return m_salesrep
			End Get
		End Property

		''' <summary>
		''' The list box uses this text for display, and FindStringExact in cmdNew_Click matches the
		''' new name against it.
		''' </summary>
		Public Overrides Function ToString() As String
			Return m_salesrep.Name
		End Function

    End Class

#End Region


#Region "MyPrivateSubs"

	Private Sub RefreshButtons()
		On Error GoTo PROC_ERR

		' Delete is enabled only when a rep is selected, so cmdDelete_Click normally runs with a
		' selection.
		cmdDelete.Enabled = (lstSalesman.SelectedItem IsNot Nothing)

PROC_EXIT:
		Cursor.Current = Cursors.Default
		Exit Sub

PROC_ERR:
        ' When ErrMustStop returns True, Resume runs the failing statement again.
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.RefreshButtons", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

    Private Sub RefreshList()
        On Error GoTo PROC_ERR

        ' BeginUpdate stops the list box from redrawing while it is cleared and refilled.
        lstSalesman.BeginUpdate()

        With lstSalesman.Items
            .Clear()
            Dim salesRep As ISalesman
            For Each salesRep In mrSalesReps
                .Add(New MySalesRepListInfo(salesRep))
            Next
        End With
        ' Selecting the first item raises SelectedIndexChanged, which refreshes the buttons. An
        ' empty collection leaves no selection, so Delete stays disabled.
        If lstSalesman.Items.Count > 0 Then
            lstSalesman.SelectedIndex = 0
        End If
        lstSalesman.EndUpdate()

PROC_EXIT:
		Exit Sub

PROC_ERR:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.RefreshList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region


#Region "MyForm"

	Private Sub frmSalesman_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error GoTo PROC_ERR

        ' The list is filled first so that RefreshButtons sees the selection made by RefreshList.
        RefreshList()
        RefreshButtons()

    PROC_EXIT:
        Exit Sub

    PROC_ERR:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.frmSalesman_Load", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ' With EA_NORERAISE the error is not raised again out of the handler. HandleError is then
        ' called to deal with it.
        HandleError(True, Nothing)
    End Sub

    Private Sub frmSalesman_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        On Error GoTo PROC_ERR
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

        ' Key code 27 is Escape, which closes the dialog like the Close button.
        If KeyAscii = 27 Then Me.Close()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    PROC_EXIT:
        Exit Sub

    PROC_ERR:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.frmSalesman_KeyPress", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

#End Region


#Region "MyUIEvents"

    Private Sub lstSalesman_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstSalesman.SelectedIndexChanged
        On Error GoTo PROC_ERR

        RefreshButtons()

        PROC_EXIT:
        Exit Sub

        PROC_ERR:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.lstSalesman_SelectedIndexChanged", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
		On Error GoTo PROC_ERR

		Dim sLast As String
        Dim invalidSalesRepName As String
		Dim iIndex As Integer

		' sLast is the InputBox default, so after a rejected name the box reopens showing what the
		' user typed.
		sLast = String.Empty
		Do
            invalidSalesRepName = String.Empty
            ' InputBox returns an empty string on Cancel. A name of only spaces trims to empty
            ' too, and both end the loop without adding anything.
            sLast = Trim(InputBox(My.Resources.I18nFSalesmanList.PleaseEnterTheNewSalesRepNameInTheSpaceBelow, My.Resources.I18nFSalesmanList.NewSalesRep, sLast))
            ' Only the first matching check reports its message. For example, a 25-character name
            ' containing a quote is reported only as too long.
            Select Case True
                Case String.IsNullOrEmpty(sLast)
                    Exit Do
                Case Len(sLast) > 20
                    invalidSalesRepName = My.Resources.I18nFSalesmanList.TheSalesRepNameMustBe20CharactersOrLess

                Case sLast.Contains("""")
                    invalidSalesRepName = My.Resources.I18nFSalesmanList.TheSalesRepNameMayNotContainTheDoubleQuoteCharacter

                Case sLast.Contains("'")
                    invalidSalesRepName = My.Resources.I18nFSalesmanList.TheSalesRepNameMayNotContainTheSingleQuoteCharacter

                ' The name is checked against the collection after trimming, so " Ann " is
                ' compared as "Ann".
                Case mrSalesReps.Contains(sLast)
                    invalidSalesRepName = String.Format(My.Resources.I18nFSalesmanList.TheSalesRepNameYouEntered_0_AlreadyExists, sLast)
            End Select
            If Not String.IsNullOrEmpty(invalidSalesRepName) Then
                MsgBox(invalidSalesRepName, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), My.Resources.I18nFSalesmanList.InvalidSalesRepName)
            Else
                mrSalesReps.Add(iIndex, sLast)
                RefreshList()

                ' RefreshList has moved the selection to the first item, so the new rep is found
                ' again by its exact display text.
                lstSalesman.SelectedIndex = lstSalesman.FindStringExact(sLast)
                RefreshButtons()
                Exit Do
            End If
        Loop
PROC_EXIT:
		Exit Sub

PROC_ERR:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.cmdNew_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
	End Sub

    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        On Error GoTo PROC_ERR

        Dim rSalesrep As ISalesman
        Dim sMsg As String

		If lstSalesman.SelectedItem IsNot Nothing Then
            ' Every item is a MySalesRepListInfo, because RefreshList adds only that type.
            rSalesrep = DirectCast(lstSalesman.SelectedItem, MySalesRepListInfo).SalesRep
            sMsg = String.Format(My.Resources.I18nFSalesmanList.Delete_0_FromTheListOfSalesReps, rSalesrep.Name)
            If MsgBox(sMsg, CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle), My.Resources.I18nFSalesmanList.DeleteSalesRep) = MsgBoxResult.Yes Then
                ' The rep is removed by name. The list is rebuilt even when the user answers No,
                ' which moves the selection back to the first item.
                mrSalesReps.Remove(rSalesrep.Name)
            End If
            RefreshList()
            With lstSalesman
                If .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If
            End With
            RefreshButtons()
        End If

PROC_EXIT:
		Exit Sub

PROC_ERR:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.cmdDelete_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
	End Sub

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		On Error GoTo PROC_ERR

		' Closing runs no save step, because adds and deletes have already changed the collection.
		Me.Close()

PROC_EXIT:
		Exit Sub

PROC_ERR:
        If ErrMustStop() Then Resume
        ErrorIn("FZipCodeList.cmdClose_Click", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
	End Sub

#End Region

End Class
