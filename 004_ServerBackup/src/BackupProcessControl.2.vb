' Shows and drives one running backup task from the row selected in Form1.lvTasks. On load it
' copies that row's columns into option fields, checks the destination and free disk space,
' registers the task's GUID in RunningTasks and calls InitThread. The Start/Stop button suspends
' or resumes the worker thread trd and mirrors the state in status column 5 of the list view.
' Cancel asks for confirmation, stops the work, closes the log and hands cleanup to InvokeMethod.
' The handlers share the result bkp_result, the error list arBackupErrors, the flag bBackupError
' and CANCEL_ALL_ACTIONS.
Imports System.IO.Compression

Imports Ionic.Zip.ZipFile
Imports Ionic.Zip.ZipEntry
Imports Ionic.Zip.Shared
Imports Ionic.Zlib
Imports Ionic.Zip
Imports Ionic.BZip2
Imports Ionic
Imports System.Net
Imports System.Threading


Partial Public Class BackupProcessControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Receives exactly one string in Load: list-view columns 0 to 39 of the task row, joined with
    ''' delimiters.
    ''' </summary>
    Dim arTaskOptions As New ArrayList()
    ''' <summary>
    ''' Row index into Form1.lvTasks that every status write in this control uses; it stays -1 until
    ''' the constructor or SELECTED_LIST_INDEX sets it.
    ''' </summary>
    Dim iTaskIndex As Integer = -1

    Dim iBytesCnt As Long = 0
    Dim iFolderFilesCnt As Long = 0

    Dim sTaskName As String = ""

    Dim sTaskStartedTime As String = ""
    Dim sScheduled As String = ""
    Dim sGuid As String = ""

    Dim sRunningTask As String = ""

    Dim iBytesTransfered As Long = 0

    Dim arDirsAndFiles As New ArrayList()

    Dim sLabelInfoMsg As String = ""
    Dim bCanceledPressed As Boolean = False

    ' Next run
    ' Last end
    ' Result
    ' Last run

    Dim sLastRunField As String = "LAST_RUN_TIME"
    Dim sLastRunValue As String = ""

    Dim sEndTimeField As String = "END_TIME"
    Dim sEndTimeValue As String = ""

    Dim sResultField As String = "RESULT"
    Dim sResultValue As String = ""

    Dim sNextRunField As String = "NEXT_RUN"
    Dim sNextRunValue As String = ""

    Dim sGuidField As String = "GUID"

    Dim sLastBackupFileField As String = "LAST_BACKUP_FILE"
    Dim sLastBackupFileValue As String = ""

    Dim sFirstBackupFileField As String = "FIRST_BACKUP_FILE"

    Dim objMail As New Mailer.MailManager

    Dim _currentEntryFilename As String = ""

    Dim arBackupItems As New ArrayList()
    Dim arBackupErrors As New ArrayList()
    Dim arZipFileItems As New ArrayList()

#Region "Task_Settings_Options"

    ''' <summary>
    ''' Defaults for the task settings. Within this file, Load overwrites only
    ''' iREPLACE_EXISTING_FILE_ACTION, sBackupType, bAUTOWATCH, sLAST_BACKUP_FILE, sLastBackupType,
    ''' sTaskType, bRetry, sRetryEvery and sFirstBackupFile, from columns 41 to 50.
    ''' </summary>
    Dim sRUN_TASK_AT As String = ""
    Dim sBACKUP_TO As String = ""
    Dim sLAST_RUN_TIME As String = "Never"
    Dim sEND_TIME As String = ""
    Dim sRESULT As String = ""
    Dim sNEXT_RUN As String = ""
    Dim bTASK_ENABLED As Boolean = False

    Dim sEXCLUDE_EXT As String = ""
    Dim sEXCLUDE_FILES As String = ""
    Dim sOUTPUT_FORMAT As String = "Filename%Datetime"
    Dim bIGNORE_HIDDEN_FILES As Boolean = False
    Dim bIGNORE_SYSTEM_FILES As Boolean = False
    Dim bIGNORE_READ_ONLY_FILES As Boolean = False
    Dim bIGNORE_COMPRESSED_FILES As Boolean = False
    Dim bIGNORE_TEMP_FILES As Boolean = False
    Dim bCOPY_WITH_NO_COMPRESSION As Boolean = False
    Dim sCOMPRESSION_LEVEL As String = "Maximum"
    Dim sARCHIVE_PASSWORD As String = ""
    Dim sCOMPRESSION_EXT As String = ".sbt"
    Dim bDELETE_WHEN_FINISHED As Boolean = False
    Dim bON_ERROR_ABORT_DELETE As Boolean = False

    Dim bENABLE_LOG_FILE As Boolean = False
    Dim sLOG_FILE_PATH As String = ""
    Dim iDELETE_LOGS_AFTER As Integer = 0
    Dim bSHOW_LOG_FILE_WHEN_FINISHED As Boolean = False
    Dim bSHOW_LAST_LOG_AT_STARTUP As Boolean = False
    Dim sLOG_FILE_FULLNAME As String = ""

    Dim bUpload2FTP As Boolean = False
    Dim sFTPServer As String = ""
    Dim sFTPUsername As String = ""
    Dim sFTPPassword As String = ""
    Dim sPROCESS_PRIORITY As String = "Normal"

    Dim bSHUTDOWN_PC_ENABLED As Boolean = False
    Dim sSHUTDOWN_ACTION = "Shutdown"
    Dim bON_ERRORS_CANCEL_SHUTDOWN As Boolean = True

    Dim bRUN_AT_SYSTEM_STARTUP As Boolean = False
    Dim bWAKE_UP As Boolean = False

    Dim bBACKUP_UNDER_TASK_NAME As Boolean = False

    ''' <summary>
    ''' Filled by CInt on column 41, so text that is not numeric throws inside Load's Try and the
    ''' task is marked FAILED.
    ''' </summary>
    Dim iREPLACE_EXISTING_FILE_ACTION As Integer = 0

    Dim sBackupType As String = "Full"
    Dim sLastBackupType As String = "Full"
    Dim bAUTOWATCH As Boolean = True
    Dim sLAST_BACKUP_FILE As String = ""
    Dim sTaskType As String = "FileSystem"

    Dim bRetry As Boolean = True
    Dim sRetryEvery As String = "30 Minutes"

    Dim sFirstBackupFile As String = ""

    Dim sLastXMLReadDataDate As String = ""
    Dim sLabelPercentValue As String = ""

    Dim bFullBackup As Boolean = False

#End Region

    Public Property FTPServer() As String
        Get
            Return sFTPServer
        End Get
        Set(ByVal value As String)
            sFTPServer = value
        End Set
    End Property

    Public Property FTPUsername() As String
        Get
            Return sFTPUsername
        End Get
        Set(ByVal value As String)
            sFTPUsername = value
        End Set
    End Property

    Public Property FTPPassword() As String
        Get
            Return sFTPPassword
        End Get
        Set(ByVal value As String)
            sFTPPassword = value
        End Set
    End Property

    Public Property RUN_AT_SYSTEM_STARTUP() As Boolean
        Get
            Return bRUN_AT_SYSTEM_STARTUP
        End Get
        Set(ByVal value As Boolean)
            bRUN_AT_SYSTEM_STARTUP = value
        End Set
    End Property

    Public Property WAKE_UP() As Boolean
        Get
            Return bWAKE_UP
        End Get
        Set(ByVal value As Boolean)
            bWAKE_UP = value
        End Set
    End Property

    Public Property BACKUP_UNDER_TASK_NAME() As Boolean
        Get
            Return bBACKUP_UNDER_TASK_NAME
        End Get
        Set(ByVal value As Boolean)
            bBACKUP_UNDER_TASK_NAME = value
        End Set
    End Property

    Public Property PROCESS_PRIORITY() As String
        Get
            Return sPROCESS_PRIORITY
        End Get
        Set(ByVal value As String)
            sPROCESS_PRIORITY = value
        End Set
    End Property

    Public Property SHUTDOWN_PC_ENABLED() As Boolean
        Get
            Return bSHUTDOWN_PC_ENABLED
        End Get
        Set(ByVal value As Boolean)
            bSHUTDOWN_PC_ENABLED = value
        End Set
    End Property

    Public Property SHUTDOWN_ACTION() As String
        Get
            Return sSHUTDOWN_ACTION
        End Get
        Set(ByVal value As String)
            sSHUTDOWN_ACTION = value
        End Set
    End Property

    Public Property ON_ERRORS_CANCEL_SHUTDOWN() As Boolean
        Get
            Return bON_ERRORS_CANCEL_SHUTDOWN
        End Get
        Set(ByVal value As Boolean)
            bON_ERRORS_CANCEL_SHUTDOWN = value
        End Set
    End Property

    Public Property BackupError() As Boolean
        Get
            Return bBackupError
        End Get
        Set(ByVal value As Boolean)
            bBackupError = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the same bkp_result that the button handlers set directly, so both routes
    ''' are equivalent.
    ''' </summary>
    Public Property _BKP_RESULT() As BACKUP_RESULT
        Get
            Return bkp_result
        End Get
        Set(value As BACKUP_RESULT)
            bkp_result = value
        End Set
    End Property

    ''' <summary>
    ''' Shares its backing field with the constructor argument, so Load's reassignment from this
    ''' property leaves the index unchanged.
    ''' </summary>
    Public Property SELECTED_LIST_INDEX() As Integer
        Get
            Return iTaskIndex
        End Get
        Set(value As Integer)
            iTaskIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True by a confirmed Cancel; Load checks it once more after InitThread returns.
    ''' </summary>
    Public Property CANCEL_ALL_ACTIONS() As Boolean
        Get
            Return bCANCEL_ALL_ACTIONS
        End Get
        Set(value As Boolean)
            bCANCEL_ALL_ACTIONS = value
        End Set
    End Property

    Public Property ClsRequest() As FtpWebRequest
        Get
            Return _clsRequest
        End Get
        Set(value As FtpWebRequest)
            _clsRequest = value
        End Set
    End Property

    Private Property BackupErrors() As ArrayList
        Get
            Return arBackupErrors
        End Get
        Set(ByVal value As ArrayList)
            arBackupErrors = value
        End Set
    End Property

    ''' <summary>
    ''' Every Catch block in this file and ErrorActions set this to True, except the Resize
    ''' handler's Catch.
    ''' </summary>
    Dim bBackupError As Boolean = False
    Dim bCANCEL_ALL_ACTIONS As Boolean = False

    Dim iEntriesTotal As Long = 0
    Dim iEntriesSaved As Long = 0

    Dim iProgressBar2Max As Long = 0
    Dim iProgressBar2Value As Long = 0

    ''' <summary>
    ''' The index is stored before InitializeComponent, so it is already in place when the Load
    ''' event fires later.
    ''' </summary>
    Public Sub New(ByVal taskIndex As Integer)

        Me.iTaskIndex = taskIndex

        ' InitializeComponent() wird für Windows Form-Designer erforderlich. Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        InitializeComponent()
    End Sub


    Private Sub BackupProcessControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Dim ex As Exception
        Dim sStackTrace As String

        Try

            ' The log view stays disabled while running; Cancel enables it again only when logging
            ' is on.
            Me.btnViewLog.Enabled = False
            iTaskIndex = SELECTED_LIST_INDEX

            ' The status is set to "Running" before the row is copied, so column 5 inside
            ' arTaskOptions holds "Running" rather than the task's previous status.
            Form1.lvTasks.Items(iTaskIndex).SubItems(5).Text = "Running"

            ' Columns 0 to 38 are joined with "*@!*", but column 39 is joined after a different
            ' delimiter. For a three-column case A, B, C the pattern gives "A*@!*B!$)($!C", so
            ' splitting on the second delimiter separates the last field.
            arTaskOptions.Add(Form1.lvTasks.Items(iTaskIndex).Text & "*@!*" & _
                 Form1.lvTasks.Items(iTaskIndex).SubItems(1).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(2).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(3).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(4).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(5).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(6).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(7).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(8).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(9).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(10).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(11).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(12).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(13).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(14).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(15).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(16).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(17).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(18).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(19).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(20).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(21).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(22).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(23).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(24).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(25).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(26).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(27).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(28).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(29).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(30).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(31).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(32).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(33).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(34).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(35).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(36).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(37).Text & "*@!*" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(38).Text & "!$)($!" & _
                Form1.lvTasks.Items(iTaskIndex).SubItems(39).Text)

            ' Column 40 holds the GUID that identifies this task in RunningTasks.
            sGuid = Form1.lvTasks.Items(iTaskIndex).SubItems(40).Text

            sTaskStartedTime = Now.ToString
            ' Column 45 is skipped; CBool on columns 43 and 48 also throws on unconvertible text
            ' and ends in the Catch below.
            iREPLACE_EXISTING_FILE_ACTION = CInt(Form1.lvTasks.Items(iTaskIndex).SubItems(41).Text)
            sBackupType = Form1.lvTasks.Items(iTaskIndex).SubItems(42).Text
            bAUTOWATCH = CBool(Form1.lvTasks.Items(iTaskIndex).SubItems(43).Text)
            sLAST_BACKUP_FILE = Form1.lvTasks.Items(iTaskIndex).SubItems(44).Text
            sLastBackupType = Form1.lvTasks.Items(iTaskIndex).SubItems(46).Text
            sTaskType = Form1.lvTasks.Items(iTaskIndex).SubItems(47).Text
            bRetry = CBool(Form1.lvTasks.Items(iTaskIndex).SubItems(48).Text)
            sRetryEvery = Form1.lvTasks.Items(iTaskIndex).SubItems(49).Text
            sFirstBackupFile = Form1.lvTasks.Items(iTaskIndex).SubItems(50).Text


            ' When either check returns False, the method returns before the GUID is registered or
            ' the thread is created; this method leaves status column 5 at "Running".
            If BackupDestExists(iTaskIndex) = False Then Exit Sub
            If AvailableDiskSpace(iTaskIndex) = False Then Exit Sub

            ' The GUID is added before InitThread runs, so the task is already listed when its
            ' work begins.
            RunningTasks.Add(sGuid)

            InitThread()

            If CANCEL_ALL_ACTIONS Then Exit Sub
        Catch ex
            ' IF ERROR OCCUR WHILE CREATING THE BACKUP THEN EXIT
            sStackTrace = "ERROR : message=" & ex.Message & " , source=" & ex.Source
            ' On any failure during load, the error is reported, recorded with the function name
            ' and shown in a message box. The result becomes FAILED and the info label turns red.
            CallErrorReport(sStackTrace, True)
            arBackupErrors.Add(sStackTrace & " FUNCTION : BackupProcessControl_Load")
            MsgBox(sStackTrace, MsgBoxStyle.OkOnly, "ServerBackup")

            _BKP_RESULT = BACKUP_RESULT.FAILED
            lbInfo.Text = "FAILED - " & sStackTrace
            lbInfo.ForeColor = Color.Red
            bBackupError = True
        End Try

    End Sub

    Private Sub BackupProcessControl_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try

            ' The control is held at a minimum size of 500 by 110. Resetting Width inside Resize
            ' raises Resize again, but the second pass finds the size within bounds.
            If Me.Width < 500 Then Me.Width = 500
            If Me.Height < 110 Then Me.Height = 110

            ProgressBar1.Width = Me.Width - 23
            ProgressBar2.Width = Me.Width - 23

            ' Centers the label. "/" yields a Double that is rounded into Left; for example, Width
            ' 500 and a label 100 wide give 250 - 50 = 200.
            lbPercentComplete.Left = (Me.Width / 2) - (lbPercentComplete.Width / 2)

            ' Cancel sits 10 pixels from the right edge, and View Log sits one Cancel-width plus 5
            ' pixels to its left. With Width 500 and 75-pixel buttons, Cancel.Left is 415 and
            ' btnViewLog.Left is 335.
            btnCancel.Left = Me.Width - btnCancel.Width - 10
            btnViewLog.Left = btnCancel.Left - btnCancel.Width - 5


            LineShape1.X2 = Me.Width

        Catch ex As Exception
            ' Layout errors are only recorded; they do not mark the backup as failed.
            arBackupErrors.Add(ex.Message & " FUNCTION : BackupProcessControl_Resize")
        End Try
    End Sub

    ''' <summary>
    ''' The handler toggles on the button caption. "Stop" means the worker is running, so it is
    ''' suspended; any other caption starts or resumes it. The event is raised before the state
    ''' changes.
    ''' </summary>
    Private Sub btnStartStop_Click(sender As Object, e As EventArgs) Handles btnStartStop.Click

        Dim ex As Exception
        Dim sErrorInfo As String

        Try

            RaiseEvent StartStop_Click(sender, e)

            If btnStartStop.Text = "Stop" Then

                trd.Suspend()

                IsBackupRunning = False
                btnStartStop.Text = "Resume"
                bkp_result = BACKUP_RESULT.STOPED
                Form1.lvTasks.Items(iTaskIndex).SubItems(5).Text = "Paused"
            Else
                ' ThreadState is a flags value, so the bitwise test detects a thread that was
                ' never started. The first press calls Start, and later presses call Resume.
                If (trd.ThreadState And System.Threading.ThreadState.Unstarted) <> 0 Then
                    trd.Start()
                Else
                    trd.Resume()
                End If

                btnStartStop.Text = "Stop"
                IsBackupRunning = True
                bkp_result = BACKUP_RESULT.RESUMED
                Form1.lvTasks.Items(iTaskIndex).SubItems(5).Text = "Running"
            End If

        Catch ex
            ' Unlike the Load failure, this path shows no message box and writes to the log only
            ' when logging is enabled.
            sErrorInfo = "ERROR : message=" & ex.Message & " , source=" & ex.Source
            arBackupErrors.Add(sErrorInfo & " FUNCTION : btnStartStop_Click")
            If bENABLE_LOG_FILE Then objLog.Write2LogFile(sErrorInfo)
            _BKP_RESULT = BACKUP_RESULT.FAILED
            lbInfo.Text = "FAILED - " & sErrorInfo
            lbInfo.ForeColor = Color.Red
            bBackupError = True
        End Try

    End Sub

    ''' <summary>
    ''' The three handlers below swap the button background between the down, hover and normal
    ''' bitmaps, loaded from the images folder under the application directory on every event.
    ''' </summary>
    Private Sub btnStartStop_MouseDown(sender As Object, e As MouseEventArgs) Handles btnStartStop.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnStartStop.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnStartStop_MouseHover(sender As Object, e As EventArgs) Handles btnStartStop.MouseHover
        btnStartStop.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnStartStop_MouseLeave(sender As Object, e As EventArgs) Handles btnStartStop.MouseLeave
        btnStartStop.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub


    ''' <summary>
    ''' Nothing changes unless the user confirms. The cancel flags are set before the thread is
    ''' touched, so code that reads CANCEL_ALL_ACTIONS sees them at once.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Dim ex As Exception
        Dim sErrorInfo As String

        Try

            RaiseEvent Cancel_Click(sender, e)
            ' Is actually user sure that wants to cancel the operation?
            If MsgBox("Are you sure you want to cancel the operation?", MsgBoxStyle.YesNo, "ServerBackup") = MsgBoxResult.Yes Then

                bCanceledPressed = True
                CANCEL_ALL_ACTIONS = True


                ' This is an equality test against the combined value Suspended Or Background.
                ' AbortAll is skipped only when the state is exactly those two flags, a paused
                ' background thread; any other state, including Unstarted, runs AbortAll.
                If trd.ThreadState <> (System.Threading.ThreadState.Suspended Or System.Threading.ThreadState.Background) Then

                    AbortAll()

                End If

                ' Both buttons are disabled right after, so nothing in this control reaches trd
                ' again through a second click.
                trd = Nothing

                btnStartStop.Enabled = False
                btnCancel.Enabled = False

                ' The log is written, closed, disposed and set to Nothing in that order. The
                ' Nothing lets the Catch below detect that it is already closed.
                If bENABLE_LOG_FILE = True Then
                    btnViewLog.Enabled = True
                    objLog.Write2LogFile("Operation canceled by the user.")
                    objLog.CloseLogFile()
                    objLog.Dispose()
                    objLog = Nothing
                Else
                    Me.btnViewLog.Enabled = False
                End If

                IsBackupRunning = False

                lbInfo.Text = "Operation canceled by the user."
                bkp_result = BACKUP_RESULT.CANCELED
                _CURRENT_BACKUP_STATE = CURRENT_BACKUP_STATE.ENDED

                ' The two delegated methods take no arguments, so the row they act on is passed
                ' through RUNNING_TASK_LIST_INDEX first.
                RUNNING_TASK_LIST_INDEX = iTaskIndex
                InvokeMethod(AddressOf RemoveRunningTaskFromArray, True)
                InvokeMethod(AddressOf SetBackupExecutionStatusBarInfo, True)

            End If

        Catch ex
            ' ErrorActions runs first and leaves the CANCELED result in place; the log is then
            ' closed only if it is still open.
            sErrorInfo = "ERROR : message=" & ex.Message & " , source=" & ex.Source
            arBackupErrors.Add(sErrorInfo & " FUNCTION : btnCancel_Click")
            ErrorActions(sErrorInfo)

            If IsNothing(objLog) = False Then
                objLog.Write2LogFile(sErrorInfo)
                objLog.CloseLogFile()
                objLog.Dispose()
                objLog = Nothing
            End If

            btnStartStop.Enabled = False
            btnCancel.Enabled = False
        End Try

    End Sub

    Private Sub btnCancel_MouseDown(sender As Object, e As MouseEventArgs) Handles btnCancel.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnCancel.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnCancel_MouseHover(sender As Object, e As EventArgs) Handles btnCancel.MouseHover
        btnCancel.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnCancel_MouseLeave(sender As Object, e As EventArgs) Handles btnCancel.MouseLeave
        btnCancel.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Marks the backup as errored and keeps a CANCELED result instead of overwriting it with
    ''' FAILED, so a failure during cancel still reports a cancel. DoEndWorks then receives the
    ''' message with its error flag set to True.
    ''' </summary>
    Private Sub ErrorActions(sErr As String)

        bBackupError = True

        If _BKP_RESULT <> BACKUP_RESULT.CANCELED Then
            _BKP_RESULT = BACKUP_RESULT.FAILED
        End If

        DoEndWorks(sErr, True)

    End Sub


End Class
