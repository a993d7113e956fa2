' The start: the host program's part of a session, as a plain stand-in for the CRM program. It opens
' the stand-in database (a working copy made from the seed on the first start) and its workgroup
' folder, opens the host window, logs the user on, loads the plug-in and switches to the Contact
' Detail view; closing the window logs off and unloads the plug-in.
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Act.Framework
Imports Act.UI

Public Module Host

    ''' <summary>Arguments: the user's logon name (default: the first administrator).</summary>
    <STAThread>
    Public Sub Main(ByVal args As String())
        Application.Run(Start(If(args.Length > 0, args(0), Nothing), If(Environment.GetEnvironmentVariable("ACTHOST_DATA"), "data")))
    End Sub

    Public Function Start(ByVal userLogOn As String, ByVal dataFolder As String) As ActApplication
        ' Every Windows has this key and Mono's registry starts without it; the plug-in's trial reads it.
        Registry.LocalMachine.CreateSubKey("Software\Microsoft\Windows\Currentversion").Close()

        dataFolder = Path.GetFullPath(dataFolder)
        Dim database As String = Path.Combine(dataFolder, "crm.xml")
        Dim workgroup As String = Path.Combine(dataFolder, "Workgroup")
        Directory.CreateDirectory(Path.Combine(workgroup, "Templates"))
        If Not File.Exists(database) Then File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "seed.xml"), database)
        If Environment.GetEnvironmentVariable("OUTLOOK_ROOT") Is Nothing Then
            Environment.SetEnvironmentVariable("OUTLOOK_ROOT", Path.Combine(dataFolder, "Outlook"))
        End If

        Dim framework As New ActFramework
        framework.LogOn(database, workgroup, userLogOn)
        Dim app As ActApplication = ActApplication.Create(framework)
        Dim plugin As IPlugin = New DalveTor.clsDalveTor
        plugin.OnLoad(app)
        app.Show()
        app.LogOn()
        app.ShowView("Contact Detail")
        AddHandler app.FormClosed, Sub()
                                       app.LogOff()
                                       plugin.OnUnLoad()
                                   End Sub
        Return app
    End Function

End Module
