' Sends an email through the Simple MAPI functions of MAPI32.DLL, optionally showing the mail
' client's compose window before it goes out. The shared SendEmail overloads create a private MAPI
' helper, add each attachment path that exists and the optional To recipient, then call
' SendMailPopup or SendMailDirect. The helper copies its recipients and file paths into blocks of
' unmanaged memory laid out as native descriptor arrays. It then logs on, passes the message to
' MAPISendMail, logs off, and releases those blocks when its Using scopes end. Result codes are
' kept on the helper so GetLastError can turn them into text for the log and the message box.
Option Strict On
Option Explicit On


Imports System.Runtime.InteropServices

Imports NLog

Public NotInheritable Class EmailFunctions
#Region "Class Level Variables"

    ''' <summary>
    ''' Shared NLog logger; written to only when a send returns a code other than 0 or 1.
    ''' </summary>
    Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

    ''' <summary>
    ''' Protected on a NotInheritable class leaves no outside caller able to create an instance, so
    ''' the class is used through its shared SendEmail overloads.
    ''' </summary>
    Protected Sub New()
    End Sub

#Region "MAPI Constants"

    ''' <summary>
    ''' Members without a value continue from the one before, and an alias such as MAPI_E_USER_ABORT
    ''' reuses its neighbour's value, so MAPI_E_FAILURE is 2 and MAPI_E_BLK_TOO_SMALL is 6. The +2
    ''' skips 7, making MAPI_E_TOO_MANY_SESSIONS 8 and the run end at MAPI_E_NOT_SUPPORTED = 26.
    ''' </summary>
    Private Enum MapiErrorCodes As Integer
        SUCCESS_SUCCESS = 0
        MAPI_USER_ABORT
        MAPI_E_USER_ABORT = MAPI_USER_ABORT
        MAPI_E_FAILURE
        MAPI_E_LOGIN_FAILURE
        MAPI_E_LOGON_FAILURE = MAPI_E_LOGIN_FAILURE
        MAPI_E_DISK_FULL
        MAPI_E_INSUFFICIENT_MEMORY
        MAPI_E_BLK_TOO_SMALL
        MAPI_E_TOO_MANY_SESSIONS = MAPI_E_BLK_TOO_SMALL + 2
        MAPI_E_TOO_MANY_FILES
        MAPI_E_TOO_MANY_RECIPIENTS
        MAPI_E_ATTACHMENT_NOT_FOUND
        MAPI_E_ATTACHMENT_OPEN_FAILURE
        MAPI_E_ATTACHMENT_WRITE_FAILURE
        MAPI_E_UNKNOWN_RECIPIENT
        MAPI_E_BAD_RECIPTYPE
        MAPI_E_NO_MESSAGES
        MAPI_E_INVALID_MESSAGE
        MAPI_E_TEXT_TOO_LARGE
        MAPI_E_INVALID_SESSION
        MAPI_E_TYPE_NOT_SUPPORTED
        MAPI_E_AMBIGUOUS_RECIPIENT
        MAPI_E_AMBIG_RECIP = MAPI_E_AMBIGUOUS_RECIPIENT
        MAPI_E_MESSAGE_IN_USE
        MAPI_E_NETWORK_FAILURE
        MAPI_E_INVALID_EDITFIELDS
        MAPI_E_INVALID_RECIPS
        MAPI_E_NOT_SUPPORTED
        MAPI_E_CALL_FAILED = -2147467259

    End Enum
#End Region

#Region "MAPI Stuff"

    ''' <summary>
    ''' Per-send helper: callers add recipients and attachments, then call SendMailPopup or
    ''' SendMailDirect; the result code and the DLL error captured after a failing call stay on the
    ''' instance for GetLastError.
    ''' </summary>
    Private Class MAPI
        'The following set of constants define internally used values.
        Private Const MAPI_LOGON_UI As Integer = 1
        ''' <summary>
        ''' Combined by Or with MAPI_LOGON_UI in SendMailPopup, giving flags 9 (8 Or 1).
        ''' </summary>
        Private Const MAPI_DIALOG As Integer = 8

        Private Const maxAttachments As Integer = 20

#Region "Enums and Structures"
        'The MapiMessage type defines a document.
        <StructLayout(LayoutKind.Sequential)>
        Private Class MapiMessage
            ''' <summary>
            ''' Field order and types mirror the native message structure; sequential layout makes
            ''' the marshaler copy them in this order, so inserting, removing or retyping a field
            ''' shifts every later field as the DLL reads it.
            ''' </summary>
            Public reserved As Integer
            Public subject As String
            Public noteText As String
            Public messageType As String
            Public dateReceived As String
            Public conversationID As String
            Public flags As Integer
            ''' <summary>
            ''' Never assigned here, so it stays IntPtr.Zero.
            ''' </summary>
            Public originator As IntPtr
            ''' <summary>
            ''' recipients and files point at the arrays built by the interop collections, and the
            ''' counts beside them tell the DLL how many entries to read from each.
            ''' </summary>
            Public recipientCount As Integer
            Public recipients As IntPtr
            Public fileCount As Integer
            Public files As IntPtr
        End Class
        'The MapiFileDesc defines a file attachment in a mapiMessage structure.
        <StructLayout(LayoutKind.Sequential)>
        Private Class MapiFileDescriptor
            ''' <summary>
            ''' Laid out to match the native attachment descriptor; InteropFileCollection writes one
            ''' per path into a contiguous array.
            ''' </summary>
            Public reserved As Integer
            Public flags As Integer
            Public position As Integer
            Public path As String
            Public name As String
            Public type As IntPtr
        End Class
        'The MapiRecipDesc type defines a recipient in a mapiMessage document.
        <StructLayout(LayoutKind.Sequential)>
        Private Class MapiRecipDescriptor
            ''' <summary>
            ''' recipientClass carries a RecipientTypes value; eIDSize and entryID are never
            ''' assigned, so they stay 0 and IntPtr.Zero.
            ''' </summary>
            Public reserved As Integer
            Public recipientClass As Integer
            Public name As String
            Public address As String
            Public eIDSize As Integer
            Public entryID As IntPtr     'pointer to something
        End Class


        ''' <summary>
        ''' Values 0 to 3 are copied unchanged into recipientClass by GetInteropRepresentation.
        ''' </summary>
        Private Enum RecipientTypes As Integer
            MAPI_ORIG = 0
            MAPI_TO
            MAPI_CC
            MAPI_BCC
        End Enum

#End Region

#Region "Internal objects"

        Private Class Recipient
            Public m_address As String = Nothing
            Public m_displayName As String = Nothing
            ''' <summary>
            ''' Constructors that take no type leave the recipient as a To entry.
            ''' </summary>
            Public m_recipientType As RecipientTypes = RecipientTypes.MAPI_TO
            Public Sub New(ByVal address As String)
                m_address = address
            End Sub
            Public Sub New(ByVal address As String, ByVal displayName As String)
                m_address = address
                m_displayName = displayName
            End Sub
            Public Sub New(ByVal address As String, ByVal recipientType As RecipientTypes)
                m_address = address
                m_recipientType = recipientType
            End Sub
            Public Sub New(ByVal address As String, ByVal displayName As String, ByVal recipientType As RecipientTypes)
                m_address = address
                m_displayName = displayName
                m_recipientType = recipientType
            End Sub
            ''' <summary>
            ''' Without a display name the address goes into the name field and address stays
            ''' Nothing; with one, both fields are filled. For example, a recipient added by
            ''' AddRecipientCC yields name = that address, address Nothing, recipientClass 2.
            ''' </summary>
            Public Function GetInteropRepresentation() As MapiRecipDescriptor
                Dim _native As New MapiRecipDescriptor()

                If String.IsNullOrEmpty(m_displayName) Then
                    _native.name = m_address
                Else
                    _native.name = m_displayName
                    _native.address = m_address
                End If
                _native.recipientClass = CInt(m_recipientType)

                Return _native
            End Function
        End Class

        ''' <summary>
        ''' Each Add overload wraps its arguments in a Recipient; SendMail turns the whole list into
        ''' one native array through GetInteropRepresentation.
        ''' </summary>
        Private Class RecipientList
            Inherits List(Of Recipient)
            Public Overloads Sub Add(ByVal value As Recipient)
                MyBase.Add(value)
            End Sub
            Public Overloads Sub Add(ByVal address As String)
                MyBase.Add(New Recipient(address))
            End Sub
            Public Overloads Sub Add(ByVal address As String, ByVal displayName As String)
                MyBase.Add(New Recipient(address, displayName))
            End Sub
            Public Overloads Sub Add(ByVal address As String, ByVal recipientType As RecipientTypes)
                MyBase.Add(New Recipient(address, recipientType))
            End Sub
            Public Overloads Sub Add(ByVal address As String, ByVal displayName As String, ByVal recipientType As RecipientTypes)
                MyBase.Add(New Recipient(address, displayName, recipientType))
            End Sub

            Public Function GetInteropRepresentation() As InteropRecipientCollection
                Return New InteropRecipientCollection(Me)
            End Function

            ''' <summary>
            ''' Owns one unmanaged block of MapiRecipDescriptor entries; Handle and Count are placed
            ''' in the message and must stay valid until the send returns, which is why SendMail
            ''' holds this object in a Using scope around the DLL calls.
            ''' </summary>
            Public Class InteropRecipientCollection
                Implements IDisposable

                Private m_handle As IntPtr
                Private m_count As Integer
                Public Sub New(ByVal outer As RecipientList)
                    m_count = outer.Count

                    Dim ptr As IntPtr
                    ' An empty list allocates nothing and reports Handle IntPtr.Zero with Count 0.
                    If m_count = 0 Then
                        m_handle = IntPtr.Zero
                    Else
                        Dim mapiDesc As MapiRecipDescriptor
                        Dim recip As Recipient
                        Dim size As Integer = Marshal.SizeOf(GetType(MapiRecipDescriptor))
                        ' Entries sit back to back in one block: with 3 recipients it is 3 × size
                        ' bytes and the second entry starts at m_handle + size.
                        m_handle = Marshal.AllocHGlobal(m_count * size)

                        ptr = m_handle
                        For Each recip In outer
                            mapiDesc = recip.GetInteropRepresentation()
                            ' False because the block is fresh from AllocHGlobal and holds no
                            ' earlier strings to free; the string fields are copied into
                            ' separately allocated unmanaged memory that Dispose later releases.
                            Marshal.StructureToPtr(mapiDesc, ptr, False)
                            ' IntPtr + Integer moves the pointer to the start of the next entry.
                            ptr += size
                        Next
                    End If
                End Sub
                Public ReadOnly Property Count As Integer
                    Get
                        Return m_count
                    End Get
                End Property
                Public ReadOnly Property Handle As IntPtr
                    Get
                        Return m_handle
                    End Get
                End Property

#Region "IDisposable Support"
                Private disposedValue As Boolean = False
                ''' <summary>
                ''' Frees the nested strings of every entry with DestroyStructure before freeing the
                ''' block, because once the block is gone the string pointers stored in it can no
                ''' longer be read. disposedValue keeps a second call from freeing anything twice.
                ''' </summary>
                Protected Overridable Sub Dispose(disposing As Boolean)
                    If Not Me.disposedValue Then
                        If disposing Then
                        End If
                        If m_handle <> IntPtr.Zero Then
                            Dim t As Type = GetType(MapiRecipDescriptor)
                            Dim itemSize As Integer = Marshal.SizeOf(t)
                            Dim pointer As IntPtr = m_handle
                            For i As Integer = 0 To m_count - 1
                                Marshal.DestroyStructure(pointer, t)
                                pointer += itemSize
                            Next
                            Marshal.FreeHGlobal(m_handle)
                            ' Reset so Handle and Count stop reporting the freed block.
                            m_handle = IntPtr.Zero
                            m_count = 0
                        End If
                    End If
                    disposedValue = True
                End Sub

                Public Sub Dispose() Implements IDisposable.Dispose
                    Dispose(True)
                    GC.SuppressFinalize(Me)
                End Sub
#End Region
            End Class

        End Class
        ''' <summary>
        ''' Attachment paths as plain strings; the interop form is the native attachment array.
        ''' </summary>
        Private Class FilePathList
            Inherits List(Of String)
            Public Function GetInteropRepresentation() As InteropFileCollection
                Return New InteropFileCollection(Me)
            End Function
            ''' <summary>
            ''' Owns the unmanaged MapiFileDescriptor array whose Handle and Count go into the
            ''' message; like the recipient collection, it must outlive the MAPISendMail call.
            ''' </summary>
            Public Class InteropFileCollection
                Implements IDisposable
                Private m_count As Integer = 0
                Private m_handle As IntPtr
                Public Sub New(ByVal outer As FilePathList)
                    If outer Is Nothing Then
                        m_handle = IntPtr.Zero
                    ElseIf outer.Count <= 0 OrElse outer.Count > 100 Then
                        m_handle = IntPtr.Zero
                    Else
                        m_count = outer.Count

                        Dim size As Integer = System.Runtime.InteropServices.Marshal.SizeOf(GetType(MapiFileDescriptor))
                        m_handle = System.Runtime.InteropServices.Marshal.AllocHGlobal(m_count * size)

                        ' One descriptor object is reused for every path; StructureToPtr copies
                        ' its current values each time, so position stays -1 in every entry while
                        ' name and path change.
                        Dim mapiDesc As New MapiFileDescriptor()
                        mapiDesc.position = -1
                        Dim ptr As IntPtr = m_handle
                        For Each path As String In outer
                            ' The attachment name is the last path segment, e.g. C:\docs\quote.pdf
                            ' gives quote.pdf, while path keeps the full path.
                            mapiDesc.name = IO.Path.GetFileName(path)
                            mapiDesc.path = path
                            System.Runtime.InteropServices.Marshal.StructureToPtr(mapiDesc, ptr, False)
                            ptr += size
                        Next
                    End If
                End Sub
                Public ReadOnly Property Count As Integer
                    Get
                        Return m_count
                    End Get
                End Property
                Public ReadOnly Property Handle As IntPtr
                    Get
                        Return m_handle
                    End Get
                End Property

#Region "IDisposable Support"
                Private disposedValue As Boolean = False
                ''' <summary>
                ''' Same release order as the recipient collection: each entry's strings first, then
                ''' the block.
                ''' </summary>
                Protected Overridable Sub Dispose(disposing As Boolean)
                    If Not Me.disposedValue Then
                        If disposing Then
                        End If
                        If m_handle <> IntPtr.Zero Then
                            Dim t As Type = GetType(MapiFileDescriptor)
                            Dim itemSize As Integer = Marshal.SizeOf(t)
                            Dim pointer As IntPtr = m_handle
                            For i As Integer = 0 To m_count - 1
                                Marshal.DestroyStructure(pointer, t)
                                pointer += itemSize
                            Next
                            Marshal.FreeHGlobal(m_handle)
                        End If
                    End If
                    disposedValue = True
                End Sub

                Public Sub Dispose() Implements IDisposable.Dispose
                    Dispose(True)
                    GC.SuppressFinalize(Me)
                End Sub
#End Region
            End Class
        End Class

#End Region

#Region "Private Declarations - Mapi Stuff"
        Private Declare Function MAPIFreeBuffer Lib "MAPI32.DLL" (pv As Integer) As Integer

        Private Declare Function MAPILogoff Lib "MAPI32.DLL" (ByVal lhSession As IntPtr, ByVal ulUIParam As Integer, ByVal flFlags As Integer, ByVal ulReserved As Integer) As Integer
        ''' <summary>
        ''' Declare statements marshal String as ANSI by default and record the DLL's last error,
        ''' which SendMail reads through Err.LastDllError.
        ''' </summary>
        Private Declare Function MAPILogon Lib "MAPI32.DLL" (ByVal ulUIParam As Integer, ByVal lpszProfileName As String, ByVal lpszPassword As String, ByVal flFlags As Integer, ByVal ulReserved As Integer, ByRef lplhSession As IntPtr) As Integer
        Private Declare Function MAPIResolveName Lib "MAPI32.DLL" (ByVal lhSession As Integer, ByVal ulUIParam As Integer, ByVal lpszName As String, ByVal flFlags As Integer, ByVal ulReserved As Integer, ByRef lppRecip As Integer) As Integer
        ''' <summary>
        ''' MapiMessage is a class, so passing it ByVal hands the DLL a pointer to a marshaled copy
        ''' of its fields.
        ''' </summary>
        Private Declare Function MAPISendMail Lib "MAPI32.DLL" (ByVal sess As IntPtr, ByVal hwnd As IntPtr, ByVal message As MapiMessage, ByVal flg As Integer, ByVal rsv As Integer) As Integer

#End Region

        ''' <summary>
        ''' Filled by the Add methods and read by SendMail; nothing clears them, so a second send on
        ''' the same instance repeats the same recipients and attachments.
        ''' </summary>
        Private m_recipients As New RecipientList
        Private m_attachments As New FilePathList
        ''' <summary>
        ''' Result of the last MAPILogon or MAPISendMail call, and the DLL error captured after a
        ''' failure; GetLastError formats both.
        ''' </summary>
        Private m_lastError As Integer = 0
        Private m_lastDllError As Integer = 0


        Public Sub AddRecipientTo(ByVal email As String)
            m_recipients.Add(email, RecipientTypes.MAPI_TO)
        End Sub
        Public Sub AddRecipientCC(ByVal email As String)
            m_recipients.Add(email, RecipientTypes.MAPI_CC)
        End Sub
        Public Sub AddRecipientBCC(ByVal email As String)
            m_recipients.Add(email, RecipientTypes.MAPI_BCC)
        End Sub

        ''' <summary>
        ''' Paths are stored as given; SendEmail passes only paths that exist.
        ''' </summary>
        Public Sub AddAttachment(ByVal filepath As String)
            m_attachments.Add(filepath)
        End Sub

        ''' <summary>
        ''' Flags 9: logon UI plus MAPI_DIALOG, so the client shows the message for the user to edit
        ''' and send.
        ''' </summary>
        Public Function SendMailPopup(ByVal subject As String, ByVal body As String) As Integer
            Return SendMail(subject, body, MAPI_DIALOG Or MAPI_LOGON_UI)
        End Function
        ''' <summary>
        ''' Flags 1: logon UI only, so the message is sent without being shown.
        ''' </summary>
        Public Function SendMailDirect(ByVal subject As String, ByVal body As String) As Integer
            Return SendMail(subject, body, MAPI_LOGON_UI)
        End Function

        ''' <summary>
        ''' Logs on with no profile or password and MAPI_LOGON_UI, sends with the caller's flags,
        ''' then logs off if a session opened. Returns 0 on success, the logon code if logon failed
        ''' (the send is then skipped), or otherwise the send code.
        ''' </summary>
        Private Function SendMail(ByVal subject As String, ByVal body As String, ByVal how As Integer) As Integer
            Dim uMsg As MapiMessage = Nothing
            Dim lhSession As IntPtr = IntPtr.Zero
            uMsg = New MapiMessage()
            uMsg.subject = subject
            uMsg.noteText = body
            ' The nested Using blocks keep both unmanaged arrays alive through MAPISendMail and
            ' MAPILogoff and free them even if a call throws.
            Using recips As RecipientList.InteropRecipientCollection = m_recipients.GetInteropRepresentation()
                Using files As FilePathList.InteropFileCollection = m_attachments.GetInteropRepresentation()

                    uMsg.recipients = recips.Handle
                    uMsg.recipientCount = recips.Count

                    uMsg.files = files.Handle
                    uMsg.fileCount = files.Count

                    m_lastError = MAPILogon(0, "", "", MAPI_LOGON_UI, 0, lhSession)
                    'If logon is successful then send the message
                    If m_lastError <> 0 Then
                        ' Read at once, because the next DLL call replaces the recorded error.
                        m_lastDllError = Err.LastDllError
                    End If
                    If m_lastError = 0 Then
                        m_lastError = MAPISendMail(lhSession, IntPtr.Zero, uMsg, how, 0)
                        If m_lastError <> 0 Then
                            m_lastDllError = Err.LastDllError
                        End If
                    End If
                    ' Logoff runs whether or not the send succeeded; a failed logon leaves the
                    ' handle zero, so no logoff is attempted.
                    If lhSession <> IntPtr.Zero Then
                        MAPILogoff(lhSession, 0, 0, 0)
                    End If
                End Using
            End Using
            Return m_lastError
        End Function

        ''' <summary>
        ''' For example, codes 1 and 0 give "MapiSendMail: The operation was cancelled by the user
        ''' || LastDllError: 0". m_lastDllError keeps an earlier value when the last call succeeded.
        ''' </summary>
        Public Function GetLastError() As String
            Return String.Format("MapiSendMail: {0} || LastDllError: {1}", GetMAPIErrorText(m_lastError), m_lastDllError)
        End Function
        ''' <summary>
        ''' Codes with no Case fall to Case Else: 7, the gap skipped in MapiErrorCodes, gives "MAPI
        ''' failure #7". Aliases share their partner's value, so each value is listed once.
        ''' </summary>
        Private Function GetMAPIErrorText(ByVal errorCode As Integer) As String
            Select Case errorCode
                Case MapiErrorCodes.SUCCESS_SUCCESS
                    Return "Success"
                Case MapiErrorCodes.MAPI_USER_ABORT
                    Return "The operation was cancelled by the user"
                Case MapiErrorCodes.MAPI_E_FAILURE
                    Return "MAPI failure"
                Case MapiErrorCodes.MAPI_E_LOGIN_FAILURE
                    Return "Login failure"
                Case MapiErrorCodes.MAPI_E_DISK_FULL
                    Return "Disk Full"
                Case MapiErrorCodes.MAPI_E_INSUFFICIENT_MEMORY
                    Return "Insufficient memory to complete operation"
                Case MapiErrorCodes.MAPI_E_BLK_TOO_SMALL
                    Return "Access denied"
                Case MapiErrorCodes.MAPI_E_TOO_MANY_SESSIONS
                    Return "Too many sessions"
                Case MapiErrorCodes.MAPI_E_TOO_MANY_FILES
                    Return "Too many files"
                Case MapiErrorCodes.MAPI_E_TOO_MANY_RECIPIENTS
                    Return "Too many recipients"
                Case MapiErrorCodes.MAPI_E_ATTACHMENT_NOT_FOUND
                    Return "Attachment not found"
                Case MapiErrorCodes.MAPI_E_ATTACHMENT_OPEN_FAILURE
                    Return "Attachment open failure"
                Case MapiErrorCodes.MAPI_E_ATTACHMENT_WRITE_FAILURE
                    Return "Attachment write failure"
                Case MapiErrorCodes.MAPI_E_UNKNOWN_RECIPIENT
                    Return "Some names could not be matched to names in the address list"
                Case MapiErrorCodes.MAPI_E_BAD_RECIPTYPE
                    Return "Bad recipient type"
                Case MapiErrorCodes.MAPI_E_NO_MESSAGES
                    Return "No messages"
                Case MapiErrorCodes.MAPI_E_INVALID_MESSAGE
                    Return "Invalid message"
                Case MapiErrorCodes.MAPI_E_TEXT_TOO_LARGE
                    Return "Text too large"
                Case MapiErrorCodes.MAPI_E_INVALID_SESSION
                    Return "Invalid session"
                Case MapiErrorCodes.MAPI_E_TYPE_NOT_SUPPORTED
                    Return "Type not supported"
                Case MapiErrorCodes.MAPI_E_AMBIGUOUS_RECIPIENT
                    Return "Some names could not be matched to a name in the address list. Please refine the currently selected name in the list"
                Case MapiErrorCodes.MAPI_E_MESSAGE_IN_USE
                    Return "Message is in use by another process"
                Case MapiErrorCodes.MAPI_E_NETWORK_FAILURE
                    Return "Network Failure"
                Case MapiErrorCodes.MAPI_E_INVALID_EDITFIELDS
                    Return "Invalid Edit Fields"
                Case MapiErrorCodes.MAPI_E_INVALID_RECIPS
                    Return "Invalid Recips"
                Case MapiErrorCodes.MAPI_E_NOT_SUPPORTED
                    Return "MAPI: Not Supported"
                Case Else
                    Return String.Format("MAPI failure #{0}", errorCode)
            End Select
        End Function
    End Class

#End Region

#Region "Public Shared Functions"
    ''' <summary>
    ''' A single file is wrapped in a one-element array; overloads without showEmail pass True.
    ''' </summary>
    Public Shared Function SendEmail(recipient As String, subject As String, fileName As String) As Boolean
        Return SendEmail(recipient, subject, {fileName}, True)
    End Function
    Public Shared Function SendEmail(recipient As String, subject As String, fileName As String, showEmail As Boolean) As Boolean
        Return SendEmail(recipient, subject, {fileName}, showEmail)
    End Function

    Public Shared Function SendEmail(recipient As String, subject As String, fileNames As String()) As Boolean
        Return SendEmail(recipient, subject, fileNames, True)
    End Function
    ''' <summary>
    ''' Returns True when MAPI reports 0, and False without logging when the user cancels (1). Any
    ''' other code is logged and shown in a message box, then False is returned. Paths that don't
    ''' exist are skipped silently, an empty recipient sends with no To entry, and the body is
    ''' always empty.
    ''' </summary>
    Public Shared Function SendEmail(recipient As String, subject As String, fileNames As String(), showEmail As Boolean) As Boolean

        ' Any error raised below, including a Nothing fileNames array reaching the For Each, jumps
        ' to ErrorHandler.
        On Error GoTo ErrorHandler

        Dim hasSentEmail As Boolean = True

        Dim mapiEmail As New EmailFunctions.MAPI()

        For Each filePath As String In fileNames
            If IO.File.Exists(filePath) Then
                mapiEmail.AddAttachment(filePath)
            End If
        Next
        If Not String.IsNullOrEmpty(recipient) Then
            mapiEmail.AddRecipientTo(recipient)
        End If

        Dim mapiError As Integer = 0
        If showEmail Then
            mapiError = mapiEmail.SendMailPopup(subject, String.Empty)
        Else
            mapiError = mapiEmail.SendMailDirect(subject, String.Empty)
        End If
        If mapiError = 0 Then
            hasSentEmail = True
        ElseIf mapiError = 1 Then
            hasSentEmail = False
        Else
            ' The formatted MAPI and DLL errors go to the log, and the message box adds the raw
            ' code.
            m_logger.Error("Error encountered when sending email: {0}", mapiEmail.GetLastError())
            MsgBox(String.Format("An error was encountered when attempting to send the email.{0}{0}Error Number: {1}{0}Error Description: {2}{0}", Environment.NewLine, mapiError, mapiEmail.GetLastError()), MsgBoxStyle.Exclamation)
            hasSentEmail = False
        End If


        Return hasSentEmail
' If ErrMustStop returns True, the assert fires and Resume re-runs the statement that raised the
' error; otherwise ErrorIn receives this routine's name and its arguments, and the function ends
' returning Boolean's default, False.
ErrorHandler:
        If EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrMustStop() Then
            Debug.Assert(False, "")
            Resume
        End If
        EltaVex.QuickQuote.HuntERR31.HuntERR31.ErrorIn("MAPI.SendEMail(recipient,subject,fileNames,showEmail)", New Object() {recipient, subject, fileNames, showEmail})
    End Function
#End Region

End Class
