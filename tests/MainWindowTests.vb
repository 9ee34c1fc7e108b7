Imports System.Drawing
Imports System.Windows.Forms
Imports ServerBackup

''' <summary>
''' The main window's jobs, through its real menu items and buttons on the program's own Form1.
''' </summary>
<Collection("UI")>
Public Class MainWindowTests

#Region "Helpers"

    ''' <summary>
    ''' Same as the helper in LibraryTests, but Friend Shared so other UI test classes can call it;
    ''' each folder is new and GUID-named.
    ''' </summary>
    Friend Shared Function NewTempDir() As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "sbtest_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sDir)
        Return sDir
    End Function

    ''' <summary>
    ''' A task file as the task editor writes it, with the lines that the task list reads.
    ''' </summary>
    Friend Shared Function MakeTaskFile(ByVal sDir As String, ByVal sTaskName As String, Optional ByVal sItems As String = "", Optional ByVal arMore() As String = Nothing) As String
        ' The task file is named after the task with the .sbt extension, and BACKUP_TO and
        ' SAVE_LOG_FILE2 point at folders inside sDir.
        Dim sFile As String = Path.Combine(sDir, sTaskName & ".sbt")
        Dim arLines As New Collections.Generic.List(Of String) From {
            "GUID=" & Guid.NewGuid.ToString,
            "TASK_NAME=" & sTaskName,
            "RUN_TASK_AT=",
            "BACKUP_TO=" & Path.Combine(sDir, "out"),
            "LAST_RUN_TIME=", "END_TIME=", "RESULT=", "NEXT_RUN=",
            "TASK_ENABLED=Yes",
            "ENABLE_LOG_FILE=True",
            "SAVE_LOG_FILE2=" & Path.Combine(sDir, "logs"),
            "AUTO_DEL_LOG_AFTER=(none)",
            "AUTOWATCH=False",
            "LAST_BACKUP_FILE=", "LAST_BACKUP_TYPE=", "FIRST_BACKUP_FILE="}
        ' Lines of the test's own (a key given twice keeps its last value); HISTORY stays last.
        If arMore IsNot Nothing Then arLines.AddRange(arMore)
        ' sItems becomes the SELECTED_TREE_ITEMS value; the default empty string leaves the task
        ' with no selected items.
        arLines.Add("SELECTED_TREE_ITEMS=" & sItems)
        arLines.Add("HISTORY=")
        File.WriteAllLines(sFile, arLines)
        Return sFile
    End Function

    ''' <summary>
    ''' The program's main window, shown (its Load runs once per instance).
    ''' </summary>
    Friend Shared Function MainForm() As Form1
        ' The default instance is created on first access and again after it has been disposed,
        ' which is how the start test gets a fresh window whose Load runs.
        Dim frm As Form1 = ServerBackup.My.MyProject.Forms.Form1
        ' Show is called only when the window is hidden, so repeated calls from several tests
        ' reuse the open window without a second Load.
        If Not frm.Visible Then frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' Reads the second column of each row and ends every name with a semicolon, so rows A then B
    ''' give "A;B;", the form the asserts compare against.
    ''' </summary>
    Friend Shared Function TaskNames(ByVal frm As Form1) As String
        Dim sNames As String = ""
        For Each li As ListViewItem In frm.lvTasks.Items
            sNames &= li.SubItems(1).Text & ";"
        Next
        Return sNames
    End Function

    ''' <summary>
    ''' Selects just the row at iIndex and clears every other; an index with no row leaves nothing
    ''' selected.
    ''' </summary>
    Private Shared Sub SelectOnly(ByVal frm As Form1, ByVal iIndex As Integer)
        For Each li As ListViewItem In frm.lvTasks.Items
            li.Selected = (li.Index = iIndex)
        Next
    End Sub

#End Region

    <Fact>
    Public Sub Start_ReadsBackSettingsAndReopensTasks()
        Dim sDir As String = NewTempDir()
        Dim sTask As String = MakeTaskFile(sDir, "StartTask")
        UiThread.Run(Sub()
                         Dim frm As Form1 = MainForm()
                         frm.lvTasks.Items.Clear()
                         Module1.AddExistingTask(sTask, -1, False)
                         ' These values are written on close and then overwritten below, so the
                         ' asserts after reopening pass only if the new window read them back.
                         Module1.EXPLORER_COL_SIZE = 123
                         Module1.RecentTasksMax = 7
                         ' A restore log folder that can't be made (under a file) does not stop the start.
                         Dim sRestoreLogPath As String = Module1.RestoreLogPath
                         Module1.RestoreLogPath = Path.Combine(sTask, "logs")
                         ' Closing writes Settings.ini; the next start reads it back.
                         frm.Close()
                         frm.Dispose()
                         ' Set to 1 so that 123 and 7 can only come back through Settings.ini.
                         Module1.EXPLORER_COL_SIZE = 1
                         Module1.RecentTasksMax = 1

                         Try
                             ' MainForm now builds a new Form1 because the old one was disposed;
                             ' its Load reads the settings and reopens StartTask.
                             frm = MainForm()
                             Assert.Equal(123, Module1.EXPLORER_COL_SIZE)
                             Assert.Equal(7, Module1.RecentTasksMax)
                             Assert.Contains("StartTask;", TaskNames(frm))
                             ' The new window's tray icon is the one the module now holds, and the
                             ' timer that reloads tasks is running.
                             Assert.Same(frm.NotifyIcon1, Module1.NotifyIconObject)
                             Assert.True(frm.TimerReloadTasks.Enabled)
                         Finally
                             ' The real restore log path is put back and written out, so
                             ' Settings.ini does not keep the path under a file for later tests.
                             Module1.RestoreLogPath = sRestoreLogPath
                             Module1.WriteSettings()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub SaveListAndOpenItAgain()
        Dim sDir As String = NewTempDir()
        Dim sList As String = Path.Combine(sDir, "MyList.sbl")
        ' The list file names only ListOne; ListTwo is added after opening, so the saved list must
        ' hold both in that order.
        File.WriteAllText(sList, "TASK_FILENAMES=" & MakeTaskFile(sDir, "ListOne") & "*@!*")
        Dim sSecond As String = MakeTaskFile(sDir, "ListTwo")
        UiThread.Run(Sub()
                         Dim frm As Form1 = MainForm()
                         frm.ClearTaskToolStripMenuItem.PerformClick()
                         Module1.OpenTaskList(sList)
                         Module1.AddExistingTask(sSecond, -1, False)
                         ' Save writes to the list last opened.
                         frm.SaveToToolStripMenuItem1.PerformClick()

                         ' Clearing and opening again shows what the save wrote, and the list's
                         ' name without its extension heads the recent lists menu.
                         frm.ClearTaskToolStripMenuItem.PerformClick()
                         Assert.Equal(0, frm.lvTasks.Items.Count)
                         Module1.OpenTaskList(sList)
                         Assert.Equal("ListOne;ListTwo;", TaskNames(frm))
                         Assert.Equal("MyList", frm.RecentListsToolStripMenuItem.DropDownItems(0).Text)
                     End Sub)
    End Sub

    <Fact>
    Public Sub RemoveMoveAndDropTasks()
        Dim sDir As String = NewTempDir()
        Dim sDropped As String = MakeTaskFile(sDir, "Dropped")
        UiThread.Run(Sub()
                         Dim frm As Form1 = MainForm()
                         frm.ClearTaskToolStripMenuItem.PerformClick()
                         Module1.AddExistingTask(MakeTaskFile(sDir, "A"), -1, False)
                         Module1.AddExistingTask(MakeTaskFile(sDir, "B"), -1, False)
                         Module1.AddExistingTask(MakeTaskFile(sDir, "C"), -1, False)

                         ' Moving row 0 down swaps it with row 1: A;B;C becomes B;A;C.
                         SelectOnly(frm, 0)
                         frm.MoveDownToolStripMenuItem.PerformClick()
                         Assert.Equal("B;A;C;", TaskNames(frm))
                         ' The last row stays where it is.
                         SelectOnly(frm, 2)
                         frm.MoveDownToolStripMenuItem.PerformClick()
                         Assert.Equal("B;A;C;", TaskNames(frm))
                         SelectOnly(frm, 2)
                         ' Moving the last row up swaps it with the one above: B;A;C becomes
                         ' B;C;A.
                         frm.MoveUpToolStripMenuItem.PerformClick()
                         Assert.Equal("B;C;A;", TaskNames(frm))

                         SelectOnly(frm, 1)
                         ' Removing row 1 (C) leaves B;A, and the row now at index 1 is drawn
                         ' LightGray.
                         frm.RemoveTaskToolStripMenuItem.PerformClick()
                         Assert.Equal("B;A;", TaskNames(frm))
                         Assert.Equal(Color.LightGray, frm.lvTasks.Items(1).BackColor)

                         ' A drop of a task file onto the list adds it.
                         Dim objData As New DataObject(DataFormats.FileDrop, New String() {sDropped})
                         Dim e As New DragEventArgs(objData, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
                         ' OnDragOver and OnDragDrop are protected, so reflection calls them on
                         ' the list view to raise its DragOver and DragDrop events in the order a
                         ' real drop does, with one argument object for both.
                         GetType(Control).GetMethod("OnDragOver", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.lvTasks, New Object() {e})
                         GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.lvTasks, New Object() {e})
                         Assert.Equal("B;A;Dropped;", TaskNames(frm))
                     End Sub)
    End Sub

    <Fact>
    Public Sub RefreshKeepsTheSelectionAndAddsNoRecentTask()
        Dim sDir As String = NewTempDir()
        UiThread.Run(Sub()
                         Dim frm As Form1 = MainForm()
                         frm.ClearTaskToolStripMenuItem.PerformClick()
                         Module1.AddExistingTask(MakeTaskFile(sDir, "One"), -1, False)
                         Module1.AddExistingTask(MakeTaskFile(sDir, "Two"), -1, False)
                         SelectOnly(frm, 1)
                         ' The recent tasks file's text, or an empty string when it does not
                         ' exist, is kept to prove the refresh does not change it.
                         Dim sRecent As String = If(File.Exists(Module1.RecentTasks), File.ReadAllText(Module1.RecentTasks), "")
                         frm.RefreshToolStripMenuItem.PerformClick()
                         ' Row 1 must still be the only selection after the reload.
                         Assert.Equal({1}, frm.lvTasks.SelectedIndices.Cast(Of Integer))
                         Assert.Equal(sRecent, If(File.Exists(Module1.RecentTasks), File.ReadAllText(Module1.RecentTasks), ""))
                     End Sub)
    End Sub

    <Fact>
    Public Sub RunBackupTaskSkipsARunningTask()
        Dim sDir As String = NewTempDir()
        UiThread.Run(Sub()
                         Dim frm As Form1 = MainForm()
                         frm.ClearTaskToolStripMenuItem.PerformClick()
                         Module1.AddExistingTask(MakeTaskFile(sDir, "Running"), -1, False)
                         ' The task's GUID comes from its GUID column; adding it to RunningTasks
                         ' marks the task as running.
                         Dim sGuid As String = frm.lvTasks.Items(0).SubItems(Module1.COL_GUID_NUM).Text
                         Module1.RunningTasks.Add(sGuid)
                         Try
                             SelectOnly(frm, 0)
                             frm.RunTaskNowToolStripMenuItem.PerformClick()
                             ' No backup window is made for a running task, so startBackup stays
                             ' Nothing.
                             Assert.Null(Module1.startBackup)
                         Finally
                             ' RunningTasks is module state shared by all tests, so the GUID is
                             ' removed even when an assert fails.
                             Module1.RunningTasks.Remove(sGuid)
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub HideAllAndShowAllWindows()
        UiThread.Run(Sub()
                         Dim frm As Form1 = MainForm()
                         Dim frmAbout As New AboutBox1
                         frmAbout.Show()
                         Try
                             ' Hide All hides the other windows while the main window stays shown,
                             ' and Show All brings them back.
                             frm.ToolStripMenuItemHideAll.PerformClick()
                             Assert.False(frmAbout.Visible)
                             Assert.True(frm.Visible)
                             frm.ShowAllToolStripMenuItemShowAll.PerformClick()
                             Assert.True(frmAbout.Visible)
                             ' The tray menu lists each visible window under its text.
                             frm.ContextMenuStrip1.Show(frm, New Point(0, 0))
                             frm.ContextMenuStrip1.Close()
                             Assert.True(frm.OpenedFormsToolStripMenuItem.DropDownItems.ContainsKey(frmAbout.Text))
                         Finally
                             frmAbout.Close()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub TrialCheckShowsNotRegistered()
        UiThread.Run(Sub()
                         Dim frm As Form1 = MainForm()
                         ' The test run has no registration, so the module reports the program as
                         ' unregistered and the main window shows its notice.
                         Assert.False(Module1.IsAppRegistered)
                         Assert.True(frm.ToolStripTxtNotRegistered.Visible)
                     End Sub)
    End Sub

    <Fact>
    Public Sub EveryWindowOpens()
        UiThread.Run(Sub()
                         MainForm()
                         ' The schedule dialog gets its retry time, as from its opener, the wizard.
                         For Each frm As Form In New Form() {New AboutBox1, New SplashScreen1, New _2StepBackupWizard, New dirinfo, New trialwarning,
                                                            New FTPCopyLocal, New FTPFrom2, New dates With {.RetryEvery = "30 Minutes"}, New errorreport,
                                                            New ftpoptions, New historydate, New loginfo, New options, New register, New restore, New Explorer1}
                             ' Each window is shown and closed in turn; the form's name is the
                             ' assert message, so a failure names the window.
                             frm.Show()
                             Assert.True(frm.Visible, frm.Name)
                             frm.Close()
                         Next
                         ' The backup process window is opened as the program does, through startBackup.
                         Module1.startBackup = New backupexecution
                         Module1.startBackup.Show()
                         Assert.True(Module1.startBackup.Visible)
                         Module1.startBackup.Close()
                         ' Closing the backup window sets startBackup back to Nothing.
                         Assert.Null(Module1.startBackup)
                     End Sub)
    End Sub

End Class
