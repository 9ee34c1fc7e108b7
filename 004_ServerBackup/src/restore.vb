' Declares one partial half of a Windows Forms window: its controls, its native shell-icon calls,
' and the fields that the rest of the class shares. Those fields keep state for extracting entries
' from an Ionic ZipFile on a BackgroundWorker or Thread, for FTP requests, and for the TreeView
' item lists. Their values are set and read across the class's other methods, so they last for the
' life of the form.
Imports System.Windows.Forms
Imports System.Threading.Thread
Imports System.ComponentModel
Imports System.Drawing.Image
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic
Imports System.IO.Compression
Imports Ionic.Zip
Imports System.Threading
Imports System.Management
Imports System.Net
Imports System.Runtime.InteropServices


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class restore
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers with Handles clauses attach to these controls, and assigning a new
    ''' control to one of these fields moves those handlers to it.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemRestoreSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemClearList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnRestoreSelected As System.Windows.Forms.Button
    Friend WithEvents btnRemoveItem As System.Windows.Forms.Button
    Friend WithEvents btnCleaList As System.Windows.Forms.Button
    Friend WithEvents btnRestoreCompressedFile As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lbInitialDir As System.Windows.Forms.Label
    Friend WithEvents chkUseInitialFolder As System.Windows.Forms.CheckBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lbSetPassword As System.Windows.Forms.Label
    Friend WithEvents cbProcessPriority As System.Windows.Forms.ComboBox
    Friend WithEvents lbProcessPriority As System.Windows.Forms.Label
    Friend WithEvents btnViewLog As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnStartStop As System.Windows.Forms.Button
    Friend WithEvents lbPercentComplete As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lbInfo As System.Windows.Forms.Label
    Friend WithEvents lbCurrentItem As System.Windows.Forms.Label
    Friend WithEvents txtRestoreDir As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseFolder As System.Windows.Forms.Button
    Friend WithEvents grbExtractOptions As System.Windows.Forms.GroupBox
    Friend WithEvents rbRestoreOnlyNotExisting As System.Windows.Forms.RadioButton
    Friend WithEvents rbRenameNewFiles As System.Windows.Forms.RadioButton
    Friend WithEvents rbOverwriteIfOlder As System.Windows.Forms.RadioButton
    Friend WithEvents rbOverwriteAlways As System.Windows.Forms.RadioButton
    Friend WithEvents lbRestoreOnlyNotExisting As System.Windows.Forms.Label
    Friend WithEvents lbRenameNewFiles As System.Windows.Forms.Label
    Friend WithEvents btnFTPSetup As System.Windows.Forms.Button
    Friend WithEvents txtRestore2FTP As System.Windows.Forms.TextBox
    Friend WithEvents rbRestore2FTP As System.Windows.Forms.RadioButton
    Friend WithEvents rbRestorePath As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' SHGetFileInfo fills the SHFILEINFO passed ByRef for the given path. When SHGFI_ICON is in
    ''' uFlags, the structure receives an icon handle that the caller owns and must release with
    ''' DestroyIcon, or the handle leaks.
    ''' </summary>
    Private Declare Auto Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, _
                 ByVal dwFileAttributes As Integer, _
                 ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, _
                 ByVal uFlags As Integer) As IntPtr
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Flags are ORed into uFlags: SHGFI_ICON Or SHGFI_SMALLICON gives &amp;H101 for a small icon,
    ''' while SHGFI_ICON alone gives &amp;H100, which is the large icon because SHGFI_LARGEICON is
    ''' zero.
    ''' </summary>
    Private Const SHGFI_ICON As Integer = &H100
    Private Const SHGFI_SMALLICON As Integer = &H1 'small icon 
    ''' <summary>
    ''' The enum carries the same bit values as the constants, so either form produces identical
    ''' flags.
    ''' </summary>
    Private Enum SHGFI_Flags As Integer
        SHGFI_ICON = &H100
        SHGFI_SMALLICON = &H1
    End Enum
    Private Const SHGFI_LARGEICON As Integer = &H0 'Large icon 
    ''' <summary>
    ''' This is the classic Windows path length limit of 260 characters.
    ''' </summary>
    Private Const MAX_PATH As Integer = 260

    Private iImageIndex As Integer = 0

    Private _backgroundWorker1 As BackgroundWorker
    Private _operationCanceled As Boolean
    Private nFilesCompleted As Integer
    Private totalEntriesToProcess As Integer
    Private sError As String = ""
    ''' <summary>
    ''' Declared as Long, unlike the Integer progress counters above it.
    ''' </summary>
    Private iFolderFilesCnt As Long = 0
    Private sTaskfile As String = ""
    Private sSelectedFile As String = ""
    Private sInitialDir As String = ""
    ''' <summary>
    ''' arSelectedDates, arItems and arNotFoundFiles have no New, so they stay Nothing until
    ''' assigned. Using one before that raises NullReferenceException.
    ''' </summary>
    Private arSelectedDates As ArrayList
    Private trd As Thread
    Private arItems As ArrayList
    Private arNotFoundFiles As ArrayList
    ''' <summary>
    ''' This list is created with the form, so it can be used without first being assigned.
    ''' </summary>
    Private arRemovedItems As New ArrayList
    Private bButtonRestoreSelectedPressed As Boolean = False
    Private selectedNode As TreeNode = Nothing
    Private sCurExtractDir As String = ""
    Private objDragDropData As Object
    Private zip As ZipFile
    Private objlog As logfile
    Private sLogFilename As String = ""

    ''' <summary>
    ''' This field is Nothing until a request is created and assigned to it.
    ''' </summary>
    Private _clsRequest As System.Net.FtpWebRequest

    Private sFTPServer As String = ""
    Private sUsername As String = ""
    Private sPassword As String = ""

    Private sFTPServer2 As String = ""
    Private sFTPUsername2 As String = ""
    Private sFTPPassword2 As String = ""

    Private bFTPFrom2Enable As Boolean = False

    ''' <summary>
    ''' These lists are created with the form, so they start empty rather than Nothing.
    ''' </summary>
    Private arItems2Rename As New ArrayList
    Private arFTP2Restore As New ArrayList

    Private arDirsAndFiles As New ArrayList

    Private bExtractSingleItem As Boolean = False

    Private sLabelInfoMsg As String = ""

    ''' <summary>
    ''' All four flags start False, so none of these options applies until code sets one.
    ''' </summary>
    Private bRenameNewFiles As Boolean = False
    Private bRestoreOnlyNotExisting As Boolean = False
    Private bOverwriteIfOlder As Boolean = False
    Private bOverwriteAlways As Boolean = False

    Private sFilePassword As String = ""

    ''' <summary>
    ''' The WithEvents control fields stay Nothing until InitializeComponent assigns them, so no
    ''' control can be used before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even when disposing the components throws.
        Try
            ' components can be Nothing, and it is disposed only on an explicit Dispose call, not
            ' during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
