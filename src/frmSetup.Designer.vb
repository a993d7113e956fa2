<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetup))
        Me.lblLoadEnhancment = New System.Windows.Forms.Label()
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.cbLoadEnhancement = New System.Windows.Forms.CheckBox()
        Me.btnPDFTemplateDirectory = New System.Windows.Forms.Button()
        Me.lblPDFDirectory = New System.Windows.Forms.Label()
        Me.txtPDFTemplateDirectory = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.cbLogErrors = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbPDFAttachHistory = New System.Windows.Forms.CheckBox()
        Me.txtPDFWorkDirectory = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnPDFWorkDirectory = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbCreateNewFolder = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbOpenPDF = New System.Windows.Forms.CheckBox()
        Me.lblACTAdministrator = New System.Windows.Forms.Label()
        Me.cboACTAdministrator = New System.Windows.Forms.ComboBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCreateCustomTables = New System.Windows.Forms.Button()
        Me.btnFieldMappingSetup = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbCreateEmail = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboEmailProcess = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbShowSplashScreen = New System.Windows.Forms.CheckBox()
        Me.MenuStrip1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLoadEnhancment
        '
        Me.lblLoadEnhancment.AutoSize = True
        Me.lblLoadEnhancment.Location = New System.Drawing.Point(555, 80)
        Me.lblLoadEnhancment.Name = "lblLoadEnhancment"
        Me.lblLoadEnhancment.Size = New System.Drawing.Size(97, 13)
        Me.lblLoadEnhancment.TabIndex = 0
        Me.lblLoadEnhancment.Text = "Load Enhancment:"
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "FOLDER02.ICO")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(685, 24)
        Me.MenuStrip1.TabIndex = 8
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(114, 22)
        Me.mnuAbout.Text = "About"
        '
        'cbLoadEnhancement
        '
        Me.cbLoadEnhancement.AutoSize = True
        Me.cbLoadEnhancement.Checked = True
        Me.cbLoadEnhancement.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbLoadEnhancement.Location = New System.Drawing.Point(657, 80)
        Me.cbLoadEnhancement.Name = "cbLoadEnhancement"
        Me.cbLoadEnhancement.Size = New System.Drawing.Size(15, 14)
        Me.cbLoadEnhancement.TabIndex = 9
        Me.cbLoadEnhancement.UseVisualStyleBackColor = True
        '
        'btnPDFTemplateDirectory
        '
        Me.btnPDFTemplateDirectory.ImageKey = "FOLDER02.ICO"
        Me.btnPDFTemplateDirectory.ImageList = Me.ImageList3
        Me.btnPDFTemplateDirectory.Location = New System.Drawing.Point(598, 151)
        Me.btnPDFTemplateDirectory.Name = "btnPDFTemplateDirectory"
        Me.btnPDFTemplateDirectory.Size = New System.Drawing.Size(75, 23)
        Me.btnPDFTemplateDirectory.TabIndex = 2
        Me.btnPDFTemplateDirectory.UseVisualStyleBackColor = True
        Me.btnPDFTemplateDirectory.Visible = False
        '
        'lblPDFDirectory
        '
        Me.lblPDFDirectory.AutoSize = True
        Me.lblPDFDirectory.Location = New System.Drawing.Point(8, 157)
        Me.lblPDFDirectory.Name = "lblPDFDirectory"
        Me.lblPDFDirectory.Size = New System.Drawing.Size(123, 13)
        Me.lblPDFDirectory.TabIndex = 13
        Me.lblPDFDirectory.Text = "PDF Template Directory:"
        Me.lblPDFDirectory.Visible = False
        '
        'txtPDFTemplateDirectory
        '
        Me.txtPDFTemplateDirectory.Location = New System.Drawing.Point(153, 154)
        Me.txtPDFTemplateDirectory.MaxLength = 200
        Me.txtPDFTemplateDirectory.Name = "txtPDFTemplateDirectory"
        Me.txtPDFTemplateDirectory.Size = New System.Drawing.Size(439, 20)
        Me.txtPDFTemplateDirectory.TabIndex = 14
        Me.txtPDFTemplateDirectory.Visible = False
        '
        'cbLogErrors
        '
        Me.cbLogErrors.AutoSize = True
        Me.cbLogErrors.Checked = True
        Me.cbLogErrors.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbLogErrors.Location = New System.Drawing.Point(657, 100)
        Me.cbLogErrors.Name = "cbLogErrors"
        Me.cbLogErrors.Size = New System.Drawing.Size(15, 14)
        Me.cbLogErrors.TabIndex = 28
        Me.cbLogErrors.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(559, 101)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 13)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "Log Events:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(241, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(179, 13)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Attach PDF to History Tab on Merge"
        '
        'cbPDFAttachHistory
        '
        Me.cbPDFAttachHistory.AutoSize = True
        Me.cbPDFAttachHistory.Checked = True
        Me.cbPDFAttachHistory.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbPDFAttachHistory.Location = New System.Drawing.Point(435, 80)
        Me.cbPDFAttachHistory.Name = "cbPDFAttachHistory"
        Me.cbPDFAttachHistory.Size = New System.Drawing.Size(15, 14)
        Me.cbPDFAttachHistory.TabIndex = 30
        Me.cbPDFAttachHistory.UseVisualStyleBackColor = True
        '
        'txtPDFWorkDirectory
        '
        Me.txtPDFWorkDirectory.Location = New System.Drawing.Point(153, 180)
        Me.txtPDFWorkDirectory.MaxLength = 200
        Me.txtPDFWorkDirectory.Name = "txtPDFWorkDirectory"
        Me.txtPDFWorkDirectory.Size = New System.Drawing.Size(438, 20)
        Me.txtPDFWorkDirectory.TabIndex = 33
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 188)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(105, 13)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "PDF Work Directory:"
        '
        'btnPDFWorkDirectory
        '
        Me.btnPDFWorkDirectory.ImageKey = "FOLDER02.ICO"
        Me.btnPDFWorkDirectory.ImageList = Me.ImageList3
        Me.btnPDFWorkDirectory.Location = New System.Drawing.Point(598, 178)
        Me.btnPDFWorkDirectory.Name = "btnPDFWorkDirectory"
        Me.btnPDFWorkDirectory.Size = New System.Drawing.Size(75, 23)
        Me.btnPDFWorkDirectory.TabIndex = 34
        Me.btnPDFWorkDirectory.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(171, 34)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Create New Folder on Each Merge in the PDF Work Directory"
        '
        'cbCreateNewFolder
        '
        Me.cbCreateNewFolder.AutoSize = True
        Me.cbCreateNewFolder.Checked = True
        Me.cbCreateNewFolder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbCreateNewFolder.Location = New System.Drawing.Point(199, 80)
        Me.cbCreateNewFolder.Name = "cbCreateNewFolder"
        Me.cbCreateNewFolder.Size = New System.Drawing.Size(15, 14)
        Me.cbCreateNewFolder.TabIndex = 35
        Me.cbCreateNewFolder.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(241, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(163, 13)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "Open PDF After Merge"
        '
        'cbOpenPDF
        '
        Me.cbOpenPDF.AutoSize = True
        Me.cbOpenPDF.Checked = True
        Me.cbOpenPDF.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbOpenPDF.Location = New System.Drawing.Point(435, 120)
        Me.cbOpenPDF.Name = "cbOpenPDF"
        Me.cbOpenPDF.Size = New System.Drawing.Size(15, 14)
        Me.cbOpenPDF.TabIndex = 37
        Me.cbOpenPDF.UseVisualStyleBackColor = True
        '
        'lblACTAdministrator
        '
        Me.lblACTAdministrator.AutoSize = True
        Me.lblACTAdministrator.Location = New System.Drawing.Point(10, 214)
        Me.lblACTAdministrator.Name = "lblACTAdministrator"
        Me.lblACTAdministrator.Size = New System.Drawing.Size(97, 13)
        Me.lblACTAdministrator.TabIndex = 39
        Me.lblACTAdministrator.Text = "ACT! Administrator:"
        '
        'cboACTAdministrator
        '
        Me.cboACTAdministrator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboACTAdministrator.FormattingEnabled = True
        Me.cboACTAdministrator.Location = New System.Drawing.Point(153, 206)
        Me.cboACTAdministrator.Name = "cboACTAdministrator"
        Me.cboACTAdministrator.Size = New System.Drawing.Size(256, 21)
        Me.cboACTAdministrator.TabIndex = 40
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
        Me.FlowLayoutPanel1.Controls.Add(Me.btnCreateCustomTables)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnFieldMappingSetup)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnExit)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 24)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(685, 52)
        Me.FlowLayoutPanel1.TabIndex = 41
        '
        'btnCreateCustomTables
        '
        Me.btnCreateCustomTables.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCreateCustomTables.ImageIndex = 77
        Me.btnCreateCustomTables.ImageList = Me.ImageList1
        Me.btnCreateCustomTables.Location = New System.Drawing.Point(3, 3)
        Me.btnCreateCustomTables.Name = "btnCreateCustomTables"
        Me.btnCreateCustomTables.Size = New System.Drawing.Size(158, 42)
        Me.btnCreateCustomTables.TabIndex = 16
        Me.btnCreateCustomTables.Text = "Create Custom Tables"
        Me.btnCreateCustomTables.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCreateCustomTables.UseVisualStyleBackColor = True
        '
        'btnFieldMappingSetup
        '
        Me.btnFieldMappingSetup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFieldMappingSetup.ImageIndex = 11
        Me.btnFieldMappingSetup.ImageList = Me.ImageList1
        Me.btnFieldMappingSetup.Location = New System.Drawing.Point(167, 3)
        Me.btnFieldMappingSetup.Name = "btnFieldMappingSetup"
        Me.btnFieldMappingSetup.Size = New System.Drawing.Size(152, 42)
        Me.btnFieldMappingSetup.TabIndex = 15
        Me.btnFieldMappingSetup.Text = "Field Mapping Setup"
        Me.btnFieldMappingSetup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFieldMappingSetup.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExit.ImageIndex = 91
        Me.btnExit.ImageList = Me.ImageList1
        Me.btnExit.Location = New System.Drawing.Point(325, 4)
        Me.btnExit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(85, 41)
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "Exit"
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(241, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(162, 13)
        Me.Label4.TabIndex = 43
        Me.Label4.Text = "Create Email with Attachment"
        '
        'cbCreateEmail
        '
        Me.cbCreateEmail.AutoSize = True
        Me.cbCreateEmail.Checked = True
        Me.cbCreateEmail.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbCreateEmail.Location = New System.Drawing.Point(435, 100)
        Me.cbCreateEmail.Name = "cbCreateEmail"
        Me.cbCreateEmail.Size = New System.Drawing.Size(15, 14)
        Me.cbCreateEmail.TabIndex = 42
        Me.cbCreateEmail.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 239)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(141, 13)
        Me.Label7.TabIndex = 44
        Me.Label7.Text = "Default Mass Email Process:"
        '
        'cboEmailProcess
        '
        Me.cboEmailProcess.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmailProcess.FormattingEnabled = True
        Me.cboEmailProcess.Items.AddRange(New Object() {"Display Email", "Send Email", "Save Email As Draft"})
        Me.cboEmailProcess.Location = New System.Drawing.Point(153, 236)
        Me.cboEmailProcess.Name = "cboEmailProcess"
        Me.cboEmailProcess.Size = New System.Drawing.Size(152, 21)
        Me.cboEmailProcess.TabIndex = 45
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(536, 122)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(116, 13)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "Show Splash Screen:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbShowSplashScreen
        '
        Me.cbShowSplashScreen.AutoSize = True
        Me.cbShowSplashScreen.Checked = True
        Me.cbShowSplashScreen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbShowSplashScreen.Location = New System.Drawing.Point(657, 122)
        Me.cbShowSplashScreen.Name = "cbShowSplashScreen"
        Me.cbShowSplashScreen.Size = New System.Drawing.Size(15, 14)
        Me.cbShowSplashScreen.TabIndex = 46
        Me.cbShowSplashScreen.UseVisualStyleBackColor = True
        '
        'frmSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(685, 266)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cbShowSplashScreen)
        Me.Controls.Add(Me.cboEmailProcess)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cbCreateEmail)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.cboACTAdministrator)
        Me.Controls.Add(Me.lblACTAdministrator)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cbOpenPDF)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cbCreateNewFolder)
        Me.Controls.Add(Me.btnPDFWorkDirectory)
        Me.Controls.Add(Me.txtPDFWorkDirectory)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbPDFAttachHistory)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cbLogErrors)
        Me.Controls.Add(Me.txtPDFTemplateDirectory)
        Me.Controls.Add(Me.lblPDFDirectory)
        Me.Controls.Add(Me.cbLoadEnhancement)
        Me.Controls.Add(Me.btnPDFTemplateDirectory)
        Me.Controls.Add(Me.lblLoadEnhancment)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PDF Merge Setup"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLoadEnhancment As System.Windows.Forms.Label
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbLoadEnhancement As System.Windows.Forms.CheckBox
    Friend WithEvents btnPDFTemplateDirectory As System.Windows.Forms.Button
    Friend WithEvents lblPDFDirectory As System.Windows.Forms.Label
    Friend WithEvents txtPDFTemplateDirectory As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cbLogErrors As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbPDFAttachHistory As System.Windows.Forms.CheckBox
    Friend WithEvents txtPDFWorkDirectory As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnPDFWorkDirectory As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbCreateNewFolder As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbOpenPDF As System.Windows.Forms.CheckBox
    Friend WithEvents lblACTAdministrator As System.Windows.Forms.Label
    Friend WithEvents cboACTAdministrator As System.Windows.Forms.ComboBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnFieldMappingSetup As System.Windows.Forms.Button
    Friend WithEvents btnCreateCustomTables As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbCreateEmail As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboEmailProcess As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cbShowSplashScreen As System.Windows.Forms.CheckBox
End Class
