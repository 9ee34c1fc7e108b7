' Restores backed-up items from a background thread while the form shows progress. InitThread
' checks the destination and the log folder, rejects FTP-to-FTP restores of Copy-type backups,
' opens a timestamped log in objlog and prepares a thread for RestoreSelected or RestoreThread at
' the priority picked in the combo box. RestoreThread walks the queued strings in arItems, which
' carry "*INITIAL_DIR*" and "*BACKUP_TYPE*" markers, and passes each one to RestoreAll. RestoreAll
' picks an FTP download, a DotNetZip extraction, a folder copy or a single-file copy
' (CopyUncompressedFile). Worker code changes the form only through InvokeMethod and
' SetControlPropertyValue, with DisableControls and EnableControls locking and unlocking the
' inputs.
Imports System.IO
Imports Ionic.Zip
Imports System.Threading

Partial Public Class restore
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False if a path restore has invalid characters in txtRestoreDir, or if anything
    ''' below throws after the error is shown. Otherwise it makes sure RestoreLogPath names an
    ''' existing folder, using Documents\ServerBackup\restorelog when the path is blank.
    ''' </summary>
    Private Function CheckControls() As Boolean

        Try
            If rbRestorePath.Checked And Not CheckValidChars(txtRestoreDir, True) Then Return False
            If Trim(RestoreLogPath) = "" Then RestoreLogPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\ServerBackup\restorelog"
            If Not Directory.Exists(RestoreLogPath) Then
                Try
                    Directory.CreateDirectory(RestoreLogPath)
                Catch ex As Exception
                    ' If the configured log folder cannot be created, fall back to the default
                    ' folder. If creating that one also throws, the outer Catch reports it and the
                    ' method returns False.
                    RestoreLogPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\ServerBackup\restorelog"
                    If Not Directory.Exists(RestoreLogPath) Then
                        Directory.CreateDirectory(RestoreLogPath)
                    End If
                End Try
            End If
        Catch ex As Exception
            MsgBox("Error : " & ex.Message, MsgBoxStyle.OkOnly, "ServerBackup")
            Return False
        End Try

        Return True
    End Function

    Private Sub InitThread()
        Try
            ' Both checks run before the log file exists, so a rejected start leaves no empty log
            ' behind.
            If Not CheckControls() Then Exit Sub
            If IsRestoreDataFTPBackupCopyType() Then Exit Sub
            Dim dt As Date = Now()
            Dim sDate As String
            sDate = dt.ToString
            ' The file name comes from the culture-formatted current time with slashes, colons and
            ' spaces removed. Other separators, such as dots, stay in the name.
            sLogFilename = RestoreLogPath & "\" & "restore_" & sDate.Replace("/", "").Replace(":", "").Replace(" ", "") & ".log"
            objlog = New logfile(sLogFilename)
            objlog.Write2LogFile("Restore log path: " & RestoreLogPath)
            objlog.Write2LogFile("Restore file: " & sLogFilename)
            objlog.Write2LogFile("Started at: " & sDate)
            ' The flag set by the Restore Selected button chooses the worker entry point.
            ' Otherwise the whole queued list is restored.
            If bButtonRestoreSelectedPressed Then
                trd = New Thread(AddressOf RestoreSelected)
            Else
                trd = New Thread(AddressOf RestoreThread)
            End If
            trd.Name = "RestoreTread"
            trd.IsBackground = True
            Dim strPriority As String = cbProcessPriority.Text
            Dim mode As ThreadPriority = ThreadPriority.Normal
            ' Any combo text not listed here leaves the priority at Normal.
            Select Case strPriority
                Case "Above Normal"
                    mode = ThreadPriority.AboveNormal
                Case "Below Normal"
                    mode = ThreadPriority.BelowNormal
                Case "Highest"
                    mode = ThreadPriority.Highest
                Case "Lowest"
                    mode = ThreadPriority.Lowest
                Case "Normal"
                    mode = ThreadPriority.Normal
            End Select
            trd.Priority = mode
        Catch ex As Exception
            Dim sMsg As String
            sMsg = "ERROR: message=" & ex.Message & " , source=" & ex.Source
            MsgBox(sMsg, MsgBoxStyle.OkOnly, "ServerBackup")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True, after warning the user, when the destination is FTP and a source is an FTP
    ''' item of Copy backup type. It first checks the root of the selected tree node, whose Text
    ''' holds the location and whose Tag holds the markers, then each queued string. Any exception
    ''' is swallowed and gives False.
    ''' </summary>
    Private Function IsRestoreDataFTPBackupCopyType() As Boolean

        Try
            If bButtonRestoreSelectedPressed Then
                Dim sName As String = FindRootNode(selectedNode).Text
                Dim sArFirstNode As String = CStr(FindRootNode(selectedNode).Tag)
                If rbRestore2FTP.Checked AndAlso (sName.ToUpper.StartsWith("FTP:") And InStr(sArFirstNode, "*BACKUP_TYPE*Copy") > 0) Then
                    ' Clearing the flag here keeps the rejected selected-restore mode from staying
                    ' set for the next start.
                    bButtonRestoreSelectedPressed = False
                    Dim sMsgw As String = "Restoring 'Exact Data Copy Backup Types' from Source FTP Server to another FTP Server is not supported!" & vbCrLf & _
                                    "'Exact Data Copy Backup Types' can only be restored locally. At this Restore Set, restoring to FTP Server an 'Exact Data Copy Backup Type' shall be skiped."
                    MsgBox(sMsgw, MsgBoxStyle.Exclamation, "ServerBackup")
                    Return True
                End If
            End If

            For Each str As String In arItems
                ' Queued strings hold both the "FTP:" prefix and the backup-type marker in one
                ' string. Tree nodes keep them apart in Text and Tag.
                If rbRestore2FTP.Checked AndAlso (str.ToUpper.StartsWith("FTP:") And InStr(str, "*BACKUP_TYPE*Copy") > 0) Then
                    Dim sMsgw As String = "Restoring 'Exact Data Copy Backup Types' from Source FTP Server to another FTP Server is not supported!" & vbCrLf & _
                                    "'Exact Data Copy Backup Types' can only be restored locally. At this Restore Set, restoring to FTP Server an 'Exact Data Copy Backup Type' shall be skiped."
                    MsgBox(sMsgw, MsgBoxStyle.Exclamation, "ServerBackup")
                    Return True
                End If
            Next

        Catch ex As Exception

        End Try

        Return False
    End Function

    ''' <summary>
    ''' Resolves the destination again for each item, preferring the local folder box over the FTP
    ''' box. Local targets are created when missing. Targets containing "FTP:" are left for the FTP
    ''' code.
    ''' </summary>
    Private Sub RestoreThread()
        Try
            'check restore dir
            For Each str As String In arItems
                Dim restoredir As String
                restoredir = Trim(txtRestoreDir.Text)
                If restoredir = "" Then restoredir = Trim(txtRestore2FTP.Text)
                If restoredir = "" Then
                    MsgBox("You must select directory to restore files!", MsgBoxStyle.OkOnly, "ServerBackup")
                    ' A blank destination ends the whole run, not only this item. The UI is reset
                    ' first because the final ResetUI below is skipped by Exit Sub.
                    InvokeMethod(AddressOf ResetUI, True)
                    Exit Sub
                Else
                    If Not (InStr(restoredir.ToUpper, "FTP:") > 0) Then
                        If Not Directory.Exists(restoredir) Then
                            Directory.CreateDirectory(restoredir)
                        End If
                    End If
                    ' The completed-file count and the cancel flag are reset per item, so progress
                    ' and cancellation start fresh for every queued entry.
                    nFilesCompleted = 0
                    InvokeMethod(AddressOf DisableControls, True)
                    _operationCanceled = False
                    Dim bContinue As Boolean
                    bContinue = True

                    Dim arItem As String() = Nothing

                    ' The text before the marker is the source path. With no extension it is
                    ' treated as a folder: for example "C:\Data\Set1*INITIAL_DIR*Set1" gives
                    ' bContinue False, while a path ending in ".zip" keeps it True.
                    If InStr(str, "*INITIAL_DIR*") > 0 Then
                        arItem = Split(str, "*INITIAL_DIR*")
                        If Path.GetExtension(arItem(0)).ToUpper = "" Then
                            bContinue = False
                        End If
                    End If

                    'determine if is Copy Backup Type
                    Dim sCopyArg As String = ""
                    ' Everything after the marker becomes the type, so "...*BACKUP_TYPE*Copy"
                    ' yields "Copy".
                    If InStr(str, "*BACKUP_TYPE*") > 0 Then sCopyArg = Split(str, "*BACKUP_TYPE*")(1)

                    If bContinue Then
                        If Not IsNothing(arItem) Then
                            ' Copy-type items restored locally get no "Extracting" label or log
                            ' line, because they are copied rather than extracted.
                            If Not (sCopyArg = "Copy" And Not rbRestore2FTP.Checked) Then
                                SetControlPropertyValue(lbCurrentItem, "Text", "Current Item : " & arItem(0))
                                objlog.Write2LogFile("Extracting Item: " & arItem(0))
                            End If
                        Else
                            Dim sDir As String = ""
                            If InStr(str, "*INITIAL_DIR*") > 0 Then
                                sDir = str.Replace("*INITIAL_DIR*", "")
                            Else
                                sDir = str
                            End If
                            If Not (sCopyArg = "Copy" And Not rbRestore2FTP.Checked) Then
                                SetControlPropertyValue(lbCurrentItem, "Text", "Current Item : " & sDir)
                                objlog.Write2LogFile("Extracting Item: " & sDir)
                            End If
                        End If
                    Else
                        ' bContinue is False only when the initial-dir marker was found, so arItem
                        ' is set here.
                        SetControlPropertyValue(lbCurrentItem, "Text", "Current Item : " & arItem(0))
                        objlog.Write2LogFile("Copying: " & arItem(0))
                    End If

                    ' The raw string, markers included, is passed on. RestoreAll parses it again,
                    ' and bContinue tells it whether the source is a single file (True) or a
                    ' folder (False).
                    RestoreAll(str, restoredir, bContinue)

                End If
            Next
        Catch ex As Exception
            ' objlog may still be Nothing if the failure happened before InitThread created it.
            If Not IsNothing(objlog) Then objlog.Write2LogFile("Error: " & ex.Message)
            MsgBox("Error : " & ex.Message, MsgBoxStyle.OkOnly, "ServerBackup")
        End Try

        ' Runs after every item has been handled or after an error, returning the form to its idle
        ' state.
        InvokeMethod(AddressOf ResetUI, True)
    End Sub

    ''' <summary>
    ''' Locks every input during a restore and leaves only Cancel usable, including the first four
    ''' context-menu items.
    ''' </summary>
    Private Sub DisableControls()
        btnRestoreCompressedFile.Enabled = False
        btnCleaList.Enabled = False
        btnCancel.Enabled = True
        txtRestoreDir.Enabled = False
        txtPassword.Enabled = False
        btnBrowseFolder.Enabled = False
        cbProcessPriority.Enabled = False
        btnRemoveItem.Enabled = False
        btnRestoreSelected.Enabled = False
        txtRestore2FTP.Enabled = False
        btnFTPSetup.Enabled = False
        grbExtractOptions.Enabled = False
        lbRestoreOnlyNotExisting.Enabled = False
        rbRestorePath.Enabled = False
        rbRestore2FTP.Enabled = False
        ContextMenuStrip1.Items(0).Enabled = False
        ContextMenuStrip1.Items(1).Enabled = False
        ContextMenuStrip1.Items(2).Enabled = False
        ContextMenuStrip1.Items(3).Enabled = False
        chkUseInitialFolder.Enabled = False
        btnViewLog.Enabled = False
    End Sub

    ''' <summary>
    ''' Reverses DisableControls and puts the start button caption back to "Start".
    ''' </summary>
    Private Sub EnableControls()

        txtRestoreDir.Focus()
        btnRestoreCompressedFile.Enabled = True
        btnCleaList.Enabled = True
        btnCancel.Enabled = False
        txtRestoreDir.Enabled = True
        btnBrowseFolder.Enabled = True
        cbProcessPriority.Enabled = True
        txtPassword.Enabled = True
        btnRemoveItem.Enabled = True
        btnRestoreSelected.Enabled = True
        txtRestore2FTP.Enabled = True
        btnFTPSetup.Enabled = True
        grbExtractOptions.Enabled = True
        lbRestoreOnlyNotExisting.Enabled = True
        rbRestorePath.Enabled = True
        rbRestore2FTP.Enabled = True
        btnStartStop.Text = "Start"
        ContextMenuStrip1.Items(0).Enabled = True
        ContextMenuStrip1.Items(1).Enabled = True
        ContextMenuStrip1.Items(2).Enabled = True
        ContextMenuStrip1.Items(3).Enabled = True
        chkUseInitialFolder.Enabled = True
    End Sub

    ''' <summary>
    ''' Called through InvokeMethod from the worker thread just before extraction, so the archive
    ''' password is read from the text box at that moment.
    ''' </summary>
    Private Sub GetPassword()
        Try
            sFilePassword = Trim(txtPassword.Text)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns False only when an exception is caught. FTP connection or upload problems set
    ''' sLogResult instead, which makes lbInfo show "Operation failed!" while the method still
    ''' returns True.
    ''' </summary>
    Private Function RestoreAll(ByVal sFile As String, ByVal sExtractDir As String, Optional ByVal bIsFileOrDir As Boolean = True) As Boolean
        Dim bSuccess As Boolean = True
        Dim bIsFTP As Boolean = False
        Dim sLogResult As String = ""

        Try

            Dim sInitialDirName As String = ""

            ' choose backup type
            Dim sCopyType As String = ""
            ' The text after the marker selects the backup type. "Copy" keeps archives from being
            ' extracted.
            If InStr(sFile, "*BACKUP_TYPE*") > 0 Then sCopyType = Split(sFile, "*BACKUP_TYPE*")(1)

            Dim arItems As String() = Nothing
            ' InStr returns a position, and any nonzero position counts as True. The path before
            ' the marker replaces sFile for all later checks.
            If InStr(sFile, "*INITIAL_DIR*") Then
                arItems = Split(sFile, "*INITIAL_DIR*")
                sFile = arItems(0)
            End If
            If chkUseInitialFolder.Checked AndAlso Not IsNothing(arItems) AndAlso arItems.Length > 0 Then
                sInitialDirName = arItems(1)
            End If

            ' An FTP source restored to an FTP destination is skipped here and left to the FTP
            ' upload routines.
            If InStr(sFile.ToUpper, "FTP://") > 0 Then
                ' this is an FTP directory or file to copy
                If rbRestore2FTP.Checked Then
                    Return True   'case of restoring to FTP, the folder should be skiped and FTP procedures shall take over
                End If
                If FTPConnectionSuccess(sFTPServer, sUsername, sPassword) Then
                    If bIsFileOrDir Then 'single file
                        'calc no of items to copy
                        iFolderFilesCnt = CalcFTPFiles2Copy(sFile)
                        InvokeMethod(AddressOf DisableControls, True)
                        'enable progress
                        InvokeMethod(AddressOf SetCopyDirectoryProgressInit, True)
                        DownloadFTPSingleFile(sFile, sExtractDir)
                        'disable progress
                        InvokeMethod(AddressOf SetProgressMax, True)
                        iFolderFilesCnt = 0
                        InvokeMethod(AddressOf LabelPercentSetValue, True)
                    Else 'folder
                        'calc no of items to copy
                        iFolderFilesCnt = CalcFTPFiles2Copy(sFile)
                        InvokeMethod(AddressOf DisableControls, True)
                        'enable progress
                        InvokeMethod(AddressOf SetCopyDirectoryProgressInit, True)
                        ' A non-empty result, including one from a user halt, marks the operation
                        ' as failed below.
                        sLogResult = DownloadFTPDirSubDirs(sFile, sExtractDir)   'function returns error if halted by user
                        'disable progress
                        InvokeMethod(AddressOf SetProgressMax, True)
                        iFolderFilesCnt = 0
                    End If
                Else
                    MsgBox("FTP Connection error!", MsgBoxStyle.OkOnly, "ServerBackup")
                    sLogResult = "FTP Connection error!"
                End If
            Else
                ' this is a compressed file or directory to extract
                Dim sExt As String = Path.GetExtension(sFile)
                ' Only existing files with one of these four extensions, and not of Copy type, are
                ' opened as archives with DotNetZip.
                If File.Exists(sFile) And Not (sExt = "") And (sExt.ToUpper = ".SBF" Or sExt.ToUpper = ".ZIP" Or sExt.ToUpper = ".RAR" Or sExt.ToUpper = ".GZ") And Not (sCopyType = "Copy") Then

                    Using sourceFileToZip As ZipFile = Ionic.Zip.ZipFile.Read(sFile)
                        totalEntriesToProcess = sourceFileToZip.Entries.Count
                        ' The progress bar maximum is the archive's entry count, so each
                        ' ExtractProgress event can advance it by one entry.
                        SetProgressBarMax(sourceFileToZip.Entries.Count)
                        AddHandler sourceFileToZip.ExtractProgress, AddressOf zip_ExtractProgress
                        Dim fInfo As New System.IO.FileInfo(sFile)

                        ' Each archive extracts into a subfolder named after the archive without
                        ' its extension, e.g. D:\Restore plus backup.zip gives D:\Restore\backup.
                        sExtractDir = sExtractDir & "\" & fInfo.Name.Replace(fInfo.Extension, "")

                        sCurExtractDir = sExtractDir
                        InvokeMethod(AddressOf GetPassword, True)
                        sourceFileToZip.Password = sFilePassword
                        ' For an FTP destination the archive is unpacked into the user temp
                        ' folder, overwriting silently. The files are then pushed with Upload2FTP
                        ' if arFTP2Restore has entries.
                        If rbRestore2FTP.Checked Then
                            'set extract path to temp
                            'extract zip file to temp
                            sExtractDir = My.Computer.FileSystem.SpecialDirectories.Temp
                            sCurExtractDir = sExtractDir
                            sourceFileToZip.ExtractAll(sExtractDir, ExtractExistingFileAction.OverwriteSilently)
                        Else
                            ' With InvokeExtractProgressEvent, an entry that would overwrite an
                            ' existing file raises ExtractProgress. zip_ExtractProgress then
                            ' decides what happens to that file.
                            sourceFileToZip.ExtractAll(sExtractDir, ExtractExistingFileAction.InvokeExtractProgressEvent)
                        End If
                    End Using
                    If rbRestore2FTP.Checked Then
                        If arFTP2Restore.Count > 0 Then 'if is setup for restore to FTP
                            If Not Upload2FTP() Then sLogResult = "FTP upload error!"
                        End If
                    ElseIf arItems2Rename.Count > 0 Then  'if renamed option was choosed
                        MoveAndRenameNewFiles()
                    End If

                ElseIf Directory.Exists(sFile) Then
                    ' this is a folder but not compressed
                    'calc no of items to copy
                    iFolderFilesCnt = CalcFiles2Copy(sFile)
                    InvokeMethod(AddressOf DisableControls, True)
                    'enable progress
                    InvokeMethod(AddressOf SetCopyDirectoryProgressInit, True)
                    CopyDirectory(sFile, sExtractDir)
                    'disable progress
                    InvokeMethod(AddressOf SetProgressMax, True)
                    iFolderFilesCnt = 0
                ElseIf File.Exists(sFile) And (sExt.ToUpper <> ".SBF" And sExt.ToUpper <> ".ZIP" _
                        Or sExt.ToUpper <> ".RAR" Or sExt.ToUpper <> ".GZ") Then
                    ' this is a file and is not compressed
                    'calc no of items to copy
                    iFolderFilesCnt = 1
                    InvokeMethod(AddressOf DisableControls, True)
                    'enable progress
                    InvokeMethod(AddressOf SetCopyDirectoryProgressInit, True)

                    CopyUncompressedFile(sFile, sExtractDir)

                    'disable progress
                    InvokeMethod(AddressOf SetProgressMax, True)
                    iFolderFilesCnt = 0
                End If
            End If
        Catch ex As Exception
            bSuccess = False
            sLogResult = String.Format("There's been a problem extracting that zip file.  {0}", ex.Message)
            If Not IsNothing(objlog) Then objlog.Write2LogFile("Error: " & sLogResult)
            MessageBox.Show(sLogResult, "Error Extracting", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try

        ' An empty sLogResult means no branch reported a problem.
        If sLogResult = "" Then
            SetControlPropertyValue(lbInfo, "Text", "Operation finished successfully!")
        Else
            SetControlPropertyValue(lbInfo, "Text", "Operation failed!")
        End If


        Return bSuccess

    End Function

    ''' <summary>
    ''' sTargetFile is the destination folder, and the file keeps its name there. The checked radio
    ''' option decides the outcome: rename mode returns True without copying, and Catch returns
    ''' False.
    ''' </summary>
    Private Function CopyUncompressedFile(ByVal sSourceFile As String, ByVal sTargetFile As String) As Boolean
        Try
            Dim fName As String = System.IO.Path.Combine(sTargetFile, System.IO.Path.GetFileName(sSourceFile))
            Dim fNameDT As New FileInfo(sSourceFile)
            If rbRenameNewFiles.Checked Then

                Return True

            End If

            If rbRestoreOnlyNotExisting.Checked Then
                'add only not existing files
                If System.IO.File.Exists(fName) Then Return True 'skip, no copy
                System.IO.File.Copy(sSourceFile, fName, True)
                SetControlPropertyValue(lbInfo, "Text", "Copying file: " & sSourceFile)
                objlog.Write2LogFile("Copying file: " & sSourceFile)
                InvokeMethod(AddressOf ProgressPerformStep, True)
                InvokeMethod(AddressOf LabelPercentSetValue, True)
                Return True
            End If

            If rbOverwriteIfOlder.Checked Then

                If Not System.IO.File.Exists(fName) Then
                    System.IO.File.Copy(sSourceFile, fName, True)
                    SetControlPropertyValue(lbInfo, "Text", "Copying file: " & sSourceFile)
                    objlog.Write2LogFile("Copying file: " & sSourceFile)
                    InvokeMethod(AddressOf ProgressPerformStep, True)
                    InvokeMethod(AddressOf LabelPercentSetValue, True)
                Else
                    Dim fExtractDT As New FileInfo(fName)
                    ' The copy happens only when the source was written later than the existing
                    ' target. Equal or older times keep the target, and no progress step is
                    ' counted.
                    If fNameDT.LastWriteTime > fExtractDT.LastWriteTime Then
                        System.IO.File.Copy(sSourceFile, fName, True)
                        SetControlPropertyValue(lbInfo, "Text", "Copying file: " & sSourceFile)
                        objlog.Write2LogFile("Copying file: " & sSourceFile)
                        InvokeMethod(AddressOf ProgressPerformStep, True)
                        InvokeMethod(AddressOf LabelPercentSetValue, True)
                    End If
                End If
                Return True
            End If

            ' Overwrite-always replaces the target unconditionally, and File.Copy's True argument
            ' allows that.
            If rbOverwriteAlways.Checked Then

                System.IO.File.Copy(sSourceFile, fName, True)
                SetControlPropertyValue(lbInfo, "Text", "Copying file: " & sSourceFile)
                objlog.Write2LogFile("Copying file: " & sSourceFile)
                InvokeMethod(AddressOf ProgressPerformStep, True)
                InvokeMethod(AddressOf LabelPercentSetValue, True)

            End If

        Catch ex As Exception
            Dim sMsg As String = "Error : " & ex.Message
            SetControlPropertyValue(lbInfo, "Text", sMsg)
            objlog.Write2LogFile(sMsg)
            Return False
        End Try

        Return True
    End Function

End Class
