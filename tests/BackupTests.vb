Imports System.Windows.Forms
Imports ServerBackup

''' <summary>
''' Backups and restores run from the program's own controls: Run Task Now, the scheduler, the
''' restore window.
''' </summary>
<Collection("UI")>
Public Class BackupTests

#Region "Helpers"

    ''' <summary>
    ''' Lists the task alone, selects it, clicks Run Task Now (or Run All Now) and waits until its
    ''' panel has ended.
    ''' </summary>
    Private Shared Function RunTaskNow(ByVal sTask As String, Optional ByVal bRunAll As Boolean = False) As BackupProcessControl
        ' Both are declared outside the lambda so the code run by UiThread.Run can hand the form
        ' and the new panel back to the test, whose wait condition below reads both.
        Dim ctlPanel As BackupProcessControl = Nothing
        Dim frm As Form1 = Nothing
        UiThread.Run(Sub()
                         frm = MainWindowTests.MainForm()
                         ' Clearing the list first makes the given task the only row, so Items(0)
                         ' below is this task and not a row left by an earlier test.
                         frm.ClearTaskToolStripMenuItem.PerformClick()
                         Module1.AddExistingTask(sTask, -1, False)
                         frm.lvTasks.Items(0).Selected = True
                         ' bRunAll picks Run All Now instead of Run Task Now.
                         ' CopyBackupReplacesOnlyOlderCopies passes True; the other callers here
                         ' keep the default. With one row listed, both buttons run the same single
                         ' task.
                         If bRunAll Then frm.RunAllNowToolStripMenuItem.PerformClick() Else frm.RunTaskNowToolStripMenuItem.PerformClick()
                         ' Last is taken so that, where panels of an earlier run are still in the
                         ' backup window, the wait follows the newest one.
                         ctlPanel = Module1.startBackup.Panel1.Controls.OfType(Of BackupProcessControl).Last
                     End Sub)
        ' The tray text of the end (after "Executing : ...") is set last, after the task file.
        Assert.True(UiThread.WaitFor(Function() ctlPanel.BACKUP_STATE = BackupProcessControl.CURRENT_BACKUP_STATE.ENDED AndAlso
                                                Not frm.NotifyIcon1.Text.StartsWith("Executing : "), 60))
        ' The panel is returned so a caller can press its own buttons, as
        ' FullThenIncrementalBackup does with View Log.
        Return ctlPanel
    End Function

    ''' <summary>
    ''' Reads the file as key=value lines and returns the text after the first line that starts with
    ''' the key and "=", or Nothing when no line does. It also serves the settings file. Example:
    ''' key "RESULT" has 6 characters, so for "RESULT=SUCCESS" the text from index 7, "SUCCESS", is
    ''' returned.
    ''' </summary>
    Private Shared Function TaskValue(ByVal sTask As String, ByVal sKey As String) As String
        For Each sLine As String In File.ReadAllLines(sTask)
            ' Adding "=" to the key keeps a key from matching a longer key that starts with the
            ' same letters; the match is case-sensitive.
            If sLine.StartsWith(sKey & "=") Then Return sLine.Substring(sKey.Length + 1)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the archive with DotNetZip and returns the names of its file entries, sorted and
    ''' joined by ";", e.g. "data/a.txt;data/b.txt". Folder entries are left out, so the string
    ''' depends only on the files stored. The sorting makes it independent of the order in which
    ''' entries were written.
    ''' </summary>
    Private Shared Function ArchiveNames(ByVal sArchive As String) As String
        Using zip As New Ionic.Zip.ZipFile(sArchive)
            Return String.Join(";", zip.Entries.Where(Function(z) Not z.IsDirectory).Select(Function(z) z.FileName).OrderBy(Function(s) s))
        End Using
    End Function

    ''' <summary>
    ''' Closes the backup window and the tray balloon of the run: Mono keeps a balloon as an open
    ''' form (Show All would show it again) and closes it when the icon is hidden.
    ''' </summary>
    Private Shared Sub CloseBackupWindow()
        UiThread.Run(Sub()
                         ' The check lets a test that never started a backup reach this point from
                         ' its Finally without an error.
                         If Module1.startBackup IsNot Nothing Then Module1.startBackup.Close()
                         MainWindowTests.MainForm().NotifyIcon1.Visible = False
                         ' The icon is shown again at once, so the next test finds it in place;
                         ' RunTaskNow reads its text to tell when a run has ended.
                         MainWindowTests.MainForm().NotifyIcon1.Visible = True
                     End Sub)
    End Sub

    ''' <summary>
    ''' A folder "data" holding a.txt and b.txt, and the task's out and logs folders.
    ''' </summary>
    Private Shared Function MakeSource(ByVal sDir As String) As String
        Dim sData As String = Path.Combine(sDir, "data")
        Directory.CreateDirectory(sData)
        Directory.CreateDirectory(Path.Combine(sDir, "out"))
        Directory.CreateDirectory(Path.Combine(sDir, "logs"))
        ' The two texts differ, so restore tests can tell which file ended up where by its
        ' content.
        File.WriteAllText(Path.Combine(sData, "a.txt"), "first file")
        File.WriteAllText(Path.Combine(sData, "b.txt"), "second file")
        Return sData
    End Function

    Private Shared Function StartFtpServer(ByVal sDir As String) As Process
        Dim psi As New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 2121 -u user -P pass -d " & sDir & " -w")
        psi.UseShellExecute = False
        ' The server's messages go to a pipe instead of the test runner's console.
        psi.RedirectStandardError = True
        Dim prc As Process = Process.Start(psi)
        ' Ready once it takes connections.
        Dim dtEnd As Date = Now.AddSeconds(10)
        ' Each failed connect throws SocketException and waits 200 ms before the next, so roughly
        ' 50 tries fit in the 10 seconds.
        Do
            Try
                ' Connecting and closing straight away is enough; the server only has to accept.
                Using tcp As New Net.Sockets.TcpClient("127.0.0.1", 2121)
                End Using
                Return prc
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(200)
            End Try
        Loop While Now < dtEnd
        ' When no connection succeeded within 10 seconds the process is still returned, so the
        ' test goes on and fails at the upload or download instead of here.
        Return prc
    End Function

    ''' <summary>
    ''' Shared because AnswerDialogs is a timer Tick handler and takes no arguments of its own.
    ''' UploadToFtpAndRestoreByHistoryFromIt sets it before calling RestoreByHistory, and the
    ''' FTPCopyLocal answer writes it as the local folder.
    ''' </summary>
    Private Shared sDownloadDir As String
    ''' <summary>
    ''' Forms already answered. A form can stay visible while the modal loop opened by its answer is
    ''' running, and a tick from a nested timer would otherwise answer it a second time. Both the
    ''' outer and the nested timers share this list.
    ''' </summary>
    Private Shared arAnswered As New ArrayList

    ''' <summary>
    ''' Restores by history with the program's modal windows answered as the user would: a timer
    ''' on the UI thread ticks inside their message loops.
    ''' </summary>
    Private Shared Function RestoreByHistory() As restore
        ' Forms from an earlier call are forgotten; the list only has to cover the windows of this
        ' restore.
        arAnswered.Clear()
        ' The timer has to run before the click, because the click returns only after every modal
        ' window it opens is closed. Disposing it when the click returns keeps it from acting on
        ' windows that the test opens later.
        Using tmrAnswer As Timer = NewAnswerTimer()
            Dim frm As Form1 = MainWindowTests.MainForm()
            ' RestoreByHistory acts on the first row of the task list; each caller sees to it that
            ' this row is the task it wants.
            frm.lvTasks.Items(0).Selected = True
            frm.RestoreByHistoryToolStripMenuItem.PerformClick()
        End Using
        ' The restore window stays open after the click returns; the newest one in OpenForms is
        ' taken as the one this call opened.
        Return Application.OpenForms.OfType(Of restore).Last
    End Function

    Private Shared Function NewAnswerTimer() As Timer
        ' Every 100 ms; because ShowDialog runs a message loop on the same thread, the ticks
        ' arrive while the program waits inside its windows.
        Dim tmrAnswer As New Timer With {.Interval = 100}
        AddHandler tmrAnswer.Tick, AddressOf AnswerDialogs
        tmrAnswer.Start()
        Return tmrAnswer
    End Function

    Private Shared Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        ' OpenForms is copied with ToArray first, because closing a form inside the loop changes
        ' the collection.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray
            ' Invisible forms are skipped. The three window types are recorded before they are
            ' answered, so a tick inside a modal loop that the answer opens will not answer them
            ' again. A message box is not recorded: Close removes it from OpenForms.
            If Not frm.Visible OrElse arAnswered.Contains(frm) Then Continue For
            If TypeOf frm Is historydate OrElse TypeOf frm Is ftpoptions OrElse TypeOf frm Is FTPCopyLocal Then arAnswered.Add(frm)
            If TypeOf frm Is historydate Then
                ' The first date, with all its items.
                DirectCast(frm, historydate).tvBackupDate.Nodes(0).Checked = True
                DirectCast(frm, historydate).OK_Button.PerformClick()
            ElseIf frm.GetType.Name = "MessageBoxForm" Then
                ' The notice before the FTP setup of a Copy backup's restore.
                frm.Close()
            ElseIf TypeOf frm Is ftpoptions Then
                ' The same address and login as the server started by StartFtpServer.
                DirectCast(frm, ftpoptions).txtFTPServer.Text = "ftp://127.0.0.1:2121/"
                DirectCast(frm, ftpoptions).txtUsername.Text = "user"
                DirectCast(frm, ftpoptions).txtPassword.Text = "pass"
                DirectCast(frm, ftpoptions).OK_Button.PerformClick()
            ElseIf TypeOf frm Is FTPCopyLocal Then
                ' Its FTP setup is modal as well; a timer does not tick again inside its own Tick.
                Using tmrSetup As Timer = NewAnswerTimer()
                    ' The nested timer answers the ftpoptions window that the FTP setup button
                    ' opens. It is disposed before the local folder is filled in, so it stops
                    ' before the copy starts.
                    DirectCast(frm, FTPCopyLocal).btnFTPSetup.PerformClick()
                End Using
                ' sDownloadDir must be set before RestoreByHistory is called; the FTP archive is
                ' copied there, and the test checks that the restore window then shows that path.
                DirectCast(frm, FTPCopyLocal).txtSaveFile2.Text = sDownloadDir
                DirectCast(frm, FTPCopyLocal).btnProceed.PerformClick()
            End If
        Next
    End Sub

#End Region

    <Fact>
    Public Sub FullThenIncrementalBackup()
        ' Each test has its own temporary folder, so task files, archives and logs of other tests
        ' do not show up in its out and logs folders.
        Dim sDir As String = MainWindowTests.NewTempDir()
        Dim sData As String = MakeSource(sDir)
        ' The item list ends each path with "*@!*". The test expects the archive names to end in
        ' the extension given by COMPRESSION_EXT.
        Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "IncTask", sData & "*@!*", New String() {"BACKUP_TYPE=Incremental", "COMPRESSION_EXT=.sbf"})
        Try
            ' The first Incremental run has no earlier backup and runs as Full.
            Dim ctlPanel As BackupProcessControl = RunTaskNow(sTask)
            ' RESULT and LAST_RUN_TIME are read back from the task file after the run, so these
            ' checks also show that the run writes its record into the file.
            Assert.Equal("SUCCESS", TaskValue(sTask, "RESULT"))
            Assert.NotEqual("", TaskValue(sTask, "LAST_RUN_TIME"))
            Dim sFirst As String = TaskValue(sTask, "LAST_BACKUP_FILE")
            ' One archive per item, named after the item.
            Assert.Equal("data.sbf", Path.GetFileName(sFirst))
            ' The entries keep the folder name as a prefix, so both files of data are stored under
            ' "data/".
            Assert.Equal("data/a.txt;data/b.txt", ArchiveNames(sFirst))
            UiThread.Run(Sub()
                             ' The status text counts the runs in the backup window; "Finished :
                             ' 1" shows that the single run ended.
                             Assert.EndsWith("Total Tasks : 1 , Finished : 1", Module1.startBackup.ToolStripStatusLabelBackupsInfo.Text)
                             ' The panel's View Log shows the task log; Clear finished drops the ended panel.
                             ctlPanel.btnViewLog.PerformClick()
                             ' View Log opens a loginfo window without blocking the click, so the
                             ' newest one in OpenForms is the window just opened.
                             Dim frmLog As loginfo = Application.OpenForms.OfType(Of loginfo).Last
                             Assert.Contains("Result : SUCCESS", frmLog.ListView1.Items.Cast(Of ListViewItem).Select(Function(li) li.Text))
                             frmLog.Close()
                             Module1.startBackup.ToolStripStatusLabelClearFinished.PerformClick()
                             ' Panel1 is now empty, so the next run's panel is the only one there.
                             Assert.Empty(Module1.startBackup.Panel1.Controls.OfType(Of BackupProcessControl))
                         End Sub)

            ' Only b.txt changes, so the Incremental run has one changed file, and a.txt, which is
            ' unchanged, must not be in the archive.
            File.WriteAllText(Path.Combine(sData, "b.txt"), "second file, changed")
            RunTaskNow(sTask)
            Dim sSecond As String = TaskValue(sTask, "LAST_BACKUP_FILE")
            ' The second run writes a new archive instead of replacing the first.
            Assert.NotEqual(sFirst, sSecond)
            ' Only the changed file, stored under its path as DotNetZip names a lone file.
            Assert.Matches("^[^;]*/data/b\.txt$", ArchiveNames(sSecond))

            ' A lone file as the source is found and compared with the record as well.
            Dim sFileTask As String = MainWindowTests.MakeTaskFile(sDir, "IncFile", Path.Combine(sData, "a.txt") & "*@!*", New String() {"BACKUP_TYPE=Incremental", "COMPRESSION_EXT=.sbf"})
            ' The first run of this task has no earlier backup; the second, after a.txt changes,
            ' must record a different archive.
            RunTaskNow(sFileTask)
            Dim sFileFirst As String = TaskValue(sFileTask, "LAST_BACKUP_FILE")
            File.WriteAllText(Path.Combine(sData, "a.txt"), "first file, changed")
            RunTaskNow(sFileTask)
            Assert.Equal("SUCCESS", TaskValue(sFileTask, "RESULT"))
            Assert.NotEqual(sFileFirst, TaskValue(sFileTask, "LAST_BACKUP_FILE"))
        Finally
            ' In Finally, so a failed assert does not leave the backup window and its tray balloon
            ' behind. Tests in the "UI" collection run one after another and share the main
            ' window.
            CloseBackupWindow()
        End Try
    End Sub

    <Fact>
    Public Sub ExcludedNamesAreWholeNames_SourcesAreDeletedWhenFinished()
        Dim sDir As String = MainWindowTests.NewTempDir()
        Dim sData As String = MakeSource(sDir)
        ' A lone file, then two folders: deleting the first folder fills the progress bar.
        Dim sFirst As String = Path.Combine(sDir, "first")
        Dim sSecond As String = Path.Combine(sDir, "second")
        Directory.CreateDirectory(sFirst)
        Directory.CreateDirectory(sSecond)
        File.WriteAllText(Path.Combine(sFirst, "c.txt"), "c")
        File.WriteAllText(Path.Combine(sFirst, "d.txt"), "d")
        File.WriteAllText(Path.Combine(sSecond, "e.txt"), "e")
        ' The items are a lone file followed by two folders. The list of excluded names holds
        ' "data.txt", and DELETE_WHEN_FINISHED asks for the sources to be removed after the
        ' backup.
        Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "DelTask", Path.Combine(sData, "a.txt") & "*@!*" & sFirst & "*@!*" & sSecond & "*@!*",
                                                          New String() {"BACKUP_TYPE=Full", "EXCLUDE_FILES=data.txt", "DELETE_WHEN_FINISHED=True"})
        Try
            RunTaskNow(sTask)
            Assert.Equal("SUCCESS", TaskValue(sTask, "RESULT"))
            ' "a.txt" is only a part of the listed "data.txt", so it is backed up.
            Assert.Contains(Directory.GetFiles(Path.Combine(sDir, "out")), Function(f) Path.GetFileName(f).StartsWith("a.txt"))
            ' The lone file and both folders, with their contents, are gone once the run has
            ' succeeded.
            Assert.False(File.Exists(Path.Combine(sData, "a.txt")))
            Assert.False(Directory.Exists(sFirst))
            Assert.False(Directory.Exists(sSecond))
        Finally
            CloseBackupWindow()
        End Try
    End Sub

    <Fact>
    Public Sub RunSelectedTasks_AFailedDestinationDoesNotStopTheNext()
        Dim sDir As String = MainWindowTests.NewTempDir()
        Dim sData As String = MakeSource(sDir)
        ' BACKUP_TO names a folder that is never created, so the destination of this task does not
        ' exist.
        Dim sFailing As String = MainWindowTests.MakeTaskFile(sDir, "NoDest", sData & "*@!*", New String() {"BACKUP_TO=" & Path.Combine(sDir, "missing")})
        Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "Second", sData & "*@!*", New String() {"BACKUP_TYPE=Full"})
        Dim frm As Form1 = Nothing
        Try
            UiThread.Run(Sub()
                             frm = MainWindowTests.MainForm()
                             frm.ClearTaskToolStripMenuItem.PerformClick()
                             Module1.AddExistingTask(sFailing, -1, False)
                             Module1.AddExistingTask(sTask, -1, False)
                             ' Both rows are selected, so Run Task Now starts both tasks, the
                             ' failing one first.
                             frm.lvTasks.Items(0).Selected = True
                             frm.lvTasks.Items(1).Selected = True
                             frm.RunTaskNowToolStripMenuItem.PerformClick()
                         End Sub)
            ' The failed check ends the first run before it starts (no result is written); the second runs.
            Assert.True(UiThread.WaitFor(Function() Module1.startBackup.Panel1.Controls.OfType(Of BackupProcessControl).Count = 2 AndAlso
                                                    Module1.startBackup.Panel1.Controls.OfType(Of BackupProcessControl).Last.BACKUP_STATE = BackupProcessControl.CURRENT_BACKUP_STATE.ENDED AndAlso
                                                    Not frm.NotifyIcon1.Text.StartsWith("Executing : "), 60))
            ' Only the second task is checked; the first writes no RESULT.
            Assert.Equal("SUCCESS", TaskValue(sTask, "RESULT"))
        Finally
            CloseBackupWindow()
        End Try
    End Sub

    <Fact>
    Public Sub CopyBackupReplacesOnlyOlderCopies()
        Dim sDir As String = MainWindowTests.NewTempDir()
        Dim sData As String = MakeSource(sDir)
        ' REPLACE_EXISTING_FILE_ACTION=0 is the rule described in the comment below.
        Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "CopyTask", sData & "*@!*", New String() {"BACKUP_TYPE=Copy", "REPLACE_EXISTING_FILE_ACTION=0"})
        ' A Copy backup rebuilds the item's folder under out, so the copies are out/data/a.txt and
        ' out/data/b.txt.
        Dim sCopyA As String = Path.Combine(sDir, "out", "data", "a.txt")
        Dim sCopyB As String = Path.Combine(sDir, "out", "data", "b.txt")
        Try
            ' RunTaskNow's Run All Now path; the task is the only row, so it is the only task that
            ' runs.
            RunTaskNow(sTask, True)
            Assert.Equal("first file", File.ReadAllText(sCopyA))
            ' Rule 0 replaces a copy only with a newer file: a.txt's copy is newer, b.txt is changed.
            File.WriteAllText(sCopyA, "kept")
            ' The copy of a.txt, dated one hour ahead, is newer than its source written by
            ' MakeSource; b.txt, dated two hours ahead, is newer than the copy written by the
            ' first run. So a.txt must be left as it is and b.txt replaced.
            File.SetLastWriteTime(sCopyA, Now.AddHours(1))
            File.WriteAllText(Path.Combine(sData, "b.txt"), "changed")
            File.SetLastWriteTime(Path.Combine(sData, "b.txt"), Now.AddHours(2))
            RunTaskNow(sTask, True)
            Assert.Equal("SUCCESS", TaskValue(sTask, "RESULT"))
            Assert.Equal("kept", File.ReadAllText(sCopyA))
            Assert.Equal("changed", File.ReadAllText(sCopyB))
        Finally
            CloseBackupWindow()
        End Try
    End Sub

    <Fact>
    Public Sub HibernateAfterTheBackupKeepsTheTaskList()
        Dim sDir As String = MainWindowTests.NewTempDir()
        Dim sData As String = MakeSource(sDir)
        ' A daily schedule, the hibernate action after the backup and WAKE_UP are set together.
        Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "HibTask", sData & "*@!*", New String() {"BACKUP_TYPE=Full", "RUN_TASK_AT=Run Daily at 10:00:00 AM*@!*",
                                                          "SHUTDOWN_PC_ENABLED=True", "SHUTDOWN_ACTION=Hibernate", "WAKE_UP=True"})
        Try
            RunTaskNow(sTask)
            Assert.Equal("SUCCESS", TaskValue(sTask, "RESULT"))
            ' The settings are saved before the power action, with the main window's task list.
            Assert.Contains(sTask, TaskValue(Module1.SETTINGS_FILE, "TASKS"))
            ' logs holds only this task's log, so the first file found is it; it records the power
            ' action as "Hibernate , ".
            Assert.Contains("Hibernate , ", File.ReadAllText(Directory.GetFiles(Path.Combine(sDir, "logs"))(0)))
        Finally
            CloseBackupWindow()
        End Try
    End Sub

    <Fact>
    Public Sub RestoreTheArchiveOfABackup()
        Dim sDir As String = MainWindowTests.NewTempDir()
        Dim sData As String = MakeSource(sDir)
        ' The archive is password-protected, so the restore below has to give "secret" to read it.
        Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "ZipTask", sData & "*@!*", New String() {"BACKUP_TYPE=Full", "COMPRESSION_LEVEL=Maximum", "ARCHIVE_PASSWORD=secret", "COMPRESSION_EXT=.sbf"})
        Dim sTarget As String = Path.Combine(sDir, "restored")
        Dim frmRestore As restore = Nothing
        Try
            RunTaskNow(sTask)
            UiThread.Run(Sub()
                             ' The main window's Restore opens the selected task's last archive.
                             Dim frm As Form1 = MainWindowTests.MainForm()
                             frm.lvTasks.Items(0).Selected = True
                             frm.RestoreToolStripMenuItem.PerformClick()
                             frmRestore = Application.OpenForms.OfType(Of restore).Last
                             ' The root node is the archive and its first child is the backed-up
                             ' item "data".
                             Assert.Equal("data", frmRestore.TreeView1.Nodes(0).Nodes(0).Text)
                             frmRestore.txtRestoreDir.Text = sTarget
                             frmRestore.txtPassword.Text = "secret"
                             ' Overwrite always keeps a question about existing files from
                             ' stopping the restore.
                             frmRestore.rbOverwriteAlways.Checked = True
                             frmRestore.btnStartStop.PerformClick()
                         End Sub)
            ' The button reads "Start" again once the restore has ended, which is what the test
            ' waits for.
            Assert.True(UiThread.WaitFor(Function() frmRestore.btnStartStop.Text = "Start", 60))
            ' The expected path contains data twice: the entry data/b.txt is written under a data
            ' folder of the target.
            Assert.Equal("second file", File.ReadAllText(Path.Combine(sTarget, "data", "data", "b.txt")))
            Assert.Equal("first file", File.ReadAllText(Path.Combine(sTarget, "data", "data", "a.txt")))
            ' Any restore log in RestoreLogPath may match, since earlier runs can leave logs there
            ' as well.
            Assert.Contains(Directory.GetFiles(Module1.RestoreLogPath, "restore_*.log"), Function(f) File.ReadAllText(f).Contains("Extracting : data/a.txt"))

            ' Restore Selected restores the picked item alone.
            Dim sSelected As String = Path.Combine(sDir, "selected")
            UiThread.Run(Sub()
                             ' Picks the a.txt node among the children of the data node.
                             frmRestore.TreeView1.SelectedNode = frmRestore.TreeView1.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "a.txt")
                             frmRestore.txtRestoreDir.Text = sSelected
                             ' The message is cleared first, so the wait below sees the one from
                             ' this restore and not the one left by the previous run.
                             frmRestore.lbInfo.Text = ""
                             frmRestore.btnRestoreSelected.PerformClick()
                         End Sub)
            Assert.True(UiThread.WaitFor(Function() frmRestore.lbInfo.Text = "Operation finished successfully!", 60))
            ' Only a.txt is written, under a single data folder of the new target.
            Assert.Equal({"a.txt"}, Directory.GetFiles(Path.Combine(sSelected, "data")).Select(Function(f) Path.GetFileName(f)))

            ' Restore Selected of a folder writes its entries under their own folders.
            Dim sFolder As String = Path.Combine(sDir, "folder")
            UiThread.Run(Sub()
                             ' This time the data node itself is selected.
                             frmRestore.TreeView1.SelectedNode = frmRestore.TreeView1.Nodes(0).Nodes(0)
                             frmRestore.txtRestoreDir.Text = sFolder
                             frmRestore.lbInfo.Text = ""
                             frmRestore.btnRestoreSelected.PerformClick()
                         End Sub)
            Assert.True(UiThread.WaitFor(Function() frmRestore.lbInfo.Text = "Operation finished successfully!", 60))
            ' A folder picked alone is written with one data level, where the full restore above
            ' wrote two.
            Assert.Equal("second file", File.ReadAllText(Path.Combine(sFolder, "data", "b.txt")))

            ' Restore by history opens the archive of the date picked.
            UiThread.Run(Sub()
                             ' The old window is closed first so that RestoreByHistory, which
                             ' takes the newest restore window, returns the new one. The first row
                             ' of the task list is still ZipTask from RunTaskNow.
                             frmRestore.Close()
                             frmRestore = RestoreByHistory()
                             ' The date picked in historydate is the only backup of the task, so
                             ' its archive is the one named by LAST_BACKUP_FILE.
                             Assert.Equal(TaskValue(sTask, "LAST_BACKUP_FILE"), frmRestore.TreeView1.Nodes(0).Text)
                             Assert.Equal("data", frmRestore.TreeView1.Nodes(0).Nodes(0).Text)
                         End Sub)
        Finally
            ' Closed on the UI thread, and only if it was opened, so the Finally also works when
            ' the test fails before that.
            UiThread.Run(Sub() If frmRestore IsNot Nothing Then frmRestore.Close())
            CloseBackupWindow()
        End Try
    End Sub

    <Fact>
    Public Sub HistoryDates_ShowOldRecordsAndDeleteOne()
        Dim sDir As String = MainWindowTests.NewTempDir()
        Dim sData As String = MakeSource(sDir)
        Dim sA As String = Path.Combine(sData, "a.txt")
        Dim sB As String = Path.Combine(sData, "b.txt")
        ' Two records of one date, without the initial folder part that older task files lack.
        Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "OldHistory", "", New String() {"HISTORY=D1*@!*" & sA & "#@$@#D1*@!*" & sB & "#@$@#"})
        UiThread.Run(Sub()
                         MainWindowTests.MainForm()
                         ' historydate is opened on its own, without a modal loop, and reads the
                         ' task file set in TaskFile.
                         Dim frmHistory As New historydate With {.TaskFile = sTask}
                         frmHistory.Show()
                         Try
                             Dim ndDate As TreeNode = frmHistory.tvBackupDate.Nodes(0)
                             ' Both records appear under the one date node, in the order of the
                             ' file.
                             Assert.Equal({sA, sB}, ndDate.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                             frmHistory.tvBackupDate.SelectedNode = ndDate.Nodes(0)
                             ' Deletes the record of sA, the first child of the date.
                             frmHistory.btnDeleteFromHistory.PerformClick()
                         Finally
                             frmHistory.Close()
                         End Try
                     End Sub)
        ' The other record and the key stay.
        Assert.Equal("D1*@!*" & sB & "#@$@#", TaskValue(sTask, "HISTORY"))
    End Sub

    <Fact>
    Public Sub RestoreWindowListsAFolderTree()
        Dim sDir As String = MainWindowTests.NewTempDir()
        Dim sData As String = MakeSource(sDir)
        Directory.CreateDirectory(Path.Combine(sData, "sub", "one"))
        Directory.CreateDirectory(Path.Combine(sData, "sub", "two", "deep"))
        UiThread.Run(Sub()
                         ' The restore window is pointed at a plain folder instead of an archive.
                         Dim frmRestore As New restore With {.SelectedFile = sData}
                         frmRestore.Show()
                         Try
                             Dim ndRoot As TreeNode = frmRestore.TreeView1.Nodes(0)
                             ' The root node's Tag carries the "*INITIAL_DIR*" marker ahead of its
                             ' text.
                             Assert.StartsWith("*INITIAL_DIR*", CStr(ndRoot.Tag))
                             ' Child nodes are keyed by full path and carry that path as their
                             ' Tag, so Nodes(key) finds them.
                             Assert.Equal(Path.Combine(sData, "a.txt"), ndRoot.Nodes(Path.Combine(sData, "a.txt")).Tag)
                             Dim ndSub As TreeNode = ndRoot.Nodes(Path.Combine(sData, "sub"))
                             ' Sorted before comparing, because the order of the listing is not
                             ' fixed; deep, one level lower, is not checked here.
                             Assert.Equal({"one", "two"}, ndSub.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(s) s))
                         Finally
                             frmRestore.Close()
                         End Try
                         ' A GZ archive, which the zip reader can't open, is listed as a file to copy.
                         Dim sGz As String = Path.Combine(sDir, "notes.gz")
                         File.WriteAllBytes(sGz, New Byte() {&H1F, &H8B, 8, 0})
                         ' While Show loads the file, the timer answers or closes any window that
                         ' opens, such as a message box.
                         Using tmrAnswer As Timer = NewAnswerTimer()
                             frmRestore = New restore With {.SelectedFile = sGz}
                             frmRestore.Show()
                         End Using
                         Try
                             ' The node keyed by the file's path is tagged as a Copy backup.
                             Assert.Equal("*BACKUP_TYPE*Copy", frmRestore.TreeView1.Nodes(sGz).Tag)
                         Finally
                             frmRestore.Close()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub UploadToFtpAndRestoreByHistoryFromIt()
        Dim sDir As String = MainWindowTests.NewTempDir()
        Dim sData As String = MakeSource(sDir)
        Dim sFtpDir As String = Path.Combine(sDir, "ftp")
        Directory.CreateDirectory(sFtpDir)
        ' The server's root is sFtpDir, so the uploaded archive can be read straight from that
        ' folder.
        Dim prcFtp As Process = StartFtpServer(sFtpDir)
        Dim frmRestore As restore = Nothing
        Try
            Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "FtpTask", sData & "*@!*", New String() {"BACKUP_TYPE=Full", "Upload2FTP=True",
                                                              "FTPServer=ftp://127.0.0.1:2121/", "Username=user", "Password=" & New Security().EncryptString("pass")})
            RunTaskNow(sTask)
            Assert.Equal("SUCCESS", TaskValue(sTask, "RESULT"))
            ' With no COMPRESSION_EXT in this task, the uploaded archive is named data.zip.
            Assert.Equal("data/a.txt;data/b.txt", ArchiveNames(Path.Combine(sFtpDir, "data.zip")))

            ' Restore by history copies the FTP archive into a local folder first (FTPCopyLocal).
            sDownloadDir = Path.Combine(sDir, "download")
            ' The folder has to exist before FTPCopyLocal copies into it.
            Directory.CreateDirectory(sDownloadDir)
            UiThread.Run(Sub()
                             frmRestore = RestoreByHistory()
                             ' Separators are made the same before comparing, so the check does
                             ' not depend on which one the program puts in the node text.
                             Assert.Equal(Path.Combine(sDownloadDir, "data.zip"), frmRestore.TreeView1.Nodes(0).Text.Replace("\", "/"))
                             Assert.Equal("data", frmRestore.TreeView1.Nodes(0).Nodes(0).Text)
                         End Sub)

            ' A restore to the server whose upload fails says so: "data" there is a file, so data/a.txt can't be stored.
            File.WriteAllText(Path.Combine(sFtpDir, "data"), "")
            UiThread.Run(Sub()
                             ' Restore to FTP is picked; its FTP setup is answered by the timer
                             ' with the server's login.
                             frmRestore.rbRestore2FTP.Checked = True
                             Using tmrAnswer As Timer = NewAnswerTimer()
                                 frmRestore.btnFTPSetup.PerformClick()
                             End Using
                             frmRestore.btnStartStop.PerformClick()
                         End Sub)
            Assert.True(UiThread.WaitFor(Function() frmRestore.btnStartStop.Text = "Start", 60))
            ' The restore ends normally, but its message reports the failed upload.
            Assert.Equal("Operation failed!", frmRestore.lbInfo.Text)
        Finally
            ' The server is stopped only if it is still running; the Finally also runs when the
            ' test failed early.
            If Not prcFtp.HasExited Then prcFtp.Kill()
            UiThread.Run(Sub() If frmRestore IsNot Nothing Then frmRestore.Close())
            CloseBackupWindow()
        End Try
    End Sub

    <Fact>
    Public Sub RestoreByHistoryFromFtpReplacesOnlyOlderLocalFiles()
        Dim sDir As String = MainWindowTests.NewTempDir()
        Dim sFtpDir As String = Path.Combine(sDir, "ftp")
        Directory.CreateDirectory(Path.Combine(sFtpDir, "data"))
        Dim sTarget As String = Path.Combine(sDir, "restored")
        Directory.CreateDirectory(Path.Combine(sTarget, "data"))
        ' The server's copies are an hour old; the local a.txt is older, the local b.txt newer.
        For Each sName As String In New String() {"a.txt", "b.txt"}
            ' The server's copies are dated an hour back; each local copy gets the text "local" so
            ' the outcome is seen by content.
            File.WriteAllText(Path.Combine(sFtpDir, "data", sName), "server")
            File.SetLastWriteTime(Path.Combine(sFtpDir, "data", sName), Now.AddHours(-1))
            File.WriteAllText(Path.Combine(sTarget, "data", sName), "local")
        Next
        ' Three hours back, older than the server's copy, so it must be replaced.
        File.SetLastWriteTime(Path.Combine(sTarget, "data", "a.txt"), Now.AddHours(-3))
        ' Two hours ahead, newer than the server's copy, so it must be kept.
        File.SetLastWriteTime(Path.Combine(sTarget, "data", "b.txt"), Now.AddHours(2))
        ' A name in mixed case is fetched as it is named on the server.
        File.WriteAllText(Path.Combine(sFtpDir, "data", "New.txt"), "server")
        Dim prcFtp As Process = StartFtpServer(sFtpDir)
        Dim frmRestore As restore = Nothing
        Try
            ' A Copy history record whose path is the data folder on the server, so the restore
            ' reads it over FTP.
            Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "FtpCopyTask", "", New String() {"HISTORY=D1*@!*ftp://127.0.0.1:2121/data*INITIAL_DIR*LASTBACKUP*BACKUP_TYPE*Copy#@$@#"})
            UiThread.Run(Sub()
                             Dim frm As Form1 = MainWindowTests.MainForm()
                             frm.ClearTaskToolStripMenuItem.PerformClick()
                             ' The task becomes the first row, which RestoreByHistory acts on.
                             Module1.AddExistingTask(sTask, -1, False)
                             frmRestore = RestoreByHistory()
                             frmRestore.txtRestoreDir.Text = sTarget
                             ' Only local files older than the server's are overwritten.
                             frmRestore.rbOverwriteIfOlder.Checked = True
                             frmRestore.btnStartStop.PerformClick()
                         End Sub)
            Assert.True(UiThread.WaitFor(Function() frmRestore.btnStartStop.Text = "Start", 60))
            Assert.Equal("server", File.ReadAllText(Path.Combine(sTarget, "data", "a.txt")))
            Assert.Equal("local", File.ReadAllText(Path.Combine(sTarget, "data", "b.txt")))
            ' New.txt exists only on the server and is fetched with its own name.
            Assert.Equal("server", File.ReadAllText(Path.Combine(sTarget, "data", "New.txt")))
        Finally
            If Not prcFtp.HasExited Then prcFtp.Kill()
            UiThread.Run(Sub() If frmRestore IsNot Nothing Then frmRestore.Close())
        End Try
    End Sub

    <Fact>
    Public Sub WeeklyScheduleGivesTheNextWeekdayAndTime()
        Dim sDir As String = MainWindowTests.NewTempDir()
        Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "WeeklyTask", "", New String() {"RUN_TASK_AT=Run Weekly at 10:00:00 AM on Monday Friday *@!*"})
        ' Steps forward from 10:00 today one day at a time until the day is Monday or Friday and
        ' the time lies in the future. Example: on a Monday at 11:00 today has passed, so the next
        ' run is Friday at 10:00; on a Monday at 9:00 it is today at 10:00.
        Dim dtNext As Date = Today.AddHours(10)
        Do While (dtNext.DayOfWeek <> DayOfWeek.Monday And dtNext.DayOfWeek <> DayOfWeek.Friday) OrElse dtNext <= Now
            dtNext = dtNext.AddDays(1)
        Loop
        UiThread.Run(Sub()
                         Dim frm As Form1 = MainWindowTests.MainForm()
                         frm.ClearTaskToolStripMenuItem.PerformClick()
                         Module1.AddExistingTask(sTask, -1, False)
                         ' The list row holds the next run in column 9 and the schedule text in
                         ' column 2.
                         Assert.Equal(dtNext, CDate(frm.lvTasks.Items(0).SubItems(9).Text))
                         ' The list is reloaded every minute: the next run stays right however often
                         ' it is worked out.
                         Dim sSchedule As String = frm.lvTasks.Items(0).SubItems(2).Text
                         ' Repeated calls must not shift the result: after 2100 calls the next one
                         ' still gives the date worked out above.
                         For i As Integer = 1 To 2100
                             Module1.CalculateNextRun(sSchedule, 0)
                         Next
                         Assert.Equal(dtNext, CDate(Module1.CalculateNextRun(sSchedule, 0)))
                     End Sub)
    End Sub

    <Fact>
    Public Sub FailedTaskIsRetriedByTheScheduler()
        Dim sDir As String = MainWindowTests.NewTempDir()
        MakeSource(sDir)
        ' The source folder does not exist, so the run fails; RETRY asks for another try after two
        ' minutes.
        Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "RetryTask", Path.Combine(sDir, "missing") & "*@!*",
                                                          New String() {"RUN_TASK_AT=Run Daily at 10:00:00 AM*@!*", "RETRY=True", "RETRY_EVERY=2 Minutes"})
        Try
            RunTaskNow(sTask)
            Assert.Equal("FAILED", TaskValue(sTask, "RESULT"))
            UiThread.Run(Sub() Assert.EndsWith("Total Tasks : 1 , Finished : 1", Module1.startBackup.ToolStripStatusLabelBackupsInfo.Text))
            ' NEXT_RUN is the retry time, so it falls between now and two minutes from now.
            Assert.InRange(CDate(TaskValue(sTask, "NEXT_RUN")), Now, Now.AddMinutes(2))
            ' The scheduler's timer starts the task again in that minute, though the main window's
            ' once-a-minute reload ticks before it.
            Assert.True(UiThread.WaitFor(Function() Module1.startBackup.Panel1.Controls.OfType(Of BackupProcessControl).Count = 2, 130))
        Finally
            ' A second panel shows the scheduler's own run; the window is closed after it as after
            ' any run.
            CloseBackupWindow()
        End Try
    End Sub

End Class
