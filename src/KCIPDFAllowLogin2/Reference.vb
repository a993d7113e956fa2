' A SOAP client proxy, built on SoapHttpClientProtocol, for a remote service with five operations.
' Each operation takes product name, product version, license key, OS and computer name strings
' (one also takes a second version string) and returns one string. Each has a blocking method that
' calls Invoke and casts the first result, and two Async overloads that call InvokeAsync with a
' callback created on first use; that callback wraps the completion data in a typed event-args
' class and raises the matching Completed event. The constructor reads the endpoint from
' application settings, and the shadowed Url and UseDefaultCredentials properties share a flag
' that decides whether leaving a localhost endpoint switches default credentials off.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace KCIPDFAllowLogin2

    ''' <summary>
    ''' The binding attribute ties every operation below to one SOAP binding and XML namespace; each
    ''' method's SoapDocumentMethod attribute supplies its action and element names.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PDFAllowLoginSoap", [Namespace]:="http://register.vendor.example/")>  _
    Public Class PDFAllowLogin
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Completion delegates, one per operation, each created on the first async call of its
        ''' operation and reused for the life of the instance.
        ''' </summary>
        Private CallPDFAllowLoginOperationCompleted As System.Threading.SendOrPostCallback

        Private PDFAllowLoginACTVersionOperationCompleted As System.Threading.SendOrPostCallback

        Private PDFIsTerminalServerOperationCompleted As System.Threading.SendOrPostCallback

        Private PDFTerminalServerCountOperationCompleted As System.Threading.SendOrPostCallback

        Private PDFExtendDemoOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' True once credentials have been chosen by a caller, or whenever the constructor's
        ''' endpoint is not local; only while it is False does the Url setter reset default
        ''' credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' The endpoint is taken from settings before any credential decision, because that
        ''' decision depends on the URL.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assignment runs through the shadowed Url setter below, not straight into the
            ' base property.
            Me.Url = Global.DalveTor.My.MySettings.Default.DalveTor_KCIPDFAllowLogin2_PDFAllowLogin
            ' For a localhost endpoint on a port of 1024 or higher, default credentials are turned
            ' on. Setting them through the shadowed property marks the flag True, so the next line
            ' must come after it to put the flag back to False.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other endpoint the flag is set at once, so later Url changes never touch
                ' credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Example: built with a localhost URL on port 8080, the proxy has default
                ' credentials on and the flag False; setting Url to a remote host meets all three
                ' tests, so credentials go off. If a caller had set UseDefaultCredentials itself,
                ' the flag is True and its choice is kept.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Any assignment through this property counts as an explicit choice and stops the Url
        ''' setter from changing credentials later.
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
        ''' Each event is raised only from its operation's completion handler, and only for calls
        ''' started through the Async overloads; the blocking methods never raise them.
        ''' </summary>
        Public Event CallPDFAllowLoginCompleted As CallPDFAllowLoginCompletedEventHandler

        Public Event PDFAllowLoginACTVersionCompleted As PDFAllowLoginACTVersionCompletedEventHandler

        Public Event PDFIsTerminalServerCompleted As PDFIsTerminalServerCompletedEventHandler

        Public Event PDFTerminalServerCountCompleted As PDFTerminalServerCountCompletedEventHandler

        Public Event PDFExtendDemoCompleted As PDFExtendDemoCompletedEventHandler

        ''' <summary>
        ''' The proxy method is named CallPDFAllowLogin, but the request and response elements keep
        ''' the service's names, and the return value is read from the PDFAllowLoginResult element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://register.vendor.example/PDFAllowLogin", RequestElementName:="PDFAllowLogin", RequestNamespace:="http://register.vendor.example/", ResponseElementName:="PDFAllowLoginResponse", ResponseNamespace:="http://register.vendor.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CallPDFAllowLogin(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String) As <System.Xml.Serialization.XmlElementAttribute("PDFAllowLoginResult")> String
            ' The first argument to Invoke must match this proxy method's name so its SOAP
            ' attributes are found, and the array order must follow the parameter order, because
            ' it is serialized in that order.
            Dim results() As Object = Me.Invoke("CallPDFAllowLogin", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName})
            ' Index 0 holds the operation's return value; a SOAP fault or transport error surfaces
            ' as an exception from Invoke, before this line runs.
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Convenience overload that starts the call with no user state.
        ''' </summary>
        Public Overloads Sub CallPDFAllowLoginAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String)
            Me.CallPDFAllowLoginAsync(wProductName, wProductVersion, wLicenseKey, wOS, wComputerName, Nothing)
        End Sub

        ''' <summary>
        ''' The userState object is handed back in the event args and is the key CancelAsync uses to
        ''' find this call.
        ''' </summary>
        Public Overloads Sub CallPDFAllowLoginAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String, ByVal userState As Object)
            ' Lazy creation means one delegate per instance, however many calls are started.
            If (Me.CallPDFAllowLoginOperationCompleted Is Nothing) Then
                Me.CallPDFAllowLoginOperationCompleted = AddressOf Me.OnCallPDFAllowLoginOperationCompleted
            End If
            ' InvokeAsync returns at once; when the call ends, the library posts the stored
            ' callback with an InvokeCompletedEventArgs.
            Me.InvokeAsync("CallPDFAllowLogin", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName}, Me.CallPDFAllowLoginOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' If no handler is attached, the result and any error of the call are dropped without
        ''' notice.
        ''' </summary>
        Private Sub OnCallPDFAllowLoginOperationCompleted(ByVal arg As Object)
            If (Not (Me.CallPDFAllowLoginCompletedEvent) Is Nothing) Then
                ' The library always passes InvokeCompletedEventArgs here, so the cast holds.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args carry the raw results array; errors and cancellation are only
                ' rethrown when a handler reads Result.
                RaiseEvent CallPDFAllowLoginCompleted(Me, New CallPDFAllowLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Unlike the other operations, the request takes six strings, with the extra version
        ''' string in third position on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://register.vendor.example/PDFAllowLoginACTVersion", RequestNamespace:="http://register.vendor.example/", ResponseNamespace:="http://register.vendor.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PDFAllowLoginACTVersion(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wACTVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String) As String
            ' Array order must match the signature, with wACTVersion third.
            Dim results() As Object = Me.Invoke("PDFAllowLoginACTVersion", New Object() {wProductName, wProductVersion, wACTVersion, wLicenseKey, wOS, wComputerName})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub PDFAllowLoginACTVersionAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wACTVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String)
            ' Starts the six-argument call with no user state.
            Me.PDFAllowLoginACTVersionAsync(wProductName, wProductVersion, wACTVersion, wLicenseKey, wOS, wComputerName, Nothing)
        End Sub

        Public Overloads Sub PDFAllowLoginACTVersionAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wACTVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String, ByVal userState As Object)
            ' Created once and reused by later calls of this operation.
            If (Me.PDFAllowLoginACTVersionOperationCompleted Is Nothing) Then
                Me.PDFAllowLoginACTVersionOperationCompleted = AddressOf Me.OnPDFAllowLoginACTVersionOperationCompleted
            End If
            Me.InvokeAsync("PDFAllowLoginACTVersion", New Object() {wProductName, wProductVersion, wACTVersion, wLicenseKey, wOS, wComputerName}, Me.PDFAllowLoginACTVersionOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises PDFAllowLoginACTVersionCompleted only when a handler is attached; otherwise the
        ''' outcome is discarded.
        ''' </summary>
        Private Sub OnPDFAllowLoginACTVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.PDFAllowLoginACTVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PDFAllowLoginACTVersionCompleted(Me, New PDFAllowLoginACTVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same five-string request shape as CallPDFAllowLogin, sent under its own action and
        ''' element names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://register.vendor.example/PDFIsTerminalServer", RequestNamespace:="http://register.vendor.example/", ResponseNamespace:="http://register.vendor.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PDFIsTerminalServer(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String) As String
            ' The reply is returned as text; the caller must read its meaning from that string.
            Dim results() As Object = Me.Invoke("PDFIsTerminalServer", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub PDFIsTerminalServerAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String)
            Me.PDFIsTerminalServerAsync(wProductName, wProductVersion, wLicenseKey, wOS, wComputerName, Nothing)
        End Sub

        ''' <summary>
        ''' Starts the call without blocking; completion arrives through
        ''' PDFIsTerminalServerCompleted.
        ''' </summary>
        Public Overloads Sub PDFIsTerminalServerAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String, ByVal userState As Object)
            If (Me.PDFIsTerminalServerOperationCompleted Is Nothing) Then
                Me.PDFIsTerminalServerOperationCompleted = AddressOf Me.OnPDFIsTerminalServerOperationCompleted
            End If
            Me.InvokeAsync("PDFIsTerminalServer", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName}, Me.PDFIsTerminalServerOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Converts the library's completion data into PDFIsTerminalServerCompletedEventArgs for
        ''' handlers.
        ''' </summary>
        Private Sub OnPDFIsTerminalServerOperationCompleted(ByVal arg As Object)
            If (Not (Me.PDFIsTerminalServerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PDFIsTerminalServerCompleted(Me, New PDFIsTerminalServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same request shape as the other five-string operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://register.vendor.example/PDFTerminalServerCount", RequestNamespace:="http://register.vendor.example/", ResponseNamespace:="http://register.vendor.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PDFTerminalServerCount(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String) As String
            ' The reply arrives as a string even where it may hold a number, so any numeric
            ' parsing is left to the caller.
            Dim results() As Object = Me.Invoke("PDFTerminalServerCount", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub PDFTerminalServerCountAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String)
            Me.PDFTerminalServerCountAsync(wProductName, wProductVersion, wLicenseKey, wOS, wComputerName, Nothing)
        End Sub

        ''' <summary>
        ''' Starts the call without blocking; completion arrives through
        ''' PDFTerminalServerCountCompleted.
        ''' </summary>
        Public Overloads Sub PDFTerminalServerCountAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String, ByVal userState As Object)
            If (Me.PDFTerminalServerCountOperationCompleted Is Nothing) Then
                Me.PDFTerminalServerCountOperationCompleted = AddressOf Me.OnPDFTerminalServerCountOperationCompleted
            End If
            Me.InvokeAsync("PDFTerminalServerCount", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName}, Me.PDFTerminalServerCountOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises PDFTerminalServerCountCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnPDFTerminalServerCountOperationCompleted(ByVal arg As Object)
            If (Not (Me.PDFTerminalServerCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PDFTerminalServerCountCompleted(Me, New PDFTerminalServerCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same five-string request shape as the other operations, under its own action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://register.vendor.example/PDFExtendDemo", RequestNamespace:="http://register.vendor.example/", ResponseNamespace:="http://register.vendor.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PDFExtendDemo(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String) As String
            ' Argument order must match the parameter list.
            Dim results() As Object = Me.Invoke("PDFExtendDemo", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName})
            Return CType(results(0),String)
        End Function

        Public Overloads Sub PDFExtendDemoAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String)
            Me.PDFExtendDemoAsync(wProductName, wProductVersion, wLicenseKey, wOS, wComputerName, Nothing)
        End Sub

        ''' <summary>
        ''' Starts the call without blocking; completion arrives through PDFExtendDemoCompleted.
        ''' </summary>
        Public Overloads Sub PDFExtendDemoAsync(ByVal wProductName As String, ByVal wProductVersion As String, ByVal wLicenseKey As String, ByVal wOS As String, ByVal wComputerName As String, ByVal userState As Object)
            If (Me.PDFExtendDemoOperationCompleted Is Nothing) Then
                Me.PDFExtendDemoOperationCompleted = AddressOf Me.OnPDFExtendDemoOperationCompleted
            End If
            Me.InvokeAsync("PDFExtendDemo", New Object() {wProductName, wProductVersion, wLicenseKey, wOS, wComputerName}, Me.PDFExtendDemoOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises PDFExtendDemoCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnPDFExtendDemoOperationCompleted(ByVal arg As Object)
            If (Not (Me.PDFExtendDemoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PDFExtendDemoCompleted(Me, New PDFExtendDemoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Forwards to the base class; userState must be the same object passed to an Async
        ''' overload for that call to be found and cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Returns True only when the host is named localhost, in any letter case, and the port is
        ''' 1024 or higher. Example: a localhost URL on port 80 gives False and one on port 8080
        ''' gives True; a numeric loopback address gives False because the host is compared by name.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A string that is not an absolute URI makes this constructor throw, so both the
            ' constructor and the Url setter fail before the new URL is stored.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    ''' <summary>
    ''' Completion data for the CallPDFAllowLogin operation, handed to CallPDFAllowLoginCompleted
    ''' handlers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CallPDFAllowLoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The raw array from the SOAP call, with the operation's return value at index 0.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so handlers receive instances but cannot create them; error, cancel flag and
        ''' user state go to the base class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Read only after checking the base Error and Cancelled properties, or be ready for the
        ''' exception described next.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed or was cancelled, so the array is read only after a
                ' successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for the PDFAllowLoginACTVersion operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PDFAllowLoginACTVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the returned values; index 0 is the operation's string result.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Rethrows a failure or cancellation before reading the result.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for the PDFIsTerminalServer operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PDFIsTerminalServerCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the returned values; index 0 is the operation's string result.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Rethrows a failure or cancellation before reading the result.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for the PDFTerminalServerCount operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PDFTerminalServerCountCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the returned values; index 0 is the operation's string result.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Returns the count as the string the service sent, after the same failure and
        ''' cancellation check.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Completion data for the PDFExtendDemo operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PDFExtendDemoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the returned values; index 0 is the operation's string result.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Rethrows a failure or cancellation before reading the result.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

End Namespace
