Partial Class restore
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(restore))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemRestoreSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemClearList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbRenameNewFiles = New System.Windows.Forms.Label()
        Me.grbExtractOptions = New System.Windows.Forms.GroupBox()
        Me.lbRestoreOnlyNotExisting = New System.Windows.Forms.Label()
        Me.rbRestoreOnlyNotExisting = New System.Windows.Forms.RadioButton()
        Me.rbOverwriteIfOlder = New System.Windows.Forms.RadioButton()
        Me.rbOverwriteAlways = New System.Windows.Forms.RadioButton()
        Me.btnRestoreSelected = New System.Windows.Forms.Button()
        Me.btnRemoveItem = New System.Windows.Forms.Button()
        Me.rbRenameNewFiles = New System.Windows.Forms.RadioButton()
        Me.btnCleaList = New System.Windows.Forms.Button()
        Me.btnRestoreCompressedFile = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.rbRestore2FTP = New System.Windows.Forms.RadioButton()
        Me.rbRestorePath = New System.Windows.Forms.RadioButton()
        Me.btnFTPSetup = New System.Windows.Forms.Button()
        Me.txtRestore2FTP = New System.Windows.Forms.TextBox()
        Me.lbInitialDir = New System.Windows.Forms.Label()
        Me.chkUseInitialFolder = New System.Windows.Forms.CheckBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lbSetPassword = New System.Windows.Forms.Label()
        Me.cbProcessPriority = New System.Windows.Forms.ComboBox()
        Me.lbProcessPriority = New System.Windows.Forms.Label()
        Me.btnViewLog = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnStartStop = New System.Windows.Forms.Button()
        Me.lbPercentComplete = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lbInfo = New System.Windows.Forms.Label()
        Me.lbCurrentItem = New System.Windows.Forms.Label()
        Me.txtRestoreDir = New System.Windows.Forms.TextBox()
        Me.btnBrowseFolder = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grbExtractOptions.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Multiselect = True
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.Location = New System.Drawing.Point(12, 12)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(594, 312)
        Me.TreeView1.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemRestoreSelected, Me.ToolStripSeparator1, Me.ToolStripMenuItemRemove, Me.ToolStripMenuItemClearList})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(167, 76)
        '
        'ToolStripMenuItemRestoreSelected
        '
        Me.ToolStripMenuItemRestoreSelected.Name = "ToolStripMenuItemRestoreSelected"
        Me.ToolStripMenuItemRestoreSelected.Size = New System.Drawing.Size(166, 22)
        Me.ToolStripMenuItemRestoreSelected.Text = "Restore selected"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(163, 6)
        '
        'ToolStripMenuItemRemove
        '
        Me.ToolStripMenuItemRemove.Name = "ToolStripMenuItemRemove"
        Me.ToolStripMenuItemRemove.Size = New System.Drawing.Size(166, 22)
        Me.ToolStripMenuItemRemove.Text = "Remove"
        '
        'ToolStripMenuItemClearList
        '
        Me.ToolStripMenuItemClearList.Name = "ToolStripMenuItemClearList"
        Me.ToolStripMenuItemClearList.Size = New System.Drawing.Size(166, 22)
        Me.ToolStripMenuItemClearList.Text = "Clear List"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.lbRenameNewFiles)
        Me.Panel1.Controls.Add(Me.grbExtractOptions)
        Me.Panel1.Controls.Add(Me.btnRestoreSelected)
        Me.Panel1.Controls.Add(Me.btnRemoveItem)
        Me.Panel1.Controls.Add(Me.rbRenameNewFiles)
        Me.Panel1.Controls.Add(Me.btnCleaList)
        Me.Panel1.Controls.Add(Me.btnRestoreCompressedFile)
        Me.Panel1.Location = New System.Drawing.Point(612, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(204, 312)
        Me.Panel1.TabIndex = 60
        '
        'lbRenameNewFiles
        '
        Me.lbRenameNewFiles.AutoSize = True
        Me.lbRenameNewFiles.Location = New System.Drawing.Point(33, 142)
        Me.lbRenameNewFiles.Name = "lbRenameNewFiles"
        Me.lbRenameNewFiles.Size = New System.Drawing.Size(48, 13)
        Me.lbRenameNewFiles.TabIndex = 84
        Me.lbRenameNewFiles.Text = "new files"
        Me.lbRenameNewFiles.Visible = False
        '
        'grbExtractOptions
        '
        Me.grbExtractOptions.Controls.Add(Me.lbRestoreOnlyNotExisting)
        Me.grbExtractOptions.Controls.Add(Me.rbRestoreOnlyNotExisting)
        Me.grbExtractOptions.Controls.Add(Me.rbOverwriteIfOlder)
        Me.grbExtractOptions.Controls.Add(Me.rbOverwriteAlways)
        Me.grbExtractOptions.ForeColor = System.Drawing.Color.LightGray
        Me.grbExtractOptions.Location = New System.Drawing.Point(3, 158)
        Me.grbExtractOptions.Name = "grbExtractOptions"
        Me.grbExtractOptions.Size = New System.Drawing.Size(195, 124)
        Me.grbExtractOptions.TabIndex = 79
        Me.grbExtractOptions.TabStop = False
        Me.grbExtractOptions.Text = "Restore Options"
        '
        'lbRestoreOnlyNotExisting
        '
        Me.lbRestoreOnlyNotExisting.AutoSize = True
        Me.lbRestoreOnlyNotExisting.Location = New System.Drawing.Point(32, 38)
        Me.lbRestoreOnlyNotExisting.Name = "lbRestoreOnlyNotExisting"
        Me.lbRestoreOnlyNotExisting.Size = New System.Drawing.Size(82, 13)
        Me.lbRestoreOnlyNotExisting.TabIndex = 83
        Me.lbRestoreOnlyNotExisting.Text = "that do not exist"
        '
        'rbRestoreOnlyNotExisting
        '
        Me.rbRestoreOnlyNotExisting.AutoSize = True
        Me.rbRestoreOnlyNotExisting.Checked = True
        Me.rbRestoreOnlyNotExisting.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbRestoreOnlyNotExisting.ForeColor = System.Drawing.Color.LightGray
        Me.rbRestoreOnlyNotExisting.Location = New System.Drawing.Point(6, 22)
        Me.rbRestoreOnlyNotExisting.Name = "rbRestoreOnlyNotExisting"
        Me.rbRestoreOnlyNotExisting.Size = New System.Drawing.Size(184, 17)
        Me.rbRestoreOnlyNotExisting.TabIndex = 6
        Me.rbRestoreOnlyNotExisting.TabStop = True
        Me.rbRestoreOnlyNotExisting.Text = "Do not overwrite, only restore files"
        Me.rbRestoreOnlyNotExisting.UseVisualStyleBackColor = True
        '
        'rbOverwriteIfOlder
        '
        Me.rbOverwriteIfOlder.AutoSize = True
        Me.rbOverwriteIfOlder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbOverwriteIfOlder.ForeColor = System.Drawing.Color.LightGray
        Me.rbOverwriteIfOlder.Location = New System.Drawing.Point(6, 57)
        Me.rbOverwriteIfOlder.Name = "rbOverwriteIfOlder"
        Me.rbOverwriteIfOlder.Size = New System.Drawing.Size(181, 17)
        Me.rbOverwriteIfOlder.TabIndex = 7
        Me.rbOverwriteIfOlder.Text = "Overwrite if existing files are older"
        Me.rbOverwriteIfOlder.UseVisualStyleBackColor = True
        '
        'rbOverwriteAlways
        '
        Me.rbOverwriteAlways.AutoSize = True
        Me.rbOverwriteAlways.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbOverwriteAlways.ForeColor = System.Drawing.Color.LightGray
        Me.rbOverwriteAlways.Location = New System.Drawing.Point(6, 91)
        Me.rbOverwriteAlways.Name = "rbOverwriteAlways"
        Me.rbOverwriteAlways.Size = New System.Drawing.Size(129, 17)
        Me.rbOverwriteAlways.TabIndex = 8
        Me.rbOverwriteAlways.Text = "Overwrite existing files"
        Me.rbOverwriteAlways.UseVisualStyleBackColor = True
        '
        'btnRestoreSelected
        '
        Me.btnRestoreSelected.BackgroundImage = My.Resources.Resources.btnback
        Me.btnRestoreSelected.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRestoreSelected.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRestoreSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRestoreSelected.ForeColor = System.Drawing.Color.LightGray
        Me.btnRestoreSelected.Image = My.Resources.Resources.site_backup_and_restore_icon
        Me.btnRestoreSelected.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRestoreSelected.Location = New System.Drawing.Point(3, 33)
        Me.btnRestoreSelected.Name = "btnRestoreSelected"
        Me.btnRestoreSelected.Size = New System.Drawing.Size(195, 24)
        Me.btnRestoreSelected.TabIndex = 2
        Me.btnRestoreSelected.Text = "Restore Selected"
        Me.btnRestoreSelected.UseVisualStyleBackColor = True
        '
        'btnRemoveItem
        '
        Me.btnRemoveItem.BackgroundImage = My.Resources.Resources.btnback
        Me.btnRemoveItem.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRemoveItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveItem.ForeColor = System.Drawing.Color.LightGray
        Me.btnRemoveItem.Image = My.Resources.Resources.application_remove_icon
        Me.btnRemoveItem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRemoveItem.Location = New System.Drawing.Point(3, 63)
        Me.btnRemoveItem.Name = "btnRemoveItem"
        Me.btnRemoveItem.Size = New System.Drawing.Size(195, 25)
        Me.btnRemoveItem.TabIndex = 3
        Me.btnRemoveItem.Text = "Remove"
        Me.btnRemoveItem.UseVisualStyleBackColor = True
        '
        'rbRenameNewFiles
        '
        Me.rbRenameNewFiles.AutoSize = True
        Me.rbRenameNewFiles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbRenameNewFiles.ForeColor = System.Drawing.Color.LightGray
        Me.rbRenameNewFiles.Location = New System.Drawing.Point(9, 125)
        Me.rbRenameNewFiles.Name = "rbRenameNewFiles"
        Me.rbRenameNewFiles.Size = New System.Drawing.Size(166, 17)
        Me.rbRenameNewFiles.TabIndex = 5
        Me.rbRenameNewFiles.Text = "Do not overwrite, only rename"
        Me.rbRenameNewFiles.UseVisualStyleBackColor = True
        Me.rbRenameNewFiles.Visible = False
        '
        'btnCleaList
        '
        Me.btnCleaList.BackgroundImage = My.Resources.Resources.btnback
        Me.btnCleaList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCleaList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCleaList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCleaList.ForeColor = System.Drawing.Color.LightGray
        Me.btnCleaList.Image = My.Resources.Resources.trash_icon
        Me.btnCleaList.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCleaList.Location = New System.Drawing.Point(3, 94)
        Me.btnCleaList.Name = "btnCleaList"
        Me.btnCleaList.Size = New System.Drawing.Size(195, 25)
        Me.btnCleaList.TabIndex = 4
        Me.btnCleaList.Text = "Clear List"
        Me.btnCleaList.UseVisualStyleBackColor = True
        '
        'btnRestoreCompressedFile
        '
        Me.btnRestoreCompressedFile.BackgroundImage = My.Resources.Resources.btnback
        Me.btnRestoreCompressedFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRestoreCompressedFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRestoreCompressedFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRestoreCompressedFile.ForeColor = System.Drawing.Color.LightGray
        Me.btnRestoreCompressedFile.Image = My.Resources.Resources.zip
        Me.btnRestoreCompressedFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRestoreCompressedFile.Location = New System.Drawing.Point(3, 3)
        Me.btnRestoreCompressedFile.Name = "btnRestoreCompressedFile"
        Me.btnRestoreCompressedFile.Size = New System.Drawing.Size(195, 24)
        Me.btnRestoreCompressedFile.TabIndex = 1
        Me.btnRestoreCompressedFile.Text = "Open Compressed Files"
        Me.btnRestoreCompressedFile.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.rbRestore2FTP)
        Me.Panel2.Controls.Add(Me.rbRestorePath)
        Me.Panel2.Controls.Add(Me.btnFTPSetup)
        Me.Panel2.Controls.Add(Me.txtRestore2FTP)
        Me.Panel2.Controls.Add(Me.lbInitialDir)
        Me.Panel2.Controls.Add(Me.chkUseInitialFolder)
        Me.Panel2.Controls.Add(Me.txtPassword)
        Me.Panel2.Controls.Add(Me.lbSetPassword)
        Me.Panel2.Controls.Add(Me.cbProcessPriority)
        Me.Panel2.Controls.Add(Me.lbProcessPriority)
        Me.Panel2.Controls.Add(Me.btnViewLog)
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Controls.Add(Me.btnStartStop)
        Me.Panel2.Controls.Add(Me.lbPercentComplete)
        Me.Panel2.Controls.Add(Me.ProgressBar1)
        Me.Panel2.Controls.Add(Me.lbInfo)
        Me.Panel2.Controls.Add(Me.lbCurrentItem)
        Me.Panel2.Controls.Add(Me.txtRestoreDir)
        Me.Panel2.Controls.Add(Me.btnBrowseFolder)
        Me.Panel2.Location = New System.Drawing.Point(11, 330)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(812, 184)
        Me.Panel2.TabIndex = 61
        '
        'rbRestore2FTP
        '
        Me.rbRestore2FTP.AutoSize = True
        Me.rbRestore2FTP.BackColor = System.Drawing.Color.Transparent
        Me.rbRestore2FTP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbRestore2FTP.ForeColor = System.Drawing.Color.LightGray
        Me.rbRestore2FTP.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbRestore2FTP.Location = New System.Drawing.Point(7, 37)
        Me.rbRestore2FTP.Margin = New System.Windows.Forms.Padding(2)
        Me.rbRestore2FTP.Name = "rbRestore2FTP"
        Me.rbRestore2FTP.Size = New System.Drawing.Size(141, 17)
        Me.rbRestore2FTP.TabIndex = 13
        Me.rbRestore2FTP.Text = "Restore To FTP Server :"
        Me.rbRestore2FTP.UseVisualStyleBackColor = False
        '
        'rbRestorePath
        '
        Me.rbRestorePath.AutoSize = True
        Me.rbRestorePath.BackColor = System.Drawing.Color.Transparent
        Me.rbRestorePath.Checked = True
        Me.rbRestorePath.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbRestorePath.ForeColor = System.Drawing.Color.LightGray
        Me.rbRestorePath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbRestorePath.Location = New System.Drawing.Point(7, 12)
        Me.rbRestorePath.Margin = New System.Windows.Forms.Padding(2)
        Me.rbRestorePath.Name = "rbRestorePath"
        Me.rbRestorePath.Size = New System.Drawing.Size(93, 17)
        Me.rbRestorePath.TabIndex = 10
        Me.rbRestorePath.TabStop = True
        Me.rbRestorePath.Text = "Restore Path :"
        Me.rbRestorePath.UseVisualStyleBackColor = False
        '
        'btnFTPSetup
        '
        Me.btnFTPSetup.BackgroundImage = My.Resources.Resources.btnback
        Me.btnFTPSetup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFTPSetup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFTPSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFTPSetup.ForeColor = System.Drawing.Color.LightGray
        Me.btnFTPSetup.Image = My.Resources.Resources.ftp_icon
        Me.btnFTPSetup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFTPSetup.Location = New System.Drawing.Point(504, 33)
        Me.btnFTPSetup.Name = "btnFTPSetup"
        Me.btnFTPSetup.Size = New System.Drawing.Size(123, 24)
        Me.btnFTPSetup.TabIndex = 15
        Me.btnFTPSetup.Text = "FTP Setup"
        Me.btnFTPSetup.UseVisualStyleBackColor = True
        '
        'txtRestore2FTP
        '
        Me.txtRestore2FTP.Location = New System.Drawing.Point(164, 35)
        Me.txtRestore2FTP.Name = "txtRestore2FTP"
        Me.txtRestore2FTP.ReadOnly = True
        Me.txtRestore2FTP.Size = New System.Drawing.Size(338, 20)
        Me.txtRestore2FTP.TabIndex = 14
        '
        'lbInitialDir
        '
        Me.lbInitialDir.AutoSize = True
        Me.lbInitialDir.BackColor = System.Drawing.Color.Transparent
        Me.lbInitialDir.ForeColor = System.Drawing.Color.LightGray
        Me.lbInitialDir.Location = New System.Drawing.Point(653, 33)
        Me.lbInitialDir.Name = "lbInitialDir"
        Me.lbInitialDir.Size = New System.Drawing.Size(103, 13)
        Me.lbInitialDir.TabIndex = 75
        Me.lbInitialDir.Text = "Source Destination :"
        Me.lbInitialDir.Visible = False
        '
        'chkUseInitialFolder
        '
        Me.chkUseInitialFolder.AutoSize = True
        Me.chkUseInitialFolder.BackColor = System.Drawing.Color.Transparent
        Me.chkUseInitialFolder.ForeColor = System.Drawing.Color.LightGray
        Me.chkUseInitialFolder.Location = New System.Drawing.Point(637, 13)
        Me.chkUseInitialFolder.Name = "chkUseInitialFolder"
        Me.chkUseInitialFolder.Size = New System.Drawing.Size(213, 17)
        Me.chkUseInitialFolder.TabIndex = 9
        Me.chkUseInitialFolder.Text = "Restore to backup's source destination."
        Me.chkUseInitialFolder.UseVisualStyleBackColor = False
        Me.chkUseInitialFolder.Visible = False
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(370, 61)
        Me.txtPassword.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPassword.MaxLength = 30
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(132, 20)
        Me.txtPassword.TabIndex = 17
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'lbSetPassword
        '
        Me.lbSetPassword.AutoSize = True
        Me.lbSetPassword.BackColor = System.Drawing.Color.Transparent
        Me.lbSetPassword.ForeColor = System.Drawing.Color.LightGray
        Me.lbSetPassword.Location = New System.Drawing.Point(303, 66)
        Me.lbSetPassword.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbSetPassword.Name = "lbSetPassword"
        Me.lbSetPassword.Size = New System.Drawing.Size(59, 13)
        Me.lbSetPassword.TabIndex = 72
        Me.lbSetPassword.Text = "Password :"
        '
        'cbProcessPriority
        '
        Me.cbProcessPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbProcessPriority.FormattingEnabled = True
        Me.cbProcessPriority.Items.AddRange(New Object() {"Above Normal", "Below Normal", "Highest", "Lowest", "Normal"})
        Me.cbProcessPriority.Location = New System.Drawing.Point(164, 61)
        Me.cbProcessPriority.Name = "cbProcessPriority"
        Me.cbProcessPriority.Size = New System.Drawing.Size(117, 21)
        Me.cbProcessPriority.TabIndex = 16
        '
        'lbProcessPriority
        '
        Me.lbProcessPriority.AutoSize = True
        Me.lbProcessPriority.BackColor = System.Drawing.Color.Transparent
        Me.lbProcessPriority.ForeColor = System.Drawing.Color.LightGray
        Me.lbProcessPriority.Location = New System.Drawing.Point(23, 64)
        Me.lbProcessPriority.Name = "lbProcessPriority"
        Me.lbProcessPriority.Size = New System.Drawing.Size(85, 13)
        Me.lbProcessPriority.TabIndex = 70
        Me.lbProcessPriority.Text = "Process Priority :"
        '
        'btnViewLog
        '
        Me.btnViewLog.BackgroundImage = My.Resources.Resources.btnback
        Me.btnViewLog.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnViewLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnViewLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewLog.ForeColor = System.Drawing.Color.LightGray
        Me.btnViewLog.Location = New System.Drawing.Point(657, 151)
        Me.btnViewLog.Margin = New System.Windows.Forms.Padding(2)
        Me.btnViewLog.Name = "btnViewLog"
        Me.btnViewLog.Size = New System.Drawing.Size(72, 23)
        Me.btnViewLog.TabIndex = 19
        Me.btnViewLog.Text = "View Log"
        Me.btnViewLog.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.BackgroundImage = My.Resources.Resources.btnback
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.LightGray
        Me.btnCancel.Location = New System.Drawing.Point(733, 151)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 20
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnStartStop
        '
        Me.btnStartStop.BackgroundImage = My.Resources.Resources.btnback
        Me.btnStartStop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStartStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStartStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartStop.ForeColor = System.Drawing.Color.LightGray
        Me.btnStartStop.Location = New System.Drawing.Point(5, 151)
        Me.btnStartStop.Margin = New System.Windows.Forms.Padding(2)
        Me.btnStartStop.Name = "btnStartStop"
        Me.btnStartStop.Size = New System.Drawing.Size(65, 23)
        Me.btnStartStop.TabIndex = 18
        Me.btnStartStop.Text = "Start"
        Me.btnStartStop.UseVisualStyleBackColor = True
        '
        'lbPercentComplete
        '
        Me.lbPercentComplete.AutoSize = True
        Me.lbPercentComplete.BackColor = System.Drawing.Color.Transparent
        Me.lbPercentComplete.ForeColor = System.Drawing.Color.LightGray
        Me.lbPercentComplete.Location = New System.Drawing.Point(383, 155)
        Me.lbPercentComplete.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbPercentComplete.Name = "lbPercentComplete"
        Me.lbPercentComplete.Size = New System.Drawing.Size(62, 13)
        Me.lbPercentComplete.TabIndex = 66
        Me.lbPercentComplete.Text = "% Complete"
        Me.lbPercentComplete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(5, 131)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(2)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(800, 16)
        Me.ProgressBar1.TabIndex = 65
        '
        'lbInfo
        '
        Me.lbInfo.AutoSize = True
        Me.lbInfo.BackColor = System.Drawing.Color.Transparent
        Me.lbInfo.ForeColor = System.Drawing.Color.LightGray
        Me.lbInfo.Location = New System.Drawing.Point(4, 114)
        Me.lbInfo.Name = "lbInfo"
        Me.lbInfo.Size = New System.Drawing.Size(28, 13)
        Me.lbInfo.TabIndex = 64
        Me.lbInfo.Text = "Info:"
        '
        'lbCurrentItem
        '
        Me.lbCurrentItem.AutoSize = True
        Me.lbCurrentItem.BackColor = System.Drawing.Color.Transparent
        Me.lbCurrentItem.ForeColor = System.Drawing.Color.LightGray
        Me.lbCurrentItem.Location = New System.Drawing.Point(3, 94)
        Me.lbCurrentItem.Name = "lbCurrentItem"
        Me.lbCurrentItem.Size = New System.Drawing.Size(70, 13)
        Me.lbCurrentItem.TabIndex = 63
        Me.lbCurrentItem.Text = "Current Item :"
        '
        'txtRestoreDir
        '
        Me.txtRestoreDir.Location = New System.Drawing.Point(164, 9)
        Me.txtRestoreDir.Name = "txtRestoreDir"
        Me.txtRestoreDir.Size = New System.Drawing.Size(338, 20)
        Me.txtRestoreDir.TabIndex = 11
        '
        'btnBrowseFolder
        '
        Me.btnBrowseFolder.BackgroundImage = My.Resources.Resources.btnback
        Me.btnBrowseFolder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowseFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseFolder.ForeColor = System.Drawing.Color.LightGray
        Me.btnBrowseFolder.Location = New System.Drawing.Point(504, 8)
        Me.btnBrowseFolder.Name = "btnBrowseFolder"
        Me.btnBrowseFolder.Size = New System.Drawing.Size(32, 22)
        Me.btnBrowseFolder.TabIndex = 12
        Me.btnBrowseFolder.Text = "..."
        Me.btnBrowseFolder.UseVisualStyleBackColor = True
        '
        'restore
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.btnback
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(831, 524)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TreeView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "restore"
        Me.Text = "Restore"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.grbExtractOptions.ResumeLayout(False)
        Me.grbExtractOptions.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
