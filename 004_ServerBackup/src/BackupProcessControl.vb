<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BackupProcessControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Child components are disposed only when disposing is True, which excludes the finalizer
        ' path, where they may already be collected.
        Try
            ' InitializeComponent never creates components, so this Nothing check keeps Dispose
            ' from failing when nothing else has assigned the container.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing the container also disposes every component that was added to it.
                components.Dispose()
            End If
        Finally
            ' In Finally so the base control is disposed even if a child component throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lbPercentComplete = New System.Windows.Forms.Label
        Me.btnStartStop = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lbTaskName = New System.Windows.Forms.Label
        Me.lbInfo = New System.Windows.Forms.Label
        Me.btnViewLog = New System.Windows.Forms.Button
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.lbExtraInfo = New System.Windows.Forms.Label
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 72)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(2)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(685, 16)
        Me.ProgressBar1.TabIndex = 0
        '
        'lbPercentComplete
        '
        Me.lbPercentComplete.AutoSize = True
        Me.lbPercentComplete.BackColor = System.Drawing.Color.Transparent
        Me.lbPercentComplete.ForeColor = System.Drawing.Color.LightGray
        Me.lbPercentComplete.Location = New System.Drawing.Point(319, 97)
        Me.lbPercentComplete.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbPercentComplete.Name = "lbPercentComplete"
        Me.lbPercentComplete.Size = New System.Drawing.Size(68, 13)
        Me.lbPercentComplete.TabIndex = 18
        Me.lbPercentComplete.Text = "0% Complete"
        Me.lbPercentComplete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnStartStop
        '
        Me.btnStartStop.BackColor = System.Drawing.SystemColors.Control
        Me.btnStartStop.BackgroundImage = My.Resources.Resources.btnback
        Me.btnStartStop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStartStop.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnStartStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStartStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartStop.ForeColor = System.Drawing.Color.LightGray
        Me.btnStartStop.Location = New System.Drawing.Point(7, 92)
        Me.btnStartStop.Margin = New System.Windows.Forms.Padding(2)
        Me.btnStartStop.Name = "btnStartStop"
        Me.btnStartStop.Size = New System.Drawing.Size(65, 23)
        Me.btnStartStop.TabIndex = 19
        Me.btnStartStop.Text = "Stop"
        Me.btnStartStop.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackgroundImage = My.Resources.Resources.btnback
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.LightGray
        Me.btnCancel.Location = New System.Drawing.Point(621, 92)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 20
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lbTaskName
        '
        Me.lbTaskName.AutoSize = True
        Me.lbTaskName.BackColor = System.Drawing.Color.Transparent
        Me.lbTaskName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTaskName.ForeColor = System.Drawing.Color.LightGray
        Me.lbTaskName.Location = New System.Drawing.Point(5, 6)
        Me.lbTaskName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbTaskName.Name = "lbTaskName"
        Me.lbTaskName.Size = New System.Drawing.Size(87, 13)
        Me.lbTaskName.TabIndex = 21
        Me.lbTaskName.Text = "Executing Task :"
        '
        'lbInfo
        '
        Me.lbInfo.AutoSize = True
        Me.lbInfo.BackColor = System.Drawing.Color.Transparent
        Me.lbInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbInfo.ForeColor = System.Drawing.Color.LightGray
        Me.lbInfo.Location = New System.Drawing.Point(5, 37)
        Me.lbInfo.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbInfo.Name = "lbInfo"
        Me.lbInfo.Size = New System.Drawing.Size(25, 13)
        Me.lbInfo.TabIndex = 22
        Me.lbInfo.Text = "Info"
        '
        'btnViewLog
        '
        Me.btnViewLog.BackgroundImage = My.Resources.Resources.btnback
        Me.btnViewLog.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnViewLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnViewLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewLog.ForeColor = System.Drawing.Color.LightGray
        Me.btnViewLog.Location = New System.Drawing.Point(545, 92)
        Me.btnViewLog.Margin = New System.Windows.Forms.Padding(2)
        Me.btnViewLog.Name = "btnViewLog"
        Me.btnViewLog.Size = New System.Drawing.Size(72, 23)
        Me.btnViewLog.TabIndex = 23
        Me.btnViewLog.Text = "View Log"
        Me.btnViewLog.UseVisualStyleBackColor = True
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(8, 53)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(685, 16)
        Me.ProgressBar2.TabIndex = 24
        '
        'lbExtraInfo
        '
        Me.lbExtraInfo.AutoSize = True
        Me.lbExtraInfo.BackColor = System.Drawing.Color.Transparent
        Me.lbExtraInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbExtraInfo.ForeColor = System.Drawing.Color.LightGray
        Me.lbExtraInfo.Location = New System.Drawing.Point(5, 22)
        Me.lbExtraInfo.Name = "lbExtraInfo"
        Me.lbExtraInfo.Size = New System.Drawing.Size(51, 13)
        Me.lbExtraInfo.TabIndex = 25
        Me.lbExtraInfo.Text = "Extra info"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(702, 122)
        Me.ShapeContainer1.TabIndex = 65
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.Color.LightGray
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 0
        Me.LineShape1.X2 = 704
        Me.LineShape1.Y1 = 120
        Me.LineShape1.Y2 = 120
        '
        'BackupProcessControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = My.Resources.Resources.btnback
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.lbExtraInfo)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.btnViewLog)
        Me.Controls.Add(Me.lbInfo)
        Me.Controls.Add(Me.lbTaskName)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnStartStop)
        Me.Controls.Add(Me.lbPercentComplete)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "BackupProcessControl"
        Me.Size = New System.Drawing.Size(702, 122)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls. Assigning a new instance to one of
    ''' these fields moves its handlers to the new instance.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' AutoSize is on and the Location is fixed at x=319, so longer text widens the label to the
    ''' right. For example, "0% Complete" is 68 pixels wide, which puts its centre near x=353, close
    ''' to the 350.5 centre of the bars spanning x=8 to 693.
    ''' </summary>
    Friend WithEvents lbPercentComplete As System.Windows.Forms.Label
    ''' <summary>
    ''' The designer sets the initial caption to "Stop". It sits at x=7 on the y=92 button row, at
    ''' the opposite end from View Log and Cancel.
    ''' </summary>
    Friend WithEvents btnStartStop As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    ''' <summary>
    ''' The three labels stack from the top at y=6 (task name), y=22 (extra info) and y=37 (info),
    ''' above the two progress bars.
    ''' </summary>
    Friend WithEvents lbTaskName As System.Windows.Forms.Label
    Friend WithEvents lbInfo As System.Windows.Forms.Label
    Friend WithEvents btnViewLog As System.Windows.Forms.Button
    ''' <summary>
    ''' ProgressBar2 sits at y=53, above ProgressBar1 at y=72. Both are 685 pixels wide, so each
    ''' spans x=8 to 693.
    ''' </summary>
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents lbExtraInfo As System.Windows.Forms.Label
    ''' <summary>
    ''' ShapeContainer1 covers the whole 702x122 control and is added to Controls last, which places
    ''' it at the bottom of the z-order so every other control draws over it. TabStop is False, so
    ''' it never takes keyboard focus.
    ''' </summary>
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    ''' <summary>
    ''' LineShape1 is a horizontal rule at y=120, two pixels above the bottom edge. X2 of 704 is two
    ''' pixels wider than the 702-pixel container, so the line reaches the right edge and the
    ''' overhang is clipped.
    ''' </summary>
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape

    ''' <summary>
    ''' ExtractIcon returns IntPtr.Zero when the file has no icon at that index. Any handle it
    ''' returns belongs to the caller.
    ''' </summary>
    Private Declare Function ExtractIcon Lib "shell32.dll" _
        Alias "ExtractIcon" _
        (ByVal hIcon As IntPtr, _
        ByVal lpszExeFileName As String, _
        ByVal nIconIndex As Integer) As IntPtr

    ''' <summary>
    ''' Under the Win32 CopyFile contract, a nonzero bFailIfExists makes the call fail rather than
    ''' overwrite an existing target, and a zero return means failure.
    ''' </summary>
    Private Declare Function CopyFile Lib "kernel32.dll" _
        Alias "CopyFile" _
        (ByVal lpExistingFileName As String, _
        ByVal lpNewFileName As String, _
        ByVal bFailIfExists As Integer) As Integer


    ''' <summary>
    ''' Raised to let the hosting form react. This control does not act on these clicks itself.
    ''' </summary>
    Public Event StartStop_Click As StartStop_ClickEventHandler
    Public Event Cancel_Click As Cancel_ClickEventHandler
    ''' <summary>
    ''' Handlers get only sender and an empty EventArgs, so they must read any task details from the
    ''' control or from their own state.
    ''' </summary>
    Public Event ReloadTasks As ReloadTasksEventHandler
    ''' <summary>
    ''' All three delegates share the EventHandler signature. Declaring each one separately gives
    ''' every event its own distinct type.
    ''' </summary>
    Public Delegate Sub StartStop_ClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub Cancel_ClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ReloadTasksEventHandler(ByVal sender As Object, ByVal e As EventArgs)


    ''' <summary>
    ''' An ArrayList stores Object items, so readers must cast each element back to its real type.
    ''' The field stays Nothing until something assigns a list.
    ''' </summary>
    Private arShadowedFiles As ArrayList
    ''' <summary>
    ''' Public field, so callers can read or overwrite the result at any time without going through
    ''' the control.
    ''' </summary>
    Public bkp_result As BACKUP_RESULT

    '''''''''''''''''''''''''''''''''''''''''
    '   Defines the status of the control 
    '''''''''''''''''''''''''''''''''''''''''
    Private _CURRENT_BACKUP_STATE As CURRENT_BACKUP_STATE
    ''' <summary>
    ''' Read-only from outside, so only this class changes the backup state.
    ''' </summary>
    Public ReadOnly Property BACKUP_STATE() As CURRENT_BACKUP_STATE
        Get
            ' In VB, assigning to the property's own name inside Get sets the value that Get
            ' returns.
            BACKUP_STATE = _CURRENT_BACKUP_STATE
        End Get
    End Property

    ''' <summary>
    ''' Windows Forms controls may only be touched on the thread that created them. Code running on
    ''' this thread must not set the progress bars, labels or buttons directly.
    ''' </summary>
    Private trd As System.Threading.Thread
    ''' <summary>
    ''' Ionic.Zip.ZipFile is IDisposable and holds its output stream until disposed.
    ''' </summary>
    Private zip1 As Ionic.Zip.ZipFile
    Private sTaskFilename As String

    '----------------------------------
    '   VARS USED BY PROCESS PROGRESS BAR
    '----------------------------------

    '----------------------------------
    '   VARS USED BY TREEVIEWX  
    '----------------------------------

    '----------------------------------
    '   VARs USED WHEN UPDATING TaskOptions.XML
    '----------------------------------

    '----------------------------------
    '   VARs USED WHEN SENDING MAIL
    '----------------------------------

    Private _Log As logfile
    ''' <summary>
    ''' The property passes the value straight through with no check, so it can hold Nothing; check
    ''' it before writing log entries.
    ''' </summary>
    Public Property objLog() As logfile
        Get
            objLog = _Log
        End Get
        Set(ByVal Value As logfile)
            _Log = Value
        End Set
    End Property

    '----------------------------------
    '   VARs USED WHEN UPLOADING TO FTP
    '----------------------------------
    Private _clsRequest As System.Net.FtpWebRequest
    ''' <summary>
    ''' The Boolean defaults to False when the control is created.
    ''' </summary>
    Private _saveCanceled As Boolean

    '-----------------------------------
    '  VARS USED IN TREEVIEWEX TO SHOW 
    '  POSTSCANDETECTION STATUS AND RESULT
    '-----------------------------------
    Private _totalBytesAfterCompress As Long
    ''' <summary>
    ''' Kept as Long for the same reason: totals before and after compression can pass 2 GB.
    ''' </summary>
    Private _totalBytesBeforeCompress As Long
    ''' <summary>
    ''' These counters are Integer, unlike the Long byte totals above, so each tops out at
    ''' 2,147,483,647.
    ''' </summary>
    Private _nFilesCompleted As Integer
    Private _progress2MaxFactor As Integer
    Private _entriesToZip As Integer

    '***********************************
    '       IMPORTANT
    '***********************************
    '
    '   VARS BELOW USED FOR BACKING UP, 
    '   MUST BE PASSED WHEN CREATING AN
    '   INSTANCE OF THIS CONTROL
    '
    '***********************************

    Public Property RUN_TASK_AT() As String
        Get
            ' Like every property below, this one stores and returns the caller's value unchanged,
            ' with no parsing or validation.
            RUN_TASK_AT = sRUN_TASK_AT
        End Get
        Set(ByVal Value As String)
            sRUN_TASK_AT = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing here checks that the value is a valid path or that it exists.
    ''' </summary>
    Public Property BACKUP_TO() As String
        Get
            BACKUP_TO = sBACKUP_TO
        End Get
        Set(ByVal Value As String)
            sBACKUP_TO = Value
        End Set
    End Property

    ''' <summary>
    ''' The run time is kept as a String rather than a DateTime, so any comparison or ordering of
    ''' these values is textual unless the reader converts them.
    ''' </summary>
    Public Property LAST_RUN_TIME() As String
        Get
            LAST_RUN_TIME = sLAST_RUN_TIME
        End Get
        Set(ByVal Value As String)
            sLAST_RUN_TIME = Value
        End Set
    End Property

    Public Property RESULT() As String
        Get
            RESULT = sRESULT
        End Get
        Set(ByVal Value As String)
            sRESULT = Value
        End Set
    End Property


    ''' <summary>
    ''' As with LAST_RUN_TIME, the value is text, and setting it does not recompute or check it
    ''' against RUN_TASK_AT.
    ''' </summary>
    Public Property NEXT_RUN() As String
        Get
            NEXT_RUN = sNEXT_RUN
        End Get
        Set(ByVal Value As String)
            sNEXT_RUN = Value
        End Set
    End Property

    Public Property TASK_ENABLED() As Boolean
        Get
            TASK_ENABLED = bTASK_ENABLED
        End Get
        Set(ByVal Value As Boolean)
            bTASK_ENABLED = Value
        End Set
    End Property

    ''' <summary>
    ''' The whole exclusion list is one String, and this property does not enforce any separator or
    ''' format.
    ''' </summary>
    Public Property EXCLUDE_EXT() As String
        Get
            EXCLUDE_EXT = sEXCLUDE_EXT
        End Get
        Set(ByVal Value As String)
            sEXCLUDE_EXT = Value
        End Set
    End Property

    Public Property EXCLUDE_FILES() As String
        Get
            EXCLUDE_FILES = sEXCLUDE_FILES
        End Get
        Set(ByVal Value As String)
            sEXCLUDE_FILES = Value
        End Set
    End Property

    ''' <summary>
    ''' OUTPUT_FORMAT and COMPRESSION_EXT are independent Strings; setting one does not update the
    ''' other.
    ''' </summary>
    Public Property OUTPUT_FORMAT() As String
        Get
            OUTPUT_FORMAT = sOUTPUT_FORMAT
        End Get
        Set(ByVal Value As String)
            sOUTPUT_FORMAT = Value
        End Set
    End Property

    Public Property IGNORE_HIDDEN_FILES() As Boolean
        Get
            IGNORE_HIDDEN_FILES = bIGNORE_HIDDEN_FILES
        End Get
        Set(ByVal Value As Boolean)
            bIGNORE_HIDDEN_FILES = Value
        End Set
    End Property

    Public Property IGNORE_SYSTEM_FILES() As Boolean
        Get
            IGNORE_SYSTEM_FILES = bIGNORE_SYSTEM_FILES
        End Get
        Set(ByVal Value As Boolean)
            bIGNORE_SYSTEM_FILES = Value
        End Set
    End Property

    Public Property IGNORE_READ_ONLY_FILES() As Boolean
        Get
            IGNORE_READ_ONLY_FILES = bIGNORE_READ_ONLY_FILES
        End Get
        Set(ByVal Value As Boolean)
            bIGNORE_READ_ONLY_FILES = Value
        End Set
    End Property

    Public Property IGNORE_COMPRESSED_FILES() As Boolean
        Get
            IGNORE_COMPRESSED_FILES = bIGNORE_COMPRESSED_FILES
        End Get
        Set(ByVal Value As Boolean)
            bIGNORE_COMPRESSED_FILES = Value
        End Set
    End Property

    Public Property IGNORE_TEMP_FILES() As Boolean
        Get
            IGNORE_TEMP_FILES = bIGNORE_TEMP_FILES
        End Get
        Set(ByVal Value As Boolean)
            bIGNORE_TEMP_FILES = Value
        End Set
    End Property

    Public Property COPY_WITH_NO_COMPRESSION() As Boolean
        Get
            COPY_WITH_NO_COMPRESSION = bCOPY_WITH_NO_COMPRESSION
        End Get
        Set(ByVal Value As Boolean)
            bCOPY_WITH_NO_COMPRESSION = Value
        End Set
    End Property

    ''' <summary>
    ''' The level is stored as a String, so converting it to a number or enum happens wherever it is
    ''' read.
    ''' </summary>
    Public Property COMPRESSION_LEVEL() As String
        Get
            COMPRESSION_LEVEL = sCOMPRESSION_LEVEL
        End Get
        Set(ByVal Value As String)
            sCOMPRESSION_LEVEL = Value
        End Set
    End Property

    ''' <summary>
    ''' The password is held as a plain String in memory and returned exactly as it was set.
    ''' </summary>
    Public Property ARCHIVE_PASSWORD() As String
        Get
            ARCHIVE_PASSWORD = sARCHIVE_PASSWORD
        End Get
        Set(ByVal Value As String)
            sARCHIVE_PASSWORD = Value
        End Set
    End Property

    Public Property COMPRESSION_EXT() As String
        Get
            COMPRESSION_EXT = sCOMPRESSION_EXT
        End Get
        Set(ByVal Value As String)
            sCOMPRESSION_EXT = Value
        End Set
    End Property

    Public Property DELETE_WHEN_FINISHED() As Boolean
        Get
            DELETE_WHEN_FINISHED = bDELETE_WHEN_FINISHED
        End Get
        Set(ByVal Value As Boolean)
            bDELETE_WHEN_FINISHED = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing here links this flag to DELETE_WHEN_FINISHED; each Boolean is stored independently.
    ''' </summary>
    Public Property ON_ERROR_ABORT_DELETE() As Boolean
        Get
            ON_ERROR_ABORT_DELETE = bON_ERROR_ABORT_DELETE
        End Get
        Set(ByVal Value As Boolean)
            bON_ERROR_ABORT_DELETE = Value
        End Set
    End Property

    Public Property ENABLE_LOG_FILE() As Boolean
        Get
            ENABLE_LOG_FILE = bENABLE_LOG_FILE
        End Get
        Set(ByVal Value As Boolean)
            bENABLE_LOG_FILE = Value
        End Set
    End Property

    Public Property LOG_FILE_PATH() As String
        Get
            ' Trim turns Nothing into "", so an unset, empty or all-blank path falls back to
            ' SaveLogsDir.
            If Trim(sLOG_FILE_PATH) = "" Then
                ' The getter writes the fallback into the backing field, so after the first read
                ' the property no longer tracks SaveLogsDir.
                sLOG_FILE_PATH = SaveLogsDir
            End If
            ' For example, after setting "   " the next read finds Trim giving "", stores
            ' SaveLogsDir in the field and returns it. Later reads return that stored value even
            ' if SaveLogsDir changes.
            LOG_FILE_PATH = sLOG_FILE_PATH
        End Get
        Set(ByVal Value As String)
            ' Setting "" or Nothing here clears the stored fallback, so the next read copies
            ' SaveLogsDir into the field again.
            sLOG_FILE_PATH = Value
        End Set
    End Property

    ''' <summary>
    ''' No range check is applied, so zero or negative values pass through unchanged to whatever
    ''' code uses them.
    ''' </summary>
    Public Property DELETE_LOGS_AFTER() As Integer
        Get
            DELETE_LOGS_AFTER = iDELETE_LOGS_AFTER
        End Get
        Set(ByVal Value As Integer)
            iDELETE_LOGS_AFTER = Value
        End Set
    End Property

    Public Property SHOW_LOG_FILE_WHEN_FINISHED() As Boolean
        Get
            SHOW_LOG_FILE_WHEN_FINISHED = bSHOW_LOG_FILE_WHEN_FINISHED
        End Get
        Set(ByVal Value As Boolean)
            bSHOW_LOG_FILE_WHEN_FINISHED = Value
        End Set
    End Property

    Public Property SHOW_LAST_LOG_AT_STARTUP() As Boolean
        Get
            SHOW_LAST_LOG_AT_STARTUP = bSHOW_LAST_LOG_AT_STARTUP
        End Get
        Set(ByVal Value As Boolean)
            bSHOW_LAST_LOG_AT_STARTUP = Value
        End Set
    End Property

    ''' <summary>
    ''' The full log name is stored separately from LOG_FILE_PATH; changing the path does not update
    ''' this value, and the reverse is also true.
    ''' </summary>
    Public Property LOG_FILE_FULLNAME() As String
        Get
            LOG_FILE_FULLNAME = sLOG_FILE_FULLNAME
        End Get
        Set(ByVal Value As String)
            sLOG_FILE_FULLNAME = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the flag is stored here. The FTP request object lives in _clsRequest, and setting this
    ''' property does not create or change that request.
    ''' </summary>
    Public Property Upload2FTP() As Boolean
        Get
            Upload2FTP = bUpload2FTP
        End Get
        Set(ByVal Value As Boolean)
            bUpload2FTP = Value
        End Set
    End Property


End Class
