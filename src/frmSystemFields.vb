' Lets a user map contact fields to system field names and keeps each mapping as a custom
' sub-entity record under myPreferences.AdminRecord. On load the combo is filled from the contact
' field descriptors, MyMap is built, and the grid is bound through MappingBindingSource. Save
' copies the chosen combo item and typed name into MyMap and saves it. Delete and Reset remove
' rows through MappingBindingSource.Current. After every change LoadGrid re-reads the records and
' ClearForm empties the editors.
Imports Act.Shared
Imports Act.Framework
Imports Act.Framework.Database
Imports Act.Framework.ComponentModel
Public Class frmSystemFields
    Dim ActFwk As ActFramework
    Dim ActApp As Act.UI.ActApplication
    Dim myPreferences As clsPreference
    ''' <summary>
    ''' Shared by LoadGrid, btnDelete_Click and btnReset_Click; the last two remove whatever record
    ''' is its Current, which follows the selected grid row.
    ''' </summary>
    Dim MappingBindingSource As New System.Windows.Forms.BindingSource
    Public Sub New(ByVal pActFwk As Act.Framework.ActFramework, ByVal pActApp As Act.UI.ActApplication, _
                   ByVal pPreferences As clsPreference)
        InitializeComponent()
        ActFwk = pActFwk
        ActApp = pActApp
        myPreferences = pPreferences
    End Sub

    ''' <summary>
    ''' The values 0 to 4 are used as grid column indexes, so they must keep the order in which
    ''' LoadGrid adds the field descriptors.
    ''' </summary>
    Enum FieldListOrder
        OverRideField
        ACTCombined
        ACTTable
        ACTField
        ACTFieldDisplay
    End Enum

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Created in Load and reused for every save, so each save overwrites the properties set by the
    ''' one before.
    ''' </summary>
    Dim MyMap As clsKCISYSFlds

    Private Sub frmSystemFields_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Fills the combo before MyMap exists; MyMap must be set before btnSave_Click can run.
        LoadFields()
        MyMap = New clsKCISYSFlds(ActFwk, ActApp, myPreferences)
        LoadGrid()
        ClearForm()
    End Sub
    Private Sub ClearForm()
        cboACTField.SelectedItem = Nothing
        txtSystemField.Text = ""
    End Sub
    ''' <summary>
    ''' With no argument every contact field is listed. With pField only fields of the same type are
    ''' listed, plus Currency fields when pField is Decimal.
    ''' </summary>
    Private Sub LoadFields(Optional ByVal pField As DBFieldDescriptor = Nothing)
        Try
            ' Cleared first so that a repeat call does not duplicate entries.
            cboACTField.Items.Clear()
            Dim FieldDescriptors As DBFieldDescriptor() = Nothing
            Dim FieldDescriptor As DBFieldDescriptor = Nothing
            Dim myList As clsMyList
            FieldDescriptors = ActApp.ActFramework.Contacts.GetFieldDescriptors()
            For I = 0 To FieldDescriptors.Length - 1
                FieldDescriptor = FieldDescriptors(I)
                ' Each item shows the descriptor's DisplayName and carries its Name, which
                ' btnSave_Click later splits into table and field.
                myList = New clsMyList(FieldDescriptor.DisplayName, FieldDescriptor.Name)
                If pField Is Nothing Then
                    cboACTField.Items.Add(myList)
                Else
                    If FieldDescriptor.ACTFieldType = pField.ACTFieldType Then
                        cboACTField.Items.Add(myList)
                    ElseIf FieldDescriptor.ACTFieldType = FieldDataType.Currency And pField.ACTFieldType = FieldDataType.Decimal Then
                        cboACTField.Items.Add(myList)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadGrid()
        Try
            ' With no admin record nothing is bound and the grid keeps whatever it showed before.
            If Not myPreferences.AdminRecord Is Nothing Then
                Dim SystemFieldsEntityDescriptor As CustomEntities.CustomEntityDescriptor = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(Common.glbTBLKCISYSFLDS)
                Dim SystemFieldMgr As CustomEntities.CustomSubEntityManager(Of tblKCISYSFlds) = _
                    ActApp.ActFramework.CustomEntities.GetSubEntityManager(Of tblKCISYSFlds)(SystemFieldsEntityDescriptor)
                If Not SystemFieldMgr Is Nothing Then
                    ' Rows come back sorted ascending by the friendly ACTFIELDDISPLAY field.
                    Dim mySortCriteria() As Act.Shared.Collections.SortCriteria = {New Act.Shared.Collections.SortCriteria( _
                        SystemFieldMgr.GetCustomEntityFieldDescriptor("ACTFIELDDISPLAY", MutableEntities.FieldNameType.Friendly), System.ComponentModel.ListSortDirection.Ascending)}
                    Dim CEList As CustomEntities.CustomEntityList(Of tblKCISYSFlds) = _
                        SystemFieldMgr.GetCustomSubEntities(myPreferences.AdminRecord, mySortCriteria, Nothing)
                    If Not CEList Is Nothing Then
                        ' These five adds set the column order that FieldListOrder indexes into.
                        CEList.FieldDescriptors.Add(SystemFieldMgr.GetCustomEntityFieldDescriptor("KCISYSFLDS.OverRideField", False))
                        CEList.FieldDescriptors.Add(SystemFieldMgr.GetCustomEntityFieldDescriptor("KCISYSFLDS.ACTCombined", False))
                        CEList.FieldDescriptors.Add(SystemFieldMgr.GetCustomEntityFieldDescriptor("KCISYSFLDS.ACTTable", False))
                        CEList.FieldDescriptors.Add(SystemFieldMgr.GetCustomEntityFieldDescriptor("KCISYSFLDS.ACTField", False))
                        CEList.FieldDescriptors.Add(SystemFieldMgr.GetCustomEntityFieldDescriptor("KCISYSFLDS.ACTFieldDisplay", False))
                        MappingBindingSource.DataSource = CEList
                        dgGrid.DataSource = MappingBindingSource
                        dgGrid.Columns(FieldListOrder.OverRideField).HeaderText = "System Field Name"
                        dgGrid.Columns(FieldListOrder.ACTCombined).HeaderText = "Full ACT Field"
                        dgGrid.Columns(FieldListOrder.ACTTable).HeaderText = "ACT Table"
                        dgGrid.Columns(FieldListOrder.ACTField).HeaderText = "ACT Field"
                        dgGrid.Columns(FieldListOrder.ACTFieldDisplay).HeaderText = "ACT Field"
                        ' Only the system field name and the display name stay visible, and the
                        ' display column takes the remaining width.
                        dgGrid.Columns(FieldListOrder.ACTField).Visible = False
                        dgGrid.Columns(FieldListOrder.ACTTable).Visible = False
                        dgGrid.Columns(FieldListOrder.ACTCombined).Visible = False
                        dgGrid.Columns(FieldListOrder.ACTFieldDisplay).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    End If
                End If
            End If
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "frmSystemFields_LoadGrid")
        End Try
        ' Runs even after a logged failure. Binding can raise SelectionChanged, which copies a row
        ' into the editors, so this call leaves them empty again.
        ClearForm()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim myList As clsMyList
        Dim MyStr() As String = Nothing
        ' Trimmed checks reject blank or whitespace-only input before MyMap is touched.
        If Trim(cboACTField.Text) = "" Then
            MessageBox.Show("The ACT Field must be specified to save your entry", "Save Aborted")
            Exit Sub
        End If
        If Trim(txtSystemField.Text) = "" Then
            MessageBox.Show("The System Field must be specified to save your entry", "Save Aborted")
            Exit Sub
        End If

        MyMap.GetACTDisplayName(cboACTField.Text)
        With MyMap
            ' The casts and splits below need a list item to be selected, not just text typed into
            ' the combo. They also need ItemData to hold a dot. For example, an ItemData of A.B
            ' gives ACTCombined A.B, ACTTable A and ActField B.
            myList = CType(cboACTField.SelectedItem, clsMyList)
            MyStr = Split(myList.ItemData.ToString, ".")
            .ACTCombined = myList.ItemData.ToString
            .ACTFieldDisplay = cboACTField.Text
            .OverRideField = txtSystemField.Text
            .ActField = MyStr(1)
            .ACTTable = MyStr(0)
        End With
        MyMap.SaveRecord()
        ' Reloads so the new record shows in its sorted place.
        LoadGrid()
        ClearForm()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try
            ' Only a Yes removes the row, but the grid is reloaded and the form cleared either
            ' way.
            If MessageBox.Show("Delete Current System Field?", "Are you sure?", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
                ' Current is the record behind the selected grid row, because the grid is bound
                ' through MappingBindingSource.
                Dim mtblSysFlds As tblKCISYSFlds = CType(MappingBindingSource.Current, tblKCISYSFlds)
                MappingBindingSource.Remove(mtblSysFlds)
            End If
            LoadGrid()
            ClearForm()
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "frmSystemFields_btnDelete_Click")
        End Try
    End Sub

    Private Sub dgGrid_SelectionChanged(sender As Object, e As EventArgs) Handles dgGrid.SelectionChanged
        Try
            ' With no selected row, SelectedRows(0) throws and the handler leaves the editors as
            ' they are.
            Dim myList As clsMyList = New clsMyList(
                dgGrid.SelectedRows(0).Cells(FieldListOrder.ACTFieldDisplay).Value, _
                dgGrid.SelectedRows(0).Cells(FieldListOrder.ACTCombined).Value)

            ' Copies the displayed ACT field and the system field name of the selected row into
            ' the editors so they can be saved again.
            cboACTField.Text = dgGrid.SelectedRows(0).Cells(FieldListOrder.ACTFieldDisplay).Value
            txtSystemField.Text = dgGrid.SelectedRows(0).Cells(FieldListOrder.OverRideField).Value
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgGrid_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgGrid.CellContentClick
        ' Refills the editors from the grid only when the system field box is empty, so a name
        ' already typed is not overwritten.
        If Trim(txtSystemField.Text) = "" Then
            dgGrid_SelectionChanged(sender, e)
        End If
    End Sub

    Private Sub btnClearForm_Click(sender As Object, e As EventArgs) Handles btnClearForm.Click
        ClearForm()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        If MessageBox.Show("This resets this setup to factory Defaults.", "Are You Sure?", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
            Try
                Dim I As Integer = 0
                ' From the last row back, so that a removal shifts no row still to come and every
                ' row is removed.
                For I = dgGrid.Rows.Count - 1 To 0 Step -1
                    ' Lets the grid process the removal before the next row is selected.
                    Application.DoEvents()
                    ' The next two lines remove MappingBindingSource.Current, one row a pass.
                    dgGrid.Rows(I).Selected = True
                    Dim mtblSysFlds As tblKCISYSFlds = CType(MappingBindingSource.Current, tblKCISYSFlds)
                    MappingBindingSource.Remove(mtblSysFlds)
                    Me.Refresh()
                Next
            Catch ex As Exception
                Try
                    ' On a failure in the loop, one more attempt removes only the first row.
                    dgGrid.Rows(0).Selected = True
                    Dim mtblSysFlds As tblKCISYSFlds = CType(MappingBindingSource.Current, tblKCISYSFlds)
                    MappingBindingSource.Remove(mtblSysFlds)
                    Me.Refresh()
                Catch ex1 As Exception
                    EventLog.LogIt(ex1.Message, "frmSystemFields_btnReset_Click_DeleteRows")
                End Try
            End Try
            Application.DoEvents()
            Me.Refresh()
            ' Runs after the rows are removed and is given the shared MyMap, then LoadGrid shows
            ' the resulting records.
            KCIPDFCommon.AddItems(MyMap)
            LoadGrid()
            ClearForm()
        End If
    End Sub
End Class
