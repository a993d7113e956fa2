<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPDFMerge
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPDFMerge))
        Me.gbMergeOptions = New System.Windows.Forms.GroupBox()
        Me.optAllContacts = New System.Windows.Forms.RadioButton()
        Me.optCurrentContact = New System.Windows.Forms.RadioButton()
        Me.optCurrentLookup = New System.Windows.Forms.RadioButton()
        Me.lblPDFDirectory = New System.Windows.Forms.Label()
        Me.FileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblOpenLastPDF = New System.Windows.Forms.Label()
        Me.cbOpenPDF = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbPDFAttachHistory = New System.Windows.Forms.CheckBox()
        Me.cboFormName = New System.Windows.Forms.ComboBox()
        Me.cbCreateEmail = New System.Windows.Forms.CheckBox()
        Me.lblCreateEmail = New System.Windows.Forms.Label()
        Me.cboEmailProcess = New System.Windows.Forms.ComboBox()
        Me.lblMassEmail = New System.Windows.Forms.Label()
        Me.lblEmailTemplate = New System.Windows.Forms.Label()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnMerge = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.txtEmailTemplate = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.gbMergeOptions.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbMergeOptions
        '
        Me.gbMergeOptions.Controls.Add(Me.optAllContacts)
        Me.gbMergeOptions.Controls.Add(Me.optCurrentContact)
        Me.gbMergeOptions.Controls.Add(Me.optCurrentLookup)
        Me.gbMergeOptions.Location = New System.Drawing.Point(12, 59)
        Me.gbMergeOptions.Name = "gbMergeOptions"
        Me.gbMergeOptions.Size = New System.Drawing.Size(159, 107)
        Me.gbMergeOptions.TabIndex = 0
        Me.gbMergeOptions.TabStop = False
        Me.gbMergeOptions.Text = "Select Contacts from:"
        '
        'optAllContacts
        '
        Me.optAllContacts.AutoSize = True
        Me.optAllContacts.Location = New System.Drawing.Point(18, 74)
        Me.optAllContacts.Name = "optAllContacts"
        Me.optAllContacts.Size = New System.Drawing.Size(81, 17)
        Me.optAllContacts.TabIndex = 2
        Me.optAllContacts.Text = "All Contacts"
        Me.optAllContacts.UseVisualStyleBackColor = True
        '
        'optCurrentContact
        '
        Me.optCurrentContact.AutoSize = True
        Me.optCurrentContact.Checked = True
        Me.optCurrentContact.Location = New System.Drawing.Point(19, 51)
        Me.optCurrentContact.Name = "optCurrentContact"
        Me.optCurrentContact.Size = New System.Drawing.Size(99, 17)
        Me.optCurrentContact.TabIndex = 1
        Me.optCurrentContact.TabStop = True
        Me.optCurrentContact.Text = "Current Contact"
        Me.optCurrentContact.UseVisualStyleBackColor = True
        '
        'optCurrentLookup
        '
        Me.optCurrentLookup.AutoSize = True
        Me.optCurrentLookup.Location = New System.Drawing.Point(19, 28)
        Me.optCurrentLookup.Name = "optCurrentLookup"
        Me.optCurrentLookup.Size = New System.Drawing.Size(98, 17)
        Me.optCurrentLookup.TabIndex = 0
        Me.optCurrentLookup.Text = "Current Lookup"
        Me.optCurrentLookup.UseVisualStyleBackColor = True
        '
        'lblPDFDirectory
        '
        Me.lblPDFDirectory.AutoSize = True
        Me.lblPDFDirectory.Location = New System.Drawing.Point(9, 176)
        Me.lblPDFDirectory.Name = "lblPDFDirectory"
        Me.lblPDFDirectory.Size = New System.Drawing.Size(78, 13)
        Me.lblPDFDirectory.TabIndex = 16
        Me.lblPDFDirectory.Text = "PDF Template:"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "FOLDER02.ICO")
        '
        'lblOpenLastPDF
        '
        Me.lblOpenLastPDF.AutoSize = True
        Me.lblOpenLastPDF.Location = New System.Drawing.Point(177, 70)
        Me.lblOpenLastPDF.Name = "lblOpenLastPDF"
        Me.lblOpenLastPDF.Size = New System.Drawing.Size(115, 13)
        Me.lblOpenLastPDF.TabIndex = 42
        Me.lblOpenLastPDF.Text = "Open PDF After Merge"
        '
        'cbOpenPDF
        '
        Me.cbOpenPDF.AutoSize = True
        Me.cbOpenPDF.Checked = True
        Me.cbOpenPDF.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbOpenPDF.Location = New System.Drawing.Point(364, 69)
        Me.cbOpenPDF.Name = "cbOpenPDF"
        Me.cbOpenPDF.Size = New System.Drawing.Size(15, 14)
        Me.cbOpenPDF.TabIndex = 41
        Me.cbOpenPDF.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(177, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(179, 13)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Attach PDF to History Tab on Merge"
        '
        'cbPDFAttachHistory
        '
        Me.cbPDFAttachHistory.AutoSize = True
        Me.cbPDFAttachHistory.Checked = True
        Me.cbPDFAttachHistory.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbPDFAttachHistory.Location = New System.Drawing.Point(364, 90)
        Me.cbPDFAttachHistory.Name = "cbPDFAttachHistory"
        Me.cbPDFAttachHistory.Size = New System.Drawing.Size(15, 14)
        Me.cbPDFAttachHistory.TabIndex = 39
        Me.cbPDFAttachHistory.UseVisualStyleBackColor = True
        '
        'cboFormName
        '
        Me.cboFormName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormName.FormattingEnabled = True
        Me.cboFormName.Location = New System.Drawing.Point(93, 173)
        Me.cboFormName.Name = "cboFormName"
        Me.cboFormName.Size = New System.Drawing.Size(526, 21)
        Me.cboFormName.TabIndex = 44
        '
        'cbCreateEmail
        '
        Me.cbCreateEmail.AutoSize = True
        Me.cbCreateEmail.Checked = True
        Me.cbCreateEmail.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbCreateEmail.Location = New System.Drawing.Point(364, 110)
        Me.cbCreateEmail.Name = "cbCreateEmail"
        Me.cbCreateEmail.Size = New System.Drawing.Size(15, 14)
        Me.cbCreateEmail.TabIndex = 45
        Me.cbCreateEmail.UseVisualStyleBackColor = True
        '
        'lblCreateEmail
        '
        Me.lblCreateEmail.AutoSize = True
        Me.lblCreateEmail.Location = New System.Drawing.Point(177, 110)
        Me.lblCreateEmail.Name = "lblCreateEmail"
        Me.lblCreateEmail.Size = New System.Drawing.Size(145, 13)
        Me.lblCreateEmail.TabIndex = 46
        Me.lblCreateEmail.Text = "Create Email with Attachment"
        '
        'cboEmailProcess
        '
        Me.cboEmailProcess.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmailProcess.FormattingEnabled = True
        Me.cboEmailProcess.Items.AddRange(New Object() {"Display Email", "Send Email", "Save Email As Draft"})
        Me.cboEmailProcess.Location = New System.Drawing.Point(301, 130)
        Me.cboEmailProcess.Name = "cboEmailProcess"
        Me.cboEmailProcess.Size = New System.Drawing.Size(152, 21)
        Me.cboEmailProcess.TabIndex = 48
        '
        'lblMassEmail
        '
        Me.lblMassEmail.AutoSize = True
        Me.lblMassEmail.Location = New System.Drawing.Point(177, 133)
        Me.lblMassEmail.Name = "lblMassEmail"
        Me.lblMassEmail.Size = New System.Drawing.Size(104, 13)
        Me.lblMassEmail.TabIndex = 47
        Me.lblMassEmail.Text = "Mass Email Process:"
        '
        'lblEmailTemplate
        '
        Me.lblEmailTemplate.AutoSize = True
        Me.lblEmailTemplate.Location = New System.Drawing.Point(9, 205)
        Me.lblEmailTemplate.Name = "lblEmailTemplate"
        Me.lblEmailTemplate.Size = New System.Drawing.Size(82, 13)
        Me.lblEmailTemplate.TabIndex = 49
        Me.lblEmailTemplate.Text = "Email Template:"
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "Write.ico")
        Me.ImageList2.Images.SetKeyName(1, "about.ico")
        Me.ImageList2.Images.SetKeyName(2, "Add Bookmark.ico")
        Me.ImageList2.Images.SetKeyName(3, "Add Card.ico")
        Me.ImageList2.Images.SetKeyName(4, "Add Folder.ico")
        Me.ImageList2.Images.SetKeyName(5, "Add Separator.ico")
        Me.ImageList2.Images.SetKeyName(6, "Add Tab.ico")
        Me.ImageList2.Images.SetKeyName(7, "Add to Favourites.ico")
        Me.ImageList2.Images.SetKeyName(8, "Add Window 1.ico")
        Me.ImageList2.Images.SetKeyName(9, "Add Window 2.ico")
        Me.ImageList2.Images.SetKeyName(10, "Address Book.ico")
        Me.ImageList2.Images.SetKeyName(11, "Advanced Options.ico")
        Me.ImageList2.Images.SetKeyName(12, "Anchor.ico")
        Me.ImageList2.Images.SetKeyName(13, "Attach.ico")
        Me.ImageList2.Images.SetKeyName(14, "Back 2.ico")
        Me.ImageList2.Images.SetKeyName(15, "Back - Previous.ico")
        Me.ImageList2.Images.SetKeyName(16, "Block Junk Mail.ico")
        Me.ImageList2.Images.SetKeyName(17, "Bookmarks 1.ico")
        Me.ImageList2.Images.SetKeyName(18, "Bookmarks 2.ico")
        Me.ImageList2.Images.SetKeyName(19, "Bookmarks 3.ico")
        Me.ImageList2.Images.SetKeyName(20, "Bookmarks 4.ico")
        Me.ImageList2.Images.SetKeyName(21, "break.ico")
        Me.ImageList2.Images.SetKeyName(22, "Browse 1.ico")
        Me.ImageList2.Images.SetKeyName(23, "Browse 2.ico")
        Me.ImageList2.Images.SetKeyName(24, "Browse 3.ico")
        Me.ImageList2.Images.SetKeyName(25, "Calendar Day.ico")
        Me.ImageList2.Images.SetKeyName(26, "Calendar Month.ico")
        Me.ImageList2.Images.SetKeyName(27, "Calendar Multiweek.ico")
        Me.ImageList2.Images.SetKeyName(28, "Calendar Week.ico")
        Me.ImageList2.Images.SetKeyName(29, "Chat.ico")
        Me.ImageList2.Images.SetKeyName(30, "Chat 2.ico")
        Me.ImageList2.Images.SetKeyName(31, "check.ico")
        Me.ImageList2.Images.SetKeyName(32, "Clipboard.ico")
        Me.ImageList2.Images.SetKeyName(33, "close.ico")
        Me.ImageList2.Images.SetKeyName(34, "Contacts.ico")
        Me.ImageList2.Images.SetKeyName(35, "copy.ico")
        Me.ImageList2.Images.SetKeyName(36, "cut.ico")
        Me.ImageList2.Images.SetKeyName(37, "Delete.ico")
        Me.ImageList2.Images.SetKeyName(38, "Desktop.ico")
        Me.ImageList2.Images.SetKeyName(39, "Desktop2.ico")
        Me.ImageList2.Images.SetKeyName(40, "Download.ico")
        Me.ImageList2.Images.SetKeyName(41, "Email App Icon.ico")
        Me.ImageList2.Images.SetKeyName(42, "Email Display.ico")
        Me.ImageList2.Images.SetKeyName(43, "Email Envelope.ico")
        Me.ImageList2.Images.SetKeyName(44, "Extensions.ico")
        Me.ImageList2.Images.SetKeyName(45, "Favourites.ico")
        Me.ImageList2.Images.SetKeyName(46, "File.ico")
        Me.ImageList2.Images.SetKeyName(47, "Fonts 1.ico")
        Me.ImageList2.Images.SetKeyName(48, "Fonts 2.ico")
        Me.ImageList2.Images.SetKeyName(49, "Forward 2.ico")
        Me.ImageList2.Images.SetKeyName(50, "Forward - Next.ico")
        Me.ImageList2.Images.SetKeyName(51, "Forward Email.ico")
        Me.ImageList2.Images.SetKeyName(52, "General Options.ico")
        Me.ImageList2.Images.SetKeyName(53, "Get Mail.ico")
        Me.ImageList2.Images.SetKeyName(54, "Go.ico")
        Me.ImageList2.Images.SetKeyName(55, "H. Line.ico")
        Me.ImageList2.Images.SetKeyName(56, "Home.ico")
        Me.ImageList2.Images.SetKeyName(57, "Homework.ico")
        Me.ImageList2.Images.SetKeyName(58, "Link.ico")
        Me.ImageList2.Images.SetKeyName(59, "List.ico")
        Me.ImageList2.Images.SetKeyName(60, "Log Off.ico")
        Me.ImageList2.Images.SetKeyName(61, "Move.ico")
        Me.ImageList2.Images.SetKeyName(62, "new.ico")
        Me.ImageList2.Images.SetKeyName(63, "New Doc.ico")
        Me.ImageList2.Images.SetKeyName(64, "New Folder.ico")
        Me.ImageList2.Images.SetKeyName(65, "New Window.ico")
        Me.ImageList2.Images.SetKeyName(66, "Notepad.ico")
        Me.ImageList2.Images.SetKeyName(67, "Notepad2.ico")
        Me.ImageList2.Images.SetKeyName(68, "Notes.ico")
        Me.ImageList2.Images.SetKeyName(69, "open.ico")
        Me.ImageList2.Images.SetKeyName(70, "paste.ico")
        Me.ImageList2.Images.SetKeyName(71, "Pen.ico")
        Me.ImageList2.Images.SetKeyName(72, "Print.ico")
        Me.ImageList2.Images.SetKeyName(73, "Properties.ico")
        Me.ImageList2.Images.SetKeyName(74, "Publish.ico")
        Me.ImageList2.Images.SetKeyName(75, "Quote.ico")
        Me.ImageList2.Images.SetKeyName(76, "Quote 2.ico")
        Me.ImageList2.Images.SetKeyName(77, "Refresh.ico")
        Me.ImageList2.Images.SetKeyName(78, "Rename - Edit.ico")
        Me.ImageList2.Images.SetKeyName(79, "Reply.ico")
        Me.ImageList2.Images.SetKeyName(80, "Reply to All.ico")
        Me.ImageList2.Images.SetKeyName(81, "Restart.ico")
        Me.ImageList2.Images.SetKeyName(82, "save.ico")
        Me.ImageList2.Images.SetKeyName(83, "Search.ico")
        Me.ImageList2.Images.SetKeyName(84, "Security.ico")
        Me.ImageList2.Images.SetKeyName(85, "Send.ico")
        Me.ImageList2.Images.SetKeyName(86, "Send 2.ico")
        Me.ImageList2.Images.SetKeyName(87, "Send Later.ico")
        Me.ImageList2.Images.SetKeyName(88, "Shutdown.ico")
        Me.ImageList2.Images.SetKeyName(89, "Spell.ico")
        Me.ImageList2.Images.SetKeyName(90, "Standby.ico")
        Me.ImageList2.Images.SetKeyName(91, "Stop.ico")
        Me.ImageList2.Images.SetKeyName(92, "Stop 2.ico")
        Me.ImageList2.Images.SetKeyName(93, "Switch User.ico")
        Me.ImageList2.Images.SetKeyName(94, "Table 1.ico")
        Me.ImageList2.Images.SetKeyName(95, "Themes.ico")
        Me.ImageList2.Images.SetKeyName(96, "Themes 2.ico")
        Me.ImageList2.Images.SetKeyName(97, "View Doc.ico")
        Me.ImageList2.Images.SetKeyName(98, "Work.ico")
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FlowLayoutPanel1.Controls.Add(Me.btnMerge)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnExit)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(631, 52)
        Me.FlowLayoutPanel1.TabIndex = 51
        '
        'btnMerge
        '
        Me.btnMerge.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMerge.ImageIndex = 71
        Me.btnMerge.ImageList = Me.ImageList2
        Me.btnMerge.Location = New System.Drawing.Point(3, 3)
        Me.btnMerge.Name = "btnMerge"
        Me.btnMerge.Size = New System.Drawing.Size(84, 42)
        Me.btnMerge.TabIndex = 18
        Me.btnMerge.Text = "Merge"
        Me.btnMerge.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMerge.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExit.ImageIndex = 91
        Me.btnExit.ImageList = Me.ImageList2
        Me.btnExit.Location = New System.Drawing.Point(93, 3)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(78, 42)
        Me.btnExit.TabIndex = 16
        Me.btnExit.Text = "Exit"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'txtEmailTemplate
        '
        Me.txtEmailTemplate.Location = New System.Drawing.Point(93, 200)
        Me.txtEmailTemplate.Name = "txtEmailTemplate"
        Me.txtEmailTemplate.Size = New System.Drawing.Size(471, 20)
        Me.txtEmailTemplate.TabIndex = 52
        '
        'btnBrowse
        '
        Me.btnBrowse.ImageIndex = 0
        Me.btnBrowse.ImageList = Me.ImageList1
        Me.btnBrowse.Location = New System.Drawing.Point(570, 197)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(49, 23)
        Me.btnBrowse.TabIndex = 53
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'frmPDFMerge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(631, 231)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtEmailTemplate)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.lblEmailTemplate)
        Me.Controls.Add(Me.cboEmailProcess)
        Me.Controls.Add(Me.lblMassEmail)
        Me.Controls.Add(Me.lblCreateEmail)
        Me.Controls.Add(Me.cbCreateEmail)
        Me.Controls.Add(Me.cboFormName)
        Me.Controls.Add(Me.lblOpenLastPDF)
        Me.Controls.Add(Me.cbOpenPDF)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbPDFAttachHistory)
        Me.Controls.Add(Me.lblPDFDirectory)
        Me.Controls.Add(Me.gbMergeOptions)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPDFMerge"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PDF Merge"
        Me.gbMergeOptions.ResumeLayout(False)
        Me.gbMergeOptions.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbMergeOptions As System.Windows.Forms.GroupBox
    Friend WithEvents optAllContacts As System.Windows.Forms.RadioButton
    Friend WithEvents optCurrentContact As System.Windows.Forms.RadioButton
    Friend WithEvents optCurrentLookup As System.Windows.Forms.RadioButton
    Friend WithEvents lblPDFDirectory As System.Windows.Forms.Label
    Friend WithEvents FileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lblOpenLastPDF As System.Windows.Forms.Label
    Friend WithEvents cbOpenPDF As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbPDFAttachHistory As System.Windows.Forms.CheckBox
    Friend WithEvents cboFormName As System.Windows.Forms.ComboBox
    Friend WithEvents cbCreateEmail As System.Windows.Forms.CheckBox
    Friend WithEvents lblCreateEmail As System.Windows.Forms.Label
    Friend WithEvents cboEmailProcess As System.Windows.Forms.ComboBox
    Friend WithEvents lblMassEmail As System.Windows.Forms.Label
    Friend WithEvents lblEmailTemplate As System.Windows.Forms.Label
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnMerge As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents txtEmailTemplate As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button

End Class
