''' <summary>
''' Fills two public fields at construction by calling PDFIsTerminalServer and
''' PDFTerminalServerCount on a web service. Both checks follow one pattern. Each builds a
''' clsLicense for the executing assembly's major version and reads LicenseNo from the local machine
''' registry. It then calls KCIPDFAllowLogin, retries once through KCIPDFAllowLogin2 on a failure,
''' and converts the reply. An unlicensed install, an empty reply or an unconvertible reply leaves
''' the defaults, False and 1.
''' </summary>
Public Class clsSecurityModules
    Public xTerminalServerLicenceCount As Integer
    Public xTerminalServer As Boolean

    Sub New()
        ' Both checks run here, so construction waits on up to four web service calls.
        BuildSecurity()
    End Sub

    Private Sub BuildSecurity()
        Me.xTerminalServer = CheckTerminalServer()
        Me.xTerminalServerLicenceCount = CheckTerminalServerLicenseCount()
    End Sub
    Private Function CheckTerminalServer() As Boolean
        Dim myTs As Boolean = False
        Dim fs As New frmStatus
        Dim swFirstTime As Boolean = True
        ' The license is keyed by the major version only, for example "3.0" for 3.2.15, while the
        ' web calls below send major.minor.build, "3.2.15".
        Dim lic As New clsLicense(glbRegistryFile, glbAppName, System.Environment.MachineName, CStr(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & ".0"))

        Try

            If lic.IsLicensed Then
                Dim myVal As String = ""
                Dim myLicenseNo As String = RegistryFunctions.ReadRegistry(Microsoft.Win32.Registry.LocalMachine, glbRegistryFile, "LicenseNo")
' Retry loop: the first failure is logged, flips swFirstTime and jumps back to call the second
' service. A second failure is logged too and leaves myVal empty.
Go_again:
                Try
                    If swFirstTime Then
                        Dim myWebServ As New KCIPDFAllowLogin.PDFAllowLogin
                        myVal = myWebServ.PDFIsTerminalServer(glbAppName, CStr(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart), myLicenseNo, System.Environment.OSVersion.ToString, Trim(UCase(System.Environment.MachineName)))
                    Else
                        Dim myWebServ As New KCIPDFAllowLogin2.PDFAllowLogin
                        myVal = myWebServ.PDFIsTerminalServer(glbAppName, CStr(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart), myLicenseNo, System.Environment.OSVersion.ToString, Trim(UCase(System.Environment.MachineName)))
                    End If
                Catch ex As Exception
                    Call EventLog.LogIt(ex.Message, "Authorize Web Service Request")
                    If swFirstTime Then
                        swFirstTime = False
                        GoTo Go_again
                    End If
                End Try

                ' An empty reply returns False at once; the Finally block still runs.
                If Trim(myVal) = "" Then
                    Return myTs
                End If
                Try
                    ' CBool accepts text such as "True" or "False"; any other reply is swallowed
                    ' and leaves False.
                    myTs = CBool(myVal)
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception
            ' Any other failure, such as from IsLicensed or the registry read, also gives False.
            myTs = False
        Finally
            lic = Nothing
        End Try

        fs.Close()
        fs = Nothing


        Return myTs
    End Function
    Private Function CheckTerminalServerLicenseCount() As Integer
        ' Starts at 1, which is returned when unlicensed, on an empty reply, or on any error.
        Dim myTsCount As Integer = 1
        Dim fs As New frmStatus
        Dim swFirstTime As Boolean = True
        Dim lic As New clsLicense(glbRegistryFile, glbAppName, System.Environment.MachineName, CStr(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & ".0"))

        Try

            If lic.IsLicensed Then
                Dim myVal As String = ""
                Dim myLicenseNo As String = RegistryFunctions.ReadRegistry(Microsoft.Win32.Registry.LocalMachine, glbRegistryFile, "LicenseNo")
' Same single retry as in CheckTerminalServer, with PDFTerminalServerCount called on the same two
' services.
Go_again:
                Try
                    If swFirstTime Then
                        Dim myWebServ As New KCIPDFAllowLogin.PDFAllowLogin
                        myVal = myWebServ.PDFTerminalServerCount(glbAppName, CStr(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart), myLicenseNo, System.Environment.OSVersion.ToString, Trim(UCase(System.Environment.MachineName)))
                    Else
                        Dim myWebServ As New KCIPDFAllowLogin2.PDFAllowLogin
                        myVal = myWebServ.PDFTerminalServerCount(glbAppName, CStr(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart), myLicenseNo, System.Environment.OSVersion.ToString, Trim(UCase(System.Environment.MachineName)))
                    End If
                Catch ex As Exception
                    Call EventLog.LogIt(ex.Message, "Authorize Web Service Request")
                    If swFirstTime Then
                        swFirstTime = False
                        GoTo Go_again
                    End If
                End Try

                If Trim(myVal) = "" Then
                    Return myTsCount
                End If
                Try
                    ' CInt turns "5" into 5; a reply it cannot convert is swallowed and the count
                    ' stays 1.
                    myTsCount = CInt(myVal)
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception
            myTsCount = 1
        Finally
            lic = Nothing
        End Try

        fs.Close()
        fs = Nothing


        Return myTsCount
    End Function
End Class
