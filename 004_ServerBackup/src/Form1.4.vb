Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '#########################################################################################################################

    '#########################################################################################################################
    '* Handle dragdrop to listview
    '* 
    Private Sub lvTasks_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvTasks.DragEnter
        'just to see if we are dragging a file or not
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'check if the control key is pressed
            If (e.KeyState And 8) = 8 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If ' Copy if control key pressed else move
        End If
    End Sub
    Private Sub lvTasks_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvTasks.DragDrop
        'opens the task lists, tasks and backup archives dropped onto the task list
        Dim sFile As String 'holds current file from list of files
        Dim fInfo As IO.FileInfo 'holds full path info on file
        Dim objRestore As restore
        'make sure that there is some information being passed in
        If Not IsNothing(objDragDropData) Then
            If CType(objDragDropData, Array).Length > 0 Then
                'we assume that objDragDropData is an array of any output type
                For Each sFile In objDragDropData
                    sFile = Trim(sFile)

                    ' Paths that no longer exist, and files with any other extension, are skipped
                    ' without a message.
                    If System.IO.File.Exists(sFile) Then
                        fInfo = New FileInfo(sFile)
                        'handle the extension of the file
                        If fInfo.Extension.ToUpper = ".SBL" Then
                            'open list
                            OpenTaskList(sFile)
                        ElseIf fInfo.Extension.ToUpper = ".SBT" Then
                            'add task
                            AddExistingTask(sFile, -1, True)
                        ElseIf fInfo.Extension.ToUpper = ".SBF" Or _
                        fInfo.Extension.ToUpper = ".ZIP" Or _
                        fInfo.Extension.ToUpper = ".RAR" Or _
                        fInfo.Extension.ToUpper = ".GZ" Then
                            'open with restore
                            objRestore = New restore
                            ' Each restore window gets its own fresh GUID as its Tag, so no two
                            ' windows share one.
                            objRestore.Tag = System.Guid.NewGuid.ToString

                            objRestore.Width = RESTORE_WIDTH
                            objRestore.Height = RESTORE_HEIGHT
                            ' SelectedFile is set before Show so the window opens on the dropped
                            ' archive.
                            objRestore.SelectedFile = sFile
                            objRestore.Show()
                            objRestore.BringToFront()
                        End If
                    End If
                Next
            End If
        End If
    End Sub
    Private Sub lvTasks_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles lvTasks.GiveFeedback
    End Sub
    Private Sub lvTasks_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvTasks.MouseDown
    End Sub

    '##########################################################################################################################
    '* Handle front page link
    '*
    Private Sub ToolStripLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.Click
        'launch browser for our page
        Try
            ' Any failure to start a browser is swallowed, so clicking the link then does nothing.
            Process.Start("http://www.backupvendor.example")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ToolStripLabel1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripLabel1.MouseDown
        If e.Button = MouseButtons.Left Then
            ToolStripLabel1.ForeColor = Color.Blue
        End If
    End Sub
    Private Sub ToolStripLabel1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.MouseHover
        ToolStripLabel1.ToolTipText = "Visit website"
        ToolStripLabel1.ForeColor = Color.GreenYellow
        ' This changes the form's cursor, not the label's, which is why MouseLeave must put it
        ' back to Default.
        Cursor = Cursors.Hand
    End Sub
    Private Sub ToolStripLabel1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.MouseLeave
        ToolStripLabel1.ForeColor = Color.LightGray
        Cursor = Cursors.Default
    End Sub
    Private Sub ToolStripLabel1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripLabel1.MouseUp
    End Sub


    '#########################################################################################################################
    'handle edit menu
    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
    End Sub

    '#########################################################################################################################
    'mouse hover for toolstripbutton
    Private Sub ToolStripButtonOptions_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonOptions.MouseHover, _
        ToolStripButtonAddExistingTask.MouseHover, ToolStripButtonClearTasks.MouseHover, ToolStripButtonEditTask.MouseHover, ToolStripButtonExit.MouseHover, ToolStripButtonMoveDown.MouseHover, ToolStripButtonMoveUp.MouseHover, ToolStripButtonNewTask.MouseHover, ToolStripButtonOpenTaskList.MouseHover, ToolStripButtonRefresh.MouseHover, ToolStripButtonRemoveTask.MouseHover, ToolStripButtonRestoreBackup.MouseHover, ToolStripButtonRunAllNow.MouseHover, ToolStripButtonRunTaskNow.MouseHover, ToolStripButtonSaveListAs.MouseHover, ToolStripButtonSaveTo.MouseHover, ToolStripButtonViewLog.MouseHover
        DirectCast(sender, ToolStripItem).ForeColor = Color.Black
    End Sub
    Private Sub ToolStripButtonOptions_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonOptions.MouseLeave, _
        ToolStripButtonAddExistingTask.MouseLeave, ToolStripButtonClearTasks.MouseLeave, ToolStripButtonEditTask.MouseLeave, ToolStripButtonExit.MouseLeave, ToolStripButtonMoveDown.MouseLeave, ToolStripButtonMoveUp.MouseLeave, ToolStripButtonNewTask.MouseLeave, ToolStripButtonOpenTaskList.MouseLeave, ToolStripButtonRefresh.MouseLeave, ToolStripButtonRemoveTask.MouseLeave, ToolStripButtonRestoreBackup.MouseLeave, ToolStripButtonRunAllNow.MouseLeave, ToolStripButtonRunTaskNow.MouseLeave, ToolStripButtonSaveListAs.MouseLeave, ToolStripButtonSaveTo.MouseLeave, ToolStripButtonViewLog.MouseLeave
        DirectCast(sender, ToolStripItem).ForeColor = Color.LightGray
    End Sub
    Private Sub OptionsToolStripMenuItem1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem1.MouseHover, EditToolStripMenuItem.MouseHover, FileToolStripMenuItem1.MouseHover, HelpToolStripMenuItem1.MouseHover
        DirectCast(sender, ToolStripItem).ForeColor = Color.Black
    End Sub
    Private Sub OptionsToolStripMenuItem1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem1.MouseLeave, EditToolStripMenuItem.MouseLeave, FileToolStripMenuItem1.MouseLeave, HelpToolStripMenuItem1.MouseLeave
        DirectCast(sender, ToolStripItem).ForeColor = Color.LightGray
    End Sub

    '#########################################################################################################################
    'call restore from recent lists
    Private Sub RestoreByHistoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreByHistoryToolStripMenuItem.Click
        RestoreByHistory()
    End Sub
    Private Sub ToolStripButtonRestoreByHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRestoreByHistory.Click
        RestoreByHistory()
    End Sub
    Private Sub ToolStripButtonRestoreByHistory_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonRestoreByHistory.MouseHover
        ToolStripButtonRestoreByHistory.ForeColor = Color.Black
    End Sub
    Private Sub ToolStripButtonRestoreByHistory_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonRestoreByHistory.MouseLeave
        ToolStripButtonRestoreByHistory.ForeColor = Color.LightGray
    End Sub

    '#########################################################################################################################
    'make sure that (if set), the FTP Server is accessible
    'it is done via this method so as to only have one reference in the code vs. two references if placed in the 
    'header of RestoreByHistory.
    Private Function CallFTPServerOptions(ByRef sFTPServer As String, ByRef sUsername As String, ByRef sPassword As String) As Boolean
        ' The three values are passed ByRef and are only replaced when the dialog returns OK with
        ' changed text. Returns False on Cancel or on any exception, and True otherwise, including
        ' for dialog results other than OK and Cancel.
        Dim sCheck As String
        Dim sNewValues As String
        Dim sNewInfo() As String
        Try
            Dim frm As New ftpoptions
            If (Trim(sFTPServer) = "") Then sFTPServer = "ftp://"
            frm.txtFTPServer.Text = sFTPServer
            frm.txtUsername.Text = sUsername
            ' A Nothing username throws here, which the Catch turns into a False return.
            If sUsername.ToUpper() = "ANONYMOUS" Then
                frm.txtPassword.Enabled = False
            Else
                frm.txtPassword.Enabled = True
            End If
            frm.txtPassword.Text = sPassword
            Dim resOptions As System.Windows.Forms.DialogResult = frm.ShowDialog()
            If resOptions = DialogResult.OK Then
                sCheck = sFTPServer & "*@!*" & sUsername & "*@!*" & sPassword
                sNewValues = frm.NewValues
                If sCheck = sNewValues Then
                Else
                    ' NewValues must hold at least three "*@!*"-separated parts, because indexes 0
                    ' to 2 are read.
                    sNewInfo = Split(sNewValues, "*@!*")
                    sFTPServer = sNewInfo(0)
                    sUsername = sNewInfo(1)
                    sPassword = sNewInfo(2)
                End If
            ElseIf resOptions = DialogResult.Cancel Then
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    '#########################################################################################################################
    'handles restoring files via the history of the file
    'make sure that we are passing in an arraylist from the treeview, which is generated by selecting 1) tasklist, 2) task, 3) folder, then 4) select dates.
    Private Sub RestoreByHistory()
        ' Restores from the dates picked for the first selected task. Each picked date adds its
        ' roots to a single restore window, and FTP roots may first be downloaded or need
        ' credentials.
        Dim arrData As New ArrayList
        'create instance of restore and let's go!
        Dim objRestore As restore
        Dim objHistoryDate As historydate
        objHistoryDate = New historydate
        objHistoryDate.Tag = System.Guid.NewGuid.ToString
        'first we need to display a form prompting for a calendar list
        If lvTasks.SelectedItems.Count() > 0 Then
            'makes no sense otherwise
            objHistoryDate.Width = HISTORY_WIDTH
            objHistoryDate.Height = HISTORY_HEIGHT
            'assign the selected task file to objHistoryDate so that we can retrieve history
            sTaskFile = lvTasks.SelectedItems.Item(0).SubItems(10).Text 'full path of the task file
            objHistoryDate.TaskFile = sTaskFile
            ' The date picker is modal. When nothing is selected in lvTasks, it is created but
            ' never shown.
            If objHistoryDate.ShowDialog() = DialogResult.OK Then

                If IsNothing(arrData) Then arrData = New ArrayList
                arrData.Clear()

                arrData = objHistoryDate.SelectedDates
                ' Leaves before any restore window opens when no dates were chosen.
                If arrData.Count <= 0 Then Exit Sub
                objRestore = New restore
                objRestore.Tag = System.Guid.NewGuid.ToString

                objRestore.Width = RESTORE_WIDTH
                objRestore.Height = RESTORE_HEIGHT
                ' The window is shown and its tree cleared before any roots are added, so nodes
                ' fill in while it is visible.
                objRestore.Show()
                objRestore.WindowState = FormWindowState.Normal
                objRestore.BringToFront()
                objRestore.TreeView1.Nodes.Clear()
                'arrData contains the filename and the directories at it's root that were "marked" for restoration
                'we need to develope the tree using the XML files as they record the history of the file
                'and it's directories.
                Dim sRestorePath As String
                sRestorePath = ""
                Dim sArrData As String 'splits between restore date and AT chr's e.g. (file path)#@$@#(lst of directories on w/ @!#)
                Dim arrKey() As String
                Dim bRenameFile As Boolean = True
                Dim bOverwriteFile As Boolean = False
                For Each sArrData In arrData
                    If sArrData <> "" Then
                        Dim arrRoots() As String 'splits between restore date and AT chr's e.g. (file path)#@$@#(lst of directories on w/ @!#)
                        Dim sFileRoot As String
                        ' Each entry has the form "root#@$@#dir1*@!*dir2". An entry without
                        ' "#@$@#" has no element 1 for the next Split.
                        arrRoots = Split(sArrData, "#@$@#") '0 = rootfile, 1 = rootsub's
                        sFileRoot = arrRoots(0)
                        arrKey = Split(arrRoots(1), "*@!*")
                        Dim sData As String 'holds each record of rootsubs to be evaluated and populated
                        For Each sData In arrKey
                            sData = Trim(sData)
                            If sData <> "" Then
                                Dim arrInitialDir() As String 'will contain initial directory options, i.e., lastbackup, first backup, etc.
                                arrInitialDir = Nothing
                                Dim sBkpType As String: sBkpType = "Incremental"
                                ' A part such as "path*INITIAL_DIR*LASTBACKUP*BACKUP_TYPE*Full"
                                ' yields the path "path" and the type "Full". Full, Incremental
                                ' and Differential are treated as "Compression", while "Copy" is
                                ' kept as is. A part without the marker stays "Incremental", and
                                ' neither local branch below handles that type.
                                If InStr(sData, "*INITIAL_DIR*") > 0 Then
                                    arrInitialDir = Split(sData, "*INITIAL_DIR*")
                                    'arrInitialDir(1) = FIRSTBACKUP|LASTBACKUP|CUSTOM
                                    sData = arrInitialDir(0) 'this is the original Dir that we want to restore from
                                    'manifest the restore from copy to compressed if bkp type is comp
                                    If InStr(arrInitialDir(1), "*BACKUP_TYPE*") <> 0 Then
                                        sBkpType = Split(arrInitialDir(1), "*BACKUP_TYPE*")(1)
                                        If sBkpType = "Full" Or sBkpType = "Incremental" Or sBkpType = "Differential" Then
                                            sBkpType = "Compression"
                                        End If
                                    End If
                                End If
                                ' Directory roots are added with their path as the node key. A
                                ' root already in the tree, for example because it was picked
                                ' under two dates, is skipped.
                                If objRestore.TreeView1.Nodes.ContainsKey(sData) Then
                                    Continue For
                                Else
                                    If InStr(sData.ToUpper, "FTP://") > 0 Then
                                        'file is on the FTP Server - we need to make sure the server is accessible
                                        Dim sConvertedFile As String: sConvertedFile = ""
                                        If sBkpType = "Copy" Then
                                            ' For Copy backups, credentials are asked for only
                                            ' when both server and username are still blank. Once
                                            ' they are set, they are reused for every later root
                                            ' in this window.
                                            If Trim(objRestore.FTPServer) = "" And Trim(objRestore.FTPUsername) = "" Then
                                                MsgBox("In order to restore data from the FTP Server, you must setup the FTP Server connection properties.", MsgBoxStyle.OkOnly, "ServerBackup")
                                                If CallFTPServerOptions(objRestore.FTPServer, objRestore.FTPUsername, objRestore.FTPPassword) = False Then Exit Sub
                                            End If
                                        Else
                                            ' For other types with no credentials yet,
                                            ' FTPCopyLocal supplies the credentials, the local
                                            ' restore folder and the rename or overwrite choice.
                                            ' If it is cancelled, these stay blank or at their
                                            ' defaults and processing goes on.
                                            If Trim(objRestore.FTPServer) = "" And Trim(objRestore.FTPUsername) = "" Then
                                                'start ftpcopy form to bring up the list of files to copy the file from 
                                                Dim objFTPCopyLocal As FTPCopyLocal
                                                objFTPCopyLocal = New FTPCopyLocal

                                                objFTPCopyLocal.SelectedFiles(0) = sData
                                                If objFTPCopyLocal.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                                                    sConvertedFile = objFTPCopyLocal.LocalFile
                                                    sRestorePath = objFTPCopyLocal.RestorePath
                                                    objRestore.FTPServer = objFTPCopyLocal.FTPServer
                                                    objRestore.FTPUsername = objFTPCopyLocal.FTPUsername
                                                    objRestore.FTPPassword = objFTPCopyLocal.FTPPassword
                                                    bRenameFile = objFTPCopyLocal.RenameFile
                                                    bOverwriteFile = objFTPCopyLocal.OverwriteFile
                                                End If
                                            ElseIf FTPConnectionSuccess(objRestore.FTPServer, objRestore.FTPUsername, objRestore.FTPPassword) = False Then
                                                MsgBox("Connection to FTP Server Failed! Check connection parameters or FTP Server user rights.", MsgBoxStyle.Critical, "ServerBackup")
                                                Exit Sub
                                            End If
                                            If FTPFileExists(sData, objRestore.FTPServer, objRestore.FTPUsername, objRestore.FTPPassword) Then
                                                Dim sTempPath As String = sRestorePath & "\"
                                                Dim sNewPath As String = sTempPath & Path.GetFileName(sData)
                                                If bRenameFile = True Then
                                                    'create new file name and copy contents to newly created file name
                                                    Dim sExt As String = IO.Path.GetExtension(sData)
                                                    If (sExt <> "") Then
                                                        ' The extension is stripped so that
                                                        ' CreateOutputFilename can build a new name and then
                                                        ' add sExt back.
                                                        sNewPath = sNewPath.Replace(sExt, "")
                                                    End If
                                                    sNewPath = sTempPath & CreateOutputFilename(sNewPath, sExt, "", True, False, "", "", "")
                                                ElseIf bOverwriteFile = True Then
                                                    'copy file with the same file name over the original file name
                                                    sNewPath = sTempPath & Path.GetFileName(sNewPath)
                                                End If
                                                ' The last argument is overwrite. With False, an
                                                ' existing target file raises an exception, which is
                                                ' why the rename branch supplies a fresh name. No
                                                ' progress dialog (showUI False): it cannot open here.
                                                My.Computer.Network.DownloadFile(sData, sNewPath, objRestore.FTPUsername, objRestore.FTPPassword, False, 36000000, bOverwriteFile) 'gives an hour to download 36,000,000 milliseconds
                                                sConvertedFile = sNewPath
                                            End If
                                        End If
                                        ' The existence test is repeated here to decide between a
                                        ' single file and a directory. It runs even when no
                                        ' download happened above.
                                        If FTPFileExists(sData, objRestore.FTPServer, objRestore.FTPUsername, objRestore.FTPPassword) Then
                                            'this is a single file - just add it to the restore tree
                                            objRestore.SelectedFile = sData
                                            If Not IsNothing(arrInitialDir) Then
                                                ' This re-reads the raw type, so Full, Incremental
                                                ' or Differential reach PopulateTreeView under their
                                                ' own names, not as "Compression".
                                                objRestore.InitialDir = arrInitialDir(1)
                                                If InStr(arrInitialDir(1), "*BACKUP_TYPE*") > 0 Then
                                                    sBkpType = Split(arrInitialDir(1), "*BACKUP_TYPE*")(1)
                                                End If
                                            End If
                                            ' Copy backups are read straight from the FTP path.
                                            ' Other types are read from the downloaded local copy
                                            ' in sConvertedFile.
                                            If sBkpType = "Copy" Then
                                                objRestore.PopulateTreeView(objRestore.SelectedFile, sBkpType)
                                            Else
                                                objRestore.PopulateTreeView(sConvertedFile, sBkpType)
                                            End If
                                        ElseIf FTPDirExists(sData, objRestore.FTPServer, objRestore.FTPUsername, objRestore.FTPPassword) Then
                                            Dim nNode As TreeNode
                                            nNode = objRestore.TreeView1.Nodes.Add(sData, sData)
                                            'pop the tview and add setting root at end.
                                            objRestore.SelectedFile = sData
                                            If Not IsNothing(arrInitialDir) Then
                                                objRestore.InitialDir = arrInitialDir(1)
                                                If InStr(arrInitialDir(1), "*BACKUP_TYPE*") > 0 Then
                                                    sBkpType = Split(arrInitialDir(1), "*BACKUP_TYPE*")(1)
                                                End If
                                            End If
                                            objRestore.PopulateTreeViewFTPDir(sData, nNode, nNode)
                                        End If
                                    Else
                                        If sBkpType = "Compression" Then
                                            'file is compressed
                                            'process as a file only
                                            objRestore.SelectedFile = sData
                                            If Not IsNothing(arrInitialDir) Then
                                                objRestore.InitialDir = arrInitialDir(1)
                                            End If
                                            objRestore.PopulateTreeView(sData, sBkpType)
                                        ElseIf sBkpType = "Copy" Then
                                            Dim sAttrib As String
                                            'file is local
                                            'Need to create nodes for each directory and file for the root
                                            sAttrib = System.IO.File.GetAttributes(sData).ToString
                                            If InStr(sAttrib.ToUpper, "Archive".ToUpper) > 0 OrElse InStr(sAttrib.ToUpper, "Directory".ToUpper) = 0 Then
                                                'process as a file
                                                objRestore.PopulateTreeViewOtherFileTypes(sData)
                                            ElseIf InStr(sAttrib.ToUpper, "Directory".ToUpper) > 0 Then
                                                'add the node
                                                'process as a directory
                                                objRestore.SelectedFile = sData
                                                Dim nNode As TreeNode
                                                nNode = objRestore.TreeView1.Nodes.Add(sData, sData) 'pop the tview and add setting root at end.
                                                If Not IsNothing(arrInitialDir) Then
                                                    ' The tag keeps the FIRSTBACKUP, LASTBACKUP or
                                                    ' CUSTOM choice on the root node itself, in addition
                                                    ' to InitialDir.
                                                    nNode.Tag = arrInitialDir(1)
                                                    objRestore.InitialDir = arrInitialDir(1)
                                                End If
                                                objRestore.PopulateTreeViewDir(sData, nNode, nNode)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' A 550 reply (ActionNotTakenFileUnavailable), or no reply at all, counts as missing.
    ''' Success, or any other error reply, returns True. The server and name arguments are not used;
    ''' only the URI and the credentials are.
    ''' </summary>
    Private Function FTPFileExists(ByVal fileUri As String, ByVal sFTPServerName As String, ByVal sFTPUsername As String, ByVal sFTPPassword As String) As Boolean
        'Create FTP Request.
        Try
            Dim request As System.Net.FtpWebRequest = System.Net.FtpWebRequest.Create(fileUri)
            request.Credentials = New System.Net.NetworkCredential(sFTPUsername, sFTPPassword)
            ' Asked by its time (MDTM), not its size: a server in ASCII mode refuses SIZE.
            request.Method = System.Net.WebRequestMethods.Ftp.GetDateTimestamp

            'Get the FTP Server's Response.
            Dim response As System.Net.FtpWebResponse = request.GetResponse()
            response.Close()
        Catch ex As System.Net.WebException
            Dim response As System.Net.FtpWebResponse = ex.Response
            If response Is Nothing Then Return False

            'Check if an Error was returned.
            If System.Net.FtpStatusCode.ActionNotTakenFileUnavailable = response.StatusCode Then
                'A file was not found since a error was returned.
                Return False
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The same rule applies as in FTPFileExists: a directory listing that fails with 550 means
    ''' absent, as does a failure with no reply at all; anything else means present.
    ''' </summary>
    Private Function FTPDirExists(ByVal sDir As String, ByVal sFTPServerName As String, ByVal sFTPUsername As String, ByVal sFTPPassword As String) As Boolean
        'another way to test the dir is by trying to create it - then bomb out if it already exists and just verify we are creating the "chk" dir
        'Create FTP Request.
        Try
            Dim request As System.Net.FtpWebRequest = System.Net.FtpWebRequest.Create(sDir)
            request.Credentials = New System.Net.NetworkCredential(sFTPUsername, sFTPPassword)
            request.Method = System.Net.WebRequestMethods.Ftp.ListDirectory

            'Get the FTP Server's Response.
            Dim response As System.Net.FtpWebResponse = request.GetResponse()

            'open stream
            Dim responseStream As Stream = response.GetResponseStream()

            'close
            responseStream.Close()
            response.Close()
        Catch ex As System.Net.WebException
            Dim response As System.Net.FtpWebResponse = ex.Response
            If response Is Nothing Then Return False

            'Check if an Error was returned.
            If System.Net.FtpStatusCode.ActionNotTakenFileUnavailable = response.StatusCode Then
                'A file was not found since a error was returned.
                response.Close()
                Return False
            End If
            response.Close()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' This reads the form-level sTaskFile, so RestoreByHistory must have set it first. The
    ''' matching is by substring, and a later matching line overwrites an earlier one. On any error,
    ''' the ByRef values keep whatever they already held.
    ''' </summary>
    Private Sub GetTaskFTPOptions(ByRef sFTPServerName As String, _
    ByRef sFTPUsername As String, _
    ByRef sFTPPassword As String)
        Try
            Dim srTaskFile As StreamReader
            Dim sTaskLine As String
            sTaskLine = ""
            ' The task file is read as UTF-8.
            srTaskFile = New StreamReader(sTaskFile, System.Text.Encoding.UTF8)
            'read the FTP settings of the task file
            Do
                sTaskLine = srTaskFile.ReadLine
                If InStr(sTaskLine, "FTPServer=") > 0 Then
                    sFTPServerName = sTaskLine.Replace("FTPServer=", "")
                End If
                If InStr(sTaskLine, "Username=") > 0 Then
                    sFTPUsername = sTaskLine.Replace("Username=", "")
                End If
                If InStr(sTaskLine, "Password=") > 0 Then
                    sFTPPassword = sTaskLine.Replace("Password=", "")
                End If
            Loop Until srTaskFile.EndOfStream
            srTaskFile.Close()
            srTaskFile.Dispose()
            srTaskFile = Nothing
        Catch ex As Exception
        End Try
    End Sub

    '#########################################################################################################################
    'handle call 2stepbackup wizard
    Private Sub ToolStripButton2StepBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2StepBackup.Click
        'call 2step backup
        ShowWizard()
    End Sub
    Private Sub ToolStripButton2StepBackup_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2StepBackup.MouseHover
        ToolStripButton2StepBackup.ForeColor = Color.Black
    End Sub
    Private Sub ToolStripButton2StepBackup_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2StepBackup.MouseLeave
        ToolStripButton2StepBackup.ForeColor = Color.LightGray
    End Sub
    Private Sub StepBackupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StepBackupToolStripMenuItem.Click
        ShowWizard()
    End Sub
    ''' <summary>
    ''' The wizard is modal, so the main window waits until it closes.
    ''' </summary>
    Private Sub ShowWizard()
        Dim objFrm As New _2StepBackupWizard
        objFrm.ShowDialog()
    End Sub
    Private Sub TimerCheck30DayTrial_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCheck30DayTrial.Tick
        Check30DayTrialPeriod(False)
    End Sub

    ''' <summary>
    ''' A licence key is valid when its decrypted text, less this machine's "CpuId-" prefix, stands
    ''' in LKEY. Otherwise the trial runs from the date kept under SBIDPath (written at the first
    ''' start): the notice stays on and, at start, the trial warning while ShowTrialForm. After 30
    ''' days the register dialog opens and the program ends when it is still not registered.
    ''' </summary>
    Private Sub Check30DayTrialPeriod(ByVal bAtStartup As Boolean)
        Try
            Dim sLkeyFile As String = ReadLicenceKey()
            If sLkeyFile.Length > 30 Then
                Dim enc As New Security
                Dim sDecLkey As String = enc.DecryptString(sLkeyFile).Replace(CpuId & "-", "")
                If sDecLkey.Length > 30 AndAlso InStr(LKEY, sDecLkey) > 0 Then IsAppRegistered = True
            End If
        Catch ex As Exception
        End Try
        If IsAppRegistered Then
            SBIDVal = "REGISTERED"
            bShowRegisterAlert = False
            ToolStripTxtNotRegistered.Visible = False
            Exit Sub
        End If

        ' A trial start that cannot be read counts as expired.
        Dim iTrialDays As Long = 31
        Try
            Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(SBIDPath)
            If IsNothing(regKey.GetValue("")) Then regKey.SetValue("", SBIDVal)
            SBIDVal = CStr(regKey.GetValue(""))
            regKey.Close()
            iTrialDays = DateDiff(DateInterval.Day, CDate(SBIDVal), Now)
        Catch ex As Exception
        End Try

        bShowRegisterAlert = True
        ToolStripTxtNotRegistered.Visible = True
        If iTrialDays > 30 Then
            MsgBox("The 30 day trial period of " & PROGRAM_NAME & " has expired. Please register.", MsgBoxStyle.Exclamation, PROGRAM_NAME)
            Dim frm As New register()
            frm.ShowDialog()
            If Not IsAppRegistered Then
                ExitAppClicked = True
                Application.Exit()
            End If
        ElseIf bAtStartup AndAlso ShowTrialForm() Then
            Dim frm As New trialwarning()
            frm.Show()
        End If
    End Sub

    '#########################################################################################################################
    'handle Help document call(s)
    Private Sub HowDoIToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HowDoIToolStripMenuItem1.Click
        ShowHelp()
    End Sub
    Private Sub ToolStripButtonHowTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonHowTo.Click
        ShowHelp()
    End Sub
    Private Sub ShowHelp()
        'call help
        Try
            ' The relative name is resolved against the current working directory, not necessarily
            ' the program folder. A failure is shown to the user.
            Process.Start("ServerBackup.chm")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ServerBackup")
        End Try
    End Sub

    '#########################################################################################################################
    'listwatcher stuff
    '#########################################################################################################################
    Private Sub ReloadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReloadToolStripMenuItem.Click
        ReloadXMLData()
    End Sub
    Private Sub ReloadXMLData()
        Dim nSelectedIndex As Integer 'holds selected index of lvTasks.listviewitems
        Try
            ' A result of -1 means no task is selected, and then the watch list is left as it is.
            nSelectedIndex = GetTasksLastSelectedItem()
            If nSelectedIndex > -1 Then 'there must be at least one item selected in order for us to use it for this listview
                Dim sGUID As String 'holds the guid task id which == the name of the xml file and the listview and the name of the listview collection in frmmain
                Dim sBkType As String 'holds the backup type for the task, full|incremental|differential|copy
                ' This local sTaskFile hides the form field of the same name, so reloading never
                ' changes the field that GetTaskFTPOptions reads.
                Dim sTaskFile As String 'holds the path to the selected task
                Dim sXMLFile As String 'holds the xml dir path to the xml record file which contains the trans history of the file.
                Dim nTaskDirCount As Long 'holds the count of trans recs in the file that is associated with the nth task.
                Dim objListView As ListView 'holds the listview control associated with the file being searched
                'declare the listwatch obj
                Dim objListWatch As ListWatch
                'now assign these variable with the values in the selected index, so that we can examine the associated xmlfile
                sTaskFile = Trim(lvTasks.Items(nSelectedIndex).SubItems(10).Text)
                ' The column layout of lvTasks must match: 10 holds the task file, 40 the GUID and
                ' 6 the backup type.
                sGUID = Trim(lvTasks.Items(nSelectedIndex).SubItems(40).Text)
                sBkType = Trim(lvTasks.Items(nSelectedIndex).SubItems(6).Text)
                ' Example: XMLDirPath "C:\x" with GUID "1a2b" gives "C:\x\1A2B.xml". The GUID is
                ' upper-cased in both the file name and the listview name.
                sXMLFile = XMLDirPath & "\" & sGUID.ToUpper & ".xml"
                'run function to get the count of transaction records that are associate with the selected task
                Dim objXMLData As XMLData.XMLData = New XMLData.XMLData(XMLDirPath)
                nTaskDirCount = objXMLData.XMLDataCount(sXMLFile)
                'once the sXMLFile is built, we now need to access the associated listviewitem in SplitContainer1.Panel2.Controls.lv + guid
                objListView = SplitContainer1.Panel2.Controls.Item("lv" & sGUID.ToUpper())
                'ok, we now have a listview to return the data to, so let's look at ListWatch
                objListWatch = New ListWatch(sGUID, sXMLFile, objListView, ToolStripProgressBar1, ToolStripStatusLabelCountItems, sBkType)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The change list in front in the lower panel: the selected task's lv<GUID> (ListWatch brings
    ''' it forward) or lvWatcher.
    ''' </summary>
    Private ReadOnly Property lvWatcherShown() As ListView
        Get
            Return SplitContainer1.Panel2.Controls(0)
        End Get
    End Property
    Private Sub ClearToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearToolStripMenuItem.Click
        lvWatcherShown.Items.Clear()
    End Sub
    Friend Sub lvWatcher_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvWatcher.ColumnClick
        ' Get the new sorting column.
        Dim new_sorting_column As ColumnHeader = lvWatcherShown.Columns(e.Column)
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
                    ' A "\/ " prefix marks descending order, so a second click on the same column
                    ' sorts ascending again.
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
        If sort_order = SortOrder.Descending Then
            ' The markers are three characters long, but only two are stripped above. Trim removes
            ' the leftover space. For example, "/\ Name" becomes " Name", which becomes "\/ Name".
            m_SortingColumn.Text = "\/ " & Trim(m_SortingColumn.Text)
        Else
            m_SortingColumn.Text = "/\ " & Trim(m_SortingColumn.Text)
        End If

        ' Create a comparer.
        lvWatcherShown.ListViewItemSorter = New clsListviewSorter(e.Column, sort_order)

        ' Sort.
        lvWatcherShown.Sort()
    End Sub

    '#########################################################################################################################
    'look to resize events
    Private Sub Form1_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Try
        Catch ex As Exception
        End Try
    End Sub
    Private Sub FormResize()
        Try
            ' Minimizing hides the form completely rather than leaving it on the taskbar.
            If Me.WindowState = FormWindowState.Minimized Then Me.Hide() : Exit Sub
            ' The form is held at a minimum of 1000×600. At a width of 1200, the split container
            ' becomes 1195 wide and both lists 1180.
            If Me.Width < 1000 Then Me.Width = 1000
            If Me.Height < 600 Then Me.Height = 600
            SplitContainer1.Width = Me.Width - 5
            SplitContainer1.Height = Me.Height - 120
            lvWatcher.Width = Me.Width - 20
            lvWatcher.Height = SplitContainer1.Panel2.Height - 20
            lvTasks.Width = Me.Width - 20
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ExportToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToFileToolStripMenuItem.Click
        Export2File()
    End Sub
    Private Sub Export2File()
        Try
            ' With nothing to export, no dialog is shown.
            If lvWatcherShown.Items.Count() <= 0 Then Exit Sub
            SaveFileDialogExport2File.Title = "Export To File"
            SaveFileDialogExport2File.Filter = "Txt files (*.txt)|*.txt|Rtf files (*.rtf)|*.rtf|Doc files (*.doc)|*.doc|Xls files (*.xls)|*.xls"
            'In the "Txt files (*.txt)|*.txt" string before the | is the text description that is shown in the Save As Type dropdown list,
            '    after the | is the file extension for the text file.
            SaveFileDialogExport2File.FilterIndex = 1
            ' AddExtension is off because the extension is chosen from FilterIndex below,
            ' replacing whatever the user typed. For example, "C:\out\log.csv" with index 2
            ' becomes "C:\out\log.rtf".
            SaveFileDialogExport2File.AddExtension = False
            If SaveFileDialogExport2File.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                'capture path
                Dim sFilePath As String
                sFilePath = Path.GetDirectoryName(SaveFileDialogExport2File.FileName) & "\" & Path.GetFileNameWithoutExtension(SaveFileDialogExport2File.FileName)
                Select Case SaveFileDialogExport2File.FilterIndex
                    Case 1
                        sFilePath &= ".txt"
                    Case 2
                        sFilePath &= ".rtf"
                    Case 3
                        sFilePath &= ".doc"
                    Case 4
                        sFilePath &= ".xls"
                End Select
                'call function to create file depending upon type
                ExportFile(sFilePath)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ExportFile(ByVal sFile As String)
        Try
            Dim sw As StreamWriter
            ' Any existing file is overwritten, and the text is written as UTF-8. Every format
            ' gets the same plain-text lines, whatever the extension.
            sw = New StreamWriter(sFile, False, System.Text.Encoding.UTF8)
            Dim sLine As String
            sLine = ""
            For Each lvw As ListViewItem In lvWatcherShown.Items
                'Reset the sline value to reflect each item in the loop
                sLine = (lvw.Index + 1) & "." & Trim(lvw.Text)
                'Capture grid values
                sLine += "  ---  " & lvw.SubItems(1).Text
                sLine += "  ---  " & lvw.SubItems(2).Text
                sLine += "  ---  " & lvw.SubItems(3).Text
                sLine += "  ---  " & lvw.SubItems(4).Text
                sLine += "  ---  " & lvw.SubItems(5).Text
                sw.WriteLine(sLine)
            Next
            sw.Close()
            sw = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ServerBackup")
        End Try
    End Sub

    '#########################################################################################################################
    'task list menu and toolbar
    Private Sub OpenTaskListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenTaskListToolStripMenuItem.Click, ToolStripButtonOpenTaskList.Click
        OpenTaskList()
    End Sub
    Private Sub SaveToToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToToolStripMenuItem1.Click, ToolStripButtonSaveTo.Click
        SaveTaskList(False)
    End Sub
    Private Sub SaveListAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveListAsToolStripMenuItem.Click, ToolStripButtonSaveListAs.Click
        SaveTaskList(True)
    End Sub
    Private Sub RefreshToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshToolStripMenuItem.Click, ToolStripButtonRefresh.Click
        ReloadTasksListView()
    End Sub
    Private Sub RemoveTaskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveTaskToolStripMenuItem.Click, ToolStripButtonRemoveTask.Click
        RemoveSelectedTask()
    End Sub

    ''' <summary>
    ''' Removes the first selected task with its schedules, its change monitor and its monitor list.
    ''' </summary>
    Private Sub RemoveSelectedTask()
        Try
            If lvTasks.SelectedItems.Count <= 0 Then Exit Sub
            Dim sRowGUID As String = lvTasks.SelectedItems(0).SubItems(COL_GUID_NUM).Text
            Call objSchedules.RemoveAtFirstDimension(sRowGUID)
            lvTasks.SelectedItems(0).Remove()
            For Each li As ListViewItem In lvTasks.Items
                If li.Index Mod 2 Then
                    li.BackColor = Color.LightGray
                Else
                    li.BackColor = Color.White
                End If
            Next
            ArrayAutoWatch.Remove(sRowGUID.ToUpper)
            SplitContainer1.Panel2.Controls.RemoveByKey("lv" & sRowGUID.ToUpper)
            StatusStrip1.Items(0).Text = ""
            ToolStripStatusLabelCountItems.Text = ""
        Catch ex As Exception
        End Try
    End Sub

    '#########################################################################################################################
    'run, restore and view the log of tasks
    Private Sub RunTaskNowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunTaskNowToolStripMenuItem.Click, ToolStripButtonRunTaskNow.Click
        'a failed run reloads the list and empties the selection, so the indices are taken first
        Dim arIndices(lvTasks.SelectedIndices.Count - 1) As Integer
        lvTasks.SelectedIndices.CopyTo(arIndices, 0)
        For Each iIndex As Integer In arIndices
            RunBackupTask(iIndex)
        Next
    End Sub
    Private Sub RunAllNowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunAllNowToolStripMenuItem.Click, ToolStripButtonRunAllNow.Click
        Try
            If lvTasks.Items.Count <= 0 Then Exit Sub
            RUN_ADDED_TASKS_CLICKED = True
            If IsNothing(startBackup) Then
                startBackup = New backupexecution
                startBackup.Width = BACKUP_PROCESS_WIDTH
                startBackup.Height = BACKUP_PROCESS_HEIGHT
                startBackup.Show()
            Else
                startBackup.RunAllBackups()
            End If
            BackupProcessToolStripMenuItem.Enabled = True
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RestoreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreToolStripMenuItem.Click, ToolStripButtonRestoreBackup.Click
        Try
            Dim objRestore As New restore
            objRestore.Tag = System.Guid.NewGuid.ToString
            objRestore.Width = RESTORE_WIDTH
            objRestore.Height = RESTORE_HEIGHT
            'the last backup file of the selected task
            If lvTasks.SelectedItems.Count > 0 Then objRestore.SelectedFile = lvTasks.SelectedItems(0).SubItems(44).Text
            objRestore.Show()
            objRestore.BringToFront()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ViewLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLogToolStripMenuItem.Click, ToolStripButtonViewLog.Click
        Try
            If lvTasks.SelectedItems.Count <= 0 Then Exit Sub
            'the newest log of the task: <log folder>\<task name>_<start>.log
            Dim sLogFile As String = ""
            Dim sLogDir As String = lvTasks.SelectedItems(0).SubItems(26).Text
            If IO.Directory.Exists(sLogDir) Then
                For Each sFile As String In IO.Directory.GetFiles(sLogDir, lvTasks.SelectedItems(0).SubItems(1).Text & "_*.log")
                    If sLogFile = "" OrElse IO.File.GetLastWriteTime(sFile) > IO.File.GetLastWriteTime(sLogFile) Then sLogFile = sFile
                Next
            End If
            Dim loginfo As New loginfo
            loginfo.Width = LOG_INFO_WIDTH
            loginfo.Height = LOG_INFO_HEIGHT
            loginfo.SelectedFile = sLogFile
            loginfo.Show()
            loginfo.BringToFront()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub lvTasks_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvTasks.DragOver
        Try
            ' DragDrop reads the list cached here.
            objDragDropData = e.Data.GetData(DataFormats.FileDrop)
        Catch ex As Exception
        End Try
    End Sub

    '#########################################################################################################################
    'tray icon menu
    Private Sub BackupProcessToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupProcessToolStripMenuItem.Click
        If IsNothing(startBackup) Then Exit Sub
        startBackup.Show()
        startBackup.WindowState = FormWindowState.Normal
        startBackup.BringToFront()
    End Sub
    Private Sub ShowAllToolStripMenuItemShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowAllToolStripMenuItemShowAll.Click
        For Each frm As Form In New ArrayList(Application.OpenForms)
            If Not frm Is Me Then frm.Show()
        Next
    End Sub
    Private Sub ToolStripMenuItemHideAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHideAll.Click
        For Each frm As Form In New ArrayList(Application.OpenForms)
            If Not frm Is Me Then frm.Hide()
        Next
    End Sub
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Try
            ' One item a visible window, named after its text as RemoveFormFromContextMenu expects.
            OpenedFormsToolStripMenuItem.DropDownItems.Clear()
            For Each frm As Form In Application.OpenForms
                If frm.Visible Then
                    Dim item As ToolStripItem = OpenedFormsToolStripMenuItem.DropDownItems.Add(frm.Text)
                    item.Name = frm.Text
                    item.Tag = frm
                    AddHandler item.Click, AddressOf OpenedFormsItem_Click
                End If
            Next
            BackupProcessToolStripMenuItem.Enabled = Not IsNothing(startBackup)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub OpenedFormsItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As Form = DirectCast(DirectCast(sender, ToolStripItem).Tag, Form)
        frm.Show()
        frm.WindowState = FormWindowState.Normal
        frm.BringToFront()
    End Sub

    '#########################################################################################################################
    'timers and help menu
    Private Sub TimerDelLogFiles_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerDelLogFiles.Tick
        AutoDeleteLogFiles()
    End Sub
    Private Sub TimerRegisterAlert_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRegisterAlert.Tick
        ' The not registered notice flashes while the program is not registered.
        If Not bShowRegisterAlert Then Exit Sub
        If ToolStripTxtNotRegistered.ForeColor = Color.Red Then
            ToolStripTxtNotRegistered.ForeColor = Color.White
        Else
            ToolStripTxtNotRegistered.ForeColor = Color.Red
        End If
    End Sub
    Private Sub TimerReloadTasks_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerReloadTasks.Tick
        ' Next Run and Status are refreshed only while no backup runs, and not while the last run
        ' set a retry: a reload works a failed task's retry out again from the current minute, so
        ' the retry would never come.
        If Not IsBackupRunning AndAlso RunningTasks.Count = 0 AndAlso Not Retry Then ReloadTasksListView()
    End Sub
    Private Sub HelpToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem1.Click
        HelpToolStripMenuItem1.ShowDropDown()
    End Sub

End Class
