Imports System.Linq
Imports System.Windows.Forms
Imports ServerBackup

''' <summary>
''' The task editor (Explorer1), the Easy Backup Wizard and their dialogs (dates, ftpoptions),
''' opened from the main window as the program opens them.
''' </summary>
<Collection("UI")>
Public Class TaskEditorTests

#Region "Helpers"

    ''' <summary>
    ''' A dialog opened with ShowDialog blocks its caller; a timer ticks inside the dialog's own
    ''' message loop, runs actForm on the first shown form that fnIsForm picks, then closes that
    ''' form if it is still open. A message box that actForm meets is closed and fails the test.
    ''' </summary>
    Private Shared Sub WhenShown(ByVal fnIsForm As Func(Of Form, Boolean), ByVal actForm As Action(Of Form))
        ' WhenShown returns at once; it has to be called before the click that opens the dialog,
        ' and the timer then ticks inside that dialog's ShowDialog loop on the UI thread.
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 ' Until a visible form matches, the tick returns and the timer
                                 ' keeps running.
                                 Dim frm As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso fnIsForm(f))
                                 If frm Is Nothing Then Exit Sub
                                 ' The timer is disposed at the first match, so each WhenShown
                                 ' call acts on one form only; nested dialogs need their own call.
                                 tmr.Dispose()
                                 ' A timer does not tick inside its own Tick, so a second one watches.
                                 Dim tmrGuard As New Timer With {.Interval = 500}
                                 AddHandler tmrGuard.Tick, Sub()
                                                               ' Only a message box is looked for; any other window
                                                               ' stays open.
                                                               Dim frmMsg As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = "MessageBoxForm")
                                                               If frmMsg Is Nothing Then Exit Sub
                                                               frmMsg.Close()
                                                               Throw New Exception("Unexpected message box")
                                                           End Sub
                                 tmrGuard.Start()
                                 Try
                                     ' actForm may click buttons that open further modal windows;
                                     ' the guard timer ticks inside them.
                                     actForm(frm)
                                 Finally
                                     ' The guard is disposed before the form is closed, so it
                                     ' cannot act once actForm is done.
                                     tmrGuard.Dispose()
                                     ' Closing the form, if actForm left it open, lets the
                                     ' caller's ShowDialog return.
                                     If frm.Visible Then frm.Close()
                                 End Try
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' The node of a path in the folder tree: Desktop > My Computer > "/" > each folder.
    ''' </summary>
    Private Shared Function NodeOf(ByVal tree As ExpTreeLib.ExpTree, ByVal sPath As String) As TreeNode
        ' From the first root takes the node keyed by strMyComputer, then "/", then one node per
        ' part of the path, expanding each node before looking up its children. Example:
        ' "/tmp/x/a.txt" gives the parts tmp, x and a.txt. The path is split on "/" only.
        Dim nd As TreeNode = tree.TreeNodes(0).Nodes(ExpTreeLib.CShItem.strMyComputer)
        nd.Expand()
        nd = nd.Nodes("/")
        For Each sPart As String In sPath.Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
            nd.Expand()
            nd = nd.Nodes(sPart)
        Next
        Return nd
    End Function

    ''' <summary>
    ''' A folder with a file a.txt, a folder sub and the destination folder out.
    ''' </summary>
    Private Shared Function MakeData() As String
        ' Each test gets a new folder, so the editor's tree shows only its own files.
        Dim sDir As String = MainWindowTests.NewTempDir()
        File.WriteAllText(Path.Combine(sDir, "a.txt"), "a")
        Directory.CreateDirectory(Path.Combine(sDir, "sub"))
        Directory.CreateDirectory(Path.Combine(sDir, "out"))
        Return sDir
    End Function

#End Region

    <Fact>
    Public Sub NewTaskIsSavedAndAddedToTheList()
        Dim sDir As String = MakeData()
        Dim sTask As String = Path.Combine(sDir, "NewOne.sbt")
        UiThread.Run(Sub()
                         Dim frm As Form1 = MainWindowTests.MainForm()
                         ' Clearing the list makes the new task the only row, which TaskNames
                         ' checks at the end.
                         frm.ClearTaskToolStripMenuItem.PerformClick()
                         ' The task file last edited; a new task does not start from it.
                         Module1.SELECTED_TASK_FILE = MainWindowTests.MakeTaskFile(sDir, "Old", Path.Combine(sDir, "out") & "*@!*")
                         ' Registered before the click below, since the editor is shown modally
                         ' and the click returns only when it closes.
                         WhenShown(Function(f) TypeOf f Is Explorer1,
                                   Sub(f)
                                       Dim exp As Explorer1 = CType(f, Explorer1)
                                       ' Clear unchecks the tree along with the list of added items.
                                       NodeOf(exp.TreeView, Path.Combine(sDir, "sub")).Checked = True
                                       exp.ToolStripButtonClear.PerformClick()
                                       Assert.False(NodeOf(exp.TreeView, Path.Combine(sDir, "sub")).Checked)
                                       ' a.txt is checked before sub, and the saved item list
                                       ' keeps that order.
                                       NodeOf(exp.TreeView, Path.Combine(sDir, "a.txt")).Checked = True
                                       NodeOf(exp.TreeView, Path.Combine(sDir, "sub")).Checked = True
                                       exp.txtTaskName.Text = "NewOne"
                                       exp.txtBackupTo.Text = Path.Combine(sDir, "out")
                                       ' The FTP setup opens before any user name is given.
                                       exp.TabControl1.SelectedTab = exp.TabPageTargetFolder
                                       ' actForm only checks the password box and clicks nothing;
                                       ' WhenShown then closes the window.
                                       WhenShown(Function(g) TypeOf g Is ftpoptions, Sub(g) Assert.True(CType(g, ftpoptions).txtPassword.Enabled))
                                       exp.btnFTPSetup.PerformClick()
                                       exp.TabControl1.SelectedTab = exp.TabPageSchedule
                                       exp.rbDaily.Checked = True
                                       ' Adds one daily run to the schedule.
                                       exp.btnAddDate.PerformClick()
                                       ' The file that the save dialog would return.
                                       Module1.SELECTED_TASK_FILE = sTask
                                       exp.ToolStripButtonSaveTask.PerformClick()
                                       ' Adds the saved task to the main window's list.
                                       exp.ToolStripButtonAddTask2TaskList.PerformClick()
                                       ' Saved, so Close asks nothing.
                                       exp.ToolStripButton3.PerformClick()
                                       ' The editor is no longer visible, so the test goes on
                                       ' without a question left open.
                                       Assert.False(exp.Visible)
                                   End Sub)
                         frm.ToolStripButtonNewTask.PerformClick()

                         ' The editor has closed, so the file has been written.
                         Dim arLines() As String = File.ReadAllLines(sTask)
                         ' The saved item list holds only a.txt and sub, and not the out folder
                         ' listed by the earlier task file.
                         Assert.Contains("SELECTED_TREE_ITEMS=" & Path.Combine(sDir, "a.txt") & "*@!*" & Path.Combine(sDir, "sub") & "*@!*", arLines)
                         Assert.Contains("BACKUP_TO=" & Path.Combine(sDir, "out"), arLines)
                         Assert.Contains(arLines, Function(s) s.StartsWith("RUN_TASK_AT=Run Daily at ") AndAlso s.EndsWith("*@!*"))
                         ' TaskNames shows the list now holds only the new task.
                         Assert.Equal("NewOne;", MainWindowTests.TaskNames(frm))
                     End Sub)
    End Sub

    <Fact>
    Public Sub SaveRefusesAMissingDestinationOnItsOwnPage()
        Dim sDir As String = MakeData()
        UiThread.Run(Sub()
                         MainWindowTests.MainForm()
                         ' Opened with Show, not modally; the message box that Save shows is
                         ' modal, so a timer closes it.
                         Dim exp As New Explorer1
                         exp.Show()
                         Try
                             exp.txtTaskName.Text = "NoDest"
                             exp.txtOutputFileFormat.Text = "NoDest"
                             exp.txtBackupTo.Text = Path.Combine(sDir, "missing")
                             ' "Selected Directory does not exists!" is answered.
                             Dim tmr As New Timer With {.Interval = 100}
                             ' Every message box found is closed; the timer keeps running until it
                             ' is disposed after Save.
                             AddHandler tmr.Tick, Sub()
                                                      For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray
                                                          If frm.GetType.Name = "MessageBoxForm" Then frm.Close()
                                                      Next
                                                  End Sub
                             tmr.Start()
                             exp.ToolStripButtonSaveTask.PerformClick()
                             tmr.Dispose()
                             ' Save switches the editor to the page with the destination.
                             Assert.Same(exp.TabPageTargetFolder, exp.TabControl1.SelectedTab)
                         Finally
                             ' Disposed in Finally, so the editor does not stay open if an assert
                             ' fails.
                             exp.Dispose()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub EditTaskChangesOnlyTheEditedLineAndReloadsTheRow()
        Dim sDir As String = MakeData()
        Dim sItem As String = Path.Combine(sDir, "a.txt")
        Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "Edited", sItem & "*@!*")
        UiThread.Run(Sub()
                         Dim frm As Form1 = MainWindowTests.MainForm()
                         frm.ClearTaskToolStripMenuItem.PerformClick()
                         Module1.AddExistingTask(sTask, -1, False)
                         Dim arSaved() As String = Nothing
                         ' The first edit saves the task in the editor's own form; the second renames it.
                         For Each sName As String In New String() {"Edited", "Renamed"}
                             ' Read before each edit; after the loop it holds the file as the
                             ' first edit saved it, so the comparison below covers only the
                             ' rename.
                             arSaved = File.ReadAllLines(sTask)
                             ' Reset before each opening, so both edits start from the same state.
                             Module1.EditTaskModified = False
                             WhenShown(Function(f) TypeOf f Is Explorer1,
                                       Sub(f)
                                           Dim exp As Explorer1 = CType(f, Explorer1)
                                           ' The saved item is checked again in the tree.
                                           Assert.True(NodeOf(exp.TreeView, sItem).Checked)
                                           exp.txtTaskName.Text = sName
                                           exp.ToolStripButtonSaveTask.PerformClick()
                                           exp.ToolStripButton3.PerformClick()
                                       End Sub)
                             ' The task must be selected, because Edit opens the selected row.
                             frm.lvTasks.Items(0).Selected = True
                             frm.ToolStripButtonEditTask.PerformClick()
                         Next

                         Dim arLines() As String = File.ReadAllLines(sTask)
                         ' The rename adds no line and removes none.
                         Assert.Equal(arSaved.Length, arLines.Length)
                         ' The rename changes no line other than the task's name.
                         Assert.Equal(New String() {"TASK_NAME=Renamed"}, arLines.Except(arSaved).ToArray())
                         Assert.Contains("SELECTED_TREE_ITEMS=" & sItem & "*@!*", arLines)
                         Assert.Equal("Renamed;", MainWindowTests.TaskNames(frm))
                     End Sub)
    End Sub

    <Fact>
    Public Sub EditorSavesTheFtpPasswordAsTyped()
        Dim sDir As String = MakeData()
        Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "FtpEdit", Path.Combine(sDir, "a.txt") & "*@!*",
                                                          New String() {"FTPServer=ftp://127.0.0.1:2121/", "Username=user", "Password=" & New Security().EncryptString("pass")})
        UiThread.Run(Sub()
                         Dim frm As Form1 = MainWindowTests.MainForm()
                         frm.ClearTaskToolStripMenuItem.PerformClick()
                         Module1.AddExistingTask(sTask, -1, False)
                         WhenShown(Function(f) TypeOf f Is Explorer1,
                                   Sub(f)
                                       Dim exp As Explorer1 = CType(f, Explorer1)
                                       ' A second FTP setup starts from the server set in the first.
                                       WhenShown(Function(g) TypeOf g Is ftpoptions,
                                                 Sub(g)
                                                     ' The first setup changes only the server.
                                                     CType(g, ftpoptions).txtFTPServer.Text = "ftp://127.0.0.1:2121/new/"
                                                     CType(g, ftpoptions).OK_Button.PerformClick()
                                                 End Sub)
                                       exp.TabControl1.SelectedTab = exp.TabPageTargetFolder
                                       exp.btnFTPSetup.PerformClick()
                                       ' A change of case alone is a new password; two saves store it once encrypted.
                                       WhenShown(Function(g) TypeOf g Is ftpoptions,
                                                 Sub(g)
                                                     CType(g, ftpoptions).txtPassword.Text = "PASS"
                                                     CType(g, ftpoptions).OK_Button.PerformClick()
                                                 End Sub)
                                       exp.btnFTPSetup.PerformClick()
                                       ' Saving twice must not encrypt the stored password again.
                                       exp.ToolStripButtonSaveTask.PerformClick()
                                       exp.ToolStripButtonSaveTask.PerformClick()
                                       exp.ToolStripButton3.PerformClick()
                                   End Sub)
                         frm.lvTasks.Items(0).Selected = True
                         frm.ToolStripButtonEditTask.PerformClick()
                     End Sub)
        ' "Password=" has 9 characters, so the text from index 9 is the stored value.
        Dim sPassword As String = File.ReadAllLines(sTask).First(Function(s) s.StartsWith("Password=")).Substring(9)
        ' Decrypting once gives the new text, so the value was encrypted exactly once.
        Assert.Equal("PASS", New Security().DecryptString(sPassword))
        ' The server changed in the first setup is saved even though the second setup changed only
        ' the password.
        Assert.Contains("FTPServer=ftp://127.0.0.1:2121/new/", File.ReadAllLines(sTask))
    End Sub

    <Fact>
    Public Sub ScheduleDialogKeepsTheRetryTimeAndOneTimeOnly()
        UiThread.Run(Sub()
                         MainWindowTests.MainForm()
                         ' RetryEvery is set before Show and must still hold after the dialog has
                         ' loaded.
                         Dim dlg As New dates With {.RetryEvery = "2 Hours"}
                         dlg.Show()
                         Try
                             Assert.Equal("2 Hours", dlg.RetryEvery)
                             ' One-time-only picked while a repeat value is set resets the repeat and stays checked.
                             dlg.rbDaily.Checked = True
                             ' Any repeat value other than the first will do; the one-time choice
                             ' must reset it.
                             dlg.cbRepeatEvery.SelectedIndex = 5
                             ' PerformClick runs the radio button's click handling, as a user's
                             ' click would.
                             dlg.rbRunOneTimeOnly.PerformClick()
                             Assert.True(dlg.rbRunOneTimeOnly.Checked)
                             Assert.Equal("(none)", dlg.cbRepeatEvery.Text)
                         Finally
                             dlg.Close()
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub WizardWritesItsTaskFile()
        Dim sDir As String = MakeData()
        Dim sItem As String = Path.Combine(sDir, "a.txt")
        UiThread.Run(Sub()
                         Dim frm As Form1 = MainWindowTests.MainForm()
                         frm.ClearTaskToolStripMenuItem.PerformClick()
                         WhenShown(Function(f) TypeOf f Is _2StepBackupWizard,
                                   Sub(f)
                                       Dim wiz As _2StepBackupWizard = CType(f, _2StepBackupWizard)
                                       ' The first Next leaves the opening page; the item is
                                       ' checked on the tree page before the second Next.
                                       wiz.btnNext.PerformClick()
                                       NodeOf(wiz.ExpTree1, sItem).Checked = True
                                       wiz.btnNext.PerformClick()
                                       ' The destination exists, so the wizard can save without a
                                       ' warning.
                                       wiz.txtBackupTo.Text = Path.Combine(sDir, "out")
                                       ' A second FTP setup that changes only the password keeps the server of the first.
                                       WhenShown(Function(g) TypeOf g Is ftpoptions,
                                                 Sub(g)
                                                     CType(g, ftpoptions).txtFTPServer.Text = "ftp://127.0.0.1:2121/"
                                                     CType(g, ftpoptions).txtUsername.Text = "user"
                                                     CType(g, ftpoptions).txtPassword.Text = "pass"
                                                     CType(g, ftpoptions).OK_Button.PerformClick()
                                                 End Sub)
                                       ' The first setup fills in server, user and password.
                                       wiz.btnFTPSetup.PerformClick()
                                       WhenShown(Function(g) TypeOf g Is ftpoptions,
                                                 Sub(g)
                                                     CType(g, ftpoptions).txtPassword.Text = "other"
                                                     CType(g, ftpoptions).OK_Button.PerformClick()
                                                 End Sub)
                                       ' The second setup changes only the password.
                                       wiz.btnFTPSetup.PerformClick()
                                       WhenShown(Function(g) TypeOf g Is dates,
                                                 Sub(g)
                                                     Dim dlg As dates = CType(g, dates)
                                                     dlg.rbDaily.Checked = True
                                                     dlg.btnAddDate.PerformClick()
                                                     dlg.OK_Button.PerformClick()
                                                 End Sub)
                                       ' The schedule dialog adds one daily run.
                                       wiz.btnAddSchedule.PerformClick()
                                       ' Finish saves the task file and adds it to the list.
                                       wiz.btnFinish.PerformClick()
                                   End Sub)
                         frm.StepBackupToolStripMenuItem.PerformClick()

                         ' After the wizard, SELECTED_TASK_FILE holds the path of the file it
                         ' wrote.
                         Dim sTask As String = Module1.SELECTED_TASK_FILE
                         Assert.Matches("MyTask-[0-9][0-9]\.sbt$", sTask)
                         ' Both paths are made full before comparing, so a relative SaveTasksDir
                         ' matches as well.
                         Assert.Equal(Path.GetFullPath(Module1.SaveTasksDir), Path.GetDirectoryName(Path.GetFullPath(sTask)))
                         Dim arLines() As String = File.ReadAllLines(sTask)
                         Assert.Contains("SELECTED_TREE_ITEMS=" & sItem & "*@!*", arLines)
                         Assert.Contains("BACKUP_TO=" & Path.Combine(sDir, "out"), arLines)
                         ' The server from the first setup is kept after the second.
                         Assert.Contains("FTPServer=ftp://127.0.0.1:2121/", arLines)
                         Assert.Contains(arLines, Function(s) s.StartsWith("RUN_TASK_AT=Run Daily at ") AndAlso s.EndsWith("*@!*"))
                         ' The row shows the file name without its extension.
                         Assert.Equal(Path.GetFileNameWithoutExtension(sTask) & ";", MainWindowTests.TaskNames(frm))
                     End Sub)
    End Sub

    <Fact>
    Public Sub FtpOptionsRefusesAnEmptyServer()
        UiThread.Run(Sub()
                         MainWindowTests.MainForm()
                         Dim dlg As New ftpoptions
                         dlg.Show()
                         Try
                             ' The server is empty while user and password are filled in, so the
                             ' empty server is the only thing that can be refused.
                             dlg.txtFTPServer.Text = ""
                             dlg.txtUsername.Text = "user"
                             dlg.txtPassword.Text = "pass"
                             Dim bWarned As Boolean = False
                             ' The flag is set when the message box appears; WhenShown then closes
                             ' it, and OK_Button's click returns.
                             WhenShown(Function(f) f.GetType.Name = "MessageBoxForm", Sub(f) bWarned = True)
                             dlg.OK_Button.PerformClick()
                             Assert.True(bWarned)
                             ' Refused, the dialog stays open and gives back no values.
                             Assert.True(dlg.Visible)
                             Assert.Equal("", dlg.NewValues)
                         Finally
                             dlg.Close()
                         End Try
                     End Sub)
    End Sub

End Class
