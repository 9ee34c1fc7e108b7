<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Explorer1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        ' Change handlers raised while the form is built and loaded do not mark the task modified.
        bFirstAppOpen = True
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Explorer1))
        Me.ToolStripContainer = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelTotal = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabelDataCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PanelData2Backup = New System.Windows.Forms.Panel()
        Me.rbAppDataBackup = New System.Windows.Forms.RadioButton()
        Me.rbFileSystemBackup = New System.Windows.Forms.RadioButton()
        Me.lbData2Backup = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageBackupType = New System.Windows.Forms.TabPage()
        Me.lbDiff2 = New System.Windows.Forms.Label()
        Me.lbIncr2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbDiff1 = New System.Windows.Forms.Label()
        Me.lbIncr1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rbCopyWithNoCompression = New System.Windows.Forms.RadioButton()
        Me.rbDifferencial = New System.Windows.Forms.RadioButton()
        Me.rbIncremental = New System.Windows.Forms.RadioButton()
        Me.rbFullBackup = New System.Windows.Forms.RadioButton()
        Me.TabPageCompression = New System.Windows.Forms.TabPage()
        Me.lbCompressionMessage2 = New System.Windows.Forms.Label()
        Me.lbCompressionMessage1 = New System.Windows.Forms.Label()
        Me.cbCompressionExt = New System.Windows.Forms.ComboBox()
        Me.LabelCompressionExt = New System.Windows.Forms.Label()
        Me.txtSetPassword = New System.Windows.Forms.TextBox()
        Me.lbSetPassword = New System.Windows.Forms.Label()
        Me.cbCompressionLevel = New System.Windows.Forms.ComboBox()
        Me.rbUseCompression = New System.Windows.Forms.RadioButton()
        Me.TabPageExactDataCopy = New System.Windows.Forms.TabPage()
        Me.lbExactDataCopyMsg2 = New System.Windows.Forms.Label()
        Me.lbExactDataCopyMsg1 = New System.Windows.Forms.Label()
        Me.rbRenameNewFiles = New System.Windows.Forms.RadioButton()
        Me.rbCopyOnlyNotExisting = New System.Windows.Forms.RadioButton()
        Me.rbCopyOverwriteIfOlder = New System.Windows.Forms.RadioButton()
        Me.rbCopyOverwriteAlways = New System.Windows.Forms.RadioButton()
        Me.lbFileExists = New System.Windows.Forms.Label()
        Me.TabPageSchedule = New System.Windows.Forms.TabPage()
        Me.btnRemoveDate = New System.Windows.Forms.Button()
        Me.btnAddDate = New System.Windows.Forms.Button()
        Me.cbRetryIfFailedMinsHours = New System.Windows.Forms.ComboBox()
        Me.udRetryIfFailed = New System.Windows.Forms.NumericUpDown()
        Me.chkRetryIfFailed = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkWakeUp = New System.Windows.Forms.CheckBox()
        Me.lbAt = New System.Windows.Forms.Label()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtRunTaskAt = New System.Windows.Forms.DateTimePicker()
        Me.lvSchedules = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.rbMonthly = New System.Windows.Forms.RadioButton()
        Me.rbRunOneTimeOnly = New System.Windows.Forms.RadioButton()
        Me.lvWeekly = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.rbWeekly = New System.Windows.Forms.RadioButton()
        Me.rbDaily = New System.Windows.Forms.RadioButton()
        Me.TabPageTask = New System.Windows.Forms.TabPage()
        Me.chkAutoWatch = New System.Windows.Forms.CheckBox()
        Me.lbUseTaskName1 = New System.Windows.Forms.Label()
        Me.chkUseTaskName = New System.Windows.Forms.CheckBox()
        Me.txtOutputFileFormat = New System.Windows.Forms.TextBox()
        Me.lbOutputFileFormat = New System.Windows.Forms.Label()
        Me.chkRunAtStartup = New System.Windows.Forms.CheckBox()
        Me.cbProcessPriority = New System.Windows.Forms.ComboBox()
        Me.LabelProcessPriority = New System.Windows.Forms.Label()
        Me.cbTaskEnabled = New System.Windows.Forms.ComboBox()
        Me.lbEnableTask = New System.Windows.Forms.Label()
        Me.txtTaskName = New System.Windows.Forms.TextBox()
        Me.LabelTaskName = New System.Windows.Forms.Label()
        Me.TabPageTargetFolder = New System.Windows.Forms.TabPage()
        Me.lbFTPInfo = New System.Windows.Forms.Label()
        Me.lbPathInfo = New System.Windows.Forms.Label()
        Me.btnFTPSetup = New System.Windows.Forms.Button()
        Me.txtFTPServer = New System.Windows.Forms.TextBox()
        Me.rbFTPServer = New System.Windows.Forms.RadioButton()
        Me.txtBackupTo = New System.Windows.Forms.TextBox()
        Me.btnSaveBrowse = New System.Windows.Forms.Button()
        Me.rbBackupDirectory = New System.Windows.Forms.RadioButton()
        Me.TabPageExclusions = New System.Windows.Forms.TabPage()
        Me.txtExcludeFiles = New System.Windows.Forms.TextBox()
        Me.lbExcludeFiles = New System.Windows.Forms.Label()
        Me.txtExcludeExt = New System.Windows.Forms.TextBox()
        Me.lbExcludeExt = New System.Windows.Forms.Label()
        Me.chkIgnoreTempFiles = New System.Windows.Forms.CheckBox()
        Me.chkIgnoreCompressedFiles = New System.Windows.Forms.CheckBox()
        Me.chkIgnoreReadOnlyFiles = New System.Windows.Forms.CheckBox()
        Me.chkIgnoreSystemFiles = New System.Windows.Forms.CheckBox()
        Me.chkIgnoreHiddenFiles = New System.Windows.Forms.CheckBox()
        Me.TabPageAutoDelete = New System.Windows.Forms.TabPage()
        Me.chkOnErrorAbortDelete = New System.Windows.Forms.CheckBox()
        Me.chkDelWhenFinished = New System.Windows.Forms.CheckBox()
        Me.TabPageLogFile = New System.Windows.Forms.TabPage()
        Me.chkShowLogFileWhenFinished = New System.Windows.Forms.CheckBox()
        Me.chkLastLogAtStartup = New System.Windows.Forms.CheckBox()
        Me.lbDays = New System.Windows.Forms.Label()
        Me.cbDelLogFileAfter = New System.Windows.Forms.ComboBox()
        Me.lbAutoDelLogFilesOlderThan = New System.Windows.Forms.Label()
        Me.btnSaveLogFilePath = New System.Windows.Forms.Button()
        Me.txtSaveLogFile = New System.Windows.Forms.TextBox()
        Me.lbStoreLog2 = New System.Windows.Forms.Label()
        Me.chkEnableLogFile = New System.Windows.Forms.CheckBox()
        Me.TabPageShutdownOptions = New System.Windows.Forms.TabPage()
        Me.lbComputerWhenFinished = New System.Windows.Forms.Label()
        Me.cbShutdown = New System.Windows.Forms.ComboBox()
        Me.chkCancelShutdown = New System.Windows.Forms.CheckBox()
        Me.chkShutdown = New System.Windows.Forms.CheckBox()
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.TreeViewAppData = New System.Windows.Forms.TreeView()
        Me.TreeView = New ExpTreeLib.ExpTree()
        Me.SplitContainerListView = New System.Windows.Forms.SplitContainer()
        Me.lvAddedData = New System.Windows.Forms.ListView()
        Me.ColumnHeaderAddedData = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView = New System.Windows.Forms.ListView()
        Me.ColumnHeaderName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderDateModified = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageListBig = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.lbBackupDir = New System.Windows.Forms.Label()
        Me.lbTaskName = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.lbRunTaskAt = New System.Windows.Forms.Label()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenTaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddTask2TaskListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveTaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveTaskAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearTreeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonOpenTask = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAddTask2TaskList = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonSaveTask = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSaveTaskAs = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonClear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonClearTree = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.FoldersToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ListViewToolStripButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LargeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmallIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageListMedium = New System.Windows.Forms.ImageList(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolStripContainer.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer.ContentPanel.SuspendLayout()
        Me.ToolStripContainer.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.PanelData2Backup.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageBackupType.SuspendLayout()
        Me.TabPageCompression.SuspendLayout()
        Me.TabPageExactDataCopy.SuspendLayout()
        Me.TabPageSchedule.SuspendLayout()
        CType(Me.udRetryIfFailed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageTask.SuspendLayout()
        Me.TabPageTargetFolder.SuspendLayout()
        Me.TabPageExclusions.SuspendLayout()
        Me.TabPageAutoDelete.SuspendLayout()
        Me.TabPageLogFile.SuspendLayout()
        Me.TabPageShutdownOptions.SuspendLayout()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        CType(Me.SplitContainerListView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerListView.Panel1.SuspendLayout()
        Me.SplitContainerListView.Panel2.SuspendLayout()
        Me.SplitContainerListView.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer
        '
        'ToolStripContainer.BottomToolStripPanel
        '
        Me.ToolStripContainer.BottomToolStripPanel.Controls.Add(Me.StatusStrip)
        '
        'ToolStripContainer.ContentPanel
        '
        Me.ToolStripContainer.ContentPanel.BackgroundImage = My.Resources.Resources.btnback
        resources.ApplyResources(Me.ToolStripContainer.ContentPanel, "ToolStripContainer.ContentPanel")
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.PanelData2Backup)
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.TabControl1)
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.SplitContainer)
        resources.ApplyResources(Me.ToolStripContainer, "ToolStripContainer")
        Me.ToolStripContainer.Name = "ToolStripContainer"
        '
        'ToolStripContainer.TopToolStripPanel
        '
        Me.ToolStripContainer.TopToolStripPanel.BackgroundImage = My.Resources.Resources.ctrlback2r
        resources.ApplyResources(Me.ToolStripContainer.TopToolStripPanel, "ToolStripContainer.TopToolStripPanel")
        Me.ToolStripContainer.TopToolStripPanel.Controls.Add(Me.MenuStrip)
        Me.ToolStripContainer.TopToolStripPanel.Controls.Add(Me.ToolStrip)
        '
        'StatusStrip
        '
        Me.StatusStrip.BackgroundImage = My.Resources.Resources.btnback
        resources.ApplyResources(Me.StatusStrip, "StatusStrip")
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelTotal, Me.ToolStripStatusLabel, Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1, Me.ToolStripStatusLabelDataCount})
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.ShowItemToolTips = True
        '
        'ToolStripStatusLabelTotal
        '
        Me.ToolStripStatusLabelTotal.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ToolStripStatusLabelTotal, "ToolStripStatusLabelTotal")
        Me.ToolStripStatusLabelTotal.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripStatusLabelTotal.Name = "ToolStripStatusLabelTotal"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ToolStripStatusLabel, "ToolStripStatusLabel")
        Me.ToolStripStatusLabel.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        Me.ToolStripStatusLabel1.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        '
        'ToolStripStatusLabelDataCount
        '
        Me.ToolStripStatusLabelDataCount.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ToolStripStatusLabelDataCount, "ToolStripStatusLabelDataCount")
        Me.ToolStripStatusLabelDataCount.ForeColor = System.Drawing.Color.GreenYellow
        Me.ToolStripStatusLabelDataCount.Name = "ToolStripStatusLabelDataCount"
        '
        'PanelData2Backup
        '
        resources.ApplyResources(Me.PanelData2Backup, "PanelData2Backup")
        Me.PanelData2Backup.BackColor = System.Drawing.Color.Transparent
        Me.PanelData2Backup.BackgroundImage = My.Resources.Resources.btnback
        Me.PanelData2Backup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelData2Backup.Controls.Add(Me.rbAppDataBackup)
        Me.PanelData2Backup.Controls.Add(Me.rbFileSystemBackup)
        Me.PanelData2Backup.Controls.Add(Me.lbData2Backup)
        Me.PanelData2Backup.ForeColor = System.Drawing.Color.Transparent
        Me.PanelData2Backup.Name = "PanelData2Backup"
        '
        'rbAppDataBackup
        '
        resources.ApplyResources(Me.rbAppDataBackup, "rbAppDataBackup")
        Me.rbAppDataBackup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbAppDataBackup.ForeColor = System.Drawing.Color.LightGray
        Me.rbAppDataBackup.Name = "rbAppDataBackup"
        Me.rbAppDataBackup.UseVisualStyleBackColor = True
        '
        'rbFileSystemBackup
        '
        resources.ApplyResources(Me.rbFileSystemBackup, "rbFileSystemBackup")
        Me.rbFileSystemBackup.Checked = True
        Me.rbFileSystemBackup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbFileSystemBackup.ForeColor = System.Drawing.Color.LightGray
        Me.rbFileSystemBackup.Name = "rbFileSystemBackup"
        Me.rbFileSystemBackup.TabStop = True
        Me.rbFileSystemBackup.UseVisualStyleBackColor = True
        '
        'lbData2Backup
        '
        resources.ApplyResources(Me.lbData2Backup, "lbData2Backup")
        Me.lbData2Backup.ForeColor = System.Drawing.Color.LightGray
        Me.lbData2Backup.Name = "lbData2Backup"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageBackupType)
        Me.TabControl1.Controls.Add(Me.TabPageCompression)
        Me.TabControl1.Controls.Add(Me.TabPageExactDataCopy)
        Me.TabControl1.Controls.Add(Me.TabPageSchedule)
        Me.TabControl1.Controls.Add(Me.TabPageTask)
        Me.TabControl1.Controls.Add(Me.TabPageTargetFolder)
        Me.TabControl1.Controls.Add(Me.TabPageExclusions)
        Me.TabControl1.Controls.Add(Me.TabPageAutoDelete)
        Me.TabControl1.Controls.Add(Me.TabPageLogFile)
        Me.TabControl1.Controls.Add(Me.TabPageShutdownOptions)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPageBackupType
        '
        Me.TabPageBackupType.BackgroundImage = My.Resources.Resources.btnback
        resources.ApplyResources(Me.TabPageBackupType, "TabPageBackupType")
        Me.TabPageBackupType.Controls.Add(Me.lbDiff2)
        Me.TabPageBackupType.Controls.Add(Me.lbIncr2)
        Me.TabPageBackupType.Controls.Add(Me.Label4)
        Me.TabPageBackupType.Controls.Add(Me.lbDiff1)
        Me.TabPageBackupType.Controls.Add(Me.lbIncr1)
        Me.TabPageBackupType.Controls.Add(Me.Label1)
        Me.TabPageBackupType.Controls.Add(Me.rbCopyWithNoCompression)
        Me.TabPageBackupType.Controls.Add(Me.rbDifferencial)
        Me.TabPageBackupType.Controls.Add(Me.rbIncremental)
        Me.TabPageBackupType.Controls.Add(Me.rbFullBackup)
        Me.TabPageBackupType.Name = "TabPageBackupType"
        Me.TabPageBackupType.UseVisualStyleBackColor = True
        '
        'lbDiff2
        '
        resources.ApplyResources(Me.lbDiff2, "lbDiff2")
        Me.lbDiff2.BackColor = System.Drawing.Color.Transparent
        Me.lbDiff2.ForeColor = System.Drawing.Color.LightGray
        Me.lbDiff2.Name = "lbDiff2"
        '
        'lbIncr2
        '
        resources.ApplyResources(Me.lbIncr2, "lbIncr2")
        Me.lbIncr2.BackColor = System.Drawing.Color.Transparent
        Me.lbIncr2.ForeColor = System.Drawing.Color.LightGray
        Me.lbIncr2.Name = "lbIncr2"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.LightGray
        Me.Label4.Name = "Label4"
        '
        'lbDiff1
        '
        resources.ApplyResources(Me.lbDiff1, "lbDiff1")
        Me.lbDiff1.BackColor = System.Drawing.Color.Transparent
        Me.lbDiff1.ForeColor = System.Drawing.Color.LightGray
        Me.lbDiff1.Name = "lbDiff1"
        '
        'lbIncr1
        '
        resources.ApplyResources(Me.lbIncr1, "lbIncr1")
        Me.lbIncr1.BackColor = System.Drawing.Color.Transparent
        Me.lbIncr1.ForeColor = System.Drawing.Color.LightGray
        Me.lbIncr1.Name = "lbIncr1"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.LightGray
        Me.Label1.Name = "Label1"
        '
        'rbCopyWithNoCompression
        '
        resources.ApplyResources(Me.rbCopyWithNoCompression, "rbCopyWithNoCompression")
        Me.rbCopyWithNoCompression.BackColor = System.Drawing.Color.Transparent
        Me.rbCopyWithNoCompression.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbCopyWithNoCompression.ForeColor = System.Drawing.Color.LightGray
        Me.rbCopyWithNoCompression.Name = "rbCopyWithNoCompression"
        Me.rbCopyWithNoCompression.UseVisualStyleBackColor = False
        '
        'rbDifferencial
        '
        resources.ApplyResources(Me.rbDifferencial, "rbDifferencial")
        Me.rbDifferencial.BackColor = System.Drawing.Color.Transparent
        Me.rbDifferencial.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbDifferencial.ForeColor = System.Drawing.Color.LightGray
        Me.rbDifferencial.Name = "rbDifferencial"
        Me.rbDifferencial.UseVisualStyleBackColor = False
        '
        'rbIncremental
        '
        resources.ApplyResources(Me.rbIncremental, "rbIncremental")
        Me.rbIncremental.BackColor = System.Drawing.Color.Transparent
        Me.rbIncremental.Checked = True
        Me.rbIncremental.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbIncremental.ForeColor = System.Drawing.Color.LightGray
        Me.rbIncremental.Name = "rbIncremental"
        Me.rbIncremental.TabStop = True
        Me.rbIncremental.UseVisualStyleBackColor = False
        '
        'rbFullBackup
        '
        resources.ApplyResources(Me.rbFullBackup, "rbFullBackup")
        Me.rbFullBackup.BackColor = System.Drawing.Color.Transparent
        Me.rbFullBackup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbFullBackup.ForeColor = System.Drawing.Color.LightGray
        Me.rbFullBackup.Name = "rbFullBackup"
        Me.rbFullBackup.UseVisualStyleBackColor = False
        '
        'TabPageCompression
        '
        Me.TabPageCompression.BackColor = System.Drawing.Color.Transparent
        Me.TabPageCompression.BackgroundImage = My.Resources.Resources.btnback
        resources.ApplyResources(Me.TabPageCompression, "TabPageCompression")
        Me.TabPageCompression.Controls.Add(Me.lbCompressionMessage2)
        Me.TabPageCompression.Controls.Add(Me.lbCompressionMessage1)
        Me.TabPageCompression.Controls.Add(Me.cbCompressionExt)
        Me.TabPageCompression.Controls.Add(Me.LabelCompressionExt)
        Me.TabPageCompression.Controls.Add(Me.txtSetPassword)
        Me.TabPageCompression.Controls.Add(Me.lbSetPassword)
        Me.TabPageCompression.Controls.Add(Me.cbCompressionLevel)
        Me.TabPageCompression.Controls.Add(Me.rbUseCompression)
        Me.TabPageCompression.Name = "TabPageCompression"
        '
        'lbCompressionMessage2
        '
        resources.ApplyResources(Me.lbCompressionMessage2, "lbCompressionMessage2")
        Me.lbCompressionMessage2.BackColor = System.Drawing.Color.Transparent
        Me.lbCompressionMessage2.ForeColor = System.Drawing.Color.LightGray
        Me.lbCompressionMessage2.Name = "lbCompressionMessage2"
        '
        'lbCompressionMessage1
        '
        resources.ApplyResources(Me.lbCompressionMessage1, "lbCompressionMessage1")
        Me.lbCompressionMessage1.BackColor = System.Drawing.Color.Transparent
        Me.lbCompressionMessage1.ForeColor = System.Drawing.Color.LightGray
        Me.lbCompressionMessage1.Name = "lbCompressionMessage1"
        '
        'cbCompressionExt
        '
        Me.cbCompressionExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCompressionExt.FormattingEnabled = True
        Me.cbCompressionExt.Items.AddRange(New Object() {resources.GetString("cbCompressionExt.Items"), resources.GetString("cbCompressionExt.Items1"), resources.GetString("cbCompressionExt.Items2"), resources.GetString("cbCompressionExt.Items3")})
        resources.ApplyResources(Me.cbCompressionExt, "cbCompressionExt")
        Me.cbCompressionExt.Name = "cbCompressionExt"
        Me.ToolTip.SetToolTip(Me.cbCompressionExt, resources.GetString("cbCompressionExt.ToolTip"))
        '
        'LabelCompressionExt
        '
        resources.ApplyResources(Me.LabelCompressionExt, "LabelCompressionExt")
        Me.LabelCompressionExt.BackColor = System.Drawing.Color.Transparent
        Me.LabelCompressionExt.ForeColor = System.Drawing.Color.LightGray
        Me.LabelCompressionExt.Name = "LabelCompressionExt"
        Me.ToolTip.SetToolTip(Me.LabelCompressionExt, resources.GetString("LabelCompressionExt.ToolTip"))
        '
        'txtSetPassword
        '
        resources.ApplyResources(Me.txtSetPassword, "txtSetPassword")
        Me.txtSetPassword.Name = "txtSetPassword"
        Me.txtSetPassword.UseSystemPasswordChar = True
        '
        'lbSetPassword
        '
        resources.ApplyResources(Me.lbSetPassword, "lbSetPassword")
        Me.lbSetPassword.BackColor = System.Drawing.Color.Transparent
        Me.lbSetPassword.ForeColor = System.Drawing.Color.LightGray
        Me.lbSetPassword.Name = "lbSetPassword"
        '
        'cbCompressionLevel
        '
        Me.cbCompressionLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCompressionLevel.FormattingEnabled = True
        resources.ApplyResources(Me.cbCompressionLevel, "cbCompressionLevel")
        Me.cbCompressionLevel.Name = "cbCompressionLevel"
        '
        'rbUseCompression
        '
        resources.ApplyResources(Me.rbUseCompression, "rbUseCompression")
        Me.rbUseCompression.BackColor = System.Drawing.Color.Transparent
        Me.rbUseCompression.ForeColor = System.Drawing.Color.LightGray
        Me.rbUseCompression.Name = "rbUseCompression"
        Me.rbUseCompression.UseVisualStyleBackColor = False
        '
        'TabPageExactDataCopy
        '
        Me.TabPageExactDataCopy.BackgroundImage = My.Resources.Resources.btnback
        resources.ApplyResources(Me.TabPageExactDataCopy, "TabPageExactDataCopy")
        Me.TabPageExactDataCopy.Controls.Add(Me.lbExactDataCopyMsg2)
        Me.TabPageExactDataCopy.Controls.Add(Me.lbExactDataCopyMsg1)
        Me.TabPageExactDataCopy.Controls.Add(Me.rbRenameNewFiles)
        Me.TabPageExactDataCopy.Controls.Add(Me.rbCopyOnlyNotExisting)
        Me.TabPageExactDataCopy.Controls.Add(Me.rbCopyOverwriteIfOlder)
        Me.TabPageExactDataCopy.Controls.Add(Me.rbCopyOverwriteAlways)
        Me.TabPageExactDataCopy.Controls.Add(Me.lbFileExists)
        Me.TabPageExactDataCopy.Name = "TabPageExactDataCopy"
        Me.TabPageExactDataCopy.UseVisualStyleBackColor = True
        '
        'lbExactDataCopyMsg2
        '
        resources.ApplyResources(Me.lbExactDataCopyMsg2, "lbExactDataCopyMsg2")
        Me.lbExactDataCopyMsg2.BackColor = System.Drawing.Color.Transparent
        Me.lbExactDataCopyMsg2.ForeColor = System.Drawing.Color.LightGray
        Me.lbExactDataCopyMsg2.Name = "lbExactDataCopyMsg2"
        '
        'lbExactDataCopyMsg1
        '
        resources.ApplyResources(Me.lbExactDataCopyMsg1, "lbExactDataCopyMsg1")
        Me.lbExactDataCopyMsg1.BackColor = System.Drawing.Color.Transparent
        Me.lbExactDataCopyMsg1.ForeColor = System.Drawing.Color.LightGray
        Me.lbExactDataCopyMsg1.Name = "lbExactDataCopyMsg1"
        '
        'rbRenameNewFiles
        '
        resources.ApplyResources(Me.rbRenameNewFiles, "rbRenameNewFiles")
        Me.rbRenameNewFiles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbRenameNewFiles.ForeColor = System.Drawing.Color.LightGray
        Me.rbRenameNewFiles.Name = "rbRenameNewFiles"
        Me.rbRenameNewFiles.UseVisualStyleBackColor = True
        '
        'rbCopyOnlyNotExisting
        '
        resources.ApplyResources(Me.rbCopyOnlyNotExisting, "rbCopyOnlyNotExisting")
        Me.rbCopyOnlyNotExisting.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbCopyOnlyNotExisting.ForeColor = System.Drawing.Color.LightGray
        Me.rbCopyOnlyNotExisting.Name = "rbCopyOnlyNotExisting"
        Me.rbCopyOnlyNotExisting.UseVisualStyleBackColor = True
        '
        'rbCopyOverwriteIfOlder
        '
        resources.ApplyResources(Me.rbCopyOverwriteIfOlder, "rbCopyOverwriteIfOlder")
        Me.rbCopyOverwriteIfOlder.Checked = True
        Me.rbCopyOverwriteIfOlder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbCopyOverwriteIfOlder.ForeColor = System.Drawing.Color.LightGray
        Me.rbCopyOverwriteIfOlder.Name = "rbCopyOverwriteIfOlder"
        Me.rbCopyOverwriteIfOlder.TabStop = True
        Me.rbCopyOverwriteIfOlder.UseVisualStyleBackColor = True
        '
        'rbCopyOverwriteAlways
        '
        resources.ApplyResources(Me.rbCopyOverwriteAlways, "rbCopyOverwriteAlways")
        Me.rbCopyOverwriteAlways.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbCopyOverwriteAlways.ForeColor = System.Drawing.Color.LightGray
        Me.rbCopyOverwriteAlways.Name = "rbCopyOverwriteAlways"
        Me.rbCopyOverwriteAlways.UseVisualStyleBackColor = True
        '
        'lbFileExists
        '
        resources.ApplyResources(Me.lbFileExists, "lbFileExists")
        Me.lbFileExists.BackColor = System.Drawing.Color.Transparent
        Me.lbFileExists.ForeColor = System.Drawing.Color.LightGray
        Me.lbFileExists.Name = "lbFileExists"
        '
        'TabPageSchedule
        '
        Me.TabPageSchedule.BackgroundImage = My.Resources.Resources.btnback
        resources.ApplyResources(Me.TabPageSchedule, "TabPageSchedule")
        Me.TabPageSchedule.Controls.Add(Me.btnRemoveDate)
        Me.TabPageSchedule.Controls.Add(Me.btnAddDate)
        Me.TabPageSchedule.Controls.Add(Me.cbRetryIfFailedMinsHours)
        Me.TabPageSchedule.Controls.Add(Me.udRetryIfFailed)
        Me.TabPageSchedule.Controls.Add(Me.chkRetryIfFailed)
        Me.TabPageSchedule.Controls.Add(Me.Label2)
        Me.TabPageSchedule.Controls.Add(Me.chkWakeUp)
        Me.TabPageSchedule.Controls.Add(Me.lbAt)
        Me.TabPageSchedule.Controls.Add(Me.DateTimePicker2)
        Me.TabPageSchedule.Controls.Add(Me.Label3)
        Me.TabPageSchedule.Controls.Add(Me.dtRunTaskAt)
        Me.TabPageSchedule.Controls.Add(Me.lvSchedules)
        Me.TabPageSchedule.Controls.Add(Me.rbMonthly)
        Me.TabPageSchedule.Controls.Add(Me.rbRunOneTimeOnly)
        Me.TabPageSchedule.Controls.Add(Me.lvWeekly)
        Me.TabPageSchedule.Controls.Add(Me.rbWeekly)
        Me.TabPageSchedule.Controls.Add(Me.rbDaily)
        Me.TabPageSchedule.Name = "TabPageSchedule"
        Me.TabPageSchedule.UseVisualStyleBackColor = True
        '
        'btnRemoveDate
        '
        Me.btnRemoveDate.BackgroundImage = My.Resources.Resources.btnback
        Me.btnRemoveDate.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnRemoveDate, "btnRemoveDate")
        Me.btnRemoveDate.ForeColor = System.Drawing.Color.LightGray
        Me.btnRemoveDate.Image = My.Resources.Resources.remove_task_png
        Me.btnRemoveDate.Name = "btnRemoveDate"
        Me.btnRemoveDate.UseVisualStyleBackColor = True
        '
        'btnAddDate
        '
        Me.btnAddDate.BackgroundImage = My.Resources.Resources.btnback
        Me.btnAddDate.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnAddDate, "btnAddDate")
        Me.btnAddDate.ForeColor = System.Drawing.Color.LightGray
        Me.btnAddDate.Image = My.Resources.Resources.Schedule
        Me.btnAddDate.Name = "btnAddDate"
        Me.btnAddDate.UseVisualStyleBackColor = True
        '
        'cbRetryIfFailedMinsHours
        '
        Me.cbRetryIfFailedMinsHours.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRetryIfFailedMinsHours.FormattingEnabled = True
        Me.cbRetryIfFailedMinsHours.Items.AddRange(New Object() {resources.GetString("cbRetryIfFailedMinsHours.Items"), resources.GetString("cbRetryIfFailedMinsHours.Items1")})
        resources.ApplyResources(Me.cbRetryIfFailedMinsHours, "cbRetryIfFailedMinsHours")
        Me.cbRetryIfFailedMinsHours.Name = "cbRetryIfFailedMinsHours"
        '
        'udRetryIfFailed
        '
        resources.ApplyResources(Me.udRetryIfFailed, "udRetryIfFailed")
        Me.udRetryIfFailed.Name = "udRetryIfFailed"
        Me.udRetryIfFailed.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'chkRetryIfFailed
        '
        resources.ApplyResources(Me.chkRetryIfFailed, "chkRetryIfFailed")
        Me.chkRetryIfFailed.BackColor = System.Drawing.Color.Transparent
        Me.chkRetryIfFailed.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkRetryIfFailed.ForeColor = System.Drawing.Color.LightGray
        Me.chkRetryIfFailed.Name = "chkRetryIfFailed"
        Me.chkRetryIfFailed.UseVisualStyleBackColor = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.LightGray
        Me.Label2.Name = "Label2"
        '
        'chkWakeUp
        '
        resources.ApplyResources(Me.chkWakeUp, "chkWakeUp")
        Me.chkWakeUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkWakeUp.ForeColor = System.Drawing.Color.LightGray
        Me.chkWakeUp.Name = "chkWakeUp"
        Me.chkWakeUp.UseVisualStyleBackColor = True
        '
        'lbAt
        '
        resources.ApplyResources(Me.lbAt, "lbAt")
        Me.lbAt.ForeColor = System.Drawing.Color.LightGray
        Me.lbAt.Name = "lbAt"
        '
        'DateTimePicker2
        '
        resources.ApplyResources(Me.DateTimePicker2, "DateTimePicker2")
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker2.Name = "DateTimePicker2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.LightGray
        Me.Label3.Name = "Label3"
        '
        'dtRunTaskAt
        '
        resources.ApplyResources(Me.dtRunTaskAt, "dtRunTaskAt")
        Me.dtRunTaskAt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtRunTaskAt.Name = "dtRunTaskAt"
        Me.dtRunTaskAt.ShowUpDown = True
        '
        'lvSchedules
        '
        Me.lvSchedules.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        resources.ApplyResources(Me.lvSchedules, "lvSchedules")
        Me.lvSchedules.Name = "lvSchedules"
        Me.lvSchedules.UseCompatibleStateImageBehavior = False
        Me.lvSchedules.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'rbMonthly
        '
        resources.ApplyResources(Me.rbMonthly, "rbMonthly")
        Me.rbMonthly.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbMonthly.ForeColor = System.Drawing.Color.LightGray
        Me.rbMonthly.Name = "rbMonthly"
        Me.rbMonthly.UseVisualStyleBackColor = True
        '
        'rbRunOneTimeOnly
        '
        resources.ApplyResources(Me.rbRunOneTimeOnly, "rbRunOneTimeOnly")
        Me.rbRunOneTimeOnly.Checked = True
        Me.rbRunOneTimeOnly.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbRunOneTimeOnly.ForeColor = System.Drawing.Color.LightGray
        Me.rbRunOneTimeOnly.Name = "rbRunOneTimeOnly"
        Me.rbRunOneTimeOnly.TabStop = True
        Me.rbRunOneTimeOnly.UseVisualStyleBackColor = True
        '
        'lvWeekly
        '
        Me.lvWeekly.CheckBoxes = True
        Me.lvWeekly.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lvWeekly.Items.AddRange(New System.Windows.Forms.ListViewItem() {CType(resources.GetObject("lvWeekly.Items"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvWeekly.Items1"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvWeekly.Items2"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvWeekly.Items3"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvWeekly.Items4"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvWeekly.Items5"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("lvWeekly.Items6"), System.Windows.Forms.ListViewItem)})
        resources.ApplyResources(Me.lvWeekly, "lvWeekly")
        Me.lvWeekly.Name = "lvWeekly"
        Me.lvWeekly.UseCompatibleStateImageBehavior = False
        Me.lvWeekly.View = System.Windows.Forms.View.SmallIcon
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'rbWeekly
        '
        resources.ApplyResources(Me.rbWeekly, "rbWeekly")
        Me.rbWeekly.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbWeekly.ForeColor = System.Drawing.Color.LightGray
        Me.rbWeekly.Name = "rbWeekly"
        Me.rbWeekly.UseVisualStyleBackColor = True
        '
        'rbDaily
        '
        resources.ApplyResources(Me.rbDaily, "rbDaily")
        Me.rbDaily.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbDaily.ForeColor = System.Drawing.Color.LightGray
        Me.rbDaily.Name = "rbDaily"
        Me.rbDaily.UseVisualStyleBackColor = True
        '
        'TabPageTask
        '
        Me.TabPageTask.BackColor = System.Drawing.Color.Transparent
        Me.TabPageTask.BackgroundImage = My.Resources.Resources.btnback
        resources.ApplyResources(Me.TabPageTask, "TabPageTask")
        Me.TabPageTask.Controls.Add(Me.chkAutoWatch)
        Me.TabPageTask.Controls.Add(Me.lbUseTaskName1)
        Me.TabPageTask.Controls.Add(Me.chkUseTaskName)
        Me.TabPageTask.Controls.Add(Me.txtOutputFileFormat)
        Me.TabPageTask.Controls.Add(Me.lbOutputFileFormat)
        Me.TabPageTask.Controls.Add(Me.chkRunAtStartup)
        Me.TabPageTask.Controls.Add(Me.cbProcessPriority)
        Me.TabPageTask.Controls.Add(Me.LabelProcessPriority)
        Me.TabPageTask.Controls.Add(Me.cbTaskEnabled)
        Me.TabPageTask.Controls.Add(Me.lbEnableTask)
        Me.TabPageTask.Controls.Add(Me.txtTaskName)
        Me.TabPageTask.Controls.Add(Me.LabelTaskName)
        Me.TabPageTask.ForeColor = System.Drawing.Color.Black
        Me.TabPageTask.Name = "TabPageTask"
        '
        'chkAutoWatch
        '
        resources.ApplyResources(Me.chkAutoWatch, "chkAutoWatch")
        Me.chkAutoWatch.BackColor = System.Drawing.Color.Transparent
        Me.chkAutoWatch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkAutoWatch.ForeColor = System.Drawing.Color.LightGray
        Me.chkAutoWatch.Name = "chkAutoWatch"
        Me.chkAutoWatch.UseVisualStyleBackColor = False
        '
        'lbUseTaskName1
        '
        resources.ApplyResources(Me.lbUseTaskName1, "lbUseTaskName1")
        Me.lbUseTaskName1.BackColor = System.Drawing.Color.Transparent
        Me.lbUseTaskName1.ForeColor = System.Drawing.Color.LightGray
        Me.lbUseTaskName1.Name = "lbUseTaskName1"
        '
        'chkUseTaskName
        '
        resources.ApplyResources(Me.chkUseTaskName, "chkUseTaskName")
        Me.chkUseTaskName.BackColor = System.Drawing.Color.Transparent
        Me.chkUseTaskName.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkUseTaskName.ForeColor = System.Drawing.Color.LightGray
        Me.chkUseTaskName.Name = "chkUseTaskName"
        Me.chkUseTaskName.UseVisualStyleBackColor = False
        '
        'txtOutputFileFormat
        '
        resources.ApplyResources(Me.txtOutputFileFormat, "txtOutputFileFormat")
        Me.txtOutputFileFormat.Name = "txtOutputFileFormat"
        '
        'lbOutputFileFormat
        '
        resources.ApplyResources(Me.lbOutputFileFormat, "lbOutputFileFormat")
        Me.lbOutputFileFormat.BackColor = System.Drawing.Color.Transparent
        Me.lbOutputFileFormat.ForeColor = System.Drawing.Color.LightGray
        Me.lbOutputFileFormat.Name = "lbOutputFileFormat"
        '
        'chkRunAtStartup
        '
        resources.ApplyResources(Me.chkRunAtStartup, "chkRunAtStartup")
        Me.chkRunAtStartup.BackColor = System.Drawing.Color.Transparent
        Me.chkRunAtStartup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkRunAtStartup.ForeColor = System.Drawing.Color.LightGray
        Me.chkRunAtStartup.Name = "chkRunAtStartup"
        Me.chkRunAtStartup.UseVisualStyleBackColor = False
        '
        'cbProcessPriority
        '
        Me.cbProcessPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbProcessPriority.FormattingEnabled = True
        Me.cbProcessPriority.Items.AddRange(New Object() {resources.GetString("cbProcessPriority.Items"), resources.GetString("cbProcessPriority.Items1"), resources.GetString("cbProcessPriority.Items2"), resources.GetString("cbProcessPriority.Items3"), resources.GetString("cbProcessPriority.Items4")})
        resources.ApplyResources(Me.cbProcessPriority, "cbProcessPriority")
        Me.cbProcessPriority.Name = "cbProcessPriority"
        '
        'LabelProcessPriority
        '
        resources.ApplyResources(Me.LabelProcessPriority, "LabelProcessPriority")
        Me.LabelProcessPriority.BackColor = System.Drawing.Color.Transparent
        Me.LabelProcessPriority.ForeColor = System.Drawing.Color.LightGray
        Me.LabelProcessPriority.Name = "LabelProcessPriority"
        '
        'cbTaskEnabled
        '
        Me.cbTaskEnabled.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTaskEnabled.FormattingEnabled = True
        Me.cbTaskEnabled.Items.AddRange(New Object() {resources.GetString("cbTaskEnabled.Items"), resources.GetString("cbTaskEnabled.Items1")})
        resources.ApplyResources(Me.cbTaskEnabled, "cbTaskEnabled")
        Me.cbTaskEnabled.Name = "cbTaskEnabled"
        '
        'lbEnableTask
        '
        resources.ApplyResources(Me.lbEnableTask, "lbEnableTask")
        Me.lbEnableTask.BackColor = System.Drawing.Color.Transparent
        Me.lbEnableTask.ForeColor = System.Drawing.Color.LightGray
        Me.lbEnableTask.Name = "lbEnableTask"
        '
        'txtTaskName
        '
        resources.ApplyResources(Me.txtTaskName, "txtTaskName")
        Me.txtTaskName.Name = "txtTaskName"
        '
        'LabelTaskName
        '
        resources.ApplyResources(Me.LabelTaskName, "LabelTaskName")
        Me.LabelTaskName.BackColor = System.Drawing.Color.Transparent
        Me.LabelTaskName.ForeColor = System.Drawing.Color.LightGray
        Me.LabelTaskName.Name = "LabelTaskName"
        '
        'TabPageTargetFolder
        '
        Me.TabPageTargetFolder.BackColor = System.Drawing.Color.Transparent
        Me.TabPageTargetFolder.BackgroundImage = My.Resources.Resources.btnback
        resources.ApplyResources(Me.TabPageTargetFolder, "TabPageTargetFolder")
        Me.TabPageTargetFolder.Controls.Add(Me.lbFTPInfo)
        Me.TabPageTargetFolder.Controls.Add(Me.lbPathInfo)
        Me.TabPageTargetFolder.Controls.Add(Me.btnFTPSetup)
        Me.TabPageTargetFolder.Controls.Add(Me.txtFTPServer)
        Me.TabPageTargetFolder.Controls.Add(Me.rbFTPServer)
        Me.TabPageTargetFolder.Controls.Add(Me.txtBackupTo)
        Me.TabPageTargetFolder.Controls.Add(Me.btnSaveBrowse)
        Me.TabPageTargetFolder.Controls.Add(Me.rbBackupDirectory)
        Me.TabPageTargetFolder.Name = "TabPageTargetFolder"
        '
        'lbFTPInfo
        '
        resources.ApplyResources(Me.lbFTPInfo, "lbFTPInfo")
        Me.lbFTPInfo.ForeColor = System.Drawing.Color.LightGray
        Me.lbFTPInfo.Name = "lbFTPInfo"
        '
        'lbPathInfo
        '
        resources.ApplyResources(Me.lbPathInfo, "lbPathInfo")
        Me.lbPathInfo.ForeColor = System.Drawing.Color.LightGray
        Me.lbPathInfo.Name = "lbPathInfo"
        '
        'btnFTPSetup
        '
        Me.btnFTPSetup.BackgroundImage = My.Resources.Resources.btnback
        Me.btnFTPSetup.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnFTPSetup, "btnFTPSetup")
        Me.btnFTPSetup.ForeColor = System.Drawing.Color.LightGray
        Me.btnFTPSetup.Image = My.Resources.Resources.ftp_icon
        Me.btnFTPSetup.Name = "btnFTPSetup"
        Me.btnFTPSetup.UseVisualStyleBackColor = True
        '
        'txtFTPServer
        '
        resources.ApplyResources(Me.txtFTPServer, "txtFTPServer")
        Me.txtFTPServer.Name = "txtFTPServer"
        Me.txtFTPServer.ReadOnly = True
        '
        'rbFTPServer
        '
        resources.ApplyResources(Me.rbFTPServer, "rbFTPServer")
        Me.rbFTPServer.BackColor = System.Drawing.Color.Transparent
        Me.rbFTPServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbFTPServer.ForeColor = System.Drawing.Color.LightGray
        Me.rbFTPServer.Name = "rbFTPServer"
        Me.rbFTPServer.UseVisualStyleBackColor = False
        '
        'txtBackupTo
        '
        resources.ApplyResources(Me.txtBackupTo, "txtBackupTo")
        Me.txtBackupTo.Name = "txtBackupTo"
        '
        'btnSaveBrowse
        '
        Me.btnSaveBrowse.BackgroundImage = My.Resources.Resources.btnback
        Me.btnSaveBrowse.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnSaveBrowse, "btnSaveBrowse")
        Me.btnSaveBrowse.ForeColor = System.Drawing.Color.LightGray
        Me.btnSaveBrowse.Name = "btnSaveBrowse"
        Me.btnSaveBrowse.UseVisualStyleBackColor = True
        '
        'rbBackupDirectory
        '
        resources.ApplyResources(Me.rbBackupDirectory, "rbBackupDirectory")
        Me.rbBackupDirectory.BackColor = System.Drawing.Color.Transparent
        Me.rbBackupDirectory.Checked = True
        Me.rbBackupDirectory.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rbBackupDirectory.ForeColor = System.Drawing.Color.LightGray
        Me.rbBackupDirectory.Name = "rbBackupDirectory"
        Me.rbBackupDirectory.TabStop = True
        Me.rbBackupDirectory.UseVisualStyleBackColor = False
        '
        'TabPageExclusions
        '
        Me.TabPageExclusions.BackColor = System.Drawing.Color.Transparent
        Me.TabPageExclusions.BackgroundImage = My.Resources.Resources.btnback
        resources.ApplyResources(Me.TabPageExclusions, "TabPageExclusions")
        Me.TabPageExclusions.Controls.Add(Me.txtExcludeFiles)
        Me.TabPageExclusions.Controls.Add(Me.lbExcludeFiles)
        Me.TabPageExclusions.Controls.Add(Me.txtExcludeExt)
        Me.TabPageExclusions.Controls.Add(Me.lbExcludeExt)
        Me.TabPageExclusions.Controls.Add(Me.chkIgnoreTempFiles)
        Me.TabPageExclusions.Controls.Add(Me.chkIgnoreCompressedFiles)
        Me.TabPageExclusions.Controls.Add(Me.chkIgnoreReadOnlyFiles)
        Me.TabPageExclusions.Controls.Add(Me.chkIgnoreSystemFiles)
        Me.TabPageExclusions.Controls.Add(Me.chkIgnoreHiddenFiles)
        Me.TabPageExclusions.Name = "TabPageExclusions"
        '
        'txtExcludeFiles
        '
        resources.ApplyResources(Me.txtExcludeFiles, "txtExcludeFiles")
        Me.txtExcludeFiles.Name = "txtExcludeFiles"
        Me.ToolTip.SetToolTip(Me.txtExcludeFiles, resources.GetString("txtExcludeFiles.ToolTip"))
        '
        'lbExcludeFiles
        '
        resources.ApplyResources(Me.lbExcludeFiles, "lbExcludeFiles")
        Me.lbExcludeFiles.BackColor = System.Drawing.Color.Transparent
        Me.lbExcludeFiles.ForeColor = System.Drawing.Color.LightGray
        Me.lbExcludeFiles.Name = "lbExcludeFiles"
        Me.ToolTip.SetToolTip(Me.lbExcludeFiles, resources.GetString("lbExcludeFiles.ToolTip"))
        '
        'txtExcludeExt
        '
        resources.ApplyResources(Me.txtExcludeExt, "txtExcludeExt")
        Me.txtExcludeExt.Name = "txtExcludeExt"
        Me.ToolTip.SetToolTip(Me.txtExcludeExt, resources.GetString("txtExcludeExt.ToolTip"))
        '
        'lbExcludeExt
        '
        resources.ApplyResources(Me.lbExcludeExt, "lbExcludeExt")
        Me.lbExcludeExt.BackColor = System.Drawing.Color.Transparent
        Me.lbExcludeExt.ForeColor = System.Drawing.Color.LightGray
        Me.lbExcludeExt.Name = "lbExcludeExt"
        Me.ToolTip.SetToolTip(Me.lbExcludeExt, resources.GetString("lbExcludeExt.ToolTip"))
        '
        'chkIgnoreTempFiles
        '
        resources.ApplyResources(Me.chkIgnoreTempFiles, "chkIgnoreTempFiles")
        Me.chkIgnoreTempFiles.BackColor = System.Drawing.Color.Transparent
        Me.chkIgnoreTempFiles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkIgnoreTempFiles.ForeColor = System.Drawing.Color.LightGray
        Me.chkIgnoreTempFiles.Name = "chkIgnoreTempFiles"
        Me.chkIgnoreTempFiles.UseVisualStyleBackColor = False
        '
        'chkIgnoreCompressedFiles
        '
        resources.ApplyResources(Me.chkIgnoreCompressedFiles, "chkIgnoreCompressedFiles")
        Me.chkIgnoreCompressedFiles.BackColor = System.Drawing.Color.Transparent
        Me.chkIgnoreCompressedFiles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkIgnoreCompressedFiles.ForeColor = System.Drawing.Color.LightGray
        Me.chkIgnoreCompressedFiles.Name = "chkIgnoreCompressedFiles"
        Me.chkIgnoreCompressedFiles.UseVisualStyleBackColor = False
        '
        'chkIgnoreReadOnlyFiles
        '
        resources.ApplyResources(Me.chkIgnoreReadOnlyFiles, "chkIgnoreReadOnlyFiles")
        Me.chkIgnoreReadOnlyFiles.BackColor = System.Drawing.Color.Transparent
        Me.chkIgnoreReadOnlyFiles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkIgnoreReadOnlyFiles.ForeColor = System.Drawing.Color.LightGray
        Me.chkIgnoreReadOnlyFiles.Name = "chkIgnoreReadOnlyFiles"
        Me.chkIgnoreReadOnlyFiles.UseVisualStyleBackColor = False
        '
        'chkIgnoreSystemFiles
        '
        resources.ApplyResources(Me.chkIgnoreSystemFiles, "chkIgnoreSystemFiles")
        Me.chkIgnoreSystemFiles.BackColor = System.Drawing.Color.Transparent
        Me.chkIgnoreSystemFiles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkIgnoreSystemFiles.ForeColor = System.Drawing.Color.LightGray
        Me.chkIgnoreSystemFiles.Name = "chkIgnoreSystemFiles"
        Me.chkIgnoreSystemFiles.UseVisualStyleBackColor = False
        '
        'chkIgnoreHiddenFiles
        '
        resources.ApplyResources(Me.chkIgnoreHiddenFiles, "chkIgnoreHiddenFiles")
        Me.chkIgnoreHiddenFiles.BackColor = System.Drawing.Color.Transparent
        Me.chkIgnoreHiddenFiles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkIgnoreHiddenFiles.ForeColor = System.Drawing.Color.LightGray
        Me.chkIgnoreHiddenFiles.Name = "chkIgnoreHiddenFiles"
        Me.chkIgnoreHiddenFiles.UseVisualStyleBackColor = False
        '
        'TabPageAutoDelete
        '
        Me.TabPageAutoDelete.BackColor = System.Drawing.Color.Transparent
        Me.TabPageAutoDelete.BackgroundImage = My.Resources.Resources.btnback
        resources.ApplyResources(Me.TabPageAutoDelete, "TabPageAutoDelete")
        Me.TabPageAutoDelete.Controls.Add(Me.chkOnErrorAbortDelete)
        Me.TabPageAutoDelete.Controls.Add(Me.chkDelWhenFinished)
        Me.TabPageAutoDelete.Name = "TabPageAutoDelete"
        '
        'chkOnErrorAbortDelete
        '
        resources.ApplyResources(Me.chkOnErrorAbortDelete, "chkOnErrorAbortDelete")
        Me.chkOnErrorAbortDelete.BackColor = System.Drawing.Color.Transparent
        Me.chkOnErrorAbortDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkOnErrorAbortDelete.ForeColor = System.Drawing.Color.LightGray
        Me.chkOnErrorAbortDelete.Name = "chkOnErrorAbortDelete"
        Me.ToolTip.SetToolTip(Me.chkOnErrorAbortDelete, resources.GetString("chkOnErrorAbortDelete.ToolTip"))
        Me.chkOnErrorAbortDelete.UseVisualStyleBackColor = False
        '
        'chkDelWhenFinished
        '
        resources.ApplyResources(Me.chkDelWhenFinished, "chkDelWhenFinished")
        Me.chkDelWhenFinished.BackColor = System.Drawing.Color.Transparent
        Me.chkDelWhenFinished.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkDelWhenFinished.ForeColor = System.Drawing.Color.LightGray
        Me.chkDelWhenFinished.Name = "chkDelWhenFinished"
        Me.ToolTip.SetToolTip(Me.chkDelWhenFinished, resources.GetString("chkDelWhenFinished.ToolTip"))
        Me.chkDelWhenFinished.UseVisualStyleBackColor = False
        '
        'TabPageLogFile
        '
        Me.TabPageLogFile.BackColor = System.Drawing.Color.Transparent
        Me.TabPageLogFile.BackgroundImage = My.Resources.Resources.btnback
        resources.ApplyResources(Me.TabPageLogFile, "TabPageLogFile")
        Me.TabPageLogFile.Controls.Add(Me.chkShowLogFileWhenFinished)
        Me.TabPageLogFile.Controls.Add(Me.chkLastLogAtStartup)
        Me.TabPageLogFile.Controls.Add(Me.lbDays)
        Me.TabPageLogFile.Controls.Add(Me.cbDelLogFileAfter)
        Me.TabPageLogFile.Controls.Add(Me.lbAutoDelLogFilesOlderThan)
        Me.TabPageLogFile.Controls.Add(Me.btnSaveLogFilePath)
        Me.TabPageLogFile.Controls.Add(Me.txtSaveLogFile)
        Me.TabPageLogFile.Controls.Add(Me.lbStoreLog2)
        Me.TabPageLogFile.Controls.Add(Me.chkEnableLogFile)
        Me.TabPageLogFile.Name = "TabPageLogFile"
        '
        'chkShowLogFileWhenFinished
        '
        resources.ApplyResources(Me.chkShowLogFileWhenFinished, "chkShowLogFileWhenFinished")
        Me.chkShowLogFileWhenFinished.BackColor = System.Drawing.Color.Transparent
        Me.chkShowLogFileWhenFinished.ForeColor = System.Drawing.Color.LightGray
        Me.chkShowLogFileWhenFinished.Name = "chkShowLogFileWhenFinished"
        Me.chkShowLogFileWhenFinished.UseVisualStyleBackColor = False
        '
        'chkLastLogAtStartup
        '
        resources.ApplyResources(Me.chkLastLogAtStartup, "chkLastLogAtStartup")
        Me.chkLastLogAtStartup.BackColor = System.Drawing.Color.Transparent
        Me.chkLastLogAtStartup.ForeColor = System.Drawing.Color.LightGray
        Me.chkLastLogAtStartup.Name = "chkLastLogAtStartup"
        Me.chkLastLogAtStartup.UseVisualStyleBackColor = False
        '
        'lbDays
        '
        resources.ApplyResources(Me.lbDays, "lbDays")
        Me.lbDays.BackColor = System.Drawing.Color.Transparent
        Me.lbDays.ForeColor = System.Drawing.Color.LightGray
        Me.lbDays.Name = "lbDays"
        '
        'cbDelLogFileAfter
        '
        Me.cbDelLogFileAfter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDelLogFileAfter.FormattingEnabled = True
        resources.ApplyResources(Me.cbDelLogFileAfter, "cbDelLogFileAfter")
        Me.cbDelLogFileAfter.Name = "cbDelLogFileAfter"
        '
        'lbAutoDelLogFilesOlderThan
        '
        resources.ApplyResources(Me.lbAutoDelLogFilesOlderThan, "lbAutoDelLogFilesOlderThan")
        Me.lbAutoDelLogFilesOlderThan.BackColor = System.Drawing.Color.Transparent
        Me.lbAutoDelLogFilesOlderThan.ForeColor = System.Drawing.Color.LightGray
        Me.lbAutoDelLogFilesOlderThan.Name = "lbAutoDelLogFilesOlderThan"
        '
        'btnSaveLogFilePath
        '
        Me.btnSaveLogFilePath.BackgroundImage = My.Resources.Resources.btnback
        Me.btnSaveLogFilePath.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnSaveLogFilePath, "btnSaveLogFilePath")
        Me.btnSaveLogFilePath.ForeColor = System.Drawing.Color.LightGray
        Me.btnSaveLogFilePath.Name = "btnSaveLogFilePath"
        Me.btnSaveLogFilePath.UseVisualStyleBackColor = True
        '
        'txtSaveLogFile
        '
        resources.ApplyResources(Me.txtSaveLogFile, "txtSaveLogFile")
        Me.txtSaveLogFile.Name = "txtSaveLogFile"
        '
        'lbStoreLog2
        '
        resources.ApplyResources(Me.lbStoreLog2, "lbStoreLog2")
        Me.lbStoreLog2.BackColor = System.Drawing.Color.Transparent
        Me.lbStoreLog2.ForeColor = System.Drawing.Color.LightGray
        Me.lbStoreLog2.Name = "lbStoreLog2"
        '
        'chkEnableLogFile
        '
        resources.ApplyResources(Me.chkEnableLogFile, "chkEnableLogFile")
        Me.chkEnableLogFile.BackColor = System.Drawing.Color.Transparent
        Me.chkEnableLogFile.Checked = True
        Me.chkEnableLogFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnableLogFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkEnableLogFile.ForeColor = System.Drawing.Color.LightGray
        Me.chkEnableLogFile.Name = "chkEnableLogFile"
        Me.chkEnableLogFile.UseVisualStyleBackColor = False
        '
        'TabPageShutdownOptions
        '
        Me.TabPageShutdownOptions.BackColor = System.Drawing.Color.Transparent
        Me.TabPageShutdownOptions.BackgroundImage = My.Resources.Resources.btnback
        resources.ApplyResources(Me.TabPageShutdownOptions, "TabPageShutdownOptions")
        Me.TabPageShutdownOptions.Controls.Add(Me.lbComputerWhenFinished)
        Me.TabPageShutdownOptions.Controls.Add(Me.cbShutdown)
        Me.TabPageShutdownOptions.Controls.Add(Me.chkCancelShutdown)
        Me.TabPageShutdownOptions.Controls.Add(Me.chkShutdown)
        Me.TabPageShutdownOptions.Name = "TabPageShutdownOptions"
        '
        'lbComputerWhenFinished
        '
        resources.ApplyResources(Me.lbComputerWhenFinished, "lbComputerWhenFinished")
        Me.lbComputerWhenFinished.BackColor = System.Drawing.Color.Transparent
        Me.lbComputerWhenFinished.ForeColor = System.Drawing.Color.LightGray
        Me.lbComputerWhenFinished.Name = "lbComputerWhenFinished"
        '
        'cbShutdown
        '
        Me.cbShutdown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbShutdown.FormattingEnabled = True
        Me.cbShutdown.Items.AddRange(New Object() {resources.GetString("cbShutdown.Items"), resources.GetString("cbShutdown.Items1"), resources.GetString("cbShutdown.Items2"), resources.GetString("cbShutdown.Items3"), resources.GetString("cbShutdown.Items4")})
        resources.ApplyResources(Me.cbShutdown, "cbShutdown")
        Me.cbShutdown.Name = "cbShutdown"
        '
        'chkCancelShutdown
        '
        resources.ApplyResources(Me.chkCancelShutdown, "chkCancelShutdown")
        Me.chkCancelShutdown.BackColor = System.Drawing.Color.Transparent
        Me.chkCancelShutdown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkCancelShutdown.ForeColor = System.Drawing.Color.LightGray
        Me.chkCancelShutdown.Name = "chkCancelShutdown"
        Me.chkCancelShutdown.UseVisualStyleBackColor = False
        '
        'chkShutdown
        '
        resources.ApplyResources(Me.chkShutdown, "chkShutdown")
        Me.chkShutdown.BackColor = System.Drawing.Color.Transparent
        Me.chkShutdown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkShutdown.ForeColor = System.Drawing.Color.LightGray
        Me.chkShutdown.Name = "chkShutdown"
        Me.chkShutdown.UseVisualStyleBackColor = False
        '
        'SplitContainer
        '
        Me.SplitContainer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.SplitContainer, "SplitContainer")
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.SplitContainer.Panel1, "SplitContainer.Panel1")
        Me.SplitContainer.Panel1.Controls.Add(Me.TreeViewAppData)
        Me.SplitContainer.Panel1.Controls.Add(Me.TreeView)
        Me.SplitContainer.Panel1.ForeColor = System.Drawing.Color.Transparent
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.SplitContainer.Panel2, "SplitContainer.Panel2")
        Me.SplitContainer.Panel2.Controls.Add(Me.SplitContainerListView)
        Me.SplitContainer.Panel2.Controls.Add(Me.lbBackupDir)
        Me.SplitContainer.Panel2.Controls.Add(Me.lbTaskName)
        Me.SplitContainer.Panel2.Controls.Add(Me.DateTimePicker1)
        Me.SplitContainer.Panel2.Controls.Add(Me.lbRunTaskAt)
        Me.SplitContainer.Panel2.ForeColor = System.Drawing.Color.Transparent
        '
        'TreeViewAppData
        '
        resources.ApplyResources(Me.TreeViewAppData, "TreeViewAppData")
        Me.TreeViewAppData.Name = "TreeViewAppData"
        Me.TreeViewAppData.Nodes.AddRange(New System.Windows.Forms.TreeNode() {CType(resources.GetObject("TreeViewAppData.Nodes"), System.Windows.Forms.TreeNode), CType(resources.GetObject("TreeViewAppData.Nodes1"), System.Windows.Forms.TreeNode), CType(resources.GetObject("TreeViewAppData.Nodes2"), System.Windows.Forms.TreeNode), CType(resources.GetObject("TreeViewAppData.Nodes3"), System.Windows.Forms.TreeNode)})
        '
        'TreeView
        '
        Me.TreeView.AllowDrop = True
        Me.TreeView.Cursor = System.Windows.Forms.Cursors.Default
        Me.TreeView.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        resources.ApplyResources(Me.TreeView, "TreeView")
        Me.TreeView.Name = "TreeView"
        Me.TreeView.ShowCheckBoxes = True
        Me.TreeView.ShowMyNetworkPlaces = True
        Me.TreeView.ShowRootLines = False
        Me.TreeView.StartUpDirectory = ExpTreeLib.ExpTree.StartDir.Desktop
        '
        'SplitContainerListView
        '
        Me.SplitContainerListView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.SplitContainerListView, "SplitContainerListView")
        Me.SplitContainerListView.Name = "SplitContainerListView"
        '
        'SplitContainerListView.Panel1
        '
        Me.SplitContainerListView.Panel1.Controls.Add(Me.lvAddedData)
        '
        'SplitContainerListView.Panel2
        '
        Me.SplitContainerListView.Panel2.Controls.Add(Me.ListView)
        '
        'lvAddedData
        '
        Me.lvAddedData.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderAddedData})
        Me.lvAddedData.FullRowSelect = True
        Me.lvAddedData.GridLines = True
        Me.lvAddedData.LabelEdit = True
        resources.ApplyResources(Me.lvAddedData, "lvAddedData")
        Me.lvAddedData.MultiSelect = False
        Me.lvAddedData.Name = "lvAddedData"
        Me.lvAddedData.UseCompatibleStateImageBehavior = False
        Me.lvAddedData.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderAddedData
        '
        resources.ApplyResources(Me.ColumnHeaderAddedData, "ColumnHeaderAddedData")
        '
        'ListView
        '
        Me.ListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderName, Me.ColumnHeaderSize, Me.ColumnHeaderType, Me.ColumnHeaderDateModified})
        Me.ListView.FullRowSelect = True
        Me.ListView.GridLines = True
        Me.ListView.LargeImageList = Me.ImageListBig
        resources.ApplyResources(Me.ListView, "ListView")
        Me.ListView.MultiSelect = False
        Me.ListView.Name = "ListView"
        Me.ListView.ShowItemToolTips = True
        Me.ListView.SmallImageList = Me.ImageListSmall
        Me.ListView.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView.UseCompatibleStateImageBehavior = False
        Me.ListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderName
        '
        resources.ApplyResources(Me.ColumnHeaderName, "ColumnHeaderName")
        '
        'ColumnHeaderSize
        '
        resources.ApplyResources(Me.ColumnHeaderSize, "ColumnHeaderSize")
        '
        'ColumnHeaderType
        '
        resources.ApplyResources(Me.ColumnHeaderType, "ColumnHeaderType")
        '
        'ColumnHeaderDateModified
        '
        resources.ApplyResources(Me.ColumnHeaderDateModified, "ColumnHeaderDateModified")
        '
        'ImageListBig
        '
        Me.ImageListBig.ImageStream = CType(resources.GetObject("ImageListBig.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBig.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListBig.Images.SetKeyName(0, "OK.ICO")
        Me.ImageListBig.Images.SetKeyName(1, "wi0054-32.ico")
        Me.ImageListBig.Images.SetKeyName(2, "wi0054-48.ico")
        Me.ImageListBig.Images.SetKeyName(3, "wi0054-64.ico")
        Me.ImageListBig.Images.SetKeyName(4, "wi0063-32.ico")
        Me.ImageListBig.Images.SetKeyName(5, "wi0063-48.ico")
        Me.ImageListBig.Images.SetKeyName(6, "wi0063-64.ico")
        Me.ImageListBig.Images.SetKeyName(7, "wi0126-48.ico")
        Me.ImageListBig.Images.SetKeyName(8, "wi0126-32.ico")
        Me.ImageListBig.Images.SetKeyName(9, "wi0126-64.ico")
        Me.ImageListBig.Images.SetKeyName(10, "wi0124-48.ico")
        Me.ImageListBig.Images.SetKeyName(11, "wi0124-64.ico")
        '
        'ImageListSmall
        '
        Me.ImageListSmall.ImageStream = CType(resources.GetObject("ImageListSmall.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListSmall.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListSmall.Images.SetKeyName(0, "")
        Me.ImageListSmall.Images.SetKeyName(1, "")
        Me.ImageListSmall.Images.SetKeyName(2, "")
        Me.ImageListSmall.Images.SetKeyName(3, "")
        Me.ImageListSmall.Images.SetKeyName(4, "wi0063-16.ico")
        Me.ImageListSmall.Images.SetKeyName(5, "wi0063-24.ico")
        Me.ImageListSmall.Images.SetKeyName(6, "wi0126-16.ico")
        Me.ImageListSmall.Images.SetKeyName(7, "wi0126-24.ico")
        Me.ImageListSmall.Images.SetKeyName(8, "wi0124-16.ico")
        Me.ImageListSmall.Images.SetKeyName(9, "wi0124-24.ico")
        Me.ImageListSmall.Images.SetKeyName(10, "wi0124-32.ico")
        '
        'lbBackupDir
        '
        resources.ApplyResources(Me.lbBackupDir, "lbBackupDir")
        Me.lbBackupDir.Name = "lbBackupDir"
        '
        'lbTaskName
        '
        resources.ApplyResources(Me.lbTaskName, "lbTaskName")
        Me.lbTaskName.Name = "lbTaskName"
        '
        'DateTimePicker1
        '
        resources.ApplyResources(Me.DateTimePicker1, "DateTimePicker1")
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.ShowUpDown = True
        '
        'lbRunTaskAt
        '
        resources.ApplyResources(Me.lbRunTaskAt, "lbRunTaskAt")
        Me.lbRunTaskAt.Name = "lbRunTaskAt"
        '
        'MenuStrip
        '
        Me.MenuStrip.BackgroundImage = My.Resources.Resources.bar1
        resources.ApplyResources(Me.MenuStrip, "MenuStrip")
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewToolStripMenuItem, Me.FileToolStripMenuItem, Me.EditToolStripMenuItem})
        Me.MenuStrip.Name = "MenuStrip"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBarToolStripMenuItem, Me.StatusBarToolStripMenuItem, Me.FoldersToolStripMenuItem})
        resources.ApplyResources(Me.ViewToolStripMenuItem, "ViewToolStripMenuItem")
        Me.ViewToolStripMenuItem.ForeColor = System.Drawing.Color.LightGray
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        '
        'ToolBarToolStripMenuItem
        '
        Me.ToolBarToolStripMenuItem.Checked = True
        Me.ToolBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
        resources.ApplyResources(Me.ToolBarToolStripMenuItem, "ToolBarToolStripMenuItem")
        '
        'StatusBarToolStripMenuItem
        '
        Me.StatusBarToolStripMenuItem.Checked = True
        Me.StatusBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
        resources.ApplyResources(Me.StatusBarToolStripMenuItem, "StatusBarToolStripMenuItem")
        '
        'FoldersToolStripMenuItem
        '
        Me.FoldersToolStripMenuItem.Checked = True
        Me.FoldersToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FoldersToolStripMenuItem.Name = "FoldersToolStripMenuItem"
        resources.ApplyResources(Me.FoldersToolStripMenuItem, "FoldersToolStripMenuItem")
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenTaskToolStripMenuItem, Me.AddTask2TaskListToolStripMenuItem, Me.ToolStripSeparator3, Me.SaveTaskToolStripMenuItem, Me.SaveTaskAsToolStripMenuItem, Me.ToolStripSeparator1, Me.CloseToolStripMenuItem})
        resources.ApplyResources(Me.FileToolStripMenuItem, "FileToolStripMenuItem")
        Me.FileToolStripMenuItem.ForeColor = System.Drawing.Color.LightGray
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        '
        'OpenTaskToolStripMenuItem
        '
        resources.ApplyResources(Me.OpenTaskToolStripMenuItem, "OpenTaskToolStripMenuItem")
        Me.OpenTaskToolStripMenuItem.Name = "OpenTaskToolStripMenuItem"
        '
        'AddTask2TaskListToolStripMenuItem
        '
        resources.ApplyResources(Me.AddTask2TaskListToolStripMenuItem, "AddTask2TaskListToolStripMenuItem")
        Me.AddTask2TaskListToolStripMenuItem.Name = "AddTask2TaskListToolStripMenuItem"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'SaveTaskToolStripMenuItem
        '
        resources.ApplyResources(Me.SaveTaskToolStripMenuItem, "SaveTaskToolStripMenuItem")
        Me.SaveTaskToolStripMenuItem.Name = "SaveTaskToolStripMenuItem"
        '
        'SaveTaskAsToolStripMenuItem
        '
        resources.ApplyResources(Me.SaveTaskAsToolStripMenuItem, "SaveTaskAsToolStripMenuItem")
        Me.SaveTaskAsToolStripMenuItem.Name = "SaveTaskAsToolStripMenuItem"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'CloseToolStripMenuItem
        '
        resources.ApplyResources(Me.CloseToolStripMenuItem, "CloseToolStripMenuItem")
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearToolStripMenuItem, Me.ClearTreeToolStripMenuItem})
        resources.ApplyResources(Me.EditToolStripMenuItem, "EditToolStripMenuItem")
        Me.EditToolStripMenuItem.ForeColor = System.Drawing.Color.LightGray
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        '
        'ClearToolStripMenuItem
        '
        Me.ClearToolStripMenuItem.Image = My.Resources.Resources._1296300160_recycle
        Me.ClearToolStripMenuItem.Name = "ClearToolStripMenuItem"
        resources.ApplyResources(Me.ClearToolStripMenuItem, "ClearToolStripMenuItem")
        '
        'ClearTreeToolStripMenuItem
        '
        Me.ClearTreeToolStripMenuItem.Image = My.Resources.Resources._1296300083_RecycleBin_Full1
        Me.ClearTreeToolStripMenuItem.Name = "ClearTreeToolStripMenuItem"
        resources.ApplyResources(Me.ClearTreeToolStripMenuItem, "ClearTreeToolStripMenuItem")
        '
        'ToolStrip
        '
        Me.ToolStrip.BackgroundImage = My.Resources.Resources.ctrlback2r
        resources.ApplyResources(Me.ToolStrip, "ToolStrip")
        Me.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonOpenTask, Me.ToolStripButtonAddTask2TaskList, Me.ToolStripSeparator4, Me.ToolStripButtonSaveTask, Me.ToolStripButtonSaveTaskAs, Me.ToolStripSeparator2, Me.ToolStripButtonClear, Me.ToolStripButtonClearTree, Me.ToolStripSeparator5, Me.FoldersToolStripButton, Me.ToolStripSeparator8, Me.ListViewToolStripButton, Me.ToolStripSeparator6, Me.ToolStripButton3})
        Me.ToolStrip.Name = "ToolStrip"
        '
        'ToolStripButtonOpenTask
        '
        Me.ToolStripButtonOpenTask.ForeColor = System.Drawing.Color.LightGray
        resources.ApplyResources(Me.ToolStripButtonOpenTask, "ToolStripButtonOpenTask")
        Me.ToolStripButtonOpenTask.Name = "ToolStripButtonOpenTask"
        '
        'ToolStripButtonAddTask2TaskList
        '
        resources.ApplyResources(Me.ToolStripButtonAddTask2TaskList, "ToolStripButtonAddTask2TaskList")
        Me.ToolStripButtonAddTask2TaskList.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonAddTask2TaskList.Name = "ToolStripButtonAddTask2TaskList"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'ToolStripButtonSaveTask
        '
        Me.ToolStripButtonSaveTask.ForeColor = System.Drawing.Color.LightGray
        resources.ApplyResources(Me.ToolStripButtonSaveTask, "ToolStripButtonSaveTask")
        Me.ToolStripButtonSaveTask.Name = "ToolStripButtonSaveTask"
        '
        'ToolStripButtonSaveTaskAs
        '
        Me.ToolStripButtonSaveTaskAs.ForeColor = System.Drawing.Color.LightGray
        resources.ApplyResources(Me.ToolStripButtonSaveTaskAs, "ToolStripButtonSaveTaskAs")
        Me.ToolStripButtonSaveTaskAs.Name = "ToolStripButtonSaveTaskAs"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ToolStripButtonClear
        '
        Me.ToolStripButtonClear.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonClear.Image = My.Resources.Resources._1296300160_recycle
        resources.ApplyResources(Me.ToolStripButtonClear, "ToolStripButtonClear")
        Me.ToolStripButtonClear.Name = "ToolStripButtonClear"
        '
        'ToolStripButtonClearTree
        '
        Me.ToolStripButtonClearTree.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonClearTree.Image = My.Resources.Resources._1296300083_RecycleBin_Full1
        resources.ApplyResources(Me.ToolStripButtonClearTree, "ToolStripButtonClearTree")
        Me.ToolStripButtonClearTree.Name = "ToolStripButtonClearTree"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'FoldersToolStripButton
        '
        Me.FoldersToolStripButton.Checked = True
        Me.FoldersToolStripButton.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.FoldersToolStripButton, "FoldersToolStripButton")
        Me.FoldersToolStripButton.Name = "FoldersToolStripButton"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'ListViewToolStripButton
        '
        Me.ListViewToolStripButton.BackColor = System.Drawing.Color.Transparent
        Me.ListViewToolStripButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ListToolStripMenuItem, Me.DetailsToolStripMenuItem, Me.LargeIconsToolStripMenuItem, Me.SmallIconsToolStripMenuItem, Me.TileToolStripMenuItem})
        Me.ListViewToolStripButton.ForeColor = System.Drawing.Color.LightGray
        resources.ApplyResources(Me.ListViewToolStripButton, "ListViewToolStripButton")
        Me.ListViewToolStripButton.Name = "ListViewToolStripButton"
        '
        'ListToolStripMenuItem
        '
        resources.ApplyResources(Me.ListToolStripMenuItem, "ListToolStripMenuItem")
        Me.ListToolStripMenuItem.Name = "ListToolStripMenuItem"
        '
        'DetailsToolStripMenuItem
        '
        resources.ApplyResources(Me.DetailsToolStripMenuItem, "DetailsToolStripMenuItem")
        Me.DetailsToolStripMenuItem.Checked = True
        Me.DetailsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DetailsToolStripMenuItem.Name = "DetailsToolStripMenuItem"
        '
        'LargeIconsToolStripMenuItem
        '
        resources.ApplyResources(Me.LargeIconsToolStripMenuItem, "LargeIconsToolStripMenuItem")
        Me.LargeIconsToolStripMenuItem.Name = "LargeIconsToolStripMenuItem"
        '
        'SmallIconsToolStripMenuItem
        '
        resources.ApplyResources(Me.SmallIconsToolStripMenuItem, "SmallIconsToolStripMenuItem")
        Me.SmallIconsToolStripMenuItem.Name = "SmallIconsToolStripMenuItem"
        '
        'TileToolStripMenuItem
        '
        resources.ApplyResources(Me.TileToolStripMenuItem, "TileToolStripMenuItem")
        Me.TileToolStripMenuItem.Name = "TileToolStripMenuItem"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'ToolStripButton3
        '
        resources.ApplyResources(Me.ToolStripButton3, "ToolStripButton3")
        Me.ToolStripButton3.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButton3.Image = My.Resources.Resources.close48
        Me.ToolStripButton3.Name = "ToolStripButton3"
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeNodeImageList.Images.SetKeyName(0, "Starry HD.ico")
        Me.TreeNodeImageList.Images.SetKeyName(1, "Copy of DROPFLDR.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(2, "DRIVE02.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(3, "DRIVE.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(4, "DRIVEDSC.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(5, "DRIVENET.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(6, "DRWEB.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(7, "POINT02.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(8, "POINT04.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(9, "POINT13.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(10, "POINT14.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(11, "Space 1999 CD drive.ico")
        Me.TreeNodeImageList.Images.SetKeyName(12, "Space 1999 drive (35).ico")
        Me.TreeNodeImageList.Images.SetKeyName(13, "Starry Floppy.ico")
        Me.TreeNodeImageList.Images.SetKeyName(14, "028.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(15, "001.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(16, "002.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(17, "003.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(18, "004.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(19, "005.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(20, "006.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(21, "007.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(22, "008.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(23, "009.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(24, "010.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(25, "021.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(26, "022.ICO")
        Me.TreeNodeImageList.Images.SetKeyName(27, "027.ICO")
        '
        'ImageListMedium
        '
        Me.ImageListMedium.ImageStream = CType(resources.GetObject("ImageListMedium.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListMedium.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListMedium.Images.SetKeyName(0, "CIRCLE.ICO")
        Me.ImageListMedium.Images.SetKeyName(1, "DB_RBFUL.ICO")
        Me.ImageListMedium.Images.SetKeyName(2, "OK.ICO")
        Me.ImageListMedium.Images.SetKeyName(3, "45.ico")
        Me.ImageListMedium.Images.SetKeyName(4, "37.ico")
        Me.ImageListMedium.Images.SetKeyName(5, "moricons_dll_Ico220_ico_Ico1.ico")
        Me.ImageListMedium.Images.SetKeyName(6, "shell32_dll_Ico1136_ico_Ico1.ico")
        Me.ImageListMedium.Images.SetKeyName(7, "shell32_dll_Ico1082_ico_Ico1.ico")
        Me.ImageListMedium.Images.SetKeyName(8, "wininet_dll_Ico20_ico_Ico1.ico")
        Me.ImageListMedium.Images.SetKeyName(9, "winmine_exe_Ico6_ico_Ico1.ico")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Explorer1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlText
        Me.Controls.Add(Me.ToolStripContainer)
        Me.Name = "Explorer1"
        Me.ToolStripContainer.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer.ResumeLayout(False)
        Me.ToolStripContainer.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.PanelData2Backup.ResumeLayout(False)
        Me.PanelData2Backup.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageBackupType.ResumeLayout(False)
        Me.TabPageBackupType.PerformLayout()
        Me.TabPageCompression.ResumeLayout(False)
        Me.TabPageCompression.PerformLayout()
        Me.TabPageExactDataCopy.ResumeLayout(False)
        Me.TabPageExactDataCopy.PerformLayout()
        Me.TabPageSchedule.ResumeLayout(False)
        Me.TabPageSchedule.PerformLayout()
        CType(Me.udRetryIfFailed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageTask.ResumeLayout(False)
        Me.TabPageTask.PerformLayout()
        Me.TabPageTargetFolder.ResumeLayout(False)
        Me.TabPageTargetFolder.PerformLayout()
        Me.TabPageExclusions.ResumeLayout(False)
        Me.TabPageExclusions.PerformLayout()
        Me.TabPageAutoDelete.ResumeLayout(False)
        Me.TabPageAutoDelete.PerformLayout()
        Me.TabPageLogFile.ResumeLayout(False)
        Me.TabPageLogFile.PerformLayout()
        Me.TabPageShutdownOptions.ResumeLayout(False)
        Me.TabPageShutdownOptions.PerformLayout()
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.Panel2.PerformLayout()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.ResumeLayout(False)
        Me.SplitContainerListView.Panel1.ResumeLayout(False)
        Me.SplitContainerListView.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerListView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerListView.ResumeLayout(False)
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents FoldersToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LargeIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmallIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
