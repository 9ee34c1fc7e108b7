' Lets the user edit a backup task, store it as a UTF-8 text file of KEY=value lines, and open,
' list or close tasks from the same window. Toolbar and menu handlers lead into SaveTask,
' OpenTask, AddTask2TaskList and CheckChanges. SaveTask checks the controls, then writes through
' SaveFile directly when SELECTED_TASK_FILE is set, or through SaveTaskAs's dialog when it is
' blank. The bModified flag is raised when a destination folder is picked and cleared after a
' successful write; it decides whether opening, listing or closing first prompts for or forces a
' save. SaveFile records the written path in SELECTED_TASK_FILE, so later saves go to that file
' without a dialog.
Imports System.IO

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised by OpenTask while no task file is selected and lowered again once its open dialog is
    ''' done.
    ''' </summary>
    Private bFirstAppOpen As Boolean
    ''' <summary>
    ''' When True, SaveFile gives the task a fresh GUID; OpenTask clears it so a loaded task keeps
    ''' the GUID it already had.
    ''' </summary>
    Private bIsNewTask As Boolean
    ''' <summary>
    ''' Pending-change flag: SaveTo raises it, a successful SaveFile through SaveTask or SaveTaskAs
    ''' clears it, and AddTask2TaskList, CheckChanges and OpenTask read it to decide whether to save
    ''' or prompt first.
    ''' </summary>
    Private bModified As Boolean

    ''' <summary>
    ''' Task values that are not edited in this window; SaveFile writes them back unchanged, except
    ''' sNEXT_RUN, which is recomputed, and sFTPServer, which is re-read from its text box.
    ''' </summary>
    Private sGuid As String
    Private sTASK_NAME As String
    Private sLAST_RUN_TIME As String
    Private sEND_TIME As String
    Private sRESULT As String
    Private sNEXT_RUN As String
    Private sFTPServer As String
    Private sUsername As String
    Private sPassword As String
    Private bWAKE_UP As Boolean
    Private sHISTORY As String

    Private bAUTOWATCH As Boolean
    Private sLAST_BACKUP_FILE As String
    Private sLastBackupType As String
    Private sTaskType As String

    Private bRetry As Boolean
    Private sRetryEvery As String

    Private sFirstBackupFile As String

    ''' <summary>
    ''' Makes CheckChanges ask about saving even when bModified is False.
    ''' </summary>
    Private bAsk4Save As Boolean
    Private bBeforeExpand As Boolean
    Private bStartChecking As Boolean
    Private sSelectedTreeNode As String = ""
    Private bIsSearchingNodes As Boolean
    Private iFoundNode As Integer
    Private trdShowFilesMethodPathName As String
    Private trdShowFilesMethodCSI As ExpTreeLib.CShItem

    Private Sub btnSaveBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveBrowse.Click
        SaveTo(txtBackupTo, "Select Destination Path for Backup Files")
    End Sub

    Private Sub btnSaveBrowse_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSaveBrowse.MouseDown
        ' Only the left button swaps in the pressed image; each of these handlers loads its bitmap
        ' from the images folder beside the application.
        If e.Button = Windows.Forms.MouseButtons.Left Then btnSaveBrowse.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
    End Sub
    Private Sub btnSaveBrowse_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveBrowse.MouseHover
        btnSaveBrowse.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnSaveBrowse_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveBrowse.MouseLeave
        btnSaveBrowse.BackgroundImage = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Opens the folder dialog at the path already in objCtrl and writes the chosen folder back
    ''' into that control.
    ''' </summary>
    Private Sub SaveTo(ByVal objCtrl As Control, ByVal sDescr As String)
        Dim sDestinationDirectory As String

        FolderBrowserDialog1.Description = sDescr
        FolderBrowserDialog1.SelectedPath = Trim(objCtrl.Text)
        Dim dlgResult As System.Windows.Forms.DialogResult = FolderBrowserDialog1.ShowDialog()
        If dlgResult = Windows.Forms.DialogResult.OK Then
            sDestinationDirectory = FolderBrowserDialog1.SelectedPath
            ' A blank selection leaves the box as it was, but the task is still marked modified
            ' below.
            If Trim(sDestinationDirectory) = "" Then
            Else
                ' A destination that IsSet2Save2CDRomDrive reports as a CD-ROM drive empties the
                ' box and returns before bModified is raised.
                If Module1.IsSet2Save2CDRomDrive(sDestinationDirectory) = True Then
                    objCtrl.Text = ""
                    Exit Sub
                Else
                    objCtrl.Text = sDestinationDirectory
                End If
            End If
            bModified = True
        End If
    End Sub

    Private Sub ToolStripButtonSaveTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSaveTask.Click
        SaveTask()
    End Sub


    ''' <summary>
    ''' Asks for a file name, suggesting "&lt;task name&gt;.sbt" in SaveTasksDir, and writes the
    ''' task to the chosen file through SaveFile. The result is True once a file was chosen and
    ''' opened; whether writing succeeded shows in bModified.
    ''' </summary>
    Private Function SaveTaskAs() As Boolean
        Dim result As Boolean = False
        Dim myStream As Stream
        Dim excep As Exception

        Try
            SaveFileDialog1.Filter = "ServerBackup Task files (*.sbt)|*.sbt|All files (*.*)|*.*"
            SaveFileDialog1.FilterIndex = 1
            SaveFileDialog1.RestoreDirectory = True

            sTASK_NAME = Trim(txtTaskName.Text)

            SaveFileDialog1.FileName = sTASK_NAME & ".sbt"
            SaveFileDialog1.InitialDirectory = SaveTasksDir

            If IO.File.Exists(sTASK_NAME & ".sbt") = True Then bModified = False

            If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' The dialog's stream is handed to SaveFile, whose StreamWriter writes into it
                ' instead of opening the path itself.
                myStream = SaveFileDialog1.OpenFile()
                If Not (myStream Is Nothing) Then
                    If SaveFile(SaveFileDialog1.FileName, myStream) = True Then
                        bModified = False

                        'update LOG_FILES_PATHS_KEEPER
                        Dim sTemp As String = cbDelLogFileAfter.Text
                        ' The "(none)" choice is passed on as -1; any other choice, such as "30",
                        ' is passed as its text.
                        If sTemp = "(none)" Then sTemp = -1
                        WriteLOG_FILES_PATHS_KEEPER(Trim(txtSaveLogFile.Text), sTemp)
                    End If
                    myStream.Close()
                    myStream.Dispose()
                    myStream = Nothing
                    result = True
                End If
            End If
        Catch excep
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Writes every task setting as one KEY=value line, either to the path sFile or into myStream
    ''' when one is given. On success it also stores sFile in SELECTED_TASK_FILE, updates the
    ''' start-up entry and writes the settings; any exception is shown in a message box and gives
    ''' False.
    ''' </summary>
    Private Function SaveFile(ByVal sFile As String, Optional ByVal myStream As Stream = Nothing) As Boolean
        Dim cvar As Boolean
        Dim bResult2 As Boolean
        Dim ind As Integer
        Dim arrDates() As String
        Dim sDatesAcceptedFormat As String = ""
        Dim sTemp As String
        Dim sTemp_compression_ext As String
        Dim sTemp2 As String
        Dim sw As StreamWriter
        Dim objGuid As Guid

        Dim MyItem As ListViewItem
        Dim MyItemText As String
        Dim Sec As Security
        Dim sVal As String
        Dim excep As Exception

        Try
            sTemp_compression_ext = ""
            If IsNothing(myStream) Then
                sw = New StreamWriter(sFile, False, System.Text.Encoding.UTF8)
            Else
                sw = New StreamWriter(myStream, System.Text.Encoding.UTF8)
            End If

            ' Only a new task receives a GUID here; otherwise the sGuid already held is written.
            If bIsNewTask = True Then
                objGuid = New Guid
                sGuid = System.Guid.NewGuid.ToString()
            End If

            sw.WriteLine("GUID=" & sGuid)
            sw.WriteLine("TASK_NAME=" & sTASK_NAME)


            sTemp2 = ""
            For Each MyItem In lvSchedules.Items
                MyItemText = Trim(MyItem.Text)
                ' List values end each item with the "*@!*" separator, trailing one included:
                ' items "A" and "B" give "A*@!*B*@!*".
                sTemp2 = sTemp2 & MyItemText & "*@!*"
            Next

            sw.WriteLine("RUN_TASK_AT=" & sTemp2)

            '###########################################
            'make sure that numbers corresponding to dates
            'are 2 digits and not one
            '###########################################

            arrDates = Split(sTemp2, "*@!*")
            ' Splitting that text gives one empty last element, so items "A" and "B" produce three
            ' entries with "" last.
            sDatesAcceptedFormat = MakeScheduleDatesAcceptedFormat(arrDates)
            '###########################################

            sw.WriteLine("BACKUP_TO=" & Trim(txtBackupTo.Text))
            sw.WriteLine("LAST_RUN_TIME=" & sLAST_RUN_TIME)
            sw.WriteLine("END_TIME=" & sEND_TIME)
            sw.WriteLine("RESULT=" & sRESULT)

            ' The next run is recomputed from the normalized schedule dates on every save rather
            ' than carried over from the file.
            sNEXT_RUN = CalculateNextRun(sDatesAcceptedFormat, SELECTED_TASK_INDEX, "", False, "30 Minutes")  'SELECTED_TASK_INDEX is set upon selecting a task
            sw.WriteLine("NEXT_RUN=" & sNEXT_RUN)

            sw.WriteLine("TASK_ENABLED=" & cbTaskEnabled.Text)
            sw.WriteLine("EXCLUDE_EXT=" & Trim(txtExcludeExt.Text))
            sw.WriteLine("EXCLUDE_FILES=" & Trim(txtExcludeFiles.Text))

            'new output name
            sw.WriteLine("OUTPUT_FORMAT=" & Trim(txtOutputFileFormat.Text))

            cvar = chkIgnoreHiddenFiles.Checked
            ' Concatenating a Boolean writes "True" or "False".
            sw.WriteLine("IGNORE_HIDDEN_FILES=" & cvar)
            cvar = chkIgnoreSystemFiles.Checked
            sw.WriteLine("IGNORE_SYSTEM_FILES=" & cvar)
            cvar = chkIgnoreReadOnlyFiles.Checked
            sw.WriteLine("IGNORE_READ_ONLY_FILES=" & cvar)
            cvar = chkIgnoreCompressedFiles.Checked
            sw.WriteLine("IGNORE_COMPRESSED_FILES=" & cvar)
            cvar = chkIgnoreTempFiles.Checked
            sw.WriteLine("IGNORE_TEMP_FILES=" & cvar)

            bResult2 = rbCopyWithNoCompression.Checked
            sw.WriteLine("COPY_WITH_NO_COMPRESSION=" & bResult2)

            sw.WriteLine("COMPRESSION_LEVEL=" & cbCompressionLevel.Text)
            sw.WriteLine("ARCHIVE_PASSWORD=" & Trim(txtSetPassword.Text))
            sw.WriteLine("COMPRESSION_EXT=" & cbCompressionExt.Text)
            sw.WriteLine("DELETE_WHEN_FINISHED=" & chkDelWhenFinished.Checked)
            sw.WriteLine("ON_ERROR_ABORT_DELETE=" & chkOnErrorAbortDelete.Checked)

            'turn on or off activity.log
            sw.WriteLine("ENABLE_LOG_FILE=" & chkEnableLogFile.Checked)
            sw.WriteLine("SAVE_LOG_FILE2=" & Trim(txtSaveLogFile.Text))

            '#2 combobox containing 30, 60, 90, (none) days
            '(none) for -1 files will be deleted, unless they are the only ones
            sTemp = cbDelLogFileAfter.Text
            If sTemp = "(none)" Then sTemp = -1
            sw.WriteLine("AUTO_DEL_LOG_AFTER=" & cbDelLogFileAfter.Text)

            sw.WriteLine("Upload2FTP=" & rbFTPServer.Checked)
            sFTPServer = Trim(txtFTPServer.Text)
            ' A trailing slash is always added, so "srv" is saved as "srv/" and an empty box as
            ' "/".
            If Not sFTPServer.EndsWith("/") Then sFTPServer &= "/"
            sw.WriteLine("FTPServer=" & sFTPServer)
            sw.WriteLine("Username=" & sUsername)

            ' Only a non-blank password is encrypted; a blank one is written as empty. sPassword
            ' keeps the typed text, so every save writes it encrypted only once.
            Dim sEncryptedPassword As String = sPassword
            If Trim(sPassword) <> "" Then
                Sec = New Security
                sEncryptedPassword = Sec.EncryptString(sPassword)
            End If

            sw.WriteLine("Password=" & sEncryptedPassword)

            sw.WriteLine("PROCESS_PRIORITY=" & cbProcessPriority.Text)
            '### ADDED "SHUTDOWN PC"
            sw.WriteLine("SHUTDOWN_PC_ENABLED=" & chkShutdown.Checked)
            sw.WriteLine("SHUTDOWN_ACTION=" & cbShutdown.Text)
            sw.WriteLine("ON_ERRORS_CANCEL_SHUTDOWN=" & chkCancelShutdown.Checked)

            '#### ADDED "AT SYSTEM LOGON"
            sw.WriteLine("RUN_AT_SYSTEM_STARTUP=" & chkRunAtStartup.Checked)
            sw.WriteLine("WAKE_UP=" & bWAKE_UP)
            sw.WriteLine("BACKUP_UNDER_TASK_NAME=" & chkUseTaskName.Checked)

            ' Existing-file handling is saved as a number from 0 to 3; when none of the four
            ' options is checked it stays 0, the same as overwrite-if-older.
            ind = 0
            If rbCopyOverwriteIfOlder.Checked = True Then
                ind = 0
            ElseIf rbRenameNewFiles.Checked = True Then
                ind = 1
            ElseIf rbCopyOnlyNotExisting.Checked = True Then
                ind = 2
            ElseIf rbCopyOverwriteAlways.Checked = True Then
                ind = 3
            End If
            sw.WriteLine("REPLACE_EXISTING_FILE_ACTION=" & ind)

            ' When none of the four backup-type options is checked, no BACKUP_TYPE line is
            ' written.
            If rbFullBackup.Checked = True Then
                sw.WriteLine("BACKUP_TYPE=Full")
            ElseIf rbIncremental.Checked = True Then
                sw.WriteLine("BACKUP_TYPE=Incremental")
            ElseIf rbDifferencial.Checked = True Then
                sw.WriteLine("BACKUP_TYPE=Differential")
            ElseIf rbCopyWithNoCompression.Checked = True Then
                sw.WriteLine("BACKUP_TYPE=Copy")
            End If

            bAUTOWATCH = chkAutoWatch.Checked
            sw.WriteLine("AUTOWATCH=" & bAUTOWATCH)
            sw.WriteLine("LAST_BACKUP_FILE=" & sLAST_BACKUP_FILE)
            sw.WriteLine("LAST_BACKUP_TYPE=" & sLastBackupType)

            sw.WriteLine("TASK_TYPE=" & sTaskType)
            sw.WriteLine("RETRY=" & bRetry)
            sw.WriteLine("RETRY_EVERY=" & sRetryEvery)
            sw.WriteLine("FIRST_BACKUP_FILE=" & sFirstBackupFile)

            '#### now save the user selected items on the left side treeview
            sTemp2 = ""
            ' The user's picks from the tree in AddedItems are joined with the same "*@!*"
            ' separator as the schedules.
            For Each sVal In AddedItems
                sTemp2 &= sVal & "*@!*"
            Next
            sw.WriteLine("SELECTED_TREE_ITEMS=" & sTemp2)

            sw.WriteLine("HISTORY=" & sHISTORY)

            'SELECTED_TASK_FILE (is set upon save
            'it represents when task file was sucessfully saved for safety)
            SELECTED_TASK_FILE = sFile

            ' Closing the writer flushes the lines and also closes a stream passed in by
            ' SaveTaskAs.
            sw.Close()
            sw.Dispose()
            sw = Nothing

            ' These run after the file is complete; an exception from them still makes this save
            ' return False even though the file was written.
            SetStartUpTask(sFile, chkRunAtStartup.Checked)
            WriteSettings()

            Return True
        Catch excep
            MsgBox(excep.Message, MsgBoxStyle.Critical, "ServerBackup")
        End Try
        ' Any exception while writing is shown and makes the save report False. The callers then
        ' leave bModified set.
        Return False
    End Function

    ''' <summary>
    ''' Checks the controls and quits on a failed check; with no task file yet it hands over to
    ''' SaveTaskAs, otherwise it rewrites SELECTED_TASK_FILE in place.
    ''' </summary>
    Private Sub SaveTask()
        Dim sOriginalFileName As String
        Dim bResult As Boolean
        Dim finfo As FileInfo
        Dim sTemp As String
        Dim excep As Exception

        Try
            '###############
            'verify controls value before saving the task
            '###############

            If CheckControlValues() = False Then Exit Sub

            sTASK_NAME = Trim(txtTaskName.Text)

            sOriginalFileName = ""
            bResult = False

            ' A set path whose file no longer exists is still passed to SaveFile, which creates
            ' the file there.
            If Trim(SELECTED_TASK_FILE) <> "" Then
                If IO.File.Exists(SELECTED_TASK_FILE) = True Then
                    finfo = New FileInfo(SELECTED_TASK_FILE)
                    sOriginalFileName = finfo.Name
                    bResult = True
                End If
            Else
                SaveTaskAs()
                Exit Sub
            End If

            If SaveFile(SELECTED_TASK_FILE) = True Then
                bModified = False
                ' Flags that the task was changed on disk through the EditTaskModified value
                ' outside this class.
                EditTaskModified = True

                '#### 1.2.1
                'update LOG_FILES_PATHS_KEEPER
                sTemp = cbDelLogFileAfter.Text
                If sTemp = "(none)" Then sTemp = -1
                WriteLOG_FILES_PATHS_KEEPER(Trim(txtSaveLogFile.Text), sTemp)
            End If
        Catch excep
        End Try
    End Sub

    ''' <summary>
    ''' Keeps BAT_FILE as one line "START serverbackup.exe" followed by quoted task paths, each
    ''' prefixed with "-$-". Adding re-reads the existing paths and drops blanks, missing files and
    ''' anything containing EXE before adding sTaskFile once; removing deletes sTaskFile's entry.
    ''' </summary>
    Private Sub SetStartUpTask_OLD(ByVal sTaskFile As String, ByVal bSet As Boolean)
        Dim sw As StreamWriter
        Dim sFullPath As String

        If bSet Then
            Dim vArr As ArrayList = CopyFileData(BAT_FILE)
            Dim arrX() As String
            If vArr.Count > 0 Then
                arrX = Split(CStr(vArr(0)), "-$-")
            End If

            Dim vFullpathData As New ArrayList
            For Each sFullPath In arrX
                sFullPath = sFullPath.Replace(Chr(34), "")
                sFullPath = Trim(sFullPath)
                ' Quotes are stripped before the checks, and the path is compared in upper case,
                ' so "exe" in any case is excluded.
                If sFullPath <> "" AndAlso InStr(sFullPath.ToUpper, "EXE") <= 0 AndAlso File.Exists(sFullPath) Then
                    vFullpathData.Add(Chr(34) & "-$-" & sFullPath & Chr(34))
                End If
            Next
            ' Contains stops the same task from being listed twice.
            If vFullpathData.Contains(Chr(34) & "-$-" & sTaskFile & Chr(34)) = False Then vFullpathData.Add(Chr(34) & "-$-" & sTaskFile & Chr(34))

            If vFullpathData.Count > 0 Then
                Dim s As String = "START serverbackup.exe"
                For Each o As String In vFullpathData
                    s &= " " & o
                Next

                sw = New StreamWriter(BAT_FILE, False, System.Text.Encoding.UTF8)
                sw.WriteLine(s)
                sw.Close()
                sw.Dispose()
                sw = Nothing
            Else
                ' With no paths left, the batch file is overwritten with an empty line.
                sw = New StreamWriter(BAT_FILE, False, System.Text.Encoding.UTF8)
                sw.WriteLine("")
                sw.Close()
                sw.Dispose()
                sw = Nothing
            End If

        Else
            Dim vArr As ArrayList = CopyFileData(BAT_FILE)
            'first delete it"**C:\sbt\user_sbt\Tsk.sbt"
            If vArr.Count > 0 Then
                ' Removal rewrites the file only when the task path occurs in the first line, and
                ' empties a line left with just the START command.
                If InStr(vArr(0), sTaskFile) > 0 Then
                    vArr(0) = vArr(0).ToString.Replace(Chr(34) & "-$-" & sTaskFile & Chr(34), "")
                    vArr(0) = Trim(vArr(0))
                    If vArr(0).ToString.ToUpper = ("START serverbackup.exe").ToUpper Then vArr(0) = ""

                    sw = New StreamWriter(BAT_FILE, False, System.Text.Encoding.UTF8)
                    sw.WriteLine(vArr(0))
                    sw.Close()
                    sw.Dispose()
                    sw = Nothing
                End If
            End If
        End If


    End Sub


    ''' <summary>
    ''' Returns False to stop SaveTask. A blank output file format is filled with the task name and
    ''' accepted at once, so the destination folder check is only reached when the format box
    ''' already holds text.
    ''' </summary>
    Private Function CheckControlValues() As Boolean
        If Trim(txtOutputFileFormat.Text) = "" Then
            txtOutputFileFormat.Text = txtTaskName.Text
            Return True
        ElseIf Trim(txtBackupTo.Text) <> "" AndAlso Not Directory.Exists(Trim(txtBackupTo.Text)) Then
            MsgBox("Selected Directory does not exists!", MsgBoxStyle.OkOnly, "ServerBackup")
            ' The user is taken to the page holding the destination box to correct it.
            TabControl1.SelectedTab = TabPageTargetFolder
            txtBackupTo.Focus()
            Return False
        End If
        Return True
    End Function


    Private Sub AddTaskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddTask2TaskListToolStripMenuItem.Click, ToolStripButtonAddTask2TaskList.Click
        AddTask2TaskList()
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click, ToolStripButton3.Click
        CheckChanges()
    End Sub

    ''' <summary>
    ''' A task with changes or with no file yet is saved first. Nothing is added while it stays
    ''' unsaved.
    ''' </summary>
    Private Sub AddTask2TaskList()
        Try
            ' The second test sees the outcome of the save attempt: a cancelled or failed save
            ' leaves bModified raised or the file missing, and the task is not added.
            If bModified Or Not File.Exists(SELECTED_TASK_FILE) Then SaveTask()
            If bModified Or Not File.Exists(SELECTED_TASK_FILE) Then Exit Sub
            AddExistingTask(SELECTED_TASK_FILE)
            EditTaskModified = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Offers to save changes, keeps the window's size and place for the next opening, then
    ''' closes. Cancel keeps the window open.
    ''' </summary>
    Private Sub CheckChanges()
        Try
            ' Yes saves and closes, No closes without saving, Cancel keeps the window open.
            If bModified Or bAsk4Save Then
                Dim myUIResult As Integer = MsgBox("You have made changes, you must save the file to affect new changes, save now?", MsgBoxStyle.YesNoCancel, "ServerBackup")
                If myUIResult = MsgBoxResult.Yes Then
                    SaveTask()
                    ' A save that did not happen keeps the window open.
                    If bModified Then Exit Sub
                ElseIf myUIResult = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
            ' Stored in shared values so the next opening can restore the window's size and place;
            ' a Cancel or unsaved Yes returns before this point.
            FORM_EXPLORER_WIDTH = Me.Width
            FORM_EXPLORER_HEIGHT = Me.Height
            FORM_EXPLORER_TOP = Me.Top
            FORM_EXPLORER_LEFT = Me.Left
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SplitContainer_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer.SplitterMoved
        ' Inner controls are sized to their panels less a small margin, 5 pixels for the tree and
        ' inner splitter and 7 for the two list views.
        TreeView.Width = SplitContainer.Panel1.Width - 5
        SplitContainerListView.Width = SplitContainer.Panel2.Width - 5
        lvAddedData.Width = SplitContainerListView.Panel1.Width - 7
        Me.ListView.Width = SplitContainerListView.Panel2.Width - 7
    End Sub

    Private Sub SplitContainerListView_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainerListView.SplitterMoved
        ' Both list views follow the inner splitter's panel heights less 5 pixels.
        lvAddedData.Height = SplitContainerListView.Panel1.Height - 5
        Me.ListView.Height = SplitContainerListView.Panel2.Height - 5
    End Sub

    Private Sub SaveTaskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveTaskToolStripMenuItem.Click
        SaveTask()
    End Sub

    Private Sub ToolStripButtonOpenTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonOpenTask.Click
        OpenTask()
    End Sub

    Private Sub OpenTaskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenTaskToolStripMenuItem.Click
        OpenTask()
    End Sub

    ''' <summary>
    ''' Offers to save pending changes, then lets the user pick a task file and loads it through
    ''' ReadTaskFile.
    ''' </summary>
    Private Sub OpenTask()
        Dim myUIResult As Integer
        Dim sTaskFile As String
        Dim sReadResult As String
        Dim excep As Exception

        Try
            ' With no task file selected there is nothing to save, so pending changes are dropped.
            If SELECTED_TASK_FILE = "" Then
                bFirstAppOpen = True
                bModified = False
            ElseIf bModified = True Then
                myUIResult = -1
                ' Changes to a task that has never been written go to SaveTaskAs, and no other
                ' task is opened this time.
                If Not File.Exists(SELECTED_TASK_FILE) Then
                    MsgBox("You must save the Task before adding it to Task List.", MsgBoxStyle.OkOnly, "ServerBackup")
                    SaveTaskAs()
                    Exit Sub
                End If

                myUIResult = MsgBox("You have made changes, you must save the file to affect new changes, save now?", MsgBoxStyle.YesNoCancel, "ServerBackup")
                ' Yes saves and No discards; either way the open dialog follows, and only Cancel
                ' stops here.
                If myUIResult = MsgBoxResult.Yes Then
                    SaveTask()
                ElseIf myUIResult = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If

            bIsNewTask = False
            sTaskFile = ""
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "ServerBackup Task files (*.sbt)|*.sbt|All files (*.*)|*.*"
            OpenFileDialog1.FilterIndex = 1
            If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                sTaskFile = OpenFileDialog1.FileName
                sReadResult = ReadTaskFile(sTaskFile)

                ' Turns on the run timer of the main form once a task file has been read.
                My.Forms.Form1.TimerRunBackup.Enabled = True
            End If
            bFirstAppOpen = False
        Catch excep
        End Try
    End Sub


End Class
