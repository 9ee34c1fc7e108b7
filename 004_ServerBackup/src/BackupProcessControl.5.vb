' Runs one backup task from start to finish on a worker thread. It splits the task's option string
' into settings and source paths and chooses the Copy, Full, Incremental or Differential mode. It
' then checks every source, and either zips the sources or copies them to a local folder or an FTP
' server. Afterwards it can delete the sources, works out the next scheduled run, saves the task
' file and may shut the computer down. The work is shared through class-level fields that the
' helper methods also use: the settings, zip1, objLog, arBackupItems, arBackupErrors and
' arZipFileItems. Each status text is written to sLabelInfoMsg before InvokeMethod runs
' UpdateLabelInfoMsg, so the message must be set first.
Imports System.IO
Imports System.Threading
Imports System.Text
Imports Ionic.Zip
Imports Ionic.Zlib
Imports Ionic

Partial Public Class BackupProcessControl
    Inherits System.Windows.Forms.UserControl

#Region "BACKUP MAIN THREAD"

    ''' <summary>
    ''' Body of the backup worker thread. arTaskOptions(0) and sBackupType must already hold the
    ''' task before it starts. Any exception ends up in the Catch at the bottom, which records it
    ''' and hands it to ErrorActions. There are several early exits (nothing new, missing sources,
    ''' empty archive, FTP failure, cancel), and each one skips the task-file update done near the
    ''' end.
    ''' </summary>
    Private Sub BackupThread()
        Try
            ' The state is set to RUNNING before anything else so status displays see the run at
            ' once.
            _CURRENT_BACKUP_STATE = CURRENT_BACKUP_STATE.RUNNING

            _BKP_RESULT = BACKUP_RESULT.RUNNING
            ' A cancel requested before any work started ends the run here, before any setting has
            ' been read.
            If CANCEL_ALL_ACTIONS Then AbortAll() : Exit Sub

            Dim arSettings_N_Paths() As String
            Dim arSettings() As String
            Dim arPaths() As String
            ' The option string has two halves split by one separator: settings first, then source
            ' paths. Each half is a list split by a second separator. The code reads settings up
            ' to index 38, so a shorter list raises an index error that the outer Catch handles.
            arSettings_N_Paths = Split(arTaskOptions(0), "!$)($!")
            arSettings = Split(arSettings_N_Paths(0), "*@!*")
            arPaths = Split(arSettings_N_Paths(1), "*@!*")
            'Set arPaths to correct values
            arPaths = CheckAndFixDriveNames(arPaths)

            ' Settings are positional. Index 1 is the task name, 2 the schedule, 4 the
            ' destination, 6 the last run time, 10 the task file, 11 to 22 the filters and
            ' compression options, and 23 to 38 the post-run, FTP and shutdown options.
            sTaskName = arSettings(1)
            lbTaskName.Text = "Executing Task : " & sTaskName
            lbExtraInfo.Text = ""
            sScheduled = arSettings(2)
            sTaskStartedTime = Now.ToString
            Dim TaskInfoMessage As String = "Executing : " & sTaskName & ", Started : " & sTaskStartedTime
            Dim s_backup_to As String = arSettings(4)
            ' One trailing slash is removed so that the later "\" joins do not double it. For
            ' example, "D:\Bkp\" becomes "D:\Bkp". Only a single character is stripped.
            If s_backup_to.EndsWith("\") Or s_backup_to.EndsWith("/") Then
                s_backup_to = s_backup_to.Substring(0, s_backup_to.Length - 1)
            End If
            sBACKUP_TO = s_backup_to
            sTaskFilename = arSettings(10)
            sLAST_RUN_TIME = Trim(arSettings(6))
            sEXCLUDE_EXT = arSettings(11)
            sEXCLUDE_FILES = arSettings(12)
            sOUTPUT_FORMAT = arSettings(13)
            ' CBool turns the text flags into Booleans. Text that is not a Boolean throws and ends
            ' the run through the Catch.
            bIGNORE_HIDDEN_FILES = CBool(arSettings(14))
            bIGNORE_SYSTEM_FILES = CBool(arSettings(15))
            bIGNORE_READ_ONLY_FILES = CBool(arSettings(16))
            bIGNORE_COMPRESSED_FILES = CBool(arSettings(17))
            bIGNORE_TEMP_FILES = CBool(arSettings(18))
            bCOPY_WITH_NO_COMPRESSION = CBool(arSettings(19))
            sCOMPRESSION_LEVEL = arSettings(20)
            sARCHIVE_PASSWORD = Trim(arSettings(21))
            sCOMPRESSION_EXT = Trim(arSettings(22)) '(.zip , .exe , ...)
            ' TaskInfoMessage is only used for display and logging. It does not decide anything
            ' later.
            If bCOPY_WITH_NO_COMPRESSION Then
                TaskInfoMessage = TaskInfoMessage & ", Compression : No"
            Else
                TaskInfoMessage = TaskInfoMessage & ", Compression : Yes"
                TaskInfoMessage = TaskInfoMessage & ", Compression Level : " & sCOMPRESSION_LEVEL
                TaskInfoMessage = TaskInfoMessage & ", Output Archive Type : " & sCOMPRESSION_EXT
            End If
            ' The backup type overrides the stored compression flag. Copy always disables
            ' compression and Full always enables it, whatever index 19 said.
            If sBackupType = "Copy" Then
                sLastBackupType = "Copy"
                TaskInfoMessage = TaskInfoMessage & ", Backup Type : Copy"
                bCOPY_WITH_NO_COMPRESSION = True
            ElseIf sBackupType = "Full" Then
                sLastBackupType = "Full"
                TaskInfoMessage = TaskInfoMessage & ", Backup Type : Full"
                bCOPY_WITH_NO_COMPRESSION = False
            ElseIf sBackupType = "Incremental" Then
                TaskInfoMessage = TaskInfoMessage & ", Backup Type : Incremental"
                ' Incremental needs a previous archive to compare against. With no last run time,
                ' a previous Copy run or no last backup file, the run falls back to a Full backup.
                If sLAST_RUN_TIME = "" Or sLastBackupType = "Copy" Or Trim(sLAST_BACKUP_FILE) = "" Then
                    bFullBackup = True
                    sBackupType = "Full"
                    sLastBackupType = "Full"
                    bCOPY_WITH_NO_COMPRESSION = False
                Else
                    sLabelInfoMsg = "Searching for new items..."
                    InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                    If sLAST_BACKUP_FILE = "" Then
                        bFullBackup = True
                        sBackupType = "Full"
                        sLastBackupType = "Full"
                        bCOPY_WITH_NO_COMPRESSION = False
                    Else
                        ' FindNewFilesInDatArchive reduces the paths to items that are new since
                        ' the last archive. Nothing means there is nothing new, so the run stops
                        ' as STOPED through DoEndWorks and creates no output. sLastBackupFileValue
                        ' keeps the previous archive as the latest one.
                        arPaths = FindNewFilesInDatArchive(arPaths)
                        If IsNothing(arPaths) Then
                            sLastBackupFileValue = sLAST_BACKUP_FILE
                            lbTaskName.Text = sTaskName & ", Started : " & sTaskStartedTime
                            lbExtraInfo.Text = "No need to backup! There are not any new files to backup."
                            lbExtraInfo.ForeColor = Color.YellowGreen
                            bkp_result = BACKUP_RESULT.STOPED
                            DoEndWorks("", False)
                            Exit Sub
                        Else
                            sLastBackupType = "Incremental"
                        End If
                    End If
                End If
            ElseIf sBackupType = "Differential" Then
                TaskInfoMessage = TaskInfoMessage & ", Backup Type : Differential"
                ' Differential compares against sFirstBackupFile, the first archive, rather than
                ' the last one. It falls back to Full under the same conditions as Incremental.
                If sLAST_RUN_TIME = "" Or sLastBackupType = "Copy" Or Trim(sFirstBackupFile) = "" Then
                    bFullBackup = True
                    sBackupType = "Full"
                    sLastBackupType = "Full"
                    bCOPY_WITH_NO_COMPRESSION = False
                Else
                    If sFirstBackupFile <> "" Then
                        sLabelInfoMsg = "Searching for new items..."
                        InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                        sLastBackupType = "Differential"
                        Dim temp() As String
                        temp = FindNewFilesInDatArchive(arPaths)
                        ' When no new items are found in Differential mode, arPaths is left
                        ' unchanged, so every source path is processed.
                        If IsNothing(temp) Then
                            temp = arPaths
                        Else
                            arPaths = temp
                        End If
                    Else
                        bFullBackup = True
                        sBackupType = "Full"
                        sLastBackupType = "Full"
                        bCOPY_WITH_NO_COMPRESSION = False
                    End If
                End If
            End If
            lbTaskName.Text = TaskInfoMessage
            SetNotifyInfo("Executing : " & sTaskName, "Executing : " & sTaskName)
            ' The remaining settings are read only after the mode has been chosen and the task
            ' label has been shown.
            bDELETE_WHEN_FINISHED = CBool(arSettings(23))
            bON_ERROR_ABORT_DELETE = CBool(arSettings(24))
            bENABLE_LOG_FILE = CBool(arSettings(25))
            sLOG_FILE_PATH = arSettings(26)
            ' "(none)" means no log retention age. It is replaced with 0 so the numeric assignment
            ' on the next line does not fail to convert.
            If Trim(arSettings(27)) = "(none)" Then arSettings(27) = 0
            iDELETE_LOGS_AFTER = arSettings(27)
            bUpload2FTP = CBool(arSettings(28))
            sFTPServer = arSettings(29)
            sFTPUsername = arSettings(30)
            sFTPPassword = arSettings(31)
            sPROCESS_PRIORITY = arSettings(32)
            bSHUTDOWN_PC_ENABLED = CBool(arSettings(33))
            sSHUTDOWN_ACTION = arSettings(34)
            bON_ERRORS_CANCEL_SHUTDOWN = CBool(arSettings(35))
            bRUN_AT_SYSTEM_STARTUP = CBool(arSettings(36))
            bWAKE_UP = CBool(arSettings(37))
            bBACKUP_UNDER_TASK_NAME = CBool(arSettings(38))
            If bENABLE_LOG_FILE Then
                ' The log name is the task name plus the start time, with "/", ":" and spaces
                ' removed so the time text can sit in a file name. The first lines of the log
                ' record the task summary, GUID, task file and start time.
                sLOG_FILE_FULLNAME = LOG_FILE_PATH & "\" & sTaskName & "_" & sTaskStartedTime.Replace("/", "").Replace(":", "").Replace(" ", "") & ".log"
                objLog = New logfile(sLOG_FILE_FULLNAME)
                objLog.Write2LogFile(TaskInfoMessage)
                objLog.Write2LogFile("GUID=" & sGuid)
                objLog.Write2LogFile("TASK_FILE=" & GetPathLastDirectoryName(sTaskFilename))
                objLog.Write2LogFile("LAST_RUN_TIME=" & sTaskStartedTime)
            End If
            ' These values are what the task file receives when UpdateTaskFile runs at the end.
            ' The end time stays blank until the run finishes.
            sLastRunValue = sTaskStartedTime
            sEndTimeValue = ""
            sResultValue = bkp_result.ToString
            Dim ItemName As String = ""
            Dim iErrors As Integer = 0
            ProgressBar1.Minimum = 0
            ' 10 is only the starting progress maximum. Each accepted item replaces it with the
            ' result of CalcDirsAndSubdirsFiles, so after the loop it holds the value for the last
            ' accepted item.
            Dim EstimatedTotalBytesForBackup As Integer = 10

            sLabelInfoMsg = "Preparing to backup..." : InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
            If bENABLE_LOG_FILE Then objLog.Write2LogFile("Preparing to backup...")
            sLabelInfoMsg = "Calculating data..." : InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
            If bENABLE_LOG_FILE Then objLog.Write2LogFile("Calculating data...")
            ' First pass: this checks that each source exists and sizes the progress bar. It does
            ' not copy anything. Blank entries are skipped and missing ones are counted.
            For d = 0 To arPaths.Length - 1
                If Trim(arPaths(d)) = "" Then GoTo SKIP_BAD_SOURCE_NAME
                ItemName = arPaths(d) : sLabelInfoMsg = "Inspecting item : " & ItemName : InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                If bENABLE_LOG_FILE Then objLog.Write2LogFile("Inspecting item : " & ItemName)
                ' A directory is sized only if its attributes pass IsAcceptedFileAttribute and its
                ' name is not on the exclusion list.
                If IO.Directory.Exists(ItemName) Then
                    Dim di As New IO.DirectoryInfo(ItemName)
                    If IsAcceptedFileAttribute(di.Attributes) Then
                        ' Exclusion is a case-insensitive test for the whole name between the
                        ' ";" separators of the sEXCLUDE_FILES string.
                        If Not (";" & sEXCLUDE_FILES.ToUpper & ";").Contains(";" & di.Name.ToUpper & ";") Then EstimatedTotalBytesForBackup = CalcDirsAndSubdirsFiles(ItemName)
                    End If
                ElseIf IO.File.Exists(ItemName) Then
                    Dim fi As New IO.FileInfo(ItemName)
                    If IsAcceptedFileAttribute(fi.Attributes) Then
                        ' A file whose extension makes IncludesExt return True is skipped.
                        ' Otherwise it goes through the same name-exclusion test as directories.
                        If Not IncludesExt(fi.Extension) Then
                            If Not (";" & sEXCLUDE_FILES.ToUpper & ";").Contains(";" & fi.Name.ToUpper & ";") Then EstimatedTotalBytesForBackup = CalcDirsAndSubdirsFiles(ItemName)
                        End If
                    End If
                Else
                    ' A path that is neither a directory nor a file counts as one error and is
                    ' reported to the user and the log.
                    iErrors += 1 : sLabelInfoMsg = "Source item : " & ItemName & " does not exists!" : InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                    If bENABLE_LOG_FILE Then objLog.Write2LogFile("Source item : " & ItemName & " does not exists!")
                End If
SKIP_BAD_SOURCE_NAME:
            Next

            lbInfo.Refresh()
            ProgressBar1.Maximum = EstimatedTotalBytesForBackup
            ResetXMLData()
            ' Any missing source ends the run here, before any archive or copy is made. The result
            ' is set to FINISHED_WITH_WARNINGS and the message uses the singular or plural form.
            If iErrors > 0 Then
                If iErrors = 1 Then
                    sLabelInfoMsg = iErrors & " item not found!" : InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                Else
                    sLabelInfoMsg = iErrors & " items not found!" : InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                End If
                bkp_result = BACKUP_RESULT.FINISHED_WITH_WARNINGS
                If bENABLE_LOG_FILE Then objLog.Write2LogFile(lbInfo.Text)
                trd.Abort()
                objLog.CloseLogFile()
                objLog.Dispose()
                objLog = Nothing
                Exit Sub
            End If

            Dim FULL_OUTPUT_FILENAME As String = ""
            Dim FTP_FULL_OUTPUT_FILENAME As String = ""
            Dim argStatus As Boolean = True
            Dim bCreatedFTPDestinationDirectory As Boolean = False

            iErrors = 0

            ' This builds the task-level output name. Uncompressed runs use a folder named after
            ' the task under the destination. Compressed FTP runs build the archive in the system
            ' temp folder first. In the local compressed case the name is left empty here and
            ' passed to CreateZipFile in the loop.
            If bCOPY_WITH_NO_COMPRESSION And bBACKUP_UNDER_TASK_NAME Then
                'NOTE : We cannot send to FTP a directory, only a file!!
                FULL_OUTPUT_FILENAME = CreateOutputFilename(sBACKUP_TO & "\" & sTaskName, sCOMPRESSION_EXT, sLAST_BACKUP_FILE, False, False, "", "", "")
            ElseIf Not bCOPY_WITH_NO_COMPRESSION And bBACKUP_UNDER_TASK_NAME And bUpload2FTP Then
                FTP_FULL_OUTPUT_FILENAME = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & CreateOutputFilename(sBACKUP_TO & "\" & sTaskName, sCOMPRESSION_EXT, sLAST_BACKUP_FILE, True, bUpload2FTP, sFTPServer, sFTPUsername, sFTPPassword)
            End If

            ' In copy mode ProgressBar2 counts two steps per item: 1 before the copy and 2 after
            ' it.
            If bCOPY_WITH_NO_COMPRESSION Then
                ProgressBar2.Minimum = 1
                ProgressBar2.Maximum = 2
            Else
                ' With one archive per task, a single ZipFile is created and set up once here. It
                ' is configured with the chosen compression level, the password, WinZip AES-256
                ' encryption, Unicode names when needed, Zip64 always, and the system temp folder
                ' for its temporary files.
                If bBACKUP_UNDER_TASK_NAME Then
                    zip1 = New ZipFile
                    Dim zip_encoding As Text.Encoding = zip1.ProvisionalAlternateEncoding
                    zip1.CompressionLevel = GetCompressionLevel(sCOMPRESSION_LEVEL)
                    zip1.Password = sARCHIVE_PASSWORD
                    Dim zip_save_options As String = ""
                    zip1.Comment = "Created with ServerBackup " & String.Format("Version {0}", My.Application.Info.Version.ToString) & "- www.quabelix32.com"

                    zip1.Encryption = EncryptionAlgorithm.WinZipAes256
                    zip1.UseUnicodeAsNecessary = True
                    zip1.UseZip64WhenSaving = Ionic.Zip.Zip64Option.Always

                    zip1.TempFileFolder = My.Computer.FileSystem.SpecialDirectories.Temp
                End If
            End If

            ' Second pass: this performs the actual backup of each source path, one item at a
            ' time.
            For i = 0 To arPaths.Length - 1
                'If not valid path continue for EXCLUDED files a file not found error is generated!!!
                If Trim(arPaths(i)) = "" Then GoTo SKIP_BAD_SOURCE_NAME_2
                ItemName = Trim(arPaths(i))
                '------------------------------------------------------------
                If IO.Directory.Exists(ItemName) = False And IO.File.Exists(ItemName) = False Then GoTo SKIP_BAD_SOURCE_NAME_2
                '------------------------------------------------------------
                If IO.File.GetAttributes(ItemName) = (FileAttributes.Hidden Or FileAttributes.System Or FileAttributes.Directory) Then GoTo SKIP_INCREMENTING_EXCLUDED_FILE
                '------------------------------------------------------------
                Me.Refresh()
                IsBackupRunning = True
                ' Compressed mode: CreateZipFile adds the item either to the shared task archive
                ' or to a new archive just for this item.
                If Not bCOPY_WITH_NO_COMPRESSION Then
                    If Not bBACKUP_UNDER_TASK_NAME Then
                        ' Without a task-level archive, each source gets its own new ZipFile. It
                        ' is disposed at the end of this branch, so every item produces a separate
                        ' output.
                        zip1 = New ZipFile
                    End If
                    CreateZipFile(ItemName, s_backup_to, FULL_OUTPUT_FILENAME, bBACKUP_UNDER_TASK_NAME)

                    ' Per-item archives are recorded and uploaded straight away. A failed upload
                    ' is added to arBackupErrors and the loop goes on.
                    If bUpload2FTP And Not bBACKUP_UNDER_TASK_NAME Then
                        arBackupItems.Add(sTaskStartedTime & "*@!*" & sFTPServer & System.IO.Path.GetFileName(FULL_OUTPUT_FILENAME) & "*INITIAL_DIR*" & ItemName & "*BACKUP_TYPE*" & sBackupType)
                        argStatus = Copy2FTP(FULL_OUTPUT_FILENAME, False, "", "")
                        If argStatus = False Then arBackupErrors.Add("FTP Upload error! , Result : " & bkp_result.ToString)
                    End If

                    If Not bBACKUP_UNDER_TASK_NAME Then
                        If Not IsNothing(zip1) Then
                            zip1.Dispose()
                            zip1 = Nothing
                        End If
                    End If

                Else 'COPY WITH NO COMPRESSION
                    'Copy the source data to <output dir>
                    ' Create the output directory under the BACKUP TO directory 'This is the root output directory
                    Dim arg_backup_directory As String = GetPathLastDirectoryName(ItemName)
                    If Not bBACKUP_UNDER_TASK_NAME Then
                        arg_backup_directory = CreateOutputFilename(sBACKUP_TO & "\" & arg_backup_directory, sCOMPRESSION_EXT, sLAST_BACKUP_FILE, False, False, "", "", "")
                    Else
                        If bUpload2FTP Then
                            ' The FTP task folder is created only once per run, and the flag stops
                            ' repeat attempts. A failure is recorded, but the item is still
                            ' processed.
                            If bCreatedFTPDestinationDirectory = False Then
                                argStatus = Copy2FTP(FULL_OUTPUT_FILENAME, True, "", "")
                                If argStatus = False Then
                                    arBackupErrors.Add("Failed to create directory : " & FULL_OUTPUT_FILENAME)
                                    sLabelInfoMsg = "Failed to create directory : " & FULL_OUTPUT_FILENAME
                                    InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                                    If bENABLE_LOG_FILE Then objLog.Write2LogFile("Failed to create directory : " & FULL_OUTPUT_FILENAME)
                                Else
                                    sLabelInfoMsg = "Created directory on FTP : " & FULL_OUTPUT_FILENAME
                                    InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                                    If bENABLE_LOG_FILE Then objLog.Write2LogFile("Created directory on FTP : " & FULL_OUTPUT_FILENAME)
                                    bCreatedFTPDestinationDirectory = True
                                End If
                            End If
                            ' FTP paths are joined with "/" and local paths with "\".
                            arg_backup_directory = FULL_OUTPUT_FILENAME & "/" & arg_backup_directory
                        Else
                            arg_backup_directory = FULL_OUTPUT_FILENAME & "\" & arg_backup_directory
                        End If
                    End If

                    ' In FTP mode s_backup_to is switched to the server and is not switched back,
                    ' so every later item in this run also uses the server.
                    If bUpload2FTP Then s_backup_to = sFTPServer
                    Dim bItemIsFile As Boolean = False
                    Dim bItemIsDir As Boolean = False
                    If IO.Directory.Exists(ItemName) Then bItemIsDir = True
                    ' A file sets both flags and a directory sets only bItemIsDir. Only
                    ' bItemIsFile decides the branches below.
                    If IO.File.Exists(ItemName) Then bItemIsDir = True : bItemIsFile = True

                    ' A local target folder is created only for directory items. File items get
                    ' their parent folder created further down.
                    If bUpload2FTP = False Then
                        If Not IO.Directory.Exists(s_backup_to & "\" & arg_backup_directory) And Not bItemIsFile Then
                            If bENABLE_LOG_FILE Then objLog.Write2LogFile("Creating directory : " & s_backup_to & "\" & arg_backup_directory)
                            sLabelInfoMsg = "Creating directory : " & s_backup_to & "\" & arg_backup_directory
                            InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                            IO.Directory.CreateDirectory(s_backup_to & "\" & arg_backup_directory)
                        End If
                    End If
                    '----------------

                    If Not bItemIsFile Then
                        If bUpload2FTP Then
                            arBackupItems.Add(sTaskStartedTime & "*@!*" & sFTPServer & arg_backup_directory & "*INITIAL_DIR*" & ItemName & "*BACKUP_TYPE*" & sBackupType)
                            CopyDirectory(ItemName, arg_backup_directory, False)
                        Else
                            arBackupItems.Add(sTaskStartedTime & "*@!*" & s_backup_to & "\" & arg_backup_directory & "*INITIAL_DIR*" & ItemName & "*BACKUP_TYPE*" & sBackupType)
                            CopyDirectory(ItemName, s_backup_to & "\" & arg_backup_directory, False)
                        End If
                    Else
                        ProgressBar2.Value = 1

                        ' If a folder already exists where the file is about to go, its attributes
                        ' are reset to Normal and it is deleted recursively. This frees the target
                        ' path for the file.
                        If IO.Directory.Exists(s_backup_to & "\" & arg_backup_directory) Then
                            FileSystem.SetAttr(s_backup_to & "\" & arg_backup_directory, FileAttribute.Normal)
                            IO.Directory.Delete(s_backup_to & "\" & arg_backup_directory, True)
                        End If

                        If Not bBACKUP_UNDER_TASK_NAME Then
                            If bUpload2FTP Then
                                ' A single file going to FTP is first copied into the temp folder,
                                ' and that temp copy is uploaded. ItemName takes the path returned
                                ' by CopyUsingExactDataCopyOptions, so the record uses that
                                ' returned path.
                                FULL_OUTPUT_FILENAME = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & IO.Path.GetFileName(ItemName)

                                ItemName = CopyUsingExactDataCopyOptions(ItemName, FULL_OUTPUT_FILENAME)
                                arBackupItems.Add(sTaskStartedTime & "*@!*" & sFTPServer & System.IO.Path.GetFileName(ItemName) & "*INITIAL_DIR*" & ItemName & "*BACKUP_TYPE*" & sBackupType)
                                argStatus = Copy2FTP(FULL_OUTPUT_FILENAME, False, "", "")
                                If argStatus = False Then
                                    arBackupErrors.Add("Failed to upload on FTP file : " & ItemName)
                                    sLabelInfoMsg = "Failed to upload on FTP file : " & ItemName
                                    InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                                    If bENABLE_LOG_FILE Then objLog.Write2LogFile("Failed to upload on FTP file : " & ItemName)
                                Else
                                    sLabelInfoMsg = "File uploaded on FTP : " & sFTPServer & System.IO.Path.GetFileName(ItemName)
                                    InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                                    If bENABLE_LOG_FILE Then objLog.Write2LogFile("File uploaded on FTP : " & sFTPServer & System.IO.Path.GetFileName(ItemName))
                                End If
                                ProgressBar2.Value = 2
                            Else
                                ItemName = CopyUsingExactDataCopyOptions(ItemName, s_backup_to & "\" & IO.Path.GetFileName(ItemName))
                                arBackupItems.Add(sTaskStartedTime & "*@!*" & s_backup_to & "\" & System.IO.Path.GetFileName(ItemName) & "*INITIAL_DIR*" & ItemName & "*BACKUP_TYPE*" & sBackupType)
                                ' Under 1024 bytes the raw count is shown. Larger counts are shown
                                ' in KB, for example 5120 shows as "5 KB" and 1536000 as "1,500
                                ' KB".
                                If iBytesTransfered < 1024 Then
                                    lbExtraInfo.Text = "Bytes transfered : " & iBytesTransfered
                                Else
                                    lbExtraInfo.Text = "Bytes transfered : " & Format(iBytesTransfered / 1024, "#,### KB")
                                End If
                                ProgressBar2.Value = 2
                            End If
                        Else
                            ' With a task-level folder, the file is copied into that folder,
                            ' either on the FTP server or locally.
                            sLabelInfoMsg = "Copying File : " & ItemName
                            InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                            If bENABLE_LOG_FILE Then objLog.Write2LogFile("Copying File : " & ItemName)

                            If bUpload2FTP Then
                                argStatus = Copy2FTP(ItemName, False, arg_backup_directory, "")
                                If argStatus = False Then
                                    arBackupErrors.Add("Failed to copy file on FTP : " & ItemName)
                                    sLabelInfoMsg = "Failed to copy file on FTP : " & ItemName
                                    InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                                    If bENABLE_LOG_FILE Then objLog.Write2LogFile("Failed to copy file on FTP : " & ItemName)
                                Else
                                    sLabelInfoMsg = "File copied on FTP : " & ItemName
                                    InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                                    If bENABLE_LOG_FILE Then objLog.Write2LogFile("File copied on FTP : " & ItemName)

                                    ' A trailing "/" is added so the server and folder join
                                    ' correctly in the FTP record.
                                    If s_backup_to.EndsWith("/") = False Then s_backup_to = s_backup_to & "/"
                                    arBackupItems.Add(sTaskStartedTime & "*@!*" & s_backup_to & arg_backup_directory & "*INITIAL_DIR*" & ItemName & "*BACKUP_TYPE*" & sBackupType)

                                    Dim fi As New IO.FileInfo(ItemName)
                                    ' In this FTP branch, the transferred byte total grows by the
                                    ' file's length only after a successful upload.
                                    iBytesTransfered = iBytesTransfered + fi.Length
                                End If
                            Else
                                ' The target's parent folder is created if it is missing, so the
                                ' copy has somewhere to land.
                                If Not IO.Directory.Exists(s_backup_to & "\" & System.IO.Path.GetDirectoryName(arg_backup_directory)) Then IO.Directory.CreateDirectory(s_backup_to & "\" & System.IO.Path.GetDirectoryName(arg_backup_directory))
                                ItemName = CopyUsingExactDataCopyOptions(ItemName, s_backup_to & "\" & arg_backup_directory)
                                arBackupItems.Add(sTaskStartedTime & "*@!*" & s_backup_to & "\" & arg_backup_directory & "*INITIAL_DIR*" & ItemName & "*BACKUP_TYPE*" & sBackupType)
                            End If
                        End If

                        If iBytesTransfered < 1024 Then
                            lbExtraInfo.Text = "Bytes transfered : " & iBytesTransfered
                        Else
                            lbExtraInfo.Text = "Bytes transfered : " & Format(iBytesTransfered / 1024, "#,### KB")
                        End If
                        ProgressBar2.Value = 2
                    End If
                    '----------------
                End If

                ' A processed item skips the error label that follows.
                Continue For

' This is reached only from the attribute test above. It counts an error and reports the item as
' missing.
SKIP_INCREMENTING_EXCLUDED_FILE:
                iErrors += 1
                sLabelInfoMsg = "Source directory : " & ItemName & " does not exists!"
                InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                If bENABLE_LOG_FILE Then objLog.Write2LogFile("Source directory : " & ItemName & " does not exists!")
' Blank or nonexistent paths land here and are not counted as errors.
SKIP_BAD_SOURCE_NAME_2:
            Next

            '-----------------------------------------------------------------------
            If Not IsNothing(zip1) Then
                ' Per-item archives were already disposed and set to Nothing in the loop, so an
                ' archive still open here is the task-level one. If it has no entries, the run
                ' ends as STOPED with nothing saved.
                If zip1.Entries.Count = 0 Then
                    bkp_result = BACKUP_RESULT.STOPED
                    lbExtraInfo.Text = "There are no data to backup."
                    lbExtraInfo.ForeColor = Color.YellowGreen
                    DoEndWorks("There are no data to backup.", True)
                    Exit Sub
                Else
                    If bBACKUP_UNDER_TASK_NAME And Not bCOPY_WITH_NO_COMPRESSION Then
                        ' For FTP, the archive is saved to the temp file, disposed and then
                        ' uploaded. The name Copy2FTP leaves in OutputFilename becomes the last
                        ' backup file.
                        If bUpload2FTP Then
                            sLabelInfoMsg = "Creating temp file : " & FTP_FULL_OUTPUT_FILENAME : InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                            If bENABLE_LOG_FILE Then objLog.Write2LogFile("Creating temp file : " & FTP_FULL_OUTPUT_FILENAME)
                            zip1.Save(FTP_FULL_OUTPUT_FILENAME)
                            ' The shadowed-file update runs only after the archive is saved.
                            ' DeleteShadowedFiles is called only when UpdateWithShadowedFile
                            ' returns True.
                            If UpdateWithShadowedFile(FULL_OUTPUT_FILENAME) Then DeleteShadowedFiles()
                            ' arZipFileItems lists the created archives for the info update below.
                            ' The Contains check keeps an archive from being listed twice.
                            If Not arZipFileItems.Contains(FTP_FULL_OUTPUT_FILENAME) Then arZipFileItems.Add(FTP_FULL_OUTPUT_FILENAME)
                            zip1.Dispose()
                            zip1 = Nothing
                            FULL_OUTPUT_FILENAME = FTP_FULL_OUTPUT_FILENAME
                            Dim OutputFilename As String = ""
                            argStatus = Copy2FTP(FTP_FULL_OUTPUT_FILENAME, False, "", OutputFilename)
                            sLastBackupFileValue = OutputFilename
                            ' A failed task-archive upload cancels the whole run. The buttons are
                            ' disabled, CANCEL_ALL_ACTIONS is set and AbortAll is called before
                            ' leaving.
                            If argStatus = False Then
                                btnStartStop.Enabled = False 'STOP
                                btnCancel.Enabled = False
                                If bENABLE_LOG_FILE Then btnViewLog.Enabled = True
                                lbInfo.Refresh() : Me.Refresh()
                                sLabelInfoMsg = "FTP Upload error! , Result : " & bkp_result.ToString
                                InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                                CANCEL_ALL_ACTIONS = True
                                AbortAll()
                                Exit Sub
                            Else
                                arBackupItems.Add(sTaskStartedTime & "*@!*" & OutputFilename & "*INITIAL_DIR**BACKUP_TYPE*" & sBackupType)
                            End If
                        Else
                            sLabelInfoMsg = "Creating file : " & FULL_OUTPUT_FILENAME : InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                            If bENABLE_LOG_FILE Then objLog.Write2LogFile("Creating file : " & FULL_OUTPUT_FILENAME)
                            ' In the local case the record is added before saving. Its source part
                            ' is the archive path without its extension.
                            arBackupItems.Add(sTaskStartedTime & "*@!*" & FULL_OUTPUT_FILENAME & "*INITIAL_DIR*" & System.IO.Path.GetDirectoryName(FULL_OUTPUT_FILENAME) & "\" & Path.GetFileNameWithoutExtension(FULL_OUTPUT_FILENAME) & "*BACKUP_TYPE*" & sBackupType)
                            zip1.Save(FULL_OUTPUT_FILENAME)
                            If UpdateWithShadowedFile(FULL_OUTPUT_FILENAME) Then DeleteShadowedFiles()
                            If Not arZipFileItems.Contains(FULL_OUTPUT_FILENAME) Then arZipFileItems.Add(FULL_OUTPUT_FILENAME)
                            If Not IsNothing(zip1) Then
                                zip1.Dispose()
                                zip1 = Nothing
                            End If
                            sLastBackupFileValue = FULL_OUTPUT_FILENAME
                        End If
                    End If
                End If
            End If

            ' Each created archive gets its info updated through UpdateBackedupDataFileInfo. In
            ' FTP mode the local temp copy is then deleted, and a failed delete is ignored because
            ' the upload has already happened.
            For Each item As String In arZipFileItems
                UpdateBackedupDataFileInfo(item)
                If bUpload2FTP Then
                    Try
                        IO.File.SetAttributes(item, IO.FileAttributes.Normal)
                        IO.File.Delete(item)
                    Catch ex As Exception

                    End Try
                End If
            Next

            ' Errors from the second pass end the run here with warnings. This skips source
            ' deletion, the next-run calculation and the task-file update.
            If iErrors > 0 Then
                If iErrors = 1 Then
                    sLabelInfoMsg = iErrors & " directory not found!" : InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                Else
                    sLabelInfoMsg = iErrors & " directories not found!" : InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                End If
                bkp_result = BACKUP_RESULT.FINISHED_WITH_WARNINGS
                trd.Abort()
                objLog.CloseLogFile()
                objLog.Dispose()
                objLog = Nothing
                Exit Sub
            End If

            ' A cancel pressed during the copy stage is honoured only now, after all items have
            ' been processed.
            If CANCEL_ALL_ACTIONS Then 'Cancel button pressed
                AbortAll()
                Exit Sub
            End If

            ' Any recorded error makes the result FINISHED_WITH_ERRORS. Otherwise the result is
            ' SUCCESS.
            If arBackupErrors.Count > 0 Then
                _BKP_RESULT = BACKUP_RESULT.FINISHED_WITH_ERRORS
            Else
                _BKP_RESULT = BACKUP_RESULT.SUCCESS
            End If
            Dim sDateTimeNow As String = Now.ToString
            lbTaskName.Text = TaskInfoMessage & ", Ended at " & sDateTimeNow
            If bkp_result = BACKUP_RESULT.RESUMED And bkp_result <> BACKUP_RESULT.FINISHED_WITH_WARNINGS Then bkp_result = BACKUP_RESULT.SUCCESS
            sLastRunValue = sTaskStartedTime : sEndTimeValue = sDateTimeNow
            sResultValue = bkp_result.ToString
            If bENABLE_LOG_FILE Then objLog.Write2LogFile("Ended at : " & sDateTimeNow)
            If bENABLE_LOG_FILE Then objLog.Write2LogFile("Result : " & sResultValue)

            ' The overall progress is filled to 100 percent once the backup stage is done.
            ProgressBar1.Value = ProgressBar1.Maximum : LabelPercentSetValue(ProgressBar1.Maximum)
            'AFTER BACKUP PERFORM ALL FILE DELETION OPERATIONS....
            Dim bPerformDeleteOperations As Boolean = False
            ' Sources are deleted only when the task asks for it. If abort-on-error is also set,
            ' deletion happens only when bBackupError is False.
            If bDELETE_WHEN_FINISHED = True Then
                If bON_ERROR_ABORT_DELETE Then
                    If bBackupError Then
                        bPerformDeleteOperations = False
                    Else
                        bPerformDeleteOperations = True
                    End If
                Else
                    bPerformDeleteOperations = True
                End If
                If bPerformDeleteOperations Then
                    ProgressBar1.Value = 0
                    ProgressBar1.Maximum = EstimatedTotalBytesForBackup
                    ProgressBar2.Minimum = 0
                    ProgressBar2.Maximum = 1
                    For x = 0 To arPaths.Length - 1
                        Dim s_path As String = arPaths(x)
                        If Trim(s_path) = "" Then GoTo SKIP_BAD_SOURCE_FILE_NAME
                        ' Deletion skips blank paths and the same exact Hidden, System and
                        ' Directory attribute case that the copy pass skipped. ProgressBar2 goes
                        ' from 0 to 1 for each deleted item.
                        If IO.File.GetAttributes(s_path) = (FileAttributes.Hidden Or FileAttributes.System Or FileAttributes.Directory) Then GoTo SKIP_BAD_SOURCE_FILE_NAME
                        ProgressBar2.Value = 0
                        sLabelInfoMsg = "Deleting : " & s_path : InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                        DeleteSourceFiles(s_path)
                        ProgressBar2.Value = 1
SKIP_BAD_SOURCE_FILE_NAME:
                    Next
                    ProgressBar1.Value = ProgressBar1.Maximum : LabelPercentSetValue(ProgressBar1.Maximum)
                    sLabelInfoMsg = "Delete ended , Result : " & bkp_result.ToString
                    InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
                    If bENABLE_LOG_FILE Then objLog.Write2LogFile("Delete ended , Result : " & bkp_result.ToString)
                End If
            End If
            '-------------------

            'THIS TASK IS READY TO BE REMOVED FROM CURRENT TASK LIST BECAUSE IT'S EXECUTION WAS COMPLETED

            Dim db_next_run As Date
            ' Only scheduled tasks get a next run time. Unscheduled tasks store a single space as
            ' their next-run value.
            If Trim(sScheduled) <> "" Then
                Dim sNextRun As String = CalculateNextRun(sScheduled, iTaskIndex, sGuid, False, "30 Minutes")
                If sNextRun <> "" Then
                    Try
                        ' CDate parses the date with the current culture. If it fails, the first
                        ' two date parts are swapped around the installed culture's separator, so
                        ' "a/b/c" becomes "b/a/c", and the parse is tried again.
                        db_next_run = CDate(sNextRun)
                    Catch ex As Exception
                        'If there is an error on date conversion this means that the 
                        'month and day are reversed....
                        'This happens on different regional settings to be supported and the 
                        'CalculateNextRun backs the date as MM/dd/yyyy 
                        Dim s As String = My.Computer.Info.InstalledUICulture.DateTimeFormat.DateSeparator
                        Dim str() As String = Split(sNextRun, s)
                        Dim get_next_run As String = str(1) & s & str(0) & s & str(2)
                        db_next_run = Convert.ToDateTime(get_next_run)
                    End Try
                    sNextRunValue = db_next_run.ToString
                End If

                sResultValue = bkp_result.ToString
            Else
                sResultValue = bkp_result.ToString
                sNextRunValue = " "
            End If

            ' The filter and compression fields are reset so the next task does not inherit them.
            ' Other settings are simply overwritten by the next run.
            IsBackupRunning = False
            '_______________________________________
            sEXCLUDE_EXT = ""
            sEXCLUDE_FILES = ""
            sOUTPUT_FORMAT = ""
            bIGNORE_HIDDEN_FILES = False
            bIGNORE_SYSTEM_FILES = False
            bIGNORE_READ_ONLY_FILES = False
            bIGNORE_COMPRESSED_FILES = False
            bIGNORE_TEMP_FILES = False
            bCOPY_WITH_NO_COMPRESSION = False
            sCOMPRESSION_LEVEL = ""
            RUN_ADDED_TASKS_CLICKED = False
            RUNNING_TASK_LIST_INDEX = -1
            If bENABLE_LOG_FILE Then btnViewLog.Enabled = True
            btnCancel.Enabled = False
            btnStartStop.Enabled = False
            sLabelInfoMsg = "Finished , Result : " & bkp_result.ToString : InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf UpdateLabelInfoMsg), True)
            'save/update the edited task file with the new last run date
            UpdateTaskFile(True)
            ' RUNNING_TASK_LIST_INDEX was reset to -1 above. It is set to this task's index right
            ' before the removal and list reload that run on the UI thread.
            RUNNING_TASK_LIST_INDEX = iTaskIndex
            InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf RemoveRunningTaskFromArray), True)
            InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf ReloadTasksListView), True)
            ' ENDED is set before the status bar refresh so the bar shows the final state.
            _CURRENT_BACKUP_STATE = CURRENT_BACKUP_STATE.ENDED
            InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf SetBackupExecutionStatusBarInfo), True)
            SetNotifyInfo("Task : " & sTaskName & " Ended", "Task : " & sTaskName & " Ended")

            ' The shutdown action runs when there were no errors, or when there were errors but
            ' cancel-on-error is off. In both cases settings are saved and the log is closed
            ' first. db_next_run is passed for wake-up, and it is the default date when the task
            ' is not scheduled.
            If bSHUTDOWN_PC_ENABLED Then
                If bBackupError Then
                    If bON_ERRORS_CANCEL_SHUTDOWN = False Then
                        'SAVE SETTINGS .... (on the main window's thread, whose window they read)
                        InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf WriteSettings), True)
                        If bENABLE_LOG_FILE Then
                            objLog.Write2LogFile(sSHUTDOWN_ACTION & " , " & Now.ToString)
                        End If
                        If bENABLE_LOG_FILE Then
                            objLog.CloseLogFile()
                            objLog.Dispose()
                            objLog = Nothing
                        End If
                        ShutdownComputer(sSHUTDOWN_ACTION, bWAKE_UP, db_next_run)
                    Else
                        'If Errors ocurred then don't shutdown or change power state...
                    End If
                ElseIf bBackupError = False Then
                    'SAVE SETTINGS .... (on the main window's thread, whose window they read)
                    InvokeMethod(New System.Windows.Forms.MethodInvoker(AddressOf WriteSettings), True)
                    If bENABLE_LOG_FILE Then
                        objLog.Write2LogFile(sSHUTDOWN_ACTION & " , " & Now.ToString)
                    End If
                    If bENABLE_LOG_FILE Then
                        objLog.CloseLogFile()
                        objLog.Dispose()
                        objLog = Nothing
                    End If
                    ShutdownComputer(sSHUTDOWN_ACTION, bWAKE_UP, db_next_run)
                End If
            End If

            ' If the log is still open, meaning no shutdown path closed it, the list of recorded
            ' errors is appended before the log is closed.
            If bENABLE_LOG_FILE = True Then
                If IsNothing(objLog) = False Then
                    If arBackupErrors.Count > 0 Then
                        objLog.Write2LogFile("")
                        objLog.Write2LogFile("-------------------------------------------------------------")
                        objLog.Write2LogFile("ERRORS : " & arBackupErrors.Count)
                        For Each s_backup_error As String In arBackupErrors
                            objLog.Write2LogFile(s_backup_error)
                        Next
                    End If
                    objLog.CloseLogFile()
                    objLog.Dispose()
                    objLog = Nothing
                End If
            End If

            ' The result lists are cleared and set to Nothing, so they must be created again
            ' before the next run adds to them.
            arBackupItems.Clear()
            arBackupItems = Nothing
            arBackupErrors.Clear()
            arBackupErrors = Nothing
            arZipFileItems.Clear()
            arZipFileItems = Nothing
        Catch ex As Exception
            Dim s_error As String = "ERROR : message=" & ex.Message & " , source=" & ex.Source
            arBackupErrors.Add(s_error & " FUNCTION : BackupThread")
            ErrorActions(s_error)
        End Try
    End Sub

#End Region

End Class
