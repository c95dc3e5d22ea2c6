' Manages the item dialog's line-item editing: it prepares the item before the form opens, saves
' it, and then starts a fresh line. ShowDialog builds m_lineItem from m_detail when only the
' detail is set. If the generic or item number cannot be found, it reports this and returns Cancel
' without showing the form. The Add button saves the current item, stores it in m_lineItems under
' its detail, and clones both objects for the next line number. It then raises RefreshQuoteScreen.
' Small nested classes carry book-code data, display/value pairs and a cancellable warning for
' handlers.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager

Partial Class FItem
    Inherits System.Windows.Forms.Form

    Public Delegate Sub RefreshQuoteScreenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Private Sub uxAddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxAddButton.Click
        On Error GoTo errHandler

        ' A failed save ends the click here, so the current detail, item and line number stay
        ' unchanged.
        If Not TrySaveLineItem() Then Return

        ' The dictionary is keyed by the detail object, so the item is stored before m_detail is
        ' replaced by its copy below.
        m_lineItems(m_detail) = m_lineItem

        m_detail = m_detail.Copy(False, False)
        ' The item copy takes the new detail's ItemKey, which keeps the new pair linked to each
        ' other and not to the saved entry.
        m_lineItem = m_lineItem.Copy(m_detail.ItemKey)
        m_detail.LineNumber += 1

        ' Marking the copy as new before DisplayLineItem makes the form show it as an unsaved
        ' line.
        m_isNewLineItem = True
        DisplayLineItem()

        RaiseEvent RefreshQuoteScreen(Me, Nothing)

        Exit Sub
errHandler:
        ' When ErrMustStop returns True, Resume re-runs the statement that raised the error.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        ' Logs the method name and its arguments before HandleError deals with the error.
        HuntERR31.HuntERR31.ErrorIn("FItem.uxAddButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxHelpEgressCalculatorMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxHelpEgressCalculatorMenuItem.Click
        System.Diagnostics.Process.Start(My.Resources.I18nFItem.EgressCalculatorUrl)
    End Sub

    Public Overloads Function ShowDialog(ByVal owner As System.Windows.Forms.IWin32Window) As System.Windows.Forms.DialogResult
        ' An item is built only when a detail was supplied without one, so an existing m_lineItem
        ' is reused as is.
        If m_detail IsNot Nothing AndAlso m_lineItem Is Nothing Then
            Try
                m_lineItem = QuoteFunctions.CreateLineItemFromDetail(m_quote, m_lineItems, m_detail)
            Catch ex As GenericNotFoundException
                Dim message As String = String.Format(My.Resources.I18nExceptions.GenericNotFoundException, ex.Generic, m_detail.LineNumber)
                Dim title As String = String.Format(My.Resources.I18nExceptions.GenericNotFoundTitle, m_detail.LineNumber)
                CustomControls.TaskDialog.TaskDialog.Show(message, MsgBoxStyle.Information, title)
                ' Cancel is returned without the form ever being shown, so callers treat the
                ' lookup failure like a user cancel.
                Return Windows.Forms.DialogResult.Cancel
            Catch ex As InvalidItemNumberException
                Dim message As String = String.Format(My.Resources.I18nExceptions.TheItemNumber_0_NoLongerExistsDeleteTheItemAndRecreate, m_detail.ItemNumber)
                CustomControls.TaskDialog.TaskDialog.Show(message, MsgBoxStyle.Information, My.Resources.I18nExceptions.InvalidItemNumber)
                Return Windows.Forms.DialogResult.Cancel
            Catch ex As Exception
                m_logger.ErrorException(String.Empty, ex)
                ' Other failures are logged and rethrown with their original stack.
                Throw
            End Try
        End If
        Return MyBase.ShowDialog(owner)
    End Function

    ''' <summary>
    ''' Holds one book code with its generic and description; ToString returns only the book code,
    ''' so list controls display that.
    ''' </summary>
    Private NotInheritable Class MyBookCodeData
        Private m_bookcode As String
        Private m_generic As String
        Private m_genericDescription As String

        Public Sub New(ByVal bookcode As String, ByVal generic As String, ByVal genericDescription As String)
            m_bookcode = bookcode
            m_generic = generic
            m_genericDescription = genericDescription
        End Sub

        ReadOnly Property BookCode() As String
            Get
                Return m_bookcode
            End Get
        End Property

        ReadOnly Property Generic() As String
            Get
                Return m_generic
            End Get
        End Property

        ReadOnly Property GenericDescription() As String
            Get
                Return m_genericDescription
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_bookcode
        End Function
    End Class

    ''' <summary>
    ''' Pairs the text shown to the user with the string value that is actually used.
    ''' </summary>
    Class AddValue
        Private m_display As String
        Private m_value As String
        Sub New(ByVal display As String, ByVal value As String)
            m_display = display
            m_value = value
        End Sub
        ReadOnly Property Display() As String
            Get
                Return m_display
            End Get
        End Property
        ReadOnly Property Value() As String
            Get
                Return m_value
            End Get
        End Property
    End Class

    Friend Class ShowWarningMessageEventArgs
        Inherits System.EventArgs

        Private msWarningMessage As String
        Private mbCancel As Boolean

        Public Sub New(ByVal warningMessage As String, ByVal cancel As Boolean)
            Me.msWarningMessage = warningMessage
            Me.mbCancel = cancel
        End Sub

        ReadOnly Property WarningMessage() As String
            Get
                Return Me.msWarningMessage
            End Get
        End Property

        ''' <summary>
        ''' This is writable so that an event handler can set it and the code raising the event can
        ''' read the result afterwards.
        ''' </summary>
        Property Cancel() As Boolean
            Get
                Return Me.mbCancel
            End Get
            Set(ByVal Value As Boolean)
                Me.mbCancel = Value
            End Set
        End Property
    End Class

    Delegate Sub ShowUserWarningEventHandler(ByVal sender As Object, ByVal e As ShowWarningMessageEventArgs)

End Class
