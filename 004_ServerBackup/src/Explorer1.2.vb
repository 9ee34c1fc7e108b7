' Partial form class for editing a backup task: it declares extra WithEvents controls, two
' properties over shared task state, and the Load handler that fills every option with its default
' before the form is shown. Load reads bIsNewTask to decide whether a task file is read or a fresh
' task name is generated, so callers set IsNewTask before showing the form. After the defaults are
' in place, Load calls FormResize to fit the splitter panels, then FadeIn. SetBackgroungImages
' gives the strips, tab pages, panel and buttons their background bitmaps from resources.
Option Strict Off
Option Explicit On

Imports System.Threading
Imports Microsoft.Win32
Imports ExpTreeLib

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses in this partial class bind to these controls' events.
    ''' </summary>
    Friend WithEvents chkUseTaskName As System.Windows.Forms.CheckBox
    Friend WithEvents txtOutputFileFormat As System.Windows.Forms.TextBox
    Friend WithEvents lbOutputFileFormat As System.Windows.Forms.Label
    Friend WithEvents ToolStripStatusLabelDataCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lbDiff2 As System.Windows.Forms.Label
    Friend WithEvents lbIncr2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbDiff1 As System.Windows.Forms.Label
    Friend WithEvents lbIncr1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkAutoWatch As System.Windows.Forms.CheckBox
    Friend WithEvents PanelData2Backup As System.Windows.Forms.Panel
    Friend WithEvents rbAppDataBackup As System.Windows.Forms.RadioButton
    Friend WithEvents rbFileSystemBackup As System.Windows.Forms.RadioButton
    Friend WithEvents lbData2Backup As System.Windows.Forms.Label
    Friend WithEvents TreeViewAppData As System.Windows.Forms.TreeView
    Friend WithEvents TabPageSchedule As System.Windows.Forms.TabPage
    Friend WithEvents rbRunOneTimeOnly As System.Windows.Forms.RadioButton
    Friend WithEvents lvWeekly As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents rbWeekly As System.Windows.Forms.RadioButton
    Friend WithEvents rbDaily As System.Windows.Forms.RadioButton
    Friend WithEvents rbMonthly As System.Windows.Forms.RadioButton
    Friend WithEvents lvSchedules As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lbAt As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtRunTaskAt As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbRetryIfFailedMinsHours As System.Windows.Forms.ComboBox
    Friend WithEvents udRetryIfFailed As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkRetryIfFailed As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkWakeUp As System.Windows.Forms.CheckBox
    Friend WithEvents btnAddDate As System.Windows.Forms.Button
    Friend WithEvents btnRemoveDate As System.Windows.Forms.Button
    Friend WithEvents SplitContainerListView As System.Windows.Forms.SplitContainer
    Friend WithEvents lvAddedData As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderAddedData As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPageExactDataCopy As System.Windows.Forms.TabPage
    Friend WithEvents rbCopyOnlyNotExisting As System.Windows.Forms.RadioButton
    Friend WithEvents rbCopyOverwriteIfOlder As System.Windows.Forms.RadioButton
    Friend WithEvents rbCopyOverwriteAlways As System.Windows.Forms.RadioButton
    Friend WithEvents lbFileExists As System.Windows.Forms.Label
    Friend WithEvents lbExactDataCopyMsg2 As System.Windows.Forms.Label
    Friend WithEvents lbExactDataCopyMsg1 As System.Windows.Forms.Label
    Friend WithEvents rbRenameNewFiles As System.Windows.Forms.RadioButton
    Friend WithEvents lbFTPInfo As System.Windows.Forms.Label
    Friend WithEvents lbPathInfo As System.Windows.Forms.Label


#Region "Common Dialog structures"
#End Region


#Region "Common Dialog functions"

#End Region


#Region "Declarations - local"
    '/ globals
    Private Shared Event1 As New ManualResetEvent(True)

#End Region


#Region "Properties"

    ''' <summary>
    ''' Backed by bIsNewTask, which Load reads twice, so it must be set before the form loads.
    ''' </summary>
    Public Property IsNewTask() As Boolean
        Get
            IsNewTask = bIsNewTask
        End Get
        Set(ByVal value As Boolean)
            bIsNewTask = value
        End Set
    End Property

    ''' <summary>
    ''' Get and Set go straight to sGuid with no checks, so any string, including an empty one, is
    ''' stored as given.
    ''' </summary>
    Public Property CurrentGuid() As String
        Get
            CurrentGuid = sGuid
        End Get
        Set(ByVal value As String)
            sGuid = value
        End Set
    End Property

#End Region


#Region "Methods - local"

    ''' <summary>
    ''' Sets the window size, grid columns, schedule, compression, log, backup type and shutdown
    ''' defaults, then loads or names the task, and finally lays out and fades in the form.
    ''' </summary>
    Private Sub Explorer1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor

        ' These sizes may be raised by FormResize below, which enforces at least 800 by 600.
        Me.Width = FORM_EXPLORER_WIDTH
        Me.Height = FORM_EXPLORER_HEIGHT
        Me.Top = FORM_EXPLORER_TOP
        Me.Left = FORM_EXPLORER_LEFT

        ' Indexes 0 to 3 require the ListView to already have at least four columns.
        ListView.Columns(0).Width = EXPLORER_COL_NAME
        ListView.Columns(1).Width = EXPLORER_COL_SIZE
        ListView.Columns(2).Width = EXPLORER_COL_EXTENSION
        ListView.Columns(3).Width = EXPLORER_COL_DATE_MODIFIED

        lvWeekly.Enabled = False
        chkRetryIfFailed.Checked = True
        cbRetryIfFailedMinsHours.SelectedIndex = 0

        ' Clearing first keeps a second load of the same form from duplicating the Yes and No
        ' entries; index 0 selects Yes.
        cbTaskEnabled.Items.Clear()
        cbTaskEnabled.Items.Add("Yes")
        cbTaskEnabled.Items.Add("No")
        cbTaskEnabled.SelectedIndex = 0

        chkUseTaskName.Checked = False
        rbUseCompression.Checked = True
        chkDelWhenFinished.Checked = False
        chkOnErrorAbortDelete.Checked = False

        cbCompressionLevel.Items.Clear()
        cbCompressionLevel.Items.Add("Maximum")
        cbCompressionLevel.Items.Add("Normal")
        cbCompressionLevel.Items.Add("Fast")
        cbCompressionLevel.Items.Add("Super Fast")
        cbCompressionLevel.Items.Add("None")
        ' Indexes follow the order added, 0 Maximum through 4 None, so index 1 selects Normal.
        cbCompressionLevel.SelectedIndex = 1

        ' Relies on cbCompressionExt already holding at least one item, or setting index 0 throws.
        cbCompressionExt.SelectedIndex = 0
        cbProcessPriority.Text = "Normal"

        ' The list ends up with 91 entries: "(none)" at index 0, then the integers 1 to 90, so
        ' index i holds the number i.
        cbDelLogFileAfter.Items.Clear()
        cbDelLogFileAfter.Items.Add("(none)")
        For i As Integer = 1 To 90
            cbDelLogFileAfter.Items.Add(i)
        Next
        ' Setting Text to the first entry's string selects "(none)" as the default.
        cbDelLogFileAfter.Text = "(none)"

        rbIncremental.Checked = True
        chkAutoWatch.Checked = True

        ' With shutdown unchecked, the shutdown type box and the cancel option start disabled.
        chkShutdown.Checked = False
        cbShutdown.Text = "Suspend"
        cbShutdown.Enabled = False
        chkCancelShutdown.Enabled = False

        ' AddedItems is created on first use only, then emptied so a reopened form does not keep
        ' earlier entries.
        If IsNothing(AddedItems) Then
            AddedItems = New ArrayList()
        End If
        AddedItems.Clear()

        Dim sTaskData As String = ""
        ' Clearing the selected file here, before the check below, makes a new task skip
        ' ReadTaskFile even if a file was selected earlier.
        If bIsNewTask Then SELECTED_TASK_FILE = ""
        If SELECTED_TASK_FILE <> "" Then
            ' sTaskData receives whatever ReadTaskFile returns for the selected file; it stays
            ' empty for new tasks.
            sTaskData = ReadTaskFile(SELECTED_TASK_FILE)
        End If

        If bIsNewTask Then
            ' For a new task the output file format starts equal to the generated task name, e.g.
            ' both boxes show the same value from CreateFileName.
            txtTaskName.Text = CreateFileName()
            txtOutputFileFormat.Text = txtTaskName.Text
        End If

        ' Filling its parent lets the application data tree take all the space it is given.
        TreeViewAppData.Dock = DockStyle.Fill

        ' Runs after the size is set so the splitter handlers see the final window dimensions.
        FormResize()

        FadeIn(Me)

        ' Marks that the first opening is over, for code that checks bFirstAppOpen.
        bFirstAppOpen = False

        ' Reached only if nothing above throws; the wait cursor set at the start is restored here.
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Holds the window at 800x600 at least and fits the tree and the lists into their splitter
    ''' panels.
    ''' </summary>
    Private Sub FormResize()
        ' Any exception from resizing or the splitter handlers is swallowed, so layout failures
        ' never reach Load.
        Try
            If Me.Width < 800 Then Me.Width = 800
            If Me.Height < 600 Then Me.Height = 600
            ' Calling the SplitterMoved handlers directly reuses their layout code; they receive
            ' Nothing as event arguments, so they must not depend on e.
            SplitContainer_SplitterMoved(SplitContainer, Nothing)
            SplitContainerListView_SplitterMoved(SplitContainerListView, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Most surfaces get bar1.bmp: strips, tab pages and the panel stretch it, while buttons tile
    ''' it; the top tool strip panel uses ctrlback2r.bmp instead.
    ''' </summary>
    Private Sub SetBackgroungImages()

        MenuStrip.BackgroundImage = GetResourceFile("bar1.bmp")
        MenuStrip.BackgroundImageLayout = ImageLayout.Stretch

        ToolStripContainer.TopToolStripPanel.BackgroundImage = GetResourceFile("ctrlback2r.bmp")
        ToolStripContainer.TopToolStripPanel.BackgroundImageLayout = ImageLayout.Stretch

        TabPageBackupType.BackgroundImage = GetResourceFile("bar1.bmp")
        TabPageBackupType.BackgroundImageLayout = ImageLayout.Stretch



        TabPageCompression.BackgroundImage = GetResourceFile("bar1.bmp")
        TabPageCompression.BackgroundImageLayout = ImageLayout.Stretch

        TabPageSchedule.BackgroundImage = GetResourceFile("bar1.bmp")
        TabPageSchedule.BackgroundImageLayout = ImageLayout.Stretch

        TabPageTask.BackgroundImage = GetResourceFile("bar1.bmp")
        TabPageTask.BackgroundImageLayout = ImageLayout.Stretch

        TabPageTargetFolder.BackgroundImage = GetResourceFile("bar1.bmp")
        TabPageTargetFolder.BackgroundImageLayout = ImageLayout.Stretch

        TabPageExclusions.BackgroundImage = GetResourceFile("bar1.bmp")
        TabPageExclusions.BackgroundImageLayout = ImageLayout.Stretch

        TabPageAutoDelete.BackgroundImage = GetResourceFile("bar1.bmp")
        TabPageAutoDelete.BackgroundImageLayout = ImageLayout.Stretch

        TabPageLogFile.BackgroundImage = GetResourceFile("bar1.bmp")
        TabPageLogFile.BackgroundImageLayout = ImageLayout.Stretch

        TabPageShutdownOptions.BackgroundImage = GetResourceFile("bar1.bmp")
        TabPageShutdownOptions.BackgroundImageLayout = ImageLayout.Stretch

        PanelData2Backup.BackgroundImage = GetResourceFile("bar1.bmp")
        PanelData2Backup.BackgroundImageLayout = ImageLayout.Stretch

        StatusStrip.BackgroundImage = GetResourceFile("bar1.bmp")
        StatusStrip.BackgroundImageLayout = ImageLayout.Stretch

        ' Tile repeats the bitmap at its own size across the small buttons.
        btnAddDate.BackgroundImage = GetResourceFile("bar1.bmp")
        btnAddDate.BackgroundImageLayout = ImageLayout.Tile

        btnRemoveDate.BackgroundImage = GetResourceFile("bar1.bmp")
        btnRemoveDate.BackgroundImageLayout = ImageLayout.Tile

        btnSaveBrowse.BackgroundImage = GetResourceFile("bar1.bmp")
        btnSaveBrowse.BackgroundImageLayout = ImageLayout.Tile

        btnFTPSetup.BackgroundImage = GetResourceFile("bar1.bmp")
        btnFTPSetup.BackgroundImageLayout = ImageLayout.Tile

        btnSaveLogFilePath.BackgroundImage = GetResourceFile("bar1.bmp")
        btnSaveLogFilePath.BackgroundImageLayout = ImageLayout.Tile
    End Sub

    Public Sub ApplyLangExplorer1()

        Try

        Catch ex As Exception

        End Try

    End Sub


#End Region


End Class
