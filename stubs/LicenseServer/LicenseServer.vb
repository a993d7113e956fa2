' LicenseServer: a stand-in for the vendor's three SOAP licence web services (KCIPDFAllowLogin.PDFAllowLogin,
' KCIPDFAllowLogin2.PDFAllowLogin and SOLVALIAAuthorize.Authorize) that ALWAYS REFUSES. It answers each
' operation of the plug-in's proxies with a SOAP 1.1 response carrying a refusal: false for HasOpenLicense,
' "0" for ActivateLicense and ActivateLicense2, and "False" for every PDFAllowLogin operation. The operation
' is read from the request's body (its first element) and must agree with the SOAPAction header; any other
' request gets a SOAP fault. It listens on http://localhost:8731/ (the addresses in My.Settings).
' In-process: Using LicenseServer.Start() ... End Using. From the command line: mono LicenseServer.exe.
Imports System
Imports System.Net
Imports System.Security
Imports System.Text
Imports System.Threading
Imports System.Xml

Public NotInheritable Class LicenseServer
    Implements IDisposable

    Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly listener As New HttpListener()

    Public Shared Sub Main()
        Using server As LicenseServer = Start()
            Console.WriteLine("Licence stand-in (always refuses) listening on http://localhost:8731/ - press Enter to stop.")
            ' Without a console to read from (standard input closed), run until killed.
            If Console.ReadLine() Is Nothing Then Thread.Sleep(Timeout.Infinite)
        End Using
    End Sub

    Public Shared Function Start(Optional prefix As String = "http://localhost:8731/") As LicenseServer
        Dim server As New LicenseServer()
        server.listener.Prefixes.Add(prefix)
        server.listener.Start()
        Dim loopThread As New Thread(AddressOf server.Serve)
        loopThread.IsBackground = True
        loopThread.Start()
        Return server
    End Function

    Public Sub [Stop]()
        listener.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
    End Sub

    ' The refusal each service gives for each of its operations; Nothing for an unknown operation.
    Private Shared Function Refusal(ns As String, operation As String) As String
        Select Case ns & operation
            Case "http://register.example/HasOpenLicense"
                Return "false"
            Case "http://register.example/ActivateLicense", "http://register.example/ActivateLicense2"
                Return "0"
        End Select
        If ns = "http://licensing.example/" OrElse ns = "http://register.vendor.example/" Then
            Select Case operation
                Case "PDFAllowLogin", "PDFAllowLoginACTVersion", "PDFIsTerminalServer", "PDFTerminalServerCount", "PDFExtendDemo"
                    Return "False"
            End Select
        End If
        Return Nothing
    End Function

    Private Sub Serve()
        Do
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As Exception ' the listener was stopped
                Return
            End Try
            Try
                Answer(context)
            Catch ex As Exception
                context.Response.Abort()
            End Try
        Loop
    End Sub

    Private Shared Sub Answer(context As HttpListenerContext)
        Dim operation As String = "", ns As String = "", result As String = Nothing
        Try
            Dim doc As New XmlDocument()
            doc.Load(context.Request.InputStream)
            Dim body As XmlElement = doc.DocumentElement.Item("Body", SoapNs)
            Dim request As XmlNode = If(body Is Nothing, Nothing, body.SelectSingleNode("*"))
            If request IsNot Nothing Then
                operation = request.LocalName
                ns = request.NamespaceURI
                If (ns & operation) = If(context.Request.Headers("SOAPAction"), "").Trim(""""c) Then result = Refusal(ns, operation)
            End If
        Catch ex As XmlException
            ' not XML: answered with a fault below
        End Try

        Dim inner As String
        If result IsNot Nothing Then
            inner = "<" & operation & "Response xmlns=""" & ns & """><" & operation & "Result>" & result &
                    "</" & operation & "Result></" & operation & "Response>"
        Else
            context.Response.StatusCode = 500
            inner = "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>No such operation (body and SOAPAction must name one): " &
                    SecurityElement.Escape(ns & operation) & "</faultstring></soap:Fault>"
        End If
        Dim bytes As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<soap:Envelope xmlns:soap=""" & SoapNs & """><soap:Body>" & inner & "</soap:Body></soap:Envelope>")
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub
End Class
