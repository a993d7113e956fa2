Imports Act.Framework
Imports Act.Framework.CustomEntities
Imports Act.Shared.Collections
Imports Act.UI
Imports Act.UI.Core
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Forms

Public Class frmFieldMapping

    Private ActFwk As ActFramework
    Private ActApp As ActApplication
    Private myPreferences As clsPreference

    Public Sub New(ByVal pActFwk As ActFramework, ByVal pActApp As ActApplication, ByVal pPreferences As clsPreference)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ActFwk = pActFwk
        ActApp = pActApp
        myPreferences = pPreferences

    End Sub

    Dim MappingBindingSource As New BindingSource
    Dim MyMap As clsKCIPDFMap

    ''' <summary>
    ''' Members follow the grid column order set up in LoadGrid, so each value equals its column
    ''' index. Keep the two in step.
    ''' </summary>
    Public Enum FieldListOrder
        PDFFieldName
        MyRecordSwitch
        FullACTField
        ACTTable
        ACTField
        CustomTable
        ACTFieldDisplay
    End Enum

    ''' <summary>
    ''' wInitialLoad stays True until loading ends so RemoveItemFromDropDown does nothing
    ''' meanwhile. MyMap must exist before ClearForm, which may call LoadPDFFieldNames, and that
    ''' reads MyMap.
    ''' </summary>
    Private Sub frmFieldMapping_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        wInitialLoad = True
        ' Reset Form and System Fields need permission to define database fields.
        If ActApp.ActFramework.Features.IsAllowed(Act.Framework.Features.FeatureManager.Database_DefineFields) Then
            btnResetForm.Enabled = True
            btnSystemFields.Enabled = True
        Else
            btnResetForm.Enabled = False
            btnSystemFields.Enabled = False
        End If
        'fill in the PDF form dropdown
        LoadPDFForms()

        ' Nothing lists every contact field. A descriptor limits the list to fields of the same
        ' type.
        LoadFields(Nothing)
        'call map object 
        MyMap = New clsKCIPDFMap(ActFwk, ActApp, myPreferences)
        ClearForm()
        wInitialLoad = False
    End Sub

    Private Sub LoadGrid()
        Dim wFormName As String
        ' Template names are listed and saved in upper case, and the FORMNAME filter is an Equals
        ' compare. This value must be normalised the same way.
        wFormName = UCase(Trim(cboFormName.Text))
        Try
            ' Mappings are sub-entities of the admin record. Without one, the grid is left as it
            ' was.
            If myPreferences.AdminRecord IsNot Nothing Then
                Dim CustomEntity As CustomEntityDescriptor = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(Common.glbTBLKCIPDFMap)
                Dim CustomEntityManager As CustomSubEntityManager(Of tblKCIPDFMap) = ActApp.ActFramework.CustomEntities.GetSubEntityManager(Of tblKCIPDFMap)(CustomEntity)
                If CustomEntityManager IsNot Nothing Then
                    Dim MappingSubEntities As CustomEntityList(Of tblKCIPDFMap) = CustomEntityManager.GetCustomSubEntities(myPreferences.AdminRecord,
                             New Act.Shared.Collections.SortCriteria() {New Act.Shared.Collections.SortCriteria(CustomEntityManager.GetCustomEntityFieldDescriptor("PDFFIELDNAME", Act.Framework.MutableEntities.FieldNameType.Friendly), System.ComponentModel.ListSortDirection.Ascending)},
                             New Act.Framework.IFilterCriteria() {New Act.Framework.ComparisonFilterCriteria(CustomEntityManager.GetCustomEntityFieldDescriptor("FORMNAME", Act.Framework.MutableEntities.FieldNameType.Friendly), ComparisonFilterCriteria.Operation.Equals, wFormName)})

                    If MappingSubEntities IsNot Nothing Then
                        ' The order these descriptors are added fixes the grid column indexes that
                        ' FieldListOrder names. Adding, removing or reordering one shifts every index.
                        MappingSubEntities.FieldDescriptors.Add(CustomEntityManager.GetCustomEntityFieldDescriptor("KCIPDFMap.PDFFieldName", False))
                        MappingSubEntities.FieldDescriptors.Add(CustomEntityManager.GetCustomEntityFieldDescriptor("KCIPDFMap.MyRecordSwitch", False))
                        MappingSubEntities.FieldDescriptors.Add(CustomEntityManager.GetCustomEntityFieldDescriptor("KCIPDFMap.ACTCombined", False))
                        MappingSubEntities.FieldDescriptors.Add(CustomEntityManager.GetCustomEntityFieldDescriptor("KCIPDFMap.ACTTable", False))
                        MappingSubEntities.FieldDescriptors.Add(CustomEntityManager.GetCustomEntityFieldDescriptor("KCIPDFMap.ACTField", False))
                        MappingSubEntities.FieldDescriptors.Add(CustomEntityManager.GetCustomEntityFieldDescriptor("KCIPDFMap.CustomTable", False))
                        MappingSubEntities.FieldDescriptors.Add(CustomEntityManager.GetCustomEntityFieldDescriptor("KCIPDFMap.ACTFieldDisplay", False))

                        MappingBindingSource.DataSource = MappingSubEntities
                        dgGrid.DataSource = MappingBindingSource

                        dgGrid.Columns(FieldListOrder.PDFFieldName).HeaderText = "PDF Field Name"
                        dgGrid.Columns(FieldListOrder.CustomTable).HeaderText = "Custom Table"
                        dgGrid.Columns(FieldListOrder.MyRecordSwitch).HeaderText = "My Record"
                        dgGrid.Columns(FieldListOrder.FullACTField).HeaderText = "Full ACT Field"
                        dgGrid.Columns(FieldListOrder.ACTTable).HeaderText = "ACT Table"
                        dgGrid.Columns(FieldListOrder.ACTField).HeaderText = "ACT Field"
                        dgGrid.Columns(FieldListOrder.ACTFieldDisplay).HeaderText = "ACT Field"

                        ' The hidden columns are still read: FullACTField when a row is selected.
                        dgGrid.Columns(FieldListOrder.CustomTable).Visible = False
                        dgGrid.Columns(FieldListOrder.ACTField).Visible = False
                        dgGrid.Columns(FieldListOrder.ACTTable).Visible = False
                        dgGrid.Columns(FieldListOrder.FullACTField).Visible = False
                        dgGrid.Columns(FieldListOrder.ACTFieldDisplay).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill


                    End If
                End If

            End If

        Catch ex As Exception
            EventLog.LogIt(ex.Message, "frmFieldMapping_LoadGrid")
        End Try
        ' Runs even when loading fails or there is no admin record.
        ClearForm()

    End Sub

    Private Sub LoadFields(ByVal pField As Act.Framework.ComponentModel.DBFieldDescriptor)
        Try
            Dim MappingManager As Act.Framework.MutableEntities.MutableEntityManager = ActApp.ActFramework.Contacts
            cboACTField.Items.Clear()
            Dim aFields As Act.Framework.ComponentModel.DBFieldDescriptor()
            Dim aField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            aFields = MappingManager.GetFieldDescriptors()
            For i As Integer = 0 To aFields.Length - 1
                aField = aFields(i)
                'check the act field is selected and matches the pdf field type
                Dim wMyList As New clsMyList(aField.DisplayName, aField.Name)
                If pField Is Nothing Then
                    cboACTField.Items.Add(wMyList)
                Else
                    ' Currency fields are also offered for a Decimal field.
                    If aField.ACTFieldType = pField.ACTFieldType Then
                        cboACTField.Items.Add(wMyList)
                    ElseIf aField.ACTFieldType = Act.Framework.Database.FieldDataType.Currency And pField.ACTFieldType = Act.Framework.Database.FieldDataType.Decimal Then
                        'there are minor errors caused by decimals has currency if a value not set therefore indicate currency as an option
                        cboACTField.Items.Add(wMyList)
                    End If
                End If

            Next i
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "frmFieldMapping_LoadFields")
        End Try

    End Sub

    Private Sub LoadPDFForms()

        cboFormName.Items.Clear()

        Dim aFiles() As String = System.IO.Directory.GetFiles(ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates")
        Dim aDirs() As String = System.IO.Directory.GetDirectories(ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates")
        For Each aFile In aFiles
            'determine if the file is a pdf file
            If UCase(Mid(aFile, Len(aFile) - 2, 3)) = "PDF" Then
                Me.Refresh()
                System.Windows.Forms.Application.DoEvents()
                ' Stored upper case so it matches the FORMNAME values saved by btnSave and
                ' AutoPopulateForm.
                cboFormName.Items.Add(UCase(FileFunctions.GetFilename(aFile)))
            End If
        Next

    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        'Declare variables
        Dim strArray() As String

        If Trim(cboACTField.Text) = "" Then
            MessageBox.Show("The ACT Field must be specified to save your entry", "Save Aborted")
            Exit Sub
        End If
        If Trim(cboPDFField.Text) = "" Then
            MessageBox.Show("The PDF Field must be specified to save your entry", "Save Aborted")
            Exit Sub
        End If
        MyMap.GetFormVariable(cboFormName.Text, cboPDFField.Text)

        With MyMap
            ' The combo is a DropDownList, so a non-blank Text checked above means SelectedItem is
            ' set.
            Dim wMyList As clsMyList = cboACTField.SelectedItem
            ' ItemData is the contact field name split on dots. For example "TBL.FLD" gives
            ' ACTTable "TBL" and ActField "FLD". A name with no dot makes strArray(1) throw, and
            ' parts after a second dot are dropped.
            strArray = Split(wMyList.ItemData.ToString(), ".", , CompareMethod.Binary)
            .ACTCombined = wMyList.ItemData.ToString()
            .ACTFieldDisplay = cboACTField.Text
            .CustomTable = "N"
            .FormName = cboFormName.Text
            .PDFFieldName = cboPDFField.Text
            .ActField = strArray(1)
            .ACTTable = strArray(0)
            If cbUseMyRecord.Checked = True Then
                .MyRecordSwitch = "Y"
            Else
                .MyRecordSwitch = "N"
            End If

        End With
        MyMap.SaveRecord()
        LoadGrid()
        ' Takes back the entry added only to show a grid row, once it has been saved.
        If DropDownAdded = True Then
            RemoveItemFromDropDown()
        End If
        cboPDFField.SelectedItem = Nothing
        cboACTField.SelectedItem = Nothing
    End Sub

    Private Sub ClearForm()
        'reset the form
        If cbRemoveSetupItems.Checked Then
            LoadPDFFieldNames()
        End If
        cboPDFField.SelectedItem = Nothing
        cboACTField.SelectedItem = Nothing
        'the DataGridView can be completely reloaded here if required. Currently, the form is designed with the form name drop down tripping an event that refreshes the DataGridView
    End Sub
    ''' <summary>
    ''' True while cboPDFField holds an entry added only to display the selected grid row.
    ''' </summary>
    Dim DropDownAdded As Boolean
    Dim wInitialLoad As Boolean

    Private Sub RemoveItemFromDropDown()
        ' FindStringExact returns -1 when the text is not listed. RemoveAt then throws, and the
        ' empty Catch ignores it.
        If cbRemoveSetupItems.Checked And Not wInitialLoad Then
            Try
                'update the drop down to remove already used fields
                Dim wIndex As Integer = cboPDFField.FindStringExact(cboPDFField.Text)
                cboPDFField.Items.RemoveAt(wIndex)

            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' LoadGrid runs first. Its ClearForm may already reload the PDF names when the filter is on.
    ''' </summary>
    Private Sub cboFormName_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboFormName.SelectedIndexChanged
        LoadGrid()
        LoadPDFFieldNames()

    End Sub

    Private Sub btnAddNewFile_Click(sender As System.Object, e As System.EventArgs) Handles btnAddNewFile.Click
        Dim wBrowse As New clsBrowse
        Dim wTextBox As New TextBox
        Try
            wBrowse.FileDialog(wTextBox, clsBrowse.BrowseFileType.PDFFile, "c:\")
            ' Nothing happens when the text box comes back empty.
            If wTextBox.Text <> "" Then
                ' Copied under the upper-case name that the lists and mappings use, so Purge and
                ' Merge find the file where file names are case-sensitive.
                Dim wFileName As String = UCase(FileFunctions.GetFilename(wTextBox.Text))
                FileFunctions.CopyFiletoDirectory(ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates\" & wFileName, wTextBox.Text)
                'now populate the form with a watch line for all the variables so we can match them to the data points in the system.
                AutoPopulateForm(UCase(Trim(wFileName)), ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates", False)
                MessageBox.Show("File Added to List")
                'reload drop down box
                LoadPDFForms()
            End If
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "frmFieldMapping_btnAddNewFile_Click")
        Finally
            wBrowse = Nothing
        End Try

    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        ' Deleting is refused on a subscriber (sync) database.
        If ActApp.ActFramework.ActDatabase.IsSubscriber Then
            MessageBox.Show("This is a subscriber / Sync Database,  You cannot delete a proposal in this environment", "Process Check", MessageBoxButtons.OK)
            Exit Sub
        End If
        Try
            If MessageBox.Show("Delete Current Mapping?", "Are you sure?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                'delete record From the binding source
                Dim entity As tblKCIPDFMap = DirectCast(MappingBindingSource.Current, tblKCIPDFMap)
                MappingBindingSource.Remove(entity)
            End If
            ' The grid reloads even when the user answers No.
            LoadGrid()
            ClearForm()
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "frmFieldMapping_btnDelete_Click")
        End Try
    End Sub

    Private Sub dgGrid_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dgGrid.MouseClick
        'maybe useful if using a right mouse click to view options
    End Sub

    Private Sub dgGrid_SelectionChanged(sender As Object, e As System.EventArgs) Handles dgGrid.SelectionChanged
        Try
            'use the datagrid to populate the form. Note that when in 'edit', the contents of the form are refreshed from the datagridview by design
            ' The entry added for the row shown before is taken back first, so it is not found below.
            If DropDownAdded = True Then
                RemoveItemFromDropDown()
            End If
            Dim wIndex As Integer = cboPDFField.FindStringExact(CStr(dgGrid.SelectedRows(0).Cells(FieldListOrder.PDFFieldName).Value))
            ' With the filter on, mapped fields are left out of the PDF list. The selected row's
            ' field is then added only to show it, and DropDownAdded marks it for later removal.
            If wIndex <> -1 Then
                'pdf form field already has an entry in the drop down 
                cboPDFField.Text = CStr(dgGrid.SelectedRows(0).Cells(FieldListOrder.PDFFieldName).Value)
                DropDownAdded = False
            Else
                cboPDFField.Items.Add(CStr(dgGrid.SelectedRows(0).Cells(FieldListOrder.PDFFieldName).Value))
                cboPDFField.Text = CStr(dgGrid.SelectedRows(0).Cells(FieldListOrder.PDFFieldName).Value)
                DropDownAdded = True
            End If
            Dim wMyList As New clsMyList(CStr(dgGrid.SelectedRows(0).Cells(FieldListOrder.ACTFieldDisplay).Value), CStr(dgGrid.SelectedRows(0).Cells(FieldListOrder.FullACTField).Value))
            ' Setting Text on a DropDownList selects the item whose display text matches. If none
            ' matches, nothing is selected.
            cboACTField.Text = CStr(dgGrid.SelectedRows(0).Cells(FieldListOrder.ACTFieldDisplay).Value)
            ' Only "Y" ticks the box. Any other value, including empty, clears it.
            If CStr(dgGrid.SelectedRows(0).Cells(FieldListOrder.MyRecordSwitch).Value) = "Y" Then
                cbUseMyRecord.Checked = True
            Else
                cbUseMyRecord.Checked = False
            End If
        Catch
        End Try
    End Sub

    Private Sub btnPurgeForm_Click(sender As System.Object, e As System.EventArgs) Handles btnPurgeForm.Click
        'this routine deletes all the templates on the form when requested
        ' Refused on a subscriber (sync) database, as a single delete is.
        If ActApp.ActFramework.ActDatabase.IsSubscriber Then
            MessageBox.Show("This is a subscriber / Sync Database,  You cannot delete a proposal in this environment", "Process Check", MessageBoxButtons.OK)
            Exit Sub
        End If
        If MessageBox.Show("Delete All Mappings for this Form?", "Are you sure?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            Dim i As Integer = 0
            Try
                ' The row count is fixed before the loop. Each pass removes whichever row is
                ' current, so it relies on Current moving to a remaining row after each removal.
                For i = 0 To dgGrid.RowCount - 1
                    Dim entity As tblKCIPDFMap = DirectCast(MappingBindingSource.Current, tblKCIPDFMap)
                    MappingBindingSource.Remove(entity)
                Next i
            Catch ex As Exception
                EventLog.LogIt(ex.Message, "frmFieldMapping_btnPurgeForm_Click")
            End Try
        End If
        ' This prompt is asked whatever was answered above, so the file and its mappings can be
        ' deleted independently.
        If MessageBox.Show("Delete Form?", "Are you sure?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            'now the form itself
            FileFunctions.DeleteFile(ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates\" & cboFormName.Text)
        End If
        LoadPDFForms()
        LoadGrid()
        ClearForm()

    End Sub

    Private Sub btnClearForm_Click(sender As System.Object, e As System.EventArgs) Handles btnClearForm.Click
        ClearForm()
        If cbRemoveSetupItems.Checked Then
            LoadPDFFieldNames()
        End If
    End Sub

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()

    End Sub

    Private Sub cbRemoveSetupItems_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbRemoveSetupItems.CheckedChanged
        LoadPDFFieldNames()
    End Sub

    Private Sub LoadPDFFieldNames()
        Dim wStatus As frmStatus = New frmStatus

        Try
            'extract all the variables and populate the drop down with the names
            Dim Document As PDFDocument = New PDFDocument(ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates\" & cboFormName.Text)
            Dim i As Integer = 0
            ' The list is cleared only after the template opens. If no form is selected or the
            ' file fails to open, the old entries stay and the error is only logged.
            cboPDFField.Items.Clear()

            For i = 0 To Document.Form.Fields.Count - 1
                ' DoEvents lets queued clicks run other handlers while this loop is still going.
                wStatus.Show("Loading Variables from PDF Form")
                Application.DoEvents()
                If Not cbRemoveSetupItems.Checked Then
                    cboPDFField.Items.Add(Document.Form.Fields(i).Name)
                Else
                    'determine if the field is already on file
                    MyMap.GetFormVariable(cboFormName.Text, Document.Form.Fields(i).Name)
                    ' GetFormVariable has just loaded MyMap for this name. The field is listed
                    ' only when the loaded PDFFieldName differs, compared trimmed and
                    ' case-insensitively, so fields already mapped on this form are hidden.
                    If UCase(Trim(MyMap.PDFFieldName)) <> UCase(Trim(Document.Form.Fields(i).Name)) Then
                        cboPDFField.Items.Add(Document.Form.Fields(i).Name)
                    End If

                End If
            Next i

            Document = Nothing
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "cboFormName_SelectedIndexChanged")
        Finally
            wStatus.Close()
            wStatus = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Matches each PDF field to a contact field by display name and saves only the matches. Mapped
    ''' values are overwritten, but an existing My Record setting is kept.
    ''' </summary>
    Private Sub AutoPopulateForm(ByVal wFileName As String, ByVal wpath As String, ByVal wReset As Boolean)

        Dim wStatus As frmStatus = New frmStatus

        Try
            'extract all the variables and populate the drop down with the names
            Dim Document As PDFDocument = New PDFDocument(ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates\" & wFileName)

            Dim i As Integer = 0

            For i = 0 To Document.Form.Fields.Count - 1
                wStatus.Show("Loading Variables from PDF Form: " & wFileName)
                Application.DoEvents()
                'match the current pdf field to the contact field list - if found then update the variable name with ACT field name
                Dim wACTField As clsMyList = GetACTFieldDescriptor(Document.Form.Fields(i).Name)
                ' An empty Name means GetACTFieldDescriptor found no match or failed.
                If wACTField.Name <> "" Then
                    'item found. If the act field is determined then update and save the variable record

                    MyMap.GetFormVariable(wFileName, Document.Form.Fields(i).Name)
                    With MyMap
                        Dim strArray() As String = Split(wACTField.ItemData.ToString(), ".", , CompareMethod.Binary)
                        .ACTCombined = wACTField.ItemData.ToString()
                        .ACTFieldDisplay = wACTField.Name.ToString
                        .CustomTable = "N"
                        .FormName = wFileName
                        .PDFFieldName = Document.Form.Fields(i).Name
                        .ActField = strArray(1)
                        .ACTTable = strArray(0)
                        'If a record exists and the My Record Switch contains a value then leave it and only update it with a N if it is empty
                        If Trim(.MyRecordSwitch) = "" Then
                            .MyRecordSwitch = "N"
                        End If
                    End With
                    'saves the map items to the database
                    MyMap.SaveRecord()
                End If
            Next i
            Document = Nothing

        Catch ex As Exception
            EventLog.LogIt(ex.Message, "frmFieldMapping_AutoPopulateForm")
        Finally
            wStatus.Close()
            wStatus = Nothing
        End Try


    End Sub
    ''' <summary>
    ''' The first contact field whose display name matches wins, ignoring case and outer spaces.
    ''' With no match or an error, the default clsMyList is returned.
    ''' </summary>
    Private Function GetACTFieldDescriptor(ByVal wFieldName As String) As clsMyList
        Dim wMyList As New clsMyList
        Try
            Dim Contactmanager As Act.Framework.MutableEntities.MutableEntityManager = ActApp.ActFramework.Contacts
            Dim aFields As Act.Framework.ComponentModel.DBFieldDescriptor()
            Dim aField As Act.Framework.ComponentModel.DBFieldDescriptor = Nothing
            aFields = Contactmanager.GetFieldDescriptors()
            For i As Integer = 0 To aFields.Length - 1
                aField = aFields(i)
                If UCase(Trim(aField.DisplayName)) = UCase(Trim(wFieldName)) Then
                    wMyList = New clsMyList(aField.DisplayName, aField.Name)
                    Exit For
                End If
            Next i
        Catch ex As Exception
            EventLog.LogIt(ex, "frmFieldMapping_GetACTFieldDescriptor")
        End Try
        Return wMyList

    End Function

    ''' <summary>
    ''' With no form selected, every PDF in the Templates folder is processed instead of one.
    ''' </summary>
    Private Sub btnResetForm_Click(sender As System.Object, e As System.EventArgs) Handles btnResetForm.Click
        'for each selected form run through the form and gather all the variables and map them.
        'The form name is currently required but if you want to view the documents it makes sense to avoid false positives
        If cboFormName.Text <> "" Then
            'Confirm you want to populate the field 1 record at a time
            If MessageBox.Show("This process will scan the document selected for all pdf variables and " & _
                               "reset them to the correct ACT field, provided the field in ACT is the same name as the one in the PDF File.", "Do you want to reset the form?", _
                               MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                'process document
                AutoPopulateForm(UCase(Trim(cboFormName.Text)), ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates", True)
                LoadGrid()
                MessageBox.Show("PDF file: " & cboFormName.Text & " is reset", "Process Completed")

            End If
        Else
            If MessageBox.Show("This process will scan the entire document pdf folder in the setup for all pdf files and their  variables and " & _
                               "reset them to the correct ACT field, provided the field in ACT is the same name as the one in the PDF File currently being processed.", "Do you want to reset the forms?", _
                               MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                'process document

                'now populate the form with a watch line for all the variables so we can match them to the data points in the system.
                Dim aFiles() As String = System.IO.Directory.GetFiles(ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates")
                Dim aDirs() As String = System.IO.Directory.GetDirectories(ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates")
                Dim wStatus As frmStatus = New frmStatus
                For Each aFile In aFiles
                    Application.DoEvents()
                    'for each update show a marquee with the document being processed with the form name highlighted
                    wStatus.Show("Processing Form: " & UCase(FileFunctions.GetFilename(aFile)))
                    If UCase(Mid(aFile, Len(aFile) - 2, 3)) = "PDF" Then
                        Me.Refresh()
                        System.Windows.Forms.Application.DoEvents()
                        AutoPopulateForm(UCase(FileFunctions.GetFilename(aFile)), ActApp.ActFramework.SupplementalFileManager.Workgroup.Path & "\Templates", True)
                    End If
                Next
                wStatus.Close()
                wStatus = Nothing
                MessageBox.Show("All PDF files have been reset", "Process Completed")
            End If

        End If
    End Sub

    Private Sub btnSystemFields_Click(sender As System.Object, e As System.EventArgs) Handles btnSystemFields.Click
        Dim ffields As New frmSystemFields(ActFwk, ActApp, myPreferences)
        ' Hidden while the System Fields dialog is open, then shown again.
        Me.Hide()
        ffields.ShowDialog()
        Me.Show()

    End Sub

    Private Sub dgGrid_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgGrid.CellContentClick
        ' A cell click repopulates the form only when no ACT field is chosen.
        If Trim(cboACTField.Text) = "" Then
            dgGrid_SelectionChanged(sender, e)
        End If

    End Sub

End Class
