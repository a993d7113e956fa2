' Fills a PDF template from the workgroup's Templates folder for one contact, the current lookup,
' or every non-user contact, and for each result can add a history with the file attached and
' build an Outlook email. btnMerge_Click points the shared cContact field at each contact in turn
' and calls MergePDF, which builds the output path, hands the fill to clsPDFFill, then does the
' history and email steps. When an email template is given, LoadEmailBody reads its text through
' Word and swaps angle-bracket field tags for contact values. The Load and option handlers keep
' the checkboxes and email controls in step with the chosen range and saved preferences.
Imports System.IO
Imports System.ComponentModel
Imports Act.Framework.ComponentModel
Imports Act.Framework.MutableEntities
Imports Act.Shared
Imports Microsoft.Office.Interop

Public Class frmPDFMerge

#Region " Class level variables "
    Private ActFwk As Act.Framework.ActFramework
    Private ActApp As Act.UI.ActApplication
    Private myPreferences As clsPreference
    ''' <summary>
    ''' The contact being merged; btnMerge_Click sets it before each MergePDF call, and MergePDF and
    ''' LoadEmailBody read it instead of taking a parameter.
    ''' </summary>
    Private cContact As Act.Framework.Contacts.Contact
    Private cList As Act.Framework.Contacts.ContactList
    Private cLookup As Act.Framework.Lookups.ContactLookup

    ''' <summary>
    ''' While True, SetOptions applies fixed defaults instead of the saved preferences.
    ''' </summary>
    Private InitialLoad As Boolean = True
    Private myPadFilePath As String = ""
    Private mySupplimentFilePath As String = ""
    ''' <summary>
    ''' Created afresh in each LoadEmailBody call; CheckSystemField reads it, so it must only be
    ''' called after that point.
    ''' </summary>
    Private MyMap As clsKCISYSFlds
    ''' <summary>Set by MergePDF when a contact's merge fails; btnMerge_Click reports it.</summary>
    Private MergeFailed As Boolean
#End Region

    Private Sub btnMerge_Click(sender As System.Object, e As System.EventArgs) Handles btnMerge.Click
        Dim wEmailFile As String = ""
        ' These checks run once, before any contact is merged, so a refusal here leaves no files
        ' or histories behind.
        If cbCreateEmail.Checked Then
            If Trim(txtEmailTemplate.Text) = "" Then
                If MessageBox.Show("No Email Template Selected, No text will be in the body of the email", "Are You Sure?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            If Trim(cboEmailProcess.Text) = "Display Email" Then
                ' Showing each email would open one window per contact, so for the multi-contact
                ' ranges the choice is switched to saving drafts; only the combo text changes, not
                ' the stored preference.
                If optAllContacts.Checked Or optCurrentLookup.Checked Then
                    MessageBox.Show("The program cannot preview the emails individually, email email will be saved as a draft in Outlook", "Invalid Email Option")
                    cboEmailProcess.Text = "Save Email As Draft"
                End If
            End If
        End If

        Dim wPath As String = cboFormName.Text
        ' Form names are stored upper-cased by LoadPDFForms, so this case-sensitive removal
        ' matches, e.g. "W9.PDF" becomes "W9".
        wPath = wPath.Replace(".PDF", "")

        If myPreferences.PDFCreateNewFolder Then
            ' The folder is named form, date, then time, e.g. "<work dir>\W9-yyyyMMdd-HHmmss", on a
            ' 24-hour clock so that an afternoon's folder is not named as the morning's.
            wPath = Trim(myPreferences.PDFWorkDirectory) & "\" & wPath & "-" & Format(Now, "yyyyMMdd-HHmmss")
            FileFunctions.CreateFolder(wPath)
        Else
            ' An empty path tells MergePDF to write straight into the work directory.
            wPath = ""
        End If

        ' Reset before the loop so one failure anywhere in this run is reported once at the end.
        MergeFailed = False
        If optCurrentLookup.Checked Then
            cList = ActApp.ApplicationState.CurrentContactList
            ' The loop variable is the class field itself, which is how MergePDF learns which
            ' contact to fill.
            For Each cContact In cList
                ' Lets the form repaint between contacts, as a large list can take a while.
                Application.DoEvents()
                wEmailFile = MergePDF(wPath)
            Next
        ElseIf optCurrentContact.Checked Then
            cContact = ActApp.ApplicationState.CurrentContact
            wEmailFile = MergePDF(wPath)
        ElseIf optAllContacts.Checked Then
            ' Passing Nothing here takes every contact that is not a user, independent of the
            ' current lookup.
            cList = ActApp.ActFramework.Contacts.GetContactsNonUsers(Nothing)
            For Each cContact In cList
                Application.DoEvents()
                wEmailFile = MergePDF(wPath)
            Next
        Else
            MessageBox.Show("You need to Select a range of Contacts First", "Missing Selection")
            Exit Sub
        End If

        ' wEmailFile holds only the path returned by the last MergePDF call, so with a list only
        ' the last contact's PDF is opened.
        If cbOpenPDF.Checked Then
            Try
                ' If the last contact's merge failed, there is no file to start. That failure is
                ' only logged.
                Process.Start(wEmailFile)
            Catch ex As Exception
                EventLog.LogIt(ex.Message, "frmPDFMerge_btnMerge")
            End Try
        End If
        If MergeFailed Then
            MessageBox.Show("Merge Failed for one or more contacts", "LanviTia PDF Merge")
        Else
            MessageBox.Show("Merge Successful", "LanviTia PDF Merge")
        End If
    End Sub

    ''' <summary>
    ''' Fills the selected template for cContact and returns the output path. A failure to fill or
    ''' attach is logged and sets MergeFailed; an emailing failure is only logged.
    ''' </summary>
    Private Function MergePDF(ByVal wPath As String) As String
        ' The output name is the form name without ".PDF", then the contact's names, e.g. "W9
        ' <Last>_<First>.PDF", or only the name that is present.
        Dim wOutFileName As String = cboFormName.Text
        wOutFileName = wOutFileName.Replace(".PDF", "")

        ' Blank or whitespace-only names count as missing because of Trim.
        If Not (Trim(cContact.LastName) = "") And Not (Trim(cContact.FirstName) = "") Then
            wOutFileName &= " " & cContact.LastName & "_" & cContact.FirstName
        ElseIf Not (Trim(cContact.LastName) = "") And (Trim(cContact.FirstName) = "") Then
            wOutFileName &= " " & cContact.LastName
        ElseIf (Trim(cContact.LastName) = "") And Not (Trim(cContact.FirstName) = "") Then
            wOutFileName &= " " & cContact.FirstName
        Else
            ' With no name, a timestamp to the second (24-hour clock) is used, so two unnamed
            ' contacts merged within one second share a name.
            wOutFileName &= " " & Format(Now, "yyyyMMddHHmmss")
        End If

        Dim wOutFilePath As String
        ' With a new folder from btnMerge_Click the file goes there; otherwise it goes directly
        ' into the work directory, where files of the same name from earlier runs share the path.
        If Not Trim(wPath) = "" Then
            wOutFilePath = wPath & "\" & wOutFileName & ".PDF"
        Else
            wOutFilePath = Trim(myPreferences.PDFWorkDirectory) & "\" & wOutFileName & ".PDF"
        End If

        Application.DoEvents()
        Me.Refresh()
        ' The template is read from "<workgroup>\Templates\<form name>", the same folder
        ' LoadPDFForms lists.
        Dim pdfFill As New clsPDFFill(ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates\" & cboFormName.Text, ActFwk, ActApp, myPreferences)
        Try
            Application.DoEvents()
            Me.Refresh()
            ' If the fill throws, the history and email steps are skipped and the outer Catch sets
            ' MergeFailed.
            pdfFill.MergePDF(wOutFilePath, cboFormName.Text, cContact)

            Dim wFileName As String = FileFunctions.GetFilename(wOutFilePath)
            If cbPDFAttachHistory.Checked Then

                ' The new PDF is stored as a library attachment, and the history created next
                ' carries it.
                Dim sa As Act.Framework.SupplementalFiles.Attachment = ActApp.ActFramework.SupplementalFileManager.CreateAttachment(Act.Framework.SupplementalFiles.AttachmentMate.Library, wOutFilePath, wFileName, False)
                Dim cHistoryType As Act.Framework.Histories.HistoryType
                cHistoryType = New Act.Framework.Histories.HistoryType(Act.Framework.Histories.SystemHistoryType.UserDefined5)
                ' Start and end are both the current time; the regarding text reads "PDF Merge: "
                ' plus the file name.
                Dim h As Act.Framework.Histories.History = ActApp.ActFramework.Histories.CreateHistory(cContact, System.Guid.Empty, cHistoryType, False, System.DateTime.Now, System.DateTime.Now, "PDF Merge: " & wFileName, "", sa)
                ' The history is only saved by this Update call.
                h.Update()

            End If

            'Email Generation
            If cbCreateEmail.Checked Then
                Dim omailitem As Outlook.MailItem
                Try
                    'Create a new instance of Outlook
                    Dim oApp As New Outlook.Application
                    'Create an email object and send it params for the Save, Display or Send item
                    omailitem = oApp.CreateItem(Outlook.OlItemType.olMailItem)
                    ' The recipient is the contact's business email field.
                    omailitem.To = cContact.Fields("TBL_CONTACT.BUSINESS_EMAIL", True)
                    omailitem.CC = ""
                    omailitem.Subject = cboFormName.Text
                    If Not (txtEmailTemplate.Text = "") Then
                        ' LoadEmailBody is called once per contact, so Word reopens the template
                        ' for each email.
                        omailitem.Body = LoadEmailBody()
                    Else
                        omailitem.Body = ""
                    End If
                    If Not wOutFilePath = "" Then
                        omailitem.Attachments.Add(wOutFilePath)
                    End If

                    ' The comparison is upper-cased and trimmed, so the combo's mixed-case texts
                    ' match; any other text creates the mail item with its attachment but neither
                    ' shows, sends nor saves it.
                    Select Case UCase(Trim(cboEmailProcess.Text))
                        Case "DISPLAY EMAIL"
                            omailitem.Display()
                        Case "SEND EMAIL"
                            omailitem.Send()
                        Case "SAVE EMAIL AS DRAFT"
                            omailitem.Save()
                    End Select
                    omailitem = Nothing

                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "frmPDFMerge_btnMerge Email Generation")
                End Try
            End If
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "frmPDFMerge_btnMerge")
            MergeFailed = True
        End Try
        ' The path is returned even when the fill failed, so callers cannot tell success from this
        ' value.
        Return wOutFilePath
    End Function

    Private Function LoadEmailBody() As String
        Dim wBodyText As String = ""
        Dim xContact As Act.Framework.Contacts.Contact

        Application.DoEvents()
        Dim oApp As New Microsoft.Office.Interop.Word.Application
        ' Missing.Value is passed for every optional COM parameter so Word uses its defaults.
        Dim wNullString As Object = System.Reflection.Missing.Value
        Dim wSource As Object = txtEmailTemplate.Text

        Dim oFormWait As frmStatus
        oFormWait = New frmStatus
        oFormWait.Show("Generating Email Body")
        Try
            Dim oDoc As Word._Document = oApp.Documents.Open(wSource, wNullString, wNullString, wNullString, wNullString, wNullString, wNullString, wNullString, wNullString, wNullString, wNullString, wNullString, wNullString, wNullString, wNullString, wNullString)
            'Copy contents of Word Document to Clipboard
            oDoc.ActiveWindow.Selection.WholeStory()
            oDoc.ActiveWindow.Selection.Copy()
            'Store Word Format Template in a String
            wBodyText = Clipboard.GetDataObject().GetData(DataFormats.Text).ToString()
            'Close Word Document and Application
            oDoc.Close(wNullString, wNullString, wNullString)
            CType(oApp, Word._Application).Quit()

            oApp = Nothing
        Catch ex As Exception
            EventLog.LogIt(ex.Message & " " & CStr(wSource), "frmPDFMerge_LoadEmailBody")
            ' Quit also closes the template if it was opened, so no Word is left running.
            If oApp IsNot Nothing Then CType(oApp, Word._Application).Quit()
        End Try

        ' If Word failed above, wBodyText is still empty and the replacements below leave it
        ' empty.
        Dim wSystemFieldValue, wStringValue As String
        wStringValue = ""
        Try
            ' The preferences record supplies the values for the "<MY:...>" tags below.
            xContact = myPreferences.MyRecord
            Dim cDescriptors() As DBFieldDescriptor
            Dim cDescriptor As DBFieldDescriptor = Nothing
            cDescriptors = ActApp.ActFramework.Contacts.GetFieldDescriptors
            MyMap = New clsKCISYSFlds(ActFwk, ActApp, myPreferences)
            ' Each field descriptor gives up to four tags: its override name and its display name,
            ' each as a plain tag filled from cContact and as a "<MY:...>" tag filled from the
            ' preferences record.
            For Idx As Integer = 0 To cDescriptors.Length - 1
                cDescriptor = cDescriptors(Idx)
                ' Called on every field to keep the status form showing while the loop runs.
                oFormWait.Show("Generating Email Body")
                Application.DoEvents()
                wSystemFieldValue = CheckSystemField(cDescriptor.DisplayName, cDescriptor.Name)
                ' Underscores become spaces, e.g. an override name "ID_Status" gives the tag "<ID
                ' Status>"; String.Replace is case-sensitive, so template tags must match this
                ' case exactly.
                wStringValue = "<" & Replace(wSystemFieldValue, "_", " ") & ">"
                ' Each replacement has its own empty Catch so one unreadable field does not stop
                ' the remaining tags.
                Try
                    wBodyText = wBodyText.Replace(wStringValue, cContact.Fields(cDescriptor.Name, True))
                Catch ex As Exception
                End Try

                ' The display name is tried after the override name, so a tag matching both is
                ' filled by the first.
                wSystemFieldValue = cDescriptor.DisplayName
                wStringValue = "<" & Replace(wSystemFieldValue, "_", " ") & ">"
                Try
                    wBodyText = wBodyText.Replace(wStringValue, cContact.Fields(cDescriptor.Name, True))
                Catch ex As Exception
                End Try

                wSystemFieldValue = CheckSystemField(cDescriptor.DisplayName, cDescriptor.Name)
                wStringValue = "<MY:" & Replace(wSystemFieldValue, "_", " ") & ">"
                Try
                    wBodyText = wBodyText.Replace(wStringValue, xContact.Fields(cDescriptor.Name, True))
                Catch ex As Exception
                End Try

                wSystemFieldValue = cDescriptor.DisplayName
                wStringValue = "<MY:" & Replace(wSystemFieldValue, "_", " ") & ">"
                Try
                    wBodyText = wBodyText.Replace(wStringValue, xContact.Fields(cDescriptor.Name, True))
                Catch ex As Exception
                End Try

            Next
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "frmPDFMerge_LoadEmailBody")
        End Try


        oFormWait.Close()
        oFormWait = Nothing

        Return wBodyText
    End Function

    ''' <summary>
    ''' Looks up the display name in MyMap and returns MyMap's OverRideField as it stands after that
    ''' lookup; the second argument is not read.
    ''' </summary>
    Private Function CheckSystemField(ByVal wFieldName As String, ByVal wFullFieldName As String) As String
        MyMap.GetACTDisplayName(wFieldName)
        Return MyMap.OverRideField
    End Function

    Private Sub LoadPDFForms()
        cboFormName.Items.Clear()
        Dim str As String
        ' Only files directly in Templates are listed; subfolders are not searched.
        Dim Pads() As String = Directory.GetFiles(ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates")
        Dim SubDirectories() As String = Directory.GetDirectories(ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates")
        For Each str In Pads
            ' The last three characters are compared case-insensitively, e.g. "W9.pdf" gives "pdf"
            ' and is listed.
            If UCase(Mid(str, Len(str) - 2, 3)) = "PDF" Then
                Me.Refresh()
                Application.DoEvents()
                ' Names are upper-cased here so the ".PDF" removals elsewhere find the extension.
                cboFormName.Items.Add(UCase(FileFunctions.GetFilename(str)))
            End If
        Next str
    End Sub

    Public Sub New(ByVal pActFwk As Act.Framework.ActFramework, ByVal pActApp As Act.UI.ActApplication, ByVal pPreferences As clsPreference)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ActFwk = pActFwk
        ' These references are kept for the Load handler and every merge; nothing else sets them.
        ActApp = pActApp
        myPreferences = pPreferences
    End Sub

    Private Sub frmPDFMerge_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' Both custom tables must exist; any exception from either lookup or from reading its
            ' Name closes the form before anything else loads.
            Dim CEnt As Act.Framework.CustomEntities.CustomEntityDescriptor = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCISETUP)
            Dim wTable As String = CEnt.Name
            CEnt = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCIPDFMap)
            wTable = CEnt.Name
        Catch ex As Exception
            MessageBox.Show("Custom Tables not Setup for this Enhancement, Please go to PDF Merge Setup First!", "Missing Tables", MessageBoxButtons.OK)
            Me.Close()
            Exit Sub
        End Try

        LoadPDFForms()

        ' Raised while the saved settings are applied so that SetOptions, if a range option
        ' changes meanwhile, keeps defaults rather than reapplying preferences.
        InitialLoad = True
        myPreferences.LoadRecord()
        Try
            cbCreateEmail.Checked = myPreferences.CreateEmail
            ' Emailing and opening the PDF are kept apart: with email on, the open option is
            ' cleared and hidden.
            If cbCreateEmail.Checked Then
                cbOpenPDF.Checked = False
                cbOpenPDF.Visible = False
                lblOpenLastPDF.Visible = False
            Else
                cbOpenPDF.Checked = myPreferences.PDFOpenPDF
            End If
            cbPDFAttachHistory.Checked = myPreferences.PDFAttachHistory
            cboEmailProcess.Text = myPreferences.EmailProcess
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "frmPDFMerge_Load_SetOptions")
        End Try
        InitialLoad = False
        ' Applied after InitialLoad is cleared, so an empty saved process defaults to showing the
        ' email.
        If Trim(cboEmailProcess.Text) = "" Then cboEmailProcess.Text = "Display Email"
    End Sub

    Private Sub optCurrentLookup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCurrentLookup.CheckedChanged
        ' A radio change raises CheckedChanged on both the newly checked and the unchecked button,
        ' so SetOptions runs twice per switch.
        SetOptions()
    End Sub

    Private Sub SetOptions()
        ' Setting Checked can raise cbCreateEmail_CheckedChanged, which changes the open-PDF
        ' controls; the range block below runs afterwards and overrides those.
        cbCreateEmail.Checked = True
        If Not InitialLoad Then cbCreateEmail.Checked = myPreferences.CreateEmail
        cbCreateEmail.Visible = True
        lblCreateEmail.Visible = True
        ' Opening the last PDF is only offered for the current contact, since with a list only the
        ' last file would open.
        If optCurrentLookup.Checked Or optAllContacts.Checked Then
            lblOpenLastPDF.Visible = False
            cbOpenPDF.Visible = False
            cbOpenPDF.Checked = False
        Else
            lblOpenLastPDF.Visible = True
            cbOpenPDF.Visible = True
            cbOpenPDF.Checked = True
            If Not InitialLoad Then cbOpenPDF.Checked = myPreferences.PDFOpenPDF
        End If
        If cbCreateEmail.Checked Then
            cboEmailProcess.Visible = True
            txtEmailTemplate.Visible = True
            lblEmailTemplate.Visible = True
            btnBrowse.Visible = True
            lblMassEmail.Visible = True
            If Not InitialLoad Then cboEmailProcess.Text = myPreferences.EmailProcess
        Else
            btnBrowse.Visible = False
            cboEmailProcess.Visible = False
            txtEmailTemplate.Visible = False
            lblEmailTemplate.Visible = False
            lblMassEmail.Visible = False
        End If
    End Sub

    Private Sub optAllContacts_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAllContacts.CheckedChanged
        SetOptions()
    End Sub

    Private Sub optCurrentContact_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCurrentContact.CheckedChanged
        SetOptions()
    End Sub

    Private Sub cbCreateEmail_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCreateEmail.CheckedChanged
        ' Keeps the email controls visible exactly while emailing is on, and hides the open-PDF
        ' option then, restoring it from preferences when emailing is turned off.
        lblMassEmail.Visible = cbCreateEmail.Checked
        cboEmailProcess.Visible = cbCreateEmail.Checked
        lblEmailTemplate.Visible = cbCreateEmail.Checked
        txtEmailTemplate.Visible = cbCreateEmail.Checked
        btnBrowse.Visible = cbCreateEmail.Checked
        If cbCreateEmail.Checked Then
            cbOpenPDF.Checked = False
            cbOpenPDF.Visible = False
            lblOpenLastPDF.Visible = False
        Else
            cbOpenPDF.Visible = True
            lblOpenLastPDF.Visible = True
            cbOpenPDF.Checked = myPreferences.PDFOpenPDF
        End If

    End Sub

    Private Sub cboEmailProcess_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEmailProcess.SelectedIndexChanged

    End Sub

    Private Sub cboEmailTemplate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    Private Sub cboEmailTemplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim oBrowse As clsBrowse
        oBrowse = New clsBrowse
        ' The chosen file's path is written into txtEmailTemplate, which LoadEmailBody later opens
        ' in Word; the dialog starts in the workgroup's Templates folder.
        oBrowse.FileDialog(txtEmailTemplate, clsBrowse.BrowseFileType.ADTFiles, ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates")
    End Sub
End Class
