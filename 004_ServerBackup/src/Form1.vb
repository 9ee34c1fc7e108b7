' Declares the main window's controls and the state it keeps. The controls are toolbar buttons,
' menu items, task-setting list columns, timers, a status strip with a progress bar, an export
' save dialog and the lvWatcher list with its columns. The shell32 and user32 imports and the
' SHGFI constants support shell icon lookup for file paths, with ImageListFilePaths as the image
' list for file-path icons. Handlers in the other parts of this partial class bind to these
' WithEvents fields, and the Designer creates the objects in InitializeComponent.
Imports ExpTreeLib
Imports System.Threading
Imports System.Management
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods elsewhere in this partial class attach to these controls with
    ''' Handles clauses. Replacing one of these fields at run time moves those handlers to the new
    ''' object.
    ''' </summary>
    Friend WithEvents ToolStripButtonRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ColumnHeaderNum As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ListView matches subitems to column headers by position in its Columns collection.
    ''' Reordering these COL_ headers in the Designer therefore changes which task value appears
    ''' under each heading, unless the code that fills the subitems is changed to match.
    ''' </summary>
    Friend WithEvents COL_EXCLUDE_FILES As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowAllToolStripMenuItemShowAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BackupProcessToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenedFormsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents COL_PROCESS_PRIORITY As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_SHUTDOWN_PC_ENABLED As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_SHUTDOWN_ACTION As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_ON_ERRORS_CANCEL_SHUTDOWN As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_WAKE_UP As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_RUN_AT_SYSTEM_STARTUP As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RestoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonRunTaskNow As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRunAllNow As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRestoreBackup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonViewLog As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents COL_BACKUP_UNDER_TASK_NAME As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_GUID As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents RestoreByHistoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonRestoreByHistory As System.Windows.Forms.ToolStripButton
    Friend WithEvents ColumnHeaderEndTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_REPLACE_EXISTING_FILE_ACTION As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripButton2StepBackup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StepBackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' These are Windows Forms timers, so their Tick events run on the UI thread. Tick handlers can
    ''' update controls directly, but a long handler freezes the window until it returns.
    ''' </summary>
    Friend WithEvents TimerCheck30DayTrial As System.Windows.Forms.Timer
    Friend WithEvents TimerReloadTasks As System.Windows.Forms.Timer
    Friend WithEvents ToolStripTxtNotRegistered As System.Windows.Forms.ToolStripTextBox
    ''' <summary>
    ''' Holds the icons shown next to file paths. An ImageList keeps its own copies of added images,
    ''' so icon handles obtained from the shell can be released after they are added.
    ''' </summary>
    Friend WithEvents ImageListFilePaths As System.Windows.Forms.ImageList
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelCountItems As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ContextMenuStripAutoWatch As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ReloadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Has its own ContextMenuStripAutoWatch, with reload and clear items.
    ''' ToolStripStatusLabelCountItems is a status strip label named for an item count.
    ''' </summary>
    Friend WithEvents lvWatcher As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderDirectoryName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderAction As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_BACKUP_TYPE As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_AUTOWATCH As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_LAST_BACKUP_FILE As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_TASK_DESCR As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_LAST_BACKUP_TYPE As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_TASK_TYPE As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_RETRY As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_RETRY_EVERY As System.Windows.Forms.ColumnHeader
    Friend WithEvents COL_FIRST_BACKUP_FILE As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportToFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Backs the export-to-file menu item. ShowDialog returns DialogResult.OK only when the user
    ''' confirms a file name, so export code should check that result before writing.
    ''' </summary>
    Friend WithEvents SaveFileDialogExport2File As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TimerRegisterAlert As System.Windows.Forms.Timer

#Region " VARIOUS VARIABLES AND DECLARATIONS  "

    ''' <summary>
    ''' These are SHGetFileInfo uFlags bits and are combined with Or. For example, SHGFI_ICON Or
    ''' SHGFI_SMALLICON is &amp;H100 Or &amp;H1 = &amp;H101, which asks for a small icon handle.
    ''' SHGFI_LARGEICON is zero, so a large icon is what you get whenever the small bit is left out.
    ''' </summary>
    Private Const SHGFI_ICON As Integer = &H100
    Private Const SHGFI_SMALLICON As Integer = &H1
    Private Const SHGFI_LARGEICON As Integer = &H0
    ''' <summary>
    ''' The enum carries only the icon and small-icon bits. A large-icon request is therefore
    ''' expressed by leaving out SmallIcon, not by adding a member.
    ''' </summary>
    Private Enum SHGFI As Integer
        Icon = SHGFI_ICON
        SmallIcon = SHGFI_SMALLICON
    End Enum
    ''' <summary>
    ''' This is the Windows path length limit in characters, counting the terminating null.
    ''' </summary>
    Private Const MAX_PATH As Integer = 260

    Private iImageIndexFilePaths As Integer

    Private m_SortingColumn As ColumnHeader
    Private bFirstAppOpen As Boolean
    Private dirinf As dirinfo
    Private objDragDropData As Object

    Private sTaskFile As String

    Private sCurrentSelectedTask As String

    ''' <summary>
    ''' Code running on a Thread is off the UI thread. It must reach controls through Invoke or
    ''' BeginInvoke rather than touching them directly, and dtDateNet is a plain field with no
    ''' locking.
    ''' </summary>
    Private trdNetDayTime As Threading.Thread
    Private dtDateNet As Date

    Private sTxtRegisteredMsg As String
    Private bShowRegisterAlert As Boolean
    Private bThreadCheckRegisteredEnded As Boolean

    ''' <summary>
    ''' Declare Auto binds to the Unicode or ANSI entry point to match how the string is marshalled.
    ''' The shell fills psfi in place, and cbFileInfo must give the byte size of that structure. A
    ''' zero return means the lookup failed, and the icon handle is then not valid.
    ''' </summary>
    Private Declare Auto Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    ''' <summary>
    ''' An icon handle returned through SHGFI_ICON belongs to the caller. Each one should be passed
    ''' to DestroyIcon once a managed copy has been made, otherwise every lookup leaks a GDI handle.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

#End Region 'VARIOUS VARIABLES AND DECLARATIONS

End Class
