' Drives the main window's task list: it fills the recent-lists and recent-tasks menus from
' delimited files, routes toolbar, menu and tray commands, and starts scheduled backups from a
' timer. Each lvTasks row carries its data in subitem columns, most of them hidden at width 0:
' column 3 enables scheduling, 9 holds the schedule, 10 the task file, 39 the watched paths, 40
' the guid and 43 the monitoring flag. The timer, the editor, the selection handler and the
' context menu all read these columns. RunningTasks is checked by both the timer and the exit
' path, and objSchedules is queried by the timer and emptied by ClearTasks. Sorting and reordering
' recompute the alternating row colours after every change.
Imports System.Resources
Imports System.Threading
Imports System.Xml
Imports Mailer
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Management
Imports System.Net.Sockets
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the Recent Lists and Recent Tasks drop-down menus from the files at RecentLists and
    ''' RecentTasks. Each file is handled only if it exists and CopyFileData yields at least one
    ''' entry; otherwise that menu keeps its current items. Any exception jumps to the Catch, which
    ''' only closes the open reader, so a failure in the lists section also skips the tasks section.
    ''' </summary>
    Public Sub ReadRecent()
        Dim arrReadFile As ArrayList
        Dim Reader As StreamReader = Nothing
        Try
            If IO.File.Exists(RecentLists) Then
                'read the values saved in recent lists file
                'and add them in recent list menu
                arrReadFile = CopyFileData(RecentLists)
                ' CopyFileData may return Nothing; replacing it with an empty list lets the Count
                ' test below skip the file.
                If IsNothing(arrReadFile) Then
                    arrReadFile = New ArrayList
                End If
                If arrReadFile.Count > 0 Then
                    arrReadFile.Sort()
                    arrReadFile.Reverse()
                    ' The menu is cleared before refilling, so the running count iCount always
                    ' equals the index of the item just added, which is why DropDownItems(iCount)
                    ' reaches the new entry.
                    RecentListsToolStripMenuItem.DropDownItems.Clear()
                    Reader = New StreamReader(RecentLists, System.Text.Encoding.UTF8)
                    Dim iCount As Integer = 0
                    Do
                        Dim sData As String
                        sData = Reader.ReadLine
                        Dim sArray() As String
                        ' Each line holds fields joined by "*@!*"; field 0 is ignored and fields 1
                        ' and 2 give the menu text and the target path. For example " a *@!* Daily
                        ' *@!* D:\Lists\Daily " yields name "Daily" and path "D:\Lists\Daily"
                        ' after trimming. A line with fewer than three fields throws and ends
                        ' reading through the Catch.
                        sArray = Split(sData, "*@!*")
                        Dim sListName As String = Trim(sArray(1))
                        Dim sListPath As String = Trim(sArray(2))
                        ' The item Name is set to the list name, so ContainsKey skips later lines
                        ' with a name already shown, and such duplicates do not count toward the
                        ' limit.
                        If Not RecentListsToolStripMenuItem.DropDownItems.ContainsKey(sListName) Then
                            RecentListsToolStripMenuItem.DropDownItems.Add(sListName)
                            RecentListsToolStripMenuItem.DropDownItems(iCount).Name = sListName
                            ' The path travels in the item's Tag, and its Click is wired to
                            ' RecentListsClick.
                            RecentListsToolStripMenuItem.DropDownItems(iCount).Tag = sListPath
                            AddHandler RecentListsToolStripMenuItem.DropDownItems(iCount).Click, AddressOf RecentListsClick
                            iCount = iCount + 1
                        End If
                        ' At most 9 distinct lists are shown, while the tasks menu below allows
                        ' 10; both exit tests run after the add, so the loop ends on the cap or at
                        ' end of stream, whichever comes first.
                        If iCount = 9 Then Exit Do
                        If Reader.EndOfStream Then Exit Do
                    Loop
                    Reader.Close()
                    Reader.Dispose()
                    ' Clearing the variable keeps the Catch from closing an already disposed
                    ' reader, and the tasks section reuses it.
                    Reader = Nothing
                End If
            End If

            If IO.File.Exists(RecentTasks) Then
                'read the values saved in recent tasks file
                'and add them in recent tasks menu
                arrReadFile = CopyFileData(RecentTasks)
                If IsNothing(arrReadFile) Then
                    arrReadFile = New ArrayList
                End If
                If arrReadFile.Count > 0 Then
                    arrReadFile.Sort()
                    arrReadFile.Reverse()
                    RecentTasksToolStripMenuItem.DropDownItems.Clear()
                    Reader = New StreamReader(RecentTasks, System.Text.Encoding.UTF8)
                    Dim iCount As Integer = 0
                    Do
                        Dim sData As String
                        sData = Reader.ReadLine
                        Dim sArray() As String
                        sArray = Split(sData, "*@!*")
                        Dim sTaskName As String = Trim(sArray(1))
                        Dim sTaskFilePath As String = Trim(sArray(2))
                        If Not RecentTasksToolStripMenuItem.DropDownItems.ContainsKey(sTaskName) Then
                            RecentTasksToolStripMenuItem.DropDownItems.Add(sTaskName)
                            RecentTasksToolStripMenuItem.DropDownItems(iCount).Name = sTaskName
                            RecentTasksToolStripMenuItem.DropDownItems(iCount).Tag = sTaskFilePath
                            AddHandler RecentTasksToolStripMenuItem.DropDownItems(iCount).Click, AddressOf RecentTasksClick
                            iCount = iCount + 1
                        End If
                        If iCount = 10 Then Exit Do
                        If Reader.EndOfStream Then Exit Do
                    Loop
                    Reader.Close()
                    Reader.Dispose()
                    Reader = Nothing
                End If
            End If
        Catch ex As Exception
            ' Reader is non-Nothing only while a file is being read, so only a reader left open by
            ' an exception is closed here.
            If Not IsNothing(Reader) Then
                Reader.Close()
                Reader.Dispose()
                Reader = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The Options button and the Settings menu entry open the same options dialog modally.
    ''' </summary>
    Private Sub ToolStripButtonOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonOptions.Click
        options.ShowDialog()
    End Sub

    Private Sub ToolStripButtonAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonAbout.Click
        AboutBox1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Every Exit command in this class routes through ExitApplication, so the running-backup
    ''' confirmation applies to each.
    ''' </summary>
    Private Sub ToolStripButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonExit.Click
        ExitApplication()
    End Sub

    ''' <summary>
    ''' Asks for confirmation only when the task list has rows and RunningTasks is not empty;
    ''' answering No leaves everything running. On Yes, ExitAppClicked is set and
    ''' startBackup.EndWorks is called before the other forms are closed and Application.Exit is
    ''' requested. With nothing running, the End statement after Application.Exit stops the process
    ''' at once. Exceptions are swallowed, so a failing step leaves the application open.
    ''' </summary>
    Private Sub ExitApplication()
        Try
            If lvTasks.Items.Count > 0 AndAlso RunningTasks.Count > 0 Then
                If MsgBox("Backup process is running, closing the application will cancel backup! Are you sure you want to close the application?", MsgBoxStyle.YesNo, "ServerBackup") = MsgBoxResult.Yes Then
                    ExitAppClicked = True
                    If Not IsNothing(startBackup) Then startBackup.EndWorks(Nothing)
                    CloseForms()
                    Application.Exit()
                Else
                    Exit Sub
                End If
            Else
                CloseForms()
                Application.Exit()
                End
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closes every visible form other than Form1, whose name is compared case-insensitively;
    ''' hidden forms are left open. The loop runs from the last index down so that closing a form,
    ''' which removes it from OpenForms, does not shift the indices still to visit. The counter caps
    ''' the pass at 50 forms, and On Error Resume Next lets it continue past a form that fails to
    ''' close.
    ''' </summary>
    Private Sub CloseForms()
        On Error Resume Next
        Dim i As Integer
        Dim iCounter As Integer = 0
        For i = System.Windows.Forms.Application.OpenForms.Count - 1 To 0 Step -1
            If iCounter = 50 Then Exit Sub
            If Not System.Windows.Forms.Application.OpenForms(i).Name.ToUpper = "form1".ToUpper And System.Windows.Forms.Application.OpenForms(i).Visible = True Then
                System.Windows.Forms.Application.OpenForms(i).Close()
            Else
                ' Reached for Form1 or a hidden form; when it is the only open form there is
                ' nothing left to close.
                If System.Windows.Forms.Application.OpenForms.Count - 1 = 0 Then Exit Sub
            End If
            iCounter = iCounter + 1
        Next
    End Sub

    Private Sub SettingsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem1.Click
        options.ShowDialog()
    End Sub

    Private Sub AboutToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem1.Click
        AboutBox1.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemExit.Click
        ExitApplication()
    End Sub

    ''' <summary>
    ''' Also bound to the tray icon's double-click, so the same code restores the main form from the
    ''' notification area: show it, undo minimising, and bring it to the front.
    ''' </summary>
    Private Sub ToolStripMenuItemOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOpen.Click, NotifyIcon1.MouseDoubleClick
        My.Application.OpenForms("Form1").Show()
        My.Application.OpenForms("Form1").WindowState = FormWindowState.Normal
        My.Application.OpenForms("Form1").BringToFront()

    End Sub

    ''' <summary>
    ''' Every tick scans all task rows. A row is a candidate only when column 3 reads YES (any case,
    ''' spaces trimmed), column 9 holds schedule text, and objSchedules.ExistsInRunningTasks returns
    ''' True for the row's guid in column 40 and that schedule.
    ''' </summary>
    Private Sub TimerRunBackup_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRunBackup.Tick
        Try
            If lvTasks.Items.Count <= 0 Then Exit Sub
            For Each ls As ListViewItem In lvTasks.Items
                'are we checking for schedule of this task?
                If Trim(ls.SubItems(3).Text.ToUpper) = "YES" Then
                    Dim sTitle As String = Trim(ls.SubItems(6).Text)
                    Dim sSchedules As String = ls.SubItems(9).Text
                    Dim sGuid As String = ls.SubItems(40).Text
                    If sSchedules <> "" Then
                        If objSchedules.ExistsInRunningTasks(sGuid, sSchedules) = True Then
                            Dim dateTaskStartTime As DateTime = Nothing
                            'first try - simply convert it to DateTime
                            Try
                                ' CDate parses with the current culture's date order.
                                dateTaskStartTime = CDate(sSchedules)
                                'OK - success
                            Catch ex As Exception
                                ' When that parse fails, the first two date fields are swapped
                                ' around the installed UI culture's separator, so a day-first text
                                ' can be read where month-first is expected, or the reverse. The
                                ' split needs at least three parts; otherwise the exception aborts
                                ' the rest of this tick.
                                Dim sDateSeparator As String = My.Computer.Info.InstalledUICulture.DateTimeFormat.DateSeparator
                                Dim sArray() As String = Split(sSchedules, sDateSeparator)
                                Dim sTmpDate As String = sArray(1) & sDateSeparator & sArray(0) & sDateSeparator & sArray(2)
                                dateTaskStartTime = Convert.ToDateTime(sTmpDate)
                                'OK - success
                            End Try
                            ' Comparing short date and short time strings gives minute resolution,
                            ' so a task starts only if a tick lands within its scheduled minute. A
                            ' guid already in RunningTasks is not started again, and the row's
                            ' index is what RunBackupTask receives.
                            Dim dateNowTime As DateTime = Now
                            'is it the time to start this backup task?
                            If dateTaskStartTime.ToShortDateString = dateNowTime.ToShortDateString And _
                            dateTaskStartTime.ToShortTimeString = dateNowTime.ToShortTimeString And _
                            Not RunningTasks.Contains(sGuid) Then
                                'start the task
                                RunBackupTask(ls.Index)
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            'timer will fire again
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the same objSchedules.ExistsInRunningTasks check the timer uses, turning any exception
    ''' into False.
    ''' </summary>
    Private Function ExistsDateInArraySchedules(ByVal sDate As String, ByVal sGuid As String) As Boolean
        Try
            If objSchedules.ExistsInRunningTasks(sGuid, sDate) = True Then
                Return True
            End If

        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Columns above index 9 carry task data such as the file path, watched paths and guid rather
    ''' than display text, so any width the user drags onto them is reset to 0. The reset is skipped
    ''' while bFirstAppOpen is True.
    ''' </summary>
    Private Sub lvTasks_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles lvTasks.ColumnWidthChanged
        'keep hidden columns from user changing the width
        Try
            If bFirstAppOpen Then Exit Sub
            If e.ColumnIndex > 9 Then
                lvTasks.Columns(e.ColumnIndex).Width = 0
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The toolbar button and both menu entries share EditSelectedTask.
    ''' </summary>
    Private Sub ToolStripButtonEditTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEditTask.Click, EditTaskToolStripMenuItem1.Click, EditTasToolStripMenuItem.Click
        EditSelectedTask()
    End Sub

    Private Sub ToolStripButtonNewTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewTask.Click
        NewTask()
    End Sub

    ''' <summary>
    ''' TASK_NAME is cleared before the task editor opens in new-task mode. After the modal dialog
    ''' closes, ReloadTasksListView rebuilds the list whatever the dialog's outcome.
    ''' </summary>
    Private Sub NewTask()
        Try
            TASK_NAME = ""
            Dim explorer As New Explorer1
            explorer.IsNewTask = True
            explorer.ShowDialog()
            ReloadTasksListView()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Uses only the first selected row: its index and task file path (column 10) go into
    ''' SELECTED_TASK_INDEX and SELECTED_TASK_FILE, and its guid (column 40) goes to the editor.
    ''' Items are iterated as Object, so .index and .SubItems are late-bound.
    ''' </summary>
    Private Sub EditSelectedTask()
        Try
            If lvTasks.Items.Count <= 0 Then Exit Sub
            Dim iSelectedIndex As Integer = -1
            Dim sTaskFilePath As String = ""
            Dim sGuid As String = ""
            For Each lst As Object In lvTasks.Items
                If lvTasks.Items(lst.index).Selected = True Then
                    iSelectedIndex = lst.index
                    SELECTED_TASK_INDEX = iSelectedIndex
                    SELECTED_TASK_FILE = lst.SubItems.Item(10).Text
                    sGuid = lst.SubItems.Item(40).Text
                    sTaskFilePath = SELECTED_TASK_FILE
                    Exit For
                End If
            Next
            If iSelectedIndex = -1 Then Exit Sub
            Dim explorer As New Explorer1
            ' EDITING_TASK is True only for the span of the modal dialog and is reset before the
            ' row is reloaded.
            EDITING_TASK = True
            explorer.CurrentGuid = sGuid
            explorer.ShowDialog()
            EDITING_TASK = False

            ' Only when EditTaskModified is True is the row at the saved index refilled from the
            ' task file; otherwise the list is left as it was.
            If iSelectedIndex > -1 And EditTaskModified = True Then
                'reload
                AddExistingTask(sTaskFilePath, iSelectedIndex, True)
            End If
            lvTasks.Select()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The two list views follow the splitter's panels, leaving 5 and 20 pixels below each.
    ''' </summary>
    Private Sub SplitContainer1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        lvTasks.Height = SplitContainer1.Panel1.Height - 5
        lvWatcher.Height = SplitContainer1.Panel2.Height - 20
    End Sub

    Private Sub NewTaskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewTaskToolStripMenuItem.Click
        NewTask()
    End Sub

    Private Sub ExitToolStripMenuItem1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem1.Click
        ExitApplication()
    End Sub

    Private Sub ToolStripButtonOpenTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonAddExistingTask.Click
        OpenTasks()
    End Sub

    Private Sub AddExistingTaskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddExistingTaskToolStripMenuItem.Click
        OpenTasks()
    End Sub

    ''' <summary>
    ''' Each chosen file is passed to AddExistingTask with index -1, unlike the row index
    ''' EditSelectedTask passes to refill an existing row. FileNames holds one entry unless the
    ''' dialog allows multiple selection, and FilterIndex 1 preselects the .sbt filter.
    ''' </summary>
    Private Sub OpenTasks()
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "ServerBackup Task files (*.sbt)|*.sbt|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim sSelectedFiles() As String
            sSelectedFiles = OpenFileDialog1.FileNames
            For Each Str As String In sSelectedFiles
                AddExistingTask(Str, -1, True)
            Next
        End If
    End Sub

    Private Sub ToolStripButtonClearTasks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonClearTasks.Click
        ClearTasks()
    End Sub

    ''' <summary>
    ''' Stops watching, then drops the schedules, both list views and the per-task watch views named
    ''' "lv" plus guid, so nothing still refers to removed tasks. Disabling TimerRunBackup halts
    ''' scheduled runs until it is enabled again, and the title and status bar return to their empty
    ''' state. ControlCollection keys match case-insensitively, so these names find the views that
    ''' the selection handler looks up with an upper-cased guid.
    ''' </summary>
    Private Sub ClearTasks()
        Try
            RaiseEventStopWatching()
            objSchedules.Clear()
            lvTasks.Items.Clear()
            lvWatcher.Items.Clear()
            For Each sGuid As String In ArrayAutoWatch
                If SplitContainer1.Panel2.Controls.ContainsKey("lv" & sGuid) Then SplitContainer1.Panel2.Controls("lv" & sGuid).Dispose()
            Next
            ArrayAutoWatch.Clear()
            TASK_NAME = ""
            TimerRunBackup.Enabled = False
            Me.Text = "QuabeLix32 ServerBackup"
            StatusStrip1.Items(0).Text = ""
            ToolStripStatusLabelCountItems.Text = ""
            ToolStripProgressBar1.Visible = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ClearTaskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearTaskToolStripMenuItem.Click
        ClearTasks()
    End Sub

    ''' <summary>
    ''' The sort direction is stored in the header text itself as a 3-character prefix: "/\ " for
    ''' ascending or "\/ " for descending. Clicking a new column strips the prefix from the previous
    ''' one and sorts ascending, while clicking the same column again flips the direction. For
    ''' example, a first click on "Name" shows "/\ Name" and a second click shows "\/ Name".
    ''' </summary>
    Private Sub lvTasks_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvTasks.ColumnClick
        If lvTasks.Items.Count <= 0 Then Exit Sub
        Dim new_sorting_column As ColumnHeader = lvTasks.Columns(e.Column)

        ' Figure out the new sorting order.
        Dim sort_order As System.Windows.Forms.SortOrder
        If m_SortingColumn Is Nothing Then
            ' New column. Sort ascending.
            sort_order = SortOrder.Ascending
        Else
            ' See if this is the same column.
            If new_sorting_column.Equals(m_SortingColumn) Then
                ' Same column. Switch the sort order.
                If m_SortingColumn.Text.StartsWith("\/ ") Then
                    sort_order = SortOrder.Ascending
                Else
                    sort_order = SortOrder.Descending
                End If
            Else
                ' New column. Sort ascending.
                sort_order = Windows.Forms.SortOrder.Ascending
            End If

            ' Remove the old sort indicator.
            m_SortingColumn.Text = _
                m_SortingColumn.Text.Substring(3)
        End If

        ' Display the new sort order.
        m_SortingColumn = new_sorting_column
        If sort_order = SortOrder.Descending Then
            m_SortingColumn.Text = "\/ " & Trim(m_SortingColumn.Text)
        Else
            m_SortingColumn.Text = "/\ " & Trim(m_SortingColumn.Text)
        End If

        ' Create a comparer.
        lvTasks.ListViewItemSorter = New clsListviewSorter(e.Column, sort_order)

        ' Sort.
        lvTasks.Sort()
        ' After sorting, rows are re-striped by their new index, with odd indices light gray and
        ' even ones white.
        For Each ls As ListViewItem In lvTasks.Items
            If ls.Index Mod 2 <> 0 Then
                ls.BackColor = Color.LightGray
            Else
                ls.BackColor = Color.White
            End If
        Next
    End Sub

    ''' <summary>
    ''' On right-click the context menu is prepared before it is shown at the pointer. With no rows,
    ''' all nine entries are disabled; otherwise entries 0, 1, 2, 4 and 5 need a selected row, and
    ''' 3, 6, 7 and 8 stay enabled.
    ''' </summary>
    Private Sub lvTasks_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvTasks.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim bSelectedSomeItems As Boolean = False
            For Each ls As ListViewItem In lvTasks.Items
                If ls.Selected Then
                    bSelectedSomeItems = True
                    Exit For
                End If
            Next
            If lvTasks.Items.Count = 0 Then
                ContextMenuStripRun.Items(0).Enabled = False
                ContextMenuStripRun.Items(1).Enabled = False
                ContextMenuStripRun.Items(2).Enabled = False
                ContextMenuStripRun.Items(3).Enabled = False
                ContextMenuStripRun.Items(4).Enabled = False
                ContextMenuStripRun.Items(5).Enabled = False
                ContextMenuStripRun.Items(6).Enabled = False
                ContextMenuStripRun.Items(7).Enabled = False
                ContextMenuStripRun.Items(8).Enabled = False
            Else
                ContextMenuStripRun.Items(0).Enabled = bSelectedSomeItems
                ContextMenuStripRun.Items(1).Enabled = bSelectedSomeItems
                ContextMenuStripRun.Items(2).Enabled = bSelectedSomeItems
                ContextMenuStripRun.Items(3).Enabled = True
                ContextMenuStripRun.Items(4).Enabled = bSelectedSomeItems
                ContextMenuStripRun.Items(5).Enabled = bSelectedSomeItems
                ContextMenuStripRun.Items(6).Enabled = True
                ContextMenuStripRun.Items(7).Enabled = True
                ContextMenuStripRun.Items(8).Enabled = True
            End If
            ContextMenuStripRun.Show(lvTasks, e.Location)
        End If
    End Sub

    ''' <summary>
    ''' Shows details for the first selected row: column 10 goes to the status strip. When column 43
    ''' is true, a ListWatch is built from the task's guid, its XML file in XMLDirPath, and the
    ''' panel list view named "lv" plus the upper-cased guid. Column 43 is converted from text to
    ''' Boolean, so any other text throws and ends the handler in the Catch.
    ''' </summary>
    Private Sub lvTasks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvTasks.SelectedIndexChanged
        If lvTasks.Items.Count <= 0 Then Exit Sub
        Try
            Dim sXMLPath As String = ""
            Dim sTaskName As String = ""
            Dim sWatchFilePaths As String = ""
            Dim sTaskGuid As String = ""
            Dim sMonitoring As String = ""
            Dim bSelectedSomeItems As Boolean = False
            For Each ls As ListViewItem In lvTasks.Items
                If ls.Selected Then
                    sTaskName = ls.SubItems(10).Text
                    sWatchFilePaths = Trim(ls.SubItems(39).Text)
                    sTaskGuid = Trim(ls.SubItems(40).Text)
                    sMonitoring = Trim(ls.SubItems(6).Text)
                    StatusStrip1.Items(0).Text = sTaskName
                    Dim bWatchDirectoryForFiles As Boolean = Trim(ls.SubItems(43).Text)
                    If bWatchDirectoryForFiles Then
                        sCurrentSelectedTask = sTaskName
                        sXMLPath = XMLDirPath & "\" & sTaskGuid.ToUpper & ".xml"
                        Dim lvWatchFiles As ListView
                        Dim lw As ListWatch
                        lvWatchFiles = SplitContainer1.Panel2.Controls("lv" & sTaskGuid.ToUpper)
                        ' The new ListWatch is not kept past this block; it is handed the progress
                        ' bar, the item-count label and the column 6 text.
                        lw = New ListWatch(sTaskGuid, sXMLPath, lvWatchFiles, ToolStripProgressBar1, ToolStripStatusLabelCountItems, sMonitoring)
                    Else
                        ToolStripStatusLabelCountItems.Text = "Data Monitoring is disabled"
                    End If
                    ' An empty column 39 overrides whichever status text was set above.
                    If sWatchFilePaths = "" Then ToolStripStatusLabelCountItems.Text = "No data added in current Backup Task"
                    bSelectedSomeItems = True
                    Exit For
                End If
            Next
            ' With no selected row, the status strip and the shared lvWatcher are emptied.
            If Not bSelectedSomeItems Then
                StatusStrip1.Items(0).Text = ""
                ToolStripStatusLabelCountItems.Text = ""
                lvWatcher.Items.Clear()
                Exit Sub
            End If

            ' Column 39 lists watched paths joined by "*@!*"; the file-path image list and its
            ' running index are reset before new icons are added. If the row from
            ' GetTasksLastSelectedItem still has monitoring on, the handler stops; otherwise the
            ' disabled notice is shown.
            If sWatchFilePaths <> "" Then
                Dim sArray() As String = Split(sWatchFilePaths, "*@!*")
                ImageListFilePaths.Images.Clear()
                iImageIndexFilePaths = 0
                Dim iCount As Integer = 0
                For Each str As String In sArray
                    If str <> "" Then
                        iCount = iCount + 1
                    End If
                Next
                Dim iSelectedIndex As Integer = GetTasksLastSelectedItem()
                If iSelectedIndex > -1 Then
                    Dim bMonitoring As Boolean = Trim(lvTasks.Items(iSelectedIndex).SubItems(43).Text)
                    If bMonitoring = True Then
                        Exit Sub
                    Else
                        ToolStripStatusLabelCountItems.Text = "Data Monitoring is disabled"
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Picks an icon for a path, adds it to ImageListFilePaths and returns its index there, one
    ''' less than the counter after the add. With iImageIndexFilePaths at 0, the icon lands at 0,
    ''' the counter becomes 1 and 0 is returned. Any exception returns 0, the first image's index.
    ''' </summary>
    Private Function GetListViewFilePathsImage(ByVal sItem As String) As Integer
        Try
            Dim fi As New SHFILEINFO
            fi.szDisplayName = New String(vbNullChar, MAX_PATH)
            fi.szTypeName = New String(vbNullChar, 80)
            Dim hImg As IntPtr = SHGetFileInfo(sItem, 0, fi, Marshal.SizeOf(fi), SHGFI.Icon Or SHGFI.SmallIcon)
            ' The shell's icon is not used below, so its handle is freed at once.
            DestroyIcon(fi.hIcon)
            Dim icoTmp As Icon
            ' A path without an extension gets the bundled generic icon, and a path containing
            ' ".SBF" anywhere in its upper-cased text gets the bundled SBF icon. Any other path
            ' gets the first icon RegIcon.RegistryDefaultIcon extracts for it.
            If Path.GetExtension(sItem) = "" Then
                icoTmp = System.Drawing.Icon.ExtractAssociatedIcon(My.Application.Info.DirectoryPath & "\images\Generic-Green.ico")
            Else
                If InStr(sItem.ToUpper, ".SBF") > 0 Then
                    icoTmp = System.Drawing.Icon.ExtractAssociatedIcon(My.Application.Info.DirectoryPath & "\images\sbficon.ico")
                Else
                    Dim rid As New RegIcon.RegistryDefaultIcon
                    Dim s As Icon() = rid.ExtractIcons(sItem, IntPtr.Zero)
                    icoTmp = s(0)
                End If
            End If

            ImageListFilePaths.Images.Add(icoTmp)
            iImageIndexFilePaths = iImageIndexFilePaths + 1
        Catch ex As Exception
            Return 0
        End Try
        Return iImageIndexFilePaths - 1
    End Function

    Private Sub ToolStripButtonMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonMoveDown.Click, MoveDownToolStripMenuItem.Click
        Try
            MoveDown()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ToolStripButtonMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonMoveUp.Click, MoveUpToolStripMenuItem.Click
        Try
            MoveUp()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Moves the first selected row up one place by inserting a clone, which copies every subitem
    ''' including hidden columns, and removing the original. The clone stays unselected while
    ''' inserted so SelectedItems(0) still means the original. For example, with row 3 selected the
    ''' clone goes to 2, pushing the original to 4, and removing that leaves the clone at 2. With no
    ''' selection, SelectedIndices(0) throws and the Catch leaves the list unchanged.
    ''' </summary>
    Private Sub MoveUp()
        Try
            If lvTasks.Items.Count <= 1 Then Exit Sub
            Dim iListIndex As Integer = lvTasks.SelectedIndices(0)
            If iListIndex = lvTasks.Items.Count Then Exit Sub

            Dim clonedItem As ListViewItem

            clonedItem = DirectCast(lvTasks.SelectedItems(0).Clone(), ListViewItem)
            clonedItem.Selected = False

            ' Add the cloned item to one index above the original.
            lvTasks.Items.Insert(lvTasks.SelectedIndices(0) - 1, clonedItem)

            ' Remove the original item.
            lvTasks.SelectedItems(0).Remove()

            ' Select the cloned item.
            clonedItem.Selected = True
            For Each ls As ListViewItem In lvTasks.Items
                If ls.Index Mod 2 <> 0 Then
                    ls.BackColor = Color.LightGray
                Else
                    ls.BackColor = Color.White
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MoveDown()
        Try
            If lvTasks.Items.Count <= 1 Then Exit Sub
            Dim iListIndex As Integer = lvTasks.SelectedIndices(0)
            ' The last row cannot move further down.
            If iListIndex = lvTasks.Items.Count - 1 Then Exit Sub

            Dim clonedItem As ListViewItem

            ' The mirror of MoveUp: the clone goes in below the next row, then the original is
            ' removed.
            clonedItem = DirectCast(lvTasks.SelectedItems(0).Clone(), ListViewItem)
            ' Inserting at index + 2 puts the clone after the next row while the original still
            ' sits above it: with row 1 selected, the clone goes to 3, and removing the original
            ' at 1 shifts the clone to 2.
            clonedItem.Selected = False

            ' Add the cloned item to one index below the original.
            lvTasks.Items.Insert(iListIndex + 2, clonedItem)

            ' Remove the original item.
            lvTasks.SelectedItems(0).Remove()

            ' Select the cloned item.
            clonedItem.Selected = True
            ' Indices have changed, so the stripes are recomputed.
            For Each ls As ListViewItem In lvTasks.Items
                If ls.Index Mod 2 <> 0 Then
                    ls.BackColor = Color.LightGray
                Else
                    ls.BackColor = Color.White
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
