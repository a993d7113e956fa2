Imports Act.UI.Core
Imports Act.UI
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities
Imports System.Windows.Forms
Imports System.Net
Imports Microsoft.Win32
Imports System.IO
Imports System.Reflection

''' <summary>
''' Plugin entry point for the ACT host: OnLoad subscribes to host events, logon adds two menu
''' commands and logoff removes them, while view and layout changes run AddTabsToACT, which checks
''' the license, reloads preferences and shows a splash screen once. The Initial* flags carry state
''' between those events and decide when preferences are rebuilt and when menus are added.
''' </summary>
Public Class clsDalveTor
    Implements IPlugin
    Dim CheckSQL As Boolean
    Dim ActApp As ActApplication
    Dim ActAppState As ActApplicationState

    ''' <summary>
    ''' True after load, after a layout change while the Contact Detail view is current, and after
    ''' logoff; while true, each LoadEnhancementCheck rebuilds myPreferences and AfterLogon adds the
    ''' menus. AddTabsToACT clears it once the Contact Detail view is current.
    ''' </summary>
    Dim InitialContactLoad As Boolean
    Dim InitialCompanyLoad As Boolean
    ''' <summary>
    ''' Stays true until the splash screen has actually been shown, so until then license checks are
    ''' tagged "StartUp".
    ''' </summary>
    Dim InitialSplashScreen As Boolean

    Dim cContact As Contact
    Dim cCompany As Act.Framework.Companies.Company
    Dim MyCurrentContact As String
    Dim ARNo, APNo

    Dim myPreferences As clsPreference
    ''' <summary>
    ''' Set once in OnLoad and cleared when a registration call fails; while false this class makes
    ''' no web calls and licensing falls back to the single-instance process check.
    ''' </summary>
    Dim pInternetConnection As Boolean = False


    ''' <summary>
    ''' The flags are set before any handler is attached, so the first event already sees the
    ''' initial state; the connectivity check runs last and blocks until its one web request
    ''' completes or fails.
    ''' </summary>
    Public Sub OnLoad(ByVal App As ActApplication) Implements IPlugin.OnLoad

        InitialContactLoad = True
        InitialCompanyLoad = True
        InitialSplashScreen = True

        ActApp = App
        ActAppState = ActApp.ApplicationState

        New_SOLVALIAObject()
        AddHandler ActApp.AfterLogon, AddressOf ActApp_AfterLogon
        AddHandler ActApp.BeforeLogoff, AddressOf ActApp_BeforeLogoff
        AddHandler ActApp.CurrentViewChanged, AddressOf ActApp_CurrentViewChanged
        AddHandler ActApp.CurrentContactChanged, AddressOf ActApp_CurrentContactChanged
        AddHandler ActAppState.LayoutChanged, AddressOf ActAppState_LayoutChanged
        pInternetConnection = GotInternet()

    End Sub

    Private Sub New_SOLVALIAObject()

    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad

    End Sub

    Private Sub ActAppState_LayoutChanged(ByVal layoutFileInfo As Act.UI.LayoutDesigner.LayoutFileInfo)

        Try
            ' Resetting the flag makes the next LoadEnhancementCheck reread preferences for the
            ' new layout; every exception in this handler is discarded.
            If Trim(ActApp.CurrentView.InterfaceDisplayName) = "Contact Detail" Then
                InitialContactLoad = True
            End If


            New_SOLVALIAObject()
            AddTabsToACT()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub ActApp_CurrentCompanyChanged(ByVal Sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ActApp_CurrentContactChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        RefreshAddonTabs()
    End Sub

    Private Sub RefreshAddonTabs()
        If LoadEnhancementCheck() Then
            ' LoadEnhancementCheck may have just rebuilt myPreferences, so the logging flag is
            ' copied from the current preferences, and only when the enhancement is enabled.
            EventLog.glbLogErrors = myPreferences.PDFLogErrors
        End If
    End Sub

    Private Sub AddTabsToACT()


        Try
            Dim wInitialLoad = ""
            ' CheckLicensing uses this tag so that an unlicensed start-up is registered as
            ' "Expired_StartUp" rather than "Expired".
            If InitialSplashScreen Then
                wInitialLoad = "StartUp"
            Else
                wInitialLoad = ""
            End If
            ' A failed license check returns before preferences are reloaded and before any splash
            ' is shown.
            If Not CheckLicensing(wInitialLoad, False) Then
                Exit Sub
            End If

            If Not (LoadEnhancementCheck()) Then
                Exit Sub
            End If

            EventLog.glbLogErrors = myPreferences.PDFLogErrors

            Dim mySplash As New frmSplash(False, ActFwk, ActApp, myPreferences, pInternetConnection)

            ' If preferences turn the splash off, InitialSplashScreen is never cleared, so every
            ' later call keeps passing "StartUp" to CheckLicensing.
            If InitialSplashScreen = True And myPreferences.SplashScreen Then
                mySplash.Show()
                ' The splash stays up for as long as 900000 message-pump iterations take, so its
                ' duration depends on machine speed, and host events raised meanwhile are handled
                ' inside this loop.
                For X As Long = 1 To 900000
                    Application.DoEvents()
                Next
                mySplash.Close()
                InitialSplashScreen = False
            End If
            mySplash = Nothing

        Catch ex As Exception
            EventLog.LogIt(ex.Message, "clsDalveTor_AddTabsToAct")
        End Try

        Try
            ' Until the Contact Detail view is reached, InitialContactLoad stays true and each
            ' check keeps rebuilding preferences.
            If InitialContactLoad Then
                If Trim(ActApp.CurrentView.InterfaceDisplayName) = "Contact Detail" Then
                    InitialContactLoad = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error Loading Tabs")
            EventLog.LogIt(ex.Message, "clsDalveTor_AddTabsToAct")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the PDFLoadEnhancement preference, turned into a Boolean through a CheckBox's
    ''' Checked property, after first rebuilding preferences when InitialContactLoad is true. If
    ''' anything throws, the error is logged and the function falls through to its default result,
    ''' False.
    ''' </summary>
    Private Function LoadEnhancementCheck() As Boolean

        If InitialContactLoad Then
            myPreferences = Nothing
            myPreferences = New clsPreference(ActFwk, ActApp)
            EventLog.glbLogErrors = myPreferences.PDFLogErrors
        End If

        Try
            Dim chkBox As New System.Windows.Forms.CheckBox
            chkBox.Checked = myPreferences.PDFLoadEnhancement

            Return chkBox.Checked
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "clsDalveTor_LoadEnhancementCheck")
        End Try
    End Function

    Private Sub ActApp_CurrentViewChanged(ByVal Sender As Object, ByVal e As System.EventArgs)
        AddTabsToACT()
    End Sub

    Private Sub ActApp_AfterLogon(ByVal Sender As Object, ByVal e As System.EventArgs)

        Dim wVersion() As String = ActApp.ProductVersion.Split(".")

        ' Only the major version is compared: a ProductVersion starting "20." splits to "20" and
        ' passes, while "17" or "22" shows the incompatibility message.
        If wVersion(0) = "21" Or wVersion(0) = "20" Or wVersion(0) = "19" Or wVersion(0) = "18" Then
            ' Menus are added only while InitialContactLoad is true; BeforeLogoff sets it back so
            ' the next logon adds them again.
            If InitialContactLoad Then
                Try
                    AddMenuItem("act-ui://com.act/application/menu/tools/SOLVALIASetup", "PDF Merge Setup", AddressOf ShowSetup)
                    AddMenuItem("act-ui://com.act/application/menu/write/DalveTor", "PDF Merge", AddressOf ShowPDFMerge)

                    AddHandler ActApp.ActFramework.Database.BeforeDatabaseLock, AddressOf ActApp_BeforeDatabaseLock
                Catch ex As Exception

                End Try

            End If
        Else
            MessageBox.Show("The PDF Merge Plugin by LanviTia is not Compatible with this version of ACT!",
                          "Contact Tech Support for a Upgrade"
                          )
        End If
    End Sub



    ''' <summary>
    ''' Each removal has its own Try, so a failure on the first still lets the second run; resetting
    ''' the flags makes the next logon re-add the menus and reload preferences.
    ''' </summary>
    Private Sub ActApp_BeforeLogoff(ByVal Sender As Object, ByVal e As System.EventArgs)
        Try
            RemoveMenuItem("act-ui://com.act/application/menu/write/DalveTor")
        Catch ex As Exception
        End Try

        Try
            RemoveMenuItem("act-ui://com.act/application/menu/tools/SOLVALIASetup")
        Catch ex As Exception
        End Try
        InitialContactLoad = True
        InitialCompanyLoad = True
    End Sub

    Public Sub ActApp_BeforeDatabaseLock(ByVal obj As Object, ByVal LockInfo As Act.Framework.Database.DatabaseLockInformation)

    End Sub

    ''' <summary>
    ''' An item with the same URN is removed first, so a repeated logon neither adds a second button
    ''' nor registers the command twice. The parent is the URN minus its last segment, and the
    ''' command is registered before the button is attached under it in "Connected Menus".
    ''' </summary>
    Public Sub AddMenuItem(ByVal urn As String, ByVal MenuText As String, ByVal Handler As Act.UI.CommandHandler)

        If MenuItemExists(urn) Then
            RemoveMenuItem(urn)
        End If
        Dim strParentURN As String = GetParentControlURN(urn)
        Dim myParentMenu As CommandBarControl = ActApp.Explorer.CommandBarCollection("Connected Menus").ControlCollection(strParentURN)
        Dim myChildMenu As New CommandBarButton(MenuText, MenuText, Nothing, urn, Nothing, Nothing)
        myChildMenu.DisplayStyle = Core.CommandBarControl.ItemDisplayStyle.TextOnly
        ActApp.RegisterCommand(urn, Handler)
        myParentMenu.AddSubItem(myChildMenu)

    End Sub

    Public Function MenuItemExists(ByVal urn As String) As Boolean

        Dim mi As CommandBarControl = ActApp.Explorer.CommandBarCollection("Connected Menus").ControlCollection(urn)
        If mi Is Nothing Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Cuts at the last slash: ".../menu/tools/SOLVALIASetup" gives ".../menu/tools". A URN with no
    ''' slash makes LastIndexOf return -1, and Substring then throws.
    ''' </summary>
    Public Function GetParentControlURN(ByVal urn As String) As String

        Dim index As Integer = urn.LastIndexOf("/")
        Return urn.Substring(0, index)

    End Function

    ''' <summary>
    ''' The command is revoked before its button is detached; both the button and its parent are
    ''' looked up by URN in the "Connected Menus" command bar.
    ''' </summary>
    Public Sub RemoveMenuItem(ByVal urn As String)

        ActApp.RevokeCommand(urn)
        Dim myMenu As CommandBarControl = ActApp.Explorer.CommandBarCollection("Connected Menus").ControlCollection(urn)
        ActApp.Explorer.CommandBarCollection("Connected Menus").ControlCollection(GetParentControlURN(urn)).RemoveSubItem(myMenu)

    End Sub
    ''' <summary>
    ''' Runs a license check that may show the demo-expiry message and hands its result to the setup
    ''' dialog; after the dialog closes, preferences are rebuilt so settings it saved take effect.
    ''' Every exception is discarded.
    ''' </summary>
    Public Sub ShowSetup(ByVal Text As String)

        Try
            Dim frmSetup As New frmSetup(ActFwk, ActApp, myPreferences, CheckLicensing("", True), pInternetConnection)
            frmSetup.ShowDialog()

            Try
                myPreferences = Nothing
                myPreferences = New clsPreference(ActFwk, ActApp)
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try

    End Sub
    Public Sub ShowPDFMerge(ByVal Text As String)
        Try


            If Not CheckLicensing("", False) Then
                MessageBox.Show("Software is not licensed", "Feature Disabled")
                Exit Sub
            End If

            If LoadEnhancementCheck() Then
                Dim frmPDFMerge As New frmPDFMerge(ActFwk, ActApp, myPreferences)

                frmPDFMerge.ShowDialog()
            Else
                MessageBox.Show("Please Enable the program in setup to use this functionality",
                                "SOLVALIA Enhancement is Disabled"
                                )
            End If
        Catch ex As Exception
            ' Any exception from licensing, the preferences check or the form ends here with this
            ' single fixed message.
            MessageBox.Show("That field is empty."
                              )

        End Try

    End Sub

    ''' <summary>
    ''' Sends install details to the registration service only while pInternetConnection is true,
    ''' taking the contact record from myPreferences. Any failure in the call clears
    ''' pInternetConnection, so later license checks in this session take the offline path.
    ''' </summary>
    Private Sub RegisterInstall(ByVal wClassification As String, ByVal wInstallationDate As Long)
        If pInternetConnection Then
            Try
                Dim wRegister As New SOLVALIARegister.Registration
                Try
                    cContact = myPreferences.MyRecord


                    Dim mApp As ActApplication = ActApp
                    Dim wVersion() As String = CType(mApp, Control).ProductVersion.Split(".")
                    With cContact
                        ' The version argument joins the host's major version with this assembly's
                        ' file minor part: a host major of "20" and a minor part of 3 give "20.3".
                        wRegister.PluginInstalled(glbAppName,
                                              wVersion(0) & "." _
                                              & FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileMinorPart,
                                              CType(mApp, Control).TopLevelControl.ProductVersion,
                                              ActApp.ActFramework.CurrentUser.UserLogOn,
                                              .Company,
                                              .FirstName,
                                              .LastName,
                                              CStr(CType(cContact, MutableEntity).Fields("TBL_CONTACT.BUSINESS_LINE1", True)),
                                              CStr(CType(cContact, MutableEntity).Fields("TBL_CONTACT.BUSINESS_LINE2", True)),
                                              CStr(CType(cContact, MutableEntity).Fields("TBL_CONTACT.BUSINESS_LINE3", True)),
                                              CStr(CType(cContact, MutableEntity).Fields("TBL_CONTACT.BUSINESS_CITY", True)),
                                              CStr(CType(cContact, MutableEntity).Fields("TBL_CONTACT.BUSINESS_STATE", True)),
                                              CStr(CType(cContact, MutableEntity).Fields("TBL_CONTACT.BUSINESS_POSTALCODE", True)),
                                              CStr(CType(cContact, MutableEntity).Fields("TBL_CONTACT.BUSINESS_COUNTRYNAME", True)),
                                              Environment.MachineName,
                                              CStr(CType(cContact, MutableEntity).Fields("TBL_CONTACT.BUSINESS_EMAIL", True)),
                                              CStr(CType(cContact, MutableEntity).Fields("TBL_CONTACT.CONTACTWEBADDRESS", True)),
                                              CStr(CType(cContact, MutableEntity).Fields("TBL_CONTACT.BUSINESS_PHONE", True)),
                                              CStr(CType(cContact, MutableEntity).Fields("TBL_CONTACT.FAX_PHONE", True)),
                                              wInstallationDate,
                                              wClassification,
                                              ActApp.ActFramework.CurrentDatabase
                                              )

                    End With

                Catch ex As Exception
                    pInternetConnection = False
                End Try
                wRegister = Nothing
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Makes one synchronous request to a fixed public site; only an OK status counts as connected,
    ''' and any exception, including a timeout or an HTTP error status, yields False.
    ''' </summary>
    Public Function GotInternet() As Boolean
        Dim wGotInternet As Boolean = False
        Try
            Dim pingRequest As HttpWebRequest = CType(WebRequest.Create("http://www.google.com"), HttpWebRequest)
            Dim pingResponse As HttpWebResponse = CType(pingRequest.GetResponse(), HttpWebResponse)
            pingRequest.Abort()
            If pingResponse.StatusCode = HttpStatusCode.OK Then
                wGotInternet = True
            End If
        Catch h As WebException
            wGotInternet = False
        Catch ex As Exception
            wGotInternet = False
        End Try

        Return wGotInternet
    End Function

    ''' <summary>
    ''' Returns False when no license exists, registering the install as "Expired" or "Expired_"
    ''' plus the tag. A demo license returns True. A full license must, online, pass the web check
    ''' and then the terminal-server count from clsSecurityModules; offline, it passes only if no
    ''' second host process is running. On an exception the message is shown and the last assigned
    ''' result is returned, or False if none was assigned.
    ''' </summary>
    Private Function CheckLicensing(ByVal wInitialLoad As String, ByVal pShowDemoExpiration As Boolean) As Boolean

        Dim myLicense As New clsLicense(glbRegistryFile, glbAppName, Environment.MachineName,
                                        FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileMajorPart.ToString & ".0")

        Try
            If Not myLicense.IsLicensed Then

                CheckLicensing = False
                If Trim(wInitialLoad) <> "" Then

                    RegisterInstall("Expired_" & wInitialLoad, myLicense.InstallDate)
                Else
                    RegisterInstall("Expired", myLicense.InstallDate)
                End If
                If pShowDemoExpiration Then
                    MessageBox.Show("Your demo license has expired, Contact Tech support to purchase subscription",
                                                "PDF Merge License Expired")
                End If

            Else

                If Not myLicense.IsLicenseDemo Then

                    If pInternetConnection Then

                        ' The terminal-server check runs only when the web check succeeded; a
                        ' failed web check is returned as is.
                        CheckLicensing = isLicenseActive()
                        Dim myClsSecurityModules As New clsSecurityModules
                        If CheckLicensing = True Then
                            CheckLicensing = CheckTerminalServer(myClsSecurityModules.xTerminalServerLicenceCount,
                                                                 myClsSecurityModules.xTerminalServer)
                        End If

                    Else
                        ' Offline, the result comes from CheckTerminalServer with a count of one
                        ' and no terminal-server rights, so a second running host process makes it
                        ' False.
                        CheckLicensing = True
                        CheckLicensing = CheckTerminalServer(1, False)
                    End If

                Else
                    CheckLicensing = True
                End If


            End If

        Catch p As Exception
            MessageBox.Show(p.Message, "Error_Check_Licensing")
        Finally
            myLicense = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Asks the licensing web service whether the license number stored under glbRegistryFile in
    ''' HKEY_LOCAL_MACHINE is active, and converts the text reply to a Boolean. A missing local
    ''' license, an exception or an unconvertible reply gives False plus the license message; a
    ''' blank reply gives False without it.
    ''' </summary>
    Private Function isLicenseActive() As Boolean
        Dim wArray() As String
        Dim wReturnValue As String = ""

        Dim wIsLicenseActive As Boolean = False
        Dim GLBPDFAllowLogin As Boolean = True
        Dim myLicense As New clsLicense(glbRegistryFile, glbAppName, Environment.MachineName,
                                        FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileMajorPart.ToString & ".0")
        Dim mApp As ActApplication = ActApp
        Dim wVersion() As String = CType(mApp, Control).ProductVersion.Split(".")

        Try

            If myLicense.IsLicensed Then
                Dim Response As String = ""

                Dim wLicenseNo As String = ""
                wLicenseNo = ReadRegistry(Registry.LocalMachine, glbRegistryFile, "LicenseNo")

                ' At most two attempts: the first uses KCIPDFAllowLogin; if it throws, the flag
                ' switches to KCIPDFAllowLogin2 and the loop runs once more, and a second failure
                ' leaves Response blank. A successful call exits at once.
                Do

                    Try
                        If GLBPDFAllowLogin = True Then
                            Application.DoEvents()
                            Dim ws As New KCIPDFAllowLogin.PDFAllowLogin
                            ' The request carries the app name, this assembly's major.minor.build
                            ' version, the host's major version, the license number, the OS
                            ' version and the trimmed upper-case machine name.
                            Response = ws.PDFAllowLoginACTVersion(glbAppName, FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileMajorPart.ToString & "." & FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileMinorPart.ToString & "." & FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileBuildPart.ToString, wVersion(0), wLicenseNo, Environment.OSVersion.ToString, Trim(UCase(Environment.MachineName)))
                        Else
                            Dim ws As New KCIPDFAllowLogin2.PDFAllowLogin
                            Response = ws.PDFAllowLoginACTVersion(glbAppName, FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileMajorPart.ToString & "." & FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileMinorPart.ToString & "." & FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileBuildPart.ToString, wVersion(0), wLicenseNo, Environment.OSVersion.ToString, Trim(UCase(Environment.MachineName)))

                        End If
                        Exit Do
                    Catch ex As Exception
                        EventLog.LogIt(ex.Message, "Authorize Web Service Request")
                        If GLBPDFAllowLogin = True Then
                            GLBPDFAllowLogin = False
                        Else
                            Exit Do
                        End If
                    End Try

                Loop

                ' This early Return skips the license message below, though the Finally block
                ' still runs.
                If Trim(Response) = "" Then
                    Return wIsLicenseActive
                End If

                Try
                    ' Text such as "True" or "False" converts directly; text that cannot convert
                    ' throws, is discarded and leaves the result False.
                    wIsLicenseActive = CType(Response, Boolean)
                Catch ex As Exception

                End Try

            End If

        Catch ex As Exception
            wIsLicenseActive = False
        Finally
            myLicense = Nothing
        End Try
        If Not wIsLicenseActive Then
            MessageBox.Show("One or more of the following problems occurred with your license" +
                            vbCr & "1)  Your Trial License has expired, you need to purchase a subscription" +
                            vbCr & "    or" +
                            vbCr & "2)  Your license has expired, you need to renew your subscription",
                            "A valid license for PDF Merge cannot be found"
                            )
        End If
        Return wIsLicenseActive
    End Function

    ''' <summary>
    ''' Counts running processes named "ACTSAGE", ignoring case; Mid keeps at most 19 characters, so
    ''' a longer name that merely starts with it does not match. It fails on the first process
    ''' beyond the allowed count: with a count of 1, the second match returns False, with a message
    ''' chosen by pTerminalServer.
    ''' </summary>
    Private Function CheckTerminalServer(ByVal pTSLicenseCount As Int64, ByVal pTerminalServer As Boolean) As Boolean

        CheckTerminalServer = True
        Dim wProcessCount As Int64 = 0
        For Each i As Process In System.Diagnostics.Process.GetProcesses
            If UCase(Mid(i.ProcessName, 1, 19)) = "ACTSAGE" Then
                wProcessCount += 1

                If wProcessCount >= pTSLicenseCount + 1 Then
                    If Not pTerminalServer Then
                        MsgBox("Your license is not for a terminal Server", MsgBoxStyle.Critical, "Please Contact LanviTia to Purchase Additional Licenses")
                        CheckTerminalServer = False
                        Exit For
                    Else
                        MsgBox("You have exceeded your Terminal Server License count of " & pTSLicenseCount & " , software disabled.", MsgBoxStyle.Critical, "PDF Merge License Count Exceeded")
                        CheckTerminalServer = False
                        Exit For
                    End If
                End If


            End If

        Next

    End Function


End Class
