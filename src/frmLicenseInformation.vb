''' <summary>
''' Collects a license or serial number and an email address, and reports them through the public
''' fields once the form closes. The constructor stores the license type, which Load later uses to
''' pick the label wording. Activate reformats the entry and publishes the trimmed values, while
''' Cancel blanks them and sets CancelledRegistration.
''' </summary>
Public Class frmLicenseInformation

    Public LicenseNo As String
    Public EmailAddress As String
    ''' <summary>
    ''' Defaults to False, so closing the form without either button leaves it False while LicenseNo
    ''' and EmailAddress stay unset.
    ''' </summary>
    Public CancelledRegistration As Boolean
    Private wLicenseType As String

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        LicenseNo = ""
        EmailAddress = ""
        CancelledRegistration = True
        Me.Close()
    End Sub

    Private Sub btnActivate_Click(sender As Object, e As EventArgs) Handles btnActivate.Click
        ' A blank entry skips all checks and is accepted as an empty license.
        If Trim(txtLicenseNo.Text) <> "" then
            Dim wLicenseNo As String = Trim(txtLicenseNo.Text)
            ' Purely numeric entries are kept as typed; anything else must have exactly 25
            ' characters once dashes are removed.
            If Not IsNumeric(wLicenseNo) Then
                'Check to see if dashes were entered with the License No. to format it
                wLicenseNo = wLicenseNo.Replace("-", "")
                If Len(wLicenseNo) <> 25 Then
                    MessageBox.Show("Your Serial No is not in the valid format", "Try Again")
                    Exit Sub
                Else
                    txtLicenseNo.Text = Mid(wlicenseNo, 1, 5) & "-" & Mid(wLicenseNo, 6, 5) & "-" & Mid(wLicenseNo, 11, 5) & "-" & Mid(wLicenseNo, 16, 5) & "-" & Mid(wLicenseNo, 21, 5)
                End If
            End If
        End If
        LicenseNo = Trim(txtLicenseNo.Text)
        EmailAddress = Trim(txtEmailAddress.Text)
        CancelledRegistration = False
        Me.Close()
    End Sub

    Private Sub frmLicenseInformation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Spaces and case are ignored, so " serial " matches; any other value gets the license
        ' wording.
        If UCase(Trim(wLicenseType)) = "SERIAL" Then
            lblDirections.Text = "Enter your email address and the serial no given to you with the purchase of the product and click activate to license your product on this machine"
            lblLicenseNo.Text = "Serial No:"
        Else
            lblDirections.Text = "Enter the email address and license no given to you with the purchase of the product and click activate to license your product on this machine"
            lblLicenseNo.Text = "License No:"
        End If
    End Sub

    Public Sub New(pLicenseType As String)
        Call InitializeComponent()
        wLicenseType = pLicenseType
    End Sub

    Private Sub txtLicenseNo_TextChanged(sender As Object, e As EventArgs) Handles txtLicenseNo.TextChanged

    End Sub
End Class
