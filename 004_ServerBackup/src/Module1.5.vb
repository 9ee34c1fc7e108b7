' Loads a backup task from a KEY=value text file and shows it as a row in the main form's task
' list, either appending a new row or overwriting an existing one. Each recognised key fills one
' local setting, and the settings are then written into list-view subitems in a fixed column
' order. The edit branch addresses that same order by index, so the two branches must stay
' aligned. After the row is built, the next run time is set, the backup timer is enabled, all rows
' are reshaded, the file is optionally recorded as recent, and a watcher is registered once per
' task GUID when auto-watch is on. Any exception is swallowed, and the function returns whatever
' row index had been reached.
Imports System.IO
Imports System.Security.Cryptography
Imports ShadowCopy.ShadowCopy
Imports System.Management
Imports System.Xml
Imports Ionic
Imports Ionic.Zip
Imports Ionic.Crc
Partial Module Module1
    ''' <summary>
    ''' Pass iEditTaskIndex = -1 to append a new row, or an existing row index to overwrite that row
    ''' in place. The result is the affected row index, or -1 if an exception occurred before that
    ''' index was recorded.
    ''' </summary>
    Public Function AddExistingTask(ByVal selectedFile As String, Optional ByVal iEditTaskIndex As Integer = -1, Optional ByVal bAddRecent As Boolean = True) As Integer
        ' Stays -1 unless one of the two row-building branches reaches its final assignment, so
        ' callers can use -1 to detect a failed load.
        Dim iReturnIndex As Integer = -1
        Dim sr As StreamReader = Nothing
        Try
            Dim iImage As Integer = 0
            Dim sTaskName As String = ""
            Dim sScheduleDates As String = ""
            Dim sTemp() As String
            Dim sScheduleDatesFormatted As String = ""
            Dim sBackupTo As String = ""
            Dim sLastrun As String = ""
            Dim sLastRunStatus As String = ""
            Dim sEndTime As String = ""
            Dim sNextRun As String = ""
            Dim sExcludeExt As String = ""
            Dim sExcludeFiles As String = ""
            Dim sFormat As String = ""
            Dim sTaskEnabled As String = ""

            Dim ibIgnoreHidden As Boolean = False
            Dim ibIgnoreSystem As Boolean = False

            Dim ibIgnoreReadOnly As Boolean = False
            Dim ibIgnoreCompressed As Boolean = False
            Dim ibIgnoreTemp As Boolean = False
            Dim ibNoCompression As Boolean = False
            Dim sCompLevel As String = ""
            Dim sPassword As String = ""

            ' Keys missing from the file leave these initial values in place, for example ".zip"
            ' for the archive extension, "Normal" priority, "Shutdown" action and
            ' cancel-shutdown-on-error True.
            Dim sZipExtension As String = ".zip"
            Dim ibDeleteWhenFinished As Boolean = False
            Dim ibDeleteFilesOnError As Boolean = False

            Dim ibWriteLogs As Boolean = False
            Dim sLogFilename As String = ""
            Dim iDelLogAfter As String = ""
            Dim ibOptionUploadFTP As Boolean = False
            Dim sFTPServer As String = ""

            Dim sUN As String = ""
            Dim sPR As String = ""

            Dim sProcessPriority As String = "Normal"
            Dim ibOptionShutdownPC As Boolean = False
            Dim sShutdownAction As String = "Shutdown"
            Dim ibCancelIfErrorEncountered As Boolean = True
            Dim ibOptionRunAtSystemStart As Boolean = False
            Dim ibOptionWakeUp As Boolean = False

            Dim ibBackupUnderTaskName As Boolean = False

            Dim sTreeItems As String = ""
            Dim sReplaceExisting As String = "0"

            Dim sBakupType As String = BACKUPTYPE_INCREMENTAL
            ' Declared as String, so the Boolean True is stored as the text "True". The AUTOWATCH
            ' value also stays text, and CBool turns it back into a Boolean when deciding whether
            ' to create a watcher.
            Dim bAutoWatch As String = True

            Dim sLastBakFile As String = ""
            Dim sLastBakType As String = ""

            Dim sTaskDescription As String = ""
            Dim sTaskType As String = ""

            Dim sGuid As String = ""
            Dim sFirstBackupFile As String = ""

            Dim objSecurity As New Security
            ' The reader is opened outside a Using block, so the Finally clause disposes it if
            ' reading throws part way through.
            sr = New StreamReader(selectedFile)
            Dim sLine As String
            Dim sTitle As String
            ' Do...Loop Until runs the body before testing EndOfStream, so an empty file still
            ' gets one ReadLine. That call yields Nothing, which matches no key.
            Do
                sLine = sr.ReadLine
                ' The title is everything up to and including the first "=". For
                ' "TASK_NAME=Daily", InStr gives 10 and Left gives "TASK_NAME=". A line with no
                ' "=" gives InStr 0, an empty title, and is ignored. If a key appears twice, the
                ' later line wins.
                sTitle = Microsoft.VisualBasic.Left(sLine, InStr(sLine, "=")) 'TITLE=value
                Select Case sTitle
                    Case "TASK_NAME="
                        ' Replace strips the key text wherever it occurs in the line, not only at
                        ' the start, so a value that contains its own key text also loses it.
                        sTaskName = sLine.Replace("TASK_NAME=", "")
                    Case "RUN_TASK_AT="
                        sScheduleDates = sLine.Replace("RUN_TASK_AT=", "")
                        'read sRunAt and convert it to format Weekday hours minutes
                        sTemp = Split(sScheduleDates, DELIMITER)
                        sScheduleDatesFormatted = MakeScheduleDatesAcceptedFormat(sTemp)
                    Case "BACKUP_TO="
                        sBackupTo = sLine.Replace("BACKUP_TO=", "")
                    Case "LAST_RUN_TIME="
                        sLastrun = sLine.Replace("LAST_RUN_TIME=", "")
                    Case "END_TIME="
                        sEndTime = sLine.Replace("END_TIME=", "")
                    Case "RESULT="
                        sLastRunStatus = sLine.Replace("RESULT=", "")
                    Case "NEXT_RUN="
                        sNextRun = sLine.Replace("NEXT_RUN=", "")
                    Case "TASK_ENABLED="
                        sTaskEnabled = sLine.Replace("TASK_ENABLED=", "")
                    Case "EXCLUDE_EXT="
                        sExcludeExt = sLine.Replace("EXCLUDE_EXT=", "")
                    Case "EXCLUDE_FILES="
                        sExcludeFiles = sLine.Replace("EXCLUDE_FILES=", "")
                    Case "OUTPUT_FORMAT="
                        sFormat = sLine.Replace("OUTPUT_FORMAT=", "")
                    Case "IGNORE_HIDDEN_FILES="
                        ' CBool accepts text such as "True" or "False". Any other text throws,
                        ' which jumps to the Catch block and abandons the rest of the load.
                        ibIgnoreHidden = CBool(sLine.Replace("IGNORE_HIDDEN_FILES=", ""))
                    Case "IGNORE_SYSTEM_FILES="
                        ibIgnoreSystem = CBool(sLine.Replace("IGNORE_SYSTEM_FILES=", ""))
                    Case "IGNORE_READ_ONLY_FILES="
                        ibIgnoreReadOnly = CBool(sLine.Replace("IGNORE_READ_ONLY_FILES=", ""))
                    Case "IGNORE_COMPRESSED_FILES="
                        ibIgnoreCompressed = CBool(sLine.Replace("IGNORE_COMPRESSED_FILES=", ""))
                    Case "IGNORE_TEMP_FILES="
                        ibIgnoreTemp = CBool(sLine.Replace("IGNORE_TEMP_FILES=", ""))
                    Case "COPY_WITH_NO_COMPRESSION="
                        ibNoCompression = CBool(sLine.Replace("COPY_WITH_NO_COMPRESSION=", ""))
                    Case "COMPRESSION_LEVEL="
                        sCompLevel = sLine.Replace("COMPRESSION_LEVEL=", "")
                    Case "ARCHIVE_PASSWORD="
                        sPassword = sLine.Replace("ARCHIVE_PASSWORD=", "")
                    Case "COMPRESSION_EXT="
                        sZipExtension = sLine.Replace("COMPRESSION_EXT=", "")
                    Case "DELETE_WHEN_FINISHED="
                        ibDeleteWhenFinished = CBool(sLine.Replace("DELETE_WHEN_FINISHED=", ""))
                    Case "ON_ERROR_ABORT_DELETE="
                        ibDeleteFilesOnError = CBool(sLine.Replace("ON_ERROR_ABORT_DELETE=", ""))
                    Case "ENABLE_LOG_FILE="
                        ibWriteLogs = CBool(sLine.Replace("ENABLE_LOG_FILE=", ""))
                    Case "SAVE_LOG_FILE2="
                        sLogFilename = sLine.Replace("SAVE_LOG_FILE2=", "")
                    Case "AUTO_DEL_LOG_AFTER="
                        iDelLogAfter = sLine.Replace("AUTO_DEL_LOG_AFTER=", "")
                    Case "Upload2FTP="
                        ibOptionUploadFTP = CBool(sLine.Replace("Upload2FTP=", ""))
                    Case "FTPServer="
                        sFTPServer = sLine.Replace("FTPServer=", "")
                    Case "Username="
                        sUN = sLine.Replace("Username=", "")
                    Case "Password="
                        sPR = sLine.Replace("Password=", "")
                        ' Only a non-blank FTP password is passed to DecryptString, so an empty or
                        ' whitespace value is stored as read. The archive password above is stored
                        ' without any decryption step.
                        If Trim(sPR) <> "" Then
                            'decrypt
                            sPR = objSecurity.DecryptString(sPR)
                        End If
                    Case "PROCESS_PRIORITY="
                        sProcessPriority = sLine.Replace("PROCESS_PRIORITY=", "")
                    Case "SHUTDOWN_PC_ENABLED="
                        ibOptionShutdownPC = CBool(sLine.Replace("SHUTDOWN_PC_ENABLED=", ""))
                    Case "SHUTDOWN_ACTION="
                        sShutdownAction = sLine.Replace("SHUTDOWN_ACTION=", "")
                    Case "ON_ERRORS_CANCEL_SHUTDOWN="
                        ibCancelIfErrorEncountered = CBool(sLine.Replace("ON_ERRORS_CANCEL_SHUTDOWN=", ""))
                    Case "RUN_AT_SYSTEM_STARTUP="
                        ibOptionRunAtSystemStart = CBool(sLine.Replace("RUN_AT_SYSTEM_STARTUP=", ""))
                    Case "WAKE_UP="
                        ibOptionWakeUp = CBool(sLine.Replace("WAKE_UP=", ""))
                    Case "BACKUP_UNDER_TASK_NAME="
                        ibBackupUnderTaskName = CBool(sLine.Replace("BACKUP_UNDER_TASK_NAME=", ""))
                    Case "SELECTED_TREE_ITEMS="
                        sTreeItems = sLine.Replace("SELECTED_TREE_ITEMS=", "")
                    Case "GUID="
                        sGuid = sLine.Replace("GUID=", "")
                        ' A GUID= line with a blank value gets a fresh GUID. If the file has no
                        ' GUID= line at all, sGuid stays empty.
                        If Trim(sGuid) = "" Then
                            'no guid in the file, create a new one for the task
                            Dim g As Guid = Guid.NewGuid
                            sGuid = g.ToString
                        End If
                    Case "REPLACE_EXISTING_FILE_ACTION="
                        sReplaceExisting = sLine.Replace("REPLACE_EXISTING_FILE_ACTION=", "")
                    Case "BACKUP_TYPE="
                        sBakupType = sLine.Replace("BACKUP_TYPE=", "")
                    Case "AUTOWATCH="
                        bAutoWatch = sLine.Replace("AUTOWATCH=", "")
                    Case "LAST_BACKUP_FILE="
                        sLastBakFile = sLine.Replace("LAST_BACKUP_FILE=", "")
                    Case "LAST_BACKUP_TYPE="
                        sLastBakType = sLine.Replace("LAST_BACKUP_TYPE=", "")
                    Case "TASK_DESCRIPTION="
                        sTaskDescription = sLine.Replace("TASK_DESCRIPTION=", "")
                    Case "TASK_TYPE="
                        sTaskType = sLine.Replace("TASK_TYPE=", "")
                        'set sTaskType to image index
                        Select Case sTaskType
                            Case "FileSytem"
                                iImage = 0
                            Case "Outlook"
                                iImage = 1
                            Case "MSSQLServer"
                                iImage = 2
                            Case "MySql"
                                iImage = 3
                        End Select
                    Case "RETRY="
                        ' bRetry and sRetryEvery are not locals declared here, so every loaded
                        ' file overwrites their shared values. A file without these keys leaves
                        ' whatever the previous load stored.
                        bRetry = CBool(sLine.Replace("RETRY=", ""))
                    Case "RETRY_EVERY="
                        sRetryEvery = sLine.Replace("RETRY_EVERY=", "")
                    Case "FIRST_BACKUP_FILE="
                        sFirstBackupFile = sLine.Replace("FIRST_BACKUP_FILE=", "")
                End Select
            Loop Until sr.EndOfStream = True
            sr.Close()
            sr.Dispose()
            ' Setting sr to Nothing makes the Finally clause skip a second Dispose on the normal
            ' path.
            sr = Nothing

            ' With sorting switched off, Items.Add appends at the end, so Items(Count - 1) below
            ' is always the row just added. An active sorter could insert the row elsewhere.
            Form1.lvTasks.Sorting = SortOrder.None
            Form1.lvTasks.ListViewItemSorter = Nothing
            'access listview and add item
            If iEditTaskIndex = -1 Then
                'add new line if not edit line
                Form1.lvTasks.Items.Add((Form1.lvTasks.Items.Count + 1).ToString, iImage)
                ' After the Add, Count equals the new row's 1-based number. The third row gets
                ' text "3" and tag "000000000003"; zero padding keeps string comparison of tags in
                ' numeric order.
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).Tag = Format(Form1.lvTasks.Items.Count, "000000000000")
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sTaskName)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sScheduleDatesFormatted)
                'sched combobox
                Form1.lvTasks.AddComboBoxCell(Form1.lvTasks.Items.Count - 1, 2, sTemp)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sTaskEnabled)
                ' Column 4 shows the FTP server when upload is enabled, otherwise the local
                ' destination folder.
                If ibOptionUploadFTP = True Then
                    Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sFTPServer)
                Else
                    Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sBackupTo)
                End If
                ' The status column reads "Running" only when this task's GUID is in RunningTasks.
                ' The GUID is checked here as read from the file, not upper-cased.
                If RunningTasks.Contains(sGuid) = True Then
                    Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add("Running")
                Else
                    Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add("Ready")
                End If
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sLastrun)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sEndTime)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sLastRunStatus)
                ' Column 9 is added empty as a placeholder for the next run time, which is filled
                ' once the whole row exists.
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add("")
                ' Subitem 10 holds the task file path. The edit branch writes this slot through
                ' COL_PATHNAME_NUM.
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(selectedFile)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sExcludeExt)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sExcludeFiles)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sFormat)
                ' Boolean settings are added through implicit conversion to their text form,
                ' "True" or "False", which CBool can read back.
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibIgnoreHidden)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibIgnoreSystem)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibIgnoreReadOnly)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibIgnoreCompressed)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibIgnoreTemp)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibNoCompression)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sCompLevel)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sPassword)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sZipExtension)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibDeleteWhenFinished)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibDeleteFilesOnError)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibWriteLogs)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sLogFilename)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(iDelLogAfter)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibOptionUploadFTP)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sFTPServer)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sUN)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sPR)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sProcessPriority)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibOptionShutdownPC)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sShutdownAction)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibCancelIfErrorEncountered)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibOptionRunAtSystemStart)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibOptionWakeUp)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(ibBackupUnderTaskName)

                ' In this append order, the tree items land at subitem 39, the GUID at 40,
                ' auto-watch at 43, and retry, retry interval and first backup file at 48 to 50.
                ' The named constants used by the edit branch must resolve to these positions.
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sTreeItems)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sGuid)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sReplaceExisting)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sBakupType)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(bAutoWatch)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sLastBakFile)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sTaskDescription)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sLastBakType)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sTaskType)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(bRetry)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sRetryEvery)
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems.Add(sFirstBackupFile)

                'calculate next run on restart
                If sLastRunStatus.ToUpper = "FAILED" Then
                    ' The row index passed here is the row just completed, so all of its columns
                    ' already exist when CalculateNextRun receives it.
                    sNextRun = CalculateNextRun(sScheduleDatesFormatted, Form1.lvTasks.Items.Count - 1, "", Retry, RetryEvery)
                Else
                    sNextRun = CalculateNextRun(sScheduleDatesFormatted, Form1.lvTasks.Items.Count - 1, "", False, "30 Minutes")
                End If
                Form1.lvTasks.Items(Form1.lvTasks.Items.Count - 1).SubItems(9).Text = sNextRun

                ' The index is recorded only after the whole row is built, so a failure part way
                ' through still returns -1.
                iReturnIndex = Form1.lvTasks.Items.Count - 1  'return row index number
            Else
                'edit existing item
                Form1.lvTasks.Items(iEditTaskIndex).ImageIndex = iImage
                ' Renumbers the row with its 1-based position, which matches what the append
                ' branch gives a row at the same index.
                Form1.lvTasks.Items(iEditTaskIndex).Text = (iEditTaskIndex + 1)
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(1).Text = sTaskName
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(2).Text = sScheduleDatesFormatted
                'sched combobox
                Form1.lvTasks.AddComboBoxCell(iEditTaskIndex, 2, sTemp)
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(3).Text = sTaskEnabled
                If ibOptionUploadFTP = True Then
                    Form1.lvTasks.Items(iEditTaskIndex).SubItems(4).Text = sFTPServer
                Else
                    Form1.lvTasks.Items(iEditTaskIndex).SubItems(4).Text = sBackupTo
                End If
                If RunningTasks.Contains(sGuid) = True Then
                    Form1.lvTasks.Items(iEditTaskIndex).SubItems(5).Text = "Running"
                Else
                    Form1.lvTasks.Items(iEditTaskIndex).SubItems(5).Text = "Ready"
                End If
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(6).Text = sLastrun
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(7).Text = sEndTime
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(8).Text = sLastRunStatus
                ' The same FAILED test as the append branch decides whether the shared retry
                ' settings feed the next-run calculation.
                If sLastRunStatus.ToUpper = "FAILED" Then
                    sNextRun = CalculateNextRun(sScheduleDatesFormatted, iEditTaskIndex, "", Retry, RetryEvery)
                Else
                    sNextRun = CalculateNextRun(sScheduleDatesFormatted, iEditTaskIndex, "", False, "30 Minutes")
                End If
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(9).Text = sNextRun
                ' The edit branch overwrites existing subitems by index and adds none, so the row
                ' must already have every column created by the append branch.
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(COL_PATHNAME_NUM).Text = selectedFile
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(11).Text = sExcludeExt
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(12).Text = sExcludeFiles
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(13).Text = sFormat
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(14).Text = ibIgnoreHidden
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(15).Text = ibIgnoreSystem
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(16).Text = ibIgnoreReadOnly
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(17).Text = ibIgnoreCompressed
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(18).Text = ibIgnoreTemp
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(19).Text = ibNoCompression
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(20).Text = sCompLevel
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(21).Text = sPassword
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(22).Text = sZipExtension
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(23).Text = ibDeleteWhenFinished
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(24).Text = ibDeleteFilesOnError
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(25).Text = ibWriteLogs
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(26).Text = sLogFilename
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(27).Text = iDelLogAfter
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(28).Text = ibOptionUploadFTP
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(29).Text = sFTPServer
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(30).Text = sUN
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(31).Text = sPR
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(32).Text = sProcessPriority
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(33).Text = ibOptionShutdownPC
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(34).Text = sShutdownAction
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(35).Text = ibCancelIfErrorEncountered
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(36).Text = ibOptionRunAtSystemStart
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(37).Text = ibOptionWakeUp
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(38).Text = ibBackupUnderTaskName

                Form1.lvTasks.Items(iEditTaskIndex).SubItems(COL_TREE_ITEMS_NUM).Text = sTreeItems
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(COL_GUID_NUM).Text = sGuid
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(41).Text = sReplaceExisting
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(42).Text = sBakupType
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(COL_MONITOR_DATA_NUM).Text = bAutoWatch
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(44).Text = sLastBakFile
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(45).Text = sTaskDescription
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(46).Text = sLastBakType
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(47).Text = sTaskType
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(COL_RETRY_NUM).Text = bRetry
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(COL_RETRY_EVERY_NUM).Text = sRetryEvery
                Form1.lvTasks.Items(iEditTaskIndex).SubItems(COL_FIRST_BACKUP_FILE_NUM).Text = sFirstBackupFile

                iReturnIndex = iEditTaskIndex
                ' Selecting the edited row and focusing the list keeps the updated task
                ' highlighted for the user.
                Form1.lvTasks.Items(iEditTaskIndex).Selected = True
                Form1.lvTasks.Select()
            End If

            ' The backup timer is enabled after every successful load, whether a row was appended
            ' or edited.
            Form1.TimerRunBackup.Enabled = True

            'set shadow for rows
            For Each itm As ListViewItem In Form1.lvTasks.Items
                If itm.Index Mod 2 <> 0 Then
                    itm.BackColor = Color.LightGray
                Else
                    itm.BackColor = Color.White
                End If
            Next

            ' Callers loading from the recent list can pass False so the same file is not added to
            ' that list again.
            If bAddRecent = True Then
                'Add to recent
                Add2Recent(False, selectedFile)
            End If

            ' If the AUTOWATCH text is not a Boolean, CBool throws at this point. The row has
            ' already been built, but the index returned is still the one recorded above.
            If CBool(bAutoWatch) = True Then
                'create the watcher for the selected items of the task
                'the data found is kept in an xml file named guid.xml
                If ArrayAutoWatch.Contains(sGuid.ToUpper) = True Then
                    Return iReturnIndex 'already in list
                End If

                ' The GUID is recorded before the tree-items check, so a task with no selected
                ' items still counts as watched and is not retried on a later load.
                ArrayAutoWatch.Add(sGuid.ToUpper)

                ' Exit Try leaves the block with no watcher created and falls through to the final
                ' Return with the row index already set.
                If Trim(sTreeItems) = "" Then Exit Try
                Dim sTree() As String = Split(sTreeItems, DELIMITER)
                ' Each watched task keeps its data in XMLDirPath, in an XML file named after its
                ' upper-cased GUID.
                Dim sFname As String = XMLDirPath & "\" & sGuid.ToUpper & ".xml"
                Dim aw As AutoWatch = New AutoWatch(sTree, sFname, IO.Path.GetFileName(selectedFile), sGuid.ToUpper, Form1.lvWatcher)
                ' New data reported by the watcher is routed to XMLNewDataAdded. The AutoWatch
                ' object is kept by no variable here once the method returns.
                AddHandler aw.NewDataAdded, AddressOf XMLNewDataAdded
            Else
                'remove from list if already added
                ArrayAutoWatch.Remove(sGuid.ToUpper)

            End If

        Catch ex As Exception
        Finally
            ' Disposes the reader only on paths where it was not already cleared, which means an
            ' exception thrown while the file was still being read.
            If sr IsNot Nothing Then sr.Dispose()
        End Try
        ' Also reached after a swallowed exception, so the value is the last index recorded, or
        ' -1.
        Return iReturnIndex
    End Function


End Module
