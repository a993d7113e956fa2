' Wraps five remote SOAP operations behind a client proxy, PDFAllowLogin, and five matching
' event-argument classes. Each operation has a blocking method and a pair of Async overloads. The
' blocking method sends its string arguments through Invoke and returns the first response element
' as a String. The Async overloads start InvokeAsync with a cached callback, which raises a
' Completed event carrying an args object whose Result rethrows any failure. The constructor takes
' the endpoint from application settings. The shadowed Url and UseDefaultCredentials properties
' share one flag, which tells whether default credentials were chosen by the caller or switched on
' automatically for a localhost endpoint.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace KCIPDFAllowLogin
    
    ''' <summary>
    ''' The binding name and namespace here, together with the SoapDocumentMethod attribute on each
    ''' operation, set the SOAP action and XML element names on the wire, so they must stay
    ''' identical to what the service publishes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PDFAllowLoginSoap", [Namespace]:="http://licensing.example/")>  _
    Public Class PDFAllowLogin
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each of these five callback delegates is created on the first asynchronous call of its
        ''' operation and then reused by every later call.
        ''' </summary>
        Private CallPDFAllowLoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PDFAllowLoginACTVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PDFIsTerminalServerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PDFTerminalServerCountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PDFExtendDemoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False means default credentials were turned on automatically because the endpoint is on
        ''' localhost, so the Url setter may turn them off again. True means the caller (or the
        ''' constructor for a non-local URL) made the choice, and the setter leaves it alone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowed Url setter below, while the flag still
            ' holds its default of False.
            Me.Url = Global.DalveTor.My.MySettings.Default.DalveTor_KCIPDFAllowLogin_PDFAllowLogin
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must follow the line above, because the shadowed UseDefaultCredentials
                ' setter has just set the flag to True.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint, the flag is marked True so the Url setter never resets
                ' credentials for this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly rather than the shadowed one, so the
                    ' flag stays False and the automatic state is preserved.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment through this property, including False, counts as an explicit choice and
        ''' stops the Url setter from changing credentials afterwards.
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
        
        '''<remarks/>
        Public Event CallPDFAllowLoginCompleted As CallPDFAllowLoginCompletedEventHandler
        
        '''<remarks/>
        Public Event PDFAllowLoginACTVersionCompleted As PDFAllowLoginACTVersionCompletedEventHandler
        
        '''<remarks/>
        Public Event PDFIsTerminalServerCompleted As PDFIsTerminalServerCompletedEventHandler
        
        '''<remarks/>
        Public Event PDFTerminalServerCountCompleted As PDFTerminalServerCountCompletedEventHandler
        
        '''<remarks/>
        Public Event PDFExtendDemoCompleted As PDFExtendDemoCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/PDFAllowLogin", RequestElementName:="PDFAllowLogin", RequestNamespace:="http://licensing.example/", ResponseElementName:="PDFAllowLoginResponse", ResponseNamespace:="http://licensing.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CallPDFAllowLogin(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String) As <System.Xml.Serialization.XmlElementAttribute("PDFAllowLoginResult")> String
            ' Invoke finds the SOAP action and element names from the attribute on this method and
            ' serializes the array in order, so the array order must match the parameter order the
            ' service expects. A SOAP fault surfaces as a SoapException, and a transport failure
            ' as a WebException.
            Dim results() As Object = Me.Invoke("CallPDFAllowLogin", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName})
            ' The wrapped response holds one element, PDFAllowLoginResult, which arrives as the
            ' single entry of the results array.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CallPDFAllowLoginAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String)
            ' Delegates to the overload below with no user state.
            Me.CallPDFAllowLoginAsync(wProductName, wProductVersion, wLicenseKey, wOS, wComputerName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CallPDFAllowLoginAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String, ByVal userState As Object)
            ' Lazily binds the completion callback so the delegate is allocated only once per
            ' proxy.
            If (Me.CallPDFAllowLoginOperationCompleted Is Nothing) Then
                Me.CallPDFAllowLoginOperationCompleted = AddressOf Me.OnCallPDFAllowLoginOperationCompleted
            End If
            ' Returns immediately. The callback runs later through the synchronization context
            ' captured when the call started, so handlers attached from a UI thread run on that
            ' thread.
            Me.InvokeAsync("CallPDFAllowLogin", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName}, Me.CallPDFAllowLoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnCallPDFAllowLoginOperationCompleted(ByVal arg As Object)
            ' CallPDFAllowLoginCompletedEvent is the hidden field Visual Basic creates behind the
            ' event. Testing it skips the cast and allocation when no handler is attached.
            If (Not (Me.CallPDFAllowLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' When the call failed or was cancelled, Results may be empty. The args object
                ' keeps it anyway, and its Result property throws before reading it.
                RaiseEvent CallPDFAllowLoginCompleted(Me, New CallPDFAllowLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/PDFAllowLoginACTVersion", RequestNamespace:="http://licensing.example/", ResponseNamespace:="http://licensing.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PDFAllowLoginACTVersion(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wACTVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String) As String
            ' Same flow as CallPDFAllowLogin but with six arguments, wACTVersion third. Reordering
            ' the method's parameters changes the request body.
            Dim results() As Object = Me.Invoke("PDFAllowLoginACTVersion", New Object() {wProductName, wProductVersion, wACTVersion, wLicenseKey, wOS, wComputerName})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PDFAllowLoginACTVersionAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wACTVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String)
            ' Forwards with no user state to the full overload.
            Me.PDFAllowLoginACTVersionAsync(wProductName, wProductVersion, wACTVersion, wLicenseKey, wOS, wComputerName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PDFAllowLoginACTVersionAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wACTVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String, ByVal userState As Object)
            ' Cached callback, created on first use as for the other operations.
            If (Me.PDFAllowLoginACTVersionOperationCompleted Is Nothing) Then
                Me.PDFAllowLoginACTVersionOperationCompleted = AddressOf Me.OnPDFAllowLoginACTVersionOperationCompleted
            End If
            ' Passes the six arguments in the same order as the synchronous method, so the two
            ' paths send identical requests.
            Me.InvokeAsync("PDFAllowLoginACTVersion", New Object() {wProductName, wProductVersion, wACTVersion, wLicenseKey, wOS, wComputerName}, Me.PDFAllowLoginACTVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OnPDFAllowLoginACTVersionOperationCompleted(ByVal arg As Object)
            ' Raises the event only when a handler is attached, and wraps the base completion data
            ' in this operation's own args type.
            If (Not (Me.PDFAllowLoginACTVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PDFAllowLoginACTVersionCompleted(Me, New PDFAllowLoginACTVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/PDFIsTerminalServer", RequestNamespace:="http://licensing.example/", ResponseNamespace:="http://licensing.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PDFIsTerminalServer(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String) As String
            ' Sends the five shared arguments to the PDFIsTerminalServer operation and returns the
            ' first response element as a String.
            Dim results() As Object = Me.Invoke("PDFIsTerminalServer", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PDFIsTerminalServerAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String)
            ' Forwards with no user state.
            Me.PDFIsTerminalServerAsync(wProductName, wProductVersion, wLicenseKey, wOS, wComputerName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PDFIsTerminalServerAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String, ByVal userState As Object)
            ' Binds the completion callback on first use.
            If (Me.PDFIsTerminalServerOperationCompleted Is Nothing) Then
                Me.PDFIsTerminalServerOperationCompleted = AddressOf Me.OnPDFIsTerminalServerOperationCompleted
            End If
            ' The operation name given to InvokeAsync must be this proxy's method name, because
            ' the base class uses it to find the SOAP attribute.
            Me.InvokeAsync("PDFIsTerminalServer", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName}, Me.PDFIsTerminalServerOperationCompleted, userState)
        End Sub
        
        Private Sub OnPDFIsTerminalServerOperationCompleted(ByVal arg As Object)
            ' Checks the backing event field before casting the completion data.
            If (Not (Me.PDFIsTerminalServerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PDFIsTerminalServerCompleted(Me, New PDFIsTerminalServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/PDFTerminalServerCount", RequestNamespace:="http://licensing.example/", ResponseNamespace:="http://licensing.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PDFTerminalServerCount(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String) As String
            ' Same call shape as PDFIsTerminalServer, but aimed at the PDFTerminalServerCount
            ' operation. Its result is also returned as a String, so any count has to be parsed by
            ' the caller.
            Dim results() As Object = Me.Invoke("PDFTerminalServerCount", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PDFTerminalServerCountAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String)
            ' Forwards with no user state.
            Me.PDFTerminalServerCountAsync(wProductName, wProductVersion, wLicenseKey, wOS, wComputerName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PDFTerminalServerCountAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String, ByVal userState As Object)
            ' Binds the completion callback on first use.
            If (Me.PDFTerminalServerCountOperationCompleted Is Nothing) Then
                Me.PDFTerminalServerCountOperationCompleted = AddressOf Me.OnPDFTerminalServerCountOperationCompleted
            End If
            ' Starts the request and returns without waiting; the result arrives through
            ' PDFTerminalServerCountCompleted.
            Me.InvokeAsync("PDFTerminalServerCount", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName}, Me.PDFTerminalServerCountOperationCompleted, userState)
        End Sub
        
        Private Sub OnPDFTerminalServerCountOperationCompleted(ByVal arg As Object)
            ' Raises the event only if something is subscribed.
            If (Not (Me.PDFTerminalServerCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PDFTerminalServerCountCompleted(Me, New PDFTerminalServerCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/PDFExtendDemo", RequestNamespace:="http://licensing.example/", ResponseNamespace:="http://licensing.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PDFExtendDemo(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String) As String
            ' Sends the five shared arguments to PDFExtendDemo and returns the first response
            ' element as a String.
            Dim results() As Object = Me.Invoke("PDFExtendDemo", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PDFExtendDemoAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String)
            ' Forwards with no user state.
            Me.PDFExtendDemoAsync(wProductName, wProductVersion, wLicenseKey, wOS, wComputerName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PDFExtendDemoAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String, ByVal userState As Object)
            ' Binds the completion callback on first use.
            If (Me.PDFExtendDemoOperationCompleted Is Nothing) Then
                Me.PDFExtendDemoOperationCompleted = AddressOf Me.OnPDFExtendDemoOperationCompleted
            End If
            ' The completion is routed to OnPDFExtendDemoOperationCompleted through the cached
            ' delegate.
            Me.InvokeAsync("PDFExtendDemo", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName}, Me.PDFExtendDemoOperationCompleted, userState)
        End Sub
        
        Private Sub OnPDFExtendDemoOperationCompleted(ByVal arg As Object)
            ' Builds the args and raises the event only if there is a subscriber.
            If (Not (Me.PDFExtendDemoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PDFExtendDemoCompleted(Me, New PDFExtendDemoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending call whose user state matches. The corresponding Completed event
            ' then reports Cancelled, and its Result throws.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Despite the name, the test looks only at host and port: it returns True for the literal
        ''' host localhost (any letter case) on a port of 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing is treated as not local, so credentials stay unchanged when no URL was set.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL makes this constructor throw, and the exception escapes
            ' from the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CallPDFAllowLoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw response array handed over by the proxy; only its first entry is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend visibility limits construction to this assembly, where the proxy's completion
        ''' callback creates it.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws a TargetInvocationException wrapping the call's error if one occurred, or
                ' an InvalidOperationException if the call was cancelled, before the results are
                ' touched.
                Me.RaiseExceptionIfNecessary
                ' Reached only on success, when the first entry holds the PDFAllowLoginResult
                ' value.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PDFAllowLoginACTVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The response array from PDFAllowLoginACTVersion.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Rethrows the stored error or cancellation first, so a failed call never reaches
                ' the array read below.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PDFIsTerminalServerCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The response array from PDFIsTerminalServer.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Reading Result after a failure throws rather than returning Nothing.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PDFTerminalServerCountCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The response array from PDFTerminalServerCount.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Check for error or cancellation before reading the response value.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PDFExtendDemoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The response array from PDFExtendDemo.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Rethrows any stored error or cancellation; otherwise the first response entry is
                ' returned as a String.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
