<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFieldMapping
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFieldMapping))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboFormName = New System.Windows.Forms.ComboBox()
        Me.cboACTField = New System.Windows.Forms.ComboBox()
        Me.cboPDFField = New System.Windows.Forms.ComboBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.dgGrid = New System.Windows.Forms.DataGridView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnAddNewFile = New System.Windows.Forms.Button()
        Me.btnClearForm = New System.Windows.Forms.Button()
        Me.btnPurgeForm = New System.Windows.Forms.Button()
        Me.btnResetForm = New System.Windows.Forms.Button()
        Me.btnSystemFields = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.cbUseMyRecord = New System.Windows.Forms.CheckBox()
        Me.cbRemoveSetupItems = New System.Windows.Forms.CheckBox()
        CType(Me.dgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 92)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "PDF Field Name:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 118)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "ACT Field"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Form Name:"
        '
        'cboFormName
        '
        Me.cboFormName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormName.FormattingEnabled = True
        Me.cboFormName.Location = New System.Drawing.Point(108, 65)
        Me.cboFormName.Name = "cboFormName"
        Me.cboFormName.Size = New System.Drawing.Size(283, 21)
        Me.cboFormName.TabIndex = 5
        '
        'cboACTField
        '
        Me.cboACTField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboACTField.FormattingEnabled = True
        Me.cboACTField.Location = New System.Drawing.Point(108, 118)
        Me.cboACTField.Name = "cboACTField"
        Me.cboACTField.Size = New System.Drawing.Size(552, 21)
        Me.cboACTField.Sorted = True
        Me.cboACTField.TabIndex = 7
        '
        'cboPDFField
        '
        Me.cboPDFField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPDFField.FormattingEnabled = True
        Me.cboPDFField.Location = New System.Drawing.Point(108, 91)
        Me.cboPDFField.Name = "cboPDFField"
        Me.cboPDFField.Size = New System.Drawing.Size(283, 21)
        Me.cboPDFField.Sorted = True
        Me.cboPDFField.TabIndex = 8
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(397, 89)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 9
        Me.btnSave.Text = "Save Field"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(478, 89)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(83, 23)
        Me.btnDelete.TabIndex = 10
        Me.btnDelete.Text = "Delete Field"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'dgGrid
        '
        Me.dgGrid.AllowUserToAddRows = False
        Me.dgGrid.AllowUserToDeleteRows = False
        Me.dgGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgGrid.Location = New System.Drawing.Point(15, 145)
        Me.dgGrid.MultiSelect = False
        Me.dgGrid.Name = "dgGrid"
        Me.dgGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgGrid.Size = New System.Drawing.Size(764, 204)
        Me.dgGrid.TabIndex = 11
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Write.ico")
        Me.ImageList1.Images.SetKeyName(1, "about.ico")
        Me.ImageList1.Images.SetKeyName(2, "Add Bookmark.ico")
        Me.ImageList1.Images.SetKeyName(3, "Add Card.ico")
        Me.ImageList1.Images.SetKeyName(4, "Add Folder.ico")
        Me.ImageList1.Images.SetKeyName(5, "Add Separator.ico")
        Me.ImageList1.Images.SetKeyName(6, "Add Tab.ico")
        Me.ImageList1.Images.SetKeyName(7, "Add to Favourites.ico")
        Me.ImageList1.Images.SetKeyName(8, "Add Window 1.ico")
        Me.ImageList1.Images.SetKeyName(9, "Add Window 2.ico")
        Me.ImageList1.Images.SetKeyName(10, "Address Book.ico")
        Me.ImageList1.Images.SetKeyName(11, "Advanced Options.ico")
        Me.ImageList1.Images.SetKeyName(12, "Anchor.ico")
        Me.ImageList1.Images.SetKeyName(13, "Attach.ico")
        Me.ImageList1.Images.SetKeyName(14, "Back 2.ico")
        Me.ImageList1.Images.SetKeyName(15, "Back - Previous.ico")
        Me.ImageList1.Images.SetKeyName(16, "Block Junk Mail.ico")
        Me.ImageList1.Images.SetKeyName(17, "Bookmarks 1.ico")
        Me.ImageList1.Images.SetKeyName(18, "Bookmarks 2.ico")
        Me.ImageList1.Images.SetKeyName(19, "Bookmarks 3.ico")
        Me.ImageList1.Images.SetKeyName(20, "Bookmarks 4.ico")
        Me.ImageList1.Images.SetKeyName(21, "break.ico")
        Me.ImageList1.Images.SetKeyName(22, "Browse 1.ico")
        Me.ImageList1.Images.SetKeyName(23, "Browse 2.ico")
        Me.ImageList1.Images.SetKeyName(24, "Browse 3.ico")
        Me.ImageList1.Images.SetKeyName(25, "Calendar Day.ico")
        Me.ImageList1.Images.SetKeyName(26, "Calendar Month.ico")
        Me.ImageList1.Images.SetKeyName(27, "Calendar Multiweek.ico")
        Me.ImageList1.Images.SetKeyName(28, "Calendar Week.ico")
        Me.ImageList1.Images.SetKeyName(29, "Chat.ico")
        Me.ImageList1.Images.SetKeyName(30, "Chat 2.ico")
        Me.ImageList1.Images.SetKeyName(31, "check.ico")
        Me.ImageList1.Images.SetKeyName(32, "Clipboard.ico")
        Me.ImageList1.Images.SetKeyName(33, "close.ico")
        Me.ImageList1.Images.SetKeyName(34, "Contacts.ico")
        Me.ImageList1.Images.SetKeyName(35, "copy.ico")
        Me.ImageList1.Images.SetKeyName(36, "cut.ico")
        Me.ImageList1.Images.SetKeyName(37, "Delete.ico")
        Me.ImageList1.Images.SetKeyName(38, "Desktop.ico")
        Me.ImageList1.Images.SetKeyName(39, "Desktop2.ico")
        Me.ImageList1.Images.SetKeyName(40, "Download.ico")
        Me.ImageList1.Images.SetKeyName(41, "Email App Icon.ico")
        Me.ImageList1.Images.SetKeyName(42, "Email Display.ico")
        Me.ImageList1.Images.SetKeyName(43, "Email Envelope.ico")
        Me.ImageList1.Images.SetKeyName(44, "Extensions.ico")
        Me.ImageList1.Images.SetKeyName(45, "Favourites.ico")
        Me.ImageList1.Images.SetKeyName(46, "File.ico")
        Me.ImageList1.Images.SetKeyName(47, "Fonts 1.ico")
        Me.ImageList1.Images.SetKeyName(48, "Fonts 2.ico")
        Me.ImageList1.Images.SetKeyName(49, "Forward 2.ico")
        Me.ImageList1.Images.SetKeyName(50, "Forward - Next.ico")
        Me.ImageList1.Images.SetKeyName(51, "Forward Email.ico")
        Me.ImageList1.Images.SetKeyName(52, "General Options.ico")
        Me.ImageList1.Images.SetKeyName(53, "Get Mail.ico")
        Me.ImageList1.Images.SetKeyName(54, "Go.ico")
        Me.ImageList1.Images.SetKeyName(55, "H. Line.ico")
        Me.ImageList1.Images.SetKeyName(56, "Home.ico")
        Me.ImageList1.Images.SetKeyName(57, "Homework.ico")
        Me.ImageList1.Images.SetKeyName(58, "Link.ico")
        Me.ImageList1.Images.SetKeyName(59, "List.ico")
        Me.ImageList1.Images.SetKeyName(60, "Log Off.ico")
        Me.ImageList1.Images.SetKeyName(61, "Move.ico")
        Me.ImageList1.Images.SetKeyName(62, "new.ico")
        Me.ImageList1.Images.SetKeyName(63, "New Doc.ico")
        Me.ImageList1.Images.SetKeyName(64, "New Folder.ico")
        Me.ImageList1.Images.SetKeyName(65, "New Window.ico")
        Me.ImageList1.Images.SetKeyName(66, "Notepad.ico")
        Me.ImageList1.Images.SetKeyName(67, "Notepad2.ico")
        Me.ImageList1.Images.SetKeyName(68, "Notes.ico")
        Me.ImageList1.Images.SetKeyName(69, "open.ico")
        Me.ImageList1.Images.SetKeyName(70, "paste.ico")
        Me.ImageList1.Images.SetKeyName(71, "Pen.ico")
        Me.ImageList1.Images.SetKeyName(72, "Print.ico")
        Me.ImageList1.Images.SetKeyName(73, "Properties.ico")
        Me.ImageList1.Images.SetKeyName(74, "Publish.ico")
        Me.ImageList1.Images.SetKeyName(75, "Quote.ico")
        Me.ImageList1.Images.SetKeyName(76, "Quote 2.ico")
        Me.ImageList1.Images.SetKeyName(77, "Refresh.ico")
        Me.ImageList1.Images.SetKeyName(78, "Rename - Edit.ico")
        Me.ImageList1.Images.SetKeyName(79, "Reply.ico")
        Me.ImageList1.Images.SetKeyName(80, "Reply to All.ico")
        Me.ImageList1.Images.SetKeyName(81, "Restart.ico")
        Me.ImageList1.Images.SetKeyName(82, "save.ico")
        Me.ImageList1.Images.SetKeyName(83, "Search.ico")
        Me.ImageList1.Images.SetKeyName(84, "Security.ico")
        Me.ImageList1.Images.SetKeyName(85, "Send.ico")
        Me.ImageList1.Images.SetKeyName(86, "Send 2.ico")
        Me.ImageList1.Images.SetKeyName(87, "Send Later.ico")
        Me.ImageList1.Images.SetKeyName(88, "Shutdown.ico")
        Me.ImageList1.Images.SetKeyName(89, "Spell.ico")
        Me.ImageList1.Images.SetKeyName(90, "Standby.ico")
        Me.ImageList1.Images.SetKeyName(91, "Stop.ico")
        Me.ImageList1.Images.SetKeyName(92, "Stop 2.ico")
        Me.ImageList1.Images.SetKeyName(93, "Switch User.ico")
        Me.ImageList1.Images.SetKeyName(94, "Table 1.ico")
        Me.ImageList1.Images.SetKeyName(95, "Themes.ico")
        Me.ImageList1.Images.SetKeyName(96, "Themes 2.ico")
        Me.ImageList1.Images.SetKeyName(97, "View Doc.ico")
        Me.ImageList1.Images.SetKeyName(98, "Work.ico")
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FlowLayoutPanel1.Controls.Add(Me.btnAddNewFile)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnClearForm)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnPurgeForm)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnResetForm)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnSystemFields)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnExit)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(786, 52)
        Me.FlowLayoutPanel1.TabIndex = 13
        '
        'btnAddNewFile
        '
        Me.btnAddNewFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddNewFile.ImageIndex = 50
        Me.btnAddNewFile.ImageList = Me.ImageList1
        Me.btnAddNewFile.Location = New System.Drawing.Point(3, 4)
        Me.btnAddNewFile.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnAddNewFile.Name = "btnAddNewFile"
        Me.btnAddNewFile.Size = New System.Drawing.Size(124, 41)
        Me.btnAddNewFile.TabIndex = 12
        Me.btnAddNewFile.Text = "Add New Form"
        Me.btnAddNewFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddNewFile.UseVisualStyleBackColor = True
        '
        'btnClearForm
        '
        Me.btnClearForm.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClearForm.ImageIndex = 62
        Me.btnClearForm.ImageList = Me.ImageList1
        Me.btnClearForm.Location = New System.Drawing.Point(133, 3)
        Me.btnClearForm.Name = "btnClearForm"
        Me.btnClearForm.Size = New System.Drawing.Size(103, 42)
        Me.btnClearForm.TabIndex = 15
        Me.btnClearForm.Text = "Clear Form"
        Me.btnClearForm.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClearForm.UseVisualStyleBackColor = True
        '
        'btnPurgeForm
        '
        Me.btnPurgeForm.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPurgeForm.ImageIndex = 37
        Me.btnPurgeForm.ImageList = Me.ImageList1
        Me.btnPurgeForm.Location = New System.Drawing.Point(242, 3)
        Me.btnPurgeForm.Name = "btnPurgeForm"
        Me.btnPurgeForm.Size = New System.Drawing.Size(110, 42)
        Me.btnPurgeForm.TabIndex = 14
        Me.btnPurgeForm.Text = "Delete Form"
        Me.btnPurgeForm.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPurgeForm.UseVisualStyleBackColor = True
        '
        'btnResetForm
        '
        Me.btnResetForm.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnResetForm.ImageIndex = 11
        Me.btnResetForm.ImageList = Me.ImageList1
        Me.btnResetForm.Location = New System.Drawing.Point(358, 3)
        Me.btnResetForm.Name = "btnResetForm"
        Me.btnResetForm.Size = New System.Drawing.Size(110, 42)
        Me.btnResetForm.TabIndex = 17
        Me.btnResetForm.Text = "Reset Form"
        Me.btnResetForm.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnResetForm.UseVisualStyleBackColor = True
        '
        'btnSystemFields
        '
        Me.btnSystemFields.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSystemFields.ImageIndex = 11
        Me.btnSystemFields.ImageList = Me.ImageList1
        Me.btnSystemFields.Location = New System.Drawing.Point(474, 3)
        Me.btnSystemFields.Name = "btnSystemFields"
        Me.btnSystemFields.Size = New System.Drawing.Size(118, 42)
        Me.btnSystemFields.TabIndex = 18
        Me.btnSystemFields.Text = "System Fields"
        Me.btnSystemFields.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSystemFields.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExit.ImageIndex = 91
        Me.btnExit.ImageList = Me.ImageList1
        Me.btnExit.Location = New System.Drawing.Point(598, 3)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(86, 42)
        Me.btnExit.TabIndex = 16
        Me.btnExit.Text = "Exit"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'cbUseMyRecord
        '
        Me.cbUseMyRecord.AutoSize = True
        Me.cbUseMyRecord.Location = New System.Drawing.Point(666, 120)
        Me.cbUseMyRecord.Name = "cbUseMyRecord"
        Me.cbUseMyRecord.Size = New System.Drawing.Size(100, 17)
        Me.cbUseMyRecord.TabIndex = 14
        Me.cbUseMyRecord.Text = "Use My Record"
        Me.cbUseMyRecord.UseVisualStyleBackColor = True
        '
        'cbRemoveSetupItems
        '
        Me.cbRemoveSetupItems.AutoSize = True
        Me.cbRemoveSetupItems.Location = New System.Drawing.Point(397, 67)
        Me.cbRemoveSetupItems.Name = "cbRemoveSetupItems"
        Me.cbRemoveSetupItems.Size = New System.Drawing.Size(133, 17)
        Me.cbRemoveSetupItems.TabIndex = 15
        Me.cbRemoveSetupItems.Text = "Filter PDF Field Names"
        Me.cbRemoveSetupItems.UseVisualStyleBackColor = True
        '
        'frmFieldMapping
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(786, 361)
        Me.ControlBox = False
        Me.Controls.Add(Me.cbRemoveSetupItems)
        Me.Controls.Add(Me.cbUseMyRecord)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.dgGrid)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.cboPDFField)
        Me.Controls.Add(Me.cboACTField)
        Me.Controls.Add(Me.cboFormName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFieldMapping"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Field Mapping"
        CType(Me.dgGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboFormName As System.Windows.Forms.ComboBox
    Friend WithEvents cboACTField As System.Windows.Forms.ComboBox
    Friend WithEvents cboPDFField As System.Windows.Forms.ComboBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents dgGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnAddNewFile As System.Windows.Forms.Button
    Friend WithEvents btnPurgeForm As System.Windows.Forms.Button
    Friend WithEvents cbUseMyRecord As System.Windows.Forms.CheckBox
    Friend WithEvents btnClearForm As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents cbRemoveSetupItems As System.Windows.Forms.CheckBox
    Friend WithEvents btnResetForm As System.Windows.Forms.Button
    Friend WithEvents btnSystemFields As System.Windows.Forms.Button
End Class
