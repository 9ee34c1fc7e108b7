' Holds the program-wide state of the backup application in one module. This covers paths under
' the startup folder and the user's Documents folder, window sizes and list column widths, task
' and error-report settings, and the text separators used to split stored task data. Forms and
' other code read and change this state through the public properties, so a value set in one
' window is what every later reader gets. A few helpers act on that state: SetStartUpTask keeps
' the startup task list and the per-user Run registry value in step, RunBackupTask and
' SetBackupExecutionStatusBarInfo drive the one shared backup process window, and
' RaiseEventStopWatching lets other code raise the StopWatching event. Folder properties create
' their folder when read, so callers can write into the returned path at once.
Imports System.Deployment.Application
Imports System.Threading
Imports System.Data.OleDb
Imports System.XML
Imports System.ComponentModel
Imports System.Net.Mail
Imports System.IO
Imports Microsoft.Win32
Imports System.Reflection
Imports System.Management

Partial Module Module1

    Private sVersion As String = "Version " & My.Application.Info.Version.ToString
    ''' <summary>
    ''' LKEY returns this text unchanged.
    ''' </summary>
    Private valLKey As String = "LICENSE_KEY_LIST_PLACEHOLDER"

    Dim sRegApp As String = "Software\\Prgsb\\"
    Dim sRegKey As String = "Software\\Prgsb\\" + sVersion

    Dim sSBIDPath As String = "Software\\Prgsb\\SBID1.2\\"
    ''' <summary>
    ''' Starts as the local time at which the module was initialised, formatted by the current
    ''' culture. The SBIDVal setter may replace it later.
    ''' </summary>
    Dim sSBIDVal As String = Now.ToString

    Public Property SBIDVal() As String
        Get
            Return sSBIDVal
        End Get
        Set(ByVal value As String)
            sSBIDVal = value
        End Set
    End Property
    Public ReadOnly Property SBIDPath() As String
        Get
            Return sSBIDPath
        End Get
    End Property

    Public ReadOnly Property PROGRAM_VERSION() As String
        Get
            Return sVersion
        End Get
    End Property

    Public ReadOnly Property LKEY() As String
        Get
            Return valLKey
        End Get
    End Property
    Public ReadOnly Property REG_KEY() As String
        Get
            Return sRegKey
        End Get
    End Property

    Dim sCpuId As String = ""
    ''' <summary>
    ''' Each read calls GetProcessorID again instead of returning a stored value.
    ''' </summary>
    Public ReadOnly Property CpuId() As String
        Get
            Return GetProcessorID()
        End Get
    End Property


    ''' <summary>
    ''' Starts False and changes only through IsAppRegistered.
    ''' </summary>
    Dim bIsAppRegistered As Boolean = False

    Dim bEditTaskModified As Boolean = False

    ''' <summary>
    ''' The settings file and the recent lists and recent tasks files live beside the executable.
    ''' Tasks, logs and the restore log live under the user's Documents folder.
    ''' </summary>
    Dim sSETTINGS_FILE As String = Application.StartupPath + "\Settings.ini"

    Dim iFORM_WIDTH As Integer = 250
    Dim iFORM_HEIGHT As Integer = 400
    Dim iFORM_TOP As Integer = 10
    Dim iFORM_LEFT As Integer = 20
    Dim sSAVE_PATH As String = ""

    Dim iCOL_TASKNAMES As Integer = 150
    Dim iCOL_SCHEDULED As Integer = 200
    Dim iCOL_ENABLED As Integer = 100
    Dim iCOL_OUTPUT_DIR As Integer = 300
    Dim iCOL_LAST_RUN_TIME As Integer = 200
    Dim iCOL_PATHNAMES As Integer = 600

    Dim bEDITING_TASK As Boolean = False

    ''' <summary>
    ''' These folders are created only when read through SaveTasksDir and SaveLogsDir, not at
    ''' start-up.
    ''' </summary>
    Dim sSaveTasksDir As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\ServerBackup\MyTasks"
    Dim sSaveLogsDir As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\ServerBackup\Logs"
    Dim sRecentLists As String = Application.StartupPath + "\recentlists"
    Dim sRecentTasks As String = Application.StartupPath + "\recenttasks"

    Dim bExitAppClicked As Boolean = False

    ''' <summary>
    ''' Shared schedule collection, exposed through objSchedules. Its setter replaces the whole
    ''' object, so every later reader sees the new one.
    ''' </summary>
    Dim oSchedules As New Schedules

    Dim sTrdErrorReportMsg As String = ""
    Dim bTrdErrorReportShowDialog As Boolean = True
    Dim sFileToCheckSize As String = ""

    Dim bAddOrRemove As Boolean = False

    Dim iCOL_WATCH_DIR As Integer = 470
    Dim iCOL_WATCH_NAME As Integer = 300
    Dim iCOL_WATCH_TYPE As Integer = 100
    Dim iCOL_WATCH_ACTION As Integer = 150
    Dim iCOL_WATCH_SIZE As Integer = 150
    Dim iCOL_WATCH_DATE As Integer = 150

    ''' <summary>
    ''' List indexes start at 0, so -1 means that no row is selected. iRUNNING_TASK_LIST_INDEX below
    ''' starts the same way.
    ''' </summary>
    Dim iSELECTED_TASK_INDEX As Integer = -1
    Dim sTASK_NAME As String = ""

    Dim iFORM_EXPLORER_WIDTH As Integer = 1000
    Dim iFORM_EXPLORER_HEIGHT As Integer = 600
    Dim iFORM_EXPLORER_TOP As Integer = 10
    Dim iFORM_EXPLORER_LEFT As Integer = 20

    Dim iEXPLORER_COL_NAME As Integer = 150
    Dim iEXPLORER_COL_SIZE As Integer = 200
    Dim iEXPLORER_COL_EXTENSION As Integer = 100
    Dim iEXPLORER_COL_DATE_MODIFIED As Integer = 200

    Dim iLOG_INFO_WIDTH As Integer = 800
    Dim iLOG_INFO_HEIGHT As Integer = 600


    Dim iRESTORE_WIDTH As Integer = 800
    Dim iRESTORE_HEIGHT As Integer = 500
    ''' <summary>
    ''' Starts at 0 and changes only through RestoreFormCount.
    ''' </summary>
    Dim iRestoreFormCount As Integer = 0

    Dim iBACKUP_PROCESS_WIDTH As Integer = 800
    Dim iBACKUP_PROCESS_HEIGHT As Integer = 200

    Dim iHISTORY_WIDTH As Integer = 800
    Dim iHISTORY_HEIGHT As Integer = 500

    Dim sRestoreLogPath As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\ServerBackup\restorelog"
    ''' <summary>
    ''' Upper bounds on how many entries the recent lists and recent tasks keep. Both can be changed
    ''' through their properties.
    ''' </summary>
    Dim iRecentListsMax As Integer = 10
    Dim iRecentTasksMax As Integer = 10

    ''' <summary>
    ''' By default error reports are sent without a warning first, and sending them by email is off,
    ''' with an empty address list.
    ''' </summary>
    Dim bSendErrorReport As Boolean = True
    Dim bWarnBeforeSendingError As Boolean = False

    Dim bSendError2Email As Boolean = False
    Dim sSendError2EmailAddresses As String = ""

    Dim sLanguages As String = ""
    Dim sSelectedLangCode As String = ""

    ''' <summary>
    ''' Task file names, each followed by DELIMITER. SetStartUpTask adds and removes entries here.
    ''' </summary>
    Dim sSTARTUP_ITEMS As String = ""
    Dim bRUN_APP_AT_SYSTEM_STARTUP As Boolean = False
    ''' <summary>
    ''' Command-line switch that SetStartUpTask writes into the Run value, wrapped in double quotes.
    ''' </summary>
    Public Const RUN_STARTUP_ITEMS As String = "-runstartupitems"
    Dim bRUN_ADDED_TASKS_CLICKED As Boolean = False

    Dim arAddedItems As New ArrayList
    Dim arAutoWatch As ArrayList

    ''' <summary>
    ''' Indexes into the SubItems of a task row in the task list. RunBackupTask reads the task GUID
    ''' at COL_GUID_NUM (40). Changing one of these moves where that field is read, so every reader
    ''' must use the same numbers.
    ''' </summary>
    Public Const COL_LAST_RUN_TIME_NUM As Integer = 6
    Public Const COL_PATHNAME_NUM As Integer = 10
    Public Const COL_TREE_ITEMS_NUM As Integer = 39
    Public Const COL_GUID_NUM As Integer = 40
    Public Const COL_MONITOR_DATA_NUM As Integer = 43
    Public Const COL_RETRY_NUM As Integer = 48
    Public Const COL_RETRY_EVERY_NUM As Integer = 49
    Public Const COL_FIRST_BACKUP_FILE_NUM As Integer = 50

    ''' <summary>
    ''' Separators for task data that is flattened into strings. SetStartUpTask ends each startup
    ''' item with DELIMITER, so "a.tsk" is stored as "a.tsk*@!*".
    ''' </summary>
    Public Const DELIMITER As String = "*@!*"
    Public Const DELIMITER_FILES As String = "!$)($!"
    Public Const DELIMITER_TASK_COLUMNS As String = "@!*!@"
    Public Const DELIMITER_TREE_PATHS As String = "#@$@#"
    Public Const DELIMITER_STARTUP_FILE_ITEMS As String = "-$-"
    Public Const DELIMITER_INITIAL_DIR As String = "*INITIAL_DIR*"
    Public Const DELIMITER_BACKUP_TYPE As String = "*BACKUP_TYPE*"
    ''' <summary>
    ''' Outcome texts of a backup run.
    ''' </summary>
    Public Const SUCCESS As String = "Success"
    Public Const FINISHED_WITH_ERRORS As String = "Success with errors"
    Public Const CANCELED As String = "Canceled by user"
    Public Const FAILED As String = "Failed"

    Public Const COMPANY_NAME As String = "ExampleSoftware"
    Public Const PROGRAM_NAME As String = "ServerBackup"
    Public Const COMPANY_WEBSITE As String = "- www.examplesoftware.example"
    Public Const COMPANY_MAIL_SERVER As String = "smtpout.europe.secureserver.net"

    Public Const CtrlMask As Integer = 8

    Dim iThreadNum As Integer = 0

    Dim iThreadProgressMax As Integer = 10
    Dim iRUNNING_TASK_LIST_INDEX As Integer = -1

    Dim bIsBackupRunning As Boolean = False
    ''' <summary>
    ''' Holds the GUIDs of the tasks that are running. RunBackupTask checks a task's GUID here so
    ''' that a task already in the list is not started a second time.
    ''' </summary>
    Dim arrayRunningTasks As New ArrayList

    Dim objListWatcherPreviousItem As ListViewItem

    Dim bRetry As Boolean = False
    ''' <summary>
    ''' Interval kept as display text such as "30 Minutes", not as a number.
    ''' </summary>
    Dim sRetryEvery As String = "30 Minutes"

    ''' <summary>
    ''' Backup kinds, stored as text.
    ''' </summary>
    Public Const BACKUPTYPE_FULL As String = "Full"
    Public Const BACKUPTYPE_INCREMENTAL As String = "Incremental"
    Public Const BACKUPTYPE_DIFFERENTIAL As String = "Differential"
    Public Const BACKUPTYPE_COPY As String = "Copy"
    Public Const BACKUPTYPE_COMPRESSION As String = "Compression"

    Dim sBackupFileNames As String
    Dim sLastBackupDate As String

    Dim trdErrorReport As Thread
    Dim sSELECTED_TASK_FILE As String
    ''' <summary>
    ''' The one backup process window shared by all runs. It stays Nothing until RunBackupTask first
    ''' opens it.
    ''' </summary>
    Public startBackup As backupexecution

    Dim sRUNNING_SCHEDULE As String
    Dim objNotifyIcon As NotifyIcon

    Public Event StopLoadingWatchedData()
    ''' <summary>
    ''' Every AutoWatch stops its file system watchers on this event.
    ''' </summary>
    Public Event StopWatching()

    ''' <summary>
    ''' Windows wininet function, bound to its ANSI entry point, so string arguments are passed as
    ''' ANSI text.
    ''' </summary>
    Private Declare Ansi Function InternetCheckConnection Lib "wininet.dll" Alias "InternetCheckConnectionA" (ByVal lpszUrl As String, ByVal dwFlags As Long, ByVal dwReserved As Long) As Boolean

    ''' <summary>
    ''' Built from the startup folder on every read. Nothing is created at this path here.
    ''' </summary>
    Public ReadOnly Property LOG_FILES_PATHS_KEEPER() As String
        Get
            Return Application.StartupPath & "\lfpk"
        End Get
    End Property

    Public Property LOG_INFO_WIDTH() As Integer
        Get
            Return iLOG_INFO_WIDTH
        End Get
        Set(ByVal value As Integer)
            iLOG_INFO_WIDTH = value
        End Set
    End Property

    Public Property LOG_INFO_HEIGHT() As Integer
        Get
            Return iLOG_INFO_HEIGHT
        End Get
        Set(ByVal value As Integer)
            iLOG_INFO_HEIGHT = value
        End Set
    End Property

    Public Property RESTORE_WIDTH() As Integer
        Get
            Return iRESTORE_WIDTH
        End Get
        Set(ByVal value As Integer)
            iRESTORE_WIDTH = value
        End Set
    End Property

    Public Property RESTORE_HEIGHT() As Integer
        Get
            Return iRESTORE_HEIGHT
        End Get
        Set(ByVal value As Integer)
            iRESTORE_HEIGHT = value
        End Set
    End Property

    Public Property RestoreFormCount() As Integer
        Get
            Return iRestoreFormCount
        End Get
        Set(ByVal value As Integer)
            iRestoreFormCount = value
        End Set
    End Property

    Public Property BACKUP_PROCESS_WIDTH() As Integer
        Get
            Return iBACKUP_PROCESS_WIDTH
        End Get
        Set(ByVal value As Integer)
            iBACKUP_PROCESS_WIDTH = value
        End Set
    End Property

    Public Property BACKUP_PROCESS_HEIGHT() As Integer
        Get
            Return iBACKUP_PROCESS_HEIGHT
        End Get
        Set(ByVal value As Integer)
            iBACKUP_PROCESS_HEIGHT = value
        End Set
    End Property

    Public Property HISTORY_WIDTH() As Integer
        Get
            Return iHISTORY_WIDTH
        End Get
        Set(ByVal value As Integer)
            iHISTORY_WIDTH = value
        End Set
    End Property

    Public Property HISTORY_HEIGHT() As Integer
        Get
            Return iHISTORY_HEIGHT
        End Get
        Set(ByVal value As Integer)
            iHISTORY_HEIGHT = value
        End Set
    End Property

    Public Property objSchedules() As Schedules
        Get
            Return oSchedules
        End Get
        Set(ByVal value As Schedules)
            oSchedules = value
        End Set
    End Property

    Public ReadOnly Property SaveLogsDir() As String
        Get
            ' Creates the logs folder when it is missing, so callers can write into the returned
            ' path without checking first.
            If Not Directory.Exists(sSaveLogsDir) Then
                Directory.CreateDirectory(sSaveLogsDir)
            End If
            Return sSaveLogsDir
        End Get
    End Property

    Public ReadOnly Property SaveTasksDir() As String
        Get
            ' Same create-on-read rule, for the tasks folder.
            If Not Directory.Exists(sSaveTasksDir) Then
                Directory.CreateDirectory(sSaveTasksDir)
            End If
            Return sSaveTasksDir
        End Get
    End Property

    Public Property RestoreLogPath() As String
        Get
            Return sRestoreLogPath
        End Get
        Set(ByVal value As String)
            sRestoreLogPath = value
        End Set
    End Property

    Public Property RecentListsMax() As Integer
        Get
            Return iRecentListsMax
        End Get
        Set(ByVal value As Integer)
            iRecentListsMax = value
        End Set
    End Property

    Public Property RecentTasksMax() As Integer
        Get
            Return iRecentTasksMax
        End Get
        Set(ByVal value As Integer)
            iRecentTasksMax = value
        End Set
    End Property

    Public Property SendErrorReport() As Boolean
        Get
            Return bSendErrorReport
        End Get
        Set(ByVal value As Boolean)
            bSendErrorReport = value
        End Set
    End Property

    Public Property WarnBeforeSendingError() As Boolean
        Get
            Return bWarnBeforeSendingError
        End Get
        Set(ByVal value As Boolean)
            bWarnBeforeSendingError = value
        End Set
    End Property

    Public Property SendError2Email() As Boolean
        Get
            Return bSendError2Email
        End Get
        Set(ByVal value As Boolean)
            bSendError2Email = value
        End Set
    End Property

    Public Property SendError2EmailAddresses() As String
        Get
            Return sSendError2EmailAddresses
        End Get
        Set(ByVal value As String)
            sSendError2EmailAddresses = value
        End Set
    End Property

    Public Property Languages() As String
        Get
            Return sLanguages
        End Get
        Set(ByVal value As String)
            sLanguages = value
        End Set
    End Property

    Public Property SelectedLangCode() As String
        Get
            Return sSelectedLangCode
        End Get
        Set(ByVal value As String)
            sSelectedLangCode = value
        End Set
    End Property

    Public Property STARTUP_ITEMS() As String
        Get
            Return sSTARTUP_ITEMS
        End Get
        Set(ByVal value As String)
            sSTARTUP_ITEMS = value
        End Set
    End Property

    Public Property RUN_APP_AT_SYSTEM_STARTUP() As Boolean
        Get
            Return bRUN_APP_AT_SYSTEM_STARTUP
        End Get
        Set(ByVal value As Boolean)
            bRUN_APP_AT_SYSTEM_STARTUP = value
        End Set
    End Property

    Public Property FileToCheckSize() As String
        Get
            Return sFileToCheckSize
        End Get
        Set(ByVal value As String)
            sFileToCheckSize = value
        End Set
    End Property

    Public Property AddOrRemove() As Boolean
        Get
            Return bAddOrRemove
        End Get
        Set(ByVal value As Boolean)
            bAddOrRemove = value
        End Set
    End Property


    Public Property COL_WATCH_DIR() As Integer
        Get
            Return iCOL_WATCH_DIR
        End Get
        Set(ByVal value As Integer)
            iCOL_WATCH_DIR = value
        End Set
    End Property

    Public Property COL_WATCH_NAME() As Integer
        Get
            Return iCOL_WATCH_NAME
        End Get
        Set(ByVal value As Integer)
            iCOL_WATCH_NAME = value
        End Set
    End Property

    Public Property COL_WATCH_TYPE() As Integer
        Get
            Return iCOL_WATCH_TYPE
        End Get
        Set(ByVal value As Integer)
            iCOL_WATCH_TYPE = value
        End Set
    End Property

    Public Property COL_WATCH_ACTION() As Integer
        Get
            Return iCOL_WATCH_ACTION
        End Get
        Set(ByVal value As Integer)
            iCOL_WATCH_ACTION = value
        End Set
    End Property

    Public Property COL_WATCH_SIZE() As Integer
        Get
            Return iCOL_WATCH_SIZE
        End Get
        Set(ByVal value As Integer)
            iCOL_WATCH_SIZE = value
        End Set
    End Property

    Public Property COL_WATCH_DATE() As Integer
        Get
            Return iCOL_WATCH_DATE
        End Get
        Set(ByVal value As Integer)
            iCOL_WATCH_DATE = value
        End Set
    End Property

    Public Property FORM_EXPLORER_WIDTH() As Integer
        Get
            Return iFORM_EXPLORER_WIDTH
        End Get
        Set(ByVal value As Integer)
            iFORM_EXPLORER_WIDTH = value
        End Set
    End Property

    Public Property FORM_EXPLORER_HEIGHT() As Integer
        Get
            Return iFORM_EXPLORER_HEIGHT
        End Get
        Set(ByVal value As Integer)
            iFORM_EXPLORER_HEIGHT = value
        End Set
    End Property

    Public Property FORM_EXPLORER_TOP() As Integer
        Get
            Return iFORM_EXPLORER_TOP
        End Get
        Set(ByVal value As Integer)
            iFORM_EXPLORER_TOP = value
        End Set
    End Property

    Public Property FORM_EXPLORER_LEFT() As Integer
        Get
            Return iFORM_EXPLORER_LEFT
        End Get
        Set(ByVal value As Integer)
            iFORM_EXPLORER_LEFT = value
        End Set
    End Property

    Public Property EXPLORER_COL_NAME() As Integer
        Get
            Return iEXPLORER_COL_NAME
        End Get
        Set(ByVal value As Integer)
            iEXPLORER_COL_NAME = value
        End Set
    End Property

    Public Property EXPLORER_COL_SIZE() As Integer
        Get
            Return iEXPLORER_COL_SIZE
        End Get
        Set(ByVal value As Integer)
            iEXPLORER_COL_SIZE = value
        End Set
    End Property

    Public Property EXPLORER_COL_EXTENSION() As Integer
        Get
            Return iEXPLORER_COL_EXTENSION
        End Get
        Set(ByVal value As Integer)
            iEXPLORER_COL_EXTENSION = value
        End Set
    End Property

    Public Property EXPLORER_COL_DATE_MODIFIED() As Integer
        Get
            Return iEXPLORER_COL_DATE_MODIFIED
        End Get
        Set(ByVal value As Integer)
            iEXPLORER_COL_DATE_MODIFIED = value
        End Set
    End Property

    Public Property AddedItems() As ArrayList
        Get
            Return arAddedItems
        End Get
        Set(ByVal value As ArrayList)
            arAddedItems = value
        End Set
    End Property

    Public Property RunningTasks() As ArrayList
        Get
            Return arrayRunningTasks
        End Get
        Set(ByVal value As ArrayList)
            arrayRunningTasks = value
        End Set
    End Property

    Public Property IsBackupRunning() As Boolean
        Get
            Return bIsBackupRunning
        End Get
        Set(ByVal value As Boolean)
            bIsBackupRunning = value
        End Set
    End Property

    Public Property RUNNING_TASK_LIST_INDEX() As Integer
        Get
            Return iRUNNING_TASK_LIST_INDEX
        End Get
        Set(ByVal value As Integer)
            iRUNNING_TASK_LIST_INDEX = value
        End Set
    End Property

    Public Property RUN_ADDED_TASKS_CLICKED() As Boolean
        Get
            Return bRUN_ADDED_TASKS_CLICKED
        End Get
        Set(ByVal value As Boolean)
            bRUN_ADDED_TASKS_CLICKED = value
        End Set
    End Property

    Public Property ThreadNum() As Integer
        Get
            Return iThreadNum
        End Get
        Set(ByVal value As Integer)
            iThreadNum = value
        End Set
    End Property

    Public Property Retry() As Boolean
        Get
            Return bRetry
        End Get
        Set(ByVal value As Boolean)
            bRetry = value
        End Set
    End Property

    Public Property RetryEvery() As String
        Get
            Return sRetryEvery
        End Get
        Set(ByVal value As String)
            sRetryEvery = value
        End Set
    End Property

    Public Property SELECTED_TASK_FILE() As String
        Get
            Return sSELECTED_TASK_FILE
        End Get
        Set(ByVal value As String)
            sSELECTED_TASK_FILE = value
        End Set
    End Property

    Public Property SELECTED_TASK_INDEX() As Integer
        Get
            Return iSELECTED_TASK_INDEX
        End Get
        Set(ByVal value As Integer)
            iSELECTED_TASK_INDEX = value
        End Set
    End Property

    Public Property TASK_NAME() As String
        Get
            Return sTASK_NAME
        End Get
        Set(ByVal value As String)
            sTASK_NAME = value
        End Set
    End Property

    Public Property EDITING_TASK() As Boolean
        Get
            Return bEDITING_TASK
        End Get
        Set(ByVal value As Boolean)
            bEDITING_TASK = value
        End Set
    End Property

    Public Property EditTaskModified() As Boolean
        Get
            Return bEditTaskModified
        End Get
        Set(ByVal value As Boolean)
            bEditTaskModified = value
        End Set
    End Property

    Public Property ExitAppClicked() As Boolean
        Get
            Return bExitAppClicked
        End Get
        Set(ByVal value As Boolean)
            bExitAppClicked = value
        End Set
    End Property

    Public Property IsAppRegistered() As Boolean
        Get
            Return bIsAppRegistered
        End Get
        Set(ByVal value As Boolean)
            bIsAppRegistered = value
        End Set
    End Property

    Public Property NotifyIconObject() As NotifyIcon
        Get
            Return objNotifyIcon
        End Get
        Set(ByVal value As NotifyIcon)
            objNotifyIcon = value
        End Set
    End Property

    Public Property SETTINGS_FILE() As String
        Get
            Return sSETTINGS_FILE
        End Get
        Set(ByVal value As String)
            sSETTINGS_FILE = value
        End Set
    End Property

    Public Property RecentLists() As String
        Get
            Return sRecentLists
        End Get
        Set(ByVal value As String)
            sRecentLists = value
        End Set
    End Property

    Public Property RecentTasks() As String
        Get
            Return sRecentTasks
        End Get
        Set(ByVal value As String)
            sRecentTasks = value
        End Set
    End Property

    Public Property LastBackupDate() As String
        Get
            Return sLastBackupDate
        End Get
        Set(ByVal value As String)
            sLastBackupDate = value
        End Set
    End Property

    Public Property BackupFileNames() As String
        Get
            Return sBackupFileNames
        End Get
        Set(ByVal value As String)
            sBackupFileNames = value
        End Set
    End Property

    ''' <summary>
    ''' Created on first read, like the folders below.
    ''' </summary>
    Public Property ArrayAutoWatch() As ArrayList
        Get
            If IsNothing(arAutoWatch) Then arAutoWatch = New ArrayList
            Return arAutoWatch
        End Get
        Set(ByVal value As ArrayList)
            arAutoWatch = value
        End Set
    End Property

    ''' <summary>
    ''' Change monitor XML files, one per task GUID. Created on read when missing, as SaveLogsDir.
    ''' </summary>
    Public ReadOnly Property XMLDirPath() As String
        Get
            Dim sDir As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\ServerBackup\XMLData"
            If Not Directory.Exists(sDir) Then
                Directory.CreateDirectory(sDir)
            End If
            Return sDir
        End Get
    End Property

    ''' <summary>
    ''' .dat records of the backed up files, one per task GUID. Created on read when missing.
    ''' </summary>
    Public ReadOnly Property DATFilesPaths() As String
        Get
            Dim sDir As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\ServerBackup\DATFiles"
            If Not Directory.Exists(sDir) Then
                Directory.CreateDirectory(sDir)
            End If
            Return sDir
        End Get
    End Property

    ''' <summary>
    ''' Returns the path only. The file is neither created nor checked here.
    ''' </summary>
    Public ReadOnly Property BAT_FILE() As String
        Get
            Return Application.StartupPath & "\startup.bat"
        End Get
    End Property

    ''' <summary>
    ''' Value name of this program under the HKCU Run key.
    ''' </summary>
    Public ReadOnly Property REG_ASSEMBLY_NAME() As String
        Get
            Return My.Application.Info.AssemblyName
        End Get
    End Property

    ''' <summary>
    ''' Delegate types for calls that set or get a named property on a control, or read one ListView
    ''' subitem's text by item and subitem index. A call in this shape can be passed to
    ''' Control.Invoke.
    ''' </summary>
    Public Delegate Sub SetControlValueCallback(ByVal oControl As Control, ByVal propName As String, ByVal propValue As Object)
    Public Delegate Function GetControlValueCallback(ByVal oControl As Control, ByVal propName As String) As Object
    Public Delegate Function GetListViewItemValueCallback(ByVal oControl As Control, ByVal iItem As Integer, ByVal iSubItem As Integer) As String

    Sub FadeIn(ByVal f As Form)
        ' Hidden first, so the form does not flash at full opacity before the first step.
        f.Visible = False
        Dim bShownFirstTime As Boolean = True
        ' Opacity rises in tenths with a 15 ms pause at each step, about 150 ms in all. The
        ' calling thread is blocked for the whole fade.
        For i = 0.1 To 1 Step 0.1
            f.Opacity = i
            ' Visible is set only once, after the first opacity value has been applied.
            If bShownFirstTime Then f.Visible = True
            bShownFirstTime = False
            Thread.Sleep(15)
        Next
    End Sub
    Sub FadeOut(ByVal f As Form)
        ' Reverse of FadeIn, from full opacity down to 0. Visible is left as it is.
        For i As Double = 1 To 0 Step -0.1
            f.Opacity = i
            Thread.Sleep(15)
        Next
    End Sub

    Public Function GetResourceFile(ByVal sImageName As String) As Image
        Dim bmp As Bitmap
        ' Embedded resources are named "<assembly name>.<resource name>". For example, image
        ' "logo.png" in assembly "App" is looked up as "App.logo.png".
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()
        Dim sAsmName As String = asm.GetName().Name.ToString()
        Dim stream As Stream = Nothing
        bmp = Nothing
        stream = asm.GetManifestResourceStream(sAsmName & "." & sImageName)
        ' A name with no matching resource returns Nothing instead of throwing, so callers must
        ' check the result.
        If stream IsNot Nothing Then
            bmp = New Bitmap(stream)
            stream.Close()
            stream.Dispose()
            stream = Nothing
        End If
        Return bmp
    End Function

    Public Sub SetStartUpTask(ByVal sTaskFile As String, ByVal bSet As Boolean)
        ' Full path of the running executable, which becomes the command in the Run value.
        Dim sAppPath As String = Application.StartupPath & "\" & My.Application.Info.AssemblyName & ".exe"
        Dim sArgs As String
        ' CreateSubKey opens the per-user Run key, creating it when it is absent. The current
        ' value for this program is read before any change.
        Dim sRunValue As String = CStr(My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run").GetValue(REG_ASSEMBLY_NAME))
        ' Switch text with its quotes, which the removal branch below also strips back out of the
        ' Run value.
        sArgs = """" & RUN_STARTUP_ITEMS & """"
        If bSet Then
            ' Adding: the task file and DELIMITER are appended only when the file's text is not
            ' found yet, so adding the same file twice keeps one entry. For example, "" plus
            ' "a.tsk" gives "a.tsk*@!*".
            sSTARTUP_ITEMS = Trim(sSTARTUP_ITEMS)
            If InStr(sSTARTUP_ITEMS, sTaskFile) <= 0 Then
                sSTARTUP_ITEMS = sSTARTUP_ITEMS & sTaskFile & DELIMITER
            End If
            ' Settings are written before the registry, in both this branch and the removal
            ' branches.
            WriteSettings()
            ' Any existing Run value is replaced by the executable path plus the quoted switch, so
            ' at logon the program starts and runs its startup items.
            sRunValue = sAppPath & " " & sArgs
            My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True).SetValue(REG_ASSEMBLY_NAME, sRunValue, RegistryValueKind.String)
            Return
        End If
        ' Removing while the program itself must still start with Windows: only the switch is
        ' taken off once no items remain.
        If bRUN_APP_AT_SYSTEM_STARTUP Then
            sSTARTUP_ITEMS = Trim(sSTARTUP_ITEMS)
            ' Removes the exact "file + DELIMITER" entry. For example, "a.tsk*@!*b.tsk*@!*"
            ' without b.tsk leaves "a.tsk*@!*".
            sSTARTUP_ITEMS = sSTARTUP_ITEMS.Replace(sTaskFile & DELIMITER, "")
            If sSTARTUP_ITEMS = "" Then
                ' Last item removed: the quoted switch is cut out of the current Run value and the
                ' rest is trimmed. This leaves the plain executable command, so the program still
                ' starts but runs no items.
                sRunValue = sRunValue.Replace(sArgs, "")
                sRunValue = Trim(sRunValue)
            Else
                ' Other items remain, so the Run value is written again with the switch.
                sRunValue = sAppPath & " " & sArgs
            End If
            WriteSettings()
            My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True).SetValue(REG_ASSEMBLY_NAME, sRunValue, RegistryValueKind.String)
        Else
            ' The program is not set to start with Windows, so a Run value is kept only while
            ' startup items remain.
            sSTARTUP_ITEMS = Trim(sSTARTUP_ITEMS)
            sSTARTUP_ITEMS = sSTARTUP_ITEMS.Replace(sTaskFile & DELIMITER, "")
            If sSTARTUP_ITEMS = "" Then
                ' With no items left, the value is written as an empty string rather than deleted.
                sRunValue = ""
            Else
                sRunValue = sAppPath & " " & sArgs
            End If
            WriteSettings()
            My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True).SetValue(REG_ASSEMBLY_NAME, sRunValue, RegistryValueKind.String)
        End If
    End Sub

    ''' <summary>
    ''' True (with a warning) when the path lies on a CD-ROM drive, where nothing can be saved.
    ''' </summary>
    Public Function IsSet2Save2CDRomDrive(ByVal sPath As String) As Boolean
        Try
            ' Only the root of the path is tested. For example, "D:\Backups\x" is judged by "D:\".
            ' Any exception, such as one from a malformed path, is caught and the method returns
            ' False.
            If GetDriveType(Path.GetPathRoot(sPath)) = DriveType.CDRom Then
                MsgBox("Cannot save to a CD-ROM drive!", MsgBoxStyle.Exclamation, PROGRAM_NAME)
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Runs the task of the list row iIndex in the backup process window, opening the window
    ''' when it is not open yet. A task already running is not started again.
    ''' </summary>
    Public Sub RunBackupTask(ByVal iIndex As Integer)
        Try
            ' The task is identified by the GUID in its row, so the running check compares GUIDs
            ' rather than row numbers.
            Dim sGuid As String = Form1.lvTasks.Items(iIndex).SubItems(COL_GUID_NUM).Text
            ' ArrayList.Contains compares strings by value, so a GUID equal to one in RunningTasks
            ' ends the call. Nothing is added to RunningTasks here.
            If RunningTasks.Contains(sGuid) = True Then Exit Sub

            ' Marks this as a single-task run and records the row before either branch runs.
            RUN_ADDED_TASKS_CLICKED = False
            RUNNING_TASK_LIST_INDEX = iIndex
            ' First run: the shared window is created at the saved size and shown. Unlike
            ' StartNewBackupProcess below, it is not given the row directly, only through
            ' RUNNING_TASK_LIST_INDEX.
            If IsNothing(startBackup) Then
                startBackup = New backupexecution
                startBackup.Width = BACKUP_PROCESS_WIDTH
                startBackup.Height = BACKUP_PROCESS_HEIGHT
                startBackup.Show()
            Else
                ' The window already exists, so the row is handed to it directly.
                startBackup.StartNewBackupProcess(iIndex)
            End If
            ' Enabled only after a start succeeded. An out-of-range index or any other exception
            ' skips this line and is swallowed.
            Form1.BackupProcessToolStripMenuItem.Enabled = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows in the backup process window how many tasks it holds and how many have ended.
    ''' </summary>
    Public Sub SetBackupExecutionStatusBarInfo()
        Try
            ' With no window there is nothing to report.
            If IsNothing(startBackup) Then Exit Sub
            Dim iTotal As Integer = 0
            Dim iFinished As Integer = 0
            ' Only BackupProcessControl children of Panel1 are counted; other controls there are
            ' skipped.
            For Each ctrl As Control In startBackup.Panel1.Controls
                If TypeOf ctrl Is BackupProcessControl Then
                    iTotal += 1
                    If DirectCast(ctrl, BackupProcessControl).BACKUP_STATE = BackupProcessControl.CURRENT_BACKUP_STATE.ENDED Then iFinished += 1
                End If
            Next
            ' For example, three process controls with one in the ENDED state show "Total Tasks :
            ' 3 , Finished : 1".
            startBackup.ToolStripStatusLabelBackupsInfo.Text = "     Total Tasks : " & iTotal & " , Finished : " & iFinished
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Visual Basic lets only the declaring module raise its events, so other code calls this
    ''' method to signal StopWatching.
    ''' </summary>
    Public Sub RaiseEventStopWatching()
        RaiseEvent StopWatching()
    End Sub

End Module
