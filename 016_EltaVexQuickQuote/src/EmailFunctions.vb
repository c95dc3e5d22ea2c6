' Wraps the Simple MAPI functions in MAPI32.DLL to send a message with file attachments and
' recipients, either through the mail client's compose window or without it. Every public
' SendEmail overload ends in the string-array overload, which fills a private MAPI object with
' existing attachment paths and split recipient addresses, then asks it to send. The MAPI object
' copies its lists into unmanaged descriptor arrays held by disposable collections, logs on, calls
' MAPISendMail with a message pointing at those arrays, logs off and frees them. The MAPI result
' code becomes the Boolean outcome, and failures other than user cancellation are logged and shown
' in a message box.
Imports System.Runtime.InteropServices

Public NotInheritable Class EmailFunctions
    Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' The class is NotInheritable, so this Protected constructor cannot be reached from outside
    ''' and callers use only the Shared members.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' These convenience overloads convert a single path or a List into an array, and default
    ''' showEmail to True so the compose window is shown, before delegating to the full overload.
    ''' </summary>
    Public Shared Function SendEmail(recipient As String, subject As String, fileName As String) As Boolean
        Return EmailFunctions.SendEmail(recipient, subject, New String() {fileName}, True)
    End Function

    Public Shared Function SendEmail(recipient As String, subject As String, fileName As String, showEmail As Boolean) As Boolean
        Return EmailFunctions.SendEmail(recipient, subject, New String() {fileName}, showEmail)
    End Function

    Public Shared Function SendEmail(recipient As String, subject As String, fileNames As List(Of String)) As Boolean
        Return EmailFunctions.SendEmail(recipient, subject, fileNames.ToArray(), True)
    End Function

    Public Shared Function SendEmail(recipient As String, subject As String, fileNames As List(Of String), showEmail As Boolean) As Boolean
        Return EmailFunctions.SendEmail(recipient, subject, fileNames.ToArray(), showEmail)
    End Function

    Public Shared Function SendEmail(recipient As String, subject As String, fileNames As String()) As Boolean
        Return EmailFunctions.SendEmail(recipient, subject, fileNames, True)
    End Function

    ''' <summary>
    ''' Returns True only when MAPI reports success, and False when the user cancels, when MAPI
    ''' reports another error, or when the error handler runs without resuming.
    ''' </summary>
    Public Shared Function SendEmail(recipient As String, subject As String, fileNames As String(), showEmail As Boolean) As Boolean
        ' A runtime error anywhere below jumps to ErrorHandler. If that path finishes without
        ' Resume, the Function ends with no assignment and returns False, the Boolean default.
        On Error GoTo ErrorHandler
        Dim success As Boolean = True
        Dim mapiCode As Integer = 0
        Dim mail As EmailFunctions.MAPI = New EmailFunctions.MAPI()
        ' Paths that do not exist on disk are skipped silently, so the message can still be sent
        ' with fewer attachments or none.
        For Each file As String In fileNames
            If IO.File.Exists(file) Then
                mail.AddAttachment(file)
            End If
        Next

        If Not String.IsNullOrEmpty(recipient) Then
            For Each email As String In recipient.Split(","c, ";"c)
                mail.AddRecipientTo(email)
            Next
        End If

        ' The body is always empty here. The popup path lets the user edit the message before
        ' sending, while the direct path sends without the dialog.
        If showEmail Then
            mapiCode = mail.SendMailPopup(subject, String.Empty)
        Else
            mapiCode = mail.SendMailDirect(subject, String.Empty)
        End If

        ' 0 is success and 1 is user abort, which counts as failure but needs no error message.
        ' Any other code is treated as an error.
        If mapiCode = 0 Then
            success = True
        ElseIf mapiCode = 1 Then
            success = False
        Else
            ' GetLastError formats both the MAPI code text and the Win32 error captured right
            ' after the failing call.
            EmailFunctions.m_logger.[Error]("Error encountered when sending email: {0}", mail.GetLastError())
            MsgBox(String.Format("An error was encountered when attempting to send the email.{0}{0}Error Number: {1}{0}Error Description: {2}{0}", Environment.NewLine, mapiCode, mail.GetLastError()), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            success = False
        End If

        Return success
' Reached only through On Error. The return on the line above keeps normal execution from falling
' into this block.
ErrorHandler:
        ' When ErrMustStop returns True, Resume re-executes the statement that raised the error.
        ' Otherwise ErrorIn receives the method label and the original arguments.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("MAPI.SendEMail(recipient,subject,fileNames,showEmail)", New Object() {recipient, subject, fileNames, showEmail}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Simple MAPI result codes. Several names are aliases with the same value (1, 3 and 21), and
    ''' no member has the value 7.
    ''' </summary>
    Private Enum MapiErrorCodes
        SUCCESS_SUCCESS = 0

        MAPI_USER_ABORT = 1 ' User abort

        MAPI_E_USER_ABORT = 1

        MAPI_E_FAILURE = 2

        MAPI_E_LOGIN_FAILURE = 3

        MAPI_E_LOGON_FAILURE = 3

        MAPI_E_DISK_FULL = 4

        MAPI_E_INSUFFICIENT_MEMORY = 5

        MAPI_E_BLK_TOO_SMALL = 6

        MAPI_E_TOO_MANY_SESSIONS = 8

        MAPI_E_TOO_MANY_FILES = 9

        MAPI_E_TOO_MANY_RECIPIENTS = 10

        MAPI_E_ATTACHMENT_NOT_FOUND = 11

        MAPI_E_ATTACHMENT_OPEN_FAILURE = 12

        MAPI_E_ATTACHMENT_WRITE_FAILURE = 13

        MAPI_E_UNKNOWN_RECIPIENT = 14

        MAPI_E_BAD_RECIPTYPE = 15

        MAPI_E_NO_MESSAGES = 16

        MAPI_E_INVALID_MESSAGE = 17

        MAPI_E_TEXT_TOO_LARGE = 18

        MAPI_E_INVALID_SESSION = 19

        MAPI_E_TYPE_NOT_SUPPORTED = 20

        MAPI_E_AMBIGUOUS_RECIPIENT = 21

        MAPI_E_AMBIG_RECIP = 21

        MAPI_E_MESSAGE_IN_USE = 22

        MAPI_E_NETWORK_FAILURE = 23

        MAPI_E_INVALID_EDITFIELDS = 24

        MAPI_E_INVALID_RECIPS = 25

        MAPI_E_NOT_SUPPORTED = 26
        ''' <summary>
        ''' The same value is accepted by SendMail as a logon result that still allows MAPISendMail
        ''' to be attempted.
        ''' </summary>
        MAPI_E_CALL_FAILED = -2147467259
    End Enum

    ''' <summary>
    ''' Holds the pending recipients and attachment paths. It also keeps the outcome of the most
    ''' recent send, so GetLastError describes the last SendMail call made on this instance.
    ''' </summary>
    Private Class MAPI
        Private m_recipients As RecipientList

        Private m_attachments As FilePathList

        ''' <summary>
        ''' Result of the last MAPI call made by SendMail. That is the logon result if sending was
        ''' skipped, otherwise the MAPISendMail result.
        ''' </summary>
        Private m_lastError As Integer

        ''' <summary>
        ''' Err.LastDllError, read immediately after a MAPI call that returned nonzero, before any
        ''' other platform call can overwrite it.
        ''' </summary>
        Private m_lastDllError As Integer

        ''' <summary>
        ''' These flags combine bitwise in the how argument of SendMail.
        ''' </summary>
        Private Const MAPI_LOGON_UI As Integer = 1 ' show the logon UI

        Private Const MAPI_DIALOG As Integer = 8 ' show the send message dialog (allow editing)

        Private Const maxAttachments As Integer = 20

        Private Declare Function MAPIFreeBuffer Lib "MAPI32.DLL" (pv As Integer) As Integer

        Private Declare Function MAPILogoff Lib "MAPI32.DLL" (lhSession As IntPtr, ulUIParam As Integer, flFlags As Integer, ulReserved As Integer) As Integer

        Private Declare Function MAPILogon Lib "MAPI32.DLL" (ulUIParam As Integer, lpszProfileName As String, lpszPassword As String, flFlags As Integer, ulReserved As Integer, ByRef lplhSession As IntPtr) As Integer

        Private Declare Function MAPIResolveName Lib "MAPI32.DLL" (lhSession As Integer, ulUIParam As Integer, lpszName As String, flFlags As Integer, ulReserved As Integer, ByRef lppRecip As Integer) As Integer

        ''' <summary>
        ''' MapiMessage is a class with sequential layout passed by value, so the marshaler passes a
        ''' pointer to an unmanaged copy of its fields.
        ''' </summary>
        Private Declare Function MAPISendMail Lib "MAPI32.DLL" (sess As IntPtr, hwnd As IntPtr, message As EmailFunctions.MAPI.MapiMessage, flg As Integer, rsv As Integer) As Integer

        Public Sub New()
            Me.m_recipients = New EmailFunctions.MAPI.RecipientList()
            Me.m_attachments = New EmailFunctions.MAPI.FilePathList()
            Me.m_lastError = 0
            Me.m_lastDllError = 0
        End Sub

        Public Sub AddRecipientTo(email As String)
            Me.m_recipients.Add(email, EmailFunctions.MAPI.RecipientTypes.MAPI_TO)
        End Sub

        Public Sub AddRecipientCC(email As String)
            Me.m_recipients.Add(email, EmailFunctions.MAPI.RecipientTypes.MAPI_CC)
        End Sub

        Public Sub AddRecipientBCC(email As String)
            Me.m_recipients.Add(email, EmailFunctions.MAPI.RecipientTypes.MAPI_BCC)
        End Sub

        Public Sub AddAttachment(filepath As String)
            Me.m_attachments.Add(filepath)
        End Sub

        ''' <summary>
        ''' 9 = MAPI_LOGON_UI (1) Or MAPI_DIALOG (8): logon may prompt, and the compose dialog is
        ''' shown.
        ''' </summary>
        Public Function SendMailPopup(subject As String, body As String) As Integer
            Return Me.SendMail(subject, body, 9)
        End Function

        ''' <summary>
        ''' 1 = MAPI_LOGON_UI only, so the message is sent without the compose dialog.
        ''' </summary>
        Public Function SendMailDirect(subject As String, body As String) As Integer
            Return Me.SendMail(subject, body, 1)
        End Function

        ''' <summary>
        ''' Returns the raw MAPI code and also stores it in m_lastError. The unmanaged recipient and
        ''' file arrays live only inside the Using blocks.
        ''' </summary>
        Private Function SendMail(subject As String, body As String, how As Integer) As Integer
            Dim message As EmailFunctions.MAPI.MapiMessage = Nothing
            Dim sess As IntPtr = IntPtr.Zero
            message = New EmailFunctions.MAPI.MapiMessage()
            message.subject = subject
            message.noteText = body

            ' Both Using blocks must enclose MAPISendMail, because the message's recipients and
            ' files fields point into buffers these collections free on Dispose.
            Using recipients As EmailFunctions.MAPI.RecipientList.InteropRecipientCollection = Me.m_recipients.GetInteropRepresentation()
                Using files As EmailFunctions.MAPI.FilePathList.InteropFileCollection = Me.m_attachments.GetInteropRepresentation()
                    ' With no recipients or files, the handles are IntPtr.Zero and the counts are
                    ' 0, which is how an empty list reaches MAPI.
                    message.recipients = recipients.Handle
                    message.recipientCount = recipients.Count
                    message.files = files.Handle
                    message.fileCount = files.Count
                    ' Logs on with flag 1 (logon UI allowed) and empty profile and password,
                    ' receiving a session handle in sess.
                    Me.m_lastError = EmailFunctions.MAPI.MAPILogon(0, "", "", 1, 0, sess)
                    If Me.m_lastError <> 0 Then Me.m_lastDllError = Err.LastDllError

                    ' Sending is attempted when logon succeeded or returned -2147467259 (the
                    ' MAPI_E_CALL_FAILED value). In that case sess may still be IntPtr.Zero.
                    If Me.m_lastError = 0 OrElse Me.m_lastError = -2147467259 Then
                        ' A zero window handle gives the MAPI dialog no parent window.
                        Me.m_lastError = EmailFunctions.MAPI.MAPISendMail(sess, IntPtr.Zero, message, how, 0)
                        If Me.m_lastError <> 0 Then Me.m_lastDllError = Err.LastDllError
                    End If

                    ' Log off only when logon produced a session, which happens before the Using
                    ' blocks release the descriptor memory.
                    If sess <> IntPtr.Zero Then EmailFunctions.MAPI.MAPILogoff(sess, 0, 0, 0)
                End Using
            End Using

            Return Me.m_lastError
        End Function

        ''' <summary>
        ''' Example: after code 11 with DLL error 0, this returns "MapiSendMail: Attachment not
        ''' found || LastDllError: 0".
        ''' </summary>
        Public Function GetLastError() As String
            Return String.Format("MapiSendMail: {0} || LastDllError: {1}", Me.GetMAPIErrorText(Me.m_lastError), Me.m_lastDllError)
        End Function

        ''' <summary>
        ''' Maps a MAPI code to readable text. Codes without a case, such as 7 or -2147467259,
        ''' become "MAPI failure #" followed by the number.
        ''' </summary>
        Private Function GetMAPIErrorText(errorCode As Integer) As String
            Select Case errorCode
                Case 0
                    Return "Success"
                Case 1
                    Return "The operation was cancelled by the user"
                Case 2
                    Return "MAPI failure"
                Case 3
                    Return "Login failure"
                Case 4
                    Return "Disk Full"
                Case 5
                    Return "Insufficient memory to complete operation"
                Case 6
                    Return "Access denied"
                Case 8
                    Return "Too many sessions"
                Case 9
                    Return "Too many files"
                Case 10
                    Return "Too many recipients"
                Case 11
                    Return "Attachment not found"
                Case 12
                    Return "Attachment open failure"
                Case 13
                    Return "Attachment write failure"
                Case 14
                    Return "Some names could not be matched to names in the address list"
                Case 15
                    Return "Bad recipient type"
                Case 16
                    Return "No messages"
                Case 17
                    Return "Invalid message"
                Case 18
                    Return "Text too large"
                Case 19
                    Return "Invalid session"
                Case 20
                    Return "Type not supported"
                Case 21
                    Return "Some names could not be matched to a name in the address list. Please refine the currently selected name in the list"
                Case 22
                    Return "Message is in use by another process"
                Case 23
                    Return "Network Failure"
                Case 24
                    Return "Invalid Edit Fields"
                Case 25
                    Return "Invalid Recips"
                Case 26
                    Return "MAPI: Not Supported"
                Case Else
                    Return String.Format("MAPI failure #{0}", errorCode)
            End Select
        End Function

        ''' <summary>
        ''' Field order and types follow Simple MAPI's MapiMessage layout. Fields that SendMail
        ''' never sets stay zero or Nothing when marshaled.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Private Class MapiMessage
            Public reserved As Integer

            Public subject As String

            Public noteText As String

            Public messageType As String

            Public dateReceived As String

            Public conversationID As String

            Public flags As Integer

            Public originator As IntPtr

            Public recipientCount As Integer

            Public recipients As IntPtr

            Public fileCount As Integer

            Public files As IntPtr

            Public Sub New()
                MyBase.New()
            End Sub
        End Class

        ''' <summary>
        ''' One attachment entry. SendMail's file collection writes these contiguously into one
        ''' unmanaged block, with path as the full path and name as the displayed file name.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Private Class MapiFileDescriptor
            Public reserved As Integer

            Public flags As Integer

            Public position As Integer

            Public path As String

            Public name As String

            Public type As IntPtr

            Public Sub New()
                MyBase.New()
            End Sub
        End Class

        ''' <summary>
        ''' One recipient entry. recipientClass takes a RecipientTypes value, and entryID is left
        ''' zero, so MAPI works from name and address.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Private Class MapiRecipDescriptor
            Public reserved As Integer

            Public recipientClass As Integer

            Public name As String

            Public address As String

            Public eIDSize As Integer

            Public entryID As IntPtr

            Public Sub New()
                MyBase.New()
            End Sub
        End Class

        ''' <summary>
        ''' Values written into MapiRecipDescriptor.recipientClass. MAPI_TO is also the default for
        ''' a Recipient built without a type.
        ''' </summary>
        Private Enum RecipientTypes
            MAPI_ORIG = 0

            MAPI_TO = 1

            MAPI_CC = 2

            MAPI_BCC = 3
        End Enum

        ''' <summary>
        ''' Managed recipient, converted to the interop descriptor only when a send builds its
        ''' unmanaged array.
        ''' </summary>
        Private Class Recipient
            Public m_address As String = Nothing

            Public m_displayName As String = Nothing

            Public m_recipientType As EmailFunctions.MAPI.RecipientTypes = EmailFunctions.MAPI.RecipientTypes.MAPI_TO

            Public Sub New(address As String)
                MyBase.New()
                Me.m_address = address
            End Sub

            Public Sub New(address As String, displayName As String)
                MyBase.New()
                Me.m_address = address
                Me.m_displayName = displayName
            End Sub

            Public Sub New(address As String, recipientType As EmailFunctions.MAPI.RecipientTypes)
                MyBase.New()
                Me.m_address = address
                Me.m_recipientType = recipientType
            End Sub

            Public Sub New(address As String, displayName As String, recipientType As EmailFunctions.MAPI.RecipientTypes)
                MyBase.New()
                Me.m_address = address
                Me.m_displayName = displayName
                Me.m_recipientType = recipientType
            End Sub

            Public Function GetInteropRepresentation() As EmailFunctions.MAPI.MapiRecipDescriptor
                Dim rd As EmailFunctions.MAPI.MapiRecipDescriptor = New EmailFunctions.MAPI.MapiRecipDescriptor()

                ' Without a display name, the address goes into name and address stays Nothing.
                ' With one, name carries the display name and address the actual address.
                If String.IsNullOrEmpty(Me.m_displayName) Then
                    rd.name = Me.m_address
                Else
                    rd.name = Me.m_displayName
                    rd.address = Me.m_address
                End If

                rd.recipientClass = Me.m_recipientType
                Return rd
            End Function
        End Class

        ''' <summary>
        ''' Each Shadows Add overload wraps its arguments in a new Recipient, so the list only ever
        ''' holds Recipient objects built by these overloads or passed in whole.
        ''' </summary>
        Private Class RecipientList
            Inherits List(Of EmailFunctions.MAPI.Recipient)

            Public Shadows Sub Add(value As EmailFunctions.MAPI.Recipient)
                MyBase.Add(value)
            End Sub

            Public Shadows Sub Add(address As String)
                MyBase.Add(New EmailFunctions.MAPI.Recipient(address))
            End Sub

            Public Shadows Sub Add(address As String, displayName As String)
                MyBase.Add(New EmailFunctions.MAPI.Recipient(address, displayName))
            End Sub

            Public Shadows Sub Add(address As String, recipientType As EmailFunctions.MAPI.RecipientTypes)
                MyBase.Add(New EmailFunctions.MAPI.Recipient(address, recipientType))
            End Sub

            Public Shadows Sub Add(address As String, displayName As String, recipientType As EmailFunctions.MAPI.RecipientTypes)
                MyBase.Add(New EmailFunctions.MAPI.Recipient(address, displayName, recipientType))
            End Sub

            ''' <summary>
            ''' Returns a new unmanaged copy each call. The caller owns it and must dispose it.
            ''' </summary>
            Public Function GetInteropRepresentation() As EmailFunctions.MAPI.RecipientList.InteropRecipientCollection
                Return New EmailFunctions.MAPI.RecipientList.InteropRecipientCollection(Me)
            End Function

            ''' <summary>
            ''' Owns an unmanaged array of MapiRecipDescriptor structures, one per recipient, in
            ''' list order.
            ''' </summary>
            Public Class InteropRecipientCollection
                Implements IDisposable

                Private m_handle As IntPtr

                Private m_count As Integer

                Public Sub New(outer As EmailFunctions.MAPI.RecipientList)
                    MyBase.New()
                    Me.m_count = outer.Count

                    ' An empty list allocates nothing, so Handle is IntPtr.Zero and Dispose has
                    ' nothing to free.
                    If Me.m_count = 0 Then
                        Me.m_handle = IntPtr.Zero
                        Return
                    End If

                    Dim iter As IntPtr
                    Dim rd As EmailFunctions.MAPI.MapiRecipDescriptor
                    Dim r As EmailFunctions.MAPI.Recipient
                    Dim size As Integer = Marshal.SizeOf(GetType(EmailFunctions.MAPI.MapiRecipDescriptor))
                    ' Example: three recipients with a descriptor size of s bytes reserve 3*s
                    ' bytes, filled at offsets 0, s and 2*s.
                    Me.m_handle = Marshal.AllocHGlobal(Me.m_count * size)
                    iter = Me.m_handle
                    For Each r In outer
                        rd = r.GetInteropRepresentation()
                        ' False because the block is fresh memory with no earlier structure whose
                        ' strings would need releasing.
                        Marshal.StructureToPtr(rd, iter, False)
                        iter += size
                    Next
                End Sub

                Public ReadOnly Property Count As Integer
                    Get
                        Return Me.m_count
                    End Get
                End Property

                Public ReadOnly Property Handle As IntPtr
                    Get
                        Return Me.m_handle
                    End Get
                End Property

                Private disposedValue As Boolean = False

                ''' <summary>
                ''' Frees the unmanaged strings inside each descriptor with DestroyStructure, then
                ''' the block itself. disposedValue makes repeated calls do nothing.
                ''' </summary>
                Protected Overridable Sub Dispose(disposing As Boolean)
                    If Not Me.disposedValue Then

                        If Me.m_handle <> IntPtr.Zero Then
                            Dim success As Integer

                            Dim iter As IntPtr

                            Dim rdt As Type = GetType(EmailFunctions.MAPI.MapiRecipDescriptor)

                            Dim size As Integer = Marshal.SizeOf(rdt)
                            iter = Me.m_handle

                            For success = 0 To Me.m_count - 1
                                Marshal.DestroyStructure(iter, rdt)
                                iter += size
                            Next

                            Marshal.FreeHGlobal(Me.m_handle)
                            ' Clearing handle and count means Handle and Count report an empty
                            ' collection after disposal.
                            Me.m_handle = IntPtr.Zero
                            Me.m_count = 0
                        End If

                    End If

                    Me.disposedValue = True
                End Sub

                Public Sub Dispose() Implements IDisposable.Dispose
                    Me.Dispose(True)
                    GC.SuppressFinalize(Me)
                End Sub
            End Class
        End Class

        ''' <summary>
        ''' Plain list of attachment paths. SendEmail adds only paths that exist when it runs.
        ''' </summary>
        Private Class FilePathList
            Inherits List(Of String)

            Public Function GetInteropRepresentation() As EmailFunctions.MAPI.FilePathList.InteropFileCollection
                Return New EmailFunctions.MAPI.FilePathList.InteropFileCollection(Me)
            End Function

            ''' <summary>
            ''' Owns an unmanaged array of MapiFileDescriptor structures built from the path list.
            ''' </summary>
            Public Class InteropFileCollection
                Implements IDisposable

                Private m_count As Integer = 0

                Private m_handle As IntPtr

                Public Sub New(outer As EmailFunctions.MAPI.FilePathList)
                    MyBase.New()

                    If outer Is Nothing Then
                        Me.m_handle = IntPtr.Zero
                        Return
                    End If

                    ' An empty list or more than 100 paths leaves Handle at IntPtr.Zero and Count
                    ' at 0, so the message is sent with no attachments.
                    If outer.Count <= 0 OrElse outer.Count > 100 Then
                        Me.m_handle = IntPtr.Zero
                        Return
                    End If

                    Me.m_count = outer.Count
                    Dim size As Integer = Marshal.SizeOf(GetType(EmailFunctions.MAPI.MapiFileDescriptor))
                    Me.m_handle = Marshal.AllocHGlobal(Me.m_count * size)
                    ' One descriptor object is reused. Each iteration overwrites its name and path
                    ' before marshaling it into the next slot.
                    Dim fd As EmailFunctions.MAPI.MapiFileDescriptor = New EmailFunctions.MAPI.MapiFileDescriptor()
                    ' -1 for position tells MAPI not to place the attachment at a character
                    ' position in the body text.
                    fd.position = -1
                    Dim iter As IntPtr = Me.m_handle
                    Dim path As String

                    For Each path In outer
                        ' Example: "C:\q\quote.pdf" is shown as "quote.pdf" and attached from the
                        ' full path.
                        fd.name = IO.Path.GetFileName(path)
                        fd.path = path
                        Marshal.StructureToPtr(fd, iter, False)
                        iter += size
                    Next
                End Sub

                Public ReadOnly Property Count As Integer
                    Get
                        Return Me.m_count
                    End Get

                End Property

                Public ReadOnly Property Handle As IntPtr
                    Get
                        Return Me.m_handle
                    End Get
                End Property

                Private disposedValue As Boolean = False

                ''' <summary>
                ''' Releases each descriptor's marshaled strings, then the block. A second call is
                ''' skipped by disposedValue even though m_handle keeps its old value.
                ''' </summary>
                Protected Overridable Sub Dispose(disposing As Boolean)
                    If Not Me.disposedValue Then

                        If Me.m_handle <> IntPtr.Zero Then
                            Dim fdt As Type = GetType(EmailFunctions.MAPI.MapiFileDescriptor)
                            Dim size As Integer = Marshal.SizeOf(fdt)
                            Dim iter As IntPtr = Me.m_handle
                            Dim success As Integer

                            For success = 0 To Me.m_count - 1
                                Marshal.DestroyStructure(iter, fdt)
                                iter += size
                            Next

                            Marshal.FreeHGlobal(Me.m_handle)
                        End If

                    End If

                    Me.disposedValue = True
                End Sub

                Public Sub Dispose() Implements IDisposable.Dispose
                    Me.Dispose(True)
                    GC.SuppressFinalize(Me)
                End Sub
            End Class
        End Class
    End Class
End Class
