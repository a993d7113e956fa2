Imports Microsoft.Win32

''' <summary>
''' Licensing jobs: the 15-day trial the code starts itself, About and unlock, the start-up splash
''' and the refusing licence services. Tests that change InstallDate put back what they found.
''' </summary>
Public Class LicenseTests
    ''' <summary>
    ''' InstallDate is read and written in both of these keys under HKEY_LOCAL_MACHINE, so the
    ''' helpers always walk both; index 1 is the plug-in's own key.
    ''' </summary>
    Private Shared ReadOnly Keys As String() = {"Software\Microsoft\Windows\Currentversion", "Software\SOLVALIA\PDFMerge"}
    ''' <summary>
    ''' Ask is the first question of each unlock attempt; glb is the first argument passed to each
    ''' licence service call below.
    ''' </summary>
    Private Const Ask As String = "Do you have your email address and license No?", glb As String = "DalveTor"

    ''' <summary>Runs body, then puts InstallDate back in both keys as found (absent: deleted).</summary>
    Private Shared Sub KeepingInstallDate(ByVal body As Action)
        ' Saves each key's InstallDate together with its registry value kind, or Nothing when the
        ' key or the value is missing. key?. covers a key that does not exist.
        Dim found = Keys.Select(Function(k)
                                    Using key = Registry.LocalMachine.OpenSubKey(k)
                                        Return If(key?.GetValue("InstallDate") Is Nothing, Nothing, Tuple.Create(key.GetValue("InstallDate"), key.GetValueKind("InstallDate")))
                                    End Using
                                End Function).ToArray()
        ' Finally puts the values back even when an assertion in body fails, so one test's dates
        ' never reach the next.
        Try
            body()
        Finally
            For i As Integer = 0 To Keys.Length - 1
                Using key = Registry.LocalMachine.CreateSubKey(Keys(i))
                    ' CreateSubKey opens the key or makes it. DeleteValue with False does not
                    ' throw when there is nothing to delete, and the saved kind restores the value
                    ' with its original type.
                    If found(i) Is Nothing Then key.DeleteValue("InstallDate", False) Else key.SetValue("InstallDate", found(i).Item1, found(i).Item2)
                End Using
            Next
        End Try
    End Sub

    ''' <summary>Sets InstallDate (yyyyMMdd) in both keys; Nothing deletes it.</summary>
    Private Shared Sub SetInstallDate(ByVal value As String)
        For Each k In Keys
            Using key = Registry.LocalMachine.CreateSubKey(k)
                ' A String value is written with the string kind; Nothing removes the value, as on
                ' a machine where the plug-in never ran.
                If value Is Nothing Then key.DeleteValue("InstallDate", False) Else key.SetValue("InstallDate", value)
            End Using
        Next
    End Sub

    Private Shared Function InstallDates() As String()
        ' Returns one date per key, in Keys order.
        Return Keys.Select(Function(k) CStr(Registry.LocalMachine.OpenSubKey(k).GetValue("InstallDate"))).ToArray()
    End Function

    ''' <summary>Sets the plug-in up with Load Enhancement (and Show Splash Screen) ticked, as a user does.</summary>
    Private Shared Sub Enable(ByVal s As Session, Optional ByVal splash As Boolean = False)
        ' The callback ticks the boxes on the Setup form before setup saves it, as a user would.
        s.SetUpPlugin(Sub(f)
                          f.cbLoadEnhancement.Checked = True
                          f.cbShowSplashScreen.Checked = splash
                      End Sub)
    End Sub

    ''' <summary>Opens PDF Merge and leaves it with Exit.</summary>
    Private Shared Sub OpenPdfMerge(ByVal s As Session, ByVal d As Dialogs)
        ' The handler is registered before the click; PDF Merge must actually open for it to run,
        ' and Exit closes it.
        d.OnForm(Of frmPDFMerge)(Sub(f) f.btnExit.PerformClick())
        s.Click("Write", "PDF Merge")
    End Sub

    <Fact>
    Public Sub FirstStartWritesTodayAndPdfMergeOpensInTheTrial()
        ' Prepare deletes InstallDate before the session starts, so the start itself writes
        ' today's date as yyyyMMdd into both keys.
        KeepingInstallDate(Sub() Session.Run(Sub(s)
                                                 Dim today As String = Format(Now, "yyyyMMdd")
                                                 Assert.Equal({today, today}, InstallDates())
                                                 Enable(s)
                                                 Using d As New Dialogs
                                                     OpenPdfMerge(s, d)
                                                     d.AssertDone()
                                                     ' Inside the trial, PDF Merge opens with no message
                                                     ' at all.
                                                     Assert.Empty(d.Messages)
                                                 End Using
                                             End Sub, prepare:=Sub(s) SetInstallDate(Nothing)))
    End Sub

    <Fact>
    Public Sub TrialEndsAfterTheFifteenthDay()
        KeepingInstallDate(Sub() Session.Run(Sub(s)
                                                 Enable(s)
                                                 Dim mapping As Boolean = True
                                                 Using d As New Dialogs
                                                     ' A date fifteen days ago is still within the trial,
                                                     ' so PDF Merge opens without a message.
                                                     SetInstallDate(Format(Now.AddDays(-15), "yyyyMMdd"))
                                                     OpenPdfMerge(s, d)
                                                     d.AssertDone()
                                                     ' At sixteen days the trial is over. OK answers the
                                                     ' not-licensed notice, and PDF Merge does not open,
                                                     ' so no form handler is queued for it.
                                                     SetInstallDate(Format(Now.AddDays(-16), "yyyyMMdd"))
                                                     d.Answer(DialogResult.OK)
                                                     s.Click("Write", "PDF Merge")
                                                     ' Setup still opens after the expiry notice, but
                                                     ' with Field Mapping Setup disabled.
                                                     d.Answer(DialogResult.OK).OnForm(Of frmSetup)(Sub(f)
                                                                                                       mapping = f.btnFieldMappingSetup.Enabled
                                                                                                       f.btnExit.PerformClick()
                                                                                                   End Sub)
                                                     s.Click("Tools", "PDF Merge Setup")
                                                     d.AssertDone()
                                                     Assert.Equal({"Software is not licensed", "Your demo license has expired, Contact Tech support to purchase subscription"}, d.Messages)
                                                 End Using
                                                 Assert.False(mapping)
                                             End Sub))
    End Sub

    <Fact>
    Public Sub AboutShowsTheDemoAndUnlockRefusesWithoutAKeyOrInternet()
        Session.Run(Sub(s)
                        s.SetUpPlugin()
                        Dim shown As String() = Nothing
                        Using d As New Dialogs
                            d.OnForm(Of frmSetup)(Sub(f) f.mnuAbout.PerformClick())
                            d.OnForm(Of frmSplash)(Sub(f)
                                                       ' Read before any unlock, while the form shows the
                                                       ' demo state.
                                                       shown = {f.txtVersion.Text, f.txtACTVersion.Text, f.lblLicensedTo.Text, f.lblMachineName.Text, f.lblInstallDate.Text, f.btnClose.Visible & " " & f.btnUnlock.Visible}
                                                       ' The four unlock attempts use the four rows of
                                                       ' answers below, in order.
                                                       For i As Integer = 1 To 4
                                                           f.btnUnlock.PerformClick()
                                                       Next
                                                       f.btnClose.PerformClick()
                                                   End Sub)
                            ' In attempt 1, No answers the email and licence question, then a code
                            ' of digits is rejected as an invalid key.
                            d.Answer(DialogResult.No).Input("12345").Answer(DialogResult.OK)
                            ' In attempt 2, an empty code ends the attempt with no further
                            ' message.
                            d.Answer(DialogResult.No).Input("")
                            ' In attempt 3, a code with letters gives Problem With Registration
                            ' instead.
                            d.Answer(DialogResult.No).Input("abc").Answer(DialogResult.OK)
                            ' In attempt 4, Yes leads to internet activation, which is refused
                            ' without connectivity.
                            d.Answer(DialogResult.Yes).Answer(DialogResult.OK)
                            d.OnForm(Of frmSetup)(Sub(f) f.btnExit.PerformClick())
                            s.Click("Tools", "PDF Merge Setup")
                            d.AssertDone()
                            ' Input prompts count as messages, so there are ten: three each for
                            ' attempts 1 and 3, and two each for attempts 2 and 4.
                            Assert.Equal({Ask, "Enter Unlock Code", "Invalid Key Code, Please Try Again", Ask, "Enter Unlock Code",
                                          Ask, "Enter Unlock Code", "Problem With Registration", Ask}, d.Messages.Take(9))
                            Assert.StartsWith("Internet Activation is not possible without internet connectivity.", d.Messages(9))
                            Assert.Equal(10, d.Messages.Count)
                        End Using
                        Dim v = FileVersionInfo.GetVersionInfo(GetType(frmSplash).Assembly.Location)
                        ' The version shows only the file's major and minor parts, and the machine
                        ' name is upper-cased. The install date comes from the plug-in's key, and
                        ' the escaped slashes keep / whatever the culture's date separator is.
                        Assert.Equal({"Version: " & v.FileMajorPart & "." & v.FileMinorPart, "ACT Version: " & s.App.ProductVersion, "Demo Copy",
                                      "Machine Name: " & UCase(Environment.MachineName), Date.ParseExact(InstallDates()(1), "yyyyMMdd", Nothing).ToString("MM\/dd\/yyyy"), "True True"}, shown)
                    End Sub)
    End Sub

    <Fact>
    Public Sub SplashShowsOnceOnTheFirstViewChangeAfterLogon()
        Session.Run(Sub(s)
                        ' The splash is switched on, then LogOff and LogOn start a new logon,
                        ' after which the splash is due on the first view change.
                        Enable(s, splash:=True)
                        s.App.LogOff()
                        s.App.LogOn()
                        Dim seen As New List(Of String)
                        ' The timer samples every 50 ms while ShowView runs, recording each
                        ' distinct splash state it sees.
                        Using t As New Windows.Forms.Timer With {.Interval = 50}
                            AddHandler t.Tick, Sub()
                                                   For Each f In Application.OpenForms.OfType(Of frmSplash)()
                                                       Dim state As String = f.Visible & " " & f.btnClose.Visible & " " & f.btnUnlock.Visible
                                                       If Not seen.Contains(state) Then seen.Add(state)
                                                   Next
                                               End Sub
                            t.Start()
                            s.App.ShowView("Contact Detail")
                            ' Only one state appears: visible, with Close and Unlock both hidden,
                            ' unlike when the splash is opened from About.
                            Assert.Equal({"True False False"}, seen)
                            ' The splash has closed again by the time ShowView returns.
                            Assert.Empty(Application.OpenForms.OfType(Of frmSplash)())
                            seen.Clear()
                            s.App.ShowView("Contact Detail")
                            ' A second view change in the same logon shows no splash.
                            Assert.Empty(seen)
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub LicenceServicesRefuseAndSecurityReadsNoTerminalServerAndOneSeat()
        Session.Run(Sub(s)
                        ' The object from LicenseServer.Start is disposed at the end of the Using
                        ' block, so the services are up only within it.
                        Using LicenseServer.Start()
                            Dim m As String = Environment.MachineName, os As String = Environment.OSVersion.ToString()
                            ' Both service classes are held as Object, so the calls below are
                            ' late-bound.
                            For Each ws As Object In {New KCIPDFAllowLogin.PDFAllowLogin, New KCIPDFAllowLogin2.PDFAllowLogin}
                                ' Each of the four calls refuses by returning the text False.
                                Assert.Equal({"False", "False", "False", "False"},
                                             {ws.PDFAllowLoginACTVersion(glb, "1.0.0", "20", "", os, m), ws.PDFIsTerminalServer(glb, "1.0.0", "", os, m),
                                              ws.PDFTerminalServerCount(glb, "1.0.0", "", os, m), ws.PDFExtendDemo(glb, "1.0.0", "", os, m)})
                            Next
                            Dim auth As New SOLVALIAAuthorize.Authorize
                            Assert.False(auth.HasOpenLicense("chris@example.com", "1", glb, "1.0"))
                            ' Activation returns 0; the date argument is today's yyyyMMdd digits
                            ' as a Long.
                            Assert.Equal("0", auth.ActivateLicense2(glb, "1.0", "20", "chris", "", "Chris", "Martin", "", "", "", "", "", "", "", m, "", "", "", "", CLng(Format(Now, "yyyyMMdd")), "Web Activated", "crm", "1", "chris@example.com", os))
                            Dim sec As New clsSecurityModules
                            ' With the services refusing, the security module reads no terminal
                            ' server and a licence count of 1.
                            Assert.False(sec.xTerminalServer)
                            Assert.Equal(1, sec.xTerminalServerLicenceCount)
                        End Using
                    End Sub)
    End Sub

End Class
