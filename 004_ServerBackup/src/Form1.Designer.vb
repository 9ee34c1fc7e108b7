Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenedFormsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.BackupProcessToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowAllToolStripMenuItemShowAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHideAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerRunBackup = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lvTasks = New ListViewEx.ListViewExCtrl()
        Me.ColumnHeaderNum = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderTaskName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderScheduled = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderEnabled = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderBackupTo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderLastRun = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderEndTime = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderResult = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderNextRunTime = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderTaskFileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_EXCLUDE_EXT = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_EXCLUDE_FILES = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_OUTPUT_FORMAT = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_IGNORE_HIDDEN_FILES = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_IGNORE_SYSTEM_FILES = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_IGNORE_READ_ONLY_FILES = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_IGNORE_COMPRESSED_FILES = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_IGNORE_TEMP_FILES = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_COPY_WITH_NO_COMPRESSION = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_COMPRESSION_LEVEL = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_ARCHIVE_PASSWORD = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_COMPRESSION_EXT = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_DELETE_WHEN_FINISHED = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_ON_ERROR_ABORT_DELETE = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_ENABLED_LOG_FILE = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_SAVE_LOG_FILE2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_AUTO_DEL_LOG_AFTER = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_Upload2FTP = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_FTPServer = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_Username = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_Password = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_PROCESS_PRIORITY = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_SHUTDOWN_PC_ENABLED = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_SHUTDOWN_ACTION = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_ON_ERRORS_CANCEL_SHUTDOWN = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_RUN_AT_SYSTEM_STARTUP = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_WAKE_UP = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_BACKUP_UNDER_TASK_NAME = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_SELECTED_TREE_ITEMS = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_GUID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_REPLACE_EXISTING_FILE_ACTION = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_BACKUP_TYPE = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_AUTOWATCH = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_LAST_BACKUP_FILE = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_TASK_DESCR = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_LAST_BACKUP_TYPE = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_TASK_TYPE = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_RETRY = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_RETRY_EVERY = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.COL_FIRST_BACKUP_FILE = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStripRun = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditTasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.RunTaskNowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunAllNowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.RestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestoreByHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lvWatcher = New System.Windows.Forms.ListView()
        Me.ColumnHeaderDirectoryName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderAction = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStripAutoWatch = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ReloadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.TimerDelLogFiles = New System.Windows.Forms.Timer(Me.components)
        Me.TimerReloadTasks = New System.Windows.Forms.Timer(Me.components)
        Me.TimerCheck30DayTrial = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton2StepBackup = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonNewTask = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonOpenTaskList = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAddExistingTask = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonSaveTo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSaveListAs = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonMoveUp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonMoveDown = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonEditTask = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonRunTaskNow = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRunAllNow = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonViewLog = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonRestoreBackup = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRestoreByHistory = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonRemoveList = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRemoveTask = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonClearTasks = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonOptions = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonHowTo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonAbout = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonExit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StepBackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewTaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenTaskListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddExistingTaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveListAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.RecentListsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecentTasksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditTaskToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.RefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.RemoveListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveTaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearTaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HowDoIToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTxtNotRegistered = New System.Windows.Forms.ToolStripTextBox()
        Me.ImageListFilePaths = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelCountItems = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.SaveFileDialogExport2File = New System.Windows.Forms.SaveFileDialog()
        Me.TimerRegisterAlert = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ContextMenuStripRun.SuspendLayout()
        Me.ContextMenuStripAutoWatch.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Multiselect = True
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 55)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 55)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 55)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 55)
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "ServerBackup"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenedFormsToolStripMenuItem, Me.ToolStripSeparator27, Me.BackupProcessToolStripMenuItem, Me.ToolStripMenuItemOpen, Me.ToolStripSeparator26, Me.ShowAllToolStripMenuItemShowAll, Me.ToolStripMenuItemHideAll, Me.ToolStripSeparator9, Me.ToolStripMenuItemExit})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(177, 154)
        '
        'OpenedFormsToolStripMenuItem
        '
        Me.OpenedFormsToolStripMenuItem.Image = Global.ServerBackup.My.Resources.Resources.Actions_project_open_icon
        Me.OpenedFormsToolStripMenuItem.Name = "OpenedFormsToolStripMenuItem"
        Me.OpenedFormsToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.OpenedFormsToolStripMenuItem.Text = "Opened Forms"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(173, 6)
        '
        'BackupProcessToolStripMenuItem
        '
        Me.BackupProcessToolStripMenuItem.Image = Global.ServerBackup.My.Resources.Resources.icon_backup
        Me.BackupProcessToolStripMenuItem.Name = "BackupProcessToolStripMenuItem"
        Me.BackupProcessToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.BackupProcessToolStripMenuItem.Text = "Backup Process"
        '
        'ToolStripMenuItemOpen
        '
        Me.ToolStripMenuItemOpen.Image = Global.ServerBackup.My.Resources.Resources.data_server
        Me.ToolStripMenuItemOpen.Name = "ToolStripMenuItemOpen"
        Me.ToolStripMenuItemOpen.Size = New System.Drawing.Size(176, 22)
        Me.ToolStripMenuItemOpen.Text = "ServerBackup Main"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(173, 6)
        '
        'ShowAllToolStripMenuItemShowAll
        '
        Me.ShowAllToolStripMenuItemShowAll.Image = Global.ServerBackup.My.Resources.Resources.Actions_project_development_new_template_icon
        Me.ShowAllToolStripMenuItemShowAll.Name = "ShowAllToolStripMenuItemShowAll"
        Me.ShowAllToolStripMenuItemShowAll.Size = New System.Drawing.Size(176, 22)
        Me.ShowAllToolStripMenuItemShowAll.Text = "Show All Forms"
        '
        'ToolStripMenuItemHideAll
        '
        Me.ToolStripMenuItemHideAll.Image = Global.ServerBackup.My.Resources.Resources.Actions_project_development_close_all_icon
        Me.ToolStripMenuItemHideAll.Name = "ToolStripMenuItemHideAll"
        Me.ToolStripMenuItemHideAll.Size = New System.Drawing.Size(176, 22)
        Me.ToolStripMenuItemHideAll.Text = "Hide All Forms"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(173, 6)
        '
        'ToolStripMenuItemExit
        '
        Me.ToolStripMenuItemExit.Image = Global.ServerBackup.My.Resources.Resources.close482
        Me.ToolStripMenuItemExit.Name = "ToolStripMenuItemExit"
        Me.ToolStripMenuItemExit.Size = New System.Drawing.Size(176, 22)
        Me.ToolStripMenuItemExit.Text = "Exit"
        '
        'TimerRunBackup
        '
        Me.TimerRunBackup.Interval = 1000
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.ForeColor = System.Drawing.Color.Black
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 76)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(2)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lvTasks)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lvWatcher)
        Me.SplitContainer1.Size = New System.Drawing.Size(1291, 344)
        Me.SplitContainer1.SplitterDistance = 156
        Me.SplitContainer1.SplitterWidth = 3
        Me.SplitContainer1.TabIndex = 26
        '
        'lvTasks
        '
        Me.lvTasks.AllowDrop = True
        Me.lvTasks.BackColor = System.Drawing.SystemColors.Window
        Me.lvTasks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderNum, Me.ColumnHeaderTaskName, Me.ColumnHeaderScheduled, Me.ColumnHeaderEnabled, Me.ColumnHeaderBackupTo, Me.ColumnHeaderStatus, Me.ColumnHeaderLastRun, Me.ColumnHeaderEndTime, Me.ColumnHeaderResult, Me.ColumnHeaderNextRunTime, Me.ColumnHeaderTaskFileName, Me.COL_EXCLUDE_EXT, Me.COL_EXCLUDE_FILES, Me.COL_OUTPUT_FORMAT, Me.COL_IGNORE_HIDDEN_FILES, Me.COL_IGNORE_SYSTEM_FILES, Me.COL_IGNORE_READ_ONLY_FILES, Me.COL_IGNORE_COMPRESSED_FILES, Me.COL_IGNORE_TEMP_FILES, Me.COL_COPY_WITH_NO_COMPRESSION, Me.COL_COMPRESSION_LEVEL, Me.COL_ARCHIVE_PASSWORD, Me.COL_COMPRESSION_EXT, Me.COL_DELETE_WHEN_FINISHED, Me.COL_ON_ERROR_ABORT_DELETE, Me.COL_ENABLED_LOG_FILE, Me.COL_SAVE_LOG_FILE2, Me.COL_AUTO_DEL_LOG_AFTER, Me.COL_Upload2FTP, Me.COL_FTPServer, Me.COL_Username, Me.COL_Password, Me.COL_PROCESS_PRIORITY, Me.COL_SHUTDOWN_PC_ENABLED, Me.COL_SHUTDOWN_ACTION, Me.COL_ON_ERRORS_CANCEL_SHUTDOWN, Me.COL_RUN_AT_SYSTEM_STARTUP, Me.COL_WAKE_UP, Me.COL_BACKUP_UNDER_TASK_NAME, Me.COL_SELECTED_TREE_ITEMS, Me.COL_GUID, Me.COL_REPLACE_EXISTING_FILE_ACTION, Me.COL_BACKUP_TYPE, Me.COL_AUTOWATCH, Me.COL_LAST_BACKUP_FILE, Me.COL_TASK_DESCR, Me.COL_LAST_BACKUP_TYPE, Me.COL_TASK_TYPE, Me.COL_RETRY, Me.COL_RETRY_EVERY, Me.COL_FIRST_BACKUP_FILE})
        Me.lvTasks.ContextMenuStrip = Me.ContextMenuStripRun
        Me.lvTasks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvTasks.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvTasks.FullRowSelect = True
        Me.lvTasks.GridLines = True
        Me.lvTasks.Location = New System.Drawing.Point(0, 0)
        Me.lvTasks.Margin = New System.Windows.Forms.Padding(2)
        Me.lvTasks.Name = "lvTasks"
        Me.lvTasks.Size = New System.Drawing.Size(1287, 152)
        Me.lvTasks.TabIndex = 26
        Me.lvTasks.UseCompatibleStateImageBehavior = False
        Me.lvTasks.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderNum
        '
        Me.ColumnHeaderNum.Text = "Num"
        Me.ColumnHeaderNum.Width = 80
        '
        'ColumnHeaderTaskName
        '
        Me.ColumnHeaderTaskName.Text = "Task Names"
        Me.ColumnHeaderTaskName.Width = 150
        '
        'ColumnHeaderScheduled
        '
        Me.ColumnHeaderScheduled.Text = "Scheduled"
        Me.ColumnHeaderScheduled.Width = 200
        '
        'ColumnHeaderEnabled
        '
        Me.ColumnHeaderEnabled.Text = "Enabled"
        Me.ColumnHeaderEnabled.Width = 100
        '
        'ColumnHeaderBackupTo
        '
        Me.ColumnHeaderBackupTo.Text = "Backup To"
        Me.ColumnHeaderBackupTo.Width = 300
        '
        'ColumnHeaderStatus
        '
        Me.ColumnHeaderStatus.Text = "Status"
        Me.ColumnHeaderStatus.Width = 80
        '
        'ColumnHeaderLastRun
        '
        Me.ColumnHeaderLastRun.Text = "Last Run Time"
        Me.ColumnHeaderLastRun.Width = 200
        '
        'ColumnHeaderEndTime
        '
        Me.ColumnHeaderEndTime.Text = "End Time"
        Me.ColumnHeaderEndTime.Width = 200
        '
        'ColumnHeaderResult
        '
        Me.ColumnHeaderResult.Text = "Result"
        Me.ColumnHeaderResult.Width = 100
        '
        'ColumnHeaderNextRunTime
        '
        Me.ColumnHeaderNextRunTime.Text = "Next Run Time"
        Me.ColumnHeaderNextRunTime.Width = 200
        '
        'ColumnHeaderTaskFileName
        '
        Me.ColumnHeaderTaskFileName.Text = "ColumnHeaderTaskFileName"
        Me.ColumnHeaderTaskFileName.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeaderTaskFileName.Width = 0
        '
        'COL_EXCLUDE_EXT
        '
        Me.COL_EXCLUDE_EXT.Text = "COL_EXCLUDE_EXT"
        Me.COL_EXCLUDE_EXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_EXCLUDE_EXT.Width = 0
        '
        'COL_EXCLUDE_FILES
        '
        Me.COL_EXCLUDE_FILES.Text = "COL_EXCLUDE_FILES"
        Me.COL_EXCLUDE_FILES.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_EXCLUDE_FILES.Width = 0
        '
        'COL_OUTPUT_FORMAT
        '
        Me.COL_OUTPUT_FORMAT.Text = "COL_OUTPUT_FORMAT"
        Me.COL_OUTPUT_FORMAT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_OUTPUT_FORMAT.Width = 0
        '
        'COL_IGNORE_HIDDEN_FILES
        '
        Me.COL_IGNORE_HIDDEN_FILES.Text = "COL_IGNORE_HIDDEN_FILES"
        Me.COL_IGNORE_HIDDEN_FILES.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_IGNORE_HIDDEN_FILES.Width = 0
        '
        'COL_IGNORE_SYSTEM_FILES
        '
        Me.COL_IGNORE_SYSTEM_FILES.Text = "COL_IGNORE_SYSTEM_FILES"
        Me.COL_IGNORE_SYSTEM_FILES.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_IGNORE_SYSTEM_FILES.Width = 0
        '
        'COL_IGNORE_READ_ONLY_FILES
        '
        Me.COL_IGNORE_READ_ONLY_FILES.Text = "COL_IGNORE_READ_ONLY_FILES"
        Me.COL_IGNORE_READ_ONLY_FILES.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_IGNORE_READ_ONLY_FILES.Width = 0
        '
        'COL_IGNORE_COMPRESSED_FILES
        '
        Me.COL_IGNORE_COMPRESSED_FILES.Text = "COL_IGNORE_COMPRESSED_FILES"
        Me.COL_IGNORE_COMPRESSED_FILES.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_IGNORE_COMPRESSED_FILES.Width = 0
        '
        'COL_IGNORE_TEMP_FILES
        '
        Me.COL_IGNORE_TEMP_FILES.Text = "COL_IGNORE_TEMP_FILES"
        Me.COL_IGNORE_TEMP_FILES.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_IGNORE_TEMP_FILES.Width = 0
        '
        'COL_COPY_WITH_NO_COMPRESSION
        '
        Me.COL_COPY_WITH_NO_COMPRESSION.Text = "COL_COPY_WITH_NO_COMPRESSION"
        Me.COL_COPY_WITH_NO_COMPRESSION.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_COPY_WITH_NO_COMPRESSION.Width = 0
        '
        'COL_COMPRESSION_LEVEL
        '
        Me.COL_COMPRESSION_LEVEL.Text = "COL_COMPRESSION_LEVEL"
        Me.COL_COMPRESSION_LEVEL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_COMPRESSION_LEVEL.Width = 0
        '
        'COL_ARCHIVE_PASSWORD
        '
        Me.COL_ARCHIVE_PASSWORD.Text = "COL_ARCHIVE_PASSWORD"
        Me.COL_ARCHIVE_PASSWORD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_ARCHIVE_PASSWORD.Width = 0
        '
        'COL_COMPRESSION_EXT
        '
        Me.COL_COMPRESSION_EXT.Text = "COL_COMPRESSION_EXT"
        Me.COL_COMPRESSION_EXT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_COMPRESSION_EXT.Width = 0
        '
        'COL_DELETE_WHEN_FINISHED
        '
        Me.COL_DELETE_WHEN_FINISHED.Text = "COL_DELETE_WHEN_FINISHED"
        Me.COL_DELETE_WHEN_FINISHED.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_DELETE_WHEN_FINISHED.Width = 0
        '
        'COL_ON_ERROR_ABORT_DELETE
        '
        Me.COL_ON_ERROR_ABORT_DELETE.Text = "COL_ON_ERROR_ABORT_DELETE"
        Me.COL_ON_ERROR_ABORT_DELETE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_ON_ERROR_ABORT_DELETE.Width = 0
        '
        'COL_ENABLED_LOG_FILE
        '
        Me.COL_ENABLED_LOG_FILE.Text = "COL_ENABLED_LOG_FILE"
        Me.COL_ENABLED_LOG_FILE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_ENABLED_LOG_FILE.Width = 0
        '
        'COL_SAVE_LOG_FILE2
        '
        Me.COL_SAVE_LOG_FILE2.Text = "COL_SAVE_LOG_FILE2"
        Me.COL_SAVE_LOG_FILE2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_SAVE_LOG_FILE2.Width = 0
        '
        'COL_AUTO_DEL_LOG_AFTER
        '
        Me.COL_AUTO_DEL_LOG_AFTER.Text = "COL_AUTO_DEL_LOG_AFTER"
        Me.COL_AUTO_DEL_LOG_AFTER.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_AUTO_DEL_LOG_AFTER.Width = 0
        '
        'COL_Upload2FTP
        '
        Me.COL_Upload2FTP.Text = "COL_Upload2FTP"
        Me.COL_Upload2FTP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_Upload2FTP.Width = 0
        '
        'COL_FTPServer
        '
        Me.COL_FTPServer.Text = "COL_FTPServer"
        Me.COL_FTPServer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_FTPServer.Width = 0
        '
        'COL_Username
        '
        Me.COL_Username.Text = "COL_Username"
        Me.COL_Username.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_Username.Width = 0
        '
        'COL_Password
        '
        Me.COL_Password.Text = "COL_Password"
        Me.COL_Password.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_Password.Width = 0
        '
        'COL_PROCESS_PRIORITY
        '
        Me.COL_PROCESS_PRIORITY.Text = "COL_PROCESS_PRIORITY"
        Me.COL_PROCESS_PRIORITY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_PROCESS_PRIORITY.Width = 0
        '
        'COL_SHUTDOWN_PC_ENABLED
        '
        Me.COL_SHUTDOWN_PC_ENABLED.Text = "COL_SHUTDOWN_PC_ENABLED"
        Me.COL_SHUTDOWN_PC_ENABLED.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_SHUTDOWN_PC_ENABLED.Width = 0
        '
        'COL_SHUTDOWN_ACTION
        '
        Me.COL_SHUTDOWN_ACTION.Text = "COL_SHUTDOWN_ACTION"
        Me.COL_SHUTDOWN_ACTION.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_SHUTDOWN_ACTION.Width = 0
        '
        'COL_ON_ERRORS_CANCEL_SHUTDOWN
        '
        Me.COL_ON_ERRORS_CANCEL_SHUTDOWN.Text = "COL_ON_ERRORS_CANCEL_SHUTDOWN"
        Me.COL_ON_ERRORS_CANCEL_SHUTDOWN.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_ON_ERRORS_CANCEL_SHUTDOWN.Width = 0
        '
        'COL_RUN_AT_SYSTEM_STARTUP
        '
        Me.COL_RUN_AT_SYSTEM_STARTUP.Text = "COL_RUN_AT_SYSTEM_STARTUP"
        Me.COL_RUN_AT_SYSTEM_STARTUP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_RUN_AT_SYSTEM_STARTUP.Width = 0
        '
        'COL_WAKE_UP
        '
        Me.COL_WAKE_UP.Text = "COL_WAKE_UP"
        Me.COL_WAKE_UP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_WAKE_UP.Width = 0
        '
        'COL_BACKUP_UNDER_TASK_NAME
        '
        Me.COL_BACKUP_UNDER_TASK_NAME.Text = "COL_BACKUP_UNDER_TASK_NAME"
        Me.COL_BACKUP_UNDER_TASK_NAME.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_BACKUP_UNDER_TASK_NAME.Width = 0
        '
        'COL_SELECTED_TREE_ITEMS
        '
        Me.COL_SELECTED_TREE_ITEMS.Text = "COL_SELECTED_TREE_ITEMS"
        Me.COL_SELECTED_TREE_ITEMS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_SELECTED_TREE_ITEMS.Width = 0
        '
        'COL_GUID
        '
        Me.COL_GUID.Text = "COL_GUID"
        Me.COL_GUID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_GUID.Width = 0
        '
        'COL_REPLACE_EXISTING_FILE_ACTION
        '
        Me.COL_REPLACE_EXISTING_FILE_ACTION.Text = "COL_REPLACE_EXISTING_FILE_ACTION"
        Me.COL_REPLACE_EXISTING_FILE_ACTION.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_REPLACE_EXISTING_FILE_ACTION.Width = 0
        '
        'COL_BACKUP_TYPE
        '
        Me.COL_BACKUP_TYPE.Text = "COL_BACKUP_TYPE"
        Me.COL_BACKUP_TYPE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_BACKUP_TYPE.Width = 0
        '
        'COL_AUTOWATCH
        '
        Me.COL_AUTOWATCH.Text = "COL_AUTOWATCH"
        Me.COL_AUTOWATCH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_AUTOWATCH.Width = 0
        '
        'COL_LAST_BACKUP_FILE
        '
        Me.COL_LAST_BACKUP_FILE.Text = "COL_LAST_BACKUP_FILE"
        Me.COL_LAST_BACKUP_FILE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_LAST_BACKUP_FILE.Width = 0
        '
        'COL_TASK_DESCR
        '
        Me.COL_TASK_DESCR.Text = "COL_TASK_DESCR"
        Me.COL_TASK_DESCR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_TASK_DESCR.Width = 0
        '
        'COL_LAST_BACKUP_TYPE
        '
        Me.COL_LAST_BACKUP_TYPE.Text = "COL_LAST_BACKUP_TYPE"
        Me.COL_LAST_BACKUP_TYPE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_LAST_BACKUP_TYPE.Width = 0
        '
        'COL_TASK_TYPE
        '
        Me.COL_TASK_TYPE.Text = "COL_TASK_TYPE"
        Me.COL_TASK_TYPE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_TASK_TYPE.Width = 0
        '
        'COL_RETRY
        '
        Me.COL_RETRY.Text = "COL_RETRY"
        Me.COL_RETRY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_RETRY.Width = 0
        '
        'COL_RETRY_EVERY
        '
        Me.COL_RETRY_EVERY.Text = "COL_RETRY_EVERY"
        Me.COL_RETRY_EVERY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_RETRY_EVERY.Width = 0
        '
        'COL_FIRST_BACKUP_FILE
        '
        Me.COL_FIRST_BACKUP_FILE.Text = "COL_FIRST_BACKUP_FILE"
        Me.COL_FIRST_BACKUP_FILE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.COL_FIRST_BACKUP_FILE.Width = 0
        '
        'ContextMenuStripRun
        '
        Me.ContextMenuStripRun.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditTasToolStripMenuItem, Me.ToolStripSeparator22, Me.RunTaskNowToolStripMenuItem, Me.RunAllNowToolStripMenuItem, Me.ToolStripSeparator28, Me.RestoreToolStripMenuItem, Me.RestoreByHistoryToolStripMenuItem, Me.ToolStripSeparator25, Me.ViewLogToolStripMenuItem})
        Me.ContextMenuStripRun.Name = "ContextMenuStripRun"
        Me.ContextMenuStripRun.Size = New System.Drawing.Size(179, 154)
        '
        'EditTasToolStripMenuItem
        '
        Me.EditTasToolStripMenuItem.Image = CType(resources.GetObject("EditTasToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EditTasToolStripMenuItem.Name = "EditTasToolStripMenuItem"
        Me.EditTasToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.EditTasToolStripMenuItem.Text = "Edit Task"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(175, 6)
        '
        'RunTaskNowToolStripMenuItem
        '
        Me.RunTaskNowToolStripMenuItem.Image = CType(resources.GetObject("RunTaskNowToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RunTaskNowToolStripMenuItem.Name = "RunTaskNowToolStripMenuItem"
        Me.RunTaskNowToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.RunTaskNowToolStripMenuItem.Text = "Run Selected Tasks"
        '
        'RunAllNowToolStripMenuItem
        '
        Me.RunAllNowToolStripMenuItem.Image = CType(resources.GetObject("RunAllNowToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RunAllNowToolStripMenuItem.Name = "RunAllNowToolStripMenuItem"
        Me.RunAllNowToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.RunAllNowToolStripMenuItem.Text = "Run All Now"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(175, 6)
        '
        'RestoreToolStripMenuItem
        '
        Me.RestoreToolStripMenuItem.Image = CType(resources.GetObject("RestoreToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RestoreToolStripMenuItem.Name = "RestoreToolStripMenuItem"
        Me.RestoreToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.RestoreToolStripMenuItem.Text = "Restore Backup"
        '
        'RestoreByHistoryToolStripMenuItem
        '
        Me.RestoreByHistoryToolStripMenuItem.Image = CType(resources.GetObject("RestoreByHistoryToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RestoreByHistoryToolStripMenuItem.Name = "RestoreByHistoryToolStripMenuItem"
        Me.RestoreByHistoryToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.RestoreByHistoryToolStripMenuItem.Text = "Restore By History"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(175, 6)
        '
        'ViewLogToolStripMenuItem
        '
        Me.ViewLogToolStripMenuItem.Image = CType(resources.GetObject("ViewLogToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewLogToolStripMenuItem.Name = "ViewLogToolStripMenuItem"
        Me.ViewLogToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ViewLogToolStripMenuItem.Text = "View Log"
        '
        'lvWatcher
        '
        Me.lvWatcher.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderDirectoryName, Me.ColumnHeaderName, Me.ColumnHeaderType, Me.ColumnHeaderAction, Me.ColumnHeaderSize, Me.ColumnHeaderDate})
        Me.lvWatcher.ContextMenuStrip = Me.ContextMenuStripAutoWatch
        Me.lvWatcher.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvWatcher.FullRowSelect = True
        Me.lvWatcher.GridLines = True
        Me.lvWatcher.Location = New System.Drawing.Point(0, 0)
        Me.lvWatcher.Name = "lvWatcher"
        Me.lvWatcher.Size = New System.Drawing.Size(1287, 181)
        Me.lvWatcher.TabIndex = 1
        Me.lvWatcher.UseCompatibleStateImageBehavior = False
        Me.lvWatcher.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderDirectoryName
        '
        Me.ColumnHeaderDirectoryName.Text = "Monitor Data"
        Me.ColumnHeaderDirectoryName.Width = 470
        '
        'ColumnHeaderName
        '
        Me.ColumnHeaderName.Text = "Name"
        Me.ColumnHeaderName.Width = 300
        '
        'ColumnHeaderType
        '
        Me.ColumnHeaderType.Text = "Type"
        Me.ColumnHeaderType.Width = 100
        '
        'ColumnHeaderAction
        '
        Me.ColumnHeaderAction.Text = "Action"
        Me.ColumnHeaderAction.Width = 150
        '
        'ColumnHeaderSize
        '
        Me.ColumnHeaderSize.Text = "Size"
        Me.ColumnHeaderSize.Width = 150
        '
        'ColumnHeaderDate
        '
        Me.ColumnHeaderDate.Text = "Date"
        Me.ColumnHeaderDate.Width = 150
        '
        'ContextMenuStripAutoWatch
        '
        Me.ContextMenuStripAutoWatch.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReloadToolStripMenuItem, Me.ClearToolStripMenuItem, Me.ToolStripSeparator34, Me.ExportToFileToolStripMenuItem})
        Me.ContextMenuStripAutoWatch.Name = "ContextMenuStripAutoWatch"
        Me.ContextMenuStripAutoWatch.Size = New System.Drawing.Size(178, 98)
        '
        'ReloadToolStripMenuItem
        '
        Me.ReloadToolStripMenuItem.Image = Global.ServerBackup.My.Resources.Resources.Button_Refresh_icon
        Me.ReloadToolStripMenuItem.Name = "ReloadToolStripMenuItem"
        Me.ReloadToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ReloadToolStripMenuItem.Text = "Reload All Changes"
        '
        'ClearToolStripMenuItem
        '
        Me.ClearToolStripMenuItem.Image = Global.ServerBackup.My.Resources.Resources._1296300083_RecycleBin_Full
        Me.ClearToolStripMenuItem.Name = "ClearToolStripMenuItem"
        Me.ClearToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ClearToolStripMenuItem.Text = "Clear Screen Data"
        Me.ClearToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(174, 6)
        '
        'ExportToFileToolStripMenuItem
        '
        Me.ExportToFileToolStripMenuItem.Image = Global.ServerBackup.My.Resources.Resources.export
        Me.ExportToFileToolStripMenuItem.Name = "ExportToFileToolStripMenuItem"
        Me.ExportToFileToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ExportToFileToolStripMenuItem.Text = "Export To File"
        '
        'TimerDelLogFiles
        '
        Me.TimerDelLogFiles.Interval = 3600000
        '
        'TimerReloadTasks
        '
        Me.TimerReloadTasks.Interval = 60000
        '
        'TimerCheck30DayTrial
        '
        Me.TimerCheck30DayTrial.Interval = 3600000
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ControlText
        Me.ToolStrip1.BackgroundImage = Global.ServerBackup.My.Resources.Resources.ctrlback2r
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton2StepBackup, Me.ToolStripSeparator32, Me.ToolStripButtonNewTask, Me.ToolStripSeparator16, Me.ToolStripButtonOpenTaskList, Me.ToolStripButtonAddExistingTask, Me.ToolStripSeparator4, Me.ToolStripButtonSaveTo, Me.ToolStripButtonSaveListAs, Me.ToolStripSeparator12, Me.ToolStripButtonMoveUp, Me.ToolStripButtonMoveDown, Me.ToolStripSeparator14, Me.ToolStripButtonEditTask, Me.ToolStripSeparator29, Me.ToolStripButtonRunTaskNow, Me.ToolStripButtonRunAllNow, Me.ToolStripSeparator19, Me.ToolStripButtonViewLog, Me.ToolStripSeparator30, Me.ToolStripButtonRestoreBackup, Me.ToolStripButtonRestoreByHistory, Me.ToolStripSeparator31, Me.ToolStripButtonRefresh, Me.ToolStripSeparator23, Me.ToolStripButtonRemoveList, Me.ToolStripButtonRemoveTask, Me.ToolStripButtonClearTasks, Me.ToolStripSeparator10, Me.ToolStripButtonOptions, Me.ToolStripSeparator7, Me.ToolStripButtonHowTo, Me.ToolStripSeparator21, Me.ToolStripButtonAbout, Me.ToolStripSeparator8, Me.ToolStripButtonExit, Me.ToolStripLabel1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1291, 52)
        Me.ToolStrip1.TabIndex = 24
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton2StepBackup
        '
        Me.ToolStripButton2StepBackup.BackColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripButton2StepBackup.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButton2StepBackup.Image = CType(resources.GetObject("ToolStripButton2StepBackup.Image"), System.Drawing.Image)
        Me.ToolStripButton2StepBackup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2StepBackup.Name = "ToolStripButton2StepBackup"
        Me.ToolStripButton2StepBackup.Size = New System.Drawing.Size(107, 49)
        Me.ToolStripButton2StepBackup.Text = "Easy Backup Wizard"
        Me.ToolStripButton2StepBackup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(6, 52)
        '
        'ToolStripButtonNewTask
        '
        Me.ToolStripButtonNewTask.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ToolStripButtonNewTask.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ToolStripButtonNewTask.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonNewTask.Image = CType(resources.GetObject("ToolStripButtonNewTask.Image"), System.Drawing.Image)
        Me.ToolStripButtonNewTask.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNewTask.Name = "ToolStripButtonNewTask"
        Me.ToolStripButtonNewTask.Size = New System.Drawing.Size(57, 49)
        Me.ToolStripButtonNewTask.Text = "New Task"
        Me.ToolStripButtonNewTask.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        Me.ToolStripButtonNewTask.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 52)
        '
        'ToolStripButtonOpenTaskList
        '
        Me.ToolStripButtonOpenTaskList.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonOpenTaskList.Image = CType(resources.GetObject("ToolStripButtonOpenTaskList.Image"), System.Drawing.Image)
        Me.ToolStripButtonOpenTaskList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonOpenTaskList.Name = "ToolStripButtonOpenTaskList"
        Me.ToolStripButtonOpenTaskList.Size = New System.Drawing.Size(74, 49)
        Me.ToolStripButtonOpenTaskList.Text = "Add Task List"
        Me.ToolStripButtonOpenTaskList.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButtonAddExistingTask
        '
        Me.ToolStripButtonAddExistingTask.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonAddExistingTask.Image = CType(resources.GetObject("ToolStripButtonAddExistingTask.Image"), System.Drawing.Image)
        Me.ToolStripButtonAddExistingTask.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAddExistingTask.Name = "ToolStripButtonAddExistingTask"
        Me.ToolStripButtonAddExistingTask.Size = New System.Drawing.Size(95, 49)
        Me.ToolStripButtonAddExistingTask.Text = "Add Existing Task"
        Me.ToolStripButtonAddExistingTask.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 52)
        '
        'ToolStripButtonSaveTo
        '
        Me.ToolStripButtonSaveTo.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonSaveTo.Image = CType(resources.GetObject("ToolStripButtonSaveTo.Image"), System.Drawing.Image)
        Me.ToolStripButtonSaveTo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSaveTo.Name = "ToolStripButtonSaveTo"
        Me.ToolStripButtonSaveTo.Size = New System.Drawing.Size(54, 49)
        Me.ToolStripButtonSaveTo.Text = "Save List"
        Me.ToolStripButtonSaveTo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolStripButtonSaveTo.Visible = False
        '
        'ToolStripButtonSaveListAs
        '
        Me.ToolStripButtonSaveListAs.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonSaveListAs.Image = CType(resources.GetObject("ToolStripButtonSaveListAs.Image"), System.Drawing.Image)
        Me.ToolStripButtonSaveListAs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSaveListAs.Name = "ToolStripButtonSaveListAs"
        Me.ToolStripButtonSaveListAs.Size = New System.Drawing.Size(81, 49)
        Me.ToolStripButtonSaveListAs.Text = "Save List As..."
        Me.ToolStripButtonSaveListAs.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolStripButtonSaveListAs.Visible = False
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 52)
        Me.ToolStripSeparator12.Visible = False
        '
        'ToolStripButtonMoveUp
        '
        Me.ToolStripButtonMoveUp.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonMoveUp.Image = CType(resources.GetObject("ToolStripButtonMoveUp.Image"), System.Drawing.Image)
        Me.ToolStripButtonMoveUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonMoveUp.Name = "ToolStripButtonMoveUp"
        Me.ToolStripButtonMoveUp.Size = New System.Drawing.Size(53, 49)
        Me.ToolStripButtonMoveUp.Text = "Move Up"
        Me.ToolStripButtonMoveUp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolStripButtonMoveUp.Visible = False
        '
        'ToolStripButtonMoveDown
        '
        Me.ToolStripButtonMoveDown.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonMoveDown.Image = CType(resources.GetObject("ToolStripButtonMoveDown.Image"), System.Drawing.Image)
        Me.ToolStripButtonMoveDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonMoveDown.Name = "ToolStripButtonMoveDown"
        Me.ToolStripButtonMoveDown.Size = New System.Drawing.Size(67, 49)
        Me.ToolStripButtonMoveDown.Text = "Move Down"
        Me.ToolStripButtonMoveDown.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolStripButtonMoveDown.Visible = False
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 52)
        Me.ToolStripSeparator14.Visible = False
        '
        'ToolStripButtonEditTask
        '
        Me.ToolStripButtonEditTask.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonEditTask.Image = CType(resources.GetObject("ToolStripButtonEditTask.Image"), System.Drawing.Image)
        Me.ToolStripButtonEditTask.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonEditTask.Name = "ToolStripButtonEditTask"
        Me.ToolStripButtonEditTask.Size = New System.Drawing.Size(54, 49)
        Me.ToolStripButtonEditTask.Text = "Edit Task"
        Me.ToolStripButtonEditTask.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(6, 52)
        '
        'ToolStripButtonRunTaskNow
        '
        Me.ToolStripButtonRunTaskNow.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonRunTaskNow.Image = CType(resources.GetObject("ToolStripButtonRunTaskNow.Image"), System.Drawing.Image)
        Me.ToolStripButtonRunTaskNow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRunTaskNow.Name = "ToolStripButtonRunTaskNow"
        Me.ToolStripButtonRunTaskNow.Size = New System.Drawing.Size(104, 49)
        Me.ToolStripButtonRunTaskNow.Text = "Run Selected Tasks"
        Me.ToolStripButtonRunTaskNow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButtonRunAllNow
        '
        Me.ToolStripButtonRunAllNow.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonRunAllNow.Image = CType(resources.GetObject("ToolStripButtonRunAllNow.Image"), System.Drawing.Image)
        Me.ToolStripButtonRunAllNow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRunAllNow.Name = "ToolStripButtonRunAllNow"
        Me.ToolStripButtonRunAllNow.Size = New System.Drawing.Size(68, 49)
        Me.ToolStripButtonRunAllNow.Text = "Run All Now"
        Me.ToolStripButtonRunAllNow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(6, 52)
        Me.ToolStripSeparator19.Visible = False
        '
        'ToolStripButtonViewLog
        '
        Me.ToolStripButtonViewLog.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonViewLog.Image = CType(resources.GetObject("ToolStripButtonViewLog.Image"), System.Drawing.Image)
        Me.ToolStripButtonViewLog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonViewLog.Name = "ToolStripButtonViewLog"
        Me.ToolStripButtonViewLog.Size = New System.Drawing.Size(53, 49)
        Me.ToolStripButtonViewLog.Text = "View Log"
        Me.ToolStripButtonViewLog.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolStripButtonViewLog.Visible = False
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(6, 52)
        '
        'ToolStripButtonRestoreBackup
        '
        Me.ToolStripButtonRestoreBackup.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonRestoreBackup.Image = CType(resources.GetObject("ToolStripButtonRestoreBackup.Image"), System.Drawing.Image)
        Me.ToolStripButtonRestoreBackup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRestoreBackup.Name = "ToolStripButtonRestoreBackup"
        Me.ToolStripButtonRestoreBackup.Size = New System.Drawing.Size(86, 49)
        Me.ToolStripButtonRestoreBackup.Text = "Restore Backup"
        Me.ToolStripButtonRestoreBackup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButtonRestoreByHistory
        '
        Me.ToolStripButtonRestoreByHistory.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonRestoreByHistory.Image = CType(resources.GetObject("ToolStripButtonRestoreByHistory.Image"), System.Drawing.Image)
        Me.ToolStripButtonRestoreByHistory.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRestoreByHistory.Name = "ToolStripButtonRestoreByHistory"
        Me.ToolStripButtonRestoreByHistory.Size = New System.Drawing.Size(101, 49)
        Me.ToolStripButtonRestoreByHistory.Text = "Restore By History"
        Me.ToolStripButtonRestoreByHistory.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(6, 52)
        '
        'ToolStripButtonRefresh
        '
        Me.ToolStripButtonRefresh.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonRefresh.Image = CType(resources.GetObject("ToolStripButtonRefresh.Image"), System.Drawing.Image)
        Me.ToolStripButtonRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRefresh.Name = "ToolStripButtonRefresh"
        Me.ToolStripButtonRefresh.Size = New System.Drawing.Size(49, 49)
        Me.ToolStripButtonRefresh.Text = "Refresh"
        Me.ToolStripButtonRefresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolStripButtonRefresh.Visible = False
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(6, 52)
        Me.ToolStripSeparator23.Visible = False
        '
        'ToolStripButtonRemoveList
        '
        Me.ToolStripButtonRemoveList.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonRemoveList.Image = CType(resources.GetObject("ToolStripButtonRemoveList.Image"), System.Drawing.Image)
        Me.ToolStripButtonRemoveList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRemoveList.Name = "ToolStripButtonRemoveList"
        Me.ToolStripButtonRemoveList.Size = New System.Drawing.Size(69, 49)
        Me.ToolStripButtonRemoveList.Text = "Remove List"
        Me.ToolStripButtonRemoveList.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolStripButtonRemoveList.Visible = False
        '
        'ToolStripButtonRemoveTask
        '
        Me.ToolStripButtonRemoveTask.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonRemoveTask.Image = CType(resources.GetObject("ToolStripButtonRemoveTask.Image"), System.Drawing.Image)
        Me.ToolStripButtonRemoveTask.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRemoveTask.Name = "ToolStripButtonRemoveTask"
        Me.ToolStripButtonRemoveTask.Size = New System.Drawing.Size(75, 49)
        Me.ToolStripButtonRemoveTask.Text = "Remove Task"
        Me.ToolStripButtonRemoveTask.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButtonClearTasks
        '
        Me.ToolStripButtonClearTasks.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonClearTasks.Image = CType(resources.GetObject("ToolStripButtonClearTasks.Image"), System.Drawing.Image)
        Me.ToolStripButtonClearTasks.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonClearTasks.Name = "ToolStripButtonClearTasks"
        Me.ToolStripButtonClearTasks.Size = New System.Drawing.Size(64, 49)
        Me.ToolStripButtonClearTasks.Text = "Remove All"
        Me.ToolStripButtonClearTasks.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 52)
        '
        'ToolStripButtonOptions
        '
        Me.ToolStripButtonOptions.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonOptions.Image = CType(resources.GetObject("ToolStripButtonOptions.Image"), System.Drawing.Image)
        Me.ToolStripButtonOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonOptions.Name = "ToolStripButtonOptions"
        Me.ToolStripButtonOptions.Size = New System.Drawing.Size(48, 49)
        Me.ToolStripButtonOptions.Text = "Options"
        Me.ToolStripButtonOptions.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolStripButtonOptions.Visible = False
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 52)
        Me.ToolStripSeparator7.Visible = False
        '
        'ToolStripButtonHowTo
        '
        Me.ToolStripButtonHowTo.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonHowTo.Image = CType(resources.GetObject("ToolStripButtonHowTo.Image"), System.Drawing.Image)
        Me.ToolStripButtonHowTo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonHowTo.Name = "ToolStripButtonHowTo"
        Me.ToolStripButtonHowTo.Size = New System.Drawing.Size(55, 49)
        Me.ToolStripButtonHowTo.Text = "How Do I"
        Me.ToolStripButtonHowTo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolStripButtonHowTo.Visible = False
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(6, 52)
        Me.ToolStripSeparator21.Visible = False
        '
        'ToolStripButtonAbout
        '
        Me.ToolStripButtonAbout.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonAbout.Image = CType(resources.GetObject("ToolStripButtonAbout.Image"), System.Drawing.Image)
        Me.ToolStripButtonAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAbout.Name = "ToolStripButtonAbout"
        Me.ToolStripButtonAbout.Size = New System.Drawing.Size(40, 49)
        Me.ToolStripButtonAbout.Text = "About"
        Me.ToolStripButtonAbout.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolStripButtonAbout.Visible = False
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 52)
        Me.ToolStripSeparator8.Visible = False
        '
        'ToolStripButtonExit
        '
        Me.ToolStripButtonExit.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripButtonExit.Image = CType(resources.GetObject("ToolStripButtonExit.Image"), System.Drawing.Image)
        Me.ToolStripButtonExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonExit.Name = "ToolStripButtonExit"
        Me.ToolStripButtonExit.Size = New System.Drawing.Size(36, 49)
        Me.ToolStripButtonExit.Text = "Exit"
        Me.ToolStripButtonExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Tahoma", 20.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripLabel1.LinkColor = System.Drawing.Color.GreenYellow
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(203, 49)
        Me.ToolStripLabel1.Text = "ServerBackup"
        Me.ToolStripLabel1.ToolTipText = "Visit Website"
        Me.ToolStripLabel1.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackgroundImage = Global.ServerBackup.My.Resources.Resources.bar1
        Me.MenuStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem1, Me.EditToolStripMenuItem, Me.OptionsToolStripMenuItem1, Me.HelpToolStripMenuItem1, Me.ToolStripTxtNotRegistered})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1291, 24)
        Me.MenuStrip1.TabIndex = 23
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem1
        '
        Me.FileToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StepBackupToolStripMenuItem, Me.ToolStripSeparator33, Me.NewTaskToolStripMenuItem, Me.ToolStripSeparator15, Me.OpenTaskListToolStripMenuItem, Me.AddExistingTaskToolStripMenuItem, Me.ToolStripSeparator11, Me.SaveToToolStripMenuItem1, Me.SaveListAsToolStripMenuItem, Me.ToolStripSeparator17, Me.RecentListsToolStripMenuItem, Me.RecentTasksToolStripMenuItem, Me.ToolStripSeparator6, Me.ExitToolStripMenuItem1})
        Me.FileToolStripMenuItem1.ForeColor = System.Drawing.Color.LightGray
        Me.FileToolStripMenuItem1.Name = "FileToolStripMenuItem1"
        Me.FileToolStripMenuItem1.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem1.Text = "File"
        '
        'StepBackupToolStripMenuItem
        '
        Me.StepBackupToolStripMenuItem.Image = CType(resources.GetObject("StepBackupToolStripMenuItem.Image"), System.Drawing.Image)
        Me.StepBackupToolStripMenuItem.Name = "StepBackupToolStripMenuItem"
        Me.StepBackupToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.StepBackupToolStripMenuItem.Text = "Easy Backup Wizard"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(178, 6)
        '
        'NewTaskToolStripMenuItem
        '
        Me.NewTaskToolStripMenuItem.Image = CType(resources.GetObject("NewTaskToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewTaskToolStripMenuItem.Name = "NewTaskToolStripMenuItem"
        Me.NewTaskToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.NewTaskToolStripMenuItem.Text = "New Task"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(178, 6)
        '
        'OpenTaskListToolStripMenuItem
        '
        Me.OpenTaskListToolStripMenuItem.Image = CType(resources.GetObject("OpenTaskListToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenTaskListToolStripMenuItem.Name = "OpenTaskListToolStripMenuItem"
        Me.OpenTaskListToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.OpenTaskListToolStripMenuItem.Text = "Add Task List"
        '
        'AddExistingTaskToolStripMenuItem
        '
        Me.AddExistingTaskToolStripMenuItem.Image = CType(resources.GetObject("AddExistingTaskToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddExistingTaskToolStripMenuItem.Name = "AddExistingTaskToolStripMenuItem"
        Me.AddExistingTaskToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.AddExistingTaskToolStripMenuItem.Text = "Add Existing Task"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(178, 6)
        '
        'SaveToToolStripMenuItem1
        '
        Me.SaveToToolStripMenuItem1.Image = CType(resources.GetObject("SaveToToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.SaveToToolStripMenuItem1.Name = "SaveToToolStripMenuItem1"
        Me.SaveToToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.SaveToToolStripMenuItem1.Text = "Save List"
        '
        'SaveListAsToolStripMenuItem
        '
        Me.SaveListAsToolStripMenuItem.Image = CType(resources.GetObject("SaveListAsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveListAsToolStripMenuItem.Name = "SaveListAsToolStripMenuItem"
        Me.SaveListAsToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.SaveListAsToolStripMenuItem.Text = "Save List As..."
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(178, 6)
        '
        'RecentListsToolStripMenuItem
        '
        Me.RecentListsToolStripMenuItem.Name = "RecentListsToolStripMenuItem"
        Me.RecentListsToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.RecentListsToolStripMenuItem.Text = "Recent Lists"
        '
        'RecentTasksToolStripMenuItem
        '
        Me.RecentTasksToolStripMenuItem.Name = "RecentTasksToolStripMenuItem"
        Me.RecentTasksToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.RecentTasksToolStripMenuItem.Text = "Recent Tasks"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(178, 6)
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.Image = Global.ServerBackup.My.Resources.Resources.close481
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.ExitToolStripMenuItem1.Text = "Exit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditTaskToolStripMenuItem1, Me.ToolStripSeparator18, Me.RefreshToolStripMenuItem, Me.ToolStripSeparator24, Me.RemoveListToolStripMenuItem, Me.RemoveTaskToolStripMenuItem, Me.ClearTaskToolStripMenuItem, Me.ToolStripSeparator13, Me.MoveDownToolStripMenuItem, Me.MoveUpToolStripMenuItem})
        Me.EditToolStripMenuItem.ForeColor = System.Drawing.Color.LightGray
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'EditTaskToolStripMenuItem1
        '
        Me.EditTaskToolStripMenuItem1.Image = CType(resources.GetObject("EditTaskToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.EditTaskToolStripMenuItem1.Name = "EditTaskToolStripMenuItem1"
        Me.EditTaskToolStripMenuItem1.Size = New System.Drawing.Size(149, 22)
        Me.EditTaskToolStripMenuItem1.Text = "Edit Task"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(146, 6)
        '
        'RefreshToolStripMenuItem
        '
        Me.RefreshToolStripMenuItem.Image = CType(resources.GetObject("RefreshToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem"
        Me.RefreshToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.RefreshToolStripMenuItem.Text = "Refresh"
        Me.RefreshToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(146, 6)
        Me.ToolStripSeparator24.Visible = False
        '
        'RemoveListToolStripMenuItem
        '
        Me.RemoveListToolStripMenuItem.Image = CType(resources.GetObject("RemoveListToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RemoveListToolStripMenuItem.Name = "RemoveListToolStripMenuItem"
        Me.RemoveListToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.RemoveListToolStripMenuItem.Text = "Remove List"
        Me.RemoveListToolStripMenuItem.Visible = False
        '
        'RemoveTaskToolStripMenuItem
        '
        Me.RemoveTaskToolStripMenuItem.Image = CType(resources.GetObject("RemoveTaskToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RemoveTaskToolStripMenuItem.Name = "RemoveTaskToolStripMenuItem"
        Me.RemoveTaskToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.RemoveTaskToolStripMenuItem.Text = "Remove Task"
        '
        'ClearTaskToolStripMenuItem
        '
        Me.ClearTaskToolStripMenuItem.Image = CType(resources.GetObject("ClearTaskToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ClearTaskToolStripMenuItem.Name = "ClearTaskToolStripMenuItem"
        Me.ClearTaskToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.ClearTaskToolStripMenuItem.Text = "Remove All"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(146, 6)
        '
        'MoveDownToolStripMenuItem
        '
        Me.MoveDownToolStripMenuItem.Image = CType(resources.GetObject("MoveDownToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MoveDownToolStripMenuItem.Name = "MoveDownToolStripMenuItem"
        Me.MoveDownToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.MoveDownToolStripMenuItem.Text = "Move Down"
        '
        'MoveUpToolStripMenuItem
        '
        Me.MoveUpToolStripMenuItem.Image = CType(resources.GetObject("MoveUpToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MoveUpToolStripMenuItem.Name = "MoveUpToolStripMenuItem"
        Me.MoveUpToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.MoveUpToolStripMenuItem.Text = "Move Up"
        '
        'OptionsToolStripMenuItem1
        '
        Me.OptionsToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsToolStripMenuItem1})
        Me.OptionsToolStripMenuItem1.ForeColor = System.Drawing.Color.LightGray
        Me.OptionsToolStripMenuItem1.Name = "OptionsToolStripMenuItem1"
        Me.OptionsToolStripMenuItem1.Size = New System.Drawing.Size(56, 20)
        Me.OptionsToolStripMenuItem1.Text = "Options"
        '
        'SettingsToolStripMenuItem1
        '
        Me.SettingsToolStripMenuItem1.Image = Global.ServerBackup.My.Resources.Resources.maintenance481
        Me.SettingsToolStripMenuItem1.Name = "SettingsToolStripMenuItem1"
        Me.SettingsToolStripMenuItem1.Size = New System.Drawing.Size(124, 22)
        Me.SettingsToolStripMenuItem1.Text = "Settings"
        '
        'HelpToolStripMenuItem1
        '
        Me.HelpToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HowDoIToolStripMenuItem1, Me.ToolStripSeparator20, Me.AboutToolStripMenuItem1})
        Me.HelpToolStripMenuItem1.ForeColor = System.Drawing.Color.LightGray
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        Me.HelpToolStripMenuItem1.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem1.Text = "Help"
        '
        'HowDoIToolStripMenuItem1
        '
        Me.HowDoIToolStripMenuItem1.Image = Global.ServerBackup.My.Resources.Resources._135109411015549953641
        Me.HowDoIToolStripMenuItem1.Name = "HowDoIToolStripMenuItem1"
        Me.HowDoIToolStripMenuItem1.Size = New System.Drawing.Size(129, 22)
        Me.HowDoIToolStripMenuItem1.Text = "How Do I"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(126, 6)
        '
        'AboutToolStripMenuItem1
        '
        Me.AboutToolStripMenuItem1.Image = Global.ServerBackup.My.Resources.Resources.about_icon1
        Me.AboutToolStripMenuItem1.Name = "AboutToolStripMenuItem1"
        Me.AboutToolStripMenuItem1.Size = New System.Drawing.Size(129, 22)
        Me.AboutToolStripMenuItem1.Text = "About"
        '
        'ToolStripTxtNotRegistered
        '
        Me.ToolStripTxtNotRegistered.BackColor = System.Drawing.Color.White
        Me.ToolStripTxtNotRegistered.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ToolStripTxtNotRegistered.Enabled = False
        Me.ToolStripTxtNotRegistered.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolStripTxtNotRegistered.ForeColor = System.Drawing.Color.Red
        Me.ToolStripTxtNotRegistered.Name = "ToolStripTxtNotRegistered"
        Me.ToolStripTxtNotRegistered.Size = New System.Drawing.Size(400, 20)
        Me.ToolStripTxtNotRegistered.Text = "Not registered version"
        Me.ToolStripTxtNotRegistered.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolStripTxtNotRegistered.Visible = False
        '
        'ImageListFilePaths
        '
        Me.ImageListFilePaths.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageListFilePaths.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageListFilePaths.TransparentColor = System.Drawing.Color.Transparent
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip1.BackgroundImage = Global.ServerBackup.My.Resources.Resources.btnback
        Me.StatusStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabelCountItems, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 420)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 10, 0)
        Me.StatusStrip1.ShowItemToolTips = True
        Me.StatusStrip1.Size = New System.Drawing.Size(1291, 22)
        Me.StatusStrip1.TabIndex = 27
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolStripStatusLabel1.ForeColor = System.Drawing.Color.LightGray
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabelCountItems
        '
        Me.ToolStripStatusLabelCountItems.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabelCountItems.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripStatusLabelCountItems.ForeColor = System.Drawing.Color.YellowGreen
        Me.ToolStripStatusLabelCountItems.Name = "ToolStripStatusLabelCountItems"
        Me.ToolStripStatusLabelCountItems.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(75, 16)
        Me.ToolStripProgressBar1.Step = 1
        Me.ToolStripProgressBar1.Visible = False
        '
        'TimerRegisterAlert
        '
        Me.TimerRegisterAlert.Enabled = True
        Me.TimerRegisterAlert.Interval = 2000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImage = Global.ServerBackup.My.Resources.Resources.btnback
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1291, 442)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "Form1"
        Me.Text = "Quabelix32 ServerBackup"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ContextMenuStripRun.ResumeLayout(False)
        Me.ContextMenuStripAutoWatch.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
