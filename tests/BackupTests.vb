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
    ''' Lists the task alone, selects it, clicks Run Task Now and waits until its panel has ended.
    ''' </summary>
    Private Shared Function RunTaskNow(ByVal sTask As String) As BackupProcessControl
        Dim ctlPanel As BackupProcessControl = Nothing
        Dim frm As Form1 = Nothing
        UiThread.Run(Sub()
                         frm = MainWindowTests.MainForm()
                         frm.ClearTaskToolStripMenuItem.PerformClick()
                         Module1.AddExistingTask(sTask, -1, False)
                         frm.lvTasks.Items(0).Selected = True
                         frm.RunTaskNowToolStripMenuItem.PerformClick()
                         ctlPanel = Module1.startBackup.Panel1.Controls.OfType(Of BackupProcessControl).Last
                     End Sub)
        ' The tray text of the end is set last, after the task file and the panel.
        Assert.True(UiThread.WaitFor(Function() ctlPanel.BACKUP_STATE = BackupProcessControl.CURRENT_BACKUP_STATE.ENDED AndAlso
                                                frm.NotifyIcon1.Text.EndsWith(" Ended"), 60))
        Return ctlPanel
    End Function

    Private Shared Function TaskValue(ByVal sTask As String, ByVal sKey As String) As String
        For Each sLine As String In File.ReadAllLines(sTask)
            If sLine.StartsWith(sKey & "=") Then Return sLine.Substring(sKey.Length + 1)
        Next
        Return Nothing
    End Function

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
                         If Module1.startBackup IsNot Nothing Then Module1.startBackup.Close()
                         MainWindowTests.MainForm().NotifyIcon1.Visible = False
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
        File.WriteAllText(Path.Combine(sData, "a.txt"), "first file")
        File.WriteAllText(Path.Combine(sData, "b.txt"), "second file")
        Return sData
    End Function

#End Region

    <Fact>
    Public Sub FullThenIncrementalBackup()
        Dim sDir As String = MainWindowTests.NewTempDir()
        Dim sData As String = MakeSource(sDir)
        Dim sTask As String = MainWindowTests.MakeTaskFile(sDir, "IncTask", sData & "*@!*", New String() {"BACKUP_TYPE=Incremental", "COMPRESSION_EXT=.sbf"})
        Try
            ' The first Incremental run has no earlier backup and runs as Full.
            RunTaskNow(sTask)
            Assert.Equal("SUCCESS", TaskValue(sTask, "RESULT"))
            Assert.NotEqual("", TaskValue(sTask, "LAST_RUN_TIME"))
            Dim sFirst As String = TaskValue(sTask, "LAST_BACKUP_FILE")
            Assert.Equal("data/a.txt;data/b.txt", ArchiveNames(sFirst))

            File.WriteAllText(Path.Combine(sData, "b.txt"), "second file, changed")
            RunTaskNow(sTask)
            Dim sSecond As String = TaskValue(sTask, "LAST_BACKUP_FILE")
            Assert.NotEqual(sFirst, sSecond)
            ' Only the changed file, stored under its path as DotNetZip names a lone file.
            Assert.Matches("^[^;]*/data/b\.txt$", ArchiveNames(sSecond))
        Finally
            CloseBackupWindow()
        End Try
    End Sub

    <Fact>
    Public Sub RestoreTheArchiveOfABackup()
        Dim sDir As String = MainWindowTests.NewTempDir()
        Dim sData As String = MakeSource(sDir)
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
                             Assert.Equal("data", frmRestore.TreeView1.Nodes(0).Nodes(0).Text)
                             frmRestore.txtRestoreDir.Text = sTarget
                             frmRestore.txtPassword.Text = "secret"
                             frmRestore.rbOverwriteAlways.Checked = True
                             frmRestore.btnStartStop.PerformClick()
                         End Sub)
            Assert.True(UiThread.WaitFor(Function() frmRestore.btnStartStop.Text = "Start", 60))
            Assert.Equal("second file", File.ReadAllText(Path.Combine(sTarget, "ZipTask", "data", "b.txt")))
            Assert.Equal("first file", File.ReadAllText(Path.Combine(sTarget, "ZipTask", "data", "a.txt")))
        Finally
            UiThread.Run(Sub() If frmRestore IsNot Nothing Then frmRestore.Close())
            CloseBackupWindow()
        End Try
    End Sub

End Class
