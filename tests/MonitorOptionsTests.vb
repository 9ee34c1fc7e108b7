Imports System.Windows.Forms
Imports System.Linq
Imports Microsoft.Win32
Imports ServerBackup

''' <summary>
''' The change monitor, options, language, licence dialogs and e-mail reports, from the program's Form1.
''' The e-mail test needs .ci/run's hosts lines and servers (its SMTP server keeps mail in /tmp/sbmail).
''' </summary>
<Collection("UI")>
Public Class MonitorOptionsTests
    Implements IDisposable

    ''' <summary>
    ''' Mono finalizes undisposed controls at exit, when the display is gone, and that fails: each test
    ''' disposes of the windows it leaves open (the next one opens a new Form1).
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The forms belong to the UI thread, so they are disposed there. The list is copied to an
        ' array first because disposing a form removes it from Application.OpenForms while the
        ' loop is still walking it.
        UiThread.Run(Sub()
                         For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray
                             frm.Dispose()
                         Next
                     End Sub)
    End Sub

    ''' <summary>
    ''' This is the per-user Run key under HKCU. The options test reads the program's value here to
    ''' see what the startup checkbox and SetStartUpTask have written.
    ''' </summary>
    Private Const RUN_KEY As String = "Software\Microsoft\Windows\CurrentVersion\Run"

    ''' <summary>
    ''' Closes the program's message boxes (modal) while a click runs, and disposes of them after.
    ''' </summary>
    Private Shared Sub ClickAnsweringMessageBoxes(ByVal btn As Button)
        ' A WinForms timer ticks through the message loop, so it still fires while a modal message
        ' box pumps messages inside PerformClick. It checks every 300 ms.
        Dim tmr As New Timer With {.Interval = 300}
        ' Closed boxes are kept here so they can be disposed once the click has returned, as the
        ' class's Dispose note asks for every window a test leaves behind.
        Dim arBoxes As New ArrayList
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray
                                     ' The box is matched by its type name as a string. Every open
                                     ' form with that name is closed and kept, not only the first,
                                     ' so a click that shows several boxes in turn is answered
                                     ' each time.
                                     If frm.GetType.Name = "MessageBoxForm" Then frm.Close() : arBoxes.Add(frm)
                                 Next
                             End Sub
        tmr.Start()
        ' PerformClick returns only after the click handler has finished, so every box it showed
        ' has already been answered when the next line runs.
        btn.PerformClick()
        ' Disposing the timer stops it, so no tick can close or add a box while the collected
        ' boxes are being disposed.
        tmr.Dispose()
        For Each frm As Form In arBoxes
            frm.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub ChangeMonitor_RecordsAChangeInTheXmlAndTheTaskList()
        Dim sDir As String = MainWindowTests.NewTempDir()
        ' The watched folder and the single watched file get separate parents, so a change to
        ' report.txt does not also count as a change inside the watched folder.
        Dim sWatched As String = Path.Combine(sDir, "watched")
        Directory.CreateDirectory(sWatched)
        ' A single file in the sources is watched too (Mono calls a plain file "Normal").
        Dim sWatchedFile As String = Path.Combine(Directory.CreateDirectory(Path.Combine(sDir, "wfile")).FullName, "report.txt")
        File.WriteAllText(sWatchedFile, "data")
        ' Sources are joined by the "*@!*" separator, and each one is followed by it, the last
        ' included: the file path, the separator, the folder path, the separator.
        Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "Watched", sWatchedFile & "*@!*" & sWatched & "*@!*")
        ' Automatic watching is switched on by rewriting the line the task file was made with. If
        ' that text is absent, Replace changes nothing, and the waits below then time out.
        File.WriteAllText(sTask, File.ReadAllText(sTask).Replace("AUTOWATCH=False", "AUTOWATCH=True"))
        Dim frm As Form1 = Nothing
        Dim lv As ListView = Nothing
        UiThread.Run(Sub()
                         frm = MainWindowTests.MainForm()
                         ' The task list is cleared first, so the task added next is Items(0).
                         frm.ClearTaskToolStripMenuItem.PerformClick()
                         Module1.AddExistingTask(sTask, -1, False)
                         frm.lvTasks.Items(0).Selected = True
                         ' Each task's change list is a ListView in the right panel, named "lv"
                         ' plus the task's GUID column in upper case. A lookup by a name that no
                         ' control has returns Nothing.
                         lv = frm.SplitContainer1.Panel2.Controls("lv" & frm.lvTasks.Items(0).SubItems(Module1.COL_GUID_NUM).Text.ToUpper)
                     End Sub)
        ' The change XML is named after the list's Tag and sits in the program's XML folder.
        Dim sXMLFile As String = Path.Combine(Module1.XMLDirPath, lv.Tag & ".xml")
        ' The watchers start on a thread of their own.
        Threading.Thread.Sleep(1000)
        File.WriteAllText(Path.Combine(sWatched, "new.txt"), "data")

        ' The XML must exist and also name the new file. The list is checked only after that,
        ' since the UI is filled after the record is written.
        Assert.True(UiThread.WaitFor(Function() File.Exists(sXMLFile) AndAlso File.ReadAllText(sXMLFile).Contains("new.txt"), 10))
        Assert.True(UiThread.WaitFor(Function() lv.Items.Count > 0, 5))
        UiThread.Run(Sub()
                         ' Column 1 holds the file name and column 2 its type.
                         Assert.Equal("new.txt", lv.Items(0).SubItems(1).Text)
                         ' A plain file gets its type, size and date.
                         Assert.Equal("Archive", lv.Items(0).SubItems(2).Text)
                         ' The pattern accepts "change" or "changes", e.g. "Data Monitoring : 1
                         ' change" or "Data Monitoring : 3 changes".
                         Assert.Matches("^Data Monitoring : \d+ changes?$", frm.ToolStripStatusLabelCountItems.Text)
                         ' Clear empties only the list. Reload fills it again from the XML, so the
                         ' list's count must come back equal to XMLData's count for the same file.
                         frm.ClearToolStripMenuItem.PerformClick()
                         Assert.Equal(0, lv.Items.Count)
                         frm.ReloadToolStripMenuItem.PerformClick()
                     End Sub)
        Assert.True(UiThread.WaitFor(Function() lv.Items.Count = New XMLData.XMLData(Module1.XMLDirPath).XMLDataCount(sXMLFile), 5))
        UiThread.Run(Sub()
                         ' OnColumnClick is protected, so it is invoked by reflection to raise
                         ' ColumnClick as a click on the header would. Column 1 is the name
                         ' column.
                         GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lv, New Object() {New ColumnClickEventArgs(1)})
                         ' The column sorted by gets a "/\ " prefix on its header text.
                         Assert.StartsWith("/\ ", lv.Columns(1).Text)
                     End Sub)
        ' Appending to the single watched file changes it, and the XML must then name that file
        ' too.
        File.AppendAllText(sWatchedFile, "more")
        Assert.True(UiThread.WaitFor(Function() File.ReadAllText(sXMLFile).Contains("report.txt"), 10))
    End Sub

    <Fact>
    Public Sub Options_AreSavedAndReadBack_RunKeyAndRecentMenus()
        Dim sDir As String = MainWindowTests.NewTempDir()
        Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "AtStartup")
        UiThread.Run(Sub()
                         Dim frmMain As Form1 = MainWindowTests.MainForm()
                         Dim frm As New options
                         frm.Show()
                         Try
                             ' These values differ from the 10, 10, False and False restored
                             ' below. ReadSettings can then only give them back if OK saved them.
                             frm.nudRecentLists.Value = 2
                             frm.nudRecentTaks.Value = 1
                             frm.chkWarnBeforeSendingError.Checked = True
                             ' The Run value: the program's own, then a startup task's switch, then none.
                             frm.chkRunAppAtSystemStartup.Checked = True
                             ' Checking the box writes the Run value at once, before OK is
                             ' clicked. Its value is the program's own path, ending in ".exe".
                             Dim sExe As String = Registry.CurrentUser.OpenSubKey(RUN_KEY).GetValue(Module1.REG_ASSEMBLY_NAME)
                             Assert.EndsWith(".exe", sExe)
                             Module1.SetStartUpTask(sTask, True)
                             ' A startup task makes the value the program path, a space, then
                             ' -runstartupitems in double quotes.
                             Assert.Equal(sExe & " ""-runstartupitems""", Registry.CurrentUser.OpenSubKey(RUN_KEY).GetValue(Module1.REG_ASSEMBLY_NAME))
                             Module1.SetStartUpTask(sTask, False)
                             ' Removing the startup task brings the value back to the plain
                             ' program path.
                             Assert.Equal(sExe, Registry.CurrentUser.OpenSubKey(RUN_KEY).GetValue(Module1.REG_ASSEMBLY_NAME))
                             frm.OK_Button.PerformClick()

                             ' The settings in memory are overwritten first, so the asserts after
                             ' ReadSettings pass only if the values come from the saved settings.
                             Module1.RecentListsMax = 10
                             Module1.RecentTasksMax = 10
                             Module1.WarnBeforeSendingError = False
                             Module1.RUN_APP_AT_SYSTEM_STARTUP = False
                             Module1.ReadSettings()
                             Assert.Equal(2, Module1.RecentListsMax)
                             Assert.Equal(1, Module1.RecentTasksMax)
                             Assert.True(Module1.WarnBeforeSendingError)
                             Assert.True(Module1.RUN_APP_AT_SYSTEM_STARTUP)

                             ' Three lists are added to a recent-lists menu whose size was saved
                             ' as 2.
                             For Each sName As String In New String() {"L1", "L2", "L3"}
                                 Module1.Add2Recent(True, Path.Combine(sDir, sName & ".sbl"))
                             Next
                             ' Each recent menu keeps to its own size.
                             Assert.Equal(2, frmMain.RecentListsToolStripMenuItem.DropDownItems.Count)

                             ' A second dialog is opened because OK closed the first.
                             frm = New options
                             frm.Show()
                             frm.chkRunAppAtSystemStartup.Checked = False
                             ' Unchecking leaves an empty Run value rather than removing it, so
                             ' GetValue returns "" and not Nothing.
                             Assert.Equal("", Registry.CurrentUser.OpenSubKey(RUN_KEY).GetValue(Module1.REG_ASSEMBLY_NAME))
                         Finally
                             ' Whichever dialog frm last held is closed. The shared settings go
                             ' back to 10 and False so later tests in the UI collection start from
                             ' them.
                             frm.Close()
                             Module1.RecentListsMax = 10
                             Module1.RecentTasksMax = 10
                             Module1.WarnBeforeSendingError = False
                             Module1.RUN_APP_AT_SYSTEM_STARTUP = False
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub Language_ChosenInOptionsSetsTheFormsTexts()
        ' A language is a folder under Lang beside the program. Here XX holds options.lng for the
        ' options form, with one Control=Text line.
        Dim sLangDir As String = Path.Combine(Application.StartupPath, "Lang")
        Directory.CreateDirectory(Path.Combine(sLangDir, "XX"))
        File.WriteAllLines(Path.Combine(sLangDir, "XX", "options.lng"), New String() {"GroupBox1=Allgemein"})
        UiThread.Run(Sub()
                         MainWindowTests.MainForm()
                         Try
                             Dim frm As New options
                             frm.Show()
                             Assert.True(frm.GroupBox3.Visible)
                             ' The window is reused: opened again, it lists the shipped EN and the test's XX once each.
                             GetType(Form).GetMethod("OnLoad", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, New Object() {EventArgs.Empty})
                             ' The list is ordered before it is compared, so its own order does
                             ' not matter. A second OnLoad must not add the languages again.
                             Assert.Equal({"EN", "XX"}, frm.cbLang.Items.Cast(Of String).OrderBy(Function(s) s))
                             frm.cbLang.SelectedItem = "XX"
                             ' OK stores the chosen code in the settings file as
                             ' SELECTED_LANG_CODE.
                             frm.OK_Button.PerformClick()
                             Assert.Contains("SELECTED_LANG_CODE=XX", File.ReadAllText(Module1.SETTINGS_FILE))

                             frm = New options
                             frm.Show()
                             ' A fresh options form takes its texts from the XX file, so GroupBox1
                             ' reads the text given in options.lng.
                             Assert.Equal("Allgemein", frm.GroupBox1.Text)
                             frm.Close()
                         Finally
                             ' The language code in memory is reset and the test's XX folder is
                             ' deleted, so later forms do not load the test's texts.
                             Module1.SelectedLangCode = ""
                             Directory.Delete(Path.Combine(sLangDir, "XX"), True)
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub Licence_RegisterRefusesAWrongKey_TrialWarningCanBeSilenced()
        UiThread.Run(Sub()
                         Dim frmMain As Form1 = MainWindowTests.MainForm()
                         Dim frm As New register
                         frm.Show()
                         ' A 36-character key is refused. The message boxes the click shows are
                         ' answered by ClickAnsweringMessageBoxes, so the modal click returns.
                         frm.txtLicenceKey.Text = New String("A"c, 36)
                         ClickAnsweringMessageBoxes(frm.btnRegister)
                         Assert.False(Module1.IsAppRegistered)
                         ' The stored key is at most 30 characters long, so the 36-character input
                         ' was not stored as typed.
                         Assert.True(Module1.ReadLicenceKey().Length <= 30)
                         ' The main window keeps its not-registered label visible.
                         Assert.True(frmMain.ToolStripTxtNotRegistered.Visible)
                         frm.Close()

                         Dim frmTrial As New trialwarning
                         frmTrial.Show()
                         frmTrial.chkDontWarnTrial.Checked = True
                         ' The checkbox takes effect at once: ShowTrialForm is already False while
                         ' the dialog is still open.
                         Assert.False(Module1.ShowTrialForm())
                         frmTrial.chkDontWarnTrial.Checked = False
                         frmTrial.Cancel_Button.PerformClick()
                         ' Unchecked and then cancelled, the warning is shown again.
                         Assert.True(Module1.ShowTrialForm())
                     End Sub)
    End Sub

    <Fact>
    Public Sub ErrorReport_AfterTheWarningDialogReachesTheSmtpServer()
        ' A unique marker, so the mail found in the folder is this test's own and not one left by
        ' an earlier run.
        Dim sMsg As String = "sbtest" & Guid.NewGuid.ToString("N")
        ' The test SMTP server writes each mail it receives as a file in the new folder under
        ' sbmail in the temp directory.
        Dim sMailDir As String = Path.Combine(Path.GetTempPath(), "sbmail", "new")
        UiThread.Run(Sub()
                         MainWindowTests.MainForm()
                         ' Both switches are on, so the report goes through the warning dialog
                         ' before it is sent.
                         Module1.SendErrorReport = True
                         Module1.WarnBeforeSendingError = True
                         Module1.CallErrorReport(sMsg)
                     End Sub)
        Try
            Dim frmReport As errorreport = Nothing
            Assert.True(UiThread.WaitFor(Function()
                                             ' The dialog is looked up in OpenForms on each poll.
                                             ' The form found is captured in frmReport for the
                                             ' steps that follow.
                                             frmReport = Application.OpenForms.OfType(Of errorreport).FirstOrDefault
                                             Return frmReport IsNot Nothing
                                         End Function, 15))
            UiThread.Run(Sub()
                             Assert.Equal(sMsg, frmReport.txtErrorDescr.Text)
                             ' OK in the warning dialog sends the report.
                             frmReport.OK_Button.PerformClick()
                         End Sub)
            ' Any file in the folder that contains the marker counts, since the server picks the
            ' file names.
            Assert.True(UiThread.WaitFor(Function() Directory.Exists(sMailDir) AndAlso
                                             Directory.GetFiles(sMailDir).Any(Function(f) File.ReadAllText(f).Contains(sMsg)), 15))
            UiThread.Run(Sub() frmReport.Dispose())
        Finally
            Module1.WarnBeforeSendingError = False
        End Try
    End Sub

    <Fact>
    Public Sub Start_AssociatesTheProgramsFileTypes()
        ' Mono keeps HKCR for the whole machine: the key is removed, then a new Form1 starts.
        Registry.ClassesRoot.DeleteSubKeyTree(".SBT", False)
        UiThread.Run(Sub()
                         ' The first Form1 is disposed so that a new one goes through its start
                         ' again and writes the associations afresh.
                         MainWindowTests.MainForm().Dispose()
                         MainWindowTests.MainForm()
                     End Sub)
        ' The extension key's default value names the program's file type class. The SBL open
        ' command passes "%l".
        Assert.Equal("ServerBackup.SBTFile", Registry.ClassesRoot.OpenSubKey(".SBT").GetValue(""))
        Assert.Contains("%l", Registry.ClassesRoot.OpenSubKey("ServerBackup.SBLFile\shell\open\command").GetValue(""))
    End Sub

End Class
