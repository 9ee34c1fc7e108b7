Imports wyDay.Controls
Imports System.Threading
Imports Ionic.Zip
Imports System.Math
Imports Microsoft.Win32
Imports System.Management
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32.TaskScheduler

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim sTasks As String = ReadSettings()
            ' The licence check comes first: nothing else starts when the trial has ended.
            Check30DayTrialPeriod(True)
            If ExitAppClicked Then Exit Sub

            'a folder that can't be made does not stop the start
            For Each sDir As String In New String() {SaveTasksDir, SaveLogsDir, RestoreLogPath, XMLDirPath, DATFilesPaths}
                Try
                    IO.Directory.CreateDirectory(sDir)
                Catch ex As Exception
                End Try
            Next
            NotifyIconObject = NotifyIcon1
            ReadRecent()

            'reopen the tasks of the last session
            For Each sTask As String In Split(sTasks, DELIMITER)
                If Trim(sTask) <> "" AndAlso IO.File.Exists(Trim(sTask)) Then AddExistingTask(Trim(sTask), -1, False)
            Next

            TimerDelLogFiles.Enabled = True
            TimerReloadTasks.Enabled = True
            TimerCheck30DayTrial.Enabled = True

            'command line: run the startup tasks, or open the given files as a drop on the task list
            If My.Application.CommandLineArgs.Count > 0 Then
                If My.Application.CommandLineArgs(0) = RUN_STARTUP_ITEMS Then
                    For Each sTask As String In Split(STARTUP_ITEMS, DELIMITER)
                        If Trim(sTask) <> "" AndAlso IO.File.Exists(Trim(sTask)) Then
                            'a task the last session reopened is run from its row, not added again
                            Dim iIndex As Integer = -1
                            For Each li As ListViewItem In lvTasks.Items
                                If li.SubItems(COL_PATHNAME_NUM).Text.ToUpper = Trim(sTask).ToUpper Then iIndex = li.Index
                            Next
                            If iIndex = -1 Then iIndex = AddExistingTask(Trim(sTask), -1, False)
                            If iIndex > -1 Then RunBackupTask(iIndex)
                        End If
                    Next
                Else
                    objDragDropData = My.Application.CommandLineArgs.ToArray
                    lvTasks_DragDrop(lvTasks, Nothing)
                End If
            End If
            'the task list, task and archive files open with this program
            AssociateServerBackupFiles()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        FormResize()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        WriteSettings()
    End Sub

End Class
