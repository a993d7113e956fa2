''' <summary>
''' A Windows Forms dialog for editing the PDF enhancement's stored preferences inside ACT and for
''' creating the three custom sub-entity tables those preferences and the field mappings live in. On
''' load it enables buttons by permission and licence, probes for the tables and offers to build
''' them, then fills the administrator list and copies the clsPreference values into the controls.
''' The wStartup flag brackets that loading so the administrator combo's change handler does not
''' save half-loaded values. Settings go back through SaveRecord when the form closes, when the
''' administrator changes, and before the field mapping form opens. Restricted-role users are
''' stopped before either save path that checks the role.
''' </summary>
Public Class frmSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Framework handle passed in by the caller; it is handed on unchanged to every clsPreference,
    ''' frmSplash, frmFieldMapping and clsKCISYSFlds this form creates.
    ''' </summary>
    Dim ActFwk As Act.Framework.ActFramework
    Dim ActApp As Act.UI.ActApplication
    ''' <summary>
    ''' Preference object that LoadRecord reads into the controls and SaveRecord writes back from
    ''' them; table creation and field mapping replace it with a new instance, so the caller's
    ''' original reference may no longer be the one in use.
    ''' </summary>
    Dim myPreferences As clsPreference
    ''' <summary>
    ''' When False, frmSetup_Load disables field mapping after the permission checks have run, so a
    ''' missing licence overrides database rights.
    ''' </summary>
    Dim xLicensed As Boolean
    ''' <summary>
    ''' True only while frmSetup_Load fills the controls; cboACTAdministrator_SelectedIndexChanged
    ''' returns at once while it is set.
    ''' </summary>
    Dim wStartup As Boolean
    ''' <summary>
    ''' Kept only so it can be passed to the About dialog.
    ''' </summary>
    Dim myInternetConnection As Boolean

    ''' <summary>
    ''' FolderBrowserDialog1 is shared with the work directory button, so its SelectedPath carries
    ''' over from whichever folder was picked last; Cancel leaves the text box unchanged.
    ''' </summary>
    Private Sub btnFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPDFTemplateDirectory.Click
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtPDFTemplateDirectory.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    Private Sub frmSetup_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' The role name is trimmed and upper-cased before the compare, so " restricted " and
        ' "Restricted" both match; for such users the form closes without saving anything.
        If UCase(Trim(ActApp.ActFramework.CurrentUser.Role.Name.ToString)) = "RESTRICTED" Then
            MessageBox.Show("The ACT user is setup as a ""Restricted"" user Role and cannot save their settings to the database.  To correct this issue change the user to a standard user and setup their preferences.  Once completed you can change the user back to a restricted user in ACT", "ACT Security Role Not allowed during Setup", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        Else
            SaveRecord()
        End If
    End Sub

    ''' <summary>
    ''' Copies every control into myPreferences and then persists it. Text values are trimmed first,
    ''' so a directory typed as "  C:\Work  " is stored as "C:\Work".
    ''' </summary>
    Private Sub SaveRecord()

        Try
            With myPreferences
                .PDFAttachHistory = cbPDFAttachHistory.Checked
                .PDFCreateNewFolder = cbCreateNewFolder.Checked
                .PDFLoadEnhancement = cbLoadEnhancement.Checked
                .PDFLogErrors = cbLogErrors.Checked
                .PDFOpenPDF = cbOpenPDF.Checked
                .PDFTemplateDirectory = Trim(txtPDFTemplateDirectory.Text)
                .PDFWorkDirectory = Trim(txtPDFWorkDirectory.Text)
                .AdminUser = Trim(cboACTAdministrator.Text)
                .CreateEmail = cbCreateEmail.Checked
                .EmailProcess = Trim(cboEmailProcess.Text)
                .SplashScreen = cbShowSplashScreen.Checked
            End With


            ' Persistence happens only after all properties are set, so a save never mixes new and
            ' old control values.
            myPreferences.SaveRecord()

        Catch ex As Exception
            ' Every exception is logged and swallowed here, so callers such as
            ' btnFieldMappingSetup_Click never see a save failure; the user gets only the
            ' table-creation message.
            EventLog.LogIt(ex.Message, "FrmSetup_SaveRecord")

            MessageBox.Show("SOLVALIA Custom Tables not Created", "Configuration Error")

        End Try

    End Sub

    ''' <summary>
    ''' Reverse of SaveRecord: reads the stored record, then pushes each value into its control.
    ''' Errors are logged only, so controls not yet set keep their designer or default values.
    ''' </summary>
    Private Sub LoadRecord()
        Try
            myPreferences.LoadRecord()
            With myPreferences
                cbPDFAttachHistory.Checked = .PDFAttachHistory
                cbCreateNewFolder.Checked = .PDFCreateNewFolder
                cbLoadEnhancement.Checked = .PDFLoadEnhancement
                cbLogErrors.Checked = .PDFLogErrors
                cbOpenPDF.Checked = .PDFOpenPDF
                txtPDFTemplateDirectory.Text = Trim(.PDFTemplateDirectory)
                txtPDFWorkDirectory.Text = Trim(.PDFWorkDirectory)
                cboACTAdministrator.Text = Trim(.AdminUser)
                cbCreateEmail.Checked = .CreateEmail
                cbShowSplashScreen.Checked = .SplashScreen
                ' A blank or whitespace-only stored email process falls back to "Display Email",
                ' so the combo never starts empty from a fresh record.
                If Trim(.EmailProcess) = "" Then
                    cboEmailProcess.Text = "Display Email"
                Else
                    cboEmailProcess.Text = Trim(.EmailProcess)

                End If
            End With
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "FrmSetup_LoadRecord")

        End Try

    End Sub

    ''' <summary>
    ''' Stores the collaborators only; all database work waits for the Load event, because the
    ''' controls it fills exist only after InitializeComponent.
    ''' </summary>
    Public Sub New(ByVal pActFwk As Act.Framework.ActFramework, ByVal pActApp As Act.UI.ActApplication, _
   ByVal pPreferences As clsPreference, ByVal isLicensed As Boolean, ByVal pInternetConnection As Boolean)

        'This call is required by the Windows form Designer.
        InitializeComponent()

        'add any initialization after the InitializeComponent() call

        ActFwk = pActFwk
        ActApp = pActApp
        myPreferences = pPreferences
        xLicensed = isLicensed
        myInternetConnection = pInternetConnection
    End Sub

    Private Sub frmSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Both table creation and field mapping require the Define Fields right and a
            ' non-subscriber database; the Else branch disables only table creation, and field
            ' mapping is disabled only if this check throws or the licence is missing.
            If ActApp.ActFramework.Features.IsAllowed(Act.Framework.Features.FeatureManager.Database_DefineFields) = True And ActApp.ActFramework.ActDatabase.IsSubscriber = False Then
                btnCreateCustomTables.Enabled = True
                btnFieldMappingSetup.Enabled = True
                'To see all of the features the framework can control:
                ' http://www.act.com/developers/documentation/help/4.4/html/71fc3e1f-c99f-4579-9d1a-9c374f352aa6.htm
                ' This page will show all of the features
            Else
                btnCreateCustomTables.Enabled = False
            End If
        Catch ex As Exception
            btnFieldMappingSetup.Enabled = False
        End Try

        ' check if custom tables exist if not create them
        Try
            ' Only the lookups matter here: the three names are not used afterwards, and an
            ' exception from any of the three lookups sends control to the Catch, which treats the
            ' tables as not set up.
            Dim xSOLVALIASetup As String = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCISETUP).Name
            Dim xKCIPDFMAP As String = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCIPDFMap).Name
            Dim xSysFlds As String = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCISYSFLDS).Name
        Catch ex As Exception
            Dim wButton As System.Windows.Forms.DialogResult
            wButton = MessageBox.Show("Custom Tables not Setup for this Enhancement, Would you like to setup these tables now?", "Missing Tables", MessageBoxButtons.YesNo)
            If wButton = Windows.Forms.DialogResult.Yes Then
                ' Each creator asks its own Yes/No question, so the user can still create only
                ' some of the three tables.
                CreatetblSOLVALIASetup()
                CreatetblKCIPDFMap()
                CreatetblSOLVALIASystemFields()
                ' A fresh clsPreference is built so the preference object is bound to the newly
                ' created tables rather than the one made before they existed.
                myPreferences = Nothing
                myPreferences = New clsPreference(ActFwk, ActApp)

                ' Defaults for a first setup; LoadRecord below runs afterwards and sets these same
                ' controls again from myPreferences.
                cbCreateNewFolder.Checked = True
                cbPDFAttachHistory.Checked = True
                cbOpenPDF.Checked = True
                cbLoadEnhancement.Checked = True
                cboEmailProcess.Text = "Display Email"
            Else
                ' Declining table creation closes the dialog; Exit Sub keeps the loading steps
                ' below from running against missing tables.
                Me.Close()
                Exit Sub
            End If


        End Try

        ' Raising the flag before LoadUsers and LoadRecord keeps the administrator combo's change
        ' handler from saving or prompting while the list and text are being filled.
        wStartup = True
        LoadUsers()
        LoadRecord()
        wStartup = False

        If xLicensed = False Then
            btnFieldMappingSetup.Enabled = False
        End If

        ' This runs after LoadRecord and replaces the loaded template directory with the workgroup
        ' path plus "\Templates"; for a workgroup path of "C:\Shared" the box shows
        ' "C:\Shared\Templates", and that value is what the next save stores.
        txtPDFTemplateDirectory.Text = ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates"

        ' check if Email FOld is blank if so then default to displaye email 
        If Trim(cboEmailProcess.Text) = "" Then
            cboEmailProcess.Text = "Display Email"
        End If

    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAbout.Click
        ' The About box gets this form's current preference object, which may already be a
        ' replacement for the one passed to the constructor.
        Dim frmAbout = New frmSplash(True, ActFwk, ActApp, myPreferences, myInternetConnection)
        frmAbout.ShowDialog()
    End Sub

    Private Sub btnFieldMappingSetup_Click(sender As Object, e As EventArgs) Handles btnFieldMappingSetup.Click
        Try
            ' SaveRecord handles its own exceptions, so this Catch is reached only when building
            ' the new clsPreference fails.
            SaveRecord()
            myPreferences = Nothing
            ' The mapping form receives a freshly built preference object rather than the instance
            ' that was just saved.
            myPreferences = New clsPreference(ActFwk, ActApp)
        Catch ex As Exception

            MessageBox.Show("Tables not created, Create Custom Tables before mapping fields", "Setup not Complete")

            Exit Sub
        End Try

        ' Mapping is refused until an administrator name is present; the check uses the combo
        ' text, so a typed name passes as well as a listed one.
        If Trim(cboACTAdministrator.Text) = "" Then

            MessageBox.Show("You must setup the ACT Administrator Field before mapping fields", "Setup Not Complete")

            Exit Sub
        End If

        Try
            Dim frmFieldMapping1 As New frmFieldMapping(ActFwk, ActApp, myPreferences)

            ' The setup form is hidden while the modal mapping dialog runs and shown again when it
            ' closes; any exception from building or showing that dialog is ignored.
            Me.Hide()
            frmFieldMapping1.ShowDialog()
            Me.Show()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Uses the descriptor lookup to choose a path. If it succeeds, the existing table is passed to
    ''' CreatetblSOLVALIASetupProcess so only the fields are added; if it throws, the Catch asks
    ''' again and has the process create the table first. Both paths need the Define Fields right on
    ''' a non-subscriber database and a Yes from the user.
    ''' </summary>
    Private Sub CreatetblSOLVALIASetup()

        Try
            ' Check if the table already exists
            Dim wTableName As String = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCISETUP).Name
            ' The table name read above is not used; reaching this line is what tells the method
            ' the table already exists.
            If ActApp.ActFramework.Features.IsAllowed(Act.Framework.Features.FeatureManager.Database_DefineFields) = True And ActApp.ActFramework.ActDatabase.IsSubscriber = False Then
                If MessageBox.Show("Do you want to create the table: " & glbTBLKCISETUP, "Create Entity", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then


                    ' Call the Create Table Process
                    CreatetblSOLVALIASetupProcess(False, ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCISETUP))
                    MessageBox.Show("Finished Adding fields to :" & glbTBLKCISETUP)
                End If
            Else
                MessageBox.Show("Current User is not a administrator to the ACT! Database and/or this is a Subscriber database", "Creation Not Allowed")
            End If
        Catch ex As Exception
            If ActApp.ActFramework.Features.IsAllowed(Act.Framework.Features.FeatureManager.Database_DefineFields) = True And ActApp.ActFramework.ActDatabase.IsSubscriber = False Then
                If MessageBox.Show("Do you want to create the table: " & glbTBLKCISETUP, "Create Entity", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then

                    ' Call the Create Table Process
                    CreatetblSOLVALIASetupProcess(True, Nothing)
                    MessageBox.Show("Finished Adding fields to :" & glbTBLKCISETUP)
                End If
            Else
                MessageBox.Show("Current User is not a administrator to the ACT! Database and/or this is a Subscriber database", "Creation Not Allowed")
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as CreatetblSOLVALIASetup, for glbTBLKCIPDFMap.
    ''' </summary>
    Private Sub CreatetblKCIPDFMap()

        Try
            ' Check if the table already exists
            Dim wTableName As String = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCIPDFMap).Name
            If ActApp.ActFramework.Features.IsAllowed(Act.Framework.Features.FeatureManager.Database_DefineFields) = True And ActApp.ActFramework.ActDatabase.IsSubscriber = False Then
                If MessageBox.Show("Do you want to create the table: " & glbTBLKCIPDFMap, "Create Entity", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    ' Call the Create Table Process
                    CreatetblKCIPDFMapProcess(False, ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCIPDFMap))
                    MessageBox.Show("Finished Adding fields to :" & glbTBLKCIPDFMap)
                End If
            Else
                MessageBox.Show("Current User is not a administrator to the ACT! Database and/or this is a Subscriber database", "Creation Not Allowed")
            End If
        Catch ex As Exception
            If ActApp.ActFramework.Features.IsAllowed(Act.Framework.Features.FeatureManager.Database_DefineFields) = True And ActApp.ActFramework.ActDatabase.IsSubscriber = False Then
                If MessageBox.Show("Do you want to create the table: " & glbTBLKCIPDFMap, "Create Entity", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    ' Call the Create Table Process
                    CreatetblKCIPDFMapProcess(True, Nothing)
                    MessageBox.Show("Finished Adding fields to :" & glbTBLKCIPDFMap)
                End If
            Else
                MessageBox.Show("Current User is not a administrator to the ACT! Database and/or this is a Subscriber database", "Creation Not Allowed")
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as CreatetblSOLVALIASetup, for glbTBLKCISYSFLDS.
    ''' </summary>
    Private Sub CreatetblSOLVALIASystemFields()

        Try
            ' Check if the table already exists
            Dim wTableName As String = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCISYSFLDS).Name
            If ActApp.ActFramework.Features.IsAllowed(Act.Framework.Features.FeatureManager.Database_DefineFields) = True And ActApp.ActFramework.ActDatabase.IsSubscriber = False Then
                If MessageBox.Show("Do you want to create the table: " & glbTBLKCISYSFLDS, "Create Entity", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    ' Call the Create Table Process
                    CreatetblSOLVALIASysFldsProcess(False, ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCISYSFLDS))
                    MessageBox.Show("Finished Adding fields to :" & glbTBLKCISYSFLDS)
                End If
            Else
                MessageBox.Show("Current User is not a administrator to the ACT! Database and/or this is a Subscriber database", "Creation Not Allowed")
            End If
        Catch ex As Exception
            If ActApp.ActFramework.Features.IsAllowed(Act.Framework.Features.FeatureManager.Database_DefineFields) = True And ActApp.ActFramework.ActDatabase.IsSubscriber = False Then
                If MessageBox.Show("Do you want to create the table: " & glbTBLKCISYSFLDS, "Create Entity", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    ' Call the Create Table Process
                    CreatetblSOLVALIASysFldsProcess(True, Nothing)
                    MessageBox.Show("Finished Adding fields to :" & glbTBLKCISYSFLDS)
                End If
            Else
                MessageBox.Show("Current User is not a administrator to the ACT! Database and/or this is a Subscriber database", "Creation Not Allowed")
            End If


        End Try

    End Sub

    ''' <summary>
    ''' Holds a database lock for the whole schema change, takes the target entity either from
    ''' CreateCustomSubEntity (wCreateTable True) or from pDescriptor, then adds each preference
    ''' field in its own Try. Returns the entity it used; if creation throws, entity stays Nothing
    ''' and Nothing is returned.
    ''' </summary>
    Private Function CreatetblSOLVALIASetupProcess(ByVal wCreateTable As Boolean, ByVal pDescriptor As Act.Framework.CustomEntities.CustomEntityDescriptor) As Act.Framework.CustomEntities.CustomEntityDescriptor

        Dim entity As Act.Framework.CustomEntities.CustomEntityDescriptor
        ' The lock is taken before the Try and released after it; because the outer Catch swallows
        ' every exception, UnlockDatabase is reached whether field creation succeeded or not.
        ActApp.ActFramework.Database.LockDatabase(Act.Framework.DatabaseLockReason.Import)
        Try
            If wCreateTable = True Then
                ' Creates the setup table as a sub-entity of Contact under the glbTBLKCISETUP
                ' name, with a description stored alongside it.
                entity = ActApp.ActFramework.CustomEntities.CreateCustomSubEntity(glbTBLKCISETUP, "SOLVALIASetup", Act.Framework.CustomEntities.ParentEntity.Contact, True, "SOLVALIA Setup Stores App Variables")
            Else
                entity = pDescriptor
            End If

            ' A Nothing entity makes this Name read throw, which the outer Catch logs before the
            ' unlock.
            If entity.Name <> "" Then

                ' Seeded with a placeholder so newFieldDesc is never Nothing inside the Catch
                ' blocks; if a constructor below throws, the log names the previous descriptor
                ' instead.
                Dim newFieldDesc As New Act.Framework.Database.FieldDescriptor("test", "test", entity, Act.Framework.Database.FieldDataType.Text)

                Try
                    ' Each field has its own Try, so a failure on one field is logged and the
                    ' remaining fields are still attempted.
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("PDFLoadEnhancement", "PDFLOADENHANCEMENT", entity, Act.Framework.Database.FieldDataType.Boolean)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)

                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISETUP)
                End Try


                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("PDFLogErrors", "PDFLOGERRORS", entity, Act.Framework.Database.FieldDataType.Boolean)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISETUP)
                End Try


                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("PDFCreateNewFolder", "PDFCREATENEWFOLDER", entity, Act.Framework.Database.FieldDataType.Boolean)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISETUP)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("PDFOpenPDF", "PDFOPENPDF", entity, Act.Framework.Database.FieldDataType.Boolean)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISETUP)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("PDFAttachHistory", "PDFATTACHHISTORY", entity, Act.Framework.Database.FieldDataType.Boolean)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISETUP)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("PDFTemplateDirectory", "PDFTEMPLATEDIRECTORY", entity, Act.Framework.Database.FieldDataType.Text)
                    ' Directory fields may be empty and hold up to 200 characters, longer than the
                    ' 128 used for the name-like fields below.
                    newFieldDesc.AllowEmpty = True
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(200)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISETUP)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("PDFWorkDirectory", "PDFWORKDIRECTORY", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = True
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(200)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISETUP)
                End Try

                Try
                    ' Text field of up to 128 characters; clsPreference's AdminUser is the value
                    ' SaveRecord fills from the administrator combo.
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("AdminRecord", "ADMINRECORD", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = True
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(128)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISETUP)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("EmailProcess", "EMAILPROCESS", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = True
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(128)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISETUP)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("CreateEmail", "CREATEEMAIL", entity, Act.Framework.Database.FieldDataType.Boolean)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISETUP)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("SplashScreen", "SPLASHSCREEN", entity, Act.Framework.Database.FieldDataType.Boolean)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISETUP)
                End Try

            End If
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "frmSetup_CreatetblSOLVALIASetupProcess")

        End Try

        ' Released outside the Try so an error in table or field creation cannot leave the
        ' database locked.
        ActApp.ActFramework.Database.UnlockDatabase()


        Return entity

    End Function

    ''' <summary>
    ''' Same steps as CreatetblSOLVALIASetupProcess, building the PDF field map table.
    ''' </summary>
    Private Function CreatetblKCIPDFMapProcess(ByVal wCreateTable As Boolean, ByVal pDescriptor As Act.Framework.CustomEntities.CustomEntityDescriptor) As Act.Framework.CustomEntities.CustomEntityDescriptor

        ' Same lock, choose-or-create and per-field Try pattern as the setup table, with a
        ' different field list and with AllowEmpty False on every field.
        Dim entity As Act.Framework.CustomEntities.CustomEntityDescriptor
        ActApp.ActFramework.Database.LockDatabase(Act.Framework.DatabaseLockReason.Import)
        Try
            If wCreateTable = True Then
                ' Creates the PDF map table as a sub-entity of Contact under the glbTBLKCIPDFMap
                ' name.
                entity = ActApp.ActFramework.CustomEntities.CreateCustomSubEntity(glbTBLKCIPDFMap, "KCIPDFMap", Act.Framework.CustomEntities.ParentEntity.Contact, True, "SOLVALIA PDF Map Stores Mapping of Fields")
            Else
                entity = pDescriptor
            End If

            If entity.Name <> "" Then

                Dim newFieldDesc As New Act.Framework.Database.FieldDescriptor("test", "test", entity, Act.Framework.Database.FieldDataType.Text)

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("FormName", "FORMNAME", entity, Act.Framework.Database.FieldDataType.Text)
                    ' Unlike the setup table, every mapping field is required, so a map record
                    ' cannot be saved with any of these left blank.
                    newFieldDesc.AllowEmpty = False
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(128)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCIPDFMap)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("PDFFieldName", "PDFFIELDNAME", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = False
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(128)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCIPDFMap)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("ACTCombined", "ACTCOMBINED", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = False
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(128)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCIPDFMap)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("ACTTable", "ACTTABLE", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = False
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(128)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCIPDFMap)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("ACTField", "ACTFIELD", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = False
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(128)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCIPDFMap)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("CustomTable", "CUSTOMTABLE", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = False
                    ' Length 1 makes this a single-character field, unlike the 128-character text
                    ' fields around it.
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(1)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCIPDFMap)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("MyRecordSwitch", "MYRECORDSWITCH", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = False
                    ' Also limited to one character, like CustomTable.
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(1)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCIPDFMap)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("ACTFieldDisplay", "ACTFIELDDISPLAY", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = False
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(128)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCIPDFMap)
                End Try

            End If
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "frmSetup_CreatetblKCIPDFMapProcess")

        End Try

        ' Released after the Try on both the success and logged-error paths.
        ActApp.ActFramework.Database.UnlockDatabase()


        Return entity

    End Function

    ''' <summary>
    ''' Same steps as CreatetblSOLVALIASetupProcess, building the system field table.
    ''' </summary>
    Private Function CreatetblSOLVALIASysFldsProcess(ByVal wCreateTable As Boolean, ByVal pDescriptor As Act.Framework.CustomEntities.CustomEntityDescriptor) As Act.Framework.CustomEntities.CustomEntityDescriptor

        ' Same lock, choose-or-create and per-field Try pattern, building the five required
        ' 128-character text fields of the system field table.
        Dim entity As Act.Framework.CustomEntities.CustomEntityDescriptor
        ActApp.ActFramework.Database.LockDatabase(Act.Framework.DatabaseLockReason.Import)
        Try
            If wCreateTable = True Then
                ' Creates the system field table as a sub-entity of Contact under the
                ' glbTBLKCISYSFLDS name.
                entity = ActApp.ActFramework.CustomEntities.CreateCustomSubEntity(glbTBLKCISYSFLDS, "KCISYSFLDS", Act.Framework.CustomEntities.ParentEntity.Contact, True, "SOLVALIASysFlds Stores Mapping of System Fields")
            Else
                entity = pDescriptor
            End If

            If entity.Name <> "" Then

                Dim newFieldDesc As New Act.Framework.Database.FieldDescriptor("test", "test", entity, Act.Framework.Database.FieldDataType.Text)

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("ACTCombined", "ACTCOMBINED", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = False
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(128)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISYSFLDS)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("ACTTable", "ACTTABLE", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = False
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(128)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISYSFLDS)
                End Try

                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("ACTField", "ACTFIELD", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = False
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(128)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISYSFLDS)
                End Try


                Try
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("ACTFieldDisplay", "ACTFIELDDISPLAY", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = False
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(128)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISYSFLDS)
                End Try

                Try
                    ' Last of the five fields; the rest repeat four of the map table's field
                    ' names.
                    newFieldDesc = New Act.Framework.Database.FieldDescriptor("OverRideField", "OVERRIDEFIELD", entity, Act.Framework.Database.FieldDataType.Text)
                    newFieldDesc.AllowEmpty = False
                    newFieldDesc.Attributes(Act.Framework.Database.FieldProperty.Length) = New Act.Framework.Database.LengthAttribute(128)
                    ActApp.ActFramework.Fields.Save(newFieldDesc)
                Catch ex As Exception
                    EventLog.LogIt(ex.Message, "Error Adding Field: " & newFieldDesc.Name & " in " & glbTBLKCISYSFLDS)
                End Try
            End If
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "frmSetup_CreatetblKCIPDFMapProcess")

        End Try

        ' Released after the Try, so the database is unlocked whether or not the fields were
        ' added.
        ActApp.ActFramework.Database.UnlockDatabase()

        Return entity

    End Function


    Private Sub cbLoadEnhancement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLoadEnhancement.CheckedChanged

    End Sub

    Private Sub btnImportData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Validating-style check for a text box: a non-numeric value cancels the event, so focus stays
    ''' in the box with its text selected. A numeric value is converted to Double and rewritten with
    ''' no decimals, so "12.6" becomes "13" and "42.0" becomes "42".
    ''' </summary>
    Private Sub ValidateInteger(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Confirm that the value is numeric.
        Dim txt As TextBox = sender

        If Not ACTISNumeric(txt) Then
            ' Not numeric. Cancel the event.
            e.Cancel = True
            txt.SelectAll()
            MessageBox.Show("Field Must be Numeric", "Input Validation")
        Else
            ' Implicit String-to-Double conversion; it is reached only after ACTISNumeric returned
            ' True for the same text.
            Dim value As Double = txt.Text
            txt.Text = Format(value, "###0")
        End If

    End Sub

    ''' <summary>
    ''' Wraps IsNumeric so that any exception, for example from a Nothing text box, yields False
    ''' instead of escaping to the Validating handler.
    ''' </summary>
    Private Function ACTISNumeric(ByVal pTextBox As TextBox) As Boolean

        Try
            If IsNumeric(pTextBox.Text) = True Then
                ACTISNumeric = True
            Else
                ACTISNumeric = False
            End If
        Catch ex As Exception
            ACTISNumeric = False
        End Try


    End Function

    ''' <summary>
    ''' Hands the event straight to ValidateInteger, which may cancel it.
    ''' </summary>
    Private Sub txtFollowUpDays_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ValidateInteger(sender, e)

    End Sub


    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPDFAttachHistory.CheckedChanged

    End Sub

    ''' <summary>
    ''' Uses the same FolderBrowserDialog1 as the template button, so the dialog's selection carries
    ''' over between the two.
    ''' </summary>
    Private Sub btnPDFWorkDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPDFWorkDirectory.Click
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtPDFWorkDirectory.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Fills the administrator combo with the full name of every contact returned by
    ''' GetContactsUsers. Items are appended without clearing, so frmSetup_Load calls it once,
    ''' inside the wStartup bracket.
    ''' </summary>
    Private Sub LoadUsers()

        Dim myResultList As Act.Framework.Contacts.ContactList
        Try

            ' Load the Users
            myResultList = ActApp.ActFramework.Contacts.GetContactsUsers(Nothing)
            ' Loops through each record
            Dim myResult As Act.Framework.Contacts.Contact

            Dim i As Integer = 0

            ' A failure partway through the loop is swallowed, so names added before it stay in
            ' the list.
            Try
                For i = 0 To (myResultList.Count - 1)
                    myResult = myResultList.Item(i)
                    cboACTAdministrator.Items.Add(myResult.FullName)
                Next
            Catch ex As Exception

            End Try
        Catch ex As Exception
            ' Only failures from the user lookup itself reach this Catch and the event log.
            EventLog.LogIt(ex.Message, "frmSetup_LoadUsers")
            myResultList = Nothing
        End Try

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub FileDialog_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

    End Sub

    ''' <summary>
    ''' Runs the three table creators in the same order as first-time setup in frmSetup_Load; each
    ''' one prompts on its own.
    ''' </summary>
    Private Sub btnCreateCustomTables_Click(sender As Object, e As EventArgs) Handles btnCreateCustomTables.Click
        CreatetblSOLVALIASetup()
        CreatetblKCIPDFMap()
        CreatetblSOLVALIASystemFields()
    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub

    ''' <summary>
    ''' Choosing an administrator saves the preferences at once and then offers to seed default
    ''' system field mappings. It is skipped while wStartup is True and refused for restricted
    ''' roles, like the save on close.
    ''' </summary>
    Private Sub cboACTAdministrator_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboACTAdministrator.SelectedIndexChanged
        If wStartup = True Then
            Exit Sub
        Else
            If UCase(Trim(ActApp.ActFramework.CurrentUser.Role.Name.ToString)) = "RESTRICTED" Then
                MessageBox.Show("The ACT user is setup as a ""Restricted"" user Role and cannot save their settings to the database.  To correct this issue change the user to a standard user and setup their preferences.  Once completed you can change the user back to a restricted user in ACT", "ACT Security Role Not allowed during Setup", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                ' Saved before clsKCISYSFlds is built, so the new object is given myPreferences
                ' with the administrator that was just chosen.
                SaveRecord()
                Try

                    Dim myKCISYSFld = New clsKCISYSFlds(ActFwk, ActApp, myPreferences)
                    ' The "Address 3" lookup serves as a probe: when GetACTDisplayName returns
                    ' False, the default system field mappings are treated as missing and the user
                    ' is offered AddItems.
                    If myKCISYSFld.GetACTDisplayName("Address 3") = False Then
                        If MessageBox.Show("Default System Field Mappings for Microsoft Word Templates are missing, Would you like to create them automatically?", "SOLVALIA PDF Merge Setup", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Call AddItems(myKCISYSFld)
                        End If
                    End If
                    myKCISYSFld = Nothing

                Catch ex As Exception
                    ' Errors from the probe or from AddItems are logged only; the save above has
                    ' already happened.
                    EventLog.LogIt(ex.Message, "FrmSetup_Load")
                End Try
            End If
        End If

    End Sub
End Class
