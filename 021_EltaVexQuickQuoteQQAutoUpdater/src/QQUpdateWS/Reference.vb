' Client proxy for a SOAP update service with two operations: one fetches a core update and one
' fetches a catalog update, and each returns a string. Each operation has a blocking form that
' calls the base Invoke, and an asynchronous form that calls InvokeAsync with a per-operation
' callback created on first use. That callback turns the base completion arguments into a typed
' event-args object and raises the matching Completed event, whose Result property throws on error
' or cancellation. The shadowed Url and UseDefaultCredentials properties share one flag so that a
' localhost endpoint gets default credentials automatically until a caller sets them.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace QQUpdateWS
    
    ''' <summary>
    ''' The endpoint comes from application settings in the constructor, and every request goes
    ''' through the base SOAP protocol class using the binding declared here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="QQUpdaterSoap", [Namespace]:="http://quotes.example/")>  _
    Public Class QQUpdater
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first asynchronous core call and reused after that, so repeated calls
        ''' pass the same delegate to InvokeAsync.
        ''' </summary>
        Private GetCoreUpdateAppOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCatalogUpdateAppOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Stays False only while the credential choice was made automatically for a localhost
        ''' endpoint. Once False, a later move of Url to a non-local host can undo that choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.QuickQuote_Updater_QQUpdateWS_QQUpdater
            ' A localhost endpoint on a port of 1024 or higher gets default credentials without
            ' the caller asking, and the flag records that this was automatic.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Any other endpoint counts as explicitly set, so later Url changes never touch
                ' credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are turned off only when all three hold: the old URL is local, the
                ' credentials were chosen automatically, and the new URL is not local. For
                ' example, moving from localhost on port 8080 to a remote host clears them, but
                ' moving from port 8080 to port 9090 on localhost keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base URL is assigned after the check because the check must compare the old
                ' value with the new one.
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment by a caller, even one to the current value, stops the Url setter
                ' from changing credentials later.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event GetCoreUpdateAppCompleted As GetCoreUpdateAppCompletedEventHandler
        
        '''<remarks/>
        Public Event GetCatalogUpdateAppCompleted As GetCatalogUpdateAppCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://quotes.example/GetCoreUpdateApp", RequestNamespace:="http://quotes.example/", ResponseNamespace:="http://quotes.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCoreUpdateApp(ByVal LicenseNumber As String, ByVal CoreLanguage As String, ByVal CurrentCoreVersion As String) As String
            ' Arguments are passed in the order of the method's parameters, and the method
            ' attribute maps them to the request elements.
            Dim results() As Object = Me.Invoke("GetCoreUpdateApp", New Object() {LicenseNumber, CoreLanguage, CurrentCoreVersion})
            ' The first element of the returned array holds the operation's return value.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCoreUpdateAppAsync(ByVal LicenseNumber As String, ByVal CoreLanguage As String, ByVal CurrentCoreVersion As String)
            Me.GetCoreUpdateAppAsync(LicenseNumber, CoreLanguage, CurrentCoreVersion, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCoreUpdateAppAsync(ByVal LicenseNumber As String, ByVal CoreLanguage As String, ByVal CurrentCoreVersion As String, ByVal userState As Object)
            ' The callback is created on first use and then reused.
            If (Me.GetCoreUpdateAppOperationCompleted Is Nothing) Then
                Me.GetCoreUpdateAppOperationCompleted = AddressOf Me.OnGetCoreUpdateAppOperationCompleted
            End If
            Me.InvokeAsync("GetCoreUpdateApp", New Object() {LicenseNumber, CoreLanguage, CurrentCoreVersion}, Me.GetCoreUpdateAppOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the asynchronous call finishes, whether it succeeded, failed or was cancelled.
        ''' </summary>
        Private Sub OnGetCoreUpdateAppOperationCompleted(ByVal arg As Object)
            ' The event's hidden backing field is Nothing when there are no handlers. In that case
            ' no args object is built and the result is dropped.
            If (Not (Me.GetCoreUpdateAppCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw results, the error, the cancelled flag and the user state are copied
                ' into the typed args, which decide later whether reading Result throws.
                RaiseEvent GetCoreUpdateAppCompleted(Me, New GetCoreUpdateAppCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://quotes.example/GetCatalogUpdateApp", RequestNamespace:="http://quotes.example/", ResponseNamespace:="http://quotes.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCatalogUpdateApp(ByVal LicenseNumber As String, ByVal CatalogID As System.Guid, ByVal CurrentCatalogVersion As String) As String
            ' The Guid is passed as it is, and the SOAP serializer writes it into the request.
            Dim results() As Object = Me.Invoke("GetCatalogUpdateApp", New Object() {LicenseNumber, CatalogID, CurrentCatalogVersion})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCatalogUpdateAppAsync(ByVal LicenseNumber As String, ByVal CatalogID As System.Guid, ByVal CurrentCatalogVersion As String)
            ' With no user state, the call passes Nothing, and that Nothing is what the completion
            ' args report.
            Me.GetCatalogUpdateAppAsync(LicenseNumber, CatalogID, CurrentCatalogVersion, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCatalogUpdateAppAsync(ByVal LicenseNumber As String, ByVal CatalogID As System.Guid, ByVal CurrentCatalogVersion As String, ByVal userState As Object)
            If (Me.GetCatalogUpdateAppOperationCompleted Is Nothing) Then
                Me.GetCatalogUpdateAppOperationCompleted = AddressOf Me.OnGetCatalogUpdateAppOperationCompleted
            End If
            Me.InvokeAsync("GetCatalogUpdateApp", New Object() {LicenseNumber, CatalogID, CurrentCatalogVersion}, Me.GetCatalogUpdateAppOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Works the same way as the core completion handler, but for the catalog operation and its
        ''' event.
        ''' </summary>
        Private Sub OnGetCatalogUpdateAppOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCatalogUpdateAppCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCatalogUpdateAppCompleted(Me, New GetCatalogUpdateAppCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Passes the user state given to the asynchronous call, so only the call started with
            ' that state object is cancelled.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL points to a development server on this machine.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the empty string are treated as non-local, so a missing URL never turns
            ' on default credentials.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A malformed URL makes the Uri constructor throw, and that exception reaches the
            ' caller of the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCoreUpdateAppCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the base results array. The first element is the operation's string result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' This constructor is Friend, so only the proxy's completion handler creates these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed or was cancelled, so the results are read only after a
                ' successful completion.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCatalogUpdateAppCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the base results array, in the same layout as the core operation's args.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws on error or cancellation, like the core operation's Result, before the
                ' first element is cast to String.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub GetCoreUpdateAppCompletedEventHandler(ByVal sender As Object, ByVal e As GetCoreUpdateAppCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0")>  _
    Public Delegate Sub GetCatalogUpdateAppCompletedEventHandler(ByVal sender As Object, ByVal e As GetCatalogUpdateAppCompletedEventArgs)
    
End Namespace
