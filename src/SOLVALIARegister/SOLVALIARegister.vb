' A SOAP client for a registration web service that has one operation, PluginInstalled, which
' sends twenty-two values and returns a Boolean. The synchronous call goes through Invoke and
' reads the first result. The asynchronous call goes through InvokeAsync with a callback that is
' cached after first use. When the call finishes, that callback raises PluginInstalledCompleted
' with a PluginInstalledCompletedEventArgs that wraps the raw result array. Url and
' UseDefaultCredentials shadow the base members to track whether credentials were chosen by the
' caller, so that moving from a local endpoint to a remote one drops default credentials that were
' only switched on automatically.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SOLVALIARegister

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="RegistrationSoap", [Namespace]:="http://register.vendor.example/")>  _
    Public Class Registration
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Assigned on the first asynchronous call and reused after that. InvokeAsync uses it to
        ''' route completion into OnPluginInstalledOperationCompleted.
        ''' </summary>
        Private PluginInstalledOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' The Url setter reads this flag. While it is False, a move to a non-local URL turns
        ''' default credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        '''<remarks/>
        Public Sub New()
            MyBase.New()
            ' This assignment goes through the shadowing Url setter below, not straight to the
            ' base property.
            Me.Url = "http://register.vendor.example/plugin/Registration.asmx"
            ' Default credentials are switched on automatically only for a localhost endpoint on
            ' port 1024 or higher. The flag stays False, so a later change to a remote URL can
            ' undo it. The URL above uses the default port 80 and is not localhost, so the Else
            ' branch runs.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Example: the current URL is localhost port 8080 with credentials set
                ' automatically, and the new URL is remote, so credentials are turned off before
                ' switching. If the caller set them explicitly, they are kept.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag is not set by this
                    ' reset.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property

        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Any assignment marks the setting as explicit, including False, so later Url
                ' changes leave it alone.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        '''<remarks/>
        Public Event PluginInstalledCompleted As PluginInstalledCompletedEventHandler

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://register.vendor.example/PluginInstalled", RequestNamespace:="http://register.vendor.example/", ResponseNamespace:="http://register.vendor.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PluginInstalled(ByVal wProductName As String, ByVal wProductVersion As String,  _
                    ByVal wACTVersion As String, ByVal wACTUserName As String, ByVal wCompany As String,  _
                    ByVal wFirstName As String, ByVal wLastName As String, ByVal wAddress1 As String, ByVal wAddress2 As String,  _
                    ByVal wAddress3 As String, ByVal wCity As String, ByVal wState As String, ByVal wZip As String,  _
                    ByVal wCountry As String, ByVal wComputerName As String, ByVal wEmailAddress As String, ByVal wWebAddress As String,  _
                    ByVal wPhone As String, ByVal wFax As String, ByVal wInstallDate As Long, ByVal wClassification As String,  _
                    ByVal wDatabaseName As String) As Boolean
            ' Arguments are serialized in this order as the operation's parameters. results(0)
            ' holds the return value, and CType converts it to Boolean.
            Dim results() As Object = Me.Invoke("PluginInstalled", New Object() {wProductName, wProductVersion, wACTVersion, wACTUserName, wCompany, wFirstName, wLastName, wAddress1, wAddress2, wAddress3, wCity, wState, wZip, wCountry, wComputerName, wEmailAddress, wWebAddress, wPhone, wFax, wInstallDate, wClassification, wDatabaseName})
            Return CType(results(0),Boolean)
        End Function

        '''<remarks/>
        Public Overloads Sub PluginInstalledAsync(ByVal wProductName As String, ByVal wProductVersion As String,  _
                    ByVal wACTVersion As String, ByVal wACTUserName As String, ByVal wCompany As String,  _
                    ByVal wFirstName As String, ByVal wLastName As String, ByVal wAddress1 As String, ByVal wAddress2 As String,  _
                    ByVal wAddress3 As String, ByVal wCity As String, ByVal wState As String, ByVal wZip As String,  _
                    ByVal wCountry As String, ByVal wComputerName As String, ByVal wEmailAddress As String, ByVal wWebAddress As String,  _
                    ByVal wPhone As String, ByVal wFax As String, ByVal wInstallDate As Long, ByVal wClassification As String,  _
                    ByVal wDatabaseName As String)
            Me.PluginInstalledAsync(wProductName, wProductVersion, wACTVersion, wACTUserName, wCompany, wFirstName, wLastName, wAddress1, wAddress2, wAddress3, wCity, wState, wZip, wCountry, wComputerName, wEmailAddress, wWebAddress, wPhone, wFax, wInstallDate, wClassification, wDatabaseName, Nothing)
        End Sub

        '''<remarks/>
        Public Overloads Sub PluginInstalledAsync(ByVal wProductName As String, ByVal wProductVersion As String,  _
                    ByVal wACTVersion As String, ByVal wACTUserName As String, ByVal wCompany As String,  _
                    ByVal wFirstName As String, ByVal wLastName As String, ByVal wAddress1 As String, ByVal wAddress2 As String,  _
                    ByVal wAddress3 As String, ByVal wCity As String, ByVal wState As String, ByVal wZip As String,  _
                    ByVal wCountry As String, ByVal wComputerName As String, ByVal wEmailAddress As String, ByVal wWebAddress As String,  _
                    ByVal wPhone As String, ByVal wFax As String, ByVal wInstallDate As Long, ByVal wClassification As String,  _
                    ByVal wDatabaseName As String, ByVal userState As Object)
            ' The delegate is created only once and then reused for every later asynchronous call.
            If (Me.PluginInstalledOperationCompleted Is Nothing) Then
                Me.PluginInstalledOperationCompleted = AddressOf Me.OnPluginInstalledOperationCompleted
            End If
            ' Returns at once. userState travels through to the completion event and is the key
            ' that CancelAsync uses.
            Me.InvokeAsync("PluginInstalled", New Object() {wProductName, wProductVersion, wACTVersion, wACTUserName, wCompany, wFirstName, wLastName, wAddress1, wAddress2, wAddress3, wCity, wState, wZip, wCountry, wComputerName, wEmailAddress, wWebAddress, wPhone, wFax, wInstallDate, wClassification, wDatabaseName}, Me.PluginInstalledOperationCompleted, userState)
        End Sub

        Private Sub OnPluginInstalledOperationCompleted(ByVal arg As Object)
            ' PluginInstalledCompletedEvent is the backing field VB creates for the event. When
            ' there are no subscribers, the result is dropped.
            If (Not (Me.PluginInstalledCompletedEvent) Is Nothing) Then
                ' The base class passes an InvokeCompletedEventArgs that carries the results, the
                ' error, the cancel state and userState.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PluginInstalledCompleted(Me, New PluginInstalledCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending asynchronous call whose userState matches.
            MyBase.CancelAsync(userState)
        End Sub

        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or an empty URL counts as not local, so no Uri is built from it.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Constructing a Uri throws UriFormatException for a relative or malformed string.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: localhost at port 8080 gives True, with the host compared
            ' case-insensitively. localhost with no port uses port 80 and gives False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")>  _
    Public Delegate Sub PluginInstalledCompletedEventHandler(ByVal sender As Object, ByVal e As PluginInstalledCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class PluginInstalledCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The raw response array. Index 0 holds the Boolean result.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly, such as Registration's completion callback,
        ''' builds these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws if the call failed or was cancelled, so a caller never reads a result
                ' that was not produced.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

End Namespace
