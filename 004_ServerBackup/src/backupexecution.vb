' Shows running backups as a vertical stack of BackupProcessControl panels inside Panel1, with a
' transparent PictureBox spacer put back as the last child after each layout pass. On load it
' builds either one control per task in Form1.lvTasks or one control for RUNNING_TASK_LIST_INDEX,
' depending on the shared RUN_ADDED_TASKS_CLICKED flag. Each layout routine takes the spacer out,
' positions controls from the last remaining child, re-adds the spacer, then calls the resize
' handler and SetBackupExecutionStatusBarInfo. Closing cancels still-running backups, stores the
' window size in shared settings and resets the shared task state.
Imports System.ComponentModel

Public Class backupexecution

    Private objControl As Control
    ''' <summary>
    ''' Suffix for the unique Name of each new BackupProcessControl; it grows by one per control and
    ''' is reset to 0 on closing, so names restart at BackupProcessControl0.
    ''' </summary>
    Private iControlNameIndex As Int32 = 0
    ''' <summary>
    ''' Spacer 22 pixels high kept after the last process control; it is not a BackupProcessControl,
    ''' so it must be taken out of Panel1 before any loop that casts every child to that type or
    ''' reads the last child's Top.
    ''' </summary>
    Private pb As New PictureBox

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' This Shared setting turns off the exception WinForms raises when a control is touched
        ' from a thread other than the one that created it, for every control in the process.
        Control.CheckForIllegalCrossThreadCalls = False
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub backupexecution_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

    End Sub

    Private Sub backupexecution_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The spacer is sized here before RunAllBackups appends it; later resizes set its width
        ' along with the other children.
        pb.Name = "PictureBoxSpace"
        pb.Height = 22
        pb.Width = Panel1.Width
        pb.BackColor = Color.Transparent
        RunAllBackups()
        FadeIn(Me)
    End Sub

    Private Sub backupexecution_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' While minimized, Width and Height give the minimized size, so RestoreBounds supplies the
        ' normal size to store instead.
        If Me.WindowState = FormWindowState.Minimized Then
            BACKUP_PROCESS_WIDTH = Me.RestoreBounds.Width
            BACKUP_PROCESS_HEIGHT = Me.RestoreBounds.Height
        Else
            BACKUP_PROCESS_WIDTH = Me.Width
            BACKUP_PROCESS_HEIGHT = Me.Height
        End If
        ' Running backups are cancelled before the shared task state is reset below, while each
        ' control still holds its state.
        EndWorks(e)
        RunningTasks.Clear()
        RUN_ADDED_TASKS_CLICKED = False
        SELECTED_TASK_INDEX = -1
        RUNNING_TASK_LIST_INDEX = -1
        iControlNameIndex = 0
        FadeOut(Me)
        startBackup.Dispose()
        startBackup = Nothing
        Form1.BackupProcessToolStripMenuItem.Enabled = False
    End Sub

    ''' <summary>
    ''' Cancels each control that is RUNNING and has neither a SUCCESS nor a FINISHED_WITH_ERRORS
    ''' result: it is marked CANCELED and DoEndWorks gets a message chosen by how the close started.
    ''' With ExitAppClicked set, the user message is used whatever e holds; otherwise a call without
    ''' e changes nothing, and close reasons other than the four tested leave every control as is.
    ''' </summary>
    Public Sub EndWorks(Optional e As System.Windows.Forms.FormClosingEventArgs = Nothing)
        ' On Error Resume Next lets the loop carry on past any statement that raises an error.
        On Error Resume Next
        ' The spacer is taken out first so the loop sees only process controls; it is not added
        ' back here.
        If Panel1.Controls.Contains(pb) Then Panel1.Controls.Remove(pb)
        For Each ctrl As Control In Panel1.Controls
            If ExitAppClicked = True Then
                If DirectCast(ctrl, BackupProcessControl)._BKP_RESULT <> BackupProcessControl.BACKUP_RESULT.SUCCESS And
                    DirectCast(ctrl, BackupProcessControl)._BKP_RESULT <> BackupProcessControl.BACKUP_RESULT.FINISHED_WITH_ERRORS Then

                    If DirectCast(ctrl, BackupProcessControl).BACKUP_STATE = BackupProcessControl.CURRENT_BACKUP_STATE.RUNNING Then
                        DirectCast(ctrl, BackupProcessControl)._BKP_RESULT = BackupProcessControl.BACKUP_RESULT.CANCELED
                        DirectCast(ctrl, BackupProcessControl).DoEndWorks("Operation canceled by the user.", True)
                    End If

                End If
            Else
                If Not IsNothing(e) Then
                    If DirectCast(ctrl, BackupProcessControl)._BKP_RESULT <> BackupProcessControl.BACKUP_RESULT.SUCCESS And
                        DirectCast(ctrl, BackupProcessControl)._BKP_RESULT <> BackupProcessControl.BACKUP_RESULT.FINISHED_WITH_ERRORS Then

                        If e.CloseReason = CloseReason.ApplicationExitCall Then
                            If DirectCast(ctrl, BackupProcessControl).BACKUP_STATE = BackupProcessControl.CURRENT_BACKUP_STATE.RUNNING Then
                                DirectCast(ctrl, BackupProcessControl)._BKP_RESULT = BackupProcessControl.BACKUP_RESULT.CANCELED
                                DirectCast(ctrl, BackupProcessControl).DoEndWorks("Operation canceled by the user.", True)
                            End If
                        ElseIf e.CloseReason = CloseReason.TaskManagerClosing Then
                            If DirectCast(ctrl, BackupProcessControl).BACKUP_STATE = BackupProcessControl.CURRENT_BACKUP_STATE.RUNNING Then
                                DirectCast(ctrl, BackupProcessControl)._BKP_RESULT = BackupProcessControl.BACKUP_RESULT.CANCELED
                                DirectCast(ctrl, BackupProcessControl).DoEndWorks("Operation canceled by Task Manager.", True)
                            End If
                        ElseIf e.CloseReason = CloseReason.UserClosing Then
                            If DirectCast(ctrl, BackupProcessControl).BACKUP_STATE = BackupProcessControl.CURRENT_BACKUP_STATE.RUNNING Then
                                DirectCast(ctrl, BackupProcessControl)._BKP_RESULT = BackupProcessControl.BACKUP_RESULT.CANCELED
                                DirectCast(ctrl, BackupProcessControl).DoEndWorks("Operation canceled by the user.", True)
                            End If
                        ElseIf e.CloseReason = CloseReason.WindowsShutDown Then
                            If DirectCast(ctrl, BackupProcessControl).BACKUP_STATE = BackupProcessControl.CURRENT_BACKUP_STATE.RUNNING Then
                                DirectCast(ctrl, BackupProcessControl)._BKP_RESULT = BackupProcessControl.BACKUP_RESULT.CANCELED
                                DirectCast(ctrl, BackupProcessControl).DoEndWorks("Operation canceled by windows shutdown.", True)
                            End If
                        End If
                    End If
                End If

            End If

        Next
    End Sub

    ''' <summary>
    ''' Minimizing sends the form to the tray: the window is hidden, a notification built from the
    ''' title is shown, and layout is skipped. Otherwise each child, the spacer included when
    ''' present, gets Panel1's width minus 17; the layout routines call this directly with Nothing
    ''' as the event args.
    ''' </summary>
    Private Sub backupexecution_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Hide()
            Dim t As String = Me.Text + " is running in tray icon."
            SetNotifyInfo(t, t)
            Return
        End If
        Dim iHeight As Int32 = 0
        Dim ic As Int32 = 0
        For Each ctrl As Control In Panel1.Controls
            ctrl.Width = Panel1.Width - 17
            iHeight += ctrl.Height
            ic += 1
        Next
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

    End Sub

    ''' <summary>
    ''' With RUN_ADDED_TASKS_CLICKED set, one control is created per item in Form1.lvTasks, each
    ''' bound to its list index; otherwise a single control is started through
    ''' StartNewBackupProcess, and only when RUNNING_TASK_LIST_INDEX is not -1.
    ''' </summary>
    Public Sub RunAllBackups()
        If RUN_ADDED_TASKS_CLICKED = True Then
            If Panel1.Controls.Contains(pb) Then Panel1.Controls.Remove(pb)
            Dim objbpc As BackupProcessControl = Nothing
            For Each lv_li As ListViewItem In Form1.lvTasks.Items
                If RUN_ADDED_TASKS_CLICKED = True Then
                    objbpc = New BackupProcessControl(lv_li.Index)
                    objbpc.SELECTED_LIST_INDEX = lv_li.Index
                Else
                    objbpc = New BackupProcessControl(RUNNING_TASK_LIST_INDEX)
                    objbpc.SELECTED_LIST_INDEX = RUNNING_TASK_LIST_INDEX
                End If

                objbpc.Name = "BackupProcessControl" & iControlNameIndex
                objbpc.Visible = True
                If Panel1.Controls.Count = 0 Then
                    objbpc.Top = 0
                Else
                    ' Stacking assumes equal heights: the new Top is the last child's Top plus the
                    ' new control's Height, so a last child at 120 with height 120 puts the new
                    ' one at 240. The spacer was removed first so it is not taken as the last
                    ' child.
                    objbpc.Top = Panel1.Controls.Item(Panel1.Controls.Count - 1).Top + objbpc.Height
                End If
                objbpc.Left = 0
                objbpc.Width = Me.Width - 25

                Panel1.Controls.Add(objbpc)
                Panel1.ScrollControlIntoView(objbpc)
                iControlNameIndex += 1
                Me.ScrollToControl(objbpc)
            Next
            ' The spacer goes back in after all new controls so it stays last.
            Panel1.Controls.Add(pb)
            backupexecution_Resize(Me, Nothing)
            SetBackupExecutionStatusBarInfo()
        Else
            If RUNNING_TASK_LIST_INDEX > -1 Then
                StartNewBackupProcess(RUNNING_TASK_LIST_INDEX)
            End If
        End If
    End Sub

    ''' <summary>
    ''' iIndex is used only when RUN_ADDED_TASKS_CLICKED is set; otherwise the shared
    ''' RUNNING_TASK_LIST_INDEX picks the task. On any error the spacer is re-added if missing and
    ''' the message is shown.
    ''' </summary>
    Public Sub StartNewBackupProcess(iIndex As Int32)
        Try
            Panel1.Controls.Remove(pb)
            Dim objbpc As BackupProcessControl = Nothing
            If RUN_ADDED_TASKS_CLICKED = True Then
                objbpc = New BackupProcessControl(iIndex)
                objbpc.SELECTED_LIST_INDEX = iIndex
            Else
                objbpc = New BackupProcessControl(RUNNING_TASK_LIST_INDEX)
                objbpc.SELECTED_LIST_INDEX = RUNNING_TASK_LIST_INDEX
            End If

            objbpc.Name = "BackupProcessControl" & iControlNameIndex
            objbpc.Visible = True
            If Panel1.Controls.Count = 0 Then
                objbpc.Top = 0
            Else
                objbpc.Top = Panel1.Controls.Item(Panel1.Controls.Count - 1).Top + objbpc.Height
            End If
            objbpc.Left = 0
            objbpc.Width = Me.Width - 25
            Panel1.Controls.Add(objbpc)
            Panel1.ScrollControlIntoView(objbpc)
            iControlNameIndex += 1
            Me.ScrollToControl(objbpc)
            Panel1.Controls.Add(pb)
            backupexecution_Resize(Me, Nothing)
            SetBackupExecutionStatusBarInfo()
        Catch ex As Exception
            If Not Panel1.Controls.Contains(pb) Then Panel1.Controls.Add(pb)
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Removes every control whose state is ENDED and packs the rest upward in fixed 120-pixel
    ''' steps from 0, so the third remaining control lands at Top 240, then restores the spacer and
    ''' status bar.
    ''' </summary>
    Private Sub ToolStripStatusLabelClearFinished_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripStatusLabelClearFinished.Click
        Try
            Panel1.Controls.Remove(pb)
            ' Ended controls are collected first and removed in a second loop, since removing
            ' children while enumerating Panel1.Controls would change the collection being walked.
            ' The array has 1001 slots and the removal loop stops at the first empty one.
            Dim ctrls(1000) As Control
            Dim iIndexControls As Int32 = 0
            For Each ctrl As Control In Panel1.Controls
                ' Each child is converted to BackupProcessControl, which holds only because the
                ' spacer was removed above.
                Dim BKP_CTRL As BackupProcessControl = ctrl
                If BKP_CTRL.BACKUP_STATE = BackupProcessControl.CURRENT_BACKUP_STATE.ENDED Then
                    ctrls(iIndexControls) = ctrl
                    iIndexControls += 1
                End If
            Next
            For Each ctrl As Control In ctrls
                If IsNothing(ctrl) Then Exit For
                Panel1.Controls.Remove(ctrl)
            Next
            iIndexControls = 0
            For Each ctrl As Control In Panel1.Controls
                Dim BKP_CTRL As BackupProcessControl = ctrl
                BKP_CTRL.Refresh()
                If iIndexControls = 0 Then
                    BKP_CTRL.Top = 0
                Else
                    BKP_CTRL.Top = (120) * iIndexControls
                End If
                BKP_CTRL.Refresh()
                iIndexControls += 1
                BKP_CTRL.Left = 0
                BKP_CTRL.Width = Me.Width - 25
                Me.ScrollToControl(BKP_CTRL)
            Next
            Panel1.Controls.Add(pb)
            backupexecution_Resize(Me, Nothing)
            SetBackupExecutionStatusBarInfo()
        Catch ex As Exception
            If Not Panel1.Controls.Contains(pb) Then Panel1.Controls.Add(pb)
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Changes no control or field: each pass only copies the loop value into a local.
    ''' </summary>
    Private Sub DescendingOrderControls()
        Dim i As Int32 = 0
        For a As Int32 = i To Panel1.Controls.Count - 1 Step -1
            Dim b As Int32 = a
        Next
    End Sub

End Class
