Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Globalization

''' <summary>
''' Decides whether the application may run, using a 15-day trial window and an unlock code tied to
''' the machine, application name and version. Each public check first calls SetVariables, which
''' fills the fields from the registry key in glbRegistryFile under LocalMachine, with fallbacks,
''' and writes the values back. The trial start is parsed from InstallDate, a yyyyMMdd number. Past
''' the trial, AddMachineName sums per-character values from Cypher, and a stored or entered code is
''' accepted only when that sum plus the code equals 10000. GetCode returns the complement, and
''' UnlockSoftware either stores a full code or, for a date-prefixed code, pushes the trial start
''' back.
''' </summary>
Public Class clsLicense

    Dim strAppVersion As String
    Dim strAppName As String
    Dim strMachineName As String
    Dim strLicenseNo As String
    Dim strUnlockCode As String
    ''' <summary>
    ''' Holds the trial start as a yyyyMMdd number, in the form both MacolaDateFormat and MakeUSDate
    ''' expect.
    ''' </summary>
    Dim lngInstallDate As Long
    Dim lngExpirationDate As Long
    ''' <summary>
    ''' Set to True only when SetVariables finds no install date anywhere and creates one from
    ''' today.
    ''' </summary>
    Dim blnFirstRun As Boolean
    ''' <summary>
    ''' Registry subkey path under LocalMachine where every value of this class is read and written.
    ''' </summary>
    Private glbRegistryFile As String

    Public Property LicenseNo() As String
        Get
            Return strLicenseNo
        End Get
        Set(ByVal value As String)
            strLicenseNo = value
        End Set
    End Property

    Public Property AppVersion() As String
        Get
            Return strAppVersion
        End Get
        Set(ByVal value As String)
            strAppVersion = value
        End Set
    End Property

    Public Property FirstRun() As Boolean
        Get
            Return blnFirstRun
        End Get
        Set(ByVal value As Boolean)
            blnFirstRun = value
        End Set
    End Property

    Public Property ExpirationDate() As Long
        Get
            Return lngExpirationDate
        End Get
        Set(ByVal value As Long)
            lngExpirationDate = value
        End Set
    End Property

    Public Property InstallDate() As Long
        Get
            Return lngInstallDate
        End Get
        Set(ByVal value As Long)
            lngInstallDate = value
        End Set
    End Property

    Public Property AppName() As String
        Get
            Return strAppName
        End Get
        Set(ByVal value As String)
            strAppName = value
        End Set
    End Property

    Public Property MachineName() As String
        Get
            Return strMachineName
        End Get
        Set(ByVal value As String)
            strMachineName = value
        End Set
    End Property

    Public Property UnlockCode() As String
        Get
            Return strUnlockCode
        End Get
        Set(ByVal value As String)
            strUnlockCode = value
        End Set
    End Property

    Public Sub New(ByVal pRegistryFile As String, ByVal pAppName As String, ByVal pMachineName As String, ByVal pAppVersion As String)
        ' Must be assigned before IsLicensed runs, because SetVariables reads and writes under
        ' this path.
        glbRegistryFile = pRegistryFile
        AppName = pAppName
        MachineName = pMachineName
        AppVersion = pAppVersion
        ' The result is discarded; the call runs SetVariables so the fields and registry values
        ' are filled as soon as the object exists.
        IsLicensed()

    End Sub

    ''' <summary>
    ''' Fills each field in turn, each in its own Try so one failing step does not stop the rest,
    ''' and writes every settled value back to the registry so later runs read the same values.
    ''' </summary>
    Private Sub SetVariables()

        Try
            ' A name passed to the constructor is kept; only a blank one is replaced by the
            ' upper-cased computer name.
            If Trim(MachineName) = "" Then
                MachineName = UCase(System.Environment.MachineName)
                If Trim(MachineName) = "" Then
                    Throw New Exception("NO Machine Name")
                End If
            End If
            WriteRegistry(Registry.LocalMachine, glbRegistryFile, "MachineName", MachineName)

        Catch ex As Exception
            ' This fallback keeps the computer name's original case, which is harmless for the
            ' code sum because Cypher lower-cases each character.
            MachineName = System.Environment.MachineName
            WriteRegistry(Registry.LocalMachine, glbRegistryFile, "MachineName", MachineName)
        End Try

        Try
            ' A blank version is taken from the registry; if that is also blank, the Catch derives
            ' it from the assembly file version.
            If Trim(AppVersion) = "" Then
                AppVersion = ReadRegistry(Registry.LocalMachine, glbRegistryFile, "AppVersion")
                If Trim(AppVersion) = "" Then
                    Throw New Exception("NO App Version")

                End If
            End If
            WriteRegistry(Registry.LocalMachine, glbRegistryFile, "AppVersion", AppVersion)
        Catch ex As Exception
            ' Builds "major.minor" from the executing assembly's file version, for example file
            ' version 3.2.x.y gives "3.2".
            AppVersion = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart
            WriteRegistry(Registry.LocalMachine, glbRegistryFile, "AppVersion", AppVersion)
        End Try


        Try
            Dim tmpregValue As Long
            ' The InstallDate value under the Windows CurrentVersion key takes precedence over
            ' this class's own copy, and is mirrored into glbRegistryFile.
            tmpregValue = ReadRegistry(Registry.LocalMachine, "Software\Microsoft\Windows\Currentversion", "InstallDate")
            If tmpregValue <> 0 Then
                InstallDate = tmpregValue
                WriteRegistry(Registry.LocalMachine, glbRegistryFile, "InstallDate", tmpregValue)
            Else
                ' When the Windows value is zero, the class's own copy is used and then copied
                ' back to the Windows key so both stay equal.
                InstallDate = ReadRegistry(Registry.LocalMachine, glbRegistryFile, "InstallDate")
                If InstallDate = 0 Then
                    ' With neither value present, today becomes the trial start, so the first run
                    ' always begins a new 15-day window.
                    InstallDate = Format(Now, "yyyyMMdd")
                    FirstRun = True
                    WriteRegistry(Registry.LocalMachine, glbRegistryFile, "InstallDate", InstallDate)
                    WriteRegistry(Registry.LocalMachine, "Software\Microsoft\Windows\Currentversion", "InstallDate", InstallDate)
                Else
                    WriteRegistry(Registry.LocalMachine, "Software\Microsoft\Windows\Currentversion", "InstallDate", InstallDate)
                End If
            End If

        Catch ex As Exception
            ' Any failure reading or converting the dates stores this fixed value in both
            ' locations and clears FirstRun.
            InstallDate = 19990101
            FirstRun = False
            WriteRegistry(Registry.LocalMachine, glbRegistryFile, "InstallDate", InstallDate)
            WriteRegistry(Registry.LocalMachine, "Software\Microsoft\Windows\Currentversion", "InstallDate", InstallDate)
        End Try


        Try
            ' As with the version, a passed-in name wins; otherwise the stored name is used and
            ' rewritten.
            If Trim(AppName) = "" Then
                AppName = ReadRegistry(Registry.LocalMachine, glbRegistryFile, "AppName")
                If AppName = "" Then
                    Throw New Exception("NO appname")
                End If
            End If
            WriteRegistry(Registry.LocalMachine, glbRegistryFile, "AppName", AppName)
        Catch ex As Exception
            WriteRegistry(Registry.LocalMachine, glbRegistryFile, "AppName", AppName)
        End Try

        Try
            UnlockCode = ReadRegistry(Registry.LocalMachine, glbRegistryFile, "UnlockCode")
            If UnlockCode = "" Then
                Throw New Exception("NO Unlockcode")
            End If
        Catch ex As Exception
            ' A missing code is stored as "0", so CLng(UnlockCode) in IsLicensed still succeeds
            ' and the sum only reaches 10000 if the machine sum is exactly 10000.
            UnlockCode = "0"
            WriteRegistry(Registry.LocalMachine, glbRegistryFile, "UnlockCode", UnlockCode)
        End Try

        Try
            LicenseNo = ReadRegistry(Registry.LocalMachine, glbRegistryFile, "LicenseNo")
            If LicenseNo = "" Then
                Throw New Exception("NO License")
            End If
        Catch ex As Exception
            ' A missing licence number is stored as an empty string so the value exists for later
            ' reads.
            LicenseNo = ""
            WriteRegistry(Registry.LocalMachine, glbRegistryFile, "LicenseNo", LicenseNo)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True while today is on or before the trial start plus 15 days, comparing the two as
    ''' yyyyMMdd numbers, so the time of day plays no part.
    ''' </summary>
    Function IsDemo() As Boolean
        Dim blnLicenseFlag As Boolean = False
        Dim dtmTrialStart As Date
        Dim dtmTrialExpiration As Date
        Dim dtmCurrentDate As Date

        SetVariables()
        Try
            ' The "MM/dd/yyyy" string is converted to Date by implicit conversion in the current
            ' culture; if that throws, MakeUSDate parses the same string with en-US rules.
            dtmTrialStart = MacolaDateFormat(InstallDate)
        Catch ex As Exception
            dtmTrialStart = MakeUSDate(InstallDate)
        End Try

        dtmCurrentDate = Now
        dtmTrialExpiration = dtmTrialStart.AddDays(15)

        ' For example, a start of yyyyMMdd D gives an expiry of D+15, and a call on day D+15 still
        ' returns True because the test is >=.
        If CLng(Format(dtmTrialExpiration, "yyyyMMdd")) >= CLng(Format(Now, "yyyyMMdd")) Then
            blnLicenseFlag = True
        Else
            blnLicenseFlag = False
        End If

        IsDemo = blnLicenseFlag
    End Function

    ''' <summary>
    ''' Grants access while inside the trial; afterwards, only when the stored UnlockCode plus the
    ''' machine sum from AddMachineName equals exactly 10000.
    ''' </summary>
    Function IsLicensed() As Boolean
        Dim blnLicenseFlag As Boolean
        Dim dtmTrialStart As Date
        Dim dtmTrialExpiration As Date
        Dim dtmCurrentDate As Date
        Dim lngKeyCode As Long

        ' Check for a 15-day trial
        SetVariables()

        Try
            dtmTrialStart = MacolaDateFormat(InstallDate)
        Catch ex As Exception
            dtmTrialStart = MakeUSDate(InstallDate)
        End Try

        dtmCurrentDate = Now
        lngKeyCode = 0

        dtmTrialExpiration = dtmTrialStart.AddDays(15)
        ' DateDiff counts whole calendar days from expiry to now; zero or negative means the trial
        ' has not yet passed.
        If DateDiff(DateInterval.Day, dtmTrialExpiration, Now) <= 0 Then
            blnLicenseFlag = True
        Else
            lngKeyCode = AddMachineName()

            Try
                ' A non-numeric stored code makes CLng throw, which the Catch turns into False
                ' rather than an error.
                Select Case lngKeyCode + CLng(UnlockCode)
                    Case 10000
                        blnLicenseFlag = True
                    Case Else
                        blnLicenseFlag = False
                End Select
            Catch ex As Exception
                blnLicenseFlag = False
            End Try

        End If
        IsLicensed = blnLicenseFlag
    End Function

    ''' <summary>
    ''' Same trial-only check as IsLicensed but never consults the unlock code, so it turns False
    ''' once the 15 days pass, even on an unlocked machine.
    ''' </summary>
    Function IsLicenseDemo() As Boolean
        Dim blnLicenseFlag As Boolean
        Dim dtmTrialStart As Date
        Dim dtmTrialExpiration As Date
        Dim dtmCurrentDate As Date

        ' Check for a 15-day trial
        SetVariables()
        Try
            dtmTrialStart = MacolaDateFormat(InstallDate)
        Catch ex As Exception
            dtmTrialStart = MakeUSDate(InstallDate)
        End Try

        dtmCurrentDate = Now

        dtmTrialExpiration = dtmTrialStart.AddDays(15)
        If DateDiff(DateInterval.Day, dtmTrialExpiration, Now) <= 0 Then
            blnLicenseFlag = True
        Else
            blnLicenseFlag = False
        End If
        IsLicenseDemo = blnLicenseFlag
    End Function

    ''' <summary>
    ''' Stores the licence number and registration e-mail without any checks; LicenseNo is read back
    ''' later by ExtendWebServiceDemoLicense.
    ''' </summary>
    Public Sub WriteLicenseandRegistration(ByVal pLicenseNo As String, ByVal pRegistrationEmail As String)
        WriteRegistry(Registry.LocalMachine, glbRegistryFile, "LicenseNo", pLicenseNo)
        WriteRegistry(Registry.LocalMachine, glbRegistryFile, "RegistrationEmail", pRegistrationEmail)

    End Sub

    ''' <summary>
    ''' Accepts two kinds of key. One begins with "1" followed by today's ddyyMM and extends the
    ''' trial. The other is a plain code that must bring the machine sum to 10000 and is saved as
    ''' UnlockCode.
    ''' </summary>
    Function UnlockSoftware(ByVal wKeycode As Long) As Boolean
        Dim dtmTrialStart As Date
        Dim dtmTrialExpiration As Date
        Dim dtmCurrentDate As Date
        Dim lngKeyCode As Long
        Dim wUnlockCode As String
        Dim strUnlockCode As String

        SetVariables()
        Try
            dtmTrialStart = MacolaDateFormat(InstallDate)
        Catch ex As Exception
            dtmTrialStart = MakeUSDate(InstallDate)
        End Try
        dtmCurrentDate = Now

        lngKeyCode = 0
        wUnlockCode = ""

        ' The prefix is seven characters, "1" plus six date digits, so it matches only on the day
        ' it was issued.
        strUnlockCode = "1" & Format(Now, "ddyyMM")
        If Mid(CStr(wKeycode), 1, 7) = strUnlockCode Then
            ' The digits after the seventh character are the extension code, checked with the same
            ' 10000 rule as a full unlock code.
            wUnlockCode = Mid(CStr(wKeycode), 8, Len(CStr(wKeycode)) - 7)
            lngKeyCode = AddMachineName()
            Try
                Select Case lngKeyCode + CLng(wUnlockCode)
                    Case 10000
                        UnlockSoftware = False
                        Dim tmpDate As Date = DateAndTime.Now
                        ' Moves the trial start to seven days before now in both registry
                        ' locations, so IsLicensed's 15-day window is counted from that new point.
                        InstallDate = Format(tmpDate.AddDays(-7), "yyyyMMdd")
                        WriteRegistry(Registry.LocalMachine, glbRegistryFile, "InstallDate", InstallDate)
                        WriteRegistry(Registry.LocalMachine, "Software\Microsoft\Windows\Currentversion", "InstallDate", InstallDate)
                        Call ExtendWebServiceDemoLicense()
                        MessageBox.Show("Demo Extended for 7 Days, Close and ReOpen ACT!")
                        ' Leaves with False, so the caller does not treat an extension as a full
                        ' unlock.
                        Exit Function
                    Case Else
                        UnlockSoftware = False
                End Select
            Catch ex As Exception
                UnlockSoftware = False
            End Try
        End If

        ' Reached when there is no date prefix or the extension check failed; the whole entered
        ' number is then tried as a full code.
        lngKeyCode = AddMachineName()
        Try
            Select Case lngKeyCode + wKeycode
                Case 10000
                    UnlockSoftware = True
                    ' Only a code that passes is saved, so IsLicensed accepts it on later calls
                    ' after the trial.
                    UnlockCode = wKeycode
                    WriteRegistry(Registry.LocalMachine, glbRegistryFile, "UnlockCode", UnlockCode)
                Case Else
                    UnlockSoftware = False
            End Select
        Catch ex As Exception
            UnlockSoftware = False
        End Try


    End Function

    ''' <summary>
    ''' Reports the trial extension to a web service and returns the service's reply as a Boolean.
    ''' It returns False when the reply is blank, when neither service answers, or when anything
    ''' else throws.
    ''' </summary>
    Private Function ExtendWebServiceDemoLicense() As Boolean
        Dim rc As Boolean = False
        Dim blnTryAgain As Boolean = True
        ' Constructing a second instance runs IsLicensed and SetVariables again, so the registry
        ' is refreshed before the request.
        Dim clsLicense1 As clsLicense = New clsLicense(glbRegistryFile, glbAppName, System.Environment.MachineName, System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & "0")

        Try
            ' The request is sent only while this machine still passes IsLicensed, which the new
            ' trial start from UnlockSoftware normally ensures.
            If clsLicense1.IsLicensed Then
                Dim tmpResponse As String = ""
                Dim tmpLicenseNo As String = ReadRegistry(Registry.LocalMachine, glbRegistryFile, "LicenseNo")

RETRY:
                Try
                    ' If we get an error we may need to try the second web service
                    If blnTryAgain Then
                        Application.DoEvents()
                        Dim tmpKCIPDFAllowLogin As KCIPDFAllowLogin.PDFAllowLogin = New KCIPDFAllowLogin.PDFAllowLogin
                        ' The version sent here is "major.minor.build" from the assembly file
                        ' version, unlike the "major.minor" used for the code sum.
                        tmpResponse = tmpKCIPDFAllowLogin.PDFExtendDemo(glbAppName, System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart, tmpLicenseNo, System.Environment.OSVersion.ToString, Trim(UCase(System.Environment.MachineName)))
                    Else
                        Dim tmpKCIPDFAllowLogin As KCIPDFAllowLogin2.PDFAllowLogin = New KCIPDFAllowLogin2.PDFAllowLogin
                        tmpResponse = tmpKCIPDFAllowLogin.PDFExtendDemo(glbAppName, System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart, tmpLicenseNo, System.Environment.OSVersion.ToString, Trim(UCase(System.Environment.MachineName)))
                    End If

                Catch ex As Exception
                    LogIt(ex.Message, "Extend Demo Web Service Request")
                    ' The first failure switches to the second service class and jumps back to
                    ' RETRY; a second failure gives up with an empty response.
                    If blnTryAgain Then
                        blnTryAgain = False
                        GoTo RETRY
                    Else
                        Exit Try
                    End If
                End Try
                If Trim(tmpResponse) = "" Then Return rc
                Try
                    ' A reply that CBool cannot convert leaves rc at False.
                    rc = CBool(tmpResponse)
                Catch ex As Exception
                    'Dont set rc

                End Try

            End If
            Return rc
        Catch ex As Exception
            rc = False
        Finally
            clsLicense1 = Nothing
        End Try
        Return rc
    End Function
    ''' <summary>
    ''' Returns the code that makes the machine sum reach 10000, for example "8766" when
    ''' AddMachineName gives 1234; entering that number in UnlockSoftware unlocks this machine.
    ''' </summary>
    Function GetCode() As String
        Dim dtmTrialStart As Date
        Dim dtmTrialExpiration As Date
        Dim dtmCurrentDate As Date
        Dim lngKeyCode As Long

        SetVariables()


        Try
            dtmTrialStart = MacolaDateFormat(InstallDate)
        Catch ex As Exception
            dtmTrialStart = MakeUSDate(InstallDate)
        End Try

        dtmCurrentDate = Now

        lngKeyCode = 0

        ' Uses the fields SetVariables has just settled, so the code depends on the same name and
        ' version that IsLicensed will use later.
        lngKeyCode = AddMachineName()
        Try
            GetCode = 10000 - lngKeyCode
        Catch ex As Exception
            GetCode = "Invalid"
        End Try
    End Function

    ''' <summary>
    ''' Adds up Cypher values for every character of MachineName, AppName and AppVersion in turn.
    ''' Because it is a plain sum, changing any of the three strings generally changes the required
    ''' code, while reordering characters does not.
    ''' </summary>
    Private Function AddMachineName() As Long
        Dim lngcode As Long
        Dim i As Integer
        lngcode = 0

        For i = 1 To Len(MachineName)
            lngcode = lngcode + Cypher(Mid(MachineName, i, 1))
        Next i

        For i = 1 To Len(AppName)
            lngcode = lngcode + Cypher(Mid(AppName, i, 1))
        Next i

        For i = 1 To Len(AppVersion)
            lngcode = lngcode + Cypher(Mid(AppVersion, i, 1))
        Next i

        AddMachineName = lngcode

    End Function

    ''' <summary>
    ''' Maps one character to a number after lower-casing it, so letter case never affects the sum;
    ''' any character outside 0-9 and a-z gets the Case Else value.
    ''' </summary>
    Private Function Cypher(ByVal wCharacter As String) As Long
        wCharacter = LCase(wCharacter)
        Select Case wCharacter
            Case "1"
                Cypher = 11
            Case "2"
                Cypher = 22
            Case "3"
                Cypher = 33
            Case "4"
                Cypher = 44
            Case "5"
                Cypher = 55
            Case "6"
                Cypher = 66
            Case "7"
                Cypher = 77
            Case "8"
                Cypher = 88
            Case "9"
                Cypher = 99
            Case "0"
                Cypher = 10
            Case "a"
                Cypher = 11
            Case "b"
                Cypher = 21
            Case "c"
                Cypher = 31
            Case "d"
                Cypher = 24
            Case "e"
                Cypher = 51
            Case "f"
                Cypher = 61
            Case "g"
                Cypher = 71
            Case "h"
                Cypher = 81
            Case "i"
                Cypher = 91
            Case "j"
                Cypher = 10
            Case "k"
                Cypher = 41
            Case "l"
                Cypher = 42
            Case "m"
                Cypher = 53
            Case "n"
                Cypher = 54
            Case "o"
                Cypher = 55
            Case "p"
                Cypher = 36
            Case "q"
                Cypher = 37
            Case "r"
                Cypher = 38
            Case "s"
                Cypher = 39
            Case "t"
                Cypher = 30
            Case "u"
                Cypher = 32
            Case "v"
                Cypher = 22
            Case "w"
                Cypher = 23
            Case "x"
                Cypher = 24
            Case "y"
                Cypher = 25
            Case "z"
                Cypher = 26
            Case Else
                Cypher = 69
        End Select
    End Function

    ''' <summary>
    ''' Reorders a yyyyMMdd string into "MM/dd/yyyy" by position only; a shorter input gives empty
    ''' or partial pieces.
    ''' </summary>
    Private Function MacolaDateFormat(ByVal strDate8 As String) As String
        Dim strDate As String
        strDate = Mid(strDate8, 5, 2) & "/" & Mid(strDate8, 7, 2) & "/" & Mid(strDate8, 1, 4)
        MacolaDateFormat = strDate
    End Function

    ''' <summary>
    ''' Returns the parsed date, or the default DateTime when parsing fails, since the Catch
    ''' swallows the error and myDate keeps its initial Nothing value.
    ''' </summary>
    Private Function MakeUSDate(ByVal strDate8 As String) As DateTime
        Dim myDate As DateTime
        myDate = Nothing
        Dim sourceDate As String = MacolaDateFormat(strDate8)
        Try
            ' en-US rules read the string as month/day/year, whatever the machine's own culture.
            myDate = DateTime.Parse(sourceDate, New CultureInfo("en-US"))

        Catch

        End Try

        Return myDate
    End Function
End Class
