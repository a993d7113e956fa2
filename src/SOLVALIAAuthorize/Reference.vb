' Client-side proxy for a SOAP web service exposing three operations: two license activation calls
' that return a string and a check that returns a Boolean. Each operation has a blocking method
' built on Invoke, and two Async overloads built on InvokeAsync. Async results come back through a
' cached callback that raises a typed Completed event, whose event-args class exposes the reply
' through Result. The Url and UseDefaultCredentials properties share one flag, so default
' credentials switched on automatically for a localhost endpoint are switched off again when the
' client is pointed elsewhere.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace SOLVALIAAuthorize
    
    ''' <summary>
    ''' Proxy class for the AuthorizeSoap binding; every request is sent over HTTP by
    ''' SoapHttpClientProtocol to the address held in Url.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="AuthorizeSoap", [Namespace]:="http://register.example/")>  _
    Public Class Authorize
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback handed to InvokeAsync for ActivateLicense; it is created on first async use and
        ''' reused for every later call.
        ''' </summary>
        Private ActivateLicenseOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for ActivateLicense2 async calls, cached the same way as the ActivateLicense
        ''' one.
        ''' </summary>
        Private ActivateLicense2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Callback for HasOpenLicense async calls, cached the same way as the ActivateLicense one.
        ''' </summary>
        Private HasOpenLicenseOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Stays False only while default credentials were turned on by the constructor for a
        ''' localhost endpoint; any write through the UseDefaultCredentials property sets it True,
        ''' which stops the Url setter from changing credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from application settings, then decides credentials from it: a
        ''' localhost address on port 1024 or above gets default credentials, any other address
        ''' leaves them as they were.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter, but the base Url is still unset here, so the
            ' local check on the old value fails and the setter only stores the address.
            Me.Url = My.MySettings.Default.DalveTor_SOLVALIAAuthorize_Authorize
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' The property setter marks the flag True, so the next line must stay after it to
                ' record these credentials as automatic rather than caller-chosen.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that a change of endpoint can undo credentials the constructor
        ''' switched on automatically.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so that the flag stays False and this
                    ' automatic reset does not count as an explicit choice.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment by caller code is recorded in the flag
        ''' and is not overridden later by the Url setter.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only for calls started through ActivateLicenseAsync; the handler receives the
        ''' reply, error, cancellation state and userState of that call.
        ''' </summary>
        Public Event ActivateLicenseCompleted As ActivateLicenseCompletedEventHandler
        
        Public Event ActivateLicense2Completed As ActivateLicense2CompletedEventHandler
        
        Public Event HasOpenLicenseCompleted As HasOpenLicenseCompletedEventHandler
        
        ''' <summary>
        ''' Sends a wrapped document/literal request: the argument array below must list the values
        ''' in the same order as the service's parameters, since Invoke serializes them by position.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://register.example/ActivateLicense", RequestNamespace:="http://register.example/", ResponseNamespace:="http://register.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActivateLicense(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wACTVersion As String, ByVal wACTUserName As String, ByVal wCompany As String, ByVal wFirstName As String, ByVal wLastName As String, ByVal wAddress1 As String, ByVal wAddress2 As String, ByVal wAddress3 As String, ByVal wCity As String, ByVal wState As String, ByVal wZip As String, ByVal wCountry As String, ByVal wComputerName As String, ByVal wEmailAddress As String, ByVal wWebAddress As String, ByVal wPhone As String, ByVal wFax As String, ByVal wInstallDate As Long, ByVal wClassification As String, ByVal wDatabaseName As String, ByVal wLicenseNo As String, ByVal wRegistrationEmail As String) As String
            Dim results() As Object = Me.Invoke("ActivateLicense", New Object() {wProductName, wProductVersion, wACTVersion, wACTUserName, wCompany, wFirstName, wLastName, wAddress1, wAddress2, wAddress3, wCity, wState, wZip, wCountry, wComputerName, wEmailAddress, wWebAddress, wPhone, wFax, wInstallDate, wClassification, wDatabaseName, wLicenseNo, wRegistrationEmail})
            ' The first element of the reply array holds the service's return value; faults and
            ' transport errors are thrown by Invoke before this line is reached.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState, so it cannot be told apart from
        ''' other calls that also pass Nothing, or be cancelled on its own.
        ''' </summary>
        Public Overloads Sub ActivateLicenseAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wACTVersion As String, ByVal wACTUserName As String, ByVal wCompany As String, ByVal wFirstName As String, ByVal wLastName As String, ByVal wAddress1 As String, ByVal wAddress2 As String, ByVal wAddress3 As String, ByVal wCity As String, ByVal wState As String, ByVal wZip As String, ByVal wCountry As String, ByVal wComputerName As String, ByVal wEmailAddress As String, ByVal wWebAddress As String, ByVal wPhone As String, ByVal wFax As String, ByVal wInstallDate As Long, ByVal wClassification As String, ByVal wDatabaseName As String, ByVal wLicenseNo As String, ByVal wRegistrationEmail As String)
            Me.ActivateLicenseAsync(wProductName, wProductVersion, wACTVersion, wACTUserName, wCompany, wFirstName, wLastName, wAddress1, wAddress2, wAddress3, wCity, wState, wZip, wCountry, wComputerName, wEmailAddress, wWebAddress, wPhone, wFax, wInstallDate, wClassification, wDatabaseName, wLicenseNo, wRegistrationEmail, Nothing)
        End Sub
        
        Public Overloads Sub ActivateLicenseAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wACTVersion As String, ByVal wACTUserName As String, ByVal wCompany As String, ByVal wFirstName As String, ByVal wLastName As String, ByVal wAddress1 As String, ByVal wAddress2 As String, ByVal wAddress3 As String, ByVal wCity As String, ByVal wState As String, ByVal wZip As String, ByVal wCountry As String, ByVal wComputerName As String, ByVal wEmailAddress As String, ByVal wWebAddress As String, ByVal wPhone As String, ByVal wFax As String, ByVal wInstallDate As Long, ByVal wClassification As String, ByVal wDatabaseName As String, ByVal wLicenseNo As String, ByVal wRegistrationEmail As String, ByVal userState As Object)
            ' The delegate is created once and reused, so repeated async calls share one callback
            ' object.
            If (Me.ActivateLicenseOperationCompleted Is Nothing) Then
                Me.ActivateLicenseOperationCompleted = AddressOf Me.OnActivateLicenseOperationCompleted
            End If
            ' Returns at once. The callback fires when the call finishes, fails or is cancelled,
            ' and userState is carried through to the event args and to CancelAsync.
            Me.InvokeAsync("ActivateLicense", New Object() {wProductName, wProductVersion, wACTVersion, wACTUserName, wCompany, wFirstName, wLastName, wAddress1, wAddress2, wAddress3, wCity, wState, wZip, wCountry, wComputerName, wEmailAddress, wWebAddress, wPhone, wFax, wInstallDate, wClassification, wDatabaseName, wLicenseNo, wRegistrationEmail}, Me.ActivateLicenseOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the framework's completion argument into the typed event args and raises the
        ''' event.
        ''' </summary>
        Private Sub OnActivateLicenseOperationCompleted(ByVal arg As Object)
            ' ActivateLicenseCompletedEvent is the hidden backing field of the event; when it is
            ' Nothing no handler is attached and the completion is dropped.
            If (Not (Me.ActivateLicenseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error and Cancelled are passed on unchanged; reading the outcome is
                ' left to the Result property of the new args object.
                RaiseEvent ActivateLicenseCompleted(Me, New ActivateLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same request as ActivateLicense with one extra value, wOS, sent last; it is a separate
        ''' service operation with its own SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://register.example/ActivateLicense2", RequestNamespace:="http://register.example/", ResponseNamespace:="http://register.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActivateLicense2(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wACTVersion As String, ByVal wACTUserName As String, ByVal wCompany As String, ByVal wFirstName As String, ByVal wLastName As String, ByVal wAddress1 As String, ByVal wAddress2 As String, ByVal wAddress3 As String, ByVal wCity As String, ByVal wState As String, ByVal wZip As String, ByVal wCountry As String, ByVal wComputerName As String, ByVal wEmailAddress As String, ByVal wWebAddress As String, ByVal wPhone As String, ByVal wFax As String, ByVal wInstallDate As Long, ByVal wClassification As String, ByVal wDatabaseName As String, ByVal wLicenseNo As String, ByVal wRegistrationEmail As String, ByVal wOS As String) As String
            ' The argument order matches the parameter list, with wOS appended after
            ' wRegistrationEmail.
            Dim results() As Object = Me.Invoke("ActivateLicense2", New Object() {wProductName, wProductVersion, wACTVersion, wACTUserName, wCompany, wFirstName, wLastName, wAddress1, wAddress2, wAddress3, wCity, wState, wZip, wCountry, wComputerName, wEmailAddress, wWebAddress, wPhone, wFax, wInstallDate, wClassification, wDatabaseName, wLicenseNo, wRegistrationEmail, wOS})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Overload without userState; it passes Nothing and forwards all other arguments
        ''' unchanged.
        ''' </summary>
        Public Overloads Sub ActivateLicense2Async(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wACTVersion As String, ByVal wACTUserName As String, ByVal wCompany As String, ByVal wFirstName As String, ByVal wLastName As String, ByVal wAddress1 As String, ByVal wAddress2 As String, ByVal wAddress3 As String, ByVal wCity As String, ByVal wState As String, ByVal wZip As String, ByVal wCountry As String, ByVal wComputerName As String, ByVal wEmailAddress As String, ByVal wWebAddress As String, ByVal wPhone As String, ByVal wFax As String, ByVal wInstallDate As Long, ByVal wClassification As String, ByVal wDatabaseName As String, ByVal wLicenseNo As String, ByVal wRegistrationEmail As String, ByVal wOS As String)
            Me.ActivateLicense2Async(wProductName, wProductVersion, wACTVersion, wACTUserName, wCompany, wFirstName, wLastName, wAddress1, wAddress2, wAddress3, wCity, wState, wZip, wCountry, wComputerName, wEmailAddress, wWebAddress, wPhone, wFax, wInstallDate, wClassification, wDatabaseName, wLicenseNo, wRegistrationEmail, wOS, Nothing)
        End Sub
        
        Public Overloads Sub ActivateLicense2Async(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wACTVersion As String, ByVal wACTUserName As String, ByVal wCompany As String, ByVal wFirstName As String, ByVal wLastName As String, ByVal wAddress1 As String, ByVal wAddress2 As String, ByVal wAddress3 As String, ByVal wCity As String, ByVal wState As String, ByVal wZip As String, ByVal wCountry As String, ByVal wComputerName As String, ByVal wEmailAddress As String, ByVal wWebAddress As String, ByVal wPhone As String, ByVal wFax As String, ByVal wInstallDate As Long, ByVal wClassification As String, ByVal wDatabaseName As String, ByVal wLicenseNo As String, ByVal wRegistrationEmail As String, ByVal wOS As String, ByVal userState As Object)
            ' Lazily creates and caches the ActivateLicense2 completion callback.
            If (Me.ActivateLicense2OperationCompleted Is Nothing) Then
                Me.ActivateLicense2OperationCompleted = AddressOf Me.OnActivateLicense2OperationCompleted
            End If
            Me.InvokeAsync("ActivateLicense2", New Object() {wProductName, wProductVersion, wACTVersion, wACTUserName, wCompany, wFirstName, wLastName, wAddress1, wAddress2, wAddress3, wCity, wState, wZip, wCountry, wComputerName, wEmailAddress, wWebAddress, wPhone, wFax, wInstallDate, wClassification, wDatabaseName, wLicenseNo, wRegistrationEmail, wOS}, Me.ActivateLicense2OperationCompleted, userState)
        End Sub
        
        Private Sub OnActivateLicense2OperationCompleted(ByVal arg As Object)
            ' No event is raised when nothing is subscribed to ActivateLicense2Completed.
            If (Not (Me.ActivateLicense2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ActivateLicense2Completed(Me, New ActivateLicense2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Check operation taking four strings; its reply is read as a Boolean rather than a
        ''' string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://register.example/HasOpenLicense", RequestNamespace:="http://register.example/", ResponseNamespace:="http://register.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HasOpenLicense(ByVal wEmailAddress As String, ByVal wLicenseNo As String, ByVal wProductName As String, ByVal wVersion As String) As Boolean
            Dim results() As Object = Me.Invoke("HasOpenLicense", New Object() {wEmailAddress, wLicenseNo, wProductName, wVersion})
            ' The service's Boolean return value is boxed in the first element of the reply array
            ' and unboxed here.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Overload without userState; it passes Nothing and forwards the four arguments.
        ''' </summary>
        Public Overloads Sub HasOpenLicenseAsync(ByVal wEmailAddress As String, ByVal wLicenseNo As String, ByVal wProductName As String, ByVal wVersion As String)
            Me.HasOpenLicenseAsync(wEmailAddress, wLicenseNo, wProductName, wVersion, Nothing)
        End Sub
        
        Public Overloads Sub HasOpenLicenseAsync(ByVal wEmailAddress As String, ByVal wLicenseNo As String, ByVal wProductName As String, ByVal wVersion As String, ByVal userState As Object)
            ' Lazily creates and caches the HasOpenLicense completion callback.
            If (Me.HasOpenLicenseOperationCompleted Is Nothing) Then
                Me.HasOpenLicenseOperationCompleted = AddressOf Me.OnHasOpenLicenseOperationCompleted
            End If
            Me.InvokeAsync("HasOpenLicense", New Object() {wEmailAddress, wLicenseNo, wProductName, wVersion}, Me.HasOpenLicenseOperationCompleted, userState)
        End Sub
        
        Private Sub OnHasOpenLicenseOperationCompleted(ByVal arg As Object)
            ' No event is raised when nothing is subscribed to HasOpenLicenseCompleted.
            If (Not (Me.HasOpenLicenseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent HasOpenLicenseCompleted(Me, New HasOpenLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending async call started with the same userState object; the matching
        ''' Completed event then reports Cancelled as True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Nothing counts as not local, which is why the constructor's first Url assignment
                ' never changes credentials.
                Return false
            End If
            ' A relative or malformed address makes the Uri constructor throw, and that exception
            ' reaches whoever set Url.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Carries the outcome of an ActivateLicenseAsync call to event handlers; the base class holds
    ''' Error, Cancelled and UserState.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ActivateLicenseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw reply array from the async call; it is only read through Result, after the error
        ''' check.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws instead of returning when the call failed (an exception wrapping Error) or was
        ''' cancelled (an InvalidOperationException), so handlers should check Error and Cancelled
        ''' before reading this.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the outcome of an ActivateLicense2Async call; its structure matches the
    ''' ActivateLicense event args.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ActivateLicense2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws if the call failed or was cancelled, as the other Result properties do; otherwise
        ''' returns the reply string.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the outcome of a HasOpenLicenseAsync call, and its Result is typed Boolean.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class HasOpenLicenseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Throws if the call failed or was cancelled; otherwise unboxes the first reply element to
        ''' a Boolean.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
End Namespace
