' Declares the control fields of a Windows Forms window, as one part of a partial class. The
' fields cover compression, password, exclusion, target folder or FTP, log file, priority,
' shutdown and backup-type settings. Each field is Friend, so other code in the same assembly can
' reach it. Each field is also WithEvents, so any Handles clause naming a field follows whatever
' control is assigned to it.
Partial Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because VB wraps each WithEvents field in a property, assigning a new control unhooks
    ''' Handles-based handlers from the old one and hooks them to the new one, while assigning
    ''' Nothing leaves them unhooked.
    ''' </summary>
    Friend WithEvents cbCompressionLevel As System.Windows.Forms.ComboBox
    Friend WithEvents txtSetPassword As System.Windows.Forms.TextBox
    Friend WithEvents lbSetPassword As System.Windows.Forms.Label
    ''' <summary>
    ''' A TabPage only shows the controls added to its own Controls collection, so declaring a field
    ''' here does not place any control on a page.
    ''' </summary>
    Friend WithEvents TabPageExclusions As System.Windows.Forms.TabPage
    Friend WithEvents chkIgnoreReadOnlyFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkIgnoreSystemFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkIgnoreHiddenFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkIgnoreTempFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkIgnoreCompressedFiles As System.Windows.Forms.CheckBox
    Friend WithEvents TabPageTargetFolder As System.Windows.Forms.TabPage
    Friend WithEvents txtBackupTo As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveBrowse As System.Windows.Forms.Button
    ''' <summary>
    ''' Radio buttons clear one another automatically only when they share the same parent
    ''' container.
    ''' </summary>
    Friend WithEvents rbBackupDirectory As System.Windows.Forms.RadioButton
    Friend WithEvents btnFTPSetup As System.Windows.Forms.Button
    Friend WithEvents txtFTPServer As System.Windows.Forms.TextBox
    Friend WithEvents rbFTPServer As System.Windows.Forms.RadioButton
    Friend WithEvents txtExcludeExt As System.Windows.Forms.TextBox
    Friend WithEvents lbExcludeExt As System.Windows.Forms.Label
    Friend WithEvents TabPageLogFile As System.Windows.Forms.TabPage
    Friend WithEvents chkShowLogFileWhenFinished As System.Windows.Forms.CheckBox
    Friend WithEvents chkLastLogAtStartup As System.Windows.Forms.CheckBox
    Friend WithEvents lbDays As System.Windows.Forms.Label
    Friend WithEvents cbDelLogFileAfter As System.Windows.Forms.ComboBox
    Friend WithEvents lbAutoDelLogFilesOlderThan As System.Windows.Forms.Label
    Friend WithEvents btnSaveLogFilePath As System.Windows.Forms.Button
    Friend WithEvents txtSaveLogFile As System.Windows.Forms.TextBox
    Friend WithEvents lbStoreLog2 As System.Windows.Forms.Label
    Friend WithEvents chkEnableLogFile As System.Windows.Forms.CheckBox
    Friend WithEvents LabelCompressionExt As System.Windows.Forms.Label
    Friend WithEvents cbCompressionExt As System.Windows.Forms.ComboBox
    Friend WithEvents txtExcludeFiles As System.Windows.Forms.TextBox
    Friend WithEvents lbExcludeFiles As System.Windows.Forms.Label
    Friend WithEvents cbProcessPriority As System.Windows.Forms.ComboBox
    Friend WithEvents LabelProcessPriority As System.Windows.Forms.Label
    Friend WithEvents TabPageShutdownOptions As System.Windows.Forms.TabPage
    Friend WithEvents chkCancelShutdown As System.Windows.Forms.CheckBox
    Friend WithEvents chkShutdown As System.Windows.Forms.CheckBox
    Friend WithEvents cbShutdown As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The ToolStripButton and ToolStripMenuItem are separate objects with separate Click events,
    ''' so both need handling for the two to act alike.
    ''' </summary>
    Friend WithEvents ToolStripButtonClearTree As System.Windows.Forms.ToolStripButton
    Friend WithEvents ClearTreeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabelTotal As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents chkRunAtStartup As System.Windows.Forms.CheckBox
    Friend WithEvents lbComputerWhenFinished As System.Windows.Forms.Label
    ''' <summary>
    ''' The order of these ColumnHeader objects in a ListView's Columns collection sets the order of
    ''' the subitems they head.
    ''' </summary>
    Friend WithEvents ColumnHeaderName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderDateModified As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' FolderBrowserDialog is a component, not a control, so it shows nothing until ShowDialog is
    ''' called on it.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents TabPageBackupType As System.Windows.Forms.TabPage
    Friend WithEvents rbCopyWithNoCompression As System.Windows.Forms.RadioButton
    Friend WithEvents rbDifferencial As System.Windows.Forms.RadioButton
    Friend WithEvents rbIncremental As System.Windows.Forms.RadioButton
    Friend WithEvents rbFullBackup As System.Windows.Forms.RadioButton
    Friend WithEvents lbCompressionMessage2 As System.Windows.Forms.Label
    Friend WithEvents lbCompressionMessage1 As System.Windows.Forms.Label
    Friend WithEvents lbUseTaskName1 As System.Windows.Forms.Label
End Class
