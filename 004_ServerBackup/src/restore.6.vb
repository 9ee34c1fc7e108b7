' Restores one item picked in the form's tree, choosing a route from what the root node's text
' names: an FTP location, a zip archive, a folder or a plain file. RestoreSelected runs that route
' and always finishes through ResetUI and the status label, unless a branch exits early. Zip
' extraction leaves each entry's overwrite decision to zip_ExtractProgress, which reads the option
' buttons; CopyDirectory applies the same options to folder copies. In rename mode, files are
' extracted to the temp folder and queued in arItems2Rename, and MoveAndRenameNewFiles then moves
' them beside the existing files under new names. iFolderFilesCnt must be set before
' SetCopyDirectoryProgressInit, and ResetUI closes and drops objlog, so logging must happen before
' it.
Imports System.IO.File
Imports Ionic.Zip
Imports Ionic
Imports System.Threading
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System
Imports System.IO.Compression

Partial Public Class restore
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The root node's Text is the backup source, and its Tag may hold "*BACKUP_TYPE*" followed by
    ''' the type. A file source whose type is "Copy" is copied as is; any other file source is
    ''' opened as a zip archive.
    ''' </summary>
    Private Sub RestoreSelected()
        Dim sNodeText As String = FindRootNode(selectedNode).Text
        Dim folder2Restore As String = ""
        Dim sRestoreDir As String = Trim(txtRestoreDir.Text)
        Dim sItemPassword As String = ""
        Dim bSuccess As Boolean = False
        Dim errorMsg As String = ""
        Dim strProperty As String = FindRootNode(selectedNode).Tag
        Dim strBackupType As String = ""

        ' Split keeps the text after the first marker, so a Tag of "x*BACKUP_TYPE*Copy" gives
        ' "Copy". Without the marker the type stays empty, which counts as not "Copy".
        If InStr(strProperty, "*BACKUP_TYPE*") > 0 Then
            strBackupType = Split(strProperty, "*BACKUP_TYPE*")(1)
        End If

        Try
            bButtonRestoreSelectedPressed = False

            If (InStr(sNodeText.ToUpper, "FTP://") > 0) Then
                ' FTP-to-FTP is not handled. Exit Sub returns before the ResetUI call and the
                ' status update at the end.
                If rbRestore2FTP.Checked Then
                    Exit Sub
                End If

                ' Counts the files, disables the controls and sizes the bar from that count,
                ' downloads the selected node's full path, then fills the bar.
                If FTPConnectionSuccess(sFTPServer, sUsername, sPassword) Then
                    iFolderFilesCnt = CalcFTPFiles2Copy(sNodeText)
                    InvokeMethod(New MethodInvoker(AddressOf DisableControls), True)
                    InvokeMethod(New MethodInvoker(AddressOf SetCopyDirectoryProgressInit), True)
                    folder2Restore = selectedNode.FullPath
                    DownloadFTPSingleFile(folder2Restore, sRestoreDir)
                    InvokeMethod(New MethodInvoker(AddressOf SetProgressMax), True)
                    ' Resetting the shared counter keeps the next progress setup from starting at
                    ' a leftover total.
                    iFolderFilesCnt = 0
                    InvokeMethod(New MethodInvoker(AddressOf LabelPercentSetValue), True)
                Else
                    MsgBox("FTP Connection error!", MsgBoxStyle.OkOnly, "ServerBackup")
                    ' A non-empty errorMsg makes the final label read "Operation failed!".
                    errorMsg = "FTP Connection error!"
                End If
            ElseIf (System.IO.File.Exists(sNodeText)) And (strBackupType <> "Copy") Then
                ' The Using disposes the archive on every way out, including the Exit Sub below.
                Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(sNodeText)

                    zip.Password = Trim(txtPassword.Text)
                    If Not System.IO.Directory.Exists(sRestoreDir) Then
                        System.IO.Directory.CreateDirectory(sRestoreDir)
                    End If
                    SetControlPropertyValue(ProgressBar1, "Minimum", 0)
                    SetControlPropertyValue(ProgressBar1, "Value", 0)

                    ' The selected node's Tag holds the entry name inside the archive. A Tag
                    ' containing "*INITIAL_DIR*" sends the whole archive to RestoreAll instead,
                    ' with the Tag appended to the archive path.
                    folder2Restore = selectedNode.Tag
                    If InStr(folder2Restore, "*INITIAL_DIR*") > 0 Then
                        If RestoreAll(sNodeText & folder2Restore, sRestoreDir, True) Then
                            InvokeMethod(New MethodInvoker(AddressOf ResetUI), True)
                            SetControlPropertyValue(lbInfo, "Text", "Operation finished successfully!")
                        End If
                        ' Returning here keeps the single-item extraction below from running after
                        ' RestoreAll.
                        Exit Sub
                    End If

                    ' bExtractSingleItem stops zip_ExtractProgress from doing its own rename
                    ' handling, because this loop queues rename items itself. The bar is sized for
                    ' one entry, and PerformStep and ProgressPerformStep stop at the maximum.
                    bExtractSingleItem = True
                    totalEntriesToProcess = 1
                    SetProgressBarMax(1)
                    ' Each Extract call below raises zip_ExtractProgress, where overwrite choices
                    ' are made and progress is stepped.
                    AddHandler zip.ExtractProgress, AddressOf zip_ExtractProgress

                    Dim ext As String = System.IO.Path.GetExtension(folder2Restore)
                    ' A name with no extension is taken as a folder. Zip folder entries end in
                    ' "/", so "docs" becomes "docs/". That matches the folder entry itself and
                    ' also serves as the prefix for its contents.
                    If Trim(ext) = "" Then
                        folder2Restore = folder2Restore & "/"
                    End If
                    For Each e As ZipEntry In zip
                        If (e.FileName = folder2Restore) Then
                            ' zip_ExtractProgress and MoveAndRenameNewFiles build destination
                            ' paths from sCurExtractDir, so it has to be set before each Extract.
                            sCurExtractDir = sRestoreDir
                            ' With rename selected, the existing file is kept. The entry goes to
                            ' the temp folder and "tempdir*@!*entryname" is queued once for
                            ' MoveAndRenameNewFiles, which moves it beside the existing file under
                            ' a new name.
                            If rbRenameNewFiles.Checked AndAlso System.IO.File.Exists(sCurExtractDir & "\" & e.FileName) Then
                                Dim sTempDir As String = My.Computer.FileSystem.SpecialDirectories.Temp
                                ' If a file of that name is already in the temp folder,
                                ' DoNotOverwrite leaves it as it is.
                                e.Extract(sTempDir, ExtractExistingFileAction.DoNotOverwrite)
                                If Not arItems2Rename.Contains(sTempDir & "*@!*" & e.FileName) Then
                                    arItems2Rename.Add(sTempDir & "*@!*" & e.FileName)
                                End If
                            Else
                                ' Reassigning sRestoreDir to the temp folder also changes the
                                ' target for every later entry in this loop.
                                If rbRestore2FTP.Checked Then
                                    sRestoreDir = My.Computer.FileSystem.SpecialDirectories.Temp
                                End If
                                ' InvokeExtractProgressEvent makes DotNetZip raise the progress
                                ' event when the target file exists. zip_ExtractProgress then
                                ' chooses overwrite or keep by setting the entry's
                                ' ExtractExistingFile.
                                e.Extract(sRestoreDir, ExtractExistingFileAction.InvokeExtractProgressEvent)
                            End If
                        ElseIf ((folder2Restore.EndsWith("/")) And (e.FileName <> folder2Restore)) Then
                            ' The entry name must begin with the folder text.
                            If e.FileName.StartsWith(folder2Restore) Then
                                ' With the folder "docs/", the entry "docs/sub/a.txt" passes the
                                ' prefix test and lands under restoreDir\docs\sub. The entry
                                ' "docsx/a.txt" fails, because the slash is part of the prefix.
                                If rbRestore2FTP.Checked Then
                                    sRestoreDir = My.Computer.FileSystem.SpecialDirectories.Temp
                                    sCurExtractDir = sRestoreDir
                                Else
                                    sCurExtractDir = sRestoreDir
                                End If
                                ' The entry name already carries its folders.
                                e.Extract(sRestoreDir, ExtractExistingFileAction.InvokeExtractProgressEvent)
                            End If
                        End If
                    Next
                    ' Clearing the flag lets later whole-archive runs do their rename handling in
                    ' zip_ExtractProgress again.
                    bExtractSingleItem = False
                    ' Queued items are moved only after every entry is extracted, because each one
                    ' needs its temp copy in place first.
                    If arItems2Rename.Count > 0 Then
                        MoveAndRenameNewFiles()
                    End If
                End Using
            ElseIf (System.IO.Directory.Exists(sNodeText)) Then
                ' CalcFiles2Copy adds to iFolderFilesCnt rather than starting from zero. That is
                ' why the counter is set back to 0 after each operation.
                iFolderFilesCnt = CalcFiles2Copy(sNodeText)
                InvokeMethod(New MethodInvoker(AddressOf DisableControls), True)
                InvokeMethod(New MethodInvoker(AddressOf SetCopyDirectoryProgressInit), True)
                ' The copy starts from the selected node's full tree path, not from the root text
                ' tested above.
                folder2Restore = selectedNode.FullPath
                CopyDirectory(folder2Restore, sRestoreDir)
                InvokeMethod(New MethodInvoker(AddressOf SetProgressMax), True)
                iFolderFilesCnt = 0
                InvokeMethod(New MethodInvoker(AddressOf LabelPercentSetValue), True)
            ElseIf (System.IO.File.Exists(sNodeText)) Then
                iFolderFilesCnt = 1
                InvokeMethod(New MethodInvoker(AddressOf DisableControls), True)
                InvokeMethod(New MethodInvoker(AddressOf SetCopyDirectoryProgressInit), True)
                CopyUncompressedFile(sNodeText, sRestoreDir)
                InvokeMethod(New MethodInvoker(AddressOf SetProgressMax), True)
                iFolderFilesCnt = 0
            End If

        Catch exc As Exception
            ' Failures from every branch end here, including those CopyDirectory rethrows. objlog
            ' is checked for Nothing because ResetUI sets it to Nothing.
            errorMsg = String.Format("There's been a problem extracting that zip file.  {0}", exc.Message)
            SetControlPropertyValue(lbInfo, "Text", "Operation failed!")
            If Not IsNothing(objlog) Then
                objlog.Write2LogFile("Error: " & errorMsg)
            End If
            System.Windows.Forms.MessageBox.Show(errorMsg, _
                        "Error Extracting", _
                        System.Windows.Forms.MessageBoxButtons.OK, _
                        System.Windows.Forms.MessageBoxIcon.Exclamation, _
                                MessageBoxDefaultButton.Button1)
        End Try
        ' ResetUI runs after both success and failure. It closes the log, so nothing after this
        ' point writes to objlog.
        InvokeMethod(New MethodInvoker(AddressOf ResetUI), True)

        ' The outcome depends only on errorMsg, which is set by the FTP connection failure and by
        ' the Catch.
        If errorMsg = "" Then
            SetControlPropertyValue(lbInfo, "Text", "Operation finished successfully!")
        Else
            SetControlPropertyValue(lbInfo, "Text", "Operation failed!")
        End If
    End Sub

    ''' <summary>
    ''' Sets the bar's maximum from iFolderFilesCnt, so callers must set that count first.
    ''' ProgressBar exceptions, such as one caused by a negative count, are swallowed.
    ''' </summary>
    Private Sub SetCopyDirectoryProgressInit()
        Try
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = iFolderFilesCnt
            ProgressBar1.Value = 0
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Steps the bar by one but never past Maximum. Callers can therefore step more often than the
    ''' count they set, as CopyDirectory does for folders.
    ''' </summary>
    Private Sub ProgressPerformStep()
        Try
            If ProgressBar1.Value < ProgressBar1.Maximum Then
                ProgressBar1.Value += 1
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the bar when an operation ends, which covers files that were skipped and never
    ''' stepped.
    ''' </summary>
    Private Sub SetProgressMax()
        Try
            ProgressBar1.Value = ProgressBar1.Maximum
        Catch ex As Exception
        End Try
    End Sub

    'Sub that will copy a directory from one location to another
    'sourcePath = original location of the files
    'destPath = new location of the files
    Private Sub CopyDirectory(ByVal sourcePath As String, ByVal destPath As String)
        ' Copies sourcePath into destPath using the selected overwrite option, then recurses into
        ' each subfolder. The target folder is created first, so every level of the recursion
        ' creates its own target.
        Try
            Dim fileName As String = ""
            Dim fullFileName As String = ""
            Dim sourceFile As FileInfo
            Dim destFile As String = ""
            Dim destFileInfo As FileInfo

            'See if folder exists.  If it doesnt then make the destination folder
            If IO.Directory.Exists(destPath) = False Then
                SetControlPropertyValue(lbInfo, "Text", "Creating directory: " & destPath)
                objlog.Write2LogFile("Creating directory: " & destPath)

                Directory.CreateDirectory(destPath)
            End If

            ' Copy each file from the source directory into the destination folder.
            For Each fullFileName In IO.Directory.GetFiles(sourcePath)
                fileName = IO.Path.GetFileName(fullFileName)
                destFile = Path.Combine(destPath, fileName)
                sourceFile = New FileInfo(fullFileName)
                ' With rename selected, this method copies no file. Only the folders are still
                ' created, through the recursion.
                If rbRenameNewFiles.Checked Then

                ElseIf rbRestoreOnlyNotExisting.Checked Then
                    If Not IO.File.Exists(destFile) Then
                        IO.File.Copy(fullFileName, destFile, True)
                        SetControlPropertyValue(lbInfo, "Text", "Copying file: " & fullFileName)
                        objlog.Write2LogFile("Copying file: " & fullFileName)
                        ' Progress and the percent label advance only for files that are actually
                        ' copied.
                        InvokeMethod(New MethodInvoker(AddressOf ProgressPerformStep), True)
                        InvokeMethod(New MethodInvoker(AddressOf LabelPercentSetValue), True)
                    End If
                ElseIf rbOverwriteIfOlder.Checked Then
                    If Not IO.File.Exists(destFile) Then
                        IO.File.Copy(fullFileName, destFile, True)
                        SetControlPropertyValue(lbInfo, "Text", "Copying file: " & fullFileName)
                        objlog.Write2LogFile("Copying file: " & fullFileName)
                        InvokeMethod(New MethodInvoker(AddressOf ProgressPerformStep), True)
                        InvokeMethod(New MethodInvoker(AddressOf LabelPercentSetValue), True)
                    Else
                        destFileInfo = New FileInfo(destFile)
                        ' Copies only when the source is strictly newer. A source at 10:05 over a
                        ' target at 10:00 is copied; equal times keep the target.
                        If sourceFile.LastWriteTime > destFileInfo.LastWriteTime Then
                            IO.File.Copy(fullFileName, destFile, True)
                            SetControlPropertyValue(lbInfo, "Text", "Copying file: " & fullFileName)
                            objlog.Write2LogFile("Copying file: " & fullFileName)
                            InvokeMethod(New MethodInvoker(AddressOf ProgressPerformStep), True)
                            InvokeMethod(New MethodInvoker(AddressOf LabelPercentSetValue), True)
                        End If
                    End If

                ElseIf rbOverwriteAlways.Checked Then
                    IO.File.Copy(fullFileName, destFile, True)
                    SetControlPropertyValue(lbInfo, "Text", "Copying file: " & fullFileName)
                    objlog.Write2LogFile("Copying file: " & fullFileName)
                    InvokeMethod(New MethodInvoker(AddressOf ProgressPerformStep), True)
                    InvokeMethod(New MethodInvoker(AddressOf LabelPercentSetValue), True)
                End If
            Next

            ' Copy each subdirectory by calling itself recursively
            Dim subdirectory, dirName As String

            ' Each subfolder also takes a progress step, although CalcFiles2Copy counted only
            ' files. ProgressPerformStep's cap absorbs the extra steps.
            For Each subdirectory In IO.Directory.GetDirectories(sourcePath)
                dirName = Path.Combine(destPath, Path.GetFileName(subdirectory))
                SetControlPropertyValue(lbInfo, "Text", "Copying directory: " & subdirectory)
                objlog.Write2LogFile("Copying directory: " & subdirectory)
                InvokeMethod(New MethodInvoker(AddressOf ProgressPerformStep), True)
                InvokeMethod(New MethodInvoker(AddressOf LabelPercentSetValue), True)

                CopyDirectory(subdirectory, dirName)
            Next
        Catch ex As Exception
            Dim msg As String

            msg = "ERROR: message=" & ex.Message & " , source=" & ex.Source
            SetControlPropertyValue(lbInfo, "Text", msg)
            objlog.Write2LogFile(msg)
            ' Rethrowing hands the failure to RestoreSelected's Catch. A nested failure is logged
            ' again at each recursion level on the way out.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Counts the files under sourcePath recursively by adding to the shared iFolderFilesCnt and
    ''' returning it; folders are not counted. Example: starting at 0, two top-level files make 2,
    ''' and one subfolder with three files makes the recursive call add 3 and return 5. A failure
    ''' ends the count early and returns the partial total.
    ''' </summary>
    Private Function CalcFiles2Copy(ByVal sourcePath As String) As Long
        Dim fullFileName As String = ""
        Dim fullDirName As String

        Try
            If IO.Directory.Exists(sourcePath) Then
                ' Calculate files-count
                For Each fullFileName In IO.Directory.GetFiles(sourcePath)
                    iFolderFilesCnt += 1
                Next

                For Each fullDirName In IO.Directory.GetDirectories(sourcePath)
                    iFolderFilesCnt = CalcFiles2Copy(fullDirName)
                Next
            End If
        Catch ex As Exception
            Dim msg As String

            msg = "ERROR: message=" & ex.Message & " , source=" & ex.Source
        End Try
        Return iFolderFilesCnt
    End Function

    ''' <summary>
    ''' Climbs the Parent links recursively and returns the node that has no parent, which is the
    ''' node itself when it is already a root. For a node of Nothing, the exception is swallowed and
    ''' Nothing is returned.
    ''' </summary>
    Private Function FindRootNode(ByVal node As TreeNode) As TreeNode
        Dim parentNode As TreeNode = Nothing
        Try
            parentNode = node.Parent
            If IsNothing(parentNode) Then
                Return node
            End If
            parentNode = FindRootNode(node.Parent)
        Catch ex As Exception

        End Try

        Return parentNode
    End Function

    Private Sub ResetUI()
        Try
            ' Works only on the UI thread. Called from another thread, it returns without changing
            ' anything.
            If btnCancel.InvokeRequired Then
                Exit Sub
            End If

            ' Clears the cancel flag so the next run starts uncancelled.
            _operationCanceled = False
            btnRestoreCompressedFile.Enabled = True
            btnCleaList.Enabled = True
            btnCancel.Enabled = False
            txtRestoreDir.Enabled = True
            txtPassword.Enabled = True
            btnBrowseFolder.Enabled = True
            cbProcessPriority.Enabled = True
            btnViewLog.Enabled = True
            btnRemoveItem.Enabled = True
            btnRestoreSelected.Enabled = True
            grbExtractOptions.Enabled = True
            lbRestoreOnlyNotExisting.Enabled = True
            txtRestore2FTP.Enabled = True
            btnFTPSetup.Enabled = True
            rbRestorePath.Enabled = True
            rbRestore2FTP.Enabled = True


            btnStartStop.Text = "Start"
            lbCurrentItem.Text = ""

            ContextMenuStrip1.Items(0).Enabled = True
            ContextMenuStrip1.Items(1).Enabled = True
            ContextMenuStrip1.Items(2).Enabled = True
            ContextMenuStrip1.Items(3).Enabled = True

            chkUseInitialFolder.Enabled = True

            ' Logs the end time, then closes, disposes and drops the log and the thread reference.
            ' Any later writer must check objlog for Nothing.
            objlog.Write2LogFile("Operation ended at : " & Now.ToString)
            objlog.CloseLogFile()
            objlog.Dispose()
            objlog = Nothing
            trd = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Re-invokes itself on the UI thread, then resets the value and uses a step of 1, so each
    ''' PerformStep counts one entry.
    ''' </summary>
    Private Sub SetProgressBarMax(ByVal n As Integer)
        Try
            If ProgressBar1.InvokeRequired Then
                ProgressBar1.Invoke(New Action(Of Integer)(AddressOf SetProgressBarMax), New Object() {n})
            Else
                ProgressBar1.Value = 0
                ProgressBar1.Maximum = n
                ProgressBar1.Step = 1
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles every progress event of an extraction. It cancels when _operationCanceled is set,
    ''' records entries for an FTP target, or sets each file entry's ExtractExistingFile from the
    ''' option buttons. Only the after-extract event steps the progress. Exceptions are swallowed,
    ''' so a failure here does not stop the extraction.
    ''' </summary>
    Private Sub zip_ExtractProgress(ByVal sender As Object, ByVal e As ExtractProgressEventArgs)
        Dim sTempDir As String
        Dim destFileInfo As FileInfo
        Dim destFile As String

        Try
            If _operationCanceled Then
                e.Cancel = True
                Exit Sub
            End If

            If rbRestore2FTP.Checked Then
                If Not IsNothing(e.CurrentEntry) Then
                    ' Each entry is recorded once, as "extractdir*@!*entryname", the same form
                    ' used in arItems2Rename.
                    If Not arFTP2Restore.Contains(sCurExtractDir & "*@!*" & e.CurrentEntry.FileName) Then
                        arFTP2Restore.Add(sCurExtractDir & "*@!*" & e.CurrentEntry.FileName)
                    End If
                End If
            ElseIf Not IsNothing(e.CurrentEntry) AndAlso Not e.CurrentEntry.IsDirectory Then
                If rbRenameNewFiles.Checked Then
                    e.CurrentEntry.ExtractExistingFile = ExtractExistingFileAction.DoNotOverwrite
                    ' During whole-archive extraction the existing file is kept, and the entry is
                    ' extracted again into the temp folder and queued for renaming. The "/" in the
                    ' entry name becomes "\" for the existence check.
                    If Not bExtractSingleItem Then
                        If System.IO.File.Exists(sCurExtractDir & "\" & e.CurrentEntry.FileName.Replace("/", "\")) Then
                            sTempDir = My.Computer.FileSystem.SpecialDirectories.Temp
                            e.CurrentEntry.Extract(sTempDir, ExtractExistingFileAction.DoNotOverwrite)
                            If Not arItems2Rename.Contains(sTempDir & "*@!*" & e.CurrentEntry.FileName) Then
                                arItems2Rename.Add(sTempDir & "*@!*" & e.CurrentEntry.FileName)
                            End If
                        End If
                    End If
                ElseIf rbRestoreOnlyNotExisting.Checked Then
                    e.CurrentEntry.ExtractExistingFile = ExtractExistingFileAction.DoNotOverwrite
                ElseIf rbOverwriteIfOlder.Checked Then
                    ' The backslash is added only once, so sCurExtractDir can be joined directly
                    ' to the entry name.
                    If Not sCurExtractDir.EndsWith("\") Then
                        sCurExtractDir &= "\"
                    End If
                    destFile = sCurExtractDir & e.CurrentEntry.FileName
                    destFileInfo = New FileInfo(destFile)
                    ' Times that print the same keep the file. Otherwise the difference in seconds
                    ' decides: an entry at 10:00:05 over a file at 10:00:00 gives 5 and
                    ' overwrites, while a newer file gives a negative value and is kept.
                    If e.CurrentEntry.LastModified.ToString() = destFileInfo.LastWriteTime.ToString() Then
                        e.CurrentEntry.ExtractExistingFile = ExtractExistingFileAction.DoNotOverwrite
                    ElseIf DateDiff(DateInterval.Second, destFileInfo.LastWriteTime, e.CurrentEntry.LastModified) > 0 Then
                        e.CurrentEntry.ExtractExistingFile = ExtractExistingFileAction.OverwriteSilently
                    Else
                        e.CurrentEntry.ExtractExistingFile = ExtractExistingFileAction.DoNotOverwrite
                    End If
                ElseIf rbOverwriteAlways.Checked Then
                    e.CurrentEntry.ExtractExistingFile = ExtractExistingFileAction.OverwriteSilently
                End If
            End If

            ' The handler runs for several event types per entry, so stepping only on
            ' AfterExtractEntry counts each entry once.
            If e.EventType = ZipProgressEventType.Extracting_AfterExtractEntry Then
                StepEntryProgress(e)
            End If
        Catch ex As Exception
            Dim msg As String
            msg = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Splits each queued "tempdir*@!*entryname" item at the separator. When the file still exists
    ''' under sCurExtractDir, RenameNewFile supplies a new name beside it and the temp copy is moved
    ''' there. Items whose existing file is gone are skipped but still stepped. The list is cleared
    ''' at the end, and any exception ends the pass without a message.
    ''' </summary>
    Private Sub MoveAndRenameNewFiles()
        Dim arParts() As String
        Dim sExistingFile As String
        Dim sItem As String
        Dim sTempFile As String
        Dim sNewFile As String

        Try
            If arItems2Rename.Count > 0 Then
                ' The bar is sized to the number of queued items.
                iFolderFilesCnt = arItems2Rename.Count
                InvokeMethod(New MethodInvoker(AddressOf SetCopyDirectoryProgressInit), True)
                For Each sItem In arItems2Rename
                    sItem = Trim(sItem)
                    arParts = Split(sItem, "*@!*")
                    sExistingFile = sCurExtractDir & "\" & arParts(1)
                    sTempFile = arParts(0) & "\" & arParts(1)
                    If System.IO.File.Exists(sExistingFile) Then
                        objlog.Write2LogFile(Path.GetFileName(sExistingFile) & " exists")
                        sNewFile = RenameNewFile(sExistingFile)
                        objlog.Write2LogFile(Path.GetFileName(sExistingFile) & " is renamed to " & Path.GetFileName(sNewFile))
                        System.IO.File.Move(sTempFile, sNewFile)
                    End If
                    InvokeMethod(New MethodInvoker(AddressOf ProgressPerformStep), True)
                Next
            End If
            InvokeMethod(New MethodInvoker(AddressOf SetProgressMax), True)
            iFolderFilesCnt = 0
            arItems2Rename.Clear()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Re-invokes itself on the UI thread. It then steps the bar, refreshes the percent, counts the
    ''' finished entry and shows "n of total files...(name)". The 100 ms sleep runs on the UI thread
    ''' for each entry, and Update repaints the form at once.
    ''' </summary>
    Private Sub StepEntryProgress(ByVal e As ExtractProgressEventArgs)
        Try
            If Me.ProgressBar1.InvokeRequired Then
                Me.ProgressBar1.Invoke(New ZipProgress(AddressOf StepEntryProgress), New Object() {e})
            Else
                ProgressBar1.PerformStep()
                LabelPercentSetValue()
                Thread.Sleep(100)
                Me.nFilesCompleted += 1
                objlog.Write2LogFile("Extracting : " & e.CurrentEntry.FileName)
                lbInfo.Text = String.Format("{0} of {1} files...({2})",
                                Me.nFilesCompleted, Me.totalEntriesToProcess, e.CurrentEntry.FileName)
                Me.Update()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Aborts the worker thread if there is one and sets _operationCanceled, the flag
    ''' zip_ExtractProgress checks. On Error Resume Next lets the later steps run even if the abort
    ''' throws.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        On Error Resume Next
        If Not IsNothing(trd) Then
            trd.Abort()
        End If
        trd = Nothing

        lbInfo.Text = "Operation canceled by the user."
        _operationCanceled = True

        ResetUI()
    End Sub

    ''' <summary>
    ''' The button images come from the images folder beside the executable: the pressed image on a
    ''' left click, the hover image on hover, and the normal image on leave.
    ''' </summary>
    Private Sub btnCancel_MouseDown(sender As Object, e As MouseEventArgs) Handles btnCancel.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnCancel.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnCancel_MouseHover(sender As Object, e As EventArgs) Handles btnCancel.MouseHover
        btnCancel.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnCancel_MouseLeave(sender As Object, e As EventArgs) Handles btnCancel.MouseLeave
        btnCancel.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Returns the percent that one progress unit is worth, 100 divided by the maximum; for
    ''' example, a maximum of 8 gives 12.5. A maximum of 0 returns 0, so an empty bar shows 0%.
    ''' </summary>
    Private Function CalcLabelPercentValue(ByVal iProgressMaxValue As Integer) As Double
        Try
            Dim dPercentValue As Double = 0

            If iProgressMaxValue = 0 Then
                Return 0
            End If
            dPercentValue = 100 / iProgressMaxValue
            Return dPercentValue

        Catch ex As Exception
            Dim msg As String
            msg = "ERROR: message=" & ex.Message & " , source=" & ex.Source
        End Try
    End Function

    Private Sub LabelPercentSetValue()
        Try
            Dim currValue As Integer = ProgressBar1.Value
            ' Math.Round rounds halves to even here: 3 of 8 is 37.5 and shows 38%, while 5 of 8 is
            ' 62.5 and shows 62%. The bar is read directly, so this must run on the UI thread.
            Dim lbInfoPercentCompleteBackupText As String = Math.Round(currValue * CalcLabelPercentValue(ProgressBar1.Maximum), 0) & "% Complete"

            lbPercentComplete.Text = lbInfoPercentCompleteBackupText
        Catch ex As Exception
            Dim msg As String
            msg = "ERROR: message=" & ex.Message & " , source=" & ex.Source
        End Try
    End Sub

    Private Sub btnRemoveItem_Click(sender As Object, e As EventArgs) Handles btnRemoveItem.Click
        RemoveItem()
    End Sub

    ''' <summary>
    ''' Uses the same three-image pattern as the cancel button.
    ''' </summary>
    Private Sub btnRemoveItem_MouseDown(sender As Object, e As MouseEventArgs) Handles btnRemoveItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnRemoveItem.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub

    Private Sub btnRemoveItem_MouseHover(sender As Object, e As EventArgs) Handles btnRemoveItem.MouseHover
        btnRemoveItem.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousehover.bmp")
    End Sub

    Private Sub btnRemoveItem_MouseLeave(sender As Object, e As EventArgs) Handles btnRemoveItem.MouseLeave
        btnRemoveItem.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnback.bmp")
    End Sub

    ''' <summary>
    ''' Opens the log viewer without blocking, sized by LOG_INFO_WIDTH and LOG_INFO_HEIGHT and
    ''' pointed at sLogFilename. A failure to open it is ignored.
    ''' </summary>
    Private Sub btnViewLog_Click(sender As Object, e As EventArgs) Handles btnViewLog.Click
        Try
            Dim s As New loginfo

            s.Width = LOG_INFO_WIDTH
            s.Height = LOG_INFO_HEIGHT
            s.SelectedFile = sLogFilename
            s.Visible = True
            s.Focus()
            s.BringToFront()
            s.Show()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnViewLog_MouseDown(sender As Object, e As MouseEventArgs) Handles btnViewLog.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            btnViewLog.BackgroundImage = Image.FromFile(My.Application.Info.DirectoryPath & "/images/btnmousedown.bmp")
        End If
    End Sub


End Class
