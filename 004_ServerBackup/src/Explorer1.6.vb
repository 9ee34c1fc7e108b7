' Handles the UI events of the backup task editor form. It keeps dependent controls enabled or
' disabled to match the chosen options, copies a few choices into fields, and marks the task as
' changed. Most handlers set bModified only when bFirstAppOpen is false, so control changes made
' while that flag is set leave the task unmodified. Schedules are built as readable strings from
' the date and time pickers and are added to lvSchedules without duplicates. Column clicks on both
' list views go through one sorting routine, which tracks the sorted column in m_SortingColumn and
' marks its header with an arrow prefix.
Imports Microsoft.Win32
Imports System.Management
Imports System.Globalization
Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Header that currently carries the "/\ " or "\/ " prefix. It is Nothing until the first sort,
    ''' and one field serves both list views.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader
    ''' <summary>
    ''' True only while ClearTree is resetting the tree and lists, and false at all other times.
    ''' </summary>
    Private bIsClearingTree As Boolean
    ''' <summary>
    ''' Mirrors rbIncremental.Checked. It is updated even while bFirstAppOpen is set, so it tracks
    ''' the radio button during loading as well.
    ''' </summary>
    Private bINCREMENTAL As Boolean
    ''' <summary>
    ''' Mirrors rbDifferencial.Checked, and is updated in the same way as bINCREMENTAL.
    ''' </summary>
    Private bDIFFERENCIAL As Boolean
    ''' <summary>
    ''' Last node selected in the folder tree, stored by TreeView_TreeAfterSelect.
    ''' </summary>
    Private trdSelectedNode As TreeNode

    Friend WithEvents ListViewToolStripButton As System.Windows.Forms.ToolStripDropDownButton
#Region "Menu events"

    ''' <summary>
    ''' The shutdown mode combo and the cancel option can only be used while shutdown is checked;
    ''' unchecking disables both but keeps their values.
    ''' </summary>
    Private Sub chkShutdown_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShutdown.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
        If chkShutdown.Checked Then
            cbShutdown.Enabled = True
            chkCancelShutdown.Enabled = True
        Else
            cbShutdown.Enabled = False
            chkCancelShutdown.Enabled = False
        End If
    End Sub

    Private Sub chkCancelShutdown_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCancelShutdown.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    ''' <summary>
    ''' The toolbar button and the menu item both go through ClearTree, so they reset exactly the
    ''' same state.
    ''' </summary>
    Private Sub ToolStripButtonClearTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonClearTree.Click
        ClearTree()
    End Sub

    Private Sub ClearTreeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearTreeToolStripMenuItem.Click
        ClearTree()
    End Sub

    ''' <summary>
    ''' Resets the folder tree and empties both list views and the AddedItems collection, then marks
    ''' the task as modified.
    ''' </summary>
    Private Sub ClearTree()
        bIsClearingTree = True
        ' Setting StartUpDirectory on the ExpTreeLib tree reloads it from the Desktop root and
        ' drops the old expansion.
        TreeView.StartUpDirectory = ExpTreeLib.ExpTree.StartDir.Desktop
        lvAddedData.Items.Clear()
        ListView.Items.Clear()
        AddedItems.Clear()
        bIsClearingTree = False
        ' Set without checking bFirstAppOpen, so a clear always counts as a change.
        bModified = True
    End Sub

    ''' <summary>
    ''' The toolbar and menu hover pairs below all follow one scheme: black text while the pointer
    ''' is over the item, light gray after it leaves.
    ''' </summary>
    Private Sub ToolStripButtonOpenTask_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonOpenTask.MouseHover
        ToolStripButtonOpenTask.ForeColor = Color.Black
    End Sub

    Private Sub ToolStripButtonOpenTask_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonOpenTask.MouseLeave
        ToolStripButtonOpenTask.ForeColor = Color.LightGray
    End Sub

    Private Sub ToolStripButtonAddTask2TaskList_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonAddTask2TaskList.MouseHover
        ToolStripButtonAddTask2TaskList.ForeColor = Color.Black
    End Sub

    Private Sub ToolStripButtonAddTask2TaskList_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonAddTask2TaskList.MouseLeave
        ToolStripButtonAddTask2TaskList.ForeColor = Color.LightGray
    End Sub

    Private Sub ToolStripButtonSaveTask_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonSaveTask.MouseHover
        ToolStripButtonSaveTask.ForeColor = Color.Black
    End Sub

    Private Sub ToolStripButtonSaveTask_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonSaveTask.MouseLeave
        ToolStripButtonSaveTask.ForeColor = Color.LightGray
    End Sub

    Private Sub ToolStripButtonSaveTaskAs_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonSaveTaskAs.MouseHover
        ToolStripButtonSaveTaskAs.ForeColor = Color.Black
    End Sub

    Private Sub ToolStripButtonSaveTaskAs_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonSaveTaskAs.MouseLeave
        ToolStripButtonSaveTaskAs.ForeColor = Color.LightGray
    End Sub

    Private Sub ToolStripButtonClear_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonClear.MouseHover
        ToolStripButtonClear.ForeColor = Color.Black
    End Sub

    Private Sub ToolStripButtonClear_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonClear.MouseLeave
        ToolStripButtonClear.ForeColor = Color.LightGray
    End Sub

    Private Sub ToolStripButtonClearTree_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonClearTree.MouseHover
        ToolStripButtonClearTree.ForeColor = Color.Black
    End Sub

    Private Sub ToolStripButtonClearTree_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonClearTree.MouseLeave
        ToolStripButtonClearTree.ForeColor = Color.LightGray
    End Sub

    Private Sub ToolStripButton3_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton3.MouseHover
        ToolStripButton3.ForeColor = Color.Black
    End Sub

    Private Sub ToolStripButton3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton3.MouseLeave
        ToolStripButton3.ForeColor = Color.LightGray
    End Sub

    Private Sub FileToolStripMenuItem_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.MouseHover
        FileToolStripMenuItem.ForeColor = Color.Black
    End Sub

    Private Sub FileToolStripMenuItem_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.MouseLeave
        FileToolStripMenuItem.ForeColor = Color.LightGray
    End Sub

    Private Sub EditToolStripMenuItem_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.MouseHover
        EditToolStripMenuItem.ForeColor = Color.Black
    End Sub

    Private Sub EditToolStripMenuItem_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.MouseLeave
        EditToolStripMenuItem.ForeColor = Color.LightGray
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        ' The Checked state is flipped first and then copied into Visible, so the check mark and
        ' the toolbar visibility always agree.
        ToolBarToolStripMenuItem.Checked = Not ToolBarToolStripMenuItem.Checked
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        ' Same toggle scheme as the toolbar item, applied to the status strip.
        StatusBarToolStripMenuItem.Checked = Not StatusBarToolStripMenuItem.Checked
        StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' The menu item and the toolbar button show and hide the folder tree together.
    ''' </summary>
    Private Sub FoldersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FoldersToolStripMenuItem.Click, FoldersToolStripButton.Click
        ' Only the menu item's Checked is flipped. The button's Checked is copied from it rather
        ' than toggled on its own.
        FoldersToolStripMenuItem.Checked = Not FoldersToolStripMenuItem.Checked
        FoldersToolStripButton.Checked = FoldersToolStripMenuItem.Checked
        ' Collapsing Panel1 hides the tree pane and lets the split container give all the space to
        ' the other panel.
        SplitContainer.Panel1Collapsed = Not FoldersToolStripMenuItem.Checked
    End Sub
#End Region
#Region "Task"
    Private Sub LabelTotalUpdate()


    End Sub
    ''' <summary>
    ''' Both Click and CheckedChanged of the destination radio buttons mark the task as modified.
    ''' </summary>
    Private Sub rbFTPServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbFTPServer.Click
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub rbBackupDirectory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbBackupDirectory.Click
        If Not bFirstAppOpen Then bModified = True
    End Sub
    Private Sub chkRunAtStartup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRunAtStartup.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub
    ''' <summary>
    ''' A full backup turns off the overwrite options for exact data copy and shows the explanatory
    ''' labels instead.
    ''' </summary>
    Private Sub rbFullBackup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbFullBackup.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
        EnableExactDataCopyControls(False)

    End Sub
    ''' <summary>
    ''' Enables or disables the four overwrite-mode options as a group. The two message labels are
    ''' visible exactly when the options are disabled: for example, False greys out all four options
    ''' and shows both labels.
    ''' </summary>
    Private Sub EnableExactDataCopyControls(ByVal bEnable As Boolean)
        Try
            rbCopyOverwriteIfOlder.Enabled = bEnable
            rbRenameNewFiles.Enabled = bEnable
            rbCopyOnlyNotExisting.Enabled = bEnable
            rbCopyOverwriteAlways.Enabled = bEnable
            lbExactDataCopyMsg1.Visible = Not bEnable
            lbExactDataCopyMsg2.Visible = Not bEnable
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' The whole body is skipped while bFirstAppOpen is true, so during the first open the
    ''' compression controls keep whatever state they already had.
    ''' </summary>
    Private Sub rbCopyWithNoCompression_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCopyWithNoCompression.CheckedChanged
        If Not bFirstAppOpen Then
            bModified = True
            If rbCopyWithNoCompression.Checked Then
                ' Choosing no compression clears and locks the compression option, its level,
                ' extension and password, and shows the compression messages.
                rbUseCompression.Checked = False
                rbUseCompression.Enabled = False
                cbCompressionLevel.Enabled = False
                cbCompressionExt.Enabled = False
                txtSetPassword.Enabled = False
                lbCompressionMessage1.Visible = True
                lbCompressionMessage2.Visible = True
                ' Exact-copy options become usable only here. The full, incremental and
                ' differential handlers pass False, so a later change of backup type disables them
                ' again.
                EnableExactDataCopyControls(True)
            Else
                ' Unchecking no-compression re-selects compression and reverses every control
                ' change made in the other branch.
                rbUseCompression.Checked = True
                rbUseCompression.Enabled = True
                cbCompressionLevel.Enabled = True
                cbCompressionExt.Enabled = True
                txtSetPassword.Enabled = True
                lbCompressionMessage1.Visible = False
                lbCompressionMessage2.Visible = False
                EnableExactDataCopyControls(False)
            End If
        End If
    End Sub
    Private Sub rbIncremental_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbIncremental.CheckedChanged
        ' Assigned before the modified check, so the field follows the radio button even during
        ' the first open.
        bINCREMENTAL = rbIncremental.Checked
        If Not bFirstAppOpen Then bModified = True
        EnableExactDataCopyControls(False)
    End Sub

    Private Sub chkAutoWatch_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoWatch.CheckedChanged
        ' bAUTOWATCH follows the check box on every change, independent of bFirstAppOpen.
        bAUTOWATCH = chkAutoWatch.Checked
        If Not bFirstAppOpen Then bModified = True
    End Sub
    Private Sub rbDifferencial_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDifferencial.CheckedChanged
        ' Same as the incremental handler: the field follows the radio button, and exact-copy
        ' options are disabled.
        bDIFFERENCIAL = rbDifferencial.Checked
        If Not bFirstAppOpen Then bModified = True
        EnableExactDataCopyControls(False)
    End Sub
    Private Sub chkUseTaskName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseTaskName.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub txtOutputFileFormat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutputFileFormat.TextChanged
        If Not bFirstAppOpen Then bModified = True
        ' CheckValidChars receives False for the name and format fields and True for the backup
        ' target and log file fields.
        CheckValidChars(txtOutputFileFormat, False)
    End Sub

    Private Sub txtTaskName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTaskName.TextChanged
        If Not bFirstAppOpen Then bModified = True
        CheckValidChars(txtTaskName, False)
    End Sub

    Private Sub txtSetPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetPassword.TextChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub rbBackupDirectory_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbBackupDirectory.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub
    Private Sub rbFTPServer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbFTPServer.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub txtBackupTo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBackupTo.TextChanged
        If Not bFirstAppOpen Then bModified = True
        ' The backup target path is checked with the flag set to True, like the log file path
        ' below.
        CheckValidChars(txtBackupTo, True)
    End Sub

    Private Sub txtFTPServer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFTPServer.TextChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub txtSaveLogFile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSaveLogFile.TextChanged
        If Not bFirstAppOpen Then bModified = True
        CheckValidChars(txtSaveLogFile, True)
    End Sub
    Private Sub cbShutdown_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbShutdown.SelectedIndexChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub
    Private Sub ListViewToolStripButton_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        ListViewToolStripButton.ForeColor = Color.Black
    End Sub

    Private Sub ListViewToolStripButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ListViewToolStripButton.ForeColor = Color.LightGray
    End Sub
    Private Sub rbFileSystemBackup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbFileSystemBackup.CheckedChanged
        ' CheckedChanged also fires when the button is unchecked, so the tree is loaded only for
        ' the checked case.
        Try
            If Not bFirstAppOpen Then bModified = True
            If rbFileSystemBackup.Checked Then
                LoadTreeFileSystem()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub rbAppDataBackup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAppDataBackup.CheckedChanged
        Try
            If Not bFirstAppOpen Then bModified = True
            ' As with the file-system option, loading happens only when this button becomes
            ' checked.
            If (rbAppDataBackup.Checked) Then
                LoadTreeAppData()
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub LoadTreeFileSystem()
        Try
            ' Hides the application-data tree.
            TreeViewAppData.Visible = False

        Catch ex As Exception

        End Try

    End Sub

    Private Sub LoadTreeAppData()
        Try

        Catch ex As Exception

        End Try

    End Sub

    Private Sub rbRunOneTimeOnly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbRunOneTimeOnly.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    ''' <summary>
    ''' A daily schedule needs only a time, so the date picker is disabled; any other state
    ''' re-enables it.
    ''' </summary>
    Private Sub rbDaily_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDaily.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
        If rbDaily.Checked Then
            DateTimePicker2.Enabled = False
        Else
            DateTimePicker2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The weekday list is usable only for weekly schedules, and the date picker is disabled
    ''' because the days come from the list.
    ''' </summary>
    Private Sub rbWeekly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbWeekly.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
        If rbWeekly.Checked Then
            lvWeekly.Enabled = True
            DateTimePicker2.Enabled = False
        Else
            lvWeekly.Enabled = False
            DateTimePicker2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Builds one schedule description from the selected recurrence, the date picker and the time
    ''' picker, then adds it to lvSchedules unless identical text is already present.
    ''' </summary>
    Private Sub btnAddDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddDate.Click
        Try
            Dim schName As String = ""
            ' The past-date check applies only when none of daily, weekly or monthly is selected,
            ' which covers one-time runs and the final fallback branch.
            If Not rbDaily.Checked And Not rbWeekly.Checked And Not rbMonthly.Checked Then
                ' The string is converted to Date using the current culture. Text that cannot be
                ' parsed throws, the Catch below swallows the error, and nothing is added.
                Dim dDate As Date = DateTimePicker2.Text & " " & dtRunTaskAt.Text
                'Exit sub if selected one time only date, is shorter than current date:
                If DateDiff(DateInterval.Minute, Now, dDate) < 0 Then
                    MsgBox("Selected date is shorter than current system date time!" + vbNewLine + "Date must be equal or largest than current date time.", MsgBoxStyle.Exclamation, "ServerBackup")
                    Exit Sub
                End If
            End If

            ' Each branch builds a label and relies on IsAdded to reject an exact duplicate, so
            ' adding the same daily time twice leaves one entry.
            If rbRunOneTimeOnly.Checked Then
                schName = "Run one time only on " & DateTimePicker2.Text & " at " & dtRunTaskAt.Text
                If Not IsAdded(schName) Then lvSchedules.Items.Add(schName)
            ElseIf rbDaily.Checked Then
                schName = "Run Daily at " & dtRunTaskAt.Text
                If Not IsAdded(schName) Then lvSchedules.Items.Add(schName)
            ElseIf rbWeekly.Checked Then
                ' Round-tripping the time text through CDate rebuilds it in the culture's time
                ' format instead of copying the picker text as it is.
                schName = "Run Weekly at " & CType(CDate(dtRunTaskAt.Text), String)
                Dim sDays As String = ""
                ' Each checked day's text is followed by a space. For example, checked items A and
                ' B give "A B ", and the schedule becomes "Run Weekly at <time> on A B ".
                For Each it As ListViewItem In lvWeekly.Items
                    If it.Checked = True Then sDays &= it.Text & " "
                Next
                If sDays.EndsWith(",") Then
                    sDays = sDays.Substring(0, sDays.Length - 1)
                End If
                ' If no day is checked, sDays trims to empty, the user is told to pick days, and
                ' the method returns without adding anything.
                If Trim(sDays) = "" Then
                    MsgBox("Select days for the task to run weekly.", MsgBoxStyle.OkOnly, "ServerBackup")
                    lvWeekly.Focus()
                    Exit Sub
                End If
                schName = schName & " on " & sDays
                If Not IsAdded(schName) Then lvSchedules.Items.Add(schName)
            ElseIf rbMonthly.Checked Then
                Dim dSchDate As Date
                Dim sSchDate As String = ""
                ' In monthly mode the picker uses the "dd" format, so its text is a bare day
                ' number such as "15" and IsNumeric is true.
                If IsNumeric(DateTimePicker2.Text) Then
                    Dim currentCulture As CultureInfo = CultureInfo.CurrentCulture
                    Dim DateSep As String = currentCulture.DateTimeFormat.DateSeparator
                    dSchDate = New Date(Now.Year, Now.Month, Now.Day)
                    sSchDate = dSchDate.ToString(DateTimePicker2.CustomFormat)
                Else
                    sSchDate = DateTimePicker2.Text
                End If
                ' The label uses the picker's day text directly. For example, day 15 gives "Run
                ' Monthly on 15 at <time>".
                schName = "Run Monthly on " & DateTimePicker2.Text & " at " & CType(CDate(dtRunTaskAt.Text), String)
                If Not IsAdded(schName) Then lvSchedules.Items.Add(schName)
            Else
                ' Reached only when no recurrence option is checked. The date and time are
                ' combined into a single Date before being shown.
                schName = "Run on " & CType(CDate(DateTimePicker2.Text & " " & dtRunTaskAt.Text), String)
                If Not IsAdded(schName) Then lvSchedules.Items.Add(schName)

            End If
            ' Set even when IsAdded found a duplicate and nothing was added.
            bModified = True
        Catch ex As Exception

        End Try



    End Sub

    ''' <summary>
    ''' The button images are read from disk on each mouse event, from an images folder under the
    ''' application directory.
    ''' </summary>
    Private Sub btnAddDate_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAddDate.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnAddDate.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnAddDate_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddDate.MouseHover
        btnAddDate.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnAddDate_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddDate.MouseLeave
        btnAddDate.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Removes every selected schedule. bModified is set only if at least one item was selected.
    ''' </summary>
    Private Sub btnRemoveDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveDate.Click
        For Each it As ListViewItem In lvSchedules.Items
            If it.Selected = True Then
                it.Remove()
                bModified = True
            End If
        Next
    End Sub

    Private Sub btnRemoveDate_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRemoveDate.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnRemoveDate.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnRemoveDate_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRemoveDate.MouseUp
        btnRemoveDate.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    Private Sub btnRemoveDate_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveDate.MouseHover
        btnRemoveDate.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnRemoveDate_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveDate.MouseLeave
        btnRemoveDate.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub


    ''' <summary>
    ''' Linear scan that compares the full item text with the = operator. It returns False for an
    ''' empty list.
    ''' </summary>
    Private Function IsAdded(ByVal sSchedule As String) As Boolean
        For Each iT As ListViewItem In lvSchedules.Items
            If iT.Text = sSchedule Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub chkWakeUp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWakeUp.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
        ' bWAKE_UP follows the check box on every change, including during the first open.
        bWAKE_UP = chkWakeUp.Checked
    End Sub

    Private Sub rbMonthly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbMonthly.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
        'Browse only day:
        'Set datetimepicker custom format to dd in order to show only the day number:
        If rbMonthly.Checked Then
            ' The "dd" custom format makes the picker show and return only the day number, which
            ' btnAddDate_Click then uses as the monthly day.
            DateTimePicker2.CustomFormat = "dd"
            DateTimePicker2.Format = DateTimePickerFormat.Custom
        Else
            Dim currentCulture As CultureInfo = CultureInfo.CurrentCulture
            ' Leaving monthly mode restores the culture's short date pattern, so the text can
            ' again be parsed as a full date.
            DateTimePicker2.CustomFormat = currentCulture.DateTimeFormat.ShortDatePattern
            DateTimePicker2.Format = DateTimePickerFormat.Custom
        End If
    End Sub

    Private Sub chkRetryIfFailed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRetryIfFailed.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
        ' bRetry follows the check box regardless of bFirstAppOpen.
        bRetry = chkRetryIfFailed.Checked
    End Sub

    Private Sub udRetryIfFailed_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles udRetryIfFailed.ValueChanged
        Try
            If Not bFirstAppOpen Then bModified = True
            ' Both retry controls rebuild the same string from both values. For example, a value
            ' of 5 with combo text "X" gives "5 X", whichever control changed.
            sRetryEvery = udRetryIfFailed.Value & " " & cbRetryIfFailedMinsHours.Text
        Catch ex As Exception

        End Try

    End Sub

    Private Sub cbRetryIfFailedMinsHours_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbRetryIfFailedMinsHours.SelectedIndexChanged
        Try
            If Not bFirstAppOpen Then bModified = True
            sRetryEvery = udRetryIfFailed.Value & " " & cbRetryIfFailedMinsHours.Text
        Catch ex As Exception

        End Try

    End Sub

    Private Sub lvWeekly_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvWeekly.ItemCheck
        ' Checking or unchecking a weekday marks the task as modified. The days are read later, in
        ' btnAddDate_Click.
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub TreeView_TreeAfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.TreeAfterSelect
        Try
            ' Stores the node for later use elsewhere in the form.
            trdSelectedNode = e.Node
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shared by lvAddedData and ListView. Because m_SortingColumn is one field, clicking a header
    ''' in one view strips the arrow from the last sorted header in the other.
    ''' </summary>
    Private Sub lvAddedData_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvAddedData.ColumnClick, ListView.ColumnClick
        Try

            ' An empty list exits before any header text changes.
            If (CType(sender, System.Windows.Forms.ListView).Items.Count <= 0) Then
                Exit Sub
            End If

            ' Get the new sorting column.
            Dim new_sorting_column As ColumnHeader = _
                CType(sender, System.Windows.Forms.ListView).Columns(e.Column)

            ' Figure out the new sorting order.
            Dim sort_order As System.Windows.Forms.SortOrder
            ' A first sort, or a click on a different column, sorts ascending. A repeated click
            ' flips the order according to the current prefix.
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
                    sort_order = SortOrder.Ascending
                End If

                ' Remove the old sort indicator.
                m_SortingColumn.Text = _
                    m_SortingColumn.Text.Substring(2)
            End If

            ' Display the new sort order.
            m_SortingColumn = new_sorting_column
            ' Substring(2) above removes two characters of the old prefix and leaves a leading
            ' space, which Trim removes here. For example, the first click on "Size" gives "/\
            ' Size" (ascending); a second click finds no "\/ " prefix, picks descending, strips
            ' the prefix to " Size", and sets "\/ Size".
            If sort_order = Windows.Forms.SortOrder.Descending Then
                m_SortingColumn.Text = "\/ " & Trim(m_SortingColumn.Text)
            Else
                m_SortingColumn.Text = "/\ " & Trim(m_SortingColumn.Text)
            End If

            ' Create a comparer.
            CType(sender, System.Windows.Forms.ListView).ListViewItemSorter = New clsListviewSorter(e.Column, sort_order)

            ' Sort.
            CType(sender, System.Windows.Forms.ListView).Sort()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each of the four overwrite-mode radio buttons only marks the task as modified; their values
    ''' are read elsewhere.
    ''' </summary>
    Private Sub rbCopyOverwriteIfOlder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCopyOverwriteIfOlder.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub rbRenameNewFiles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbRenameNewFiles.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub rbCopyOnlyNotExisting_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCopyOnlyNotExisting.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

    Private Sub rbCopyOverwriteAlways_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCopyOverwriteAlways.CheckedChanged
        If Not bFirstAppOpen Then bModified = True
    End Sub

#End Region

End Class
