' Splash and about form that shows the add-in's version, the ACT! version, license state, machine
' name and install date. It also offers an unlock path. The constructor stores the framework,
' application, preferences and connectivity flag that Load and the unlock handlers read later. The
' unlock button either takes a manually typed unlock code or runs web activation through
' ActivateLicense. Both paths finish through clsLicense.UnlockSoftware and hide the unlock button
' on success.
Imports Act.Framework.Contacts
Imports Act.Framework
Imports Act.UI
Imports Microsoft.Win32

Public Class frmSplash
    Inherits System.Windows.Forms.Form
    Dim myInternetConnection As Boolean
    Dim cContact As Contact
    Dim ActFwk As ActFramework
    Dim ActApp As ActApplication
    Dim myPreferences As clsPreference
    Dim wShowClose As Boolean
    ''' <summary>
    ''' Built when the form is created, keyed by the registry location, app name, machine name and
    ''' major version only; for example, file version 3.2 gives "3.0".
    ''' </summary>
    Dim xLicense As New clsLicense(glbRegistryFile, glbAppName, System.Environment.MachineName, FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & ".0")

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' ShowClose decides whether this runs as a closable about box or as a plain splash; the other
    ''' arguments are kept for activation.
    ''' </summary>
    Public Sub New(ByVal ShowClose As Boolean, ByVal pActFwk As ActFramework, ByVal pActApp As ActApplication, ByVal pPreferences As clsPreference, ByVal pInternetConnection As Boolean)
        MyBase.New()
        InitializeComponent()
        wShowClose = ShowClose
        ActFwk = pActFwk
        ActApp = pActApp
        myPreferences = pPreferences
        myInternetConnection = pInternetConnection

    End Sub

#End Region

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failure here is swallowed, so the labels filled before the failing step keep their
        ' values and the rest stay at their designer defaults.
        Try
            ' Shows major.minor, such as "Version: 3.2", while the license object above only
            ' receives "3.0".
            txtVersion.Text = "Version: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart
            txtACTVersion.Text = "ACT Version: " & ActApp.ProductVersion
            If xLicense.IsLicensed Then
                lblLicensedTo.Text = "Key: " & ReadRegistry(Registry.LocalMachine, glbRegistryFile, "LicenseNo")
                ' A licensed install with an unlock code of zero is still shown as a demo copy,
                ' replacing the key text set just above.
                If xLicense.UnlockCode <> 0 Then
                    btnUnlock.Visible = False

                Else
                    lblLicensedTo.Text = "Demo Copy"
                    btnUnlock.Visible = True

                End If
            Else
                lblLicensedTo.Text = "Demo Copy"
                btnUnlock.Visible = True

            End If
            lblMachineName.Text = "Machine Name: " & UCase(System.Environment.MachineName)
            Try
                ' Expects an eight-character year-month-day string; a failed registry read leaves
                ' the label blank instead of aborting Load.
                lblInstallDate.Text = MacolaDateFormat(ReadRegistry(Registry.LocalMachine, glbRegistryFile, "InstallDate"))
            Catch ex As Exception
                lblInstallDate.Text = ""
            End Try
            ' Runs last so that splash mode hides the unlock button even when the license branch
            ' above showed it.
            If wShowClose Then
                btnClose.Visible = True
            Else
                btnClose.Visible = False
                btnUnlock.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Function MacolaDateFormat(ByVal strDate8 As String) As String
        ' Rearranges YYYYMMDD into MM/DD/YYYY; Mid returns empty pieces for short input, so an
        ' empty string yields "//".
        Return (Mid(strDate8, 5, 2) & "/" & Mid(strDate8, 7, 2) & "/" & Mid(strDate8, 1, 4))
    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnlock.Click
        Dim wUnlockCode As String
        Try
            wUnlockCode = ""
            ' Yes leads to web activation; No leads to entering an unlock code by hand.
            If MessageBox.Show("Do you have your email address and license No?", "License Type Check", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                If myInternetConnection Then
                    ActivateLicense("EmailnLicense")
                Else
                    MessageBox.Show("Internet Activation is not possible without internet connectivity. Please connect to the internet before activating your license.  You will need to close ACT! and open ACT! to try again after you are connected to the internet.", "Internet Connectivity Issue", MessageBoxButtons.OK)
                End If

            Else
                wUnlockCode = InputBox("Enter Unlock Code", "License Setup")
                ' Cancel or a blank entry becomes "0", which skips unlocking with no message.
                If wUnlockCode = "" Then wUnlockCode = "0"
                If wUnlockCode <> "0" Then
                    ' CLng throws on non-numeric input, which is caught below and reported as a
                    ' registration problem.
                    If xLicense.UnlockSoftware(CLng(wUnlockCode)) Then
                        ' The same variable is reused for the license key, which Load later reads
                        ' back from LicenseNo for the "Key:" label.
                        wUnlockCode = InputBox("Enter License Key Code", "License Setup")
                        WriteRegistry(Registry.LocalMachine, glbRegistryFile, "RegistrationEmail", "support@vendor.example")
                        WriteRegistry(Registry.LocalMachine, glbRegistryFile, "LicenseNo", wUnlockCode)
                        btnUnlock.Visible = False
                        MessageBox.Show("LanviTia Software Licensed", "License Setup")
                    Else
                        MessageBox.Show("Invalid Key Code, Please Try Again", "License Setup")

                    End If
                End If
            End If
        Catch ex As Exception
            LogIt(ex.Message, "Registration")
            MessageBox.Show("Problem With Registration", "Contact Tech Support")
        End Try
    End Sub

#Region "Activation"

    ''' <summary>
    ''' wType only selects which failure message appears when no open license is found, and it is
    ''' passed on to the information dialog.
    ''' </summary>
    Private Sub ActivateLicense(ByVal wType As String)
        Dim myStatus As New frmStatus()
        Dim wAuthorized As String
        wAuthorized = ""
        Dim xLicenseInfo As New frmLicenseInformation(wType)
        ' Modal, so the typed email and license number are available once it returns.
        xLicenseInfo.ShowDialog()
        ' Both values must be non-blank after trimming, or nothing is written or sent.
        If Trim(xLicenseInfo.EmailAddress) <> "" And Trim(xLicenseInfo.LicenseNo) <> "" Then
            myStatus.Show("Checking to see if License is Purchased")
            ' Stores the entered license and email locally before the web service confirms them.
            xLicense.WriteLicenseandRegistration(xLicenseInfo.LicenseNo, xLicenseInfo.EmailAddress)

            Dim xAuthorizeWebRef As New SOLVALIAAuthorize.Authorize
            ' The web service is asked with the major version only, such as "3.0", for this app
            ' name.
            If xAuthorizeWebRef.HasOpenLicense(Trim(xLicenseInfo.EmailAddress), Trim(xLicenseInfo.LicenseNo), glbAppName, FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & ".0") Then
                myStatus.Show("Activating Product, Please Wait!!")
                ' The contact record from preferences supplies the company, name, address and
                ' phone details sent with the activation.
                cContact = myPreferences.MyRecord
                Try
                    With cContact
                        ' Sends major.minor, the middle name appended to the first name, and
                        ' install details. The returned string is used as the unlock code.
                        wAuthorized = xAuthorizeWebRef.ActivateLicense2(glbAppName, FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart, ActApp.TopLevelControl.ProductVersion, ActApp.ActFramework.CurrentUser.UserLogOn, .Company, Trim(.FirstName) & " " & Trim(cContact.Fields("TBL_CONTACT.MIDDLENAME", True)), .LastName, cContact.Fields("TBL_CONTACT.BUSINESS_LINE1", True), cContact.Fields("TBL_CONTACT.BUSINESS_LINE2", True), cContact.Fields("TBL_CONTACT.BUSINESS_LINE3", True), cContact.Fields("TBL_CONTACT.BUSINESS_CITY", True), cContact.Fields("TBL_CONTACT.BUSINESS_STATE", True), cContact.Fields("TBL_CONTACT.BUSINESS_POSTALCODE", True), cContact.Fields("TBL_CONTACT.BUSINESS_COUNTRYNAME", True), System.Environment.MachineName, cContact.Fields("TBL_CONTACT.BUSINESS_EMAIL", True), cContact.Fields("TBL_CONTACT.CONTACTWEBADDRESS", True), cContact.Fields("TBL_CONTACT.BUSINESS_PHONE", True), cContact.Fields("TBL_CONTACT.FAX_PHONE", True), xLicense.InstallDate, "Web Activated", ActApp.ActFramework.CurrentDatabase, Trim(xLicenseInfo.LicenseNo), Trim(xLicenseInfo.EmailAddress), System.Environment.OSVersion.ToString)
                    End With
                Catch ex As Exception
                    ' A failed call leaves wAuthorized empty, which the next step turns into "0".
                    LogIt(ex.Message, "Authorize Web Service Request")
                End Try

                If wAuthorized = "" Then
                    wAuthorized = "0"
                    If Not IsNumeric(wAuthorized) Then
                        MessageBox.Show(wAuthorized, "Error in Activation, Contact Support")
                        xAuthorizeWebRef = Nothing
                        Exit Sub
                    End If
                End If
                ' "0" means the service gave no code, so it is reported as already activated; any
                ' other value must pass UnlockSoftware, and CLng throws if it is not numeric.
                If wAuthorized <> "0" Then
                    If xLicense.UnlockSoftware(CLng(wAuthorized)) Then
                        btnUnlock.Visible = False
                        MessageBox.Show("LanviTia Software Licensed", "License Setup")
                    Else
                        MessageBox.Show("Invalid Key Code, Please Try Again", "License Setup")
                    End If
                Else
                    MessageBox.Show("License has already been activated, Please verify your Serial or License No and Try Again", "License Setup")
                End If
            Else
                If UCase(Trim(wType)) = "SERIAL" Then
                    MessageBox.Show("This serial number is not valid or has already been activated, check your information and try again", "Contact LanviTia")
                Else
                    MessageBox.Show("There is no licenses available for this email address and license no, check your information and try again", "Contact LanviTia")
                End If

            End If
            xAuthorizeWebRef = Nothing
        Else
            ' If the user cancelled the dialog, no warning is shown.
            If Not xLicenseInfo.CancelledRegistration Then
                MessageBox.Show("A valid email address and license no is required to activate the product")
            End If
        End If
        ' Closes the status window after the success, failure and missing-input paths.
        myStatus.Close()
        myStatus = Nothing

    End Sub

#End Region

    Private Sub lblLicensedTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLicensedTo.Click

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub lblInstallDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblInstallDate.Click

    End Sub

    Private Sub txtVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVersion.Click

    End Sub
End Class
